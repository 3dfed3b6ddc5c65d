''' <summary>
''' Shows a non-modal form where the user builds or edits a combination response as a weighted sum
''' of responses and factors, one grid row per term. Display is the only way in: it reuses the open
''' form for a response that is already being edited, and otherwise creates a new form and records
''' it in the shared OpenDialogs list. While the form is open it follows model, response and factor
''' notifications, so each row's name list tracks additions, renames and deletions. On OK,
''' DefinitionValid, then EditOK, then CreateNewResponse run in that order, and the label above the
''' grid is rebuilt after each edit to show the formula.
''' </summary>
Public Class CombinationResponseFrm
    Implements IResponseDefinition

#Region " Members "

    ''' <summary>
    ''' Every form opened through Display is kept here until its FormClosing handler removes it;
    ''' EditDialog searches this list to find the form already editing a given response.
    ''' </summary>
    Private Shared OpenDialogs As New List(Of CombinationResponseFrm)
    ''' <summary>
    ''' The response being edited, or Nothing when the form creates a new one. CreateNewResponse
    ''' clears it, so any later OK on the same form creates a new response.
    ''' </summary>
    Private m_EditResponse As CombinationResponse = Nothing

#End Region

#Region " Constructor "

    ''' <summary>
    ''' Private, so forms are opened only through Display. The rows are loaded first, so the opening
    ''' call to SetResponseLabel can render the existing formula.
    ''' </summary>
    Private Sub New(Optional ByVal theResponse As CombinationResponse = Nothing)
        InitializeComponent()
        InitForResponseEdit(theResponse)
        SetResponseLabel(-1, -1, String.Empty)
    End Sub

#End Region

#Region " Form state "

    ''' <summary>
    ''' The container and model events are subscribed here and unsubscribed in FormClosing. Until
    ''' they are removed, those events keep a reference to this form and keep calling its handlers.
    ''' </summary>
    Private Sub CombinationResponseFrm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleCreated
        'to close this dialog when the model closes.
        AddHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        'subscribe to...
        'Response Notifications
        AddHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        AddHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        AddHandler ResponseContainer.OnResponseNameChanged, AddressOf OnResponseNameChanged_Handler
        'Factor Notifications
        AddHandler FactorContainer.OnFactorDeleted, AddressOf OnFactorDeleted_Handler
        AddHandler FactorContainer.OnFactorCreated, AddressOf OnFactorCreated_Handler
        AddHandler FactorContainer.OnFactorNameChanged, AddressOf OnFactorNameChanged_Handler
    End Sub

    Private Sub CombinationResponseFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Removing the form from OpenDialogs here means a later Display call for the same response
        ' opens a new form instead of trying to activate this closed one.
        OpenDialogs.Remove(Me)
        'unsubscribe from...
        'Model notifications
        RemoveHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        'Response notifications
        RemoveHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        RemoveHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        RemoveHandler ResponseContainer.OnResponseNameChanged, AddressOf OnResponseNameChanged_Handler
        'Factor notifications
        RemoveHandler FactorContainer.OnFactorDeleted, AddressOf OnFactorDeleted_Handler
        RemoveHandler FactorContainer.OnFactorCreated, AddressOf OnFactorCreated_Handler
        RemoveHandler FactorContainer.OnFactorNameChanged, AddressOf OnFactorNameChanged_Handler
    End Sub

    ''' <summary>
    ''' Passing Nothing always opens a new blank form, so several creation forms can be open
    ''' together. Passing a response that some open form is already editing restores and focuses
    ''' that form instead of opening a second one.
    ''' </summary>
    Public Shared Sub Display(Optional ByVal theResponse As CombinationResponse = Nothing)
        If Not IsNothing(theResponse) Then
            Dim theDialog As CombinationResponseFrm = EditDialog(theResponse)
            If Not IsNothing(theDialog) Then
                If theDialog.WindowState = FormWindowState.Minimized Then
                    theDialog.WindowState = FormWindowState.Normal
                End If
                theDialog.Activate()
                Return
            End If
        End If
        ' A new form is refused only when there is no candidate response and no candidate factor,
        ' since no row could then name anything.
        If FactorContainer.AllFactorsForComboResponseForm.Count > 0 OrElse ResponseContainer.AllResponsesForComboResponseForm.Count > 0 Then
            Dim theDialog As New CombinationResponseFrm(theResponse)
            CombinationResponseFrm.OpenDialogs.Add(theDialog)
            theDialog.Show()
        Else
            Dim message As String = "At least one response or numeric factor must be defined in order to create a Combination Response."
            MsgBox(message, MsgBoxStyle.Exclamation, "Invalid Selection")
        End If
    End Sub

    ''' <summary>
    ''' Matches by reference to m_EditResponse, not by name, so a renamed response still finds its
    ''' form. Returns Nothing when no open form edits it.
    ''' </summary>
    Private Shared ReadOnly Property EditDialog(ByVal theResponse As CombinationResponse) As CombinationResponseFrm
        Get
            For Each aDialog As CombinationResponseFrm In OpenDialogs
                If theResponse Is aDialog.m_EditResponse Then
                    Return aDialog
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' For an edit, one row is added per saved term. The type is written before the name: the
    ''' CellValueChanged handler rebuilds the name cell's list for that type and picks its first
    ''' entry, which the name assignment then overwrites. A new response instead gets a default name
    ''' and one starter row.
    ''' </summary>
    Public Sub InitForResponseEdit(ByVal theResponse As CombinationResponse)
        If Not IsNothing(theResponse) Then
            m_EditResponse = theResponse
            For Each theRow As ComboRespRowDef In m_EditResponse.Definition
                dgvResponse.Rows.Add()
                dgvResponse.Rows(dgvResponse.Rows.Count - 1).Cells(0).Value = theRow.EntityType
                dgvResponse.Rows(dgvResponse.Rows.Count - 1).Cells(1).Value = theRow.EntityName
                ' The weight is stored as text, in the same form the weight editor and the
                ' validation code expect.
                dgvResponse.Rows(dgvResponse.Rows.Count - 1).Cells(2).Value = theRow.Weight.ToString
            Next
            Me.txtName.Text = theResponse.Name
        Else
            Me.txtName.Text = ResponseContainer.DefaultComboResponseName()
            AppendRow()
        End If
    End Sub

