''' <summary>
''' Dialog for editing the parallel-execution server list: a local-run checkbox and count, plus a
''' grid with one row per server (Use, Machine Name, Number of Runs, Port). The constructor fills
''' both from ServerContainer, and the Insert, Append, Duplicate and Delete buttons edit grid rows
''' in place. OK runs VaidateSelections and, only if every row passes, hands the grid and local
''' settings to ServerContainer.CreateAMServerList before closing. Cancel closes without that call.
''' Column positions 0 to 3 are hard-coded in population, validation, defaults and copying alike, so
''' a column change must touch all of them.
''' </summary>
Public Class AutoModParallelExecutionSetupFrm

#Region "Public Interface"

    'Constructor
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        'Populate the Form with Server List Data
        PopulateParallelExecutionSetupForm()

    End Sub


#End Region

#Region "Form Control Events"
    Private Sub btnInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsert.Click
        InsertNewRow()
    End Sub

    Private Sub btnAppend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAppend.Click
        AppendRow()
    End Sub

    Private Sub btnDuplicate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDuplicate.Click
        CopyRows()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeleteRows()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' On failure the property has already shown its message, and the dialog stays open so the
        ' user can correct the row.
        If VaidateSelections Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            ' The grid control itself is passed along with the local checkbox and run count, so
            ' the receiver reads the same column layout this form uses.
            ServerContainer.CreateAMServerList(Me.dgvServers, Me.chkLocal.Checked, Me.numLocalRuns.ValueAsInteger)
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        AutoStatHelp.DisplayHelp(AutoStatHelp.HelpIDs.ParallelExecutionSetup)
    End Sub

    Private Sub CopyToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToClipboardToolStripMenuItem.Click
        ASEnvironment.CopyDataToClipboard(Me.dgvServers, False, Nothing)
    End Sub

    Private Sub CopyEntireTableToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyEntireTableToolStripMenuItem.Click
        ' Same call as the handler above except that the second argument is True.
        ASEnvironment.CopyDataToClipboard(Me.dgvServers, True, Nothing)
    End Sub

    Private Sub dgvServers_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvServers.DataError
        ' Stops the grid from raising an exception for a cell value it cannot handle. Setting
        ' Cancel keeps that edit from being committed, and VaidateSelections still checks every
        ' cell when OK is pressed.
        e.ThrowException = False
        e.Cancel = True
    End Sub
#End Region

#Region "Form Control Functions/Subroutines"
    Private Sub PopulateParallelExecutionSetupForm()
        'Get a reference to the Server Container
        'Obtain the contents of the Server Collection
        'display the info on the form
        Me.chkLocal.Checked = ServerContainer.LocalServer.Enabled
        ' The local settings are filled first, and then one grid row is added per server.
        Me.numLocalRuns.Value = ServerContainer.LocalServer.NumRuns

        For Each aServer As RunServer In ServerContainer.AllRunServers
            Me.dgvServers.Rows.Add()
            If aServer.Enabled Then
                ' Enabled becomes the text "Yes" or "No", the same form SetDefaultValues writes
                ' into column 0.
                Me.dgvServers.Rows(Me.dgvServers.Rows.Count - 1).Cells.Item(0).Value = "Yes"
            Else
                Me.dgvServers.Rows(Me.dgvServers.Rows.Count - 1).Cells.Item(0).Value = "No"
            End If
            Me.dgvServers.Rows(Me.dgvServers.Rows.Count - 1).Cells.Item(1).Value = aServer.Name
            ' Numbers are stored as text because VaidateSelections reads cells back through
            ' ToString and parses them.
            Me.dgvServers.Rows(Me.dgvServers.Rows.Count - 1).Cells.Item(2).Value = aServer.NumRuns.ToString
            Me.dgvServers.Rows(Me.dgvServers.Rows.Count - 1).Cells.Item(3).Value = aServer.Port.ToString
        Next
    End Sub

    ''' <summary>
    ''' Walks the rows in order and stops at the first problem, showing a message that names the
    ''' field and the 1-based row. The checks for a row run in this order: Nothing, empty text,
    ''' non-numeric, out of range. For example, Runs "0" is numeric but fails the range check with
    ''' the EnterNumRuns message.
    ''' </summary>
    Private ReadOnly Property VaidateSelections() As Boolean
        Get
            Dim index As Integer = 0
            Dim row As System.Windows.Forms.DataGridViewRow
            For Each row In Me.dgvServers.Rows
                ' The counter is raised before the checks, so the first row is reported as row 1.
                index += 1
                'For each row in the grid:
                'make sure all cells have data in them
                If IsNothing(row.Cells(0).Value) Then
                    ' Column 0 is only checked for Nothing here; its Yes/No text is never parsed.
                    MsgBox(ASConst.Messages.EmptyCell("Use", index), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If
                If IsNothing(row.Cells(1).Value) Then
                    MsgBox(ASConst.Messages.EmptyCell("Machine Name", index), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If
                If IsNothing(row.Cells(2).Value) Then
                    MsgBox(ASConst.Messages.EmptyCell("Number of Runs", index), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If
                If IsNothing(row.Cells(3).Value) Then
                    MsgBox(ASConst.Messages.EmptyCell("Port", index), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If

                ' A cell can hold an empty string after editing rather than Nothing, so these
                ' values get a second check for empty text.
                Dim txtName As String = row.Cells(1).Value.ToString
                Dim txtRuns As String = row.Cells(2).Value.ToString
                Dim txtPort As String = row.Cells(3).Value.ToString
                If txtName = String.Empty Then
                    MsgBox(ASConst.Messages.EmptyCell("Machine Name", index), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If
                If txtRuns = String.Empty Then
                    MsgBox(ASConst.Messages.EmptyCell("Number of Runs", index), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If
                If txtPort = String.Empty Then
                    MsgBox(ASConst.Messages.EmptyCell("Port", index), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If

                'if Runs not numeric, give message
                If Not IsNumeric(txtRuns) Then
                    MsgBox(ASConst.Messages.EnterNumRuns(index), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If
                'if Runs not between 1 and 100, give message
                Dim iNumRuns As Double = CType(txtRuns, Double)
                ' The comparison is on a Double, so "2.5" passes, while "0" and "101" are
                ' rejected.
                If iNumRuns < 1 Or iNumRuns > 100 Then
                    MsgBox(ASConst.Messages.EnterNumRuns(index), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If
                'if port not numeric, give message
                If Not IsNumeric(txtPort) Then
                    MsgBox(ASConst.Messages.EnterPort(index), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If
                'if port not >1024 or < 65535, give message
                Dim iPort As Double = CType(txtPort, Double)
                ' Both bounds are inclusive: 1024 and 65535 are accepted, and 1023 or 65536 are
                ' rejected.
                If iPort < 1024 Or iPort > 65535 Then
                    MsgBox(ASConst.Messages.EnterPort(index), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If
            Next
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The new row is added at the end and gets the defaults. Name and Port stay empty, so
    ''' validation blocks OK until they are filled in.
    ''' </summary>
    Private Sub AppendRow()
        Me.dgvServers.Rows.Add()
        SetDefaultValues(Me.dgvServers.Rows.Count - 1)
    End Sub

    ''' <summary>
    ''' Inserts one row above the topmost row that has any selected cell. With cells selected in
    ''' rows 3 and 5, the new row goes to index 3 and the old row 3 moves to 4.
    ''' </summary>
    Private Sub InsertNewRow()
        Dim iLowestIndex As Integer = Integer.MaxValue
        If Me.dgvServers.SelectedCells.Count > 0 Then
            Dim aCell As System.Windows.Forms.DataGridViewCell
            For Each aCell In Me.dgvServers.SelectedCells
                If aCell.RowIndex < iLowestIndex Then iLowestIndex = aCell.RowIndex
            Next
        Else 'nothing selected, so insert at the beginning of the grid
            iLowestIndex = 0
        End If
        Me.dgvServers.Rows.Insert(iLowestIndex, 1)
        SetDefaultValues(iLowestIndex)
    End Sub

    ''' <summary>
    ''' Only Use ("Yes") and Number of Runs ("1") are set. Machine Name and Port are left for the
    ''' user.
    ''' </summary>
    Private Sub SetDefaultValues(ByVal theRowIndex As Integer)
        Me.dgvServers.Rows(theRowIndex).Cells(0).Value = "Yes"
        Me.dgvServers.Rows(theRowIndex).Cells(2).Value = "1"
    End Sub

    Private Sub CopyRows()
        'if nothing selected, beep
        'otherwise, copy the data into new rows
        If Me.dgvServers.SelectedCells.Count = 0 Then
            ' With no selection the user gets only a beep and no message.
            Beep()
            Exit Sub
        End If

        'Determine where to drop the new rows
        Dim selectedRowsList As Generic.List(Of Integer) = ASEnvironment.SelectedRowIndexes(Me.dgvServers)
        ' The copies start just below the first index in the returned list. Every copy is inserted
        ' at this same index, so each new copy sits above the one inserted before it.
        Dim theRowToInsertAt As Integer = selectedRowsList(0) + 1
        Dim rowIndex As Integer
        For Each rowIndex In selectedRowsList
            Me.dgvServers.Rows.Insert(theRowToInsertAt, 1)
            ' All four columns are copied value by value from the source row into the freshly
            ' inserted empty row.
            Me.dgvServers.Rows(theRowToInsertAt).Cells(0).Value = Me.dgvServers.Rows(rowIndex).Cells(0).Value
            Me.dgvServers.Rows(theRowToInsertAt).Cells(1).Value = Me.dgvServers.Rows(rowIndex).Cells(1).Value
            Me.dgvServers.Rows(theRowToInsertAt).Cells(2).Value = Me.dgvServers.Rows(rowIndex).Cells(2).Value
            Me.dgvServers.Rows(theRowToInsertAt).Cells(3).Value = Me.dgvServers.Rows(rowIndex).Cells(3).Value
        Next

    End Sub

    Private Sub DeleteRows()
        'if nothing selected, beep, return
        'Otherwise get all selected rows, then remove them.

        If Me.dgvServers.SelectedCells.Count = 0 Then
            Beep()
            Exit Sub
        End If
        ' The indexes come from the selected cells, so a row with several selected cells is
        ' handled through whatever list SelectedRowIndexes builds.
        Dim selectedRowsList As Generic.List(Of Integer) = ASEnvironment.SelectedRowIndexes(Me.dgvServers)
        Dim rowIndex As Integer
        For Each rowIndex In selectedRowsList
            ' Each RemoveAt moves the rows below it up by one, so the indexes are applied in
            ' exactly the order the list returns them.
            Me.dgvServers.Rows.RemoveAt(rowIndex)

        Next
    End Sub
#End Region

End Class
