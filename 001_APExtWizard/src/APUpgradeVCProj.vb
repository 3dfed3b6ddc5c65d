' Presents a dialog that finds .vcxproj files under a chosen folder and upgrades the selected ones
' or all of them, each pass running on its own background thread. A search starts whenever the
' path or a filter box changes, reads its options from the form through synchronous Invoke calls,
' and posts progress and results back with BeginInvoke. Results reach the list only if their
' thread is still the one held in MySearchThread, so a search that has been replaced is ignored.
' An upgrade first locks the controls and copies the chosen rows into MyProjectList, then writes
' each result string into the row whose position the project recorded.
Imports Dalrinor.ZalvaNexAP.Common

Public Class APUpgradeVCProj

#Region "Member Variables"

   ''' <summary>
   ''' Holds one found project; Index is the row position it was given when added to the list view,
   ''' and upgrade results are later written back to that row.
   ''' </summary>
   Private Class ProjectFile
      Private MyFileName As String
      Private MyName As String
      Private MyIndex As Integer

      Public Sub New(ByVal theName As String, ByVal theFileName As String, ByVal Index As Integer)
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
   ''' <summary>
   ''' These folder-name fragments are matched case-sensitively anywhere in a directory's full path
   ''' when the all-directories option is off.
   ''' </summary>
   Private Const USER_EXT As String = "userext"
   Private Const CUST_EXT As String = "custext"
   Private Const ASI_EXT As String = "asiext"

   Private MySearchThread As Threading.Thread = Nothing
   Private MyUpgradeThread As Threading.Thread = Nothing
   Private MyProjectList As New ArrayList()
#End Region

#Region " REGION: Constructor"
   Public Sub New()
      InitializeComponent()
      ' The handle is created here so the search thread can marshal its calls to the UI thread.
      Dim formHandle As IntPtr = Me.Handle
      fbdPath.Description = "Select the ZalvaNex AP Extension Project Path."
      ' When this changes the text, the TextChanged handler runs and starts the first search.
      txtPath.Text = APEnvironment.ASIEnvVar
   End Sub
#End Region

#Region " REGION: Control Events"
   Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
      ' The dialog opens at the current path; choosing OK changes the text and so starts a new
      ' search.
      fbdPath.SelectedPath = txtPath.Text
      If fbdPath.ShowDialog() = DialogResult.OK Then
         txtPath.Text = fbdPath.SelectedPath
      End If
   End Sub

   Private Sub txtPath_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPath.TextChanged
      ' Every edit to the path, including each keystroke, cancels any running search and starts a
      ' new one.
      StartProjectSearchThread()
   End Sub

   Private Sub btnUpgrade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpgrade.Click, btnUpgradeAll.Click
      ' Both upgrade buttons share this handler, and the sender tells them apart. Controls are
      ' locked and the backup flag and project list are set before the thread starts, so the
      ' worker sees fixed settings and a fixed list.
      LockoutChanges()
      ' Set creation of backup file flag
      APExtensionUpgradeMgr_v1003.CreateBackup = chkBackup.Checked
      BuildProjectList(sender Is btnUpgradeAll)
      StartProjectUpgradeThread()
   End Sub

   Private Sub btnInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfo.Click
      APUpgradeVCProjInfo.ShowConvertProjInfo()
   End Sub

   Private Sub lstProject_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstProject.SelectedIndexChanged

      ' While an upgrade runs, selection changes leave the disabled Upgrade button and the status
      ' label alone.
      If IsNothing(MyUpgradeThread) = False Then
         Exit Sub
      End If

      btnUpgrade.Enabled = (lstProject.SelectedItems.Count > 0)

      If lstProject.SelectedItems.Count = 1 Then
         Dim Project As ProjectFile = CType(lstProject.SelectedItems.Item(0).Tag, ProjectFile)
         lblInfo.Text = Project.FileName
      Else
         lblInfo.Text = String.Empty
      End If

   End Sub

   Private Sub chkAllDirs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllDirs.CheckedChanged, chkCustExt.CheckedChanged, chkASIExt.CheckedChanged, chkUserExt.CheckedChanged
      ' With all directories chosen, the three folder filters are disabled because the search
      ' ignores them then; any change to the four boxes restarts the search.
      chkCustExt.Enabled = (chkAllDirs.Checked = False)
      chkUserExt.Enabled = (chkAllDirs.Checked = False)
      chkASIExt.Enabled = (chkAllDirs.Checked = False)
      StartProjectSearchThread()
   End Sub
#End Region

