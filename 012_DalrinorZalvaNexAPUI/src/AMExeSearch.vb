' A Windows Forms dialog that lists the known AutoMod executables, lets the user choose or remove
' one, and searches a folder tree on a background thread for am2.exe and am264.exe inside
' directories whose names end in "bin". The worker fills MySearchList and adds entries with a
' known version to AMEnvironment. It then passes a summary to FinishSearch on the UI thread. Every
' control update from the worker goes through an InvokeRequired check and a delegate.
' EnableDisableControlsForSearch switches the controls between idle and searching, and
' PopulateAutoModComboBox rebuilds the list from AMEnvironment.AutoModList.
Option Explicit On 
Option Strict On

Imports Dalrinor.ZalvaNexAP.Common
Imports System.IO
Imports System.Threading

Public Class AMExeSearch
    Inherits System.Windows.Forms.Form

#Region "Class Level Declarations"

    ''' <summary>
    ''' Non-Nothing while a search is running; StartAutoModSearchThread starts a search only when
    ''' this is Nothing, and FinishSearch and Cancel reset it.
    ''' </summary>
    Private MySearchThread As Thread = Nothing
    Private Const SearchText As String = "Searching:" & vbCrLf
    ''' <summary>
    ''' Copied from the text box before the thread starts, so the worker never reads the control.
    ''' </summary>
    Private MySearchPath As String = String.Empty

    ''' <summary>
    ''' Filled by the worker during the directory walk, then read and cleared once the walk ends.
    ''' </summary>
    Private MySearchList As New ArrayList

    ''' <summary>
    ''' Set while PopulateAutoModComboBox refills the list, so its programmatic SelectedIndex change
    ''' is not written back to AMEnvironment.
    ''' </summary>
    Private MyIgnoreSelectionChangeFlag As Boolean = True

    ''' <summary>
    ''' Shared, so the last browsed folder carries over to later instances of this dialog and seeds
    ''' the search path.
    ''' </summary>
    Private Shared MyLastSearchPath As String = String.Empty

#End Region

#Region "Properties"
    Private Property IgnoreSelectionChange() As Boolean
        Get
            Return MyIgnoreSelectionChangeFlag
        End Get
        Set(ByVal Value As Boolean)
            MyIgnoreSelectionChangeFlag = Value
        End Set
    End Property

    Private Shared Property LastSearchPath() As String
        Get
            Return MyLastSearchPath
        End Get
        Set(ByVal Value As String)
            MyLastSearchPath = Value
        End Set
    End Property
#End Region

#Region "Constructors"
    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        PopulateAutoModComboBox()

        If ZalvaNexAP.MDIChildWindowstate = Windows.Forms.FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Maximized
        End If

        ' Remove is offered only with more than one entry, so this dialog never empties the list.
        btnRemove.Enabled = AMEnvironment.AutoModList.Count > 1
        txtSearch.BackColor = BackColor
        FolderBrowserDialog1.Description = "Select Path to Search"

        ' Setup Default Search Path
        txtSearchPath.Text = LastSearchPath
    End Sub
#End Region

#Region "Event Handlers"

    Private Sub txtSearchPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearchPath.TextChanged
        EnableSearch()
    End Sub

    Private Sub cboSelectedAutoMod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSelectedAutoMod.SelectedIndexChanged
        If Not IgnoreSelectionChange Then
            AMEnvironment.SelectedAutoMod = CType(cboSelectedAutoMod.SelectedItem, AMExecutable)
            txtAMPath.Text = AMEnvironment.SelectedAutoMod.FileName
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' The dialog opens at the typed path if it exists, otherwise at the last browsed folder.
        If (txtSearchPath.Text <> String.Empty) AndAlso _
           (System.IO.Directory.Exists(txtSearchPath.Text)) Then
            FolderBrowserDialog1.SelectedPath = txtSearchPath.Text
        Else
            FolderBrowserDialog1.SelectedPath = LastSearchPath
        End If
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            txtSearchPath.Text = FolderBrowserDialog1.SelectedPath
            LastSearchPath = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' Controls are switched first, which enables Cancel; UpdateSearchProgress only shows text
        ' while Cancel is enabled, so the starting path would not appear otherwise.
        EnableDisableControlsForSearch(False)
        UpdateSearchProgress(txtSearchPath.Text)
        StartAutoModSearchThread()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        SyncLock MySearchThread
            Try
                If Not IsNothing(MySearchThread) Then
                    ' The abort surfaces in the worker as a ThreadAbortException, which
                    ' AutoModSearch does not report.
                    MySearchThread.Abort()
                End If
                MySearchThread = Nothing
            Catch ex As Exception

            End Try
        End SyncLock

        ' The worker may already have added entries to AMEnvironment before the abort, so the list
        ' is rebuilt.
        PopulateAutoModComboBox()
        EnableDisableControlsForSearch(True)
        txtSearch.Text = String.Empty
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        AMEnvironment.RemoveSelectedAutoMod()
        PopulateAutoModComboBox()
    End Sub
