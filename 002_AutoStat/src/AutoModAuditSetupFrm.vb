' Provides a single-instance window where the user edits a grid of audit rows and then runs them;
' each row has System, Entity Type, Statistic, Compare, Value Type, Value and Type cells, plus an
' optional Entities cell. ShowAutoModAuditSetup creates the form once and loads its rows from
' AuditContainer, or from the default definitions when none exist. Later calls only bring the same
' window forward, and closing the form, or a model-close event, drops the instance. System, Entity
' Type and Statistic are chained dropdowns: a change to System or Entity Type empties the
' Statistic and Entities cells, and the list that depends on the changed cell is rebuilt. OK
' validates every row, writes the grid, result limit and error keywords back to AuditContainer,
' and queues a parsing request.
Option Explicit On
Option Strict On
Option Infer Off

Public Class AutoModAuditSetupFrm

#Region " Private Data "
    ''' <summary>
    ''' Holds the one open window. It is non-Nothing only between creation in ShowAutoModAuditSetup
    ''' and FormClosing, so reopening after a close builds a fresh form from AuditContainer.
    ''' </summary>
    Private Shared m_Instance As AutoModAuditSetupFrm = Nothing
#End Region

#Region " Constructor "
    ''' <summary>
    ''' Private, so the only way to get the form is through ShowAutoModAuditSetup, which also fills
    ''' the grid.
    ''' </summary>
    Private Sub New()
        InitializeComponent()
    End Sub
#End Region

