Public Class APConvertProj_v93

    ''' <summary>
    ''' One found project: display name, full path, and the row index it was given in lstProject,
    ''' which the upgrade uses to write its status back.
    ''' </summary>
    Private Class ProjectFile
        Private MyFileName As String
        Private MyName As String
        Private MyIndex As Integer

        Public Sub New(ByVal theName As String, ByVal theFileName As String, ByVal Index As Integer)
            MyBase.New()
            MyName = theName
            MyFileName = theFileName
            MyIndex = Index
        End Sub

        Public Overrides Function ToString() As String
            Return MyName
        End Function

        Public ReadOnly Property FileName() As String
            Get
                Return MyFileName
            End Get
        End Property

        Public ReadOnly Property Index() As Integer
            Get
                Return MyIndex
            End Get
        End Property
    End Class

    Private Const SearchText As String = "Searching: "
    Private Const USER_EXT As String = "userext"
    Private Const CUST_EXT As String = "custext"
    Private Const ASI_EXT As String = "asiext"
    Private MySearchThread As System.Threading.Thread = Nothing
    Private MyUpgradeThread As System.Threading.Thread = Nothing
    Private MyProjectList As New System.Collections.ArrayList


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        ' The handle is created here so the search thread can marshal its calls to the UI thread.
        Dim formHandle As IntPtr = Me.Handle
        Me.fbdPath.Description = "Select the ZalvaNex AP Extension Project Path."
        ' Assigning Text raises TextChanged, so a search starts as soon as the form is built.
        Me.txtPath.Text = Dalrinor.ZalvaNexAP.Common.APEnvironment.ASIEnvVar

    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        fbdPath.SelectedPath = txtPath.Text
        If (fbdPath.ShowDialog = DialogResult.OK) Then
            ' Assigning the text restarts the search through TextChanged. Choosing the same folder
            ' does not change the text and so starts no new search.
            txtPath.Text = fbdPath.SelectedPath
        End If
    End Sub

    Private Sub txtPath_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPath.TextChanged
        ' Every change to the path, including each keystroke, aborts the current search and starts
        ' another.
        StartProjectSearchThread()
    End Sub

    '**************************************************************************
    ' Upgrades all Or only selected project.
    '**************************************************************************
    Private Sub btnUpgrade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpgrade.Click, btnUpgradeAll.Click
        ' The UI is locked before the list is built so the path and buttons cannot change while
        ' the queue is taken and the thread starts.
        LockoutChanges()
        ' Both buttons share this handler; the sender decides whether all rows or only selected
        ' rows are queued.
        BuildProjectList(sender Is btnUpgradeAll)
        StartProjectUpgradeThread()
    End Sub

    Private Sub btnInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfo.Click
        APConvertProjInfo_v93.ShowConvertProjInfo()
    End Sub

    '**************************************************************************
    ' Changes the enabled status of the Upgrade button using the selection
    ' status of the list of projects.  Also changes the information displayed.
    '**************************************************************************
    Private Sub lstProject_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstProject.SelectedIndexChanged
        Dim aProject As ProjectFile

        ' While an upgrade runs, selection changes must not re-enable Upgrade, which
        ' LockoutChanges turned off.
        If IsNothing(MyUpgradeThread) Then
            'ENABLE or DISABLE the UPGRADE BUTTON
            btnUpgrade.Enabled = (lstProject.SelectedItems.Count > 0)
            ' The full path is shown only when exactly one project is selected.
            If lstProject.SelectedItems.Count = 1 Then
                'GET THE SELECTED ITEM OBJECT
                aProject = CType(lstProject.SelectedItems.Item(0).Tag, ProjectFile)
                'SET THE STATUS LABEL
                lblInfo.Text = aProject.FileName
            Else
                'SET THE STATUS LABEL
                lblInfo.Text = String.Empty
            End If
        End If
    End Sub

    Private Sub chkAllDirs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllDirs.CheckedChanged, chkCustExt.CheckedChanged, chkUserExt.CheckedChanged, chkASIExt.CheckedChanged
        ' With All Sub Directories checked the three name filters are ignored by the search, so
        ' they are disabled. Any change here restarts the search.
        chkCustExt.Enabled = Not chkAllDirs.Checked
        chkUserExt.Enabled = Not chkAllDirs.Checked
        chkASIExt.Enabled = Not chkAllDirs.Checked

        StartProjectSearchThread()
    End Sub

    Private Sub StartProjectSearchThread()
        Try
            ' Abort raises ThreadAbortException in the old search, which ProjectFilesSearch
            ' ignores, so only the newest search fills the list.
            If Not IsNothing(MySearchThread) Then MySearchThread.Abort()
        Catch ex As Exception
            'DON'T CARE IF WE CAUSE AN EXCEPTION HERE...
        End Try
        MySearchThread = Nothing
        'DISABLE THE UPGRADE ALL BUTTON
        btnUpgradeAll.Enabled = False
        'RESET LIST CONTENT
        lstProject.BeginUpdate()
        ' Old results are cleared before the new search so the list never mixes two paths.
        lstProject.Items.Clear()
        lstProject.EndUpdate()
        'START NEW SEARCH THREAD
        If System.IO.Directory.Exists(SearchPath()) Then
            UpdateSearchProgress(Me.txtPath.Text)
            ' Lets the "Searching:" label paint before the thread starts.
            System.Windows.Forms.Application.DoEvents()

            MySearchThread = New System.Threading.Thread(AddressOf ProjectFilesSearch)
            ' A background thread does not keep the process alive after the form closes.
            MySearchThread.IsBackground = True
            MySearchThread.Start()
        End If
    End Sub

    '**************************************************************************
    ' Searches the folders below the selected path for Projects.
    ' This method asynchronously upates the list of Projects and is
    ' run on a background thread.
    '**************************************************************************
    Private Sub ProjectFilesSearch()
        Try
            'DECLARE - the number of directories read
            Dim DirCount As Long = 0
            'DECLARE - the project file list
            Dim ProjectFiles As New System.Collections.ArrayList
            'DECIDE - wheter we want to search all dirs or not
            GetProjectFilesFromPath(SearchPath, ProjectFiles, DirCount, _
                IncludeAllSubDirs, IncludeCustExt, IncludeUserExt, IncludeASIExt)
            'CALL - the finish assynchronously, so the UI is updated
            FinishSearchIfCurrent(ProjectFiles, System.Threading.Thread.CurrentThread)
        Catch ex As Exception
            ' An abort from a newer search ends up here and is ignored. Other errors are shown
            ' from this background thread.
            If TypeOf (ex) Is System.Threading.ThreadAbortException Then
                'DON'T CARE ABOUT THIS ONE, CAUSE IT ONLY MEANS THAT WE
                'ARE BEING TERMINATED...
            Else
                MsgBox(ex.Message, MsgBoxStyle.Critical, "AP Extension Upgrade Wizard")
            End If
        End Try
    End Sub

    '**************************************************************************
    ' searches a path for project files.
    '**************************************************************************
    Private Sub GetProjectFilesFromPath(ByVal thePath As String, _
            ByRef theList As System.Collections.ArrayList, _
            ByRef DirCount As Long, _
            ByVal AllDirs As Boolean, _
            ByVal CustExt As Boolean, _
            ByVal UserExt As Boolean, _
            ByVal ASIExt As Boolean)

        Dim SubPath As String
        Dim aDirList() As String
        Dim aFileList() As String
        Dim aFileName As String

        ' With no filter checked nothing is searched, the list stays empty and "No Projects
        ' Found." is shown.
        If (Not AllDirs) AndAlso (Not CustExt) AndAlso (Not UserExt) _
                AndAlso (Not ASIExt) Then Return

        'VERIFICATION - if the path exists
        If System.IO.Directory.Exists(thePath) Then
            'VERIFICATION - if we are not looking at the Windows folder tree
            If Not thePath.ToLower.StartsWith(Directories.WINDOWS_DIR.ToLower) Then
                'FOR - all of the directories in this folder
                aDirList = System.IO.Directory.GetDirectories(thePath)
                ' Subfolders are searched before this folder's own files, so projects in deeper
                ' folders come earlier in the list.
                For Each SubPath In aDirList
                    ' A subfolder that throws, such as one that denies access, is skipped along
                    ' with its count, and its siblings are still searched.
                    Try
                        'SEARCH - each subfolder for projects
                        GetProjectFilesFromPath(SubPath, theList, DirCount, AllDirs, _
                            CustExt, UserExt, ASIExt)
                        'INCREMENT - the number of diretories searched...
                        DirCount += 1
                        'VERIFICATION - flush the directory display every 20 times
                        If DirCount Mod 20 = 0 Then
                            'FLUSH - the directory display
                            UpdateSearchProgress(thePath)
                        End If
                    Catch ex As Exception
                        'DON'T CARE IF WE CAUSED AN EXCEPTION, WE CAN BE PAST ANY
                        'LOCKED SYSTEM FILES.
                    End Try
                Next
                'VERIFICATION - can we check in this directory
                If AllDirs OrElse (CustExt AndAlso thePath.IndexOf(CUST_EXT) > 0 OrElse _
                                   (UserExt AndAlso thePath.IndexOf(USER_EXT) > 0) OrElse _
                                   (ASIExt AndAlso thePath.IndexOf(ASI_EXT) > 0)) Then
                    'GET - the list of project files and add them to the list
                    aFileList = System.IO.Directory.GetFiles(thePath, "*.vcproj")
                    For Each aFileName In aFileList
                        ' EndsWith is case-sensitive, so only names ending in lowercase ".vcproj"
                        ' are kept from what the GetFiles pattern returns.
                        If aFileName.EndsWith(".vcproj") Then theList.Add(aFileName)
                    Next
                End If
            End If
        End If
    End Sub

    '**************************************************************************
    ' invokes if getting information from a separate thread so we can
    ' safely access the UI.
    '**************************************************************************
    Private Delegate Sub UpdateSearchProgressDelegate(ByVal theSubDir As String)
    Private Sub UpdateSearchProgress(ByVal theSubDir As String)
        'VERIFICATION - if we need need to make a thread safe call back to the UI
        If Me.InvokeRequired Then
            ' The delegate is created once and reused. BeginInvoke does not wait, so the search is
            ' not held up by painting.
            Static aUpdateSearchProgress As New UpdateSearchProgressDelegate(AddressOf UpdateSearchProgress)
            'CALL - the safe routine.
            Me.BeginInvoke(aUpdateSearchProgress, theSubDir)
        Else
            lblInfo.Text = (SearchText + theSubDir)
        End If
    End Sub

    Private Delegate Sub FinishSearchDelegate(ByVal theList As ArrayList)
    Private Sub FinishSearch(ByVal theList As System.Collections.ArrayList)
        Dim aFileName As String
        Dim aLVI As System.Windows.Forms.ListViewItem
        Dim ProjFile As ProjectFile
        Dim i As Integer

        'VERIFICATION - if we need need to make a thread safe call back to the UI
        If Me.InvokeRequired Then
            Static aFinishSearch As New FinishSearchDelegate(AddressOf FinishSearch)
            'CALL - the safe routine.
            Me.BeginInvoke(aFinishSearch, theList)
        Else
            'LOCK - the list
            lstProject.BeginUpdate()
            'ADD - each item in the list
            For Each aFileName In theList
                'CREATE - a new project file object
                ProjFile = New ProjectFile(System.IO.Path.GetFileName(aFileName), aFileName, lstProject.Items.Count)
                'CREATE - a new item to add to the list
                aLVI = New System.Windows.Forms.ListViewItem(ProjFile.ToString)
                ' The empty Status cell makes SubItems(1) exist for UpdateUpgradeStatus.
                aLVI.SubItems.Add(String.Empty)
                aLVI.Tag = ProjFile
                'ADD - the item to the list
                lstProject.Items.Add(aLVI)
            Next
            'FRESH UP COLUMNS
            For i = 0 To Me.lstProject.Columns.Count - 1
                ' A width of -2 sizes each column to fit both its header and its content.
                Me.lstProject.Columns(i).Width = -2
            Next
            'UNLOCK - the list
            lstProject.EndUpdate()
            'VERIFICATION - if empty, display "None Found" Message
            If lstProject.Items.Count > 0 Then
                'DISPLAY - infomational...
                lblInfo.Text = String.Empty
                ' Upgrade All is enabled only once a search has returned at least one project.
                btnUpgradeAll.Enabled = True
            Else
                'DISPLAY - infomational...
                lblInfo.Text = "No Projects Found."
                'DISABLE THE UPGRADE ALL BUTTON
                btnUpgradeAll.Enabled = False
            End If
            'RESET SEARCH THREAD VARIABLE
            MySearchThread = Nothing
        End If
    End Sub

    Private Delegate Sub FinishSearchIfCurrentDelegate(ByVal theList As ArrayList, ByVal theThread As System.Threading.Thread)
    Private Sub FinishSearchIfCurrent(ByVal theList As ArrayList, ByVal theThread As System.Threading.Thread)
        If Me.InvokeRequired Then
            Me.BeginInvoke(New FinishSearchIfCurrentDelegate(AddressOf FinishSearchIfCurrent), New Object() {theList, theThread})
        ElseIf theThread Is MySearchThread Then
            FinishSearch(theList)
        End If
    End Sub

    '**************************************************************************
    ' Retreives the search path from the UI because this method may be called
    ' from a thread that is not running the UI.
    '**************************************************************************
    Private Delegate Function GetString() As String
    Private Function SearchPath() As String
        Dim aGetString As GetString
        'VERIFICATION - see if we can get the value directly, or if we have to call a thread safe method
        If Me.InvokeRequired Then
            ' backgroun thread reading UI thread.
            aGetString = AddressOf SearchPath
            ' Invoke blocks this thread until the UI thread returns the trimmed path, which a
            ' non-waiting call could not do.
            Return DirectCast(Me.Invoke(aGetString, New Object() {}), String)
        Else
            Return Trim(txtPath.Text)
        End If
    End Function

    '**************************************************************************
    ' Gets the state of the asiext check box safely from either the supporting
    ' thread or the UI thread.
    '**************************************************************************
    Private Delegate Function GetBoolean() As Boolean
    ''' <summary>
    ''' Each filter read from the search thread is a separate blocking round trip to the UI thread.
    ''' </summary>
    Private Function IncludeASIExt() As Boolean
        Dim aGetBoolean As GetBoolean
        'VERIFICATION - see if we can get the value directly, or if we have to call a thread safe method
        If Me.InvokeRequired Then
            ' We are accessing the UI thread from a background thread
            aGetBoolean = AddressOf IncludeASIExt
            Return DirectCast(Me.Invoke(aGetBoolean, New Object() {}), Boolean)
        Else
            Return chkASIExt.Checked
        End If
    End Function

    '**************************************************************************
    ' Gets the state of the userext check box safely from either the supporting
    ' thread or the UI thread.
    '**************************************************************************
    Private Function IncludeUserExt() As Boolean
        Dim aGetBoolean As GetBoolean
        'VERIFICATION - see if we can get the value directly, or if we have to call a thread safe method
        If Me.InvokeRequired Then
            ' We are accessing the UI thread from a background thread
            aGetBoolean = AddressOf IncludeUserExt
            Return DirectCast(Me.Invoke(aGetBoolean, New Object() {}), Boolean)
        Else
            Return chkUserExt.Checked
        End If
    End Function

    '**************************************************************************
    ' Gets the state of the custext check box safely from either the supporting
    ' thread or the UI thread.
    '**************************************************************************
    Private Function IncludeCustExt() As Boolean
        Dim aGetBoolean As GetBoolean
        'VERIFICATION - see if we can get the value directly, or if we have to call a thread safe method
        If Me.InvokeRequired Then
            ' We are accessing the UI thread from a background thread
            aGetBoolean = AddressOf IncludeCustExt
            Return DirectCast(Me.Invoke(aGetBoolean, New Object() {}), Boolean)
        Else
            Return chkCustExt.Checked
        End If
    End Function

    '**************************************************************************
    ' Gets the state of the all sub directories check box safely from either
    ' the supporting thread or the UI thread.
    '**************************************************************************
    Private Function IncludeAllSubDirs() As Boolean
        Dim aGetBoolean As GetBoolean
        'VERIFICATION - see if we can get the value directly, or if we have to call a thread safe method
        If Me.InvokeRequired Then
            ' We are accessing the UI thread from a background thread
            aGetBoolean = AddressOf IncludeAllSubDirs
            Return DirectCast(Me.Invoke(aGetBoolean, New Object() {}), Boolean)
        Else
            Return chkAllDirs.Checked
        End If
    End Function

    '**************************************************************************
    ' Spawns a new background thread to run the project upgrade.
    '**************************************************************************
    Private Sub StartProjectUpgradeThread()
        'VERIFICAITON - see if we already have a thread running
        If Not IsNothing(MyUpgradeThread) Then Exit Sub
        ' Only one upgrade runs at a time; StartProjectUpgradeThread returns without starting
        ' another while this field is set.
        MyUpgradeThread = New System.Threading.Thread(AddressOf UpgradeProjectFiles)
        MyUpgradeThread.IsBackground = True
        MyUpgradeThread.Start()
    End Sub

    '**************************************************************************
    ' Starts the upgrade process.
    '**************************************************************************
    Private Sub UpgradeProjectFiles()
        Dim aStatus As String
        Dim aProjectList As System.Collections.ArrayList
        Dim aProject As ProjectFile

        ' Projects are upgraded one at a time and each status is posted as soon as that project is
        ' done.
        Try
            'INIT - the status to an empty string
            aStatus = String.Empty
            'GET - a local copy of the project list
            aProjectList = UpgradeProjectList()
            'FOR - every project in the queue
            For Each aProject In aProjectList
                'UPGRADE - the project
                aStatus = APExtProjFile_v93.UpgradeAPExtensionProjectFile(aProject.FileName)
                'UPDATE - the status
                UpdateUpgradeStatus(aStatus, aProject.Index)
            Next
            'FINISH - the proces with cleanup...
            FinishUpgrade()
        Catch ex As Exception
            If TypeOf (ex) Is System.Threading.ThreadAbortException Then
                'DON'T CARE ABOUT THIS ONE, CAUSE IT ONLY MEANS THAT WE
                'ARE BEING TERMINATED...
            Else
                MsgBox(ex.Message, MsgBoxStyle.Critical, "AP Extension Upgrade Wizard")
                FinishUpgrade()
            End If
        End Try
    End Sub

    '**************************************************************************
    ' invokes if getting information from a separate thread so we can
    ' safely access the UI.
    '**************************************************************************
    Private Delegate Sub UpdateUpgradeStatusDelegate(ByVal theStatus As String, _
            ByVal Index As Integer)
    Private Sub UpdateUpgradeStatus(ByVal theStatus As String, ByVal Index As Integer)
        'VERIFICATION - see if we can get the value directly, or if we have to call a thread safe method
        If lstProject.InvokeRequired Then
            Static aUpdateUpgradeStatus As New UpdateUpgradeStatusDelegate(AddressOf UpdateUpgradeStatus)
            ' We are accessing the UI thread from a background thread
            lstProject.BeginInvoke(aUpdateUpgradeStatus, theStatus, Index)
        Else
            'VERIFICATION - a project can be removed while this thread is running
            If Index < lstProject.Items.Count Then
                ' Column 1 is the Status column created empty in FinishSearch.
                lstProject.Items.Item(Index).SubItems.Item(1).Text = theStatus
            End If
        End If
    End Sub

    '**************************************************************************
    ' Does necessary clean up after an upgrade is completed.
    '**************************************************************************
    Private Delegate Sub FinishUpgradeDelegate()
    ''' <summary>
    ''' Runs on the UI thread after every status update that was already posted, because BeginInvoke
    ''' queues in order. AllowChanges comes before MyUpgradeThread is cleared, and the selection is
    ''' cleared last, so the SelectedIndexChanged it raises sees no upgrade running and disables
    ''' Upgrade and empties the label.
    ''' </summary>
    Private Sub FinishUpgrade()
        'DECISION - do we need to finish this on the UI thread?
        If Me.InvokeRequired Then
            Static aFinishUpgrade As New FinishUpgradeDelegate(AddressOf FinishUpgrade)
            ' The empty array passes no arguments to the parameterless delegate.
            Me.BeginInvoke(aFinishUpgrade, New Object() {})
        Else
            AllowChanges()
            MyUpgradeThread = Nothing
            lstProject.SelectedItems.Clear()
            Dim i As Integer
            For i = 0 To Me.lstProject.Columns.Count - 1
                Me.lstProject.Columns(i).Width = -2
            Next
        End If
    End Sub

    '**************************************************************************
    ' This method gets the list of projects to upgrade from the UI.  It
    ' may be called from either the UI thread or a separate thread.  It
    ' blocks until the existing UI thread completes.
    '**************************************************************************
    Private Delegate Function GetList() As ArrayList
    Private Function UpgradeProjectList() As ArrayList
        Dim aGetList As GetList
        'VERIFICATION - see if we can get the value directly, or if we have to call a thread safe method
        If Me.InvokeRequired Then
            ' backgroun thread reading UI thread.
            aGetList = AddressOf UpgradeProjectList
            Return DirectCast(Me.Invoke(aGetList, New Object() {}), ArrayList)
        Else
            ' This is the MyProjectList field itself, the same object BuildProjectList fills.
            Return MyProjectList
        End If
    End Function

    '**************************************************************************
    ' This buils the project list (queue) that is to be upgraded.  It may be
    ' called from either the UI thread or a separate thread.  It blocks until
    ' the existing thread completes.
    '**************************************************************************
    Private Sub BuildProjectList(ByVal AllProjects As Boolean)
        ' Runs on the UI thread. The queue is emptied and refilled; an empty selection gives an
        ' empty queue and the upgrade finishes at once.
        Dim aLVI As System.Windows.Forms.ListViewItem
        Dim aProjectFile As ProjectFile

        'LOCK - the project list as a whole
        SyncLock MyProjectList
            'INIT - empty the contents of the project list
            MyProjectList.Clear()
            'VERIFICATIION - should we add all or only selected projects to the list
            If AllProjects Then
                ' Projects are queued in row order.
                For Each aLVI In lstProject.Items
                    'GET - the project object from the list
                    aProjectFile = CType(aLVI.Tag, ProjectFile)
                    'ADD - the projet to the list
                    MyProjectList.Add(aProjectFile)
                Next
            Else
                For Each aLVI In lstProject.SelectedItems
                    'GET - the project object from the list
                    aProjectFile = CType(aLVI.Tag, ProjectFile)
                    'ADD - the projet to the list
                    MyProjectList.Add(aProjectFile)
                Next
            End If
        End SyncLock
    End Sub

    '**************************************************************************
    ' Locks out modification from the UI that might be problems during
    ' the upgrade.
    '**************************************************************************
    Private Sub LockoutChanges()
        'DISABLE - interface
        btnUpgrade.Enabled = False
        btnUpgradeAll.Enabled = False
        btnBrowse.Enabled = False
        chkAllDirs.Enabled = False
        chkCustExt.Enabled = False
        chkUserExt.Enabled = False
        chkASIExt.Enabled = False
        ' Read-only instead of disabled stops edits that would raise TextChanged, start a new
        ' search and clear the rows whose Index values the running upgrade writes to.
        txtPath.ReadOnly = True
    End Sub

    Private Sub AllowChanges()
        'ENABLE - if greater than zero
        btnUpgrade.Enabled = (lstProject.SelectedItems.Count > 0)
        ' Upgrade All comes back only if there are rows to upgrade.
        btnUpgradeAll.Enabled = (lstProject.Items.Count > 0)
        btnBrowse.Enabled = True
        chkAllDirs.Enabled = True
        chkCustExt.Enabled = Not chkAllDirs.Checked
        chkUserExt.Enabled = Not chkAllDirs.Checked
        chkASIExt.Enabled = Not chkAllDirs.Checked
        txtPath.ReadOnly = False
    End Sub

End Class