#Region " REGION: Project Search Methods"
   Private Sub StartProjectSearchThread()

      ' Any exception from aborting the previous search is ignored, so a new search can always
      ' start.
      Try
         If IsNothing(MySearchThread) = False Then
            MySearchThread.Abort()
         End If
      Catch ex As Exception
      End Try
      MySearchThread = Nothing

      btnUpgradeAll.Enabled = False
      lstProject.BeginUpdate()
      lstProject.Items.Clear()
      lstProject.EndUpdate()

      ' If the folder does not exist, no thread starts and the list stays empty with Upgrade All
      ' disabled.
      If IO.Directory.Exists(SearchPath) Then
         UpdateSearchProgress(txtPath.Text)
         ' Lets the form repaint the progress label before the worker thread begins.
         Application.DoEvents()
         MySearchThread = New Threading.Thread(AddressOf Me.ProjectFilesSearch)
         MySearchThread.IsBackground = True
         MySearchThread.Start()
      End If
   End Sub

   Private Sub ProjectFilesSearch()
      Try
         Dim DirCount As Long = 0
         Dim ProjectList As New ArrayList()
         ' The options are read once here, through Invoke, so the walk uses one consistent set
         ' even if the boxes change later.
         GetProjectFilesFromPath(SearchPath, ProjectList, DirCount, IncludeAllSubDirs, IncludeCustExt, IncludeUserExt, IncludeASIExt)
         ' Passing this thread lets the UI thread drop the results if a newer search has replaced
         ' it.
         FinishSearchIfCurrent(ProjectList, Threading.Thread.CurrentThread)
      Catch ex As Exception
         ' An abort from a restarted search ends quietly; any other error is reported in a message
         ' box.
         If TypeOf ex Is System.Threading.ThreadAbortException Then
         Else
            MsgBox(ex.Message, MsgBoxStyle.Critical, "AP Extension Upgrade Wizard")
         End If
      End Try
   End Sub

   Private Sub GetProjectFilesFromPath(ByVal thePath As String, ByRef theList As ArrayList, ByRef DirCount As Long, ByVal AllDirs As Boolean, ByVal CustExt As Boolean, ByVal UserExt As Boolean, ByVal ASIExt As Boolean)

      ' With every option off, nothing can match, and the search ends with "No Projects Found."
      If AllDirs = False And CustExt = False And UserExt = False And ASIExt = False Then
         Exit Sub
      End If

      If IO.Directory.Exists(thePath) Then

         ' Any path under the Windows directory is skipped, compared without regard to case.
         If thePath.ToLower.StartsWith(Directories.WINDOWS_DIR.ToLower) Then
            Exit Sub
         End If

         Dim mySubs As String() = IO.Directory.GetDirectories(thePath)

         For Each dir As String In mySubs
            ' Subdirectories are searched before this directory's own files, so deeper projects
            ' come first. A failure inside one subtree, such as a folder that cannot be read, is
            ' ignored and the walk goes on.
            Try
               GetProjectFilesFromPath(dir, theList, DirCount, AllDirs, CustExt, UserExt, ASIExt)
               DirCount += 1
               ' Progress is posted every 20 directories, for example after the 20th and the 40th,
               ' to limit UI updates.
               If (DirCount Mod 20 = 0) Then
                  UpdateSearchProgress(thePath)
               End If
            Catch ex As Exception
            End Try
         Next

         ' IndexOf > 0 finds the fragment anywhere after the first character, so a folder nested
         ' below a "custext" folder also qualifies.
         If AllDirs OrElse (CustExt AndAlso thePath.IndexOf(CUST_EXT) > 0) OrElse (UserExt AndAlso thePath.IndexOf(USER_EXT) > 0) OrElse (ASIExt AndAlso thePath.IndexOf(ASI_EXT) > 0) Then
            Dim myFiles As String() = IO.Directory.GetFiles(thePath, "*.vcxproj")
            For Each proj As String In myFiles
               ' EndsWith is case-sensitive, so only names ending exactly in lowercase ".vcxproj"
               ' are kept.
               If proj.EndsWith(".vcxproj") Then
                  theList.Add(proj)
               End If
            Next
         End If
      End If
   End Sub

   Private Delegate Sub UpdateSearchProgressDelegate(ByVal theSubDir As String)
   Private Sub UpdateSearchProgress(ByVal theSubDir As String)
      If InvokeRequired Then
         Static progressDelegate As New UpdateSearchProgressDelegate(AddressOf UpdateSearchProgress)
         ' BeginInvoke does not wait, so the search never blocks on the UI thread; the Static
         ' delegate is built only once.
         BeginInvoke(progressDelegate, New Object() {theSubDir})
      Else
         lblInfo.Text = SearchText & theSubDir
      End If
   End Sub

   Private Delegate Sub FinishSearchDelegate(ByVal theList As ArrayList)
   Private Sub FinishSearch(ByVal theList As ArrayList)
      If InvokeRequired Then
         Static finishSearchHandler As New FinishSearchDelegate(AddressOf FinishSearch)
         BeginInvoke(finishSearchHandler, New Object() {theList})
      Else

         ' Update the ListView
         lstProject.BeginUpdate()
         For Each file As String In theList
            ' The row count before adding equals the new row's position, and UpdateUpgradeStatus
            ' later uses it as the row index.
            Dim Project As New ProjectFile(IO.Path.GetFileName(file), file, lstProject.Items.Count)
            Dim item As New ListViewItem(Project.ToString())
            ' This empty second column later receives the upgrade result text.
            item.SubItems.Add(String.Empty)
            item.Tag = Project
            lstProject.Items.Add(item)
         Next

         ' Auto column sizing
         For i As Integer = 0 To lstProject.Columns.Count - 1
            ' A width of -2 makes the ListView size each column automatically.
            lstProject.Columns(i).Width = -2
         Next

         lstProject.EndUpdate()

         If lstProject.Items.Count > 0 Then
            lblInfo.Text = String.Empty
            btnUpgradeAll.Enabled = True
         Else
            lblInfo.Text = "No Projects Found."
            btnUpgradeAll.Enabled = False
         End If

         ' Clearing the thread reference marks the search as finished.
         MySearchThread = Nothing
      End If
   End Sub

   Private Delegate Sub FinishSearchIfCurrentDelegate(ByVal theList As ArrayList, ByVal theThread As Threading.Thread)
   Private Sub FinishSearchIfCurrent(ByVal theList As ArrayList, ByVal theThread As Threading.Thread)
      If InvokeRequired Then
         ' The identity check runs on the UI thread, the only place MySearchThread is assigned, so
         ' it cannot change while it is being compared.
         BeginInvoke(New FinishSearchIfCurrentDelegate(AddressOf FinishSearchIfCurrent), New Object() {theList, theThread})
      ElseIf theThread Is MySearchThread Then
         FinishSearch(theList)
      End If
   End Sub

   Private Delegate Function GetString() As String
   Private Function SearchPath() As String
      If InvokeRequired Then
         Dim d As New GetString(AddressOf Me.SearchPath)
         ' Invoke waits for the UI thread, so the worker gets the trimmed text as it is at the
         ' time of the call.
         Return DirectCast(Me.Invoke(d, New Object() {}), String)
      Else
         Return Trim(txtPath.Text)
      End If
   End Function

   Private Delegate Function GetBoolean() As Boolean
   Private Function IncludeASIExt() As Boolean
      If InvokeRequired Then
         Dim d As New GetBoolean(AddressOf Me.IncludeASIExt)
         ' Each of these option readers returns the box's Checked state directly on the UI thread
         ' and marshals through Invoke from a worker.
         Return DirectCast(Me.Invoke(d, New Object() {}), Boolean)
      Else
         Return chkASIExt.Checked
      End If
   End Function

   Private Function IncludeUserExt() As Boolean
      If InvokeRequired Then
         Dim d As New GetBoolean(AddressOf Me.IncludeUserExt)
         Return DirectCast(Me.Invoke(d, New Object() {}), Boolean)
      Else
         Return chkUserExt.Checked
      End If
   End Function

   Private Function IncludeCustExt() As Boolean
      If InvokeRequired Then
         Dim d As New GetBoolean(AddressOf Me.IncludeCustExt)
         Return DirectCast(Me.Invoke(d, New Object() {}), Boolean)
      Else
         Return chkCustExt.Checked
      End If
   End Function

   Private Function IncludeAllSubDirs() As Boolean
      If InvokeRequired Then
         Dim d As New GetBoolean(AddressOf Me.IncludeAllSubDirs)
         Return DirectCast(Me.Invoke(d, New Object() {}), Boolean)
      Else
         Return chkAllDirs.Checked
      End If
   End Function

