''' <summary>
''' Shows one shared window where the user edits a grid of response audits, each row holding a
''' response name, a compare choice and a numeric value. ShowResponseAuditSetup builds the form
''' once, fills it from AuditContainer.AllResponseAudits and brings it forward; FormClosing clears
''' the shared instance, so the next call builds a fresh form. While the form is open it listens to
''' ResponseContainer events, which keep each row's response drop-down in step as responses are
''' created, renamed and deleted, and it closes itself when the model closes. The value column is
''' checked both while typing and on commit. OK validates every row, hands the grid to
''' AuditContainer.CreateResponseAuditList and queues a parsing request.
''' </summary>
Public Class ResponseAuditSetupFrm
    ''' <summary>
    ''' Holds the one open form that ShowResponseAuditSetup reuses; it is Nothing whenever no form
    ''' is open.
    ''' </summary>
    Private Shared m_Instance As ResponseAuditSetupFrm = Nothing
    ''' <summary>
    ''' The constructor is private, so forms are only made through ShowResponseAuditSetup, which
    ''' keeps the single-instance rule.
    ''' </summary>
    Private Sub New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' These subscriptions are to shared events, so the delegates keep this form reachable. They
    ''' must be removed in FormClosing, or a closed form would keep receiving model and response
    ''' events.
    ''' </summary>
    Private Sub ResponseAuditSetupFrm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        AddHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        AddHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        AddHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        AddHandler ResponseContainer.OnResponseNameChanged, AddressOf OnResponseNameChanged_Handler
    End Sub
    Private Sub ResponseAuditSetupFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The instance is cleared first, so a ShowResponseAuditSetup call from here on builds a
        ' new form instead of reshowing the closing one.
        m_Instance = Nothing

        RemoveHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        RemoveHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        RemoveHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        RemoveHandler ResponseContainer.OnResponseNameChanged, AddressOf OnResponseNameChanged_Handler
    End Sub
    ''' <summary>
    ''' InitializeResponseAuditSetupForm runs only when the form is first created. Calling this
    ''' again while the form is open keeps the user's unsaved grid edits and just restores the
    ''' window from minimized and activates it.
    ''' </summary>
    Public Shared Sub ShowResponseAuditSetup()
        If IsNothing(m_Instance) Then
            m_Instance = New ResponseAuditSetupFrm()
            m_Instance.InitializeResponseAuditSetupForm()
        End If
        m_Instance.Show()
        If m_Instance.WindowState = FormWindowState.Minimized Then
            m_Instance.WindowState = FormWindowState.Normal
        End If
        m_Instance.Activate()
    End Sub

    Private Sub ModelClosed_Handler()
        Me.Close()
    End Sub
    ''' <summary>
    ''' When raised off the UI thread, the handler reposts itself with BeginInvoke and returns. The
    ''' UI-thread pass then appends the new name to the item list of every existing row. Rows added
    ''' later get all current names from InitializeComboBoxCellItems.
    ''' </summary>
    Private Sub OnResponseCreatedGUI_Handler(ByVal theResponse As Response)
        If Me.InvokeRequired Then
            ' A Static local is created on first use and reused for every later repost, rather
            ' than allocating a delegate per event.
            Static theCreatedDelegate As New ResponseContainer.OnResponseCreatedDelegate(AddressOf OnResponseCreatedGUI_Handler)
            Me.BeginInvoke(theCreatedDelegate, theResponse)
        Else
            ForceDataGridViewToEndEdit()
            Dim theComboBoxCell As DataGridViewComboBoxCell
            For Each theRow As DataGridViewRow In dgvResponseAudits.Rows
                theComboBoxCell = DirectCast(theRow.Cells(0), DataGridViewComboBoxCell)
                theComboBoxCell.Items.Add(theResponse.Name)
            Next
        End If


    End Sub
    ''' <summary>
    ''' For each deleted response, any row whose selected value is that name is marked for removal,
    ''' and every other row only loses the name from its list. Example: deleting "A" with rows A, B,
    ''' A marks rows 0 and 2 and removes "A" from row 1's items.
    ''' </summary>
    Private Sub OnResponseDeleted_Handler(ByVal theResponses As List(Of Object))
        ForceDataGridViewToEndEdit()
        Dim rowIndexes As New List(Of Integer)
        Dim theComboBoxCell As DataGridViewComboBoxCell

        For Each theResponse As Response In theResponses
            For Each theRow As DataGridViewRow In dgvResponseAudits.Rows
                theComboBoxCell = DirectCast(theRow.Cells(0), DataGridViewComboBoxCell)
                If Not IsNothing(theComboBoxCell.Value) AndAlso theComboBoxCell.Value.ToString = theResponse.Name Then
                    rowIndexes.Add(theRow.Index)
                Else
                    theComboBoxCell.Items.Remove(theResponse.Name)
                End If
            Next
        Next
        ' Sorting and then reversing gives descending order, so each RemoveAt leaves the smaller
        ' indexes still to be removed pointing at the same rows. Marks 0 and 2 are removed as 2
        ' then 0; removing 0 first would shift the old row 2 to index 1.
        rowIndexes.Sort()
        rowIndexes.Reverse()
        For Each rowIndex As Integer In rowIndexes
            dgvResponseAudits.Rows.RemoveAt(rowIndex)
        Next
    End Sub
    ''' <summary>
    ''' The flag is read before the old name is removed from the items, because after that the cell
    ''' still holds a name that is no longer one of its choices. The new name is appended at the
    ''' end, so its position in each list changes.
    ''' </summary>
    Private Sub OnResponseNameChanged_Handler(ByVal theResponse As Response, ByVal theOrginalName As String)
        ForceDataGridViewToEndEdit()
        Dim theComboBoxCell As DataGridViewComboBoxCell
        Dim resetCurrentValue As Boolean
        For Each theRow As DataGridViewRow In dgvResponseAudits.Rows
            theComboBoxCell = DirectCast(theRow.Cells(0), DataGridViewComboBoxCell)
            resetCurrentValue = False
            If Not IsNothing(theComboBoxCell.Value) AndAlso theComboBoxCell.Value.ToString = theOrginalName Then
                resetCurrentValue = True
            End If
            theComboBoxCell.Items.Remove(theOrginalName)
            theComboBoxCell.Items.Add(theResponse.Name)
            If resetCurrentValue Then
                theComboBoxCell.Value = theResponse.Name
            End If
        Next
    End Sub
    ''' <summary>
    ''' Moves focus from the grid to OK whenever the window loses activation.
    ''' </summary>
    Private Sub ResponseAuditSetupFrm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Me.btnOK.Focus()
    End Sub
    Private Sub CopyToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToClipboardToolStripMenuItem.Click
        ' Differs from the entire-table handler only in passing False instead of True.
        ASEnvironment.CopyDataToClipboard(dgvResponseAudits, False, Nothing)
    End Sub
    Private Sub CopyEntireTableToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyEntireTableToolStripMenuItem.Click
        ASEnvironment.CopyDataToClipboard(dgvResponseAudits, True, Nothing)
    End Sub
    Private Sub InsertRowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertRowToolStripMenuItem.Click
        InsertNewRow()
    End Sub
    Private Sub AppendRowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AppendRowToolStripMenuItem.Click
        AppendRow()
    End Sub
    Private Sub DuplicateRowsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DuplicateRowsToolStripMenuItem.Click
        CopyRows()
    End Sub
    Private Sub DeleteRowsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteRowsToolStripMenuItem.Click
        DeleteRows()
    End Sub
    ''' <summary>
    ''' When validation fails, VaidateSelections has already shown the message and the form stays
    ''' open. The audit list is rebuilt from the grid before the parsing request is queued, so the
    ''' parse sees the new audits.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Me.VaidateSelections Then
            AuditContainer.CreateResponseAuditList(Me.dgvResponseAudits)
            ProgressDialogFrm.Instance(True).SetProgressText("Executing Audits...Please Wait.")
            ASReportParser.AddParsingRequest(True)
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHelp.Click
        AutoStatHelp.DisplayHelp(AutoStatHelp.HelpIDs.RESPONSE_AUDITS_SETUP_AUDITS)
    End Sub
    ''' <summary>
    ''' Only column 2, the value, is checked on commit. An empty or non-numeric value is replaced
    ''' with "0.0" after a warning. That assignment raises this event again, and "0.0" is numeric,
    ''' so the second pass stops.
    ''' </summary>
    Private Sub dgvResponseAudits_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvResponseAudits.CellValueChanged
        Static theFireCount As Integer = 0
        theFireCount = theFireCount + 1
        If e.RowIndex >= 0 Then
            Dim theValue As Object = Me.dgvResponseAudits.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            Dim theName As String
            If IsNothing(theValue) Then
                theName = "<Nothing>"
            Else
                theName = theValue.ToString
            End If
        End If
        If e.RowIndex >= 0 AndAlso e.ColumnIndex = 2 Then
            Dim theValue As Object = Me.dgvResponseAudits.Rows(e.RowIndex).Cells(2).Value
            Dim theStringValue As String = String.Empty
            If Not IsNothing(theValue) Then
                theStringValue = theValue.ToString
            End If
            If theStringValue = String.Empty OrElse Not IsNumeric(theStringValue) Then
                MsgBox("Please enter a number for the value.  Resetting the value to 0.", MsgBoxStyle.Exclamation, "Invalid Selection")
                Me.dgvResponseAudits.Rows(e.RowIndex).Cells(2).Value = "0.0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Grid data errors are cancelled and never thrown. One example is a combo cell whose value is
    ''' not among its items.
    ''' </summary>
    Private Sub dgvResponseAudits_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvResponseAudits.DataError
        e.ThrowException = False
        e.Cancel = True
    End Sub
    ''' <summary>
    ''' The grid reuses its editing controls across cells, so removing the handler before adding it
    ''' keeps exactly one subscription per control, however many edits begin.
    ''' </summary>
    Private Sub dgvResponseAudits_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgvResponseAudits.EditingControlShowing
        Dim theTextBox As TextBox = TryCast(e.Control, TextBox)
        Dim theCombo As ComboBox = TryCast(e.Control, ComboBox)
        If Not IsNothing(theCombo) Then
            RemoveHandler theCombo.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
            AddHandler theCombo.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
        ElseIf Not IsNothing(theTextBox) Then
            RemoveHandler theTextBox.TextChanged, AddressOf TestBox_TextChanged
            AddHandler theTextBox.TextChanged, AddressOf TestBox_TextChanged
        End If
    End Sub
    ''' <summary>
    ''' Writes the drop-down selection into the current cell as soon as it changes, instead of when
    ''' the edit ends. The inequality check skips the write when the cell already holds that item.
    ''' </summary>
    Private Sub ComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not IsNothing(dgvResponseAudits.CurrentCell) Then
            If dgvResponseAudits.CurrentCell.RowIndex >= 0 AndAlso dgvResponseAudits.CurrentCell.ColumnIndex >= 0 Then
                Dim theComboBox As ComboBox = TryCast(sender, ComboBox)
                If Not IsNothing(theComboBox) Then
                    If Not IsNothing(theComboBox.SelectedItem) Then
                        If IsNothing(dgvResponseAudits.CurrentCell.Value) OrElse dgvResponseAudits.CurrentCell.Value.ToString <> theComboBox.SelectedItem.ToString() Then
                            dgvResponseAudits.CurrentCell.Value = theComboBox.SelectedItem
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Checks the value column while typing. "", "-", "." and "-." are allowed because they start a
    ''' number but fail IsNumeric. Typing "-1.5" passes at every step, while typing "x" resets the
    ''' text to "0.0", which passes when TextChanged fires again.
    ''' </summary>
    Private Sub TestBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not IsNothing(dgvResponseAudits.CurrentCell) Then
            If dgvResponseAudits.CurrentCell.RowIndex >= 0 AndAlso dgvResponseAudits.CurrentCell.ColumnIndex = 2 Then
                Dim theTextBox As TextBox = TryCast(sender, TextBox)
                If Not IsNothing(theTextBox) Then
                    If theTextBox.Text <> String.Empty AndAlso theTextBox.Text <> "-" AndAlso _
                        theTextBox.Text <> "." AndAlso theTextBox.Text <> "-." AndAlso Not IsNumeric(theTextBox.Text) Then
                        MsgBox("Please enter a number for the value.  Resetting the value to 0.", MsgBoxStyle.Exclamation, "Invalid Selection")
                        theTextBox.Text = "0.0"
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Checks rows top to bottom and stops at the first problem, naming the row with a 1-based
    ''' number. All three cells are tested for Nothing before any ToString call, because ToString on
    ''' Nothing would throw. A grid with no rows returns True.
    ''' </summary>
    Private ReadOnly Property VaidateSelections() As Boolean
        Get
            Dim theLineNumber As Integer = 0
            For Each theRow As DataGridViewRow In dgvResponseAudits.Rows
                theLineNumber = theLineNumber + 1
                If IsNothing(theRow.Cells(0).Value) Then
                    MsgBox(ASConst.Messages.EmptyCell("Response", theLineNumber), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If
                If IsNothing(theRow.Cells(1).Value) Then
                    MsgBox(ASConst.Messages.EmptyCell("Compare", theLineNumber), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If
                If IsNothing(theRow.Cells(2).Value) Then
                    MsgBox(ASConst.Messages.EmptyCell("Value", theLineNumber), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If
                Dim theResponse As String = theRow.Cells(0).Value.ToString()
                Dim theCompare As String = theRow.Cells(1).Value.ToString()
                Dim theValue As String = theRow.Cells(2).Value.ToString()
                If theResponse = String.Empty Then
                    MsgBox(ASConst.Messages.EmptyCell("Response", theLineNumber), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If
                If theCompare = String.Empty Then
                    MsgBox(ASConst.Messages.EmptyCell("Compare", theLineNumber), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If
                If Not IsNumeric(theValue) Then
                    MsgBox(ASConst.Messages.EnterValue(theLineNumber), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If

            Next
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Each row gets its response items before its values are set, so the stored names are valid
    ''' choices. An empty audit list still shows one default row. The first row's items bind the
    ''' grid, which opens an edit on its still empty first cell; that edit is ended before the
    ''' values are set, so its empty text is not committed over the loaded response.
    ''' </summary>
    Private Sub InitializeResponseAuditSetupForm()
        Dim RowIndex As Integer
        For Each theResponseAudit As ResponseAuditDef In AuditContainer.AllResponseAudits
            dgvResponseAudits.Rows.Add()
            RowIndex = dgvResponseAudits.Rows.Count - 1
            InitializeComboBoxCellItems(RowIndex)
            ForceDataGridViewToEndEdit()
            dgvResponseAudits.Rows(RowIndex).Cells(0).Value = theResponseAudit.ResponseName
            dgvResponseAudits.Rows(RowIndex).Cells(1).Value = theResponseAudit.Compare
            ' The value is stored as text, matching the "0.0" strings that the rest of this form
            ' writes into column 2.
            dgvResponseAudits.Rows(RowIndex).Cells(2).Value = theResponseAudit.Value.ToString
        Next
        If dgvResponseAudits.Rows.Count = 0 Then
            AppendRow()
        End If
    End Sub
    ''' <summary>
    ''' New rows always receive defaults, so an appended row starts with a response, a compare
    ''' choice and a value.
    ''' </summary>
    Private Sub AppendRow()
        dgvResponseAudits.Rows.Add()
        SetDefaultEntriesForRow(dgvResponseAudits.Rows.Count - 1)
    End Sub
    ''' <summary>
    ''' Inserts one row above the topmost row that has a selected cell, or at the top when nothing
    ''' is selected. Starting at Integer.MaxValue lets any selected row win. With cells selected in
    ''' rows 3 and 5, the new row goes at 3 and the old row 3 becomes 4.
    ''' </summary>
    Private Sub InsertNewRow()
        Dim theRowIndex As Integer = Integer.MaxValue
        If dgvResponseAudits.SelectedCells.Count > 0 Then
            For Each cell As DataGridViewCell In dgvResponseAudits.SelectedCells
                If cell.RowIndex < theRowIndex Then theRowIndex = cell.RowIndex
            Next
        Else
            theRowIndex = 0
        End If

        dgvResponseAudits.Rows.Insert(theRowIndex, 1)
        SetDefaultEntriesForRow(theRowIndex)
    End Sub
    ''' <summary>
    ''' Each copy is inserted at the same position, just after the first listed index, so later
    ''' copies land above earlier ones.
    ''' </summary>
    Private Sub CopyRows()
        If dgvResponseAudits.SelectedCells.Count = 0 Then
            Beep()
            Exit Sub
        End If

        Dim theSelectedIndexes As List(Of Integer) = ASEnvironment.SelectedRowIndexes(dgvResponseAudits)
        Dim CopyIndex As Integer = theSelectedIndexes(0) + 1

        For Each theIndex As Integer In theSelectedIndexes
            dgvResponseAudits.Rows.Insert(CopyIndex, 1)
            ' The response items are loaded before the value is copied, so the copied name is one
            ' of the new cell's choices. Only column 0 gets per-row items here.
            InitializeComboBoxCellItems(CopyIndex)
            For TheColumn As Integer = 0 To 2
                dgvResponseAudits.Rows(CopyIndex).Cells(TheColumn).Value = dgvResponseAudits.Rows(theIndex).Cells(TheColumn).Value
            Next
        Next
    End Sub
    ''' <summary>
    ''' Beeps and does nothing when no cell is selected, the same guard that CopyRows uses.
    ''' </summary>
    Private Sub DeleteRows()
        If dgvResponseAudits.SelectedCells.Count = 0 Then
            Beep()
            Exit Sub
        End If
        Dim theSelectedIndexes As List(Of Integer) = ASEnvironment.SelectedRowIndexes(dgvResponseAudits)
        For Each theIndex As Integer In theSelectedIndexes
            dgvResponseAudits.Rows.RemoveAt(theIndex)
        Next

    End Sub
    ''' <summary>
    ''' Picks the first response when there is one. Otherwise it warns and leaves the response
    ''' empty, and VaidateSelections then blocks OK until the user picks one. The compare cell takes
    ''' Items(0) without a count check, so that column must have at least one item.
    ''' </summary>
    Private Sub SetDefaultEntriesForRow(ByVal RowIndex As Integer)
        Dim theComboBoxCell As DataGridViewComboBoxCell
        InitializeComboBoxCellItems(RowIndex)
        ForceDataGridViewToEndEdit()
        theComboBoxCell = DirectCast(dgvResponseAudits.Rows(RowIndex).Cells(0), DataGridViewComboBoxCell)
        If theComboBoxCell.Items.Count > 0 Then
            theComboBoxCell.Value = theComboBoxCell.Items(0)
        Else
            MsgBox(ASConst.Messages.CantCompleteRowNoEntity("Response"), MsgBoxStyle.Exclamation, "Invalid Selection")
        End If
        theComboBoxCell = DirectCast(dgvResponseAudits.Rows(RowIndex).Cells(1), DataGridViewComboBoxCell)
        theComboBoxCell.Value = theComboBoxCell.Items(0)
        dgvResponseAudits.Rows(RowIndex).Cells(2).Value = "0.0"
        ForceDataGridViewToEndEdit()
    End Sub
    ''' <summary>
    ''' EndEdit commits the pending text, and clearing CurrentCell closes the editor. Later changes
    ''' to rows or item lists therefore never act on a cell that is still open for editing.
    ''' </summary>
    Private Sub ForceDataGridViewToEndEdit()
        dgvResponseAudits.EndEdit()
        dgvResponseAudits.CurrentCell = Nothing
    End Sub
    ''' <summary>
    ''' Appends to the cell's existing items without clearing them, so it is called once per new
    ''' row; a second call would list every name twice.
    ''' </summary>
    Private Sub InitializeComboBoxCellItems(ByVal RowIndex As Integer)
        Dim theComboBoxCell As DataGridViewComboBoxCell = DirectCast(dgvResponseAudits.Rows(RowIndex).Cells(0), DataGridViewComboBoxCell)
        For Each theResponse As Response In ResponseContainer.AllResponses
            theComboBoxCell.Items.Add(theResponse.Name)
        Next
    End Sub
End Class