#End Region

#Region " Notifications recieved "

    Private Sub ModelClosed_Handler()
        Me.Close()
    End Sub

    ''' <summary>
    ''' The event can arrive from another thread. In that case the call is re-posted to the UI
    ''' thread with BeginInvoke and returns at once. The Static delegate is created once per form
    ''' and reused.
    ''' </summary>
    Private Sub OnResponseCreatedGUI_Handler(ByVal theResponse As Response)
        If Me.InvokeRequired Then
            Static d As New ResponseContainer.OnResponseCreatedDelegate(AddressOf OnResponseCreatedGUI_Handler)
            Me.BeginInvoke(d, New Object() {theResponse})
            Exit Sub
        End If
        ' Combination responses are never added to the name lists, so a new one is ignored here.
        ' The name is added only to rows whose type is "Response".
        If TypeOf theResponse Is CombinationResponse Then Exit Sub
        For Each row As DataGridViewRow In dgvResponse.Rows
            If IsNothing(row.Cells.Item(0).Value) Then Continue For
            If Not row.Cells.Item(0).Value.ToString = "Response" Then Continue For
            Dim theCell As DataGridViewComboBoxCell = CType(row.Cells.Item(1), DataGridViewComboBoxCell)
            theCell.Items.Add(theResponse.Name)
        Next
    End Sub

    ''' <summary>
    ''' The list holds Object items, and each one is cast to Response by the loop. If the edited
    ''' response itself is deleted, the form closes. For any other plain response, a row that
    ''' selected it is cleared before the name is removed from its list, so no row is left holding a
    ''' value that is not among its items.
    ''' </summary>
    Private Sub OnResponseDeleted_Handler(ByVal theResponses As System.Collections.Generic.List(Of Object))
        For Each theResponse As Response In theResponses
            If Not IsNothing(m_EditResponse) AndAlso theResponse Is m_EditResponse Then
                Me.Close()
            ElseIf TypeOf theResponse Is CombinationResponse Then
                Continue For
            Else
                For Each row As DataGridViewRow In dgvResponse.Rows
                    If IsNothing(row.Cells.Item(0).Value) Then Continue For
                    If Not row.Cells.Item(0).Value.ToString = "Response" Then Continue For
                    Dim theCell As DataGridViewComboBoxCell = CType(row.Cells.Item(1), DataGridViewComboBoxCell)
                    If Not IsNothing(theCell.Value) AndAlso theCell.Value.ToString = theResponse.Name Then
                        theCell.Value = Nothing
                    End If
                    theCell.Items.Remove(theResponse.Name)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' A row that used the old name moves to the new one. The new name is added at the end of the
    ''' list before the old one is removed, so the row's value is always one of its items.
    ''' </summary>
    Private Sub OnResponseNameChanged_Handler(ByVal theResponse As Response, ByVal theOrginalName As String)
        ' Combination responses never appear in the rows' lists, so their renames do not concern
        ' this form.
        If TypeOf theResponse Is CombinationResponse Then Exit Sub
        For Each row As DataGridViewRow In dgvResponse.Rows
            If IsNothing(row.Cells.Item(0).Value) Then Continue For
            If Not row.Cells.Item(0).Value.ToString = "Response" Then Continue For
            Dim theCell As DataGridViewComboBoxCell = CType(row.Cells.Item(1), DataGridViewComboBoxCell)
            theCell.Items.Add(theResponse.Name)
            If Not IsNothing(theCell.Value) AndAlso theCell.Value.ToString = theOrginalName Then
                theCell.Value = theResponse.Name
            End If
            theCell.Items.Remove(theOrginalName)
        Next
    End Sub

    ''' <summary>
    ''' Only rows typed "Factor" get the new name; rows typed "Response" keep their response list.
    ''' </summary>
    Private Sub OnFactorCreated_Handler(ByVal theFactor As Factor)
        For Each row As DataGridViewRow In dgvResponse.Rows
            If IsNothing(row.Cells.Item(0).Value) Then Continue For
            If Not row.Cells.Item(0).Value.ToString = "Factor" Then Continue For
            Dim theCell As DataGridViewComboBoxCell = CType(row.Cells.Item(1), DataGridViewComboBoxCell)
            theCell.Items.Add(theFactor.Name)
        Next
    End Sub

    ''' <summary>
    ''' Same rule as for deleted responses: a row's value is cleared before its item is removed.
    ''' DefinitionValid then reports that row as having an empty name if the user presses OK.
    ''' </summary>
    Private Sub OnFactorDeleted_Handler(ByVal theFactors As System.Collections.Generic.List(Of Object))
        For Each theFactor As Factor In theFactors
            For Each row As DataGridViewRow In dgvResponse.Rows
                If IsNothing(row.Cells.Item(0).Value) Then Continue For
                If Not row.Cells.Item(0).Value.ToString = "Factor" Then Continue For
                Dim theCell As DataGridViewComboBoxCell = CType(row.Cells.Item(1), DataGridViewComboBoxCell)
                If Not IsNothing(theCell.Value) AndAlso theCell.Value.ToString = theFactor.Name Then
                    theCell.Value = Nothing
                End If
                theCell.Items.Remove(theFactor.Name)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Mirrors the response rename handler: the new name is added before the old one is removed, so
    ''' a row's value always stays one of its items.
    ''' </summary>
    Private Sub OnFactorNameChanged_Handler(ByVal theFactor As Factor, ByVal theOrginalName As String)
        For Each row As DataGridViewRow In dgvResponse.Rows
            If IsNothing(row.Cells.Item(0).Value) Then Continue For
            If Not row.Cells.Item(0).Value.ToString = "Factor" Then Continue For
            Dim theCell As DataGridViewComboBoxCell = CType(row.Cells.Item(1), DataGridViewComboBoxCell)
            theCell.Items.Add(theFactor.Name)
            If Not IsNothing(theCell.Value) AndAlso theCell.Value.ToString = theOrginalName Then
                theCell.Value = theFactor.Name
            End If
            theCell.Items.Remove(theOrginalName)
        Next
    End Sub

    Private Sub CombinationResponseFrm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ' Moves focus to the OK button whenever the form stops being the active window.
        Me.btnOK.Focus()
    End Sub

