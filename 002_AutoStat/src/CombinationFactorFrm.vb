''' <summary>
''' Provides a non-modal dialog for defining a new combination factor, or editing one, from the
''' non-combination factors in FactorContainer that the user checks in a list. Display either brings
''' forward the dialog already editing the given factor or opens a new one, and the shared
''' OpenDialogs list tracks each shown dialog until it closes. While open, the form follows model
''' events to keep its list current, and it closes itself when the model closes or when its edited
''' factor is deleted. Saving runs DefinitionValid, EditOK and CreateNewFactor in that order and
''' stops at the first False, so a failed check leaves the form open and the model untouched. The
''' name follows the checked items automatically until the user types a name of their own.
''' </summary>
Public Class CombinationFactorFrm
    Implements IFactorDefinition
    'Open dialog instances
    Private Shared OpenDialogs As New List(Of CombinationFactorFrm)
    ''' <summary>
    ''' Nothing means the form creates a new factor. CreateNewFactor resets this to Nothing, so
    ''' after "OK &amp; New" later saves create new factors rather than editing the original.
    ''' </summary>
    Private m_EditFactor As CombinationFactor = Nothing
    ''' <summary>
    ''' True while the name is blank or equals DefaultName; while it is True, checking an item
    ''' overwrites the name with DefaultName.
    ''' </summary>
    Private m_AutoNaming As Boolean = True

    '****CONSTRUCTORS****
    Private Sub New(Optional ByVal theFactor As CombinationFactor = Nothing)
        ' PopulateFactorsListView must run first, because InitForFactorEdit checks items by
        ' matching each item's Tag against the edited factor's constituents; a constituent with no
        ' list item is skipped without notice.
        Call InitializeComponent()
        Call PopulateFactorsListView()
        Call InitForFactorEdit(theFactor)
    End Sub
#Region "Form HandleCreated and Closing Handlers"
    ''' <summary>
    ''' Every handler attached here is detached in FormClosing; keep the two lists matched, or the
    ''' shared events will still reference and call into a closed form.
    ''' </summary>
    Private Sub Me_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        'Register for a few events that may happen in the modeling.
        AddHandler ASModel.OnModelClosed, AddressOf Me.ModelClosed_Handler
        AddHandler FactorContainer.OnFactorCreated, AddressOf Me.OnFactorCreated_Handler
        AddHandler FactorContainer.OnFactorDeleted, AddressOf Me.OnFactorDeleted_Handler
        AddHandler FactorContainer.OnFactorNameChanged, AddressOf Me.OnFactorNameChanged_Handler
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Once removed, EditDialog no longer returns this form, so a later Display for the same
        ' factor opens a fresh dialog.
        OpenDialogs.Remove(Me)
        'Un-register from these events when this form is closed.
        RemoveHandler ASModel.OnModelClosed, AddressOf Me.ModelClosed_Handler
        RemoveHandler FactorContainer.OnFactorCreated, AddressOf Me.OnFactorCreated_Handler
        RemoveHandler FactorContainer.OnFactorDeleted, AddressOf Me.OnFactorDeleted_Handler
        RemoveHandler FactorContainer.OnFactorNameChanged, AddressOf Me.OnFactorNameChanged_Handler
    End Sub