#End Region

#Region " REGION: Project Upgrade Methods"
   Private Sub StartProjectUpgradeThread()
      ' Only one upgrade runs at a time; a second request while one is running is ignored.
      If IsNothing(MyUpgradeThread) = False Then
         Exit Sub
      End If
      MyUpgradeThread = New Threading.Thread(AddressOf Me.UpgradeProjectFiles)
      MyUpgradeThread.IsBackground = True
      MyUpgradeThread.Start()
   End Sub

   Private Sub UpgradeProjectFiles()
      Try

         Dim resString As String = String.Empty

         ' This fetches the list that BuildProjectList filled on the UI thread just before this
         ' thread started.
         Dim procList As ArrayList = UpgradeProjectList()
         For Each Project As ProjectFile In procList
            resString = APExtensionUpgradeMgr_v1003.UpgradeAPExtensionProjectFile(Project.FileName)
            UpdateUpgradeStatus(resString, Project.Index)
         Next

      Catch ex As Exception
         If TypeOf ex Is System.Threading.ThreadAbortException Then
         Else
            MsgBox(ex.Message, MsgBoxStyle.Critical, "AP Extension Upgrade Wizard")
         End If
      Finally
         ' Runs even after an error, so the controls are always unlocked again.
         FinishUpgrade()
      End Try
   End Sub

   Private Delegate Sub UpdateUpgradeStatusDelegate(ByVal theStatus As String, ByVal Index As Integer)
   Private Sub UpdateUpgradeStatus(ByVal theStatus As String, ByVal Index As Integer)
      If lstProject.InvokeRequired Then
         Static statusDelegate As New UpdateUpgradeStatusDelegate(AddressOf UpdateUpgradeStatus)
         lstProject.BeginInvoke(statusDelegate, New Object() {theStatus, Index})
      Else
         ' Indexes beyond the current row count are skipped rather than raising an error.
         If Index < lstProject.Items.Count Then
            ' SubItems(1) is the status column that FinishSearch created empty for each row.
            lstProject.Items.Item(Index).SubItems(1).Text = theStatus
         End If
      End If
   End Sub

   Private Delegate Sub FinishUpgradeDelegate()
   Private Sub FinishUpgrade()
      If Me.InvokeRequired Then
         Static finishUpgradeHandler As New FinishUpgradeDelegate(AddressOf FinishUpgrade)
         Me.BeginInvoke(finishUpgradeHandler, New Object() {})
      Else
         ' The thread reference is cleared before the selection is cleared, so the selection
         ' handler runs again. With no rows selected, it disables Upgrade and blanks the label.
         AllowChanges()
         MyUpgradeThread = Nothing
         lstProject.SelectedItems.Clear()

         ' Auto column sizing
         For i As Integer = 0 To lstProject.Columns.Count - 1
            lstProject.Columns(i).Width = -2
         Next
      End If
   End Sub

   Private Delegate Function GetList() As ArrayList
   Private Function UpgradeProjectList() As ArrayList
      If InvokeRequired Then
         Dim d As New GetList(AddressOf Me.UpgradeProjectList)
         Return DirectCast(Me.Invoke(d, New Object() {}), ArrayList)
      Else
         ' Returns the shared list itself, not a copy.
         Return MyProjectList
      End If
   End Function

   Private Sub BuildProjectList(ByVal AllProjects As Boolean)
      ' For all projects, every row is added in display order; otherwise only the selected rows
      ' are added.
      SyncLock MyProjectList
         MyProjectList.Clear()
         If AllProjects Then

            For Each item As ListViewItem In lstProject.Items
               Dim Project As ProjectFile = CType(item.Tag, ProjectFile)
               MyProjectList.Add(Project)
            Next
         Else
            For Each item As ListViewItem In lstProject.SelectedItems
               Dim Project As ProjectFile = CType(item.Tag, ProjectFile)
               MyProjectList.Add(Project)
            Next
         End If
      End SyncLock
   End Sub
#End Region

   Private Sub LockoutChanges()
      ' Every control that could change the path, the filters, the backup flag or the project list
      ' is disabled while an upgrade runs.
      btnUpgrade.Enabled = False
      btnUpgradeAll.Enabled = False
      btnBrowse.Enabled = False
      txtPath.ReadOnly = True
      chkBackup.Enabled = False
      chkAllDirs.Enabled = False
      chkCustExt.Enabled = False
      chkUserExt.Enabled = False
      chkASIExt.Enabled = False
   End Sub

   Private Sub AllowChanges()
      btnUpgrade.Enabled = (lstProject.SelectedItems.Count > 0)
      btnUpgradeAll.Enabled = (lstProject.Items.Count > 0)
      btnBrowse.Enabled = True
      txtPath.ReadOnly = False
      chkBackup.Enabled = True
      chkAllDirs.Enabled = True
      ' Restores the rule from the checkbox handler: the folder filters are enabled only when the
      ' all-directories option is off.
      chkCustExt.Enabled = (chkAllDirs.Checked = False)
      chkUserExt.Enabled = (chkAllDirs.Checked = False)
      chkASIExt.Enabled = (chkAllDirs.Checked = False)
   End Sub


End Class