#End Region

#Region " UI actions "

    Private Sub btnInsertTerm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertTerm.Click
        InsertNewRow()
    End Sub

    Private Sub btnAppendTerm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAppendTerm.Click
        AppendRow()
    End Sub

    Private Sub btnDuplicateTerms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDuplicateTerms.Click
        CopyRows()
    End Sub

    Private Sub btnDeleteTerms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteTerms.Click
        DeleteRows()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The short-circuit order matters. Validation comes first, so a bad grid never reaches the
        ' dependency prompt. EditOK may ask the user to accept deletions before CreateNewResponse
        ' acts. The form closes only if all three succeed.
        If DefinitionValid AndAlso EditOK AndAlso CreateNewResponse() Then Me.Close()
    End Sub

    Private Sub btnOkNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOkNew.Click
        ' After a successful save, the form is reset for another definition. CreateNewResponse has
        ' already cleared m_EditResponse, so the next save creates a new response even if this
        ' form began as an edit.
        If DefinitionValid AndAlso EditOK AndAlso CreateNewResponse() Then
            Me.txtName.Text = ResponseContainer.DefaultComboResponseName()
            Me.dgvResponse.Rows.Clear()
            AppendRow()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        AutoStatHelp.DisplayHelp(AutoStatHelp.HelpIDs.CombinationResponse)
    End Sub


#End Region

