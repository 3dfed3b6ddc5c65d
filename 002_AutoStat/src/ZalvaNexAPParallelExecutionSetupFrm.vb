''' <summary>
''' Dialog that lets the user build the list of AP servers used for parallel runs, shown in the grid
''' dgvServers with the local AP fixed at row 0 and remote servers below it. The constructor fills
''' the grid from ServerContainer and then sets Initialized, so the cell-change handlers skip the
''' version check until the grid is complete. Adding a server goes through a duplicate-name check,
''' port and run parsing, a ping and a version-support check, and only then AppendRow. Each Use
''' change, added row or deletion re-runs ValidateDefinedServerVersions, which shows lblWarning when
''' enabled servers report different versions. OK checks every row and passes the grid to
''' ServerContainer.CreateAPServerList.
''' </summary>
Public Class ZalvaNexAPParallelExecutionSetupFrm
    ''' <summary>
    ''' Column indexes into dgvServers. Every cell read and write in this class goes through these,
    ''' so they must match the column order set in the designer.
    ''' </summary>
    Public Const Use_Col As Integer = 0
    Public Const RunsCol As Integer = 1
    Public Const ServCol As Integer = 2
    Public Const PortCol As Integer = 3
    Public Const VersCol As Integer = 4

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PopulateParallelExecutionSetupForm()
    End Sub

    Private Sub ServerDefinition_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPort.TextChanged, txtRuns.TextChanged, txtServer.TextChanged
        ' Add stays disabled until all three boxes hold non-blank text. Whether the port and run
        ' values are valid is checked only when Add is clicked.
        btnAdd.Enabled = If(txtServer.Text.Trim = String.Empty OrElse txtPort.Text.Trim = String.Empty OrElse txtRuns.Text.Trim = String.Empty, 0, 1)
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' Perform validity checks for server and port number.  If values are valid, add new AP server to bottom of list.
        Dim TheServerName As String, NumRuns As Integer, PortNum As Integer

        TheServerName = Trim(Me.txtServer.Text)
        ' The name check runs first, so a duplicate shows its notice before any port or run
        ' message. The compare ignores case, so typing "local" is rejected because row 0 holds
        ' "Local".
        If AlreadyDefined(TheServerName) Then
            Exit Sub
        End If

        ' GetPortNumber and GetNumberOfRuns show their own message and return 0 on bad input, so
        ' this handler only has to stop.
        PortNum = GetPortNumber()
        If PortNum = 0 Then
            Exit Sub
        End If

        NumRuns = GetNumberOfRuns()
        If NumRuns = 0 Then
            Exit Sub
        End If

        Dim RemoteAS As New ServerContainer.APServerValidator(TheServerName, PortNum)
        ' lblStatus is handed to the ping. On failure it is cleared here, so no status text is
        ' left after the attempt.
        If Not RemoteAS.PingProcessServer(lblStatus) Then
            lblStatus.Text = String.Empty
            Return
        End If
        ' Test to see if the remote AP version is supported.
        If Not SimApp.ZalvaNex.IsVersionSupported(RemoteAS.Version) Then
            MsgBox(ASConst.Messages.UnsupportedRemoteAPVersion(SimApp.ZalvaNex.MinRequiredVersion, RemoteAS.Version, TheServerName), MsgBoxStyle.Exclamation, "ZalvaNex AP Version Not Supported")
            lblStatus.Text = String.Empty
            Return
        End If

        ' After the row is added the boxes are reset. Clearing the server and port text fires
        ' TextChanged, which disables Add again, while runs goes back to "1".
        AppendRow(TheServerName, PortNum, NumRuns, RemoteAS.Version)
        RemoteAS = Nothing
        Me.txtServer.Focus()
        Me.txtServer.Text = String.Empty
        Me.txtPort.Text = String.Empty
        Me.txtRuns.Text = "1"
    End Sub

    Private Sub dgvServers_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvServers.CellValueChanged
        ' PopulateParallelExecutionSetupForm writes cells and fires this event before Initialized
        ' is set. The guard skips version checks until loading is finished.
        If Not Initialized Then Exit Sub

        Select Case e.ColumnIndex
            ' Only column 0, the Use column, changes which servers count as enabled for the
            ' version check.
            Case 0
                ValidateDefinedServerVersions()
            Case Else
                ' no code
        End Select
    End Sub

    Private Sub dgvServers_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvServers.SelectionChanged
        ' Enable the delete server button when items are selected
        Dim SelectedRows As List(Of Integer)
        Dim TheRowIndex As Integer

        ' Row 0 is the local AP. Delete is enabled if any selected row index is above 0, so
        ' selecting rows 0 and 2 still enables it.
        If dgvServers.SelectedCells.Count > 0 Then
            SelectedRows = ASEnvironment.SelectedRowIndexes(dgvServers)
            For Each TheRowIndex In SelectedRows
                ' don't allow the user to delete the local AP.  This row would be 0
                If TheRowIndex > 0 Then
                    btnDelete.Enabled = True
                    Exit Sub
                End If
            Next
        End If
        btnDelete.Enabled = False
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeleteRows()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' DialogResult is set before Close so the caller sees OK. The grid is saved only when
        ' every row has passed VaidateSelections.
        If VaidateSelections() Then
            ' Save all rows in dgvServers to the ServerContainer object
            Me.DialogResult = Windows.Forms.DialogResult.OK
            ServerContainer.CreateAPServerList(dgvServers)
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        AutoStatHelp.DisplayHelp(51)
    End Sub

    Private Sub CopyToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToClipboardToolStripMenuItem.Click
        ASEnvironment.CopyDataToClipboard(dgvServers, False, Nothing)
    End Sub

    Private Sub CopyEntireTableToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyEntireTableToolStripMenuItem.Click
        ASEnvironment.CopyDataToClipboard(dgvServers, True, Nothing)
    End Sub

    Private Sub dgvServers_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvServers.DataError
        ' Grid data errors raise no exception, and the operation that caused them is cancelled.
        e.ThrowException = False
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' The grid reuses its editing controls. The handler is removed before it is added, so the same
    ''' combo never gets it twice.
    ''' </summary>
    Private Sub dgvServers_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgvServers.EditingControlShowing
        Dim theCombo As ComboBox
        theCombo = TryCast(e.Control, ComboBox)
        If Not IsNothing(theCombo) Then
            RemoveHandler theCombo.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
            AddHandler theCombo.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
        End If
    End Sub

    ''' <summary>
    ''' This runs when the combo selection changes, before the cell value is committed. The current
    ''' row and its new text are passed so the version check uses the pending Use value for that row
    ''' instead of the stored one. Only the Use column is handled.
    ''' </summary>
    Private Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Static m As Integer = 0
        m += 1
        Dim sb As String = String.Empty
        If Not IsNothing(dgvServers.CurrentCell) AndAlso dgvServers.CurrentCell.RowIndex >= 0 _
            AndAlso dgvServers.CurrentCell.ColumnIndex = Use_Col Then
            Dim theCombo As ComboBox
            theCombo = TryCast(sender, ComboBox)
            If Not IsNothing(theCombo) AndAlso Not IsNothing(theCombo.SelectedItem) Then
                sb = theCombo.SelectedItem.ToString
                ValidateDefinedServerVersions(dgvServers.CurrentCell.RowIndex, sb)
            End If
        End If
    End Sub

#Region " Private Members "
    Private m_Initialized As Boolean
    ''' <summary>
    ''' False until the constructor has loaded every row. The grid event handlers and
    ''' ValidateDefinedServerVersions check it before doing any work.
    ''' </summary>
    Private Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
        Set(ByVal value As Boolean)
            m_Initialized = value
        End Set
    End Property

    ''' <summary>
    ''' Row 0 is always the local AP, with server text "Local", port "0" and the running
    ''' application's version. Remote servers follow in the order ServerContainer.AllRunServers
    ''' returns them.
    ''' </summary>
    Private Sub PopulateParallelExecutionSetupForm()
        ' add in the local AP first.  This cannot be deleted from the list but can be turned on or off.
        dgvServers.Rows.Add()
        Dim RowCount As Integer = 0
        If ServerContainer.LocalServer.Enabled Then
            dgvServers.Rows(RowCount).Cells(Use_Col).Value = "Yes"
        Else
            dgvServers.Rows(RowCount).Cells(Use_Col).Value = "No"
        End If
        dgvServers.Rows(RowCount).Cells(RunsCol).Value = ServerContainer.LocalServer.NumRuns.ToString
        dgvServers.Rows(RowCount).Cells(ServCol).Value = "Local"
        dgvServers.Rows(RowCount).Cells(PortCol).Value = "0"
        dgvServers.Rows(RowCount).Cells(VersCol).Value = SimApp.ZalvaNex.VersionAsString

        ' Add the rows located in ServerContainer.AllRunServers()
        For Each CurrentRow As AutoStat.RunServer In ServerContainer.AllRunServers
            dgvServers.Rows.Add()
            ' The row just added is the last one, so its index is Count - 1.
            RowCount = dgvServers.Rows.Count - 1
            If CurrentRow.Enabled Then
                dgvServers.Rows(RowCount).Cells(Use_Col).Value = "Yes"
            Else
                dgvServers.Rows(RowCount).Cells(Use_Col).Value = "No"
            End If
            dgvServers.Rows(RowCount).Cells(RunsCol).Value = CurrentRow.NumRuns.ToString
            dgvServers.Rows(RowCount).Cells(ServCol).Value = CurrentRow.Name
            dgvServers.Rows(RowCount).Cells(PortCol).Value = CurrentRow.Port.ToString
            dgvServers.Rows(RowCount).Cells(VersCol).Value = CurrentRow.Version
        Next

        ' Initialized is set just before this call, so the loaded rows get exactly one version
        ' check.
        Initialized = True
        ValidateDefinedServerVersions()
    End Sub

    ''' <summary>
    ''' Rows are counted from 1 for the messages. A row fails if Use or runs is empty, or if runs is
    ''' not numeric from 1 through 100. The check uses CDbl, so a decimal such as 2.5 passes.
    ''' </summary>
    Private Function VaidateSelections() As Boolean
        ' Check selections in each row for validity of data entered.
        Dim RowCount As Integer = 0, TextValue As String, NumValue As Double

        For Each row As DataGridViewRow In Me.dgvServers.Rows
            RowCount += 1
            If IsNothing(row.Cells(Use_Col).Value) Then
                MsgBox(ASConst.Messages.EmptyCell("Use", RowCount), MsgBoxStyle.Exclamation, "Invalid Selection")
                Return False
            End If
            If IsNothing(row.Cells(RunsCol).Value) Then
                MsgBox(ASConst.Messages.EmptyCell("Number of Runs", RowCount), MsgBoxStyle.Exclamation, "Invalid Selection")
                Return False
            End If
            TextValue = row.Cells(RunsCol).Value.ToString
            If TextValue = String.Empty Then
                MsgBox(ASConst.Messages.EmptyCell("Number of Runs", RowCount), MsgBoxStyle.Exclamation, "Invalid Selection")
                Return False
            End If
            If IsNumeric(TextValue) Then
                NumValue = CDbl(TextValue)
                If NumValue < 1 OrElse NumValue > 100 Then
                    MsgBox(ASConst.Messages.EnterNumRuns(RowCount), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If
            Else
                MsgBox(ASConst.Messages.EnterNumRuns(RowCount), MsgBoxStyle.Exclamation, "Invalid Selection")
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Every row is compared, including the local row, and case is ignored. A match shows the
    ''' notice before returning True.
    ''' </summary>
    Private Function AlreadyDefined(ByVal theServerName As String) As Boolean
        ' If theServerName has already been defined in dgvServers table, return True
        For Each row As DataGridViewRow In Me.dgvServers.Rows
            If Not IsNothing(row.Cells(ServCol).Value) Then
                If String.Compare(row.Cells(ServCol).Value.ToString, theServerName, True) = 0 Then
                    MsgBox(ASConst.Messages.ServerAlreadyDefined(theServerName), MsgBoxStyle.Information, "Notice")
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Text containing "." is refused before CInt. For example, "8080" gives 8080, while "80" and
    ''' "70000" are out of range and give 0. A CInt overflow is caught and also gives 0, and every 0
    ''' result shows the message.
    ''' </summary>
    Private Function GetPortNumber() As Integer
        ' If value returned is '0' then an invalid port number was entered.
        Dim PortNum As Integer = 0
        If IsNumeric(Me.txtPort.Text) AndAlso Not Me.txtPort.Text.Contains(".") Then
            Try
                PortNum = CInt(Me.txtPort.Text)
                ' Values below 1024 or above 65535 are rejected.
                If PortNum < 1024 OrElse PortNum > 65535 Then PortNum = 0
            Catch ex As Exception
                PortNum = 0
            End Try
        End If

        If PortNum = 0 Then
            MsgBox(ASConst.Messages.InvalidPortNumber(Me.txtPort.Text), MsgBoxStyle.Exclamation, "Invalid Value")
        End If

        Return PortNum
    End Function

    ''' <summary>
    ''' Same pattern as GetPortNumber, with a range of 1 to 100. For example, "0", "150" and "3.5"
    ''' all return 0 and show the message.
    ''' </summary>
    Private Function GetNumberOfRuns() As Integer
        ' If value returned is '0', then an invalid value was entered in the txtRuns field.
        Dim Runs As Integer = 0
        If IsNumeric(Me.txtRuns.Text) AndAlso Not Me.txtRuns.Text.Contains(".") Then
            Try
                Runs = CInt(Me.txtRuns.Text)
                If Runs < 1 OrElse Runs > 100 Then Runs = 0
            Catch ex As Exception
                Runs = 0
            End Try
        End If

        If Runs = 0 Then
            MsgBox(ASConst.Messages.InvalidNumberOfRuns(Me.txtRuns.Text), MsgBoxStyle.Exclamation, "Invalid Value")
        End If

        Return Runs
    End Function

    ''' <summary>
    ''' New rows are always added at the bottom with Use set to "Yes". The version warning is
    ''' refreshed because the new server now counts as enabled.
    ''' </summary>
    Private Sub AppendRow(ByVal theServer As String, ByVal thePort As Integer, ByVal theRuns As Integer, ByVal theVersion As String)
        ' Add a new remote AP to the bottom of dgvServers table
        Dim RowPosition As Integer
        Me.dgvServers.Rows.Add()
        RowPosition = Me.dgvServers.Rows.Count - 1

        Me.dgvServers.Rows(Me.dgvServers.Rows.Count - 1).Cells(Use_Col).Value = "Yes"
        Me.dgvServers.Rows(RowPosition).Cells(Use_Col).Value = "Yes"
        Me.dgvServers.Rows(RowPosition).Cells(RunsCol).Value = theRuns.ToString
        Me.dgvServers.Rows(RowPosition).Cells(ServCol).Value = theServer
        Me.dgvServers.Rows(RowPosition).Cells(PortCol).Value = thePort.ToString
        Me.dgvServers.Rows(RowPosition).Cells(VersCol).Value = theVersion

        ValidateDefinedServerVersions()
    End Sub

    ''' <summary>
    ''' theRow and theNewValue let a caller supply the pending Use value for one row. The default of
    ''' -1 matches no row. The first enabled row with a usable version becomes the reference. For
    ''' example, enabled versions "5.1", "5.1" and "5.2" show the warning when the third row is
    ''' reached.
    ''' </summary>
    Private Sub ValidateDefinedServerVersions(Optional ByVal theRow As Integer = -1, Optional ByVal theNewValue As String = "")
        If Not Initialized Then Exit Sub
        ' Check each enabled server for the AP version.  If any two enabled server have different AP versions,
        '   show the WARNING.  Otherwise hide the warning.
        Dim CurrentVersion As String = String.Empty, varCurrentRow As Integer = 0, value As String = String.Empty

        For Each TheGridRow As DataGridViewRow In Me.dgvServers.Rows
            ' varCurrentRow counts rows in grid order, so it matches the RowIndex that
            ' ComboBox_SelectedIndexChanged passes in.
            If varCurrentRow = theRow Then
                value = theNewValue
            ElseIf Not IsNothing(TheGridRow.Cells(Use_Col).Value) Then
                value = TheGridRow.Cells(Use_Col).Value.ToString
            Else
                value = String.Empty
            End If

            ' Only the exact text "Yes" counts as enabled. Rows with no version, or with "Can't
            ' Connect", are skipped and never become the reference.
            If value = "Yes" Then
                If Not IsNothing(TheGridRow.Cells(VersCol).Value) AndAlso TheGridRow.Cells(VersCol).Value.ToString <> "Can't Connect" Then
                    If CurrentVersion = String.Empty Then
                        CurrentVersion = TheGridRow.Cells(VersCol).Value.ToString
                    ElseIf String.Compare(CurrentVersion, TheGridRow.Cells(VersCol).Value.ToString, True) <> 0 Then
                        ShowVersionWarning(True)
                        Exit Sub
                    End If
                End If
            End If
            varCurrentRow += 1
        Next
        ShowVersionWarning(False)
    End Sub

    ''' <summary>
    ''' Setting the row height to 70 makes room for the warning. Setting it to 0 collapses that
    ''' space when the label is hidden.
    ''' </summary>
    Private Sub ShowVersionWarning(ByVal theShowFlag As Boolean)
        ' hide or show the AP Version warning, lblWarning, depending on theShowFlag.  True means show the warning.
        ' This is done by increasing or decreasing the row height of the TableLayoutPanel's second row.
        lblWarning.Visible = theShowFlag
        If theShowFlag Then
            TableLayoutPanel2.RowStyles(1).Height = 70
        Else
            TableLayoutPanel2.RowStyles(1).Height = 0
        End If
    End Sub

    Private Sub DeleteRows()
        ' If the local AP is selected, cannot be deleted.  Otherwise, the record is removed from the table.
        Dim ArrayOfSelectedRows As List(Of Integer)
        Dim RowIndex As Integer

        ' With nothing selected, the user only hears a beep and no rows change.
        If Me.dgvServers.SelectedCells.Count = 0 Then
            Beep()
            Exit Sub
        End If

        ArrayOfSelectedRows = ASEnvironment.SelectedRowIndexes(Me.dgvServers)

        ' Each index comes from ASEnvironment.SelectedRowIndexes. Index 0 shows the message
        ' instead of being removed, and other selected rows are still deleted.
        For Each RowIndex In ArrayOfSelectedRows
            ' RowIndex '0' is the local AP.  It cannot be deleted from the list.
            If RowIndex > 0 Then
                Me.dgvServers.Rows.RemoveAt(RowIndex)
            Else
                MsgBox("The Local server can't be deleted.  To disable the Local server, set ""Use"" to no.", MsgBoxStyle.Exclamation, "Notice")
            End If
        Next

        ' Deleting a server may remove the only version that differed, so the warning is checked
        ' again.
        ValidateDefinedServerVersions()
    End Sub

#End Region
End Class
