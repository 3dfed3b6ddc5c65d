''' <summary>
''' Gives a window for defining a factor that pairs one base data file, chosen in the combo box,
''' with a list of alternate data files held in the list box, either creating a new factor or
''' editing an existing one. Display opens the windows, and a shared list of open dialogs lets an
''' edit of the same factor reuse the window already open. While the user switches base files, each
''' file's alternate list is kept in a dictionary keyed by file name, so no edits are lost. Model
''' and container events keep the combo box current and close the window when its model or factor
''' goes away. OK runs DefinitionValid, EditOK and CreateNewFactor in that order, and each step must
''' succeed before the next runs.
''' </summary>
Public Class EntireDataFileFactorFrm
    Implements IFactorDefinition

#Region "Constructor and related"
    ''' <summary>
    ''' Every window shown through Display is added here and removed in FormClosing, so EditDialog
    ''' can find the window already editing a given factor.
    ''' </summary>
    Private Shared OpenDialogs As New List(Of EntireDataFileFactorFrm)

    ''' <summary>
    ''' The factor being edited; Nothing means the window creates a new factor. CreateNewFactor
    ''' clears it, so after OK &amp; New the same window goes on creating new factors.
    ''' </summary>
    Private m_EditFactor As DataFileFactor = Nothing

    Private Sub New(Optional ByVal theFactor As DataFileFactor = Nothing)
        'The form should be created by using the display method below.
        InitializeComponent()
        ' The combo box is filled here, and Initialized is still False, so selection changes
        ' raised while filling do not build the alternate list yet.
        InitForFactorEdit(theFactor)
        Me.Initialized = True

        ' Selecting an item after Initialized is set lets cboDataFile_SelectedValueChanged load
        ' the alternate list. For an edit, that list comes from the dictionary entry
        ' InitForFactorEdit just stored.
        If Not IsNothing(theFactor) Then
            cboDataFile.SelectedItem = theFactor.DataFile
        ElseIf (cboDataFile.Items.Count > 0) Then
            cboDataFile.SelectedIndex = 0
        End If

    End Sub

    Private Sub EntireDataFileFactorFrm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        ' Each subscription is paired with a RemoveHandler in FormClosing, so a closed window
        ' stops reacting to model and container events.
        AddHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        AddHandler FactorContainer.OnFactorDeleted, AddressOf FactorDeleted_Handler
        AddHandler DataFileContainer.OnDataFileCreated, AddressOf DataFileCreated_Handler
        AddHandler DataFileContainer.OnDataFileDeleted, AddressOf DataFileDeleted_Handler

    End Sub

    Private Sub EntireDataFileFactorFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        OpenDialogs.Remove(Me)
        RemoveHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        RemoveHandler FactorContainer.OnFactorDeleted, AddressOf FactorDeleted_Handler
        RemoveHandler DataFileContainer.OnDataFileCreated, AddressOf DataFileCreated_Handler
        RemoveHandler DataFileContainer.OnDataFileDeleted, AddressOf DataFileDeleted_Handler

    End Sub

    Public Shared Sub Display(Optional ByVal theFactor As DataFileFactor = Nothing)
        Dim FactorDialogue As EntireDataFileFactorFrm

        ' An existing factor that already has an edit window gets that window back, restored if it
        ' was minimized, instead of a second copy. New factors always get a fresh window.
        If Not IsNothing(theFactor) Then 'editing.
            FactorDialogue = EditDialog(theFactor)

            If Not IsNothing(FactorDialogue) Then
                If FactorDialogue.WindowState = FormWindowState.Minimized Then
                    FactorDialogue.WindowState = FormWindowState.Normal
                End If
                FactorDialogue.Activate()
                Exit Sub
            End If
        End If
        FactorDialogue = New EntireDataFileFactorFrm(theFactor)
        OpenDialogs.Add(FactorDialogue)
        FactorDialogue.Show()
    End Sub

    ''' <summary>
    ''' Matches by reference against each open window's edit factor, so only the very same factor
    ''' object counts as already being edited.
    ''' </summary>
    Private Shared ReadOnly Property EditDialog(ByVal theDataFile As DataFileFactor) As EntireDataFileFactorFrm
        Get
            For Each DataFileFactorDlg As EntireDataFileFactorFrm In OpenDialogs
                If theDataFile Is DataFileFactorDlg.m_EditFactor Then Return DataFileFactorDlg
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Every known data file goes into the combo box. When editing, the factor's alternate contents
    ''' are copied into a new list under the base file's name, so list-box edits do not change the
    ''' factor until CreateNewFactor runs.
    ''' </summary>
    Private Sub InitForFactorEdit(ByVal theFactor As DataFileFactor)
        Dim LstAltDataFiles As List(Of DataFile)

        For Each LDataFile As DataFile In DataFileContainer.AllDataFiles
            ASEnvironment.AddObjectToControl(cboDataFile, LDataFile)
        Next

        If Not IsNothing(theFactor) Then
            m_EditFactor = theFactor
            txtName.Text = theFactor.Name

            LstAltDataFiles = New List(Of DataFile)
            For Each LDataFile As DataFile In theFactor.AltContents
                LstAltDataFiles.Add(LDataFile)
            Next
            'because the name has to be unique, can do this.
            m_PotentialAltContents.Add(theFactor.DataFile.FileName, LstAltDataFiles)
        End If
    End Sub

#End Region
#Region "Handlers for model event"
    Private Sub ModelClosed_Handler()
        Me.Close()

    End Sub

    ''' <summary>
    ''' The window closes only when the factor it is editing is among the deleted ones. A window
    ''' creating a new factor ignores deletions.
    ''' </summary>
    Private Sub FactorDeleted_Handler(ByVal theFactors As List(Of Object))
        If Not IsNothing(m_EditFactor) Then

            For Each LFactor As Factor In theFactors
                If LFactor Is m_EditFactor Then
                    Me.Close()
                    Exit Sub
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' The flag is set only by btnNewDataFile_Click, so only a file created from this window is
    ''' selected automatically. The flag is then cleared so later creations elsewhere are just
    ''' added.
    ''' </summary>
    Private Sub DataFileCreated_Handler(ByVal theDataFile As DataFile)
        ASEnvironment.AddObjectToControl(cboDataFile, theDataFile)
        If Me.InitiatedNewDataFile Then
            cboDataFile.SelectedItem = theDataFile
            Me.InitiatedNewDataFile = False
        End If

    End Sub

    ''' <summary>
    ''' If the removed item was selected, the first remaining file is selected instead. If the combo
    ''' box is now empty, the selection handler is called directly so the list is cleared and
    ''' CurrentDataFile becomes Nothing.
    ''' </summary>
    Private Sub DataFileDeleted_Handler(ByVal theDataFile As DataFile)
        ASEnvironment.RemoveObjectFromControl(cboDataFile, theDataFile.ToString)

        If cboDataFile.SelectedIndex < 0 AndAlso cboDataFile.Items.Count > 0 Then
            cboDataFile.SelectedIndex = 0
        End If

        If cboDataFile.Items.Count = 0 Then
            cboDataFile_SelectedValueChanged(Nothing, Nothing)
        End If

    End Sub

#End Region
#Region "Event handlers for form"
    ''' <summary>
    ''' Saves the list box under the previous base file's name, then loads the list for the new
    ''' selection. For example, with base A and list [A, B, C], picking D stores [A, B, C] under A
    ''' and shows [D]. Picking A again restores [A, B, C].
    ''' </summary>
    Private Sub cboDataFile_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDataFile.SelectedValueChanged
        Static SelChgCount As Integer
        SelChgCount += 1
        If Not Me.Initialized Then Exit Sub

        Dim LstAltFiles As List(Of DataFile)

        If Not IsNothing(Me.CurrentDataFile) Then
            'record the current contents of the list in the dictionary.
            LstAltFiles = New List(Of DataFile)
            For Each AltDataFile As DataFile In lstDataFile.Items
                LstAltFiles.Add(AltDataFile)
            Next

            ' The old entry is removed first because Dictionary.Add throws on a key that is
            ' already present.
            If m_PotentialAltContents.ContainsKey(Me.CurrentDataFile.FileName) Then
                m_PotentialAltContents.Remove(Me.CurrentDataFile.FileName)
            End If

            m_PotentialAltContents.Add(Me.CurrentDataFile.FileName, LstAltFiles)
        End If

        lstDataFile.BeginUpdate()
        lstDataFile.Items.Clear()
        'get the next ones.
        If cboDataFile.SelectedIndex >= 0 Then
            Me.CurrentDataFile = cboDataFile.SelectedItem
            'add the data files contained already.
            If m_PotentialAltContents.ContainsKey(Me.CurrentDataFile.FileName) Then
                For Each DataFile As DataFile In m_PotentialAltContents.Item(Me.CurrentDataFile.FileName)
                    lstDataFile.Items.Add(DataFile)
                Next
            Else 'the first time...
                lstDataFile.Items.Add(Me.CurrentDataFile)
            End If
        Else
            Me.CurrentDataFile = Nothing
        End If
        lstDataFile.EndUpdate()
        ' The name follows the selected file only while the user has not typed a name of their own
        ' (see txtName_TextChanged).
        If Me.AutoNaming Then
            txtName.Text = Me.DefaultName
        End If

    End Sub

    Private Sub btnNewDataFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewDataFile.Click
        Dim ResultFile As String
        'Handle the selected value changed automatically after the handler.
        Me.InitiatedNewDataFile = True
        ResultFile = DataFileContainer.OpenModelDataFile(DataFile.Type.AM_Input)
        If ResultFile = String.Empty Then Me.InitiatedNewDataFile = False

    End Sub

    Private Sub btnRemoveDataFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveDataFile.Click
        If Not ASRunExecutionManager.Running Then
            If cboDataFile.SelectedIndex >= 0 Then
                Dim deletefile As DataFile = cboDataFile.SelectedItem
                Dim deletelist As List(Of Object)
                ' With CurrentDataFile cleared, a selection change that follows removal of the
                ' file skips saving the list under it. If the user does not confirm the dependent
                ' deletions, the file is restored as current.
                Me.CurrentDataFile = Nothing 'set to something different.
                deletelist = DataFileContainer.Dependencies(deletefile, True)
                If deletelist.Count > 0 Then
                    Dim ConfirmDlg As New ConfirmDeleteFrm(deletelist)
                    If ConfirmDlg.ShowDialog() <> DialogResult.Yes Then
                        Me.CurrentDataFile = deletefile
                    End If
                End If
            Else
                Beep()
            End If
        Else
            MsgBox("Data files may not be removed or changed while " & _
            "runs are being made.", MsgBoxStyle.Exclamation, "Runs in Progress")
        End If

    End Sub

    ''' <summary>
    ''' Paths are lowercased and normalized to the main separator before the prefix test. For
    ''' example, a base path of C:/Model becomes c:\model\, so C:\Model\grid.txt passes and
    ''' C:\Other\x.txt does not.
    ''' </summary>
    Private Sub btnAddFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFile.Click
        Dim BasePath As String
        Dim GridFile As String
        Dim NewObject As DataFile

        Try
            BasePath = ASModel.Model.PathInfo.BasePath.ToLower.Replace(System.IO.Path.AltDirectorySeparatorChar, System.IO.Path.DirectorySeparatorChar)
            If Not BasePath.EndsWith(System.IO.Path.DirectorySeparatorChar) Then BasePath &= System.IO.Path.DirectorySeparatorChar

            OpenFileDialog1.Filter = "Text files (*.txt)|*.txt|Data files (*.dat)|*.dat|All files (*.*)|*.*"
            OpenFileDialog1.FilterIndex = 1
            OpenFileDialog1.FileName = String.Empty
            OpenFileDialog1.CheckFileExists = True
            OpenFileDialog1.InitialDirectory = ASModel.Model.PathInfo.BasePath
            OpenFileDialog1.Multiselect = True
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                For Each GridFile In OpenFileDialog1.FileNames
                    GridFile = GridFile.ToLower.Replace(System.IO.Path.AltDirectorySeparatorChar, System.IO.Path.DirectorySeparatorChar)
                    ' The first file outside the model folder shows a message and stops the loop,
                    ' so any files selected after it are not added.
                    If Not GridFile.StartsWith(BasePath) Then
                        MsgBox(ASConst.Messages.NotModelDataFile(GridFile, DataFile.Type.AM_Input, True), MsgBoxStyle.Exclamation, "Invalid Selection")
                        Exit For
                    End If
                    NewObject = New DataFile(GridFile, DataFile.Type.AM_Input, "")
                    ' Duplicates are found with the list's Contains, so what counts as a duplicate
                    ' depends on how DataFile compares for equality.
                    If lstDataFile.Items.Contains(NewObject) Then
                        MsgBox(ASConst.Messages.FileAlreadyInList(GridFile), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Else
                        ASEnvironment.AddObjectToControl(lstDataFile, NewObject)
                    End If
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "AutoStat")
        End Try
    End Sub

    Private Sub btnDeleteFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteFile.Click
        ' Selected items are copied first, because removing items from the list box changes
        ' SelectedItems while it is being enumerated.
        Dim ObjList As New List(Of DataFile)

        For Each Datafile As DataFile In lstDataFile.SelectedItems
            ObjList.Add(Datafile)
        Next

        For Each DataFilescontent As DataFile In ObjList
            ' The base file must stay in its own alternate list, so it is refused with a message
            ' while the other selected files are still removed.
            If Not DataFilescontent.Equals(Me.CurrentDataFile) Then
                ASEnvironment.RemoveObjectFromControl(lstDataFile, DataFilescontent.ToString)
            Else
                MsgBox(ASConst.Messages.DefaultCantBeDeleted(DataFilescontent.ToString), MsgBoxStyle.Exclamation, "Error")
            End If
        Next


    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Me.DefinitionValid AndAlso Me.EditOK() AndAlso Me.CreateNewFactor() Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Same checks as OK, but the window stays open. Clearing the name turns automatic naming back
    ''' on, and since CreateNewFactor has cleared m_EditFactor, the next OK creates another new
    ''' factor.
    ''' </summary>
    Private Sub btnOkNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOkNew.Click
        If Me.DefinitionValid AndAlso Me.EditOK() AndAlso Me.CreateNewFactor() Then
            txtName.Text = String.Empty
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        AutoStatHelp.DisplayHelp(75)

    End Sub