#Region " Response Definition "

    ''' <summary>
    ''' This fires for both user edits and code that sets cell values. That is how setting a row's
    ''' type in AppendRow or InitForResponseEdit also fills its name list.
    ''' </summary>
    Private Sub dgvResponse_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvResponse.CellValueChanged
        Static dgvResponseCounter As Integer = 0
        dgvResponseCounter += 1
        If (e.RowIndex >= 0) Then
            Dim theValue As Object = dgvResponse.Rows(e.RowIndex).Cells.Item(e.ColumnIndex).Value
            Dim theDebug As String
            If IsNothing(theValue) Then
                theDebug = "<Nothing>"
            Else
                theDebug = theValue.ToString
            End If
        End If
        If e.RowIndex >= 0 Then
            ' Column 0 is the entity type, column 1 the entity name and column 2 the weight. A
            ' type change swaps the name cell's list to match the new type.
            If e.ColumnIndex = 0 Then
                'if the user changes an entity type selection... 
                If dgvResponse.Rows(e.RowIndex).Cells.Item(0).Value.ToString = "Response" Then
                    'replace the name cell with a combobox of responses.
                    SetNameComboBoxCellToDisplayResponse(e.RowIndex)
                Else
                    'replace the name cell with a combobox of factors.
                    SetNameComboBoxCellToDisplayFactor(e.RowIndex)
                End If
            ElseIf e.ColumnIndex = 2 Then
                Dim theWeight As Object = dgvResponse.Rows(e.RowIndex).Cells.Item(2).Value
                Dim theStringWeight As String = String.Empty
                If Not IsNothing(theWeight) Then theStringWeight = theWeight.ToString
                ' A committed weight that is empty or not numeric is replaced by "1", and the
                ' weight cell is selected again so the user sees the reset.
                If theStringWeight = String.Empty OrElse Not IsNumeric(theStringWeight) Then
                    'be certain the weight value is a number 
                    MsgBox("Please enter a number for the Weight value.  Resetting the value to 1.", MsgBoxStyle.Exclamation, "Invalid Selection")
                    dgvResponse.Rows(e.RowIndex).Cells.Item(2).Value = "1"
                    dgvResponse.Select()
                    dgvResponse.CurrentCell = dgvResponse.Rows(e.RowIndex).Cells.Item(2)
                End If
            End If
            ' Rebuilt from the committed cell values only, so no pending edit is passed in.
            SetResponseLabel(-1, -1, String.Empty)
        End If

    End Sub

    ''' <summary>
    ''' Every grid data error is swallowed, such as the error the grid raises when a combo box cell
    ''' holds a value that is not among its items.
    ''' </summary>
    Private Sub dgvResponse_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvResponse.DataError
        'supress any dataerror thrown by the dgv
        e.ThrowException = False
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' The grid reuses its editing controls between cells. Removing the handler before adding it
    ''' keeps exactly one subscription per control instead of one more on each edit.
    ''' </summary>
    Private Sub dgvResponse_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgvResponse.EditingControlShowing
        Dim ComboCell As ComboBox = TryCast(e.Control, ComboBox)
        Dim TextCell As TextBox = TryCast(e.Control, TextBox)
        If Not IsNothing(ComboCell) Then
            RemoveHandler ComboCell.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
            AddHandler ComboCell.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
        ElseIf Not IsNothing(TextCell) Then
            RemoveHandler TextCell.TextChanged, AddressOf TestBox_TextChanged
            AddHandler TextCell.TextChanged, AddressOf TestBox_TextChanged
        End If
    End Sub

    ''' <summary>
    ''' Reacts to a selection in an open combo box before the grid commits it. A type pick swaps the
    ''' name list at once, and the label is drawn with the pending selection in place of the cell's
    ''' old value.
    ''' </summary>
    Private Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Static SelectedIndexCounter As Integer = 0
        SelectedIndexCounter += 1
        Dim TheSelectedItem As String = String.Empty
        If Not IsNothing(dgvResponse.CurrentCell) Then
            If dgvResponse.CurrentCell.RowIndex >= 0 AndAlso dgvResponse.CurrentCell.ColumnIndex >= 0 Then
                Dim CmbCell As DataGridViewCell = dgvResponse.CurrentCell
                Dim CmbBox As ComboBox = TryCast(sender, ComboBox)
                If Not IsNothing(CmbBox) Then
                    If IsNothing(CmbBox.SelectedItem) Then Exit Sub
                    TheSelectedItem = CmbBox.SelectedItem.ToString
                    If dgvResponse.CurrentCell.ColumnIndex = 0 Then
                        If TheSelectedItem = "Response" Then
                            SetNameComboBoxCellToDisplayResponse(dgvResponse.CurrentCell.RowIndex)
                        Else
                            SetNameComboBoxCellToDisplayFactor(dgvResponse.CurrentCell.RowIndex)
                        End If
                    End If
                End If
                ' The label is rebuilt for every combo box in the grid. Only a pick in column 1
                ' changes it, because SetResponseLabel substitutes the passed value only for a
                ' name or weight column.
                SetResponseLabel(CmbCell.RowIndex, CmbCell.ColumnIndex, TheSelectedItem)
            End If
        End If
    End Sub

    Private Sub TestBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Static TextBoxCounter As Integer = 0
        TextBoxCounter += 1
        Dim CmbCell As DataGridViewCell = dgvResponse.CurrentCell
        If Not IsNothing(CmbCell) Then
            If CmbCell.RowIndex >= 0 AndAlso CmbCell.ColumnIndex >= 0 Then
                Dim TextBox As TextBox = TryCast(sender, TextBox)
                If Not IsNothing(TextBox) Then
                    Dim TextValue As String = TextBox.Text
                    ' While the user is typing, partial numbers are tolerated: "", "-", "." and
                    ' "-." pass without a warning. For example, typing "-" and then "2" first
                    ' clears the label and then shows the term with -2. Typing "x" resets the text
                    ' to "1".
                    If Not (TextValue = String.Empty OrElse TextValue = "-" OrElse TextValue = "." OrElse TextBox.Text = "-." OrElse IsNumeric(TextValue)) Then
                        MsgBox("Please enter a number for the Weight value.  Resetting the value to 1.", MsgBoxStyle.Exclamation, "Invalid Selection")
                        TextBox.Text = "1"
                        SetResponseLabel(CmbCell.RowIndex, CmbCell.ColumnIndex, "1")
                    ElseIf TextValue = String.Empty OrElse Not (IsNumeric(TextValue)) Then
                        ' A partial entry such as "-" leaves the formula incomplete, so the label
                        ' is blanked instead of showing an invalid term.
                        SetResponseLabel()
                    Else
                        SetResponseLabel(CmbCell.RowIndex, CmbCell.ColumnIndex, TextValue)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The new row's type defaults to "Response" when responses exist, otherwise to "Factor".
    ''' Setting the type fires CellValueChanged, which fills the name list and picks its first name.
    ''' The weight starts at "1".
    ''' </summary>
    Private Sub AppendRow()
        dgvResponse.Rows.Add()
        If ResponseContainer.AllResponsesForComboResponseForm.Count > 0 Then
            dgvResponse.Rows(dgvResponse.Rows.Count - 1).Cells(0).Value = "Response"
        ElseIf FactorContainer.AllFactorsForComboResponseForm.Count > 0 Then
            dgvResponse.Rows(dgvResponse.Rows.Count - 1).Cells(0).Value = "Factor"
        Else
            dgvResponse.Rows(dgvResponse.Rows.Count - 1).Cells(0).Value = "Response"
        End If
        dgvResponse.Rows(dgvResponse.Rows.Count - 1).Cells(2).Value = "1"
        SetResponseLabel(-1, -1, String.Empty)
    End Sub

    Private Sub InsertNewRow()
        ' The new row goes above the topmost selected row. For example, with cells selected in
        ' rows 3 and 1, it is inserted at 1. With nothing selected, it is inserted at the top.
        Dim FirstCellRowIndex As Integer = Integer.MaxValue
        If dgvResponse.SelectedCells.Count > 0 Then
            For Each theCell As DataGridViewCell In dgvResponse.SelectedCells
                If theCell.RowIndex < FirstCellRowIndex Then
                    FirstCellRowIndex = theCell.RowIndex
                End If
            Next
        Else
            FirstCellRowIndex = 0
        End If
        dgvResponse.Rows.Insert(FirstCellRowIndex, 1)
        dgvResponse.Rows(FirstCellRowIndex).Cells(0).Value = "Response"
        dgvResponse.Rows(FirstCellRowIndex).Cells(2).Value = "1"
        SetResponseLabel(-1, -1, String.Empty)
    End Sub

    Private Sub CopyRows()
        ' Beeps and does nothing when no cell is selected.
        If Me.dgvResponse.SelectedCells.Count = 0 Then
            Beep()
            Exit Sub
        End If
        Dim UniqueRowArray As List(Of Integer) = ASEnvironment.SelectedRowIndexes(dgvResponse)
        ' The copies are inserted directly below the first row in the list returned by
        ' ASEnvironment.SelectedRowIndexes.
        Dim UserExpectedNewRowIndex As Integer = UniqueRowArray(0) + 1
        For Each row As Integer In UniqueRowArray
            dgvResponse.Rows.Insert(UserExpectedNewRowIndex, 1)
            dgvResponse.Rows(UserExpectedNewRowIndex).Cells(0).Value = dgvResponse.Rows(row).Cells(0).Value
            dgvResponse.Rows(UserExpectedNewRowIndex).Cells(1).Value = dgvResponse.Rows(row).Cells(1).Value
            dgvResponse.Rows(UserExpectedNewRowIndex).Cells(2).Value = dgvResponse.Rows(row).Cells(2).Value
        Next
        SetResponseLabel(-1, -1, String.Empty)
    End Sub

    Private Sub DeleteRows()
        Dim RowIndex As Integer
        ' Beeps and does nothing when no cell is selected.
        If Me.dgvResponse.SelectedCells.Count = 0 Then
            Beep()
            Exit Sub
        End If
        ' ASEnvironment.SelectedRowIndexes turns the selected cells into row indexes, so a row
        ' with several selected cells is listed once.
        Dim UniqueRows As List(Of Integer) = ASEnvironment.SelectedRowIndexes(dgvResponse)
        For Each RowIndex In UniqueRows
            dgvResponse.Rows.RemoveAt(RowIndex)
        Next
        SetResponseLabel(-1, -1, String.Empty)
    End Sub

    ''' <summary>
    ''' The cell's Tag records which list it currently holds. Picking "Response" again on a row that
    ''' already shows responses keeps the chosen name. Switching from factors clears the value,
    ''' reloads the list and selects the first response, or warns if there are none.
    ''' </summary>
    Private Sub SetNameComboBoxCellToDisplayResponse(ByVal theRow As Integer)
        If theRow >= 0 Then
            Dim theCell As DataGridViewComboBoxCell = CType(dgvResponse.Rows(theRow).Cells(1), DataGridViewComboBoxCell)
            If CType(theCell.Tag, String) <> "Response" Then
                theCell.Value = Nothing
                theCell.Items.Clear()
                theCell.Tag = "Response"
                For Each aResponse As Response In ResponseContainer.AllResponsesForComboResponseForm
                    theCell.Items.Add(aResponse.Name)
                Next
                If theCell.Items.Count > 0 Then
                    theCell.Value = theCell.Items.Item(0)
                Else
                    MsgBox(ASConst.Messages.CantCompleteRowNoEntity("Response"), MsgBoxStyle.Exclamation, "Invalid Selection")
                End If
            End If
            SetResponseLabel(-1, -1, String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Factor counterpart of SetNameComboBoxCellToDisplayResponse, with the same Tag check, reload
    ''' and first-item default.
    ''' </summary>
    Private Sub SetNameComboBoxCellToDisplayFactor(ByVal theRow As Integer)
        If theRow >= 0 Then
            Dim theCell As DataGridViewComboBoxCell = CType(dgvResponse.Rows(theRow).Cells(1), DataGridViewComboBoxCell)
            If CType(theCell.Tag, String) <> "Factor" Then
                theCell.Value = Nothing
                theCell.Items.Clear()
                theCell.Tag = "Factor"
                For Each aFactor As Factor In FactorContainer.AllFactorsForComboResponseForm
                    theCell.Items.Add(aFactor.Name)
                Next
                If theCell.Items.Count > 0 Then
                    theCell.Value = theCell.Items.Item(0)
                Else
                    MsgBox(ASConst.Messages.CantCompleteRowNoEntity("Factor"), MsgBoxStyle.Exclamation, "Invalid Selection")
                End If
            End If
            SetResponseLabel(-1, -1, String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Blanks the label. The text editor uses this while a weight is only partly typed.
    ''' </summary>
    Private Sub SetResponseLabel()
        lblResponse.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Builds the formula text from every row. When Row and Col point at a name or weight cell,
    ''' Value replaces that cell's stored value, so an edit still in progress is shown. Any row with
    ''' a missing name or weight blanks the whole label.
    ''' </summary>
    Private Sub SetResponseLabel(ByVal Row As Integer, ByVal Col As Integer, ByVal Value As String)
        Dim IsFirstRowParsed As Boolean = True
        Dim Response As String = "Response = "
        Dim WorkingName As String = String.Empty
        Dim WorkingWeight As String = String.Empty
        Dim RowIndex As Integer = -1
        For Each theDgvRow As DataGridViewRow In Me.dgvResponse.Rows
            RowIndex += 1
            Dim WorkingNameUpdated As Boolean = (RowIndex = Row AndAlso Col = 1)
            ' IIf evaluates both branches and returns Object. A Nothing cell value therefore
            ' arrives as Nothing, and the check below catches it.
            WorkingName = IIf(WorkingNameUpdated, Value, theDgvRow.Cells.Item(1).Value)
            Dim WorkingWeightUpdated As Boolean = (RowIndex = Row AndAlso Col = 2)
            WorkingWeight = IIf(WorkingWeightUpdated, Value, theDgvRow.Cells.Item(2).Value)
            If IsNothing(WorkingName) OrElse IsNothing(WorkingWeight) Then
                Me.lblResponse.Text = String.Empty
                Exit Sub
            End If
            If IsFirstRowParsed Then
                IsFirstRowParsed = False
                ' The first term keeps its own sign, so rows (A, -2) then (B, 3) start as
                ' "Response = -2 * A".
                Response &= WorkingWeight & " * " & WorkingName
            Else
                'doing some parsing to avoid terms like X - -Y
                'the ideal would be a lexer, but then again, not so much...
                Dim dblWeight As Double = 0
                If IsNumeric(WorkingWeight) Then
                    dblWeight = CType(WorkingWeight, Decimal)
                End If
                ' From the second term on, a negative weight becomes the operator. With rows (A,
                ' 2) and (B, -3), the label reads "Response = 2 * A - 3 * B" instead of "2 * A +
                ' -3 * B". A weight that is not numeric counts as 0 and gets " + ".
                Dim strOperator As String = IIf(dblWeight >= 0, " + ", " - ")
                Response &= strOperator & WorkingWeight.Trim("-") & " * " & WorkingName
            End If
        Next
        Me.lblResponse.Text = Response
    End Sub

    ''' <summary>
    ''' Reports whether the grid differs from the saved definition of the edited response. It
    ''' compares the row count, then each row's type, name and weight in order. It always returns
    ''' False when creating a new response.
    ''' </summary>
    Private Function ResponseDefinitionChanging() As Boolean
        If IsNothing(m_EditResponse) Then Return False
        Try
            If m_EditResponse.Definition.Count <> Me.dgvResponse.Rows.Count Then
                Return True
            Else
                Dim RowIndex As Integer = -1
                For Each theComboRowDef As ComboRespRowDef In m_EditResponse.Definition
                    RowIndex += 1
                    If theComboRowDef.EntityType = CType(Me.dgvResponse.Rows(RowIndex).Cells(0).Value, String) Then
                        If theComboRowDef.EntityName = CType(Me.dgvResponse.Rows(RowIndex).Cells(1).Value, String) Then
                            ' Converting the weight text to Decimal throws if the text is not a
                            ' number. The Catch below then treats the definition as changed.
                            If theComboRowDef.Weight = CType(Me.dgvResponse.Rows(RowIndex).Cells(2).Value, Decimal) Then
                                Continue For
                            End If
                        End If
                    End If
                    Return True
                Next
            End If
        Catch ex As Exception
            Return True 'something wrong with user-defined response definition...user should fix
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Converts the grid into definition rows in grid order. Every cell must be filled and every
    ''' weight numeric, which DefinitionValid checks before this is reached.
    ''' </summary>
    Private Function GenerateResponseDefinition() As List(Of ComboRespRowDef)
        Dim listOfDefs As New List(Of ComboRespRowDef)
        For Each dgvRow As DataGridViewRow In dgvResponse.Rows
            listOfDefs.Add(New ComboRespRowDef(dgvRow.Cells(0).Value.ToString, dgvRow.Cells(1).Value.ToString, CType(dgvRow.Cells(2).Value, Decimal)))
        Next
        Return listOfDefs
    End Function

