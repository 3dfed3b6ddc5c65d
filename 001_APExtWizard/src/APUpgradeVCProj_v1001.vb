' Searches a chosen folder tree for .vcproj files on a background thread, lists them, and upgrades
' the selected or all listed projects on a second background thread. Changing the path or the
' folder filters restarts the search. Worker threads read control values through Invoke-based
' getters and post results back with BeginInvoke, so every control update happens on the UI
' thread. Search results are applied only if the thread that produced them is still
' MySearchThread. For an upgrade, options go into the upgrade manager's shared settings, the
' chosen rows are copied into MyProjectList, and the form stays locked until FinishUpgrade unlocks
' it.
Imports System.IO
Imports Dalrinor.ZalvaNexAP.Common

Public Class APUpgradeVCProj_v1001
#Region "Class Variables"
    ''' <summary>
    ''' Prefix for the progress text shown in lblInfo while directories are scanned.
    ''' </summary>
    Private Const SearchText As String = "Searching: "
    ''' <summary>
    ''' These three substrings are matched case-sensitively against a full directory path to decide
    ''' whether that directory's .vcproj files are listed when the matching checkbox is on.
    ''' </summary>
    Private Const USER_EXT As String = "userext"
    Private Const CUST_EXT As String = "custext"
    Private Const ASI_EXT As String = "asiext"
    ''' <summary>
    ''' Current search worker, or Nothing when no search is running; FinishSearchIfCurrent compares
    ''' against it to drop results from a search that has been replaced.
    ''' </summary>
    Private MySearchThread As Threading.Thread = Nothing
    ''' <summary>
    ''' Non-Nothing while an upgrade runs, which blocks a second upgrade and suspends selection
    ''' handling until FinishUpgrade clears it.
    ''' </summary>
    Private MyUpgradeThread As Threading.Thread = Nothing
    ''' <summary>
    ''' Projects queued for upgrade; filled on the UI thread by BuildProjectList and handed to the
    ''' upgrade thread by UpgradeProjectList.
    ''' </summary>
    Private MyProjectList As New ArrayList
    ''' <summary>
    ''' Row payload holding display name, full path and the row index at the time it was added;
    ''' UpdateUpgradeStatus uses that index to find the row, so it only matches while the list has
    ''' not been rebuilt.
    ''' </summary>
    Private Class ProjectFile
        Private MyFileName As String
        Private MyName As String
        Private MyIndex As Integer
        Sub New(ByVal theName As String, ByVal theFileName As String, ByVal Index As Integer)
            MyName = theName
            MyFileName = theFileName
            MyIndex = Index
        End Sub
        Public Overrides Function ToString() As String
            Return MyName
        End Function
        ReadOnly Property FileName() As String
            Get
                Return MyFileName
            End Get
        End Property
        ReadOnly Property Index() As Integer
            Get
                Return MyIndex
            End Get
        End Property
    End Class
#End Region

#Region "Constructor"
    Public Sub New()
        InitializeComponent()
        ' The handle is created here so the search thread can marshal its calls to the UI thread.
        Dim formHandle As IntPtr = Me.Handle
        fbdPath.Description = "Select the ZalvaNex AP Extension Project Path."
        ' Setting Text to a different value raises TextChanged, which starts the first search.
        txtPath.Text = APEnvironment.ASIEnvVar
    End Sub
#End Region

