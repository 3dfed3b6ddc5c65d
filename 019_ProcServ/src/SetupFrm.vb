Option Compare Text

Imports System.IO
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports System.Net
Imports System.Reflection

Public Class SetupFrm
	''' <summary>
	''' Initialize must follow InitializeComponent because it fills controls whose change handlers
	''' touch other controls.
	''' </summary>
	Sub New()
		'Required initialization
		InitializeComponent()
		'Loading and handling help
		HelpManager.SetupHelp(Me, "Help", "pserver")
		'Set add, replace, and delete button states and clear the history combobox
		Initialize()
	End Sub
    Private Sub mnuItemExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemExit.Click
        'Quit the program if exit is selected
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
    Private Sub mnuItemHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemHelp.Click
        'Shows the help file topics
        HelpManager.ShowHelpContents()
    End Sub
    Private Sub mnuItemAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemAbout.Click
        'Show the about box
        Dim AboutFrm As New SimGUIAbout("Process Server", Assembly.GetExecutingAssembly().GetName().Version)
        AboutFrm.Show()
    End Sub
    Private Sub chkSaveLog_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSaveLog.CheckedChanged
        'Enables the log controls if the log checkbox is checked
        lblLog.Enabled = chkSaveLog.Checked
        txtLogFile.Enabled = chkSaveLog.Checked
        btnBrowseLog.Enabled = chkSaveLog.Checked
        ToolStripStatusLabel1.Text = String.Empty
    End Sub
    Private Sub btnBrowseLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseLog.Click
        'User is required to specify the logging directory
        SFD.FilterIndex = 1
        ' FilterIndex is 1-based, so the dialog opens on Text Files (*.txt).
        If SFD.ShowDialog() = DialogResult.OK Then
            txtLogFile.Text = SFD.FileName
            ToolStripStatusLabel1.Text = String.Empty
        End If
    End Sub
    Private Sub btnBrowseExeDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseExeDir.Click
        'User is required to specify the model execution path
        If txtExecPath.Text <> String.Empty Then FBD.SelectedPath = txtExecPath.Text
        If FBD.ShowDialog() = DialogResult.OK Then
            txtExecPath.Text = FBD.SelectedPath
            ToolStripStatusLabel1.Text = String.Empty
        End If
    End Sub
    Private Sub rdoAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoAll.CheckedChanged
        'If allowing connections that are not from all user machines, then enable
        'the machine entry controls
        lstMachines.Enabled = rdoSelected.Checked
        btnAdd.Enabled = rdoSelected.Checked
        btnReplace.Enabled = rdoSelected.Checked
        btnDelete.Enabled = rdoSelected.Checked
        lblMachine.Enabled = rdoSelected.Checked
        cboMachines.Enabled = rdoSelected.Checked
        ToolStripStatusLabel1.Text = String.Empty
    End Sub
    Private Sub cboMachines_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMachines.SelectedIndexChanged
        'Manage the states of the add, delete and replace buttons.
        SetAddReplaceDeleteEnabled()
    End Sub
    Private Sub cboMachines_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMachines.TextChanged
        'This affects the add, delete and replace buttons.  They are enabled or disabled according to the machine entry data
        SetAddReplaceDeleteEnabled()
    End Sub
    Private Sub mnuItemRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemRemove.Click
        cboMachines.BeginUpdate()
        If cboMachines.Items.Contains(cboMachines.Text) Then cboMachines.Items.Remove(cboMachines.Text)
        ' Clearing the text also disables Add and Replace through cboMachines_TextChanged.
        cboMachines.Text = String.Empty
        cboMachines.EndUpdate()
    End Sub
    Private Sub ClearAllHistoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemClearAll.Click
        cboMachines.BeginUpdate()
        cboMachines.Items.Clear()
        cboMachines.Text = String.Empty
        cboMachines.EndUpdate()
    End Sub
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        'Add the machine to the listbox if it is not already there
        Dim MName As String = cboMachines.Text
        If MName = String.Empty Then Return
        lstMachines.BeginUpdate()
        ' FindStringExact ignores case, so a name already listed in any case is selected instead
        ' of added twice.
        If lstMachines.FindStringExact(MName) = -1 Then
            lstMachines.Items.Add(MName)
        Else
            Try
                lstMachines.SelectedIndex = lstMachines.FindStringExact(MName)
            Catch ex As Exception

            End Try
        End If
        lstMachines.EndUpdate()
        'Add the machine to the combobox history if it is not already there
        cboMachines.BeginUpdate()
        If Not cboMachines.Items.Contains(cboMachines.Text) Then cboMachines.Items.Add(cboMachines.Text)
        ' Clearing the text raises TextChanged, which disables Add and Replace until a new name is
        ' typed.
        cboMachines.Text = String.Empty
        cboMachines.Focus()
        cboMachines.EndUpdate()
		'Clear any previous status bar text
		ToolStripStatusLabel1.Text = String.Empty
	End Sub
    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        'Get out of here if an item has not been highlighted in the listbox
        If lstMachines.SelectedItems.Count = 0 Then Return
        'Replace the listbox item with the new machine if it is not already there
        Dim MName As String = cboMachines.Text
        If MName = String.Empty Then Return
        lstMachines.BeginUpdate()
        ' If the new name is already in the list, the selected row is left unchanged; the combobox
        ' is still cleared.
        If lstMachines.FindStringExact(MName) = -1 Then
            ' With several rows highlighted, SelectedIndex is the first one, so only that row is
            ' replaced.
            lstMachines.Items(lstMachines.SelectedIndex) = MName
        End If
        lstMachines.EndUpdate()
        '(the combobox history list is not disturbed)
        cboMachines.BeginUpdate()
        cboMachines.Text = String.Empty
        cboMachines.Focus()
        cboMachines.EndUpdate()
		'Clear any previous status bar text
		ToolStripStatusLabel1.Text = String.Empty
	End Sub
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        'Delete a highlighted and multi-highlighted listbox item 
        If lstMachines.SelectedItems.Count = 0 Then Return
        Dim DelList As New List(Of Integer)
        lstMachines.BeginUpdate()
        For Each index As Integer In lstMachines.SelectedIndices
            DelList.Add(index)
        Next
        DelList.Sort()
        ' Rows are removed from the highest index down so earlier removals do not shift the rest.
        ' For example, with rows 1 and 3 selected, removing 1 first would move the old row 3 to
        ' index 2.
        DelList.Reverse()
        For Each Index As Integer In DelList
            lstMachines.Items.RemoveAt(Index)
        Next
        lstMachines.SelectedItems.Clear()
        lstMachines.EndUpdate()
		'Clear any previous status bar text
		ToolStripStatusLabel1.Text = String.Empty
	End Sub
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        'Show the setup topic
        HelpManager.showHelp(1)
    End Sub
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        'Make sure everything is OK
        ToolStripStatusLabel1.Text = String.Empty
        ' WriteXML runs only after validation has copied the form into ProcServConfig.
        If ValidSelections() AndAlso ProcServConfig.WriteXML() Then ToolStripStatusLabel1.Text = "Configuration saved as the default."
    End Sub
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        If Not ValidSelections() Then Return
        If Not ProcServConfig.ConfigFileExists Then
            ' OkCancel (1) plus AbortRetryIgnore (2) gives 3, the YesNoCancel style, so the box
            ' shows Yes, No and Cancel. Yes saves first, Cancel stays in the dialog, and No starts
            ' the server without writing the file.
            Select Case MsgBox("The server initialization file does not exist.  Do you want to save this setup as the default?", CType(MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, MsgBoxStyle), "Process Server")
                Case MsgBoxResult.Yes
                    If Not ProcServConfig.WriteXML Then Return
                Case MsgBoxResult.Cancel
                    Return
            End Select
        Else
            ProcServConfig.WriteXML()
        End If
        ' OK is the only result that stops SetupFrm_FormClosing from exiting the process.
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub lstMachines_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstMachines.SelectedIndexChanged
        'Manage the states of the add, delete and replace buttons.
        SetAddReplaceDeleteEnabled()
    End Sub
    ''' <summary>
    ''' Add needs a name, Delete needs a highlighted row, and Replace needs both.
    ''' </summary>
    Private Sub SetAddReplaceDeleteEnabled()
        btnAdd.Enabled = cboMachines.Text <> String.Empty
        btnReplace.Enabled = lstMachines.SelectedItems.Count > 0 AndAlso cboMachines.Text <> String.Empty
        btnDelete.Enabled = lstMachines.SelectedItems.Count > 0
    End Sub
    ''' <summary>
    ''' Each check shows its own message and returns False at the first failure. Only when every
    ''' check passes are the form values copied into ProcServConfig, so a failed Save or Start
    ''' leaves the configuration untouched.
    ''' </summary>
    Private Function ValidSelections() As Boolean
        'Checks the validity of the form contents
        'If only certain machines can connect, then make sure that the machine names are not crap
        If rdoSelected.Checked Then
            'Make sure that each of the machines is known
            For Each MName As String In lstMachines.Items
                Try
                    ' The name is accepted if DNS resolves it, and any exception counts as an
                    ' unknown host. Each lookup runs on the UI thread.
                    Dim HostEntry As IPHostEntry = Dns.GetHostEntry(MName)
                Catch ex As Exception
                    MsgBox("The machine " & MName & " is not a known host.", MsgBoxStyle.Exclamation, "Process Server")
                    Return False
                End Try
            Next
        End If
        If chkSaveLog.Checked Then
            Try
                If Trim(txtLogFile.Text) = String.Empty Then
                    MsgBox("Please specify the log file name.", MsgBoxStyle.Exclamation, "Process Server")
                    Return False
                End If
                ' Path.GetDirectoryName gives an empty string for a bare file name and Nothing for
                ' a root such as C:\. Directory.Exists is False for both, so such entries are
                ' rejected. Invalid path characters throw and fall to the Catch below.
                If Not Directory.Exists(Path.GetDirectoryName(txtLogFile.Text)) Then
                    MsgBox("The specified log file directory does not exist.", MsgBoxStyle.Exclamation, "Process Server")
                    Return False
                End If
            Catch ex As Exception
                MsgBox("The specified log file directory does not exist.", MsgBoxStyle.Exclamation, "Process Server")
                Return False
            End Try
        End If
        Dim ExecPath As String = Trim(txtExecPath.Text)
        If ExecPath <> String.Empty Then
            If Not Directory.Exists(ExecPath) Then
                MsgBox("The folder " & txtExecPath.Text & " does not exist", MsgBoxStyle.Exclamation, "Process Server")
                Return False
            End If
            Dim CanRead As Boolean = False
            Dim CanWrite As Boolean = False
            'Do the folder's access rules allow reading and writing?
            Dim GAS As FileSystemSecurity = Nothing
            Try
                GAS = Directory.GetAccessControl(ExecPath)
            Catch ex As PlatformNotSupportedException
                ' Where the platform keeps no access rules (Mono), reading and writing are tried.
                Try
                    Directory.GetFiles(ExecPath) : CanRead = True
                    Dim TestFile As String = Path.Combine(ExecPath, Path.GetRandomFileName())
                    File.WriteAllText(TestFile, String.Empty) : File.Delete(TestFile) : CanWrite = True
                Catch
                End Try
            End Try
            ' Both explicit and inherited rules are read, with accounts as security identifiers.
            If GAS IsNot Nothing Then
                Dim Account As WindowsIdentity = WindowsIdentity.GetCurrent()
                For Each FSAR As FileSystemAccessRule In GAS.GetAccessRules(True, True, GetType(SecurityIdentifier))
                    ' A rule counts only when it allows the user or one of the user's groups. Its rights
                    ' are flags, so FullControl and Modify give both, ReadAndExecute gives reading.
                    ' Both read and write must be found among the Allow rules.
                    If FSAR.AccessControlType.CompareTo(AccessControlType.Allow) = 0 AndAlso _
                            (FSAR.IdentityReference.Equals(Account.User) OrElse Account.Groups.Contains(FSAR.IdentityReference)) Then
                        If (FSAR.FileSystemRights And FileSystemRights.ReadData) = FileSystemRights.ReadData Then CanRead = True
                        If (FSAR.FileSystemRights And FileSystemRights.Write) = FileSystemRights.Write Then CanWrite = True
                    End If
                Next
            End If
            If CanRead = False Then
                MsgBox("You do not have permissions to read the folder " & ExecPath & ".", MsgBoxStyle.Critical, "Process Server")
                Return False
            ElseIf CanWrite = False Then
                MsgBox("You do not have permissions to write to the folder " & ExecPath & ".", MsgBoxStyle.Critical, "Process Server")
                Return False
            End If
        Else
            ' The execution folder is required; an empty or blank entry always fails validation.
            MsgBox("Please enter the execution directory.", MsgBoxStyle.Critical, "Process Server")
            Return False
        End If
        If rdoAll.Checked Then
            ' This confirmation is asked on every Save and every Start while all machines are
            ' allowed.
            If MsgBox("Any machine will be able to connect to this machine and make runs.  This is a possible security risk." & vbCrLf & vbCrLf & "Do you want to continue?", CType(MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, MsgBoxStyle), "Process Server") = MsgBoxResult.No Then Return False
        Else
            If lstMachines.Items.Count = 0 Then
                MsgBox("Please enter the machines that will be able to connect to this server.", MsgBoxStyle.Exclamation, "Process Server")
                Return False
            End If
        End If
        'Assuming there is data, write the changes to the server collections
        UpdateConfigFromForm()
        Return True
    End Function
    Private Sub Initialize()
        ' NumericUpDown throws if the stored value is outside its limits: 1001 to 65535 for the
        ' port, 1 to 1000 for retries.
        numPort.Value = ProcServConfig.Port
        numRetry.Value = ProcServConfig.RetryCount
        chkSaveLog.Checked = ProcServConfig.SaveLog
        txtLogFile.Text = ProcServConfig.LogFileName
        txtExecPath.Text = ProcServConfig.ExecutionPath
        ' Radio buttons in one group box uncheck each other. Checking rdoSelected here unchecks
        ' rdoAll and runs rdoAll_CheckedChanged, which enables the machine controls.
        rdoSelected.Checked = Not ProcServConfig.ConnectFromAll
        rdoAll.Checked = ProcServConfig.ConnectFromAll
        lstMachines.BeginUpdate()
        For Each AllowMachine As String In ProcServConfig.SelectedMachines
            lstMachines.Items.Add(AllowMachine)
        Next
        lstMachines.EndUpdate()
        cboMachines.BeginUpdate()
        For Each Machine As String In ProcServConfig.MachineHistory
            cboMachines.Items.Add(Machine)
        Next
        cboMachines.EndUpdate()
    End Sub
    Private Sub UpdateConfigFromForm()
        'This is called from the ValidSelections() method, so everything is assumed to be valid
        ProcServConfig.Port = numPort.Value
        ProcServConfig.RetryCount = numRetry.Value
        ProcServConfig.SaveLog = chkSaveLog.Checked
        ProcServConfig.LogFileName = txtLogFile.Text
        ProcServConfig.ExecutionPath = txtExecPath.Text
        ProcServConfig.ConnectFromAll = rdoAll.Checked
        ' The allowed list is rebuilt from the listbox, so removed machines do not survive a save.
        ProcServConfig.ClearAllMachines()
        For Each MachineName As String In lstMachines.Items
            ProcServConfig.AddMachine(MachineName)
        Next
        For Each MachineName As String In cboMachines.Items
            ProcServConfig.AddMachineHistory(MachineName)
        Next
    End Sub
    Private Sub SetupFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closing any other way than through Start ends the whole process, not just the dialog.
        ' This covers the title-bar close button and File > Exit.
        If DialogResult <> Windows.Forms.DialogResult.OK Then Environment.Exit(0)
    End Sub

	''' <summary>
	''' Any edit clears the "Configuration saved" status so it never describes changed settings.
	''' </summary>
	Private Sub txtBox_TextChanged(sender As Object, e As EventArgs) Handles txtLogFile.TextChanged, txtExecPath.TextChanged
		ToolStripStatusLabel1.Text = String.Empty
	End Sub

	Private Sub numUpDown_ValueChanged(sender As Object, e As EventArgs) Handles numPort.ValueChanged, numRetry.ValueChanged
		ToolStripStatusLabel1.Text = String.Empty
	End Sub

End Class