#End Region

#Region " IResponseDefinition implementation "

    ''' <summary>
    ''' Only a changed definition of an existing response needs confirmation. CreateNewResponse
    ''' deletes that response and builds a new one, so whatever ResponseContainer.Dependencies lists
    ''' is shown for the user to accept or cancel.
    ''' </summary>
    Private ReadOnly Property EditOK() As Boolean Implements IResponseDefinition.EditOK
        Get
            If IsNothing(Me.m_EditResponse) Then Return True
            If Not ResponseDefinitionChanging() Then Return True
            'user is changing the definition of a response...
            Dim theDependencies As List(Of Object) = ResponseContainer.Dependencies(m_EditResponse, False)
            If theDependencies.Count > 0 Then
                'confirm deletion of those entities...
                Dim theConfirmDeleteFrm As New ConfirmDeleteFrm(theDependencies)
                Dim result As DialogResult = theConfirmDeleteFrm.ShowDialog()
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here once its result has been read.
                theConfirmDeleteFrm.Dispose()
                If result = Windows.Forms.DialogResult.Yes Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Checks in this order, showing a message and returning False at the first problem: the name
    ''' is non-empty; the name is unused, unless it is the edited response's own name; at least one
    ''' row exists; and every row has a type, a name and a weight, names an existing response or
    ''' factor, and has a numeric weight.
    ''' </summary>
    Private ReadOnly Property DefinitionValid() As Boolean Implements IResponseDefinition.DefinitionValid
        Get
            Dim Result As Boolean = True
            Dim theName As String = Trim(Me.txtName.Text)
            If theName <> String.Empty Then
                ' AndAlso binds tighter than OrElse. The name is accepted when no response has it,
                ' or when this form edits a response and the name is unchanged.
                If Not ResponseContainer.ResponseExists(theName) OrElse Not IsNothing(Me.m_EditResponse) AndAlso theName = Me.m_EditResponse.Name Then
                    'Now validate the definition
                    If Me.dgvResponse.Rows.Count < 1 Then
                        'need at least 1 value in the dgv
                        MsgBox("At least one response or factor term must be defined.", MsgBoxStyle.Exclamation, "Invalid Selection")
                        Result = False
                    Else
                        'ensure the user did not delete the response or factor of interest...
                        Dim index As Integer = 0
                        For Each theRow As DataGridViewRow In dgvResponse.Rows
                            ' The index is incremented before any check, so messages count rows
                            ' from 1.
                            index += 1
                            'make sure we have something to eval...
                            If IsNothing(theRow.Cells(0).Value) Then
                                MsgBox(ASConst.Messages.EmptyCell("Type", index), MsgBoxStyle.Exclamation, "Invalid Selection")
                                Result = False
                                Exit For
                            End If
                            If IsNothing(theRow.Cells(1).Value) Then
                                MsgBox(ASConst.Messages.EmptyCell("Name", index), MsgBoxStyle.Exclamation, "Invalid Selection")
                                Result = False
                                Exit For
                            End If
                            If IsNothing(theRow.Cells(2).Value) Then
                                MsgBox(ASConst.Messages.EmptyCell("Weight", index), MsgBoxStyle.Exclamation, "Invalid Selection")
                                Result = False
                                Exit For
                            End If
                            Dim theRowStrings() As String = {theRow.Cells(0).Value.ToString, theRow.Cells(1).Value.ToString, theRow.Cells(2).Value.ToString}
                            Dim theType As String = theRowStrings(0)
                            Dim theEntityName As String = theRowStrings(1)
                            Dim theWeight As String = theRowStrings(2)
                            If theType = String.Empty Then
                                MsgBox(ASConst.Messages.EmptyCell("Type", index), MsgBoxStyle.Exclamation, "Invalid Selection")
                                Result = False
                                Exit For
                            End If
                            If theEntityName = String.Empty Then
                                MsgBox(ASConst.Messages.EmptyCell("Name", index), MsgBoxStyle.Exclamation, "Invalid Selection")
                                Result = False
                                Exit For
                            End If
                            If theWeight = String.Empty Then
                                MsgBox(ASConst.Messages.EmptyCell("Weight", index), MsgBoxStyle.Exclamation, "Invalid Selection")
                                Result = False
                                Exit For
                            End If
                            'make sure the response of factor they are referencing exists
                            If theType = "Response" Then
                                If Not ResponseContainer.ResponseExists(theEntityName) Then
                                    MsgBox(ASConst.Messages.EntityDeleted("Response", theEntityName, index), MsgBoxStyle.Exclamation, "Invalid Selection")
                                    Result = False
                                    Exit For
                                End If
                            Else
                                If Not FactorContainer.FactorExists(theEntityName) Then
                                    MsgBox(ASConst.Messages.EntityDeleted("Factor", theEntityName, index), MsgBoxStyle.Exclamation, "Invalid Selection")
                                    Result = False
                                    Exit For
                                End If
                            End If
                            'make sure we have a numerical weight.
                            If theWeight = String.Empty OrElse Not IsNumeric(theWeight) Then
                                MsgBox(ASConst.Messages.EnterWeight(index), MsgBoxStyle.Exclamation, "Invalid Selection")
                                Result = False
                                Exit For
                            End If
                        Next
                    End If
                Else
                    MsgBox(ASConst.Messages.NAME_EXISTS(theName), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Result = False
                End If
            Else
                MsgBox("The Name cannot be empty.", MsgBoxStyle.Exclamation, "Invalid Selection")
                Result = False
            End If
            Return Result
        End Get
    End Property

    ''' <summary>
    ''' The changed flag is read before m_EditResponse is cleared, because
    ''' ResponseDefinitionChanging returns False without it. If the weights, types and names are
    ''' unchanged, only the name is updated in place. Otherwise the old response is deleted and
    ''' rebuilt from the grid.
    ''' </summary>
    Private Function CreateNewResponse() As Boolean Implements IResponseDefinition.CreateNewResponse
        Dim theName As String = Trim(txtName.Text)
        Dim responseDefinitionChanged As Boolean = ResponseDefinitionChanging()
        Dim PreviousEditResponse As CombinationResponse = m_EditResponse
        ' Cleared before the delete below, so OnResponseDeleted_Handler does not match the deleted
        ' response against this form and does not close it. It also makes any later save from this
        ' form create a new response.
        m_EditResponse = Nothing
        If Not IsNothing(PreviousEditResponse) Then
            'user is attempting to edit an existing combination response...
            If Not responseDefinitionChanged Then
                'user did not modify the response definition.
                If theName <> PreviousEditResponse.Name Then PreviousEditResponse.Name = theName
                Return True
            End If
            'the user changed part of the response definition...delete the existing response.
            ResponseContainer.Delete(PreviousEditResponse)
        End If
        'The user is adding a new response.
        RunContainer.ParseReports(New CombinationResponse(theName, GenerateResponseDefinition))
        ' Always returns True, so btnOK closes the form and btnOkNew resets it once validation and
        ' EditOK have passed.
        Return True
    End Function

#End Region
    

End Class