#Region "Form Control Changed"
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' The dialog opens at the current path; accepting it changes txtPath and so restarts the
        ' search through TextChanged.
        fbdPath.SelectedPath = txtPath.Text
        If fbdPath.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtPath.Text = fbdPath.SelectedPath
        End If
    End Sub
    ''' <summary>
    ''' Every edit of the path, including each keystroke, aborts the running search and starts a new
    ''' one.
    ''' </summary>
    Private Sub txtPath_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPath.TextChanged
        StartProjectSearchThread()
    End Sub
    ''' <summary>
    ''' Both upgrade buttons share this handler. The UI is locked and the list built before the
    ''' thread starts, so the worker reads a settled queue and the user cannot change options
    ''' mid-run.
    ''' </summary>
    Private Sub btnUpgrade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpgrade.Click, btnUpgradeAll.Click
        LockoutChanges()
        APExtensionUpgradeMgr_v1001.CreateBackup = chkBackup.Checked
        APExtensionUpgradeMgr_v1001.IncludeWin32 = chkWin32.Checked
        APExtensionUpgradeMgr_v1001.IncludeX64 = chkx64.Checked

        'Indicate which projects to upgrade
        BuildProjectList(sender Is btnUpgradeAll)

        'Kick off upgrade thread
        StartProjectUpgradeThread()
    End Sub
    Private Sub btnInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfo.Click
        APUpgradeVCProjInfo_v1001.ShowConvertProjInfo()
    End Sub
    Private Sub lstProject_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstProject.SelectedIndexChanged
        ' During an upgrade the buttons stay as LockoutChanges left them, whatever the selection.
        If Not IsNothing(MyUpgradeThread) Then Exit Sub

        'Upgrade button should only be available if items are selected
        btnUpgrade.Enabled = lstProject.SelectedItems.Count > 0

        ' The full path is shown only for a single selected row; zero or several rows clear the
        ' label.
        If lstProject.SelectedItems.Count = 1 Then
            Dim theProject As ProjectFile = CType(lstProject.SelectedItems(0).Tag, ProjectFile)
            lblInfo.Text = theProject.FileName
        Else
            lblInfo.Text = String.Empty
        End If
    End Sub
    ''' <summary>
    ''' Shared by all four filter checkboxes. "All directories" overrides the three path filters, so
    ''' they are disabled while it is checked.
    ''' </summary>
    Private Sub chkAllDirs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllDirs.CheckedChanged, chkASIExt.CheckedChanged, chkUserExt.CheckedChanged, chkCustExt.CheckedChanged
        chkCustExt.Enabled = Not chkAllDirs.Checked
        chkUserExt.Enabled = Not chkAllDirs.Checked
        chkASIExt.Enabled = Not chkAllDirs.Checked

        'Kick off file search thread (if not already running)
        StartProjectSearchThread()
    End Sub
    ''' <summary>
    ''' With chkx64_CheckedChanged this keeps at least one platform checked: clearing Win32 checks
    ''' x64, and clearing x64 checks Win32.
    ''' </summary>
    Private Sub chkWin32_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWin32.CheckedChanged
        If chkWin32.Checked = False Then chkx64.Checked = True
    End Sub
    Private Sub chkx64_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkx64.CheckedChanged
        If chkx64.Checked = False Then chkWin32.Checked = True
    End Sub
#End Region

#Region "Search Thread"
    ''' <summary>
    ''' Aborts any running search and clears the list. If the trimmed path does not exist, it
    ''' returns with an empty list and Upgrade All disabled.
    ''' </summary>
    Private Sub StartProjectSearchThread()
        'Kill existing Thread (if already running)
        Try
            If Not IsNothing(MySearchThread) Then
                MySearchThread.Abort()
            End If
        Catch ex As Exception
            'Ignore errors 
        End Try
        ' Once the reference is cleared, any results the aborted thread still posts fail the
        ' identity check in FinishSearchIfCurrent.
        MySearchThread = Nothing

        'Lockout upgrade all when list refreshes
        btnUpgradeAll.Enabled = False

        'Reset project list
        lstProject.BeginUpdate()
        lstProject.Items.Clear()
        lstProject.EndUpdate()

        'If path is not valid don't start thread
        If Not Directory.Exists(SearchPath) Then Exit Sub

        ' Shows the root path as progress before any directory is scanned.
        UpdateSearchProgress(txtPath.Text)

        ' Pending messages, such as further keystrokes, run here, so this method can be re-entered
        ' before it continues.
        Application.DoEvents()

        ' A call made during DoEvents has already started a search for the current path.
        If Not IsNothing(MySearchThread) Then Exit Sub

        MySearchThread = New Threading.Thread(AddressOf ProjectFilesSearch)
        ' A background thread does not keep the process alive if the form closes mid-search.
        MySearchThread.IsBackground = True
        MySearchThread.Start()
    End Sub
    ''' <summary>
    ''' Runs on the search thread. The filter getters each marshal to the UI thread and are
    ''' evaluated once, when the arguments are built. An abort ends silently, while other errors
    ''' show a message box from this thread and leave the list empty.
    ''' </summary>
    Private Sub ProjectFilesSearch()
        Try
            Dim DirCount As Long = 0
            Dim theList As New ArrayList
            GetProjectFilesFromPath(SearchPath, theList, DirCount, IncludeAllSubDirs, IncludeCustExt, IncludeUserExt, IncludeASIExt)
            ' The thread passes itself so the UI thread can tell whether this search is still the
            ' current one.
            FinishSearchIfCurrent(theList, Threading.Thread.CurrentThread)
        Catch ex As Exception
            If Not TypeOf (ex) Is Threading.ThreadAbortException Then
                MsgBox(ex.Message, MsgBoxStyle.Critical, "AP Extension Upgrade Wizard")
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Depth-first walk: subdirectories are scanned before the current directory's files are added,
    ''' so deeper projects come before their parent's. Returns at once when no filter is on. Paths
    ''' starting with the Windows directory, compared case-insensitively, are skipped along with
    ''' their subtrees. theList and DirCount are shared across the whole recursion.
    ''' </summary>
    Private Sub GetProjectFilesFromPath(ByVal thePath As String, ByRef theList As ArrayList, ByRef DirCount As Long, ByVal AllDirs As Boolean, ByVal CustExt As Boolean, ByVal UserExt As Boolean, ByVal ASIExt As Boolean)
        If AllDirs = False AndAlso CustExt = False AndAlso UserExt = False AndAlso ASIExt = False Then Exit Sub

        'Look for vcproj files
        If Directory.Exists(thePath) AndAlso Not thePath.ToLower.StartsWith(Directories.WINDOWS_DIR.ToLower) Then
            'Do recursive call on all directories
            For Each SubDir As String In Directory.GetDirectories(thePath)
                ' A failure in one subdirectory, such as denied access, skips only that subtree.
                Try
                    GetProjectFilesFromPath(SubDir, theList, DirCount, AllDirs, CustExt, UserExt, ASIExt)

                    ' DirCount counts subdirectories across the whole walk; at counts 20, 40, 60
                    ' and so on, progress reports the parent being scanned.
                    DirCount += 1
                    If DirCount Mod 20 = 0 Then UpdateSearchProgress(thePath)
                Catch ex As Exception
                    'Do not blow out on error.
                End Try
            Next

            'Display vcproj files that are in right path (if enabled)
            If AllDirs OrElse (CustExt AndAlso thePath.IndexOf(CUST_EXT) > 0) OrElse (UserExt AndAlso thePath.IndexOf(USER_EXT) > 0) OrElse (ASIExt AndAlso thePath.IndexOf(ASI_EXT) > 0) Then
                ' The filter needs IndexOf > 0, so a match at position 0 does not count. Any path
                ' containing the substring matches, which includes subfolders of a custext folder.
                ' Matching is case-sensitive, so "CustExt" does not match.
                Dim FileList() As String = Directory.GetFiles(thePath, "*.vcproj")
                For Each File As String In FileList
                    ' EndsWith is case-sensitive, so a file named with ".VCPROJ" can be returned
                    ' by GetFiles but is then dropped here.
                    If File.EndsWith(".vcproj") Then
                        theList.Add(File)
                    End If
                Next
            End If
        End If
    End Sub
    Private Delegate Sub UpdateSearchProgressDelegate(ByVal theSubDir As String)
    ''' <summary>
    ''' BeginInvoke posts without waiting, so progress updates do not stall the search.
    ''' </summary>
    Private Sub UpdateSearchProgress(ByVal theSubDir As String)
        If Me.InvokeRequired Then
            Static DoInvoke As New UpdateSearchProgressDelegate(AddressOf UpdateSearchProgress)
            Me.BeginInvoke(DoInvoke, New Object() {theSubDir})
        Else
            lblInfo.Text = SearchText & theSubDir
        End If
    End Sub
    Private Delegate Sub FinishSearchDelegate(ByVal theList As ArrayList)
    ''' <summary>
    ''' On the UI thread, the list is filled and MySearchThread is cleared so the next change starts
    ''' fresh. Each row's index is the item count before it is added: the third file gets index 2.
    ''' </summary>
    Private Sub FinishSearch(ByVal theList As ArrayList)
        If Me.InvokeRequired Then
            Static DoInvoke As New FinishSearchDelegate(AddressOf FinishSearch)
            Me.BeginInvoke(DoInvoke, New Object() {theList})
        Else
            'Add list to listview
            lstProject.BeginUpdate()
            For Each project As String In theList
                Dim theProject As New ProjectFile(Path.GetFileName(project), project, lstProject.Items.Count)
                Dim lvi As New ListViewItem(theProject.ToString)
                ' Empty second column that UpdateUpgradeStatus later fills through SubItems(1).
                lvi.SubItems.Add(String.Empty)
                lvi.Tag = theProject
                lstProject.Items.Add(lvi)
            Next

            'Set the width based on the text size after all the values have been added
            For i As Integer = 0 To lstProject.Columns.Count - 1
                lstProject.Columns(i).Width = -2
            Next
            lstProject.EndUpdate()

            ' An empty result keeps Upgrade All disabled and tells the user nothing was found.
            If lstProject.Items.Count > 0 Then
                lblInfo.Text = String.Empty
                btnUpgradeAll.Enabled = True
            Else
                lblInfo.Text = "No Projects Found."
                btnUpgradeAll.Enabled = False
            End If

            'Reset search thread
            MySearchThread = Nothing
        End If
    End Sub
    Private Delegate Sub FinishSearchIfCurrentDelegate(ByVal theList As ArrayList, ByVal theThread As Threading.Thread)
    ''' <summary>
    ''' The check runs only after marshalling, on the UI thread where StartProjectSearchThread and
    ''' FinishSearch write MySearchThread, so comparison and writes cannot interleave.
    ''' </summary>
    Private Sub FinishSearchIfCurrent(ByVal theList As ArrayList, ByVal theThread As Threading.Thread)
        If Me.InvokeRequired Then
            Me.BeginInvoke(New FinishSearchIfCurrentDelegate(AddressOf FinishSearchIfCurrent), New Object() {theList, theThread})
        ElseIf theThread Is MySearchThread Then
            FinishSearch(theList)
        End If
    End Sub
    Private Delegate Function GetString() As String
    ''' <summary>
    ''' Called from the worker, this blocks on Invoke until the UI thread returns the trimmed path.
    ''' StartProjectSearchThread uses the same value for its existence check.
    ''' </summary>
    Private Function SearchPath() As String
        If Me.InvokeRequired Then
            Dim DoInvoke As New GetString(AddressOf SearchPath)
            Return CType(Me.Invoke(DoInvoke), String)
        Else
            Return Trim(txtPath.Text)
        End If
    End Function
    Private Delegate Function GetBoolean() As Boolean
    ''' <summary>
    ''' This getter and the three below use the same pattern as SearchPath, reading a checkbox on
    ''' the UI thread and blocking the caller until it answers.
    ''' </summary>
    Private Function IncludeASIExt() As Boolean
        If Me.InvokeRequired Then
            Dim DoInvoke As New GetBoolean(AddressOf IncludeASIExt)
            Return CType(Me.Invoke(DoInvoke), Boolean)
        Else
            Return chkASIExt.Checked
        End If
    End Function
    Private Function IncludeUserExt() As Boolean
        If Me.InvokeRequired Then
            Dim DoInvoke As New GetBoolean(AddressOf IncludeUserExt)
            Return CType(Me.Invoke(DoInvoke), Boolean)
        Else
            Return chkUserExt.Checked
        End If
    End Function
    Private Function IncludeCustExt() As Boolean
        If Me.InvokeRequired Then
            Dim DoInvoke As New GetBoolean(AddressOf IncludeCustExt)
            Return CType(Me.Invoke(DoInvoke), Boolean)
        Else
            Return chkCustExt.Checked
        End If
    End Function
    Private Function IncludeAllSubDirs() As Boolean
        If Me.InvokeRequired Then
            Dim DoInvoke As New GetBoolean(AddressOf IncludeAllSubDirs)
            Return CType(Me.Invoke(DoInvoke), Boolean)
        Else
            Return chkAllDirs.Checked
        End If
    End Function
#End Region

#Region "Upgrade Thread"
    Private Sub StartProjectUpgradeThread()
        ' A second request is ignored while an upgrade is running.
        If Not IsNothing(MyUpgradeThread) Then Exit Sub
        MyUpgradeThread = New Threading.Thread(AddressOf UpgradeProjectFiles)
        MyUpgradeThread.IsBackground = True
        MyUpgradeThread.Start()
    End Sub
    ''' <summary>
    ''' For each queued project, upgrades the project file and, when the manager's UpgradeSLN flag
    ''' is set, its solution file, then posts the status to the row. FinishUpgrade runs after normal
    ''' completion or after a non-abort error, so the form unlocks either way. An error stops the
    ''' remaining projects.
    ''' </summary>
    Private Sub UpgradeProjectFiles()
        Try
            Dim UpgradeStatus As String = String.Empty
            Dim theList As ArrayList = UpgradeProjectList()
            For Each theProject As ProjectFile In theList
                UpgradeStatus = APExtensionUpgradeMgr_v1001.UpgradeAPExtensionProjectFile(theProject.FileName)
                If APExtensionUpgradeMgr_v1001.UpgradeSLN Then
                    APExtensionUpgradeMgr_v1001.UpgradeAPExtensionSolutionFile(theProject.FileName)
                End If
                UpdateUpgradeStatus(UpgradeStatus, theProject.Index)
            Next
            FinishUpgrade()
        Catch ex As Exception
            If Not TypeOf (ex) Is Threading.ThreadAbortException Then
                MsgBox(ex.Message, MsgBoxStyle.Critical, "AP Extension Upgrade Wizard")
                FinishUpgrade()
            End If
        End Try
    End Sub
    Private Delegate Sub UpdateUpgradeStatusDelegate(ByVal theStatus As String, ByVal Index As Integer)
    Private Sub UpdateUpgradeStatus(ByVal theStatus As String, ByVal Index As Integer)
        ' Marshalled through lstProject rather than the form. The index check drops a status whose
        ' row no longer exists.
        If lstProject.InvokeRequired Then
            Static DoInvoke As New UpdateUpgradeStatusDelegate(AddressOf UpdateUpgradeStatus)
            lstProject.BeginInvoke(DoInvoke, New Object() {theStatus, Index})
        ElseIf Index < lstProject.Items.Count Then
            lstProject.Items(Index).SubItems(1).Text = theStatus
        End If
    End Sub
    Private Delegate Sub FinishUpgradeDelegate()
    ''' <summary>
    ''' MyUpgradeThread is cleared before the selection is cleared, so the SelectedIndexChanged that
    ''' follows runs normally and resets btnUpgrade and lblInfo.
    ''' </summary>
    Private Sub FinishUpgrade()
        If Me.InvokeRequired Then
            Static DoInvoke As New FinishUpgradeDelegate(AddressOf FinishUpgrade)
            Me.BeginInvoke(DoInvoke)
        Else
            AllowChanges()

            'Reset upgrade thread
            MyUpgradeThread = Nothing

            lstProject.SelectedItems.Clear()

            'Set the width based on the text size after all the values have been added
            For i As Integer = 0 To lstProject.Columns.Count - 1
                lstProject.Columns(i).Width = -2
            Next
        End If
    End Sub
    Private Delegate Function GetList() As ArrayList
    Private Function UpgradeProjectList() As ArrayList
        If Me.InvokeRequired Then
            Dim DoInvoke As New GetList(AddressOf UpgradeProjectList)
            Return CType(Me.Invoke(DoInvoke), ArrayList)
        Else
            ' Returns the MyProjectList instance itself, fetched through the UI thread.
            Return MyProjectList
        End If
    End Function
    ''' <summary>
    ''' Rebuilt under a lock on the list. Queue order follows the ListView's item or selection
    ''' order.
    ''' </summary>
    Private Sub BuildProjectList(ByVal AllProjects As Boolean)
        SyncLock MyProjectList
            MyProjectList.Clear()
            If AllProjects Then
                For Each lvi As ListViewItem In lstProject.Items
                    Dim theProject As ProjectFile = CType(lvi.Tag, ProjectFile)
                    MyProjectList.Add(theProject)
                Next
            Else
                For Each lvi As ListViewItem In lstProject.SelectedItems
                    Dim theProject As ProjectFile = CType(lvi.Tag, ProjectFile)
                    MyProjectList.Add(theProject)
                Next
            End If
        End SyncLock
    End Sub
#End Region

#Region "Form Utility Methods"
    ''' <summary>
    ''' Disables everything that could restart the search or change upgrade options during a run;
    ''' the path box is made read-only rather than disabled.
    ''' </summary>
    Private Sub LockoutChanges()
        btnUpgrade.Enabled = False
        btnUpgradeAll.Enabled = False
        btnBrowse.Enabled = False
        txtPath.ReadOnly = True
        chkWin32.Enabled = False
        chkx64.Enabled = False
        chkBackup.Enabled = False
        chkAllDirs.Enabled = False
        chkCustExt.Enabled = False
        chkUserExt.Enabled = False
        chkASIExt.Enabled = False
    End Sub
    ''' <summary>
    ''' Restores the controls and reapplies the rule that the three path filters are disabled while
    ''' all directories is checked.
    ''' </summary>
    Private Sub AllowChanges()
        btnUpgrade.Enabled = lstProject.SelectedItems.Count > 0
        btnUpgradeAll.Enabled = lstProject.Items.Count > 0
        btnBrowse.Enabled = True
        txtPath.ReadOnly = False
        chkWin32.Enabled = True
        chkx64.Enabled = True
        chkBackup.Enabled = True
        chkAllDirs.Enabled = True
        chkCustExt.Enabled = Not chkAllDirs.Checked
        chkUserExt.Enabled = Not chkAllDirs.Checked
        chkASIExt.Enabled = Not chkAllDirs.Checked
    End Sub
#End Region

End Class