#End Region

#Region "AutoMod Search Methods"

    Private Sub StartAutoModSearchThread()
        If IsNothing(MySearchThread) Then
            MySearchPath = txtSearchPath.Text
            MySearchList.Clear()
            MySearchThread = New Thread(AddressOf AutoModSearch)
            ' A background thread does not keep the process alive when the application exits.
            MySearchThread.IsBackground = True
            MySearchThread.Start()
        End If
    End Sub

    ' Assumes that am#.exe files all reside in a "bin" directory
    Private Sub AutoModSearch()
        Try
            Dim DirCount As Long = 0
            Dim DirArray() As String = System.IO.Directory.GetDirectories(MySearchPath)
            Dim PathSearched As String = String.Empty
            Dim TheSubDir As String
            For Each TheSubDir In DirArray
                ' Top-level directories whose path starts with the Windows directory constant,
                ' compared case-insensitively, are skipped.
                If Not TheSubDir.ToLower.StartsWith(Global.ZalvaNexAP.Applications.SimAppsSharedDefs.Common.Directories.WINDOWS_DIR.ToLower) Then
                    SearchSubDirectoryForAutoMod(TheSubDir, DirCount)
                End If
            Next
        Catch ex As Exception
            If Not (TypeOf ex Is Threading.ThreadAbortException) Then
                MsgBox(ex.ToString)
            End If
        End Try
        ' Invoke blocks until Cancel is disabled, so the search can no longer be aborted once
        ' entries start being added, and later progress updates are dropped.
        DisableCancelButton()

        Dim AddedVersions As String = String.Empty
        Dim ErrorVersions As String = String.Empty
        Try
            For Each AMExe As AMExecutable In MySearchList
                ' Entries whose version is "<Unknown>" are only listed as not added.
                If (AMExe.Version <> "<Unknown>") Then
                    ' Only entries for which AddAutoMod returns True appear in the added list.
                    If AMEnvironment.AddAutoMod(AMExe, False) Then
                        AddedVersions += AMExe.VersionWithPlatform & vbCrLf
                    End If
                Else
                    ErrorVersions += AMExe.FileName & " not added.  Unable to determine its version." & vbCrLf
                End If
            Next
            MySearchList.Clear()

            ' With added entries the result gets a heading; with none added and no errors it says
            ' nothing new was found; with only errors the result stays empty and FinishSearch
            ' shows just the errors.
            If AddedVersions <> String.Empty Then
                AddedVersions = "Added the Following AutoMod Version(s):" & vbCrLf & AddedVersions
            ElseIf ErrorVersions = String.Empty Then
                AddedVersions = "No new AutoMod Versions found."
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Try
            FinishSearch(AddedVersions, ErrorVersions)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub SearchSubDirectoryForAutoMod(ByVal theSubDir As String, ByRef DirCount As Long)
        ' Any failure, such as an unreadable directory, is swallowed, which skips only that branch
        ' of the walk.
        Try
            ' DirCount is passed ByRef through the whole recursion, so it counts every directory
            ' visited.
            Dim NewDirCount As Long = DirCount + 1
            DirCount = NewDirCount
            ' Progress is posted on every 20th directory (20, 40, ...), which limits the number of
            ' queued BeginInvoke calls.
            If (NewDirCount Mod 20) = 0 Then
                UpdateSearchProgress(theSubDir)
            End If
            ' Case-insensitive suffix test, so a name such as "mybin" also matches.
            If theSubDir.ToLower.EndsWith("bin") Then
                If (System.IO.File.Exists(System.IO.Path.Combine(theSubDir, "am2.exe"))) Then
                    MySearchList.Add(New AMExecutable(System.IO.Path.Combine(theSubDir, "am2.exe")))
                End If
                If (System.IO.File.Exists(System.IO.Path.Combine(theSubDir, "am264.exe"))) Then
                    MySearchList.Add(New AMExecutable(System.IO.Path.Combine(theSubDir, "am264.exe")))
                End If
            End If
            ' The walk also continues below "bin" directories.
            Dim TheSubDirs() As String = System.IO.Directory.GetDirectories(theSubDir)
            For Each SubDir As String In TheSubDirs
                SearchSubDirectoryForAutoMod(SubDir, DirCount)
            Next
        Catch ex As Exception
            ' do nothing
        End Try
    End Sub

    Private Sub FinishSearch(ByVal theResult As String, ByVal theErrors As String)
        If Me.InvokeRequired Then
            ' BeginInvoke returns at once, so the worker ends without waiting for the UI to
            ' update.
            Static theDelegate As New StringParmDelegate(AddressOf FinishSearch)
            Me.BeginInvoke(theDelegate, New Object() {theResult, theErrors})
        Else
            EnableDisableControlsForSearch(True)
            PopulateAutoModComboBox()
            ' Clearing the thread reference lets the next Search click start a new thread.
            MySearchThread = Nothing
            txtSearch.Text = String.Empty
            If theResult <> String.Empty Then
                txtSearch.Text = theResult
            End If
            If theErrors <> String.Empty Then
                txtSearch.AppendText(vbCrLf & theErrors)
            End If
        End If
    End Sub

    Private Sub DisableCancelButton()
        If Me.InvokeRequired Then
            Static theDelegate As New NoParmSubDelegate(AddressOf DisableCancelButton)
            Me.Invoke(theDelegate)
        Else
            btnCancel.Enabled = False
        End If
    End Sub

    Private Sub PopulateAutoModComboBox()
        IgnoreSelectionChange = True
        cboSelectedAutoMod.BeginUpdate()
        cboSelectedAutoMod.Items.Clear()
        ' The index advances up to the first selected entry. With three entries and the second
        ' selected it stops at 1. With none selected it ends at 2, the last entry.
        Dim SelectedIdx As Integer = -1
        Dim FoundSelected As Boolean = False
        For Each AMExe As AMExecutable In AMEnvironment.AutoModList
            If Not FoundSelected Then
                SelectedIdx += 1
            End If
            cboSelectedAutoMod.Items.Add(AMExe)
            If (AMExe.IsSelected) Then
                FoundSelected = True
            End If
        Next
        cboSelectedAutoMod.EndUpdate()

        If (cboSelectedAutoMod.Items.Count > 0) Then
            cboSelectedAutoMod.SelectedIndex = SelectedIdx
            txtAMPath.Text = CType(cboSelectedAutoMod.SelectedItem, AMExecutable).FileName
        End If
        ' Disable the remove button if only one version
        btnRemove.Enabled = AMEnvironment.AutoModList.Count > 1
        ' Selection changes made by the user are handled again from here on.
        IgnoreSelectionChange = False
    End Sub

    Private Sub EnableSearch()
        Try
            ' Search needs more than two characters and an existing directory; any exception from
            ' the check leaves it disabled.
            btnSearch.Enabled = (txtSearchPath.Text.Length > 2) AndAlso _
                                (Directory.Exists(txtSearchPath.Text))

        Catch ex As Exception
            btnSearch.Enabled = False
        End Try
    End Sub

    Private Sub EnableDisableControlsForSearch(ByVal EnabledFlag As Boolean)
        cboSelectedAutoMod.Enabled = EnabledFlag
        btnRemove.Enabled = EnabledFlag AndAlso (AMEnvironment.AutoModList.Count > 1)
        txtSearchPath.ReadOnly = Not EnabledFlag
        btnBrowse.Enabled = EnabledFlag
        btnSearch.Enabled = EnabledFlag
        ' Cancel is always in the opposite state to the other controls.
        btnCancel.Enabled = Not EnabledFlag
        btnOK.Enabled = EnabledFlag
    End Sub

    Private Sub UpdateSearchProgress(ByVal theSubDir As String)
        If Me.InvokeRequired Then
            Static theDelegate As New UpdateSearchProgressDelegate(AddressOf UpdateSearchProgress)
            Me.BeginInvoke(theDelegate, New Object() {theSubDir})
        Else
            ' Updates still queued when the search is cancelled are ignored.
            If btnCancel.Enabled Then
                ' Each update replaces the previous text rather than appending to it.
                txtSearch.Text = SearchText + theSubDir
            End If
        End If
    End Sub

#End Region

#Region "Delegates"
    Private Delegate Sub NoParmSubDelegate()
    ' a StringParmDelegate is a method that takes two strings as its parameters and
    ' returns nothing
    Private Delegate Sub StringParmDelegate(ByVal Value1 As String, ByVal Value2 As String)
    Private Delegate Sub UpdateSearchProgressDelegate(ByVal theSubDir As String)
#End Region

End Class