#End Region
#Region "User Editable Properties and Related"
    Private m_AutoNaming As Boolean = True
    Private Property AutoNaming() As Boolean
        Get
            Return Me.m_AutoNaming
        End Get
        Set(ByVal Value As Boolean)
            Me.m_AutoNaming = Value
        End Set
    End Property

    ''' <summary>
    ''' For example, a current file whose text is c:\model\grid.txt gives "Datafile grid.txt". With
    ''' no selection the result is an empty string.
    ''' </summary>
    Private ReadOnly Property DefaultName() As String
        Get
            Dim LSTring As String = String.Empty
            If cboDataFile.SelectedIndex >= 0 Then
                LSTring = "Datafile " & IO.Path.GetFileName(Me.CurrentDataFile.ToString)
            End If
            Return LSTring
        End Get
    End Property

    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        ' Automatic naming stays on while the name is blank or equal to the default, so a name the
        ' selection handler set itself does not switch it off. Any other typed name does.
        Me.AutoNaming = Trim(txtName.Text) = String.Empty OrElse Trim(txtName.Text) = Me.DefaultName

    End Sub

#End Region
#Region "Class specific properties"
    ''' <summary>
    ''' Stays False until the constructor has filled the controls. Until then the selection handler
    ''' returns at once.
    ''' </summary>
    Private m_Initialized As Boolean = False
    Private Property Initialized() As Boolean
        Get
            Return Me.m_Initialized
        End Get
        Set(ByVal Value As Boolean)
            Me.m_Initialized = Value
        End Set
    End Property

    Private m_InitiatedNewDataFile As Boolean = False
    Private Property InitiatedNewDataFile() As Boolean
        Get
            Return Me.m_InitiatedNewDataFile
        End Get
        Set(ByVal Value As Boolean)
            Me.m_InitiatedNewDataFile = Value
        End Set
    End Property

    ''' <summary>
    ''' Alternate lists keyed by base file name, one per base file the user has visited. Only the
    ''' entry for the base file selected when OK is pressed is used to build the factor.
    ''' </summary>
    Private m_PotentialAltContents As New Dictionary(Of String, List(Of DataFile))

    Private m_CurrentDataFile As DataFile = Nothing
    Private Property CurrentDataFile() As DataFile
        Get
            Return m_CurrentDataFile
        End Get
        Set(ByVal Value As DataFile)
            m_CurrentDataFile = Value
        End Set
    End Property