#Region " Form Level Events "
    Private Sub AutoModAuditSetupFrm_HandleCreated(ByVal sender As System.Object, _
                                                   ByVal e As System.EventArgs) Handles Me.HandleCreated
        ' Paired with the RemoveHandler in FormClosing, so a closed form stops receiving
        ' model-close notifications.
        AddHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
    End Sub

    Private Sub AutoModAuditSetupFrm_FormClosing(ByVal sender As Object, _
                                                 ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cleared first so the next ShowAutoModAuditSetup call creates and reloads a new form
        ' instead of reusing a disposed one.
        m_Instance = Nothing
        RemoveHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler

    End Sub

    Public Shared Sub ShowAutoModAuditSetup()
        ' The grid is loaded only on first creation; a second call keeps any unsaved edits already
        ' in the open window.
        If IsNothing(m_Instance) Then
            m_Instance = New AutoModAuditSetupFrm
            m_Instance.InitializeAutoModAuditSetupForm()
        End If
        m_Instance.Show()
        ' Show alone leaves a minimized window minimized, so it is restored before Activate brings
        ' it to the front.
        If m_Instance.WindowState = FormWindowState.Minimized Then
            m_Instance.WindowState = FormWindowState.Normal
        End If
        m_Instance.Activate()
    End Sub

    Private Sub ModelClosed_Handler()
        ' Closing here goes through FormClosing, which resets the instance and unsubscribes.
        Me.Close()
    End Sub

    Private Sub AutoModAuditSetupFrm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ' Moves focus out of the grid whenever the window loses activation, so no grid cell keeps
        ' the focus while the user is elsewhere.
        Me.btnOK.Focus()
    End Sub

#End Region


#Region " MenuStrip Events "
    'Copy to Clipboard
    Private Sub CopyToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToClipboardToolStripMenuItem.Click
        ' False copies only the selected cells; the call below passes True to copy the whole
        ' table.
        ASEnvironment.CopyDataToClipboard(dgvAudits, False, Nothing)
    End Sub
    Private Sub CopyEntireTableToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyEntireTableToolStripMenuItem.Click
        ASEnvironment.CopyDataToClipboard(dgvAudits, True, Nothing)
    End Sub

    'Rows menu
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
#End Region

#Region " Button Events "
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'Code to verify field selections
        If Me.VaidateSelections Then
            ' These four values go to the same AuditContainer members that
            ' InitializeAutoModAuditSetupForm reads, so the next opening shows what was saved
            ' here. They are all set before the parsing request is queued.
            AuditContainer.CreateAutoModAuditList(dgvAudits)
            AuditContainer.AuditResultLimit = numResultLimit.ValueAsInteger
            AuditContainer.ErrorKeyWords = txtError.Text
            ProgressDialogFrm.Instance(True).SetProgressText("Executing Audits...Please Wait.")
            ' Nothing reaches AuditContainer unless every row passes VaidateSelections; on failure
            ' the form stays open with the user's edits.
            ASReportParser.AddParsingRequest(False)
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        AutoStatHelp.DisplayHelp(34)
    End Sub
#End Region

#Region " DataGrid Events "
    Private Sub dgvAudits_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAudits.CellClick
        ' Column index 7 is the Entities cell. A negative row index is a header click, which is
        ' ignored. The cell is filled from a picker instead of being typed or chosen from a list.
        If e.ColumnIndex = 7 AndAlso e.RowIndex >= 0 Then
            Dim theCell As DataGridViewCell = dgvAudits.Rows(e.RowIndex).Cells(e.ColumnIndex)
            Dim NewValue As String = String.Empty
            If GetUserEntitySelections(e, NewValue) Then
                ' The cell changes only when the picker returns OK; on cancel or any failed check,
                ' its text stays as it was.
                theCell.Value = NewValue
            End If
        End If
    End Sub

    Private Sub dgvAudits_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvAudits.DataError
        ' Suppresses the grid's default error report and rejects the bad value, for example a
        ' combo value missing from its item list after a dependent list was rebuilt.
        e.ThrowException = False
        e.Cancel = True
    End Sub

    Private Sub dgvAudits_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgvAudits.EditingControlShowing
        'This code allows capture of a selection change while still in the edit mode of a combobox
        Dim theComboBox As ComboBox = TryCast(e.Control, ComboBox)
        ' The grid reuses its editing controls across cells, so the handler is removed before it
        ' is added; otherwise each new edit would stack another subscription and fire the handler
        ' several times.
        Dim theTextBox As TextBox = TryCast(e.Control, TextBox)

        If Not IsNothing(theComboBox) Then
            RemoveHandler theComboBox.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
            AddHandler theComboBox.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
        ElseIf Not IsNothing(theTextBox) Then
            RemoveHandler theTextBox.TextChanged, AddressOf TestBox_TextChanged
            AddHandler theTextBox.TextChanged, AddressOf TestBox_TextChanged
        End If

    End Sub

    Private Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Static instanceCount As Integer = 0
        'Had to use this code because for some reason the eventargs did not indicate the 
        'selection condition when using the default sender object as a comboxbox
        instanceCount += 1

        ' ForceDataGridViewToEndEdit sets CurrentCell to Nothing, so selection events raised while
        ' rows are filled in code stop here.
        If Not IsNothing(dgvAudits.CurrentCell) AndAlso _
           dgvAudits.CurrentCell.RowIndex >= 0 AndAlso _
           dgvAudits.CurrentCell.ColumnIndex >= 0 Then

            Dim theCombo As ComboBox = TryCast(sender, ComboBox)
            If IsNothing(theCombo) = False AndAlso Not IsNothing(theCombo.SelectedItem) Then

                'seems to be necessary because this event is invoked when combobox is initialized also
                If Not IsNothing(dgvAudits.CurrentCell.Value) AndAlso dgvAudits.CurrentCell.Value.ToString = theCombo.SelectedItem.ToString Then
                    Return
                Else
                    ' The choice is written at once rather than when the edit ends, because the
                    ' rebuild calls below read the System and Entity Type from the cell values.
                    dgvAudits.CurrentCell.Value = theCombo.SelectedItem
                End If

                ' Only the System (0) and Entity Type (1) columns drive other cells. Example:
                ' picking a new System in row 3 empties row 3's Statistic and Entities, then
                ' clears and refills its Entity Type list for that System, leaving Statistic empty
                ' until an Entity Type is chosen.
                If dgvAudits.CurrentCell.ColumnIndex < 2 Then
                    Dim theStatisticsCell As DataGridViewComboBoxCell = DirectCast(dgvAudits.Rows(dgvAudits.CurrentCell.RowIndex).Cells(2), DataGridViewComboBoxCell)
                    theStatisticsCell.Value = Nothing
                    theStatisticsCell.Items.Clear()
                    ' The entity selection was made for the old System and Entity Type, so it is
                    ' discarded rather than kept as possibly invalid text.
                    dgvAudits.Rows(dgvAudits.CurrentCell.RowIndex).Cells(7).Value = String.Empty

                    If dgvAudits.CurrentCell.ColumnIndex = 0 Then
                        InitializeEntityTypeForSystem(dgvAudits.CurrentCell.RowIndex)
                    ElseIf dgvAudits.CurrentCell.ColumnIndex = 1 Then
                        InitializeStatisticsForEntityType(dgvAudits.CurrentCell.RowIndex)
                    End If

                End If
            End If
        End If
    End Sub

    Private Sub TestBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Checks typing only in column 5, the numeric Value cell.
        If Not IsNothing(dgvAudits.CurrentCell) AndAlso _
           dgvAudits.CurrentCell.RowIndex >= 0 AndAlso _
           dgvAudits.CurrentCell.ColumnIndex = 5 Then
            Dim theTestBox As TextBox = TryCast(sender, TextBox)
            ' Partial entries that IsNumeric rejects but that can become numbers ("", "-", ".",
            ' "-.") are allowed while typing. Example: "-" passes so the user can go on to "-3",
            ' while "1a" triggers the reset.
            If IsNothing(theTestBox) = False AndAlso
               theTestBox.Text <> String.Empty AndAlso
               theTestBox.Text <> "-" AndAlso
               theTestBox.Text <> "." AndAlso
               theTestBox.Text <> "-." AndAlso
               Not IsNumeric(theTestBox.Text) Then

                'seems to be necessary because this event is invoked when text is initialized also
                MsgBox("Please enter a number for the value.  Resetting the value to 0.", MsgBoxStyle.Exclamation, "Invalid Selection")
                ' Setting the text raises TextChanged again, but "0.0" is numeric, so the message
                ' does not repeat.
                theTestBox.Text = "0.0"
            End If
        End If
    End Sub
#End Region

#Region " DataGridView Manipulation "
    ''' <summary>
    ''' Checks cells in row order and stops at the first problem, showing one message. RowCount and
    ''' ColCount are one-based, so an empty Compare in the second row reports column "Compare", row
    ''' 2. A grid with no rows passes.
    ''' </summary>
    Private ReadOnly Property VaidateSelections() As Boolean
        Get
            Dim RowCount As Integer = 0
            Dim ColCount As Integer = 0
            For Each theRow As DataGridViewRow In dgvAudits.Rows
                RowCount = RowCount + 1
                ColCount = 0
                For Each theCell As DataGridViewCell In theRow.Cells
                    ColCount = ColCount + 1
                    If ColCount < 8 Then 'All columns except column 8 "Entities" need a value.  Entities is optional.
                        If IsNothing(theCell.Value) OrElse theCell.Value.ToString = String.Empty Then
                            Select Case ColCount
                                Case 1
                                    MsgBox(ASConst.Messages.EmptyCell("System", RowCount), MsgBoxStyle.Exclamation, "Invalid Selection")
                                Case 2
                                    MsgBox(ASConst.Messages.EmptyCell("Entity Type", RowCount), MsgBoxStyle.Exclamation, "Invalid Selection")
                                Case 3
                                    MsgBox(ASConst.Messages.EmptyCell("Statistic", RowCount), MsgBoxStyle.Exclamation, "Invalid Selection")
                                Case 4
                                    MsgBox(ASConst.Messages.EmptyCell("Compare", RowCount), MsgBoxStyle.Exclamation, "Invalid Selection")
                                Case 5
                                    MsgBox(ASConst.Messages.EmptyCell("Value Type", RowCount), MsgBoxStyle.Exclamation, "Invalid Selection")
                                Case 6
                                    MsgBox(ASConst.Messages.EmptyCell("Value", RowCount), MsgBoxStyle.Exclamation, "Invalid Selection")
                                Case 7
                                    MsgBox(ASConst.Messages.EmptyCell("Type", RowCount), MsgBoxStyle.Exclamation, "Invalid Selection")
                            End Select
                            Return False
                        End If
                    End If

                    'make sure we have a number in the value field
                    If ColCount = 6 Then
                        ' At ColCount 6 the empty check above has already passed, so Value is not
                        ' Nothing here; this adds the rule that the Value text must be numeric.
                        Dim testStr As String = theCell.Value.ToString
                        If Not IsNumeric(testStr) Then
                            MsgBox(ASConst.Messages.EnterValue(RowCount), MsgBoxStyle.Exclamation, "Invalid Selection")
                            Return False
                        End If
                    End If
                Next theCell
            Next theRow
            Return True
        End Get
    End Property

    Private Sub InitializeAutoModAuditSetupForm()
        ' Falls back to the default definitions only when no audits are stored, so a saved list,
        ' once it has rows, always replaces the defaults.
        Dim audits As IList(Of AutoModAuditDef) = AuditContainer.AllAutoModAudits
        If audits.Count = 0 Then audits = AuditContainer.DefaultAutoModAuditDefs

        ' The order of steps matters. InitializeEntityTypeForSystem reads the System cell and
        ' clears the Entity Type cell, and InitializeStatisticsForEntityType clears the Statistic
        ' cell. So each value is set before the list that depends on it is built, and after the
        ' list it belongs to. Swapping any pair would wipe a loaded value. The first row's items
        ' bind the grid, which opens an edit on its still empty first cell; that edit is ended
        ' before the values are set, so its empty text is not committed over the loaded System.
        For Each anAudit As AutoModAuditDef In audits
            dgvAudits.Rows.Add()
            Dim theNewRowIndex As Integer = dgvAudits.Rows.Count - 1
            InitializeComboBoxCellItems(theNewRowIndex)
            ForceDataGridViewToEndEdit()

            dgvAudits.Rows(theNewRowIndex).Cells(0).Value = anAudit.System
            InitializeEntityTypeForSystem(theNewRowIndex)

            dgvAudits.Rows(theNewRowIndex).Cells(1).Value = anAudit.EntityType
            InitializeStatisticsForEntityType(theNewRowIndex)

            dgvAudits.Rows(theNewRowIndex).Cells(2).Value = anAudit.Statistic
            dgvAudits.Rows(theNewRowIndex).Cells(3).Value = anAudit.Compare
            dgvAudits.Rows(theNewRowIndex).Cells(4).Value = anAudit.ValueType
            ' The Value cell holds text, the same kind the Value text box produces while editing.
            dgvAudits.Rows(theNewRowIndex).Cells(5).Value = anAudit.Value.ToString
            dgvAudits.Rows(theNewRowIndex).Cells(6).Value = anAudit.Type
            dgvAudits.Rows(theNewRowIndex).Cells(7).Value = anAudit.Entities
        Next anAudit

        'Initialize other items
        numResultLimit.Value = AuditContainer.AuditResultLimit
        ' The result limit and error keywords are loaded from the same AuditContainer members that
        ' btnOK_Click writes.
        txtError.Text = AuditContainer.ErrorKeyWords
    End Sub

    Private Sub AppendRow()
        ' The row is added at the end; new rows get default entries, unlike loaded rows, which get
        ' their stored values.
        dgvAudits.Rows.Add()
        Dim theNewRowIndex As Integer = dgvAudits.Rows.Count - 1
        SetDefaultEntriesForRow(theNewRowIndex)
    End Sub

    Private Sub InsertNewRow()
        ' MaxValue is the starting point for a minimum search over the selected cells' row
        ' indexes. Example: cells selected in rows 4 and 2 give 2, so the new row goes in at index
        ' 2 and the old row 2 moves to 3.
        Dim theNewRowIndex As Integer = Integer.MaxValue
        If dgvAudits.SelectedCells.Count > 0 Then
            For Each theCell As DataGridViewCell In dgvAudits.SelectedCells
                If theCell.RowIndex < theNewRowIndex Then
                    theNewRowIndex = theCell.RowIndex
                End If
            Next theCell
        Else
            ' With nothing selected the new row goes at the top.
            theNewRowIndex = 0
        End If

        dgvAudits.Rows.Insert(theNewRowIndex, 1)
        SetDefaultEntriesForRow(theNewRowIndex)
    End Sub

    Private Sub CopyRows()
        If dgvAudits.SelectedCells.Count = 0 Then
            ' Copying needs a selection; an empty one only beeps.
            Beep()
            Exit Sub
        End If

        Dim RowIndexes As List(Of Integer) = ASEnvironment.SelectedRowIndexes(dgvAudits)
        ' Every copy is inserted at this same index, just below the first row in the list, so each
        ' later copy lands above the ones inserted before it.
        Dim theNewRowIndex As Integer = RowIndexes(0) + 1
        For Each theRowIndex As Integer In RowIndexes
            dgvAudits.Rows.Insert(theNewRowIndex, 1)
            InitializeComboBoxCellItems(theNewRowIndex)
            For ColIndex As Integer = 0 To 7
                ' Cells are copied in column order because the rebuild after column 0 clears
                ' column 1, and the rebuild after column 1 clears column 2. Each value is set
                ' after its own list is rebuilt and before the next clear, the same order the
                ' loader uses.
                dgvAudits.Rows(theNewRowIndex).Cells(ColIndex).Value = dgvAudits.Rows(theRowIndex).Cells(ColIndex).Value
                If ColIndex = 0 Then
                    InitializeEntityTypeForSystem(theNewRowIndex)
                ElseIf ColIndex = 1 Then
                    InitializeStatisticsForEntityType(theNewRowIndex)
                End If
            Next ColIndex
        Next theRowIndex
    End Sub

    Private Sub DeleteRows()
        ' Deleting needs a selection; an empty one only beeps.
        If dgvAudits.SelectedCells.Count = 0 Then
            Beep()
            Exit Sub
        End If

        Dim RowIndexes As List(Of Integer) = ASEnvironment.SelectedRowIndexes(dgvAudits)
        For Each theRowIndex As Integer In RowIndexes
            ' Rows are removed one at a time by index, in the order
            ' ASEnvironment.SelectedRowIndexes returns them.
            dgvAudits.Rows.RemoveAt(theRowIndex)
        Next theRowIndex
    End Sub

    Private Sub SetDefaultEntriesForRow(ByVal RowIndex As Integer)
        'Set the default entries for compare and the value fields
        '   Don't set anything for the System and Entity Type.  
        '   User should have to set that.

        InitializeComboBoxCellItems(RowIndex)
        ' Only the System list is filled; Entity Type and Statistic lists stay empty until the
        ' user picks a System.
        dgvAudits.Rows(RowIndex).Cells(3).Value = "="
        Dim theCell As DataGridViewComboBoxCell = DirectCast(dgvAudits.Rows(RowIndex).Cells(4), DataGridViewComboBoxCell)
        'can't directly assign a value to a combobox unless it is already an accepted value in the dropdown, so do this instead.
        theCell.Value = theCell.Items(0) 'have to assign in two steps to avoid invalid type caused by nothing on the right.
        dgvAudits.Rows(RowIndex).Cells(5).Value = "0.0"
        theCell = DirectCast(dgvAudits.Rows(RowIndex).Cells(6), DataGridViewComboBoxCell)
        theCell.Value = theCell.Items(0)
        ' Leaves no cell current, so combo events raised during these assignments are ignored by
        ' ComboBox_SelectedIndexChanged.
        ForceDataGridViewToEndEdit()
    End Sub

    Private Sub ForceDataGridViewToEndEdit()
        ' Commits any open edit first; clearing CurrentCell then leaves no cell current.
        dgvAudits.EndEdit()
        dgvAudits.CurrentCell = Nothing
    End Sub

    Private Sub InitializeComboBoxCellItems(ByVal RowIndex As Integer)
        Dim theCell As DataGridViewComboBoxCell = DirectCast(dgvAudits.Rows(RowIndex).Cells(0), DataGridViewComboBoxCell)
        ' Items are appended without clearing, so each row gets this call once, right after it is
        ' created or inserted.
        For Each s As String In ASModel.AutoModModel.Definition.Systems.Keys
            theCell.Items.Add(s)
        Next s
    End Sub

    Private Sub InitializeEntityTypeForSystem(ByVal theRow As Integer)
        Dim theEntTypeCell As DataGridViewComboBoxCell = DirectCast(dgvAudits.Rows(theRow).Cells(1), DataGridViewComboBoxCell)
        ' The value is reset before the items are cleared so the cell never holds a value that is
        ' missing from its emptied list.
        theEntTypeCell.Value = Nothing
        theEntTypeCell.Items.Clear()

        Dim theSystem As ASEntity = Nothing
        ' An empty System cell leaves the Entity Type list empty.
        If Not IsNothing(dgvAudits.Rows(theRow).Cells(0).Value) Then
            theSystem = ASModel.AutoModModel.Definition.Systems.Item(dgvAudits.Rows(theRow).Cells(0).Value.ToString)
        End If

        If Not IsNothing(theSystem) Then
            For Each et As AMString In ASModel.AutoModModel.Definition.ResponseEntityTypesForSystem(theSystem)
                theEntTypeCell.Items.Add(et.ToString)
            Next et
        End If
    End Sub

    ''' <summary>
    ''' Turns the Entity Type cell text back into the system's entity type, or Nothing. It is
    ''' looked up from the row's own system each time, so rows inserted, copied or deleted above
    ''' do not matter.
    ''' </summary>
    Private Function EntityTypeFor(ByVal theSystem As ASEntity, ByVal theText As String) As AMString
        ' Compares display text in the system's own order and returns the first match, so if two
        ' entity types show the same text, the earlier one wins.
        For Each et As AMString In ASModel.AutoModModel.Definition.ResponseEntityTypesForSystem(theSystem)
            If et.ToString = theText Then Return et
        Next et
        Return Nothing
    End Function

    Private Sub InitializeStatisticsForEntityType(ByVal theRow As Integer)
        Dim theStatisticCell As DataGridViewComboBoxCell = DirectCast(dgvAudits.Rows(theRow).Cells(2), DataGridViewComboBoxCell)
        ' Cleared before anything is looked up, so any exit below leaves an empty Statistic list
        ' with no value.
        theStatisticCell.Value = Nothing
        theStatisticCell.Items.Clear()

        Dim theSystem As ASEntity = Nothing
        If Not IsNothing(dgvAudits.Rows(theRow).Cells(0).Value) Then
            theSystem = ASModel.AutoModModel.Definition.Systems.Item(dgvAudits.Rows(theRow).Cells(0).Value.ToString)
        End If

        Dim theEntityType As AMString = Nothing
        If Not IsNothing(dgvAudits.Rows(theRow).Cells(1).Value) Then
            ' A row with no system, or text that is none of its entity types, leaves the entity
            ' type Nothing, and the Statistic list is left empty.
            Try
                theEntityType = EntityTypeFor(theSystem, dgvAudits.Rows(theRow).Cells(1).Value.ToString)
            Catch ex As Exception
                theEntityType = Nothing
            End Try
        End If

        If Not IsNothing(theSystem) AndAlso
           Not IsNothing(theEntityType) Then
            ' The list is rebuilt only when both the System and the Entity Type resolve; each
            ' statistic is shown by its ToString text.
            Dim stats As List(Of AutoModSchema.Response) = ASModel.AutoModModel.Definition.StatisticsForType(theSystem, theEntityType, Nothing)
            For Each stat As AutoModSchema.Response In stats
                theStatisticCell.Items.Add(stat.ToString)
            Next stat

        End If
    End Sub

    Private Function GetUserEntitySelections(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs, ByRef NewValue As String) As Boolean
        Dim theEntitiesCell As DataGridViewComboBoxCell = DirectCast(dgvAudits.Rows(e.RowIndex).Cells(0), DataGridViewComboBoxCell)
        ' Column 0 is the System cell. Without a System no entities can be listed, so the user is
        ' told which column to fill.
        If IsNothing(theEntitiesCell.Value) OrElse theEntitiesCell.Value.ToString = String.Empty Then
            MsgBox("Please select a System in column 1.", MsgBoxStyle.Exclamation, "Missing Entry")
            Return False
        End If

        Dim theSystem As ASEntity = ASModel.AutoModModel.Definition.Systems.Item(theEntitiesCell.Value.ToString)
        If IsNothing(theSystem) Then
            ' Reached when the System text no longer matches a key in the model's systems.
            MsgBox(ASConst.Messages.CantFindSystem(theEntitiesCell.Value.ToString), MsgBoxStyle.Critical, "Possible Internal Error")
            Return False
        End If

        Dim theEntityTypeCell As DataGridViewComboBoxCell = DirectCast(dgvAudits.Rows(e.RowIndex).Cells(1), DataGridViewComboBoxCell)
        If IsNothing(theEntityTypeCell.Value) OrElse theEntityTypeCell.Value.ToString = String.Empty Then
            MsgBox("Please select an Entity Type in column 2.", MsgBoxStyle.Exclamation, "Missing Entry")
            Return False
        End If

        Dim theEntityType As AMString = Nothing
        Try
            theEntityType = EntityTypeFor(theSystem, theEntityTypeCell.Value.ToString)
            ' Entity Type text that the System does not offer ends the search with no message, and
            ' the Entities cell is left unchanged.
            If IsNothing(theEntityType) Then Return False
        Catch ex As Exception
            theEntityType = Nothing
            Return False
        End Try

        Dim theResponseEntities As New List(Of String)
        For Each anEntity As ASEntity In ASModel.AutoModModel.Definition.ResponseEntitiesForType(theSystem, theEntityType)
            theResponseEntities.Add(anEntity.ToString)
        Next

        If theResponseEntities.Count > 0 Then
            ' Sorted by name for display, independent of the model's order.
            theResponseEntities.Sort()
            Dim cell As DataGridViewCell = Me.dgvAudits.Rows(e.RowIndex).Cells(e.ColumnIndex)
            Dim rect As System.Drawing.Rectangle = Me.dgvAudits.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
            ' Places the picker just under the cell. Example: a cell rectangle at (120, 40) with
            ' height 22 gives (120, 62) in grid coordinates, which is then converted to screen
            ' coordinates for the dialog.
            Dim loc As Point = rect.Location : loc.Y += rect.Height
            loc = Me.dgvAudits.PointToScreen(loc)
            Dim currentSelections As String = String.Empty
            ' The cell's current text goes to the picker so earlier choices can be shown as
            ' already selected.
            If Not IsNothing(cell.Value) Then currentSelections = cell.Value.ToString
            Using theEntityListForm As New EntityListFrm(theResponseEntities, currentSelections, loc)
                If theEntityListForm.ShowDialog = DialogResult.OK Then
                    ' The chosen entities are returned as one string through NewValue;
                    ' dgvAudits_CellClick writes it to the cell only on a True result.
                    NewValue = theEntityListForm.SelectedEntitiesAsString
                    Return True
                End If
            End Using
        Else
            ' The System and Entity Type are valid but offer no entities, so nothing can be picked
            ' and the function returns False.
            MsgBox(ASConst.Messages.CantFindEntities(theSystem.ToString, theEntityType.ToString), MsgBoxStyle.Exclamation, "Notice")
        End If
        Return False
    End Function
#End Region

End Class
