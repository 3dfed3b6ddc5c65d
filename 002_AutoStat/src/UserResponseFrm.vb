' Lets the user define a new user response, or edit an existing one, as a single cell of a report
' file: a column plus a row offset below the nearest preceding snap separator row, together with a
' statistic type. Display keeps at most one dialog per edited response by searching a shared list
' of open dialogs, and the constructor seeds the fields before setting Initialized so that
' selection handlers skip work during setup. Choosing a report loads its contents into the grid,
' and the name fills itself in from report, offset, column and statistic until the user types a
' name of their own. OK runs validation, then confirmation of dependents, then the save, in that
' order, while shared model events close the form or keep its report list current.
Option Explicit On

Public Partial Class UserResponseFrm
    Implements IResponseDefinition

    ''' <summary>
    ''' Every dialog opened through Display is added here and removed in FormClosing; EditDialog
    ''' searches it to find the dialog already editing a given response.
    ''' </summary>
    Private Shared OpenDialogs As New List(Of UserResponseFrm)
    ''' <summary>
    ''' Response being edited, or Nothing when defining a new one; CreateNewResponse clears it, so
    ''' later OK &amp; New clicks create fresh responses.
    ''' </summary>
    Private m_EditResponse As UserResponse = Nothing
    ''' <summary>
    ''' Report file currently loaded in the grid, so reselecting the same file does not reload the
    ''' grid and lose the cell selection.
    ''' </summary>
    Private m_CurReportFile As DataFile = Nothing
    ''' <summary>
    ''' True while the name is blank or equals DefaultName; only then do selection changes overwrite
    ''' the name.
    ''' </summary>
    Private m_AutoNaming As Boolean = True
    Private m_Initialized As Boolean = False
    ''' <summary>
    ''' Set when this form asks for a new report file, so the resulting created event selects that
    ''' file in this form only.
    ''' </summary>
    Private m_InitiatedNewUserReportFile As Boolean = False

    ''' <summary>
    ''' Private so that forms are only created through Display, which registers them in OpenDialogs.
    ''' </summary>
    Private Sub New(Optional ByVal theResponse As UserResponse = Nothing)
        Me.InitializeComponent()
        ' Filled before InitForResponseEdit so that assigning the edited response's statistic type
        ' can match an item in the list.
        cboStatisticType.DataSource = UserResponseStatisticTypes.AllStatisticTypes

        InitForResponseEdit(theResponse)
        ' Set only after the report list is filled and the fields are seeded, so the list
        ' additions above do not trigger grid loading.
        Me.Initialized = True

        If Not IsNothing(theResponse) Then
            ' Selecting the file fires lstUserReports_SelectedValueChanged, which loads the grid
            ' and copies the file's snap separator.
            lstUserReports.SelectedItem = theResponse.DataFile
        End If
    End Sub

    ''' <summary>
    ''' Subscribed once the handle exists and unsubscribed in FormClosing, so closed forms no longer
    ''' react to the shared events.
    ''' </summary>
    Private Sub UserResponseFrm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        AddHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        AddHandler ResponseContainer.OnResponseDeleted, AddressOf ResponseDeleted_Handler
        AddHandler DataFileContainer.OnReportFileCreated, AddressOf ReportFileCreated_Handler
        AddHandler DataFileContainer.OnReportFileDeleted, AddressOf ReportFileDeleted_Handler
    End Sub

    Private Sub UserResponseFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        OpenDialogs.Remove(Me)

        RemoveHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        RemoveHandler ResponseContainer.OnResponseDeleted, AddressOf ResponseDeleted_Handler
        RemoveHandler DataFileContainer.OnReportFileCreated, AddressOf ReportFileCreated_Handler
        RemoveHandler DataFileContainer.OnReportFileDeleted, AddressOf ReportFileDeleted_Handler
    End Sub

    ''' <summary>
    ''' Highlights the edited response's cell: the stored Row is added to the index of the first
    ''' separator row, e.g. separator at grid row 4 with Row 3 and Col 2 selects row 7, column 2.
    ''' </summary>
    Public Sub SelectCell()
        If Not IsNothing(m_EditResponse) AndAlso dgvReport.Rows.Count > 0 Then
            ' Passing True warns the user if the separator is missing; the -1 result then fails
            ' the bounds test below.
            Dim Row As Integer = SnapSeparatorRowIndex(m_EditResponse.DataFile.SnapSeparator, True)
            If Row >= 0 AndAlso Row + m_EditResponse.Row < dgvReport.RowCount AndAlso m_EditResponse.Col < dgvReport.Columns.Count Then
                dgvReport.ClearSelection()

                dgvReport.CurrentCell = dgvReport.Rows(Row + m_EditResponse.Row).Cells(m_EditResponse.Col)
                dgvReport.Rows(Row + m_EditResponse.Row).Cells(m_EditResponse.Col).Selected = True
            End If

            ' Recomputes AutoNaming now that a cell is selected, because DefaultName depends on
            ' that selection.
            txtName_TextChanged(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' For a response already open in another dialog, restores and focuses that dialog instead; a
    ''' call with Nothing always opens a new one.
    ''' </summary>
    Public Shared Sub Display(Optional ByVal theResponse As UserResponse = Nothing)
        If Not IsNothing(theResponse) Then
            Dim ExistingDialog As UserResponseFrm = EditDialog(theResponse)
            If Not IsNothing(ExistingDialog) Then
                If ExistingDialog.WindowState = FormWindowState.Minimized Then
                    ExistingDialog.WindowState = FormWindowState.Normal
                End If
                ExistingDialog.Activate()
                Return
            End If
        End If

        Dim Dialog As New UserResponseFrm(theResponse)
        OpenDialogs.Add(Dialog)

        Dialog.Show()
        ' Runs after Show so that the cell is selected on the displayed form.
        Dialog.SelectCell()
    End Sub

#Region " Response Editing "
    ''' <summary>
    ''' Matches by reference, so only the very same response object finds its dialog.
    ''' </summary>
    Private Shared ReadOnly Property EditDialog(ByVal theResponse As UserResponse) As UserResponseFrm
        Get
            For Each Dialog As UserResponseFrm In OpenDialogs
                If theResponse Is Dialog.m_EditResponse Then Return Dialog
            Next

            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Lists every report file, then copies the separator, statistic type and name of the response
    ''' being edited.
    ''' </summary>
    Private Sub InitForResponseEdit(ByVal theResponse As UserResponse)
        For Each CurFile As DataFile In DataFileContainer.AllReportFiles
            ASEnvironment.AddObjectToControl(lstUserReports, CurFile)
        Next

        If Not IsNothing(theResponse) Then
            m_EditResponse = theResponse
            txtSnapSeparator.Text = theResponse.DataFile.SnapSeparator
            cboStatisticType.SelectedItem = theResponse.StatisticType
            txtName.Text = theResponse.Name
        End If
    End Sub

    Private Sub ModelClosed_Handler()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes the form only if the response it is editing is among those deleted.
    ''' </summary>
    Private Sub ResponseDeleted_Handler(ByVal theResponses As List(Of Object))
        If Not IsNothing(m_EditResponse) Then
            For Each DeletedResponse As Response In theResponses
                If DeletedResponse Is m_EditResponse Then
                    Me.Close()
                    Return
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds the new file to the list; if this form requested it, selecting it loads the file into
    ''' the grid.
    ''' </summary>
    Private Sub ReportFileCreated_Handler(ByVal theDataFile As DataFile)
        ASEnvironment.AddObjectToControl(lstUserReports, theDataFile)
        If Me.InitiatedNewUserReportFile Then
            lstUserReports.SelectedItem = theDataFile
            Me.InitiatedNewUserReportFile = False
        End If
    End Sub

    Private Sub ReportFileDeleted_Handler(ByVal theDataFile As DataFile)
        ' Removes the entry by the file's display text.
        ASEnvironment.RemoveObjectFromControl(lstUserReports, theDataFile.ToString)
    End Sub
#End Region

    ''' <summary>
    ''' The flag is raised before the call because the created event may fire during it; an empty
    ''' result means no file was added, so the flag is cleared again.
    ''' </summary>
    Private Sub btnNewUserReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewUserReport.Click
        Me.InitiatedNewUserReportFile = True
        Dim Result As String = DataFileContainer.OpenModelDataFile(DataFile.Type.AM_Report)
        If Result = String.Empty Then Me.InitiatedNewUserReportFile = False
    End Sub

    Private Sub btnDeleteReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteReport.Click
        ' With nothing selected it only beeps; otherwise any dependents of the file are listed for
        ' confirmation.
        If lstUserReports.SelectedIndex >= 0 Then
            Dim CurDataFile As DataFile = DirectCast(lstUserReports.SelectedItem, DataFile)
            Dim Dependent As List(Of Object) = DataFileContainer.Dependencies(CurDataFile, True)

            If Dependent.Count > 0 Then
                Using ConfirmDlg As New ConfirmDeleteFrm(Dependent)
                    ConfirmDlg.ShowDialog()
                End Using
            End If
        Else
            Beep()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Short-circuit order matters: validation messages come first, then the dependents prompt,
        ' and the save happens only if both pass.
        If DefinitionValid AndAlso EditOK AndAlso CreateNewResponse() Then
            Me.Close()
        End If
    End Sub

    Private Sub btnOkNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOkNew.Click
        If DefinitionValid AndAlso EditOK AndAlso CreateNewResponse() Then
            ' Clearing the selection resets the grid and m_CurReportFile through the selection
            ' handler, ready for another definition.
            txtName.Text = String.Empty
            lstUserReports.SelectedItems.Clear()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        AutoStatHelp.DisplayHelp(AutoStatHelp.HelpIDs.PresentUserResponseDef)
    End Sub

    Private Sub lstUserReports_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstUserReports.SelectedValueChanged
        Static CallCount As Integer = 0
        CallCount += 1
        ' Ignores events raised while the constructor is still filling controls.
        If Not Me.Initialized Then Return

        If lstUserReports.SelectedItems.Count > 0 Then
            Dim NewReportFile As DataFile = DirectCast(lstUserReports.SelectedItem, DataFile)
            ' Reselecting the loaded file keeps the current grid contents and cell selection.
            If Not IsNothing(m_CurReportFile) AndAlso m_CurReportFile.Equals(NewReportFile) Then Return

            dgvReport.DataSource = DataFileContainer.GetFileContents(DirectCast(lstUserReports.SelectedItem, DataFile))
            For Each col As DataGridViewColumn In dgvReport.Columns
                ' Sorting is disabled because row offsets depend on rows staying in file order.
                col.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            txtSnapSeparator.Text = NewReportFile.SnapSeparator
            ' Called only for its warning when the file's separator is not present in the loaded
            ' contents; the row index is discarded.
            Me.SnapSeparatorRowIndex(txtSnapSeparator.Text, True)
            lblReport.Text = "Report: " & NewReportFile.ToString
            m_CurReportFile = NewReportFile
        Else
            lblReport.Text = "Report: None Selected"
            dgvReport.DataSource = Nothing
            m_CurReportFile = Nothing
        End If

        ' Refreshes the generated name when auto-naming is on, including the blank name when
        ' nothing is selected.
        If Me.AutoNaming Then txtName.Text = Me.DefaultName
    End Sub

    Private Sub cboStatisticType_dgvReport_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboStatisticType.SelectedValueChanged, dgvReport.SelectionChanged
        If Me.AutoNaming Then txtName.Text = Me.DefaultName
    End Sub

    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        ' Any name other than blank or the generated one switches auto-naming off until the user
        ' clears it or types the generated name.
        Me.AutoNaming = (Trim(txtName.Text) = String.Empty _
                            OrElse Trim(txtName.Text) = DefaultName)
    End Sub


    Private Property InitiatedNewUserReportFile() As Boolean
        Get
            Return m_InitiatedNewUserReportFile
        End Get
        Set(ByVal value As Boolean)
            m_InitiatedNewUserReportFile = value
        End Set
    End Property

    Private Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
        Set(ByVal value As Boolean)
            m_Initialized = value
        End Set
    End Property

    Private Property AutoNaming() As Boolean
        Get
            Return m_AutoNaming
        End Get
        Set(ByVal value As Boolean)
            m_AutoNaming = value
        End Set
    End Property

    ''' <summary>
    ''' Builds report, row offset, 1-based column and statistic, e.g. report "Out", offset 3, column
    ''' index 2 and statistic "Mean" give "Out &amp;3C3 Mean"; it stays empty unless exactly one
    ''' cell is selected and the offset is at least 1.
    ''' </summary>
    Private ReadOnly Property DefaultName() As String
        Get
            Dim Result As String = String.Empty

            If lstUserReports.SelectedItems.Count > 0 AndAlso dgvReport.SelectedCells.Count = 1 Then
                Dim RowOffset As Integer = CalculateRowOffset(txtSnapSeparator.Text)
                If RowOffset >= 1 Then
                    Result = lstUserReports.SelectedItem.ToString & " &" & RowOffset.ToString & "C" & (dgvReport.SelectedCells(0).ColumnIndex + 1).ToString
                    If cboStatisticType.SelectedIndex >= 0 Then
                        Result &= " " & cboStatisticType.SelectedItem.ToString
                    End If
                End If
            End If

            Return Result
        End Get
    End Property

    ''' <summary>
    ''' True when the edited response would get a different file, statistic, row offset or column;
    ''' any exception, such as no selected file or cell, also counts as a change, while a name
    ''' change alone does not.
    ''' </summary>
    Private Function ResponseDefinitionChanging() As Boolean
        If IsNothing(m_EditResponse) Then Return False

        Try
            Dim df As DataFile = DirectCast(lstUserReports.SelectedItem, DataFile)
            If Not df.Equals(m_EditResponse.DataFile) Then Return True
            If m_EditResponse.StatisticType <> CStr(cboStatisticType.SelectedItem) Then Return True
            If m_EditResponse.Row <> CalculateRowOffset(txtSnapSeparator.Text) Then Return True
            If m_EditResponse.Col <> dgvReport.SelectedCells(0).ColumnIndex Then Return True
        Catch ex As Exception
            Return True
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Returns the 0-based index of the first grid row in which any cell starts with the separator,
    ''' ignoring case, or -1 when the separator is empty or not found.
    ''' </summary>
    Private Function SnapSeparatorRowIndex(ByVal theSnapSeparator As String, ByVal IssueWarning As Boolean) As Integer
        If theSnapSeparator = String.Empty Then Return -1

        Dim CurRow As Integer = -1
        Dim Found As Boolean = False
        For Each rw As DataGridViewRow In dgvReport.Rows
            CurRow += 1
            For Each CurCell As DataGridViewCell In rw.Cells
                If CurCell.Value.ToString.ToLower.StartsWith(theSnapSeparator.ToLower) Then
                    Found = True
                    Exit For
                End If
            Next
            If Found Then Exit For
        Next
        If Not Found Then
            If IssueWarning Then MsgBox(Messages.CantFindSnapSeparator(lstUserReports.SelectedItem.ToString, theSnapSeparator), MsgBoxStyle.Exclamation, "Invalid Value")
            Return -1
        End If

        Return CurRow
    End Function

    ''' <summary>
    ''' Starts at the first separator row and moves down to the last separator row at or above the
    ''' selection, e.g. separators at rows 2 and 9 with row 12 selected give 3; a cell on a
    ''' separator row gives 0, one above the first separator gives a negative value, and -1 also
    ''' means no separator or no selected cell.
    ''' </summary>
    Private Function CalculateRowOffset(ByVal theSnapSeparator As String) As Integer
        Try
            Dim SnapSeparatorRow As Integer = SnapSeparatorRowIndex(theSnapSeparator, False)
            If SnapSeparatorRow = -1 Then Return SnapSeparatorRow
            Dim SelRow As Integer = dgvReport.SelectedCells(0).RowIndex
            For i As Integer = SnapSeparatorRow + 1 To SelRow
                For Each CurCell As DataGridViewCell In dgvReport.Rows(i).Cells
                    If CurCell.Value.ToString.ToLower.StartsWith(theSnapSeparator.ToLower) Then SnapSeparatorRow = i
                Next
            Next

            Return SelRow - SnapSeparatorRow

        Catch ex As Exception
            'intended to fail on for index out of range
        End Try

        Return -1
    End Function


#Region " Interface Implementation "
    ''' <summary>
    ''' Prompts only when an existing response is edited and its definition changes, since
    ''' CreateNewResponse then deletes the old response; declining cancels the save.
    ''' </summary>
    Private ReadOnly Property EditOK() As Boolean Implements IResponseDefinition.EditOK
        Get
            If IsNothing(m_EditResponse) OrElse Not ResponseDefinitionChanging() Then Return True
            ' Response being edited, definition changed
            Dim Dependents As List(Of Object) = ResponseContainer.Dependencies(m_EditResponse, False)
            If Dependents.Count > 0 Then
                Using Dlg As New ConfirmDeleteFrm(Dependents)
                    If Dlg.ShowDialog <> Windows.Forms.DialogResult.Yes Then Return False
                End Using
            End If

            Return True
        End Get
    End Property

    ''' <summary>
    ''' Checks in order and shows a message at the first failure: non-empty name, name unused or
    ''' unchanged, report chosen, separator present in the grid, exactly one cell, offset of at
    ''' least 1, separator change confirmed, statistic chosen.
    ''' </summary>
    Private ReadOnly Property DefinitionValid() As Boolean Implements IResponseDefinition.DefinitionValid
        Get
            Dim RName As String = Trim(txtName.Text)

            If RName <> String.Empty Then
                If Not ResponseContainer.ResponseExists(RName) OrElse (Not IsNothing(Me.m_EditResponse) AndAlso RName = m_EditResponse.Name) Then

                    If lstUserReports.SelectedItems.Count < 1 Then
                        MsgBox(Messages.SELECT_REPORT_FILE, MsgBoxStyle.Exclamation, "Invalid Selection")
                        Return False
                    End If

                    Dim ReportFile As DataFile = DirectCast(lstUserReports.SelectedItem, DataFile)
                    ' btw, empty SnapSeparator tests here
                    If txtSnapSeparator.Text = String.Empty Then
                        MsgBox("Please enter a snap separator.", MsgBoxStyle.Exclamation, "Invalid Selection")
                        Return False
                    End If

                    Dim SSRow As Integer = SnapSeparatorRowIndex(txtSnapSeparator.Text, True)
                    If SSRow = -1 Then Return False

                    If dgvReport.SelectedCells.Count <> 1 Then
                        MsgBox("Please select a cell.", MsgBoxStyle.Exclamation, "Invalid Selection")
                        Return False
                    End If

                    Dim RowOffset As Integer = CalculateRowOffset(txtSnapSeparator.Text)
                    If RowOffset < 0 Then
                        MsgBox("There is no snap separator before the cell you selected.", MsgBoxStyle.Exclamation, "Invalid Selection")
                        Return False
                    ElseIf RowOffset = 0 Then
                        MsgBox("The selected cell may not be on the same row as the snap separator.", MsgBoxStyle.Exclamation, "Invalid Selection")
                        Return False
                    End If

                    ' The file's stored separator is overwritten on save, so a case-insensitive
                    ' difference from the typed one must be confirmed first.
                    If (ReportFile.SnapSeparator <> String.Empty) AndAlso (String.Compare(ReportFile.SnapSeparator, txtSnapSeparator.Text, True) <> 0) Then
                        Dim Msg As MsgBoxResult = MsgBox(Messages.ChangeSmapSeparator(ReportFile.SnapSeparator, txtSnapSeparator.Text), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "AutoStat")
                        If Msg <> MsgBoxResult.Yes Then Return False
                    End If

                    If cboStatisticType.SelectedIndex < 0 Then
                        MsgBox("Please select a statistic type.", MsgBoxStyle.Exclamation, "Invalid Selection")
                        Return False
                    End If

                Else
                    MsgBox(Messages.NAME_EXISTS(RName), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If

            Else
                MsgBox("The Name cannot be empty.", MsgBoxStyle.Exclamation, "Invalid Selection")
                Return False
            End If

            Return True
        End Get
    End Property

    ''' <summary>
    ''' An unchanged definition only renames the edited response; a changed one deletes it and
    ''' builds a new response, which is handed to RunContainer.ParseReports.
    ''' </summary>
    Private Function CreateNewResponse() As Boolean Implements IResponseDefinition.CreateNewResponse
        Dim rName As String = Trim(txtName.Text)

        ' Must be evaluated before m_EditResponse is cleared, because ResponseDefinitionChanging
        ' returns False when nothing is being edited.
        Dim bDefinitionChanging As Boolean = ResponseDefinitionChanging()
        Dim OldResponse As UserResponse = m_EditResponse
        ' From here on the form defines new responses, and EditDialog no longer matches it to the
        ' old one.
        m_EditResponse = Nothing

        Dim ReportFile As DataFile = DirectCast(lstUserReports.SelectedItem, DataFile)
        ' The separator is written to the file even when the response is only renamed.
        ReportFile.SnapSeparator = txtSnapSeparator.Text

        If Not IsNothing(OldResponse) Then
            If Not bDefinitionChanging Then
                If rName <> OldResponse.Name Then OldResponse.Name = rName
                Return True
            Else
                ResponseContainer.Delete(OldResponse)
            End If
        End If

        RunContainer.ParseReports(New UserResponse(rName, ReportFile, CalculateRowOffset(txtSnapSeparator.Text), dgvReport.SelectedCells(0).ColumnIndex, cboStatisticType.SelectedItem.ToString))
        Return True
    End Function
#End Region
End Class