#End Region
#Region "Display available info for Factor Editing"
    ''' <summary>
    ''' With Nothing, a new dialog is always created, so several new-factor dialogs can be open at
    ''' once. With a factor that some open dialog is editing, that dialog is restored if minimized
    ''' and activated instead.
    ''' </summary>
    Public Shared Sub Display(Optional ByVal theFactor As CombinationFactor = Nothing)
        If Not IsNothing(theFactor) Then
            Dim Dlg As CombinationFactorFrm = Nothing
            Dlg = EditDialog(theFactor)
            If Not IsNothing(Dlg) Then
                If Dlg.WindowState = FormWindowState.Minimized Then
                    Dlg.WindowState = FormWindowState.Normal
                End If
                Dlg.Activate()
                Exit Sub
            End If
        End If
        Dim NewDlg As New CombinationFactorFrm(theFactor)
        OpenDialogs.Add(NewDlg)
        Call NewDlg.Show()
    End Sub
    Private Shared ReadOnly Property EditDialog(ByVal theFactor As CombinationFactor) As CombinationFactorFrm
        Get
            Dim Dlg As CombinationFactorFrm
            For Each Dlg In OpenDialogs
                ' Matching is by reference, not by name, so a renamed factor still finds its
                ' editor.
                If theFactor Is Dlg.m_EditFactor Then
                    Return Dlg
                End If
            Next
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Each item's Tag holds its Factor, so later code compares factors by reference rather than by
    ''' display text.
    ''' </summary>
    Private Sub PopulateFactorsListView()
        ' Factors  
        lstFactors.BeginUpdate()
        For Each tmpFactor As Factor In FactorContainer.AllFactors
            If TypeOf tmpFactor Is CombinationFactor Then
                'Combination factors cannot be combined again.
            Else
                Dim tmpItem As New ListViewItem(tmpFactor.ToString)
                tmpItem.Tag = tmpFactor
                lstFactors.Items.Add(tmpItem)
            End If
        Next
        lstFactors.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        lstFactors.EndUpdate()
    End Sub
    ''' <summary>
    ''' Checking items raises ItemChecked, which writes DefaultName into the name box while
    ''' AutoNaming is True.
    ''' </summary>
    Public Sub InitForFactorEdit(ByVal theFactor As CombinationFactor)
        If Not IsNothing(theFactor) Then
            m_EditFactor = theFactor
            lstFactors.BeginUpdate()
            For Each tmpFactor As Factor In theFactor.Factors
                For Each tmpItem As ListViewItem In lstFactors.Items
                    If tmpItem.Tag Is tmpFactor Then
                        tmpItem.Checked = True
                        Exit For
                    End If
                Next
            Next
            lstFactors.EndUpdate()
            ' Setting the stored name after the checks lets it replace the generated one.
            ' TextChanged then turns AutoNaming off, unless the stored name happens to equal
            ' DefaultName.
            If txtName.Text <> theFactor.Name Then
                txtName.Text = theFactor.Name
            End If
        End If
    End Sub
#End Region
#Region "Handlers to respond to Changes to the model that might invalidate what is currently displayed."
    Private Sub ModelClosed_Handler()
        'Close down the form 
        Me.Close()
    End Sub
    ''' <summary>
    ''' Combination factors are skipped here, as in PopulateFactorsListView, because they cannot be
    ''' combined again.
    ''' </summary>
    Private Sub OnFactorCreated_Handler(ByVal theFactor As Factor)
        If Not (TypeOf theFactor Is CombinationFactor) Then
            ASEnvironment.AddObjectToControl(lstFactors, theFactor)
            lstFactors.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        End If
    End Sub
    Private Sub OnFactorDeleted_Handler(ByVal theFactors As List(Of Object))
        Dim theFactor As Factor
        For Each theFactor In theFactors
            ' If the edited factor is among those deleted, the form closes at once and the
            ' remaining entries are not processed.
            If Not IsNothing(m_EditFactor) AndAlso theFactor Is m_EditFactor Then
                'The factor for which this form was created has been deleted from the model.
                Me.Close()
                Exit Sub
            End If
            ASEnvironment.RemoveObjectFromControl(lstFactors, theFactor.Name)
            lstFactors.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        Next
    End Sub
    Private Sub OnFactorNameChanged_Handler(ByVal theFactor As Factor, ByVal theOrginalName As String)
        If Not (TypeOf theFactor Is CombinationFactor) Then
            ASEnvironment.RefreshObjectInControl(lstFactors, theFactor)
            lstFactors.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        End If
    End Sub
#End Region
#Region "Form Event Handlers"
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' AndAlso keeps the order: validation messages first, then the dependency confirmation,
        ' and the model is changed only if both pass.
        If DefinitionValid AndAlso EditOK AndAlso CreateNewFactor() Then
            Me.Close()
        End If
    End Sub
    Private Sub btnOkNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOkNew.Click
        ' After a successful save the name is cleared and every item is unchecked, ready for the
        ' next definition. The empty name turns AutoNaming back on.
        If DefinitionValid AndAlso EditOK AndAlso CreateNewFactor() Then
            txtName.Text = String.Empty
            lstFactors.BeginUpdate()
            lstFactors.SelectedItems.Clear()
            For Each tmpItem As ListViewItem In lstFactors.CheckedItems
                tmpItem.Checked = False
            Next
            lstFactors.EndUpdate()
        End If
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        AutoStatHelp.DisplayHelp(AutoStatHelp.HelpIDs.Create_Factor_Combination)
    End Sub
    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        ' For example, checking "Temp" and "Load" gives "Temp, Load" and AutoNaming stays True.
        ' Typing "Mine" turns AutoNaming off, so later checks leave the name alone.
        AutoNaming = (Trim(txtName.Text) = String.Empty OrElse Trim(txtName.Text) = DefaultName)
    End Sub
    Private Sub lstFactors_ItemSelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lstFactors.ItemSelectionChanged
        'When the factors listview is clicked, check the corresponding box
        If e.Item.Selected Then
            ' Selecting an item checks it, but deselecting does not uncheck it.
            e.Item.Checked = True
        End If
    End Sub
    Private Sub lstFactors_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstFactors.ItemChecked
        If AutoNaming Then
            txtName.Text = DefaultName
        End If
    End Sub
#End Region

    Private Property AutoNaming() As Boolean
        Get
            Return m_AutoNaming
        End Get
        Set(ByVal value As Boolean)
            m_AutoNaming = value
        End Set
    End Property
    ''' <summary>
    ''' One checked item "Temp" gives "Combo: Temp". Two items "Temp" and "Load" give "Temp, Load",
    ''' in CheckedItems order. With nothing checked the result is empty, and DefinitionValid rejects
    ''' that.
    ''' </summary>
    Private ReadOnly Property DefaultName() As String
        Get
            Dim retVal As String = String.Empty
            If lstFactors.CheckedItems.Count = 1 Then
                retVal = "Combo: " & lstFactors.CheckedItems(0).Text
            ElseIf lstFactors.CheckedItems.Count > 1 Then
                For Each tmpItem As ListViewItem In lstFactors.CheckedItems
                    If retVal = String.Empty Then
                        retVal = tmpItem.Text
                    Else
                        retVal = retVal & ", " & tmpItem.Text
                    End If
                Next
            End If
            Return retVal
        End Get
    End Property

    '****Shared and local functions for accessing this form's responses****
    Private Function FactorDefinitionChanging() As Boolean
        ' Compares by reference. It returns False for a new factor. For an edit it returns True if
        ' the counts differ or if any original constituent is unchecked; for example, original {A,
        ' B} with {A, C} checked has equal counts, but B is not found, so the result is True.
        If IsNothing(m_EditFactor) Then Return False
        If m_EditFactor.Factors.Count <> lstFactors.CheckedItems.Count Then Return True
        'If the number of combinations is the same, it is necessary to compare the lists.
        For Each tmpFactor As Factor In m_EditFactor.Factors
            Dim FoundFactor As Boolean = False
            For Each tmpItem As ListViewItem In lstFactors.CheckedItems
                If tmpItem.Tag Is tmpFactor Then
                    FoundFactor = True
                    Exit For
                End If
            Next
            If Not FoundFactor Then
                Return True
            End If
        Next
        Return False 'If we made it to here, then there are no changes to the group.
    End Function
    Private ReadOnly Property EditOK() As Boolean Implements IFactorDefinition.EditOK
        Get
            ' A confirmation is needed only when the constituents change, because CreateNewFactor
            ' then deletes and recreates the factor; a rename alone skips the prompt. Any answer
            ' other than Yes cancels the save.
            If Not IsNothing(m_EditFactor) AndAlso FactorDefinitionChanging() Then
                'Count all current factors that are dependent on this factor.
                Dim cnt As List(Of Object) = FactorContainer.Dependencies(m_EditFactor, False)
                If cnt.Count > 0 Then
                    Using frm As New ConfirmDeleteFrm(cnt)
                        If frm.ShowDialog <> Windows.Forms.DialogResult.Yes Then
                            Return False
                        End If
                    End Using
                End If
            End If
            Return True 'The user chose to go ahead.
        End Get
    End Property
    Private ReadOnly Property DefinitionValid() As Boolean Implements IFactorDefinition.DefinitionValid
        Get
            ' Checks, in order, a non-empty trimmed name, a name not already in use (the edited
            ' factor's own name is allowed) and at least one checked factor. Only the first
            ' failure is shown.
            Dim Response As Boolean = False
            Dim newName As String = Trim(txtName.Text)
            If newName <> String.Empty Then
                If Not FactorContainer.FactorExists(newName) OrElse (Not IsNothing(m_EditFactor) AndAlso newName = m_EditFactor.Name) Then
                    If lstFactors.CheckedItems.Count < 1 Then
                        MsgBox("At least one factor must be checked.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Invalid Selection")
                    Else
                        Response = True
                    End If
                Else
                    MsgBox(ASConst.Messages.NAME_EXISTS(newName), MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Invalid Selection")
                End If
            Else
                MsgBox("The Name cannot be empty.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Invalid Selection")
            End If
            Return Response
        End Get
    End Property
    ''' <summary>
    ''' Has three outcomes. A new factor is added. An edit with changed constituents deletes the
    ''' original and adds a replacement. An edit with the same constituents only renames the factor
    ''' in place when the name differs.
    ''' </summary>
    Private Function CreateNewFactor() As Boolean Implements IFactorDefinition.CreateNewFactor
        Dim newName As String = Trim(txtName.Text)
        'It is necessary to do this before TmpFactor is deleted: the factor may exist in TmpFactor.
        Dim tmpFactorChanging As Boolean = FactorDefinitionChanging()
        Dim tmpFactor As CombinationFactor = m_EditFactor 'In case an edit is being done, this saves it.
        ' Clearing this before the delete means that, if the deletion raises OnFactorDeleted, this
        ' form's handler no longer sees its edited factor and does not close the form.
        m_EditFactor = Nothing
        If Not IsNothing(tmpFactor) Then
            If tmpFactorChanging Then
                'The factor is being changed.  Delete the original for now.
                FactorContainer.Delete(tmpFactor)
            Else
                'The factor is not being changed.  It has been renamed, or nothing changed at all.
                If newName <> tmpFactor.Name Then
                    tmpFactor.Name = newName
                End If
                Return True 'We are done in this case.
            End If
        End If
        Dim tmpFactors As New List(Of Factor)
        ' The constituents are collected in CheckedItems order from the Factor objects stored in
        ' each Tag.
        For Each tmpItem As ListViewItem In lstFactors.CheckedItems
            tmpFactors.Add(DirectCast(tmpItem.Tag, Factor))
        Next
        ' The result is a CombinationFactor, so OnFactorCreated_Handler in any open dialog does
        ' not add it to that dialog's list.
        FactorContainer.Add(New CombinationFactor(newName, tmpFactors), False)

        ' Always returns True; the rejection paths are handled earlier by DefinitionValid and
        ' EditOK.
        Return True
    End Function

End Class