#End Region
#Region "Functions required for defining a factor"
    ''' <summary>
    ''' Always False for a new factor. Otherwise it is True when the base file name differs, the
    ''' number of alternates differs, or an old alternate's file name is missing from the list. For
    ''' example, old [A, B] against new [A, C] has equal counts, but B is missing, so the result is
    ''' True. CurrentDataFile must be set, which DefinitionValid checks first.
    ''' </summary>
    Private Function FactorDefinitionChanging() As Boolean

        If IsNothing(m_EditFactor) Then Return False
        'check if data file is the same
        If Not CurrentDataFile.FileName = m_EditFactor.DataFile.FileName Then
            Return True
        End If
        'check if the number of items are the same
        If lstDataFile.Items.Count <> m_EditFactor.AltContents.Count Then
            Return True
        End If
        'now check Item by item
        For Each DataFile As DataFile In m_EditFactor.AltContents
            Dim ItemFound As Boolean = False
            For Each DataFileCompare As DataFile In lstDataFile.Items
                If DataFile.FileName = DataFileCompare.FileName Then
                    ItemFound = True
                    Exit For
                End If
            Next
            If Not ItemFound Then Return True
        Next
        Return False

    End Function

#End Region
#Region "Implementation of IFactorDefinition region"

    Public Function CreateNewFactor() As Boolean Implements IFactorDefinition.CreateNewFactor
        Dim LstAlternateContents As List(Of DataFile)
        Dim OldFactor As Factor
        Dim NewName As String
        Dim FacDependenciesChanged As Boolean

        NewName = Trim(txtName.Text)
        'before deleting old factor get all dependencies
        FacDependenciesChanged = FactorDefinitionChanging()

        OldFactor = m_EditFactor
        m_EditFactor = Nothing

        If Not IsNothing(OldFactor) Then
            ' When only the name differs, or nothing does, the existing factor is renamed in place
            ' and kept. A changed definition deletes the old factor and adds a new one.
            If FacDependenciesChanged = False Then
                If NewName <> OldFactor.Name Then
                    OldFactor.Name = NewName
                End If
                Return True
            Else
                FactorContainer.Delete(OldFactor)
            End If
        End If

        LstAlternateContents = New List(Of DataFile)
        ' The new factor takes a fresh copy of the list-box contents, so later list edits do not
        ' affect it.
        For Each AlternateContent As DataFile In lstDataFile.Items
            LstAlternateContents.Add(AlternateContent)
        Next

        FactorContainer.Add(New DataFileFactor(NewName, CurrentDataFile, LstAlternateContents), False)
        Return True

    End Function

    Private ReadOnly Property EditOK() As Boolean Implements IFactorDefinition.EditOK

        Get
            ' A change in definition means CreateNewFactor will delete the old factor, so anything
            ' that depends on it is shown first. Saving goes ahead only if the user confirms with
            ' Yes.
            If IsNothing(m_EditFactor) OrElse (Not FactorDefinitionChanging()) Then Return True
            Dim DependentObjects As List(Of Object) = FactorContainer.Dependencies(m_EditFactor, False)

            If DependentObjects.Count > 0 Then
                Using DeleteDialog As ConfirmDeleteFrm = New ConfirmDeleteFrm(DependentObjects)
                    If DeleteDialog.ShowDialog <> Windows.Forms.DialogResult.Yes Then
                        Return False
                    End If
                End Using
            End If

            Return True

        End Get

    End Property

    Public ReadOnly Property DefinitionValid() As Boolean Implements IFactorDefinition.DefinitionValid

        Get
            Dim NewName As String
            NewName = Trim(txtName.Text)

            If NewName <> String.Empty Then

                ' A name already in use is accepted only when it is the name of the factor being
                ' edited. A base file must be selected and the alternate list must not be empty;
                ' the first failed check shows its message and returns False.
                If Not FactorContainer.FactorExists(NewName) OrElse (Not IsNothing(m_EditFactor) AndAlso NewName = m_EditFactor.Name) Then

                    If IsNothing(CurrentDataFile) Then
                        MsgBox("Please Select a data file.", MsgBoxStyle.Exclamation, "Invalid Selection")
                        Return False
                    ElseIf lstDataFile.Items.Count = 0 Then
                        MsgBox("No Alternate contents have been defined for the data file.", MsgBoxStyle.Exclamation, "Invalid Selection")
                        Return False
                    End If
                Else
                    MsgBox(ASConst.Messages.NAME_EXISTS(NewName), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If

            Else
                MsgBox("The Name cannot be empty.", MsgBoxStyle.Exclamation, "Invalid Selection")
                Return False
            End If

            Return True
        End Get

    End Property

#End Region

End Class
