''' <summary>
''' A dialog that defines, or edits, a factor whose value comes from one cell of a data file. The
''' user picks a data file, and its contents load into the grid. Selecting a cell infers a data type
''' and a default value, and OK validates the input and builds the factor. Display reuses an already
''' open dialog for the same factor through the shared OpenDialogs list, which FormClosing keeps
''' current. Handlers attached on HandleCreated keep the file list in step with container events,
''' and they close the dialog when the model closes or its factor is deleted. When an edit changes
''' the file, cell, type or contents, the old factor is deleted and a new one added, after the user
''' confirms any dependents; a change of name alone renames the factor in place.
''' </summary>
Public Class DataFileCellFactorFrm
    Implements IFactorDefinition

    ''' <summary>
    ''' Holds every dialog that has been opened and not yet closed. Display adds to it, FormClosing
    ''' removes from it, and EditDialog searches it by reference to find the dialog editing a given
    ''' factor.
    ''' </summary>
    Private Shared OpenDialogs As List(Of DataFileCellFactorFrm) = New List(Of DataFileCellFactorFrm)()

    ''' <summary>
    ''' Private, so dialogs are only created through Display.
    ''' </summary>
    Private Sub New(Optional ByVal theFactor As DataFileCellFactor = Nothing)

        Me.InitializeComponent()
        cboDataType.DataSource = ASConst.CellDataTypes.AllAMCellDataTypes

        Me.InitForFactorEdit(theFactor)
        ' Initialized becomes True only after the file combo is filled, so
        ' cboDataFile_SelectedValueChanged ignores the selection changes raised while
        ' InitForFactorEdit adds items.
        Initialized = True

        If Not IsNothing(theFactor) Then
            ' Because Initialized is now True, this assignment lets the SelectedValueChanged
            ' handler load the edited factor's file into the grid.
            cboDataFile.SelectedItem = theFactor.DataFile
        End If

    End Sub

    ''' <summary>
    ''' Handlers are attached once the window handle exists and detached in FormClosing, so
    ''' container and model events stop reaching a dialog once it has closed.
    ''' </summary>
    Private Sub DataFileCellFactorFrm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        AddHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        AddHandler FactorContainer.OnFactorDeleted, AddressOf FactorDeleted_Handler
        AddHandler DataFileContainer.OnDataFileCreated, AddressOf DataFileCreated_Handler
        AddHandler DataFileContainer.OnDataFileDeleted, AddressOf DataFileDeleted_Handler
    End Sub

    Private Sub DataFileCellFactorFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        OpenDialogs.Remove(Me)
        RemoveHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        RemoveHandler FactorContainer.OnFactorDeleted, AddressOf FactorDeleted_Handler
        RemoveHandler DataFileContainer.OnDataFileCreated, AddressOf DataFileCreated_Handler
        RemoveHandler DataFileContainer.OnDataFileDeleted, AddressOf DataFileDeleted_Handler
    End Sub

    ''' <summary>
    ''' Display calls this after Show. The bounds check skips selecting the saved cell when the file
    ''' now has fewer rows or columns than the factor's Row and Col.
    ''' </summary>
    Public Sub SelectCell()
        If Not IsNothing(m_EditFactor) Then
            If m_EditFactor.Row < dgvDataFile.RowCount AndAlso _
    m_EditFactor.Col < dgvDataFile.Columns.Count Then
                dgvDataFile.ClearSelection()
                dgvDataFile.CurrentCell = dgvDataFile.Rows(m_EditFactor.Row).Cells(m_EditFactor.Col)
                dgvDataFile.Rows(m_EditFactor.Row).Cells(m_EditFactor.Col).Selected = True
                ' Selecting the cell may already have replaced the name with the default name, so
                ' AutoNaming is recomputed from the current text before the factor's own values
                ' are restored.
                Me.txtName_TextChanged(Nothing, Nothing)
            End If
            ' Setting the saved type here overrides the type that dgvDataFile_SelectionChanged
            ' inferred from the cell's text.
            Me.cboDataType.SelectedItem = m_EditFactor.CellDataType
            Me.txtName.Text = m_EditFactor.Name

            ' The default value box is enabled only for an empty cell with a String, Integer or
            ' Real type. Otherwise it already shows the cell's value and is left alone.
            If Me.txtDefVal.Enabled Then
                Me.txtDefVal.Text = m_EditFactor.CellContents
            End If
        End If
    End Sub

    ''' <summary>
    ''' With a factor whose dialog is already open, that dialog is restored if minimized and brought
    ''' forward, and no second dialog opens. With Nothing, a new dialog always opens for defining a
    ''' new factor.
    ''' </summary>
    Public Shared Sub Display(Optional ByVal theFactor As DataFileCellFactor = Nothing)
        Dim myFrm As DataFileCellFactorFrm
        If Not IsNothing(theFactor) Then
            myFrm = EditDialog(theFactor)
            If Not IsNothing(myFrm) Then
                If myFrm.WindowState = FormWindowState.Minimized Then
                    myFrm.WindowState = FormWindowState.Normal
                End If
                myFrm.Activate()
                Return
            End If
        End If

        myFrm = New DataFileCellFactorFrm(theFactor)
        'Add the form to the array of open dialogs
        OpenDialogs.Add(myFrm)
        myFrm.Show()
        myFrm.SelectCell()
    End Sub

    ''' <summary>
    ''' Compares by reference. Returns Nothing when no open dialog is editing theFactor.
    ''' </summary>
    Private Shared ReadOnly Property EditDialog(ByVal theFactor As DataFileCellFactor) As _
        DataFileCellFactorFrm
        Get
            For Each dlg As DataFileCellFactorFrm In OpenDialogs
                If theFactor Is dlg.m_EditFactor Then
                    Return dlg
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Lists every data file in the combo. m_EditFactor stays Nothing when no factor is given,
    ''' which puts the dialog in create mode.
    ''' </summary>
    Private Sub InitForFactorEdit(ByVal theFactor As DataFileCellFactor)
        For Each aDataFile As DataFile In DataFileContainer.AllDataFiles
            ASEnvironment.AddObjectToControl(cboDataFile, aDataFile)
        Next
        If Not IsNothing(theFactor) Then
            m_EditFactor = theFactor
        End If
    End Sub


    Private m_EditFactor As DataFileCellFactor = Nothing

    Private Sub ModelClosed_Handler()
        Me.Close()
    End Sub

    ''' <summary>
    ''' CreateNewFactor clears m_EditFactor before it deletes the old factor, so that deletion does
    ''' not close this dialog through this handler.
    ''' </summary>
    Private Sub FactorDeleted_Handler(ByVal theFactors As List(Of Object))
        'If one of the factors being deleted is our member factor, close the dialog
        Dim aFactor As Factor
        If Not IsNothing(m_EditFactor) Then
            For Each aFactor In theFactors
                If aFactor Is m_EditFactor Then
                    Me.Close()
                    Return
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Every new file is listed. Only the file that follows this dialog's own New Data File click
    ''' gets selected, and the flag is then cleared so files created later do not change the
    ''' selection.
    ''' </summary>
    Private Sub DataFileCreated_Handler(ByVal theDataFile As DataFile)
        ASEnvironment.AddObjectToControl(cboDataFile, theDataFile)

        If InitiatedNewDataFile Then
            Me.cboDataFile.SelectedItem = theDataFile
            InitiatedNewDataFile = False
        End If
    End Sub

    ''' <summary>
    ''' The entry is removed by its display text, which is the file's ToString.
    ''' </summary>
    Private Sub DataFileDeleted_Handler(ByVal theDataFile As DataFile)
        ASEnvironment.RemoveObjectFromControl(cboDataFile, theDataFile.ToString)

        ' When the last file goes, SelectedIndex is -1, so calling the handler directly clears the
        ' grid's data source and the default name.
        If cboDataFile.Items.Count = 0 Then
            'Force an update of the dgvDataFile
            cboDataFile_SelectedValueChanged(Nothing, Nothing)
        End If
    End Sub

    Private Sub cboDataFile_SelectedValueChanged(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles cboDataFile.SelectedValueChanged

        Static myInitialized As Integer = 0
        myInitialized += 1
        ' Skips work while the constructor is still filling the combo.
        If Not Me.Initialized Then Return

        If Me.cboDataFile.SelectedIndex >= 0 Then

            Me.dgvDataFile.DataSource = DataFileContainer.GetFileContents _
                                        (CType(Me.cboDataFile.SelectedItem, DataFile))

            ' Sorting is turned off so grid row indices stay the file's row order, because the
            ' factor stores RowIndex as its Row.
            For Each aColumn As DataGridViewColumn In dgvDataFile.Columns
                aColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            Next

        Else
            Me.dgvDataFile.DataSource = Nothing
        End If

        If Me.AutoNaming Then txtName.Text = Me.DefaultName
    End Sub

    ''' <summary>
    ''' Acts only when the selected cell is empty. It then enables the default value box and seeds
    ''' it to suit the type: String gives an empty text, Integer gives "0", Real gives "0.0". The
    ''' placeholder "&lt;Select Data Type&gt;" matches none of these and leaves the box as it was.
    ''' </summary>
    Private Sub cboDataType_SelectionChanged(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles cboDataType.SelectedValueChanged

        If Me.cboDataType.SelectedIndex >= 0 Then
            If Me.dgvDataFile.SelectedCells.Count > 0 Then
                Dim aValue As String = Me.dgvDataFile.SelectedCells.Item(0).Value.ToString
                If aValue = String.Empty Then
                    If Me.cboDataType.SelectedItem.ToString = "String" Then
                        Me.txtDefVal.Enabled = True
                        Me.txtDefVal.Text = String.Empty
                    ElseIf Me.cboDataType.SelectedItem.ToString = "Integer" Then
                        Me.txtDefVal.Enabled = True
                        Me.txtDefVal.Text = "0"
                    ElseIf Me.cboDataType.SelectedItem.ToString = "Real" Then
                        Me.txtDefVal.Enabled = True
                        Me.txtDefVal.Text = "0.0"
                    End If
                End If
            End If
        End If

        If Me.AutoNaming Then txtName.Text = Me.DefaultName
    End Sub

    ''' <summary>
    ''' Infers the type from the cell text: empty gives the placeholder, "42" gives Integer, "3.5"
    ''' gives Real because it is numeric and contains ".", and "abc" gives String. That assignment
    ''' fires cboDataType_SelectionChanged first, and the box is then disabled here, so for an empty
    ''' cell the user must pick a type to enter a default value.
    ''' </summary>
    Private Sub dgvDataFile_SelectionChanged(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles dgvDataFile.SelectionChanged

        If Me.dgvDataFile.SelectedCells.Count > 0 Then
            Dim aValue As String = Me.dgvDataFile.SelectedCells.Item(0).Value.ToString
            If aValue = String.Empty Then
                Me.cboDataType.SelectedItem = "<Select Data Type>"
            ElseIf IsNumeric(aValue) Then
                If aValue.Contains(".") Then
                    Me.cboDataType.SelectedItem = "Real"
                Else
                    Me.cboDataType.SelectedItem = "Integer"
                End If
            Else
                Me.cboDataType.SelectedItem = "String"
            End If
            Me.txtDefVal.Text = aValue
        Else
            Me.txtDefVal.Text = String.Empty
        End If
        Me.txtDefVal.Enabled = False

        If Me.AutoNaming Then txtName.Text = Me.DefaultName

    End Sub

    ''' <summary>
    ''' The flag is set before the file is opened so the creation event that follows selects the new
    ''' file. An empty result means no file was opened, so the flag is cleared again.
    ''' </summary>
    Private Sub btnNewDataFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewDataFile.Click
        'Load the data file and add it to the combo box
        InitiatedNewDataFile = True

        Dim myRslt As String = DataFileContainer.OpenModelDataFile(DataFile.Type.AM_Input)
        If myRslt = String.Empty Then
            InitiatedNewDataFile = False
        End If
    End Sub

    'Remove a data file
    Private Sub btnRemoveDataFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveDataFile.Click
        ' Looks up the selected file's dependencies and shows ConfirmDeleteFrm listing them when
        ' there are any.
        If Me.cboDataFile.SelectedIndex >= 0 Then
            Dim aDataFile As DataFile
            aDataFile = CType(Me.cboDataFile.SelectedItem, DataFile)
            Dim Dependencies As List(Of Object)
            Dependencies = DataFileContainer.Dependencies(aDataFile, True)

            If Dependencies.Count > 0 Then
                Dim aFrm As New ConfirmDeleteFrm(Dependencies)
                aFrm.ShowDialog()
            End If
        Else
            ' Beeps when no file is selected.
            Beep()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Validation runs first, and AndAlso stops there on failure, so EditOK's confirmation
        ' prompt appears only for a definition that is otherwise valid.
        If Me.DefinitionValid AndAlso Me.EditOK Then
            If Me.CreateNewFactor() Then Me.Close()
        End If
    End Sub

    Private Sub btnOkNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOkNew.Click
        If Me.DefinitionValid AndAlso Me.EditOK Then
            ' Keeps the dialog open for another factor. Clearing the name turns AutoNaming back
            ' on. CreateNewFactor has cleared m_EditFactor, so later clicks create new factors
            ' instead of editing.
            If Me.CreateNewFactor() Then Me.txtName.Text = String.Empty
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        AutoStatHelp.DisplayHelp(74)
    End Sub

    ''' <summary>
    ''' AutoNaming stays on while the name is blank or equals the current default, so a name the
    ''' user typed survives later file, cell or type changes.
    ''' </summary>
    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        Me.AutoNaming = (Trim(Me.txtName.Text) = String.Empty OrElse _
                         Trim(Me.txtName.Text) = Me.DefaultName)

    End Sub

    Private m_AutoNaming As Boolean = True
    Private Property AutoNaming() As Boolean
        Get
            Return m_AutoNaming
        End Get
        Set(ByVal value As Boolean)
            m_AutoNaming = value
        End Set
    End Property


    ''' <summary>
    ''' Builds a one-based name when a file and exactly one cell are selected. For example, file
    ''' "Sales" with cell RowIndex 2 and ColumnIndex 1 of type Integer gives "Sales R3C2 Integer".
    ''' Otherwise it returns an empty string.
    ''' </summary>
    Private ReadOnly Property DefaultName() As String
        Get
            Dim str As String = String.Empty
            If Me.cboDataFile.SelectedIndex >= 0 AndAlso _
                    Me.dgvDataFile.SelectedCells.Count = 1 Then
                str = Me.cboDataFile.SelectedItem.ToString
                str &= " R" & (Me.dgvDataFile.SelectedCells.Item(0).RowIndex + 1).ToString
                str &= "C" & (Me.dgvDataFile.SelectedCells.Item(0).ColumnIndex + 1).ToString

                If Me.cboDataType.SelectedIndex >= 0 Then
                    str &= " " & Me.cboDataType.SelectedItem.ToString
                End If
            End If
            Return str
        End Get
    End Property

    Private m_Initialized As Boolean = False
    Private Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
        Set(ByVal value As Boolean)
            m_Initialized = value
        End Set
    End Property

    Private m_InitiatedNewDataFile As Boolean = False
    Private Property InitiatedNewDataFile() As Boolean
        Get
            Return m_InitiatedNewDataFile
        End Get
        Set(ByVal value As Boolean)
            m_InitiatedNewDataFile = value
        End Set
    End Property

    ''' <summary>
    ''' Reports whether an edit changes what the factor reads: the file (compared by FileName), the
    ''' cell position, the type, or the trimmed contents, the last two ignoring case. The name is
    ''' not compared. It needs a selected file and cell, which DefinitionValid ensures before the OK
    ''' buttons reach here, and it returns False in create mode.
    ''' </summary>
    Private Function FactorDefinitionChanging() As Boolean
        If IsNothing(m_EditFactor) Then Return False

        Dim myDataFile As DataFile = CType(cboDataFile.SelectedItem, DataFile)

        'Factor level settings
        If myDataFile.FileName <> m_EditFactor.DataFile.FileName Then
            Return True
        End If

        If dgvDataFile.SelectedCells(0).RowIndex <> m_EditFactor.Row OrElse _
                dgvDataFile.SelectedCells(0).ColumnIndex <> m_EditFactor.Col Then
            Return True
        End If

        If String.Compare(cboDataType.SelectedItem.ToString, m_EditFactor.CellDataType, True) <> 0 Then
            Return True
        End If

        If String.Compare(m_EditFactor.CellContents, Trim(txtDefVal.Text), True) <> 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' The change check must run before m_EditFactor is cleared, because FactorDefinitionChanging
    ''' returns False once the field is Nothing. An unchanged definition only renames the existing
    ''' factor, so that object stays the same. A changed definition deletes the old factor and adds
    ''' a new one.
    ''' </summary>
    Public Function CreateNewFactor() As Boolean Implements IFactorDefinition.CreateNewFactor
        Dim myName As String = Trim(txtName.Text)
        Dim bDefinitionChanging As Boolean = Me.FactorDefinitionChanging()
        Dim myFactorToEdit As Factor = m_EditFactor
        m_EditFactor = Nothing

        If Not IsNothing(myFactorToEdit) Then
            If Not bDefinitionChanging Then
                If myName <> myFactorToEdit.Name Then
                    myFactorToEdit.Name = myName
                End If
                Return True
            Else
                FactorContainer.Delete(myFactorToEdit)
            End If
        End If

        Dim myDataFile As DataFile = CType(cboDataFile.SelectedItem, DataFile)
        ' DefinitionValid has ensured exactly one cell is selected, so index 0 is that cell.
        Dim myCell As DataGridViewCell = dgvDataFile.SelectedCells(0)
        Dim aFactor As New DataFileCellFactor(myName, myDataFile, myCell.RowIndex, myCell.ColumnIndex, _
            Trim(txtDefVal.Text), cboDataType.SelectedItem.ToString)

        FactorContainer.Add(aFactor, False)
        Return True
    End Function

    ''' <summary>
    ''' Create mode and unchanged edits pass without a prompt. A changed edit whose factor has
    ''' dependents shows ConfirmDeleteFrm, and it passes only when the user answers Yes. Using
    ''' disposes the modal form on every path.
    ''' </summary>
    Private ReadOnly Property EditOK() As Boolean Implements IFactorDefinition.EditOK
        Get
            If IsNothing(m_EditFactor) Then
                Return True
            End If

            If Me.FactorDefinitionChanging() Then
                Dim myDependencies As List(Of Object) = FactorContainer.Dependencies(CType(m_EditFactor, Factor), False)
                If myDependencies.Count > 0 Then
                    Using aFrm As New ConfirmDeleteFrm(myDependencies)
                        If aFrm.ShowDialog() <> Windows.Forms.DialogResult.Yes Then
                            Return False
                        End If
                    End Using
                End If
            End If

            Return True
        End Get
    End Property

    ''' <summary>
    ''' Runs its checks in order and stops at the first failure with a message. The name check still
    ''' allows an edited factor to keep its own name.
    ''' </summary>
    Public ReadOnly Property DefinitionValid() As Boolean Implements IFactorDefinition.DefinitionValid
        Get

            Dim myName As String = Trim(txtName.Text)
            If myName = String.Empty Then
                MsgBox("The Name cannot be empty.", MsgBoxStyle.Exclamation, "Invalid Selection")
                Return False
            End If

            If FactorContainer.FactorExists(myName) Then
                If IsNothing(m_EditFactor) OrElse myName <> m_EditFactor.Name Then
                    MsgBox(ASConst.Messages.NAME_EXISTS(myName), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If
            End If

            If cboDataFile.SelectedIndex < 0 Then
                MsgBox("Please Select a data file.", MsgBoxStyle.Exclamation, "Invalid Selection")
                Return False
            End If

            If dgvDataFile.SelectedCells.Count <> 1 Then
                MsgBox("Please select a cell.", MsgBoxStyle.Exclamation, "Invalid Selection")
                Return False
            End If

            If cboDataType.SelectedIndex < 0 OrElse cboDataType.SelectedItem.ToString = "<Select Data Type>" Then
                MsgBox("Please select a data type.", MsgBoxStyle.Exclamation, "Invalid Selection")
                Return False
            End If
            Dim myType As String = cboDataType.SelectedItem.ToString
            ' Only Real and Integer need a numeric default value; String accepts an empty one. For
            ' Integer, text containing "." such as "3.0" is rejected, and so is "3000000000"
            ' because it exceeds Integer.MaxValue.
            If myType = "Real" OrElse myType = "Integer" Then
                Dim myDefaultVal As String = Trim(txtDefVal.Text)
                If myDefaultVal = String.Empty Then
                    MsgBox("Please enter a default value.", MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                ElseIf IsNumeric(myDefaultVal) = False Then
                    MsgBox(ASConst.Messages.DefaultValueIsNotValid _
                           (myType, myDefaultVal, txtDefVal.Enabled), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                ElseIf myType = "Integer" Then
                    Dim myDblVal As Double = CDbl(myDefaultVal)
                    If myDblVal < Integer.MinValue OrElse myDblVal > Integer.MaxValue OrElse _
                        myDefaultVal.Contains(".") Then
                        MsgBox(ASConst.Messages.DefaultValueIsNotValid _
                           (myType, myDefaultVal, txtDefVal.Enabled), MsgBoxStyle.Exclamation, "Invalid Selection")
                        Return False
                    End If
                End If
            End If
            Return True
        End Get
    End Property

End Class
