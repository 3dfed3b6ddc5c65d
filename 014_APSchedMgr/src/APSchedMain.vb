' Lets a user open a schedule file and its companion lot file, browse the entities they define,
' and write out a schedule file per entity or one combined file. Opening a file queues
' ReadSchedFile on a thread-pool thread. ProcessTheLTSFile and ProcessTheSCHFile then fill an
' APSchedContainer and one tab list per entity type. Every UI change from that thread goes through
' the BeginInvoke helpers, and SetSchedContainer hands the finished container back to the UI
' thread. Entities move from the tab lists into lstSelected, whose count drives
' SetGenerateControlsEnabled. The writers use that selection or every entity. A "-g" argument runs
' the same read and write once without showing the form, then ends the process.
Imports System.IO
Imports System.IO.Path


Imports System.Threading

Imports System.Threading.Thread
Imports ZalvaNexAP.Applications
Imports ZalvaNexAP.Applications.Common
Imports ZalvaNexAP.Applications.Common.APConstants
Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.UI
Imports ZalvaNexAP.Applications.Gantt
Imports ZalvaNexAP.Applications.Gantt.Controls
Imports ZalvaNexAP.Applications.SchedMgr

Public Class APSchedMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The loaded container, or Nothing when no file is open. SetGenerateControlsEnabled keeps
    ''' every generate control disabled while it is Nothing, and the writers all dereference it.
    ''' </summary>
    Private MySchedContainer As APSchedContainer = Nothing
    ''' <summary>
    ''' Parser state shared by ProcessSCHLine and SectionHeader. ProcessTheSCHFile resets all three
    ''' at the start of each read, so values left over from a previous file never carry into the
    ''' next one.
    ''' </summary>
    Private FoundEndHeader As Boolean
    Private SetHeaderFields As Boolean
    ''' <summary>
    ''' Decides which entity type header lines under a section marker create. Only SectionHeader and
    ''' the first header line change it.
    ''' </summary>
    Private CurReadType As ReadType = ReadType.ReadHeader

    Private mySplashScreen As Dalrinor.ZalvaNexAP.UI.SimGUISplash
    Private myInitializedFlag As Boolean = False
    ''' <summary>
    ''' While True, QuickSelect ignores list selection changes, so a selection made by Find does not
    ''' add entities to the selected list.
    ''' </summary>
    Private myFindOnlyFlag As Boolean = False

    ''' <summary>
    ''' Set by the constructor from the command line and opened in HandleCreated, once the form has
    ''' a handle that BeginInvoke can post to.
    ''' </summary>
    Private theArgFileName As String = String.Empty
    ''' <summary>
    ''' Path of the most recent file written. cmdView_Click opens whatever this holds after a write.
    ''' </summary>
    Private theLastSchedFile As String = String.Empty

    Private Delegate Sub UpdateMainStatusBarDelegate(ByVal theStatus As String)
    Private Delegate Sub SetSchedContainerDelegate(ByVal theSC As APSchedContainer)
    Private Delegate Sub SetControlsEnabledDelegate(ByVal EnabledFlag As Boolean)
    Private Delegate Sub AddNewTabPageListDelegate(ByVal theForm As APSchedMain, ByVal theTabName As String)
    Private Delegate Sub AddListItemDelegate(ByVal theBox As ListBox, ByVal theItem As APSchedEntity)


    '/ <summary>
    '/ The main entry point for the application.
    '/ </summary>
    <STAThread()> _
    Public Shared Sub Main()
        ' Runs the form's default instance, so the constructor parses the command line before any
        ' window exists.
        Application.Run(APSchedMain)
    End Sub


    Private Sub APSchedMain_HandleCreated(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) _
                Handles MyBase.HandleCreated
        ' If a filename was passed as an argument then afterr
        ' the Form Handle is created open the schedule file.
        If theArgFileName <> String.Empty Then _
                    OpenSchedFile(theArgFileName)
    End Sub

    ''' <summary>
    ''' Each argument except the executable path is either the "-g" switch or a candidate file. Only
    ''' arguments naming an existing file are kept, and the last one wins. Exceptions from
    ''' File.Exists on malformed paths are swallowed so a bad argument is simply ignored.
    ''' </summary>
    Public Sub New()
        Dim myGenerateAll As Boolean = False
        Dim theFileName As String = String.Empty
        Dim theArg As String
        For Each theArg In [Environment].GetCommandLineArgs
            If theArg = Environment.GetCommandLineArgs(0) Then Continue For
            If theArg.ToLower() = "-g" Then
                myGenerateAll = True
            Else
                Try
                    If File.Exists(theArg) Then
                        theFileName = theArg
                    End If
                Catch ex As Exception
                    ' Do Nothing
                End Try
            End If
        Next

        ' Batch mode skips the splash screen, reads and writes everything, and calls
        ' Environment.Exit. Application.Run is never reached. The exit code is 0 only when
        ' GenerateAllThenExit succeeds, and it is 1 when no existing file was passed.
        If myGenerateAll Then
            Me.Visible = False
            InitializeComponent()

            Dim retCode As Integer = 1
            If theFileName <> String.Empty Then
                retCode = GenerateAllThenExit(theFileName)
            End If
            [Environment].Exit(retCode)
        End If


        ' Display a splash screen here.
        mySplashScreen = New SimGUISplash("ZalvaNexAP Schedule Manager", _
                Reflection.Assembly.GetExecutingAssembly.GetName().Version, _
                "Initializing...")
        mySplashScreen.Show()

        InitializeComponent()

        ' The file is only stored here. Opening it needs a window handle, so HandleCreated does it
        ' later.
        theArgFileName = theFileName

        ' No container exists yet, so this leaves Combined, View, Generate and Generate All
        ' disabled.
        SetGenerateControlsEnabled(False)

        ' Set the SelectedList ListBox width to the width of the Form.
        lstSelected.Columns(0).Width = lstSelected.ClientRectangle.Width - 1

    End Sub

    ''' <summary>
    ''' Tab and space, trimmed from lines before blank-line and section-marker checks.
    ''' </summary>
    Private TrimChars() As Char = {ControlChars.Tab, " "c}
#Region " Selects/Finds "

    Public Property FindOnly() As Boolean
        Get
            Return myFindOnlyFlag
        End Get
        Set(ByVal Value As Boolean)
            myFindOnlyFlag = Value
        End Set
    End Property

    Private Sub APSchedMain_Load(ByVal sender As Object, _
                ByVal e As System.EventArgs) Handles MyBase.Load

        ' The form is ready to show, so the splash screen shown in the constructor is disposed
        ' here.
        myInitializedFlag = True
        If Not IsNothing(mySplashScreen) Then mySplashScreen.Dispose()
    End Sub

    Private Sub cmdFind_Click(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles cmdFind.Click
        ' ---------------------------------------
        ' The string compares should be strings with no case.
        ' Only once am I going to get the next match on subsequent Find presses.
        ' ---------------------------------------

        ' NO Selections should be made
        FindOnly = True

        ' Each tab holds one ListBox as Controls(0), created by AddNewTabPageList. The search runs
        ' on the visible tab only and matches case-insensitively on any substring of an item's
        ' text.
        If tabGanttMain.TabCount > 0 Then

            Dim cnt As Integer
            Dim selNdx As Integer
            Dim theControl As ListBox = _
                    CType(tabGanttMain.SelectedTab.Controls(0), ListBox)

            selNdx = theControl.SelectedIndex

            ' With nothing selected, the first match from the top is selected.
            If selNdx < 0 Then
                ' First check = Find the first time instance of it
                For cnt = 0 To theControl.Items.Count - 1
                    If (theControl.Items.Item(cnt).ToString().ToLower.IndexOf(txtFind.Text.Trim.ToLower) >= 0) Then
                        theControl.ClearSelected()
                        theControl.SelectedIndex = cnt
                        Exit For
                    End If
                Next
            Else
                ' Subsequent check
                Dim myFound As Boolean = False
                ' Look at the next one in list
                For cnt = selNdx + 1 To theControl.Items.Count - 1
                    If (theControl.Items.Item(cnt).ToString().ToLower.IndexOf(txtFind.Text.Trim.ToLower) >= 0) Then
                        theControl.ClearSelected()
                        theControl.SelectedIndex = cnt
                        myFound = True
                        Exit For
                    End If
                Next

                If Not (myFound) Then
                    ' Look at the Previous one in list
                    For cnt = 0 To selNdx
                        If (theControl.Items.Item(cnt).ToString().ToLower.IndexOf(txtFind.Text.Trim.ToLower) >= 0) Then
                            theControl.ClearSelected()
                            theControl.SelectedIndex = cnt
                            Exit For
                        End If
                    Next
                End If
            End If
        End If

        ' Selections may be made again
        FindOnly = False
    End Sub

    Private Sub txtFind_TextChanged(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles txtFind.TextChanged
        If txtFind.Text.Trim() <> "" Then
            cmdFind.Enabled = True
        Else
            cmdFind.Enabled = False
        End If
    End Sub


    Private Sub txtFind_KeyPress(ByVal sender As System.Object, _
                ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                Handles txtFind.KeyPress
        ' Enter runs Find instead of being passed to the text box.
        If CType(e.KeyChar, String) = ControlChars.Cr Then
            e.Handled = True
            cmdFind_Click(sender, New EventArgs)
        End If
    End Sub

    Private Sub lstSelected_SizeChanged(ByVal sender As Object, _
                                ByVal e As System.EventArgs) _
                Handles lstSelected.SizeChanged
        Try
            If (lstSelected.ClientRectangle.Width - 1) > lstSelected.Columns(0).Width Then
                lstSelected.Columns(0).Width = lstSelected.ClientRectangle.Width - 1
            End If
        Catch ex As Exception
            'Do Nothing
        End Try
    End Sub

    Private Sub lstSelected_ItemDrag(ByVal sender As Object, _
                ByVal e As System.Windows.Forms.ItemDragEventArgs) _
                Handles lstSelected.ItemDrag

        Dim t As APListViewItem
        Dim cnt As Integer = 0
        ' The sender is used late-bound as the list view. Every selected item is packed into an
        ' array under the private format "APListViewItem()", which only lstSelected_DragEnter
        ' accepts, so drops from elsewhere are refused.
        Dim EntityList(sender.SelectedItems.Count - 1) As APListViewItem
        For Each t In sender.SelectedItems
            EntityList(cnt) = t
            cnt += 1
        Next

        sender.DoDragDrop( _
            New DataObject("APListViewItem()", EntityList), _
            DragDropEffects.Move)
    End Sub

    Private Sub lstSelected_DragEnter(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.DragEventArgs) _
            Handles lstSelected.DragEnter

        If (e.Data.GetDataPresent("APListViewItem()")) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub lstSelected_DragDrop(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSelected.DragDrop

        Dim EntityList() As APListViewItem
        Dim Entity As APListViewItem
        Dim AfterEntity As APListViewItem
        Dim AfterIndex As Integer
        Dim cnt As Integer = 0

        EntityList = DirectCast(e.Data.GetData("APListViewItem()"), APListViewItem())

        cnt = 0
        ' The drop point arrives in screen coordinates and is converted to client coordinates to
        ' find the item under the cursor. It is Nothing over empty space.
        AfterEntity = DirectCast( _
                lstSelected.GetItemAt( _
                    lstSelected.PointToClient( _
                    New Point(e.X, e.Y)).X, _
                    lstSelected.PointToClient( _
                    New Point(e.X, e.Y)).Y), APListViewItem)
        ' Every dragged item except the drop target is removed first, so the target's Index, read
        ' afterwards, is its position in the shortened list.
        For Each Entity In EntityList
            If AfterEntity IsNot Entity Then
                lstSelected.Items.Remove(Entity)
            End If
        Next

        ' Dropped over empty space, the items go to the end in drag order.
        If IsNothing(AfterEntity) Then
            For Each Entity In EntityList
                lstSelected.Items.Add(Entity)
            Next
        Else
            ' Dragged items are inserted before the target, in order. For example, dragging D onto
            ' B in A,B,C,D removes D, reads B's index 1, and gives A,D,B,C. When the target is
            ' itself dragged, it stays put and the others group around it.
            AfterIndex = AfterEntity.Index
            For Each Entity In EntityList
                If AfterEntity Is Entity Then
                Else
                    lstSelected.Items.Insert(AfterIndex, Entity)
                    AfterIndex += 1
                End If
            Next
        End If
    End Sub


    Private Sub lstSelected_DragOver(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.DragEventArgs) _
            Handles lstSelected.DragOver


        Dim AfterEntity As ListViewItem
        Dim AfterIndex As Integer

        AfterEntity = lstSelected.GetItemAt( _
                                lstSelected.PointToClient( _
                                    New Point(e.X, e.Y)).X, _
                                lstSelected.PointToClient( _
                                    New Point(e.X, e.Y)).Y)
        If IsNothing(AfterEntity) Then Exit Sub
        AfterIndex = AfterEntity.Index
        ' Brings the neighbours of the hovered item into view so the list scrolls during a drag.
        ' Over the last item nothing is done, which avoids reading past the end.
        If AfterIndex < lstSelected.Items.Count - 1 Then
            If AfterIndex > 0 Then _
                lstSelected.Items.Item(AfterIndex - 1).EnsureVisible()
            lstSelected.Items.Item(AfterIndex + 1).EnsureVisible()
        End If
    End Sub
#End Region


    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        ' Close the application (it will also close child forms).
        Me.Close()
    End Sub

    Private Sub mnuSchedMgr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSchedMgr.Click
        Try
            ' The help file sits beside the executable's parent folder. For an executable in
            ' ...\App\bin, the path becomes ...\App\asap\help\apsched.chm.
            Dim filePath As String = Path.Combine(Path.GetDirectoryName( _
                Application.ExecutablePath). _
                Substring(0, Path.GetDirectoryName( _
                Application.ExecutablePath). _
                LastIndexOf(Path.DirectorySeparatorChar)), "asap\help\apsched.chm")

            If File.Exists(filePath) Then
                Process.Start(filePath)
            Else
                MsgBox(APMessages.MissingHelpFile(filePath), _
                    MsgBoxStyle.Exclamation, "ZalvaNexAP Schedule Manager")

            End If
        Catch ex As Exception
            MsgBox("Unable to launch AP Schedule Manager Help." & ControlChars.CrLf & _
                            ex.Message, MsgBoxStyle.Exclamation, _
                            "Applied SimGanttViewer")
        End Try
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim frmAbout As New SimGUIAbout("ZalvaNexAP Schedule Manager", _
                        Reflection.Assembly.GetExecutingAssembly.GetName().Version)
        ' Open the About form.
        frmAbout.Show()
    End Sub


#Region " Selected list box functions "

#Region " Add/Remove Entities - Double Click "
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        If Not IsNothing(tabGanttMain.SelectedTab) Then
            Dim tPage As ListBox
            tPage = CType(tabGanttMain.SelectedTab.Controls(0), ListBox)
            AddEntitiesToSelectList(tPage.SelectedItems)
        End If
    End Sub

    Private Sub cmdAddAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddAll.Click
        If Not IsNothing(tabGanttMain.SelectedTab) Then
            Dim tPage As ListBox
            tPage = CType(tabGanttMain.SelectedTab.Controls(0), ListBox)
            AddEntitiesToSelectList(tPage.Items)
        End If

    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click, lstSelected.DoubleClick, lstSelMnuDelete.Click
        RemoveSelectedItems()
    End Sub

    Private Sub cmdRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveAll.Click
        ClearAllSelections()
    End Sub

#End Region

#Region " Open Sched File"
    Private Sub mnuOpenSched_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        OpenSchedFile()
    End Sub
#End Region

#End Region

    Private Sub APSchedMain_Resize(ByVal sender As Object, _
                 ByVal e As System.EventArgs) Handles MyBase.Resize
        If WindowState = FormWindowState.Minimized Then Exit Sub

        ' Splits the width between the two group boxes, leaving 80 pixels for margins and the
        ' button column. With a form width of 880, each group is 400 wide, grpSelections starts at
        ' x 464 and the buttons at x 416.
        Dim myWidth As Integer = CInt((Me.Width - 80) / 2)
        grpEntities.Width = myWidth
        grpSelections.Width = myWidth
        grpSelections.Location = New Point(grpSelections.Width + 64, grpSelections.Location.Y)

        chkQuickSelect.Location = New Point(grpSelections.Width + 16, _
                    chkQuickSelect.Location.Y)

        cmdAdd.Location = New Point(grpSelections.Width + 16, cmdAdd.Location.Y)
        cmdRemove.Location = New Point(grpSelections.Width + 16, cmdRemove.Location.Y)
        cmdAddAll.Location = New Point(grpSelections.Width + 16, cmdAddAll.Location.Y)
        cmdRemoveAll.Location = New Point(grpSelections.Width + 16, cmdRemoveAll.Location.Y)

        ' The column is only fitted to the width when the list is empty. Otherwise the width
        ' computed from item text is kept.
        If lstSelected.Items.Count = 0 Then _
            lstSelected.Columns(0).Width = _
            lstSelected.ClientRectangle.Width - 1

    End Sub

#Region " Defined entities sorting "
    Private Sub tabMenuSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabMenuSort.Click
        ReorderDefinedEntities(True)
    End Sub

    Private Sub tabMenuDefOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabMenuDefOrder.Click
        ReorderDefinedEntities(False)
    End Sub
#End Region

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        CloseSchedContainer()
    End Sub

    Private Sub cmdGenerate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGenerateAll.Click, cmdGenerate.Click
        ' The combined check box stays enabled: WriteScheduleFiles reads it.
        cmdView.Enabled = False : cmdGenerate.Enabled = False : cmdGenerateAll.Enabled = False

        ' One handler serves both buttons. Generate All writes every defined entity, and Generate
        ' writes the selected list. The buttons are disabled during the write, and the call
        ' without an argument restores them from the selection count.
        If WriteScheduleFiles(sender Is cmdGenerateAll) Then
            MsgBox(APMessages.ScheduleFilesGenerated, _
                MsgBoxStyle.OkOnly, "Applied SimGanttViewer")
        End If

        SetGenerateControlsEnabled()
    End Sub

    Private Sub chkCombinedFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCombinedFile.CheckedChanged
        SetGenerateControlsEnabled()
    End Sub

    ''' <summary>
    ''' Writes the selected list as cmdGenerate does, without the Generate All case.
    ''' theLastSchedFile then names the single entity's file, or the combined file when Combined is
    ''' checked. SetGenerateControlsEnabled allows View only in those two states.
    ''' </summary>
    Private Sub cmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdView.Click
        cmdView.Enabled = False
        cmdGenerate.Enabled = False
        WriteScheduleFiles(False)
        If File.Exists(theLastSchedFile) Then
            APEnvironment.OpenTextFileInExcel(Path.GetFullPath(theLastSchedFile), False, False)
        End If
        cmdView.Enabled = True
        cmdGenerate.Enabled = True
    End Sub

#Region " Sched File - Reading "

    ''' <summary>
    ''' Each helper in this region follows the same pattern. Off the UI thread it posts itself back
    ''' through BeginInvoke, using a delegate cached in a Static local, and returns at once. On the
    ''' UI thread it does the work. Posted calls therefore run later, in the order they were posted.
    ''' </summary>
    Private Sub updateMainStatusBar(ByVal theStatus As String)
        If statusGanttMain.InvokeRequired Then
            Static MyDelegate As UpdateMainStatusBarDelegate
            If MyDelegate Is Nothing Then _
                MyDelegate = AddressOf updateMainStatusBar
            statusGanttMain.BeginInvoke(MyDelegate, New Object() {theStatus})
        Else
            SBPanel1.Text = theStatus
            ' On the UI thread the status text is repainted straight away, even during the long
            ' synchronous writes.
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Runs at the end of every read, whether it succeeded or failed. A Nothing container clears
    ''' the file name box. Either way, Open and Close come back and the generate controls are
    ''' recomputed from the selection.
    ''' </summary>
    Private Sub SetSchedContainer(ByVal theSC As APSchedContainer)
        If InvokeRequired Then
            Static MyDelegate As SetSchedContainerDelegate
            If MyDelegate Is Nothing Then _
                MyDelegate = AddressOf SetSchedContainer
            BeginInvoke(MyDelegate, New Object() {theSC})
        Else
            MySchedContainer = theSC
            If Not IsNothing(theSC) Then
                txtFileName.Text = theSC.FileName
            Else
                txtFileName.Text = ""
            End If
            SetControlsEnabled(True)
            SetGenerateControlsEnabled(False)
        End If
    End Sub

    ''' <summary>
    ''' Open and Close are disabled while a read is running, so a second read cannot start over the
    ''' first.
    ''' </summary>
    Private Sub SetControlsEnabled(ByVal EnabledFlag As Boolean)
        If InvokeRequired Then
            Static MyDelegate As SetControlsEnabledDelegate
            If MyDelegate Is Nothing Then _
                MyDelegate = AddressOf SetControlsEnabled
            BeginInvoke(MyDelegate, New Object() {EnabledFlag})
        Else
            mnuOpen.Enabled = EnabledFlag
            mnuClose.Enabled = EnabledFlag
        End If
    End Sub

    ''' <summary>
    ''' The entity tabs and the add and remove buttons come on when SectionHeader sees ~END_HEADER,
    ''' so entity lists can be used while node lines are still being read. CloseSchedContainer turns
    ''' them off again.
    ''' </summary>
    Private Sub SetTabControlEnabled(ByVal EnabledFlag As Boolean)
        If InvokeRequired Then
            Static MyDelegate As SetControlsEnabledDelegate
            If MyDelegate Is Nothing Then _
                MyDelegate = AddressOf SetTabControlEnabled
            BeginInvoke(MyDelegate, New Object() {EnabledFlag})
        Else
            tabGanttMain.Enabled = EnabledFlag
            cmdAdd.Enabled = EnabledFlag
            cmdAddAll.Enabled = EnabledFlag
            cmdRemove.Enabled = EnabledFlag
            cmdRemoveAll.Enabled = EnabledFlag
        End If
    End Sub

    Private Sub AddListItem(ByVal theBox As ListBox, ByVal theItem As APSchedEntity)
        If InvokeRequired Then
            Static MyDelegate As AddListItemDelegate
            If MyDelegate Is Nothing Then _
                MyDelegate = AddressOf AddListItem
            BeginInvoke(MyDelegate, New Object() {theBox, theItem})
        Else
            theBox.Items.Add(theItem)
        End If
    End Sub


#Region " Tab pages management "


    ''' <summary>
    ''' Shared, so it takes the form explicitly. A tab's Name is the entity type name, such as
    ''' "Lot", "Order" or "Stn". ReorderDefinedEntities uses that name as the key into
    ''' AllEntityTypes. A tab already present under that name is left alone, which makes repeated
    ''' posts from the polling loops harmless.
    ''' </summary>
    Private Shared Sub AddNewTabPageList(ByVal theForm As APSchedMain, ByVal theTabName As String)
        Try
            If theForm.InvokeRequired Then
                Static MyDelegate As AddNewTabPageListDelegate
                If MyDelegate Is Nothing Then _
                    MyDelegate = AddressOf AddNewTabPageList
                theForm.BeginInvoke(MyDelegate, New Object() {theForm, theTabName})
            Else
                Dim theTabPage As TabPage
                Dim theLBox As ListBox
                For Each theTabPage In theForm.tabGanttMain.TabPages
                    If theTabPage.Name = theTabName Then Exit Sub
                Next

                theTabPage = New TabPage(theTabName)
                theTabPage.Name = theTabName

                theLBox = New ListBox
                theLBox.SelectionMode = SelectionMode.MultiExtended
                ' Selecting in the list may add entities at once through QuickSelect, and a
                ' double-click adds the selection.
                AddHandler theLBox.SelectedIndexChanged, AddressOf theForm.QuickSelect
                AddHandler theLBox.DoubleClick, AddressOf theForm.cmdAdd_Click
                theLBox.Dock = DockStyle.Fill
                theLBox.TabStop = False


                theTabPage.Controls.Add(theLBox)
                theForm.tabGanttMain.TabPages.Add(theTabPage)
            End If
        Catch ex As Exception
            MsgBox(APMessages.InternalError("AddNewTabPageList()") & ControlChars.CrLf & ex.Message, _
                 MsgBoxStyle.Critical, "ZalvaNexAP Schedule Manager")
        End Try
    End Sub

    ''' <summary>
    ''' Generate controls are disabled up front. If the dialog is cancelled, or the same file as the
    ''' open container is chosen, they are restored from the selection and nothing is read.
    ''' </summary>
    Private Sub OpenSchedFile(Optional ByVal theFileName As String = "")
        ' Check if we have a valid file or not
        SetGenerateControlsEnabled(True)
        If theFileName = String.Empty Then
            Dim frmOpenFile As OpenFileDialog = New OpenFileDialog
            frmOpenFile.Title = "Open Schedule File"
            frmOpenFile.Filter = "Schedule Files (*.schedule)|*.schedule|" & _
                                 "Schedule Files (*.sch)|*.sch"
            frmOpenFile.FilterIndex = 1

            If frmOpenFile.ShowDialog() = DialogResult.OK Then _
                theFileName = frmOpenFile.FileName
        End If

        ' return if there is no Sched file.
        If theFileName = String.Empty OrElse _
                    (Not IsNothing(MySchedContainer) AndAlso _
                    theFileName = MySchedContainer.FileName) Then
            SetGenerateControlsEnabled()
            Exit Sub
        End If

        ' Start reading the SchedFile on a different thread...
        ThreadPool.QueueUserWorkItem(AddressOf ReadSchedFile, _
                PrepForSchedFileRead(theFileName))
    End Sub

    Private Function PrepForSchedFileRead( _
                    ByVal theFileName As String) As APSchedContainer
        CloseSchedContainer()
        SetControlsEnabled(False)

        Return New APSchedContainer(theFileName)
    End Function

    ''' <summary>
    ''' Worker-thread entry point. Any exception from reading shows a message and discards the
    ''' container, so SetSchedContainer receives Nothing and the form returns to the no-file state.
    ''' </summary>
    Private Sub ReadSchedFile(ByVal state As Object)
        Dim TheSC As APSchedContainer = CType(state, APSchedContainer)
        updateMainStatusBar(APMessages.ReadingFile(TheSC.FileName))
        Try
            ProcessTheSCHFile(TheSC)

            TheSC.CloseErrorFile(True)

        Catch ex As Exception
            MsgBox(ex.Message, _
               MsgBoxStyle.Critical, "ZalvaNexAP Schedule Manager")
            TheSC.CloseErrorFile(False)
            TheSC = Nothing
            updateMainStatusBar("")
        End Try

        SetSchedContainer(TheSC)
    End Sub

    ''' <summary>
    ''' Reads the companion .lts file first, so the Lot and Order tabs are built before any station,
    ''' operation or resource tab.
    ''' </summary>
    Private Sub ProcessTheSCHFile(ByRef theSC As APSchedContainer)
        Dim SchedLine As String

        FoundEndHeader = False
        SetHeaderFields = False
        CurReadType = ReadType.ReadHeader

        ProcessTheLTSFile(theSC)

        Dim SR As StreamReader
        Try
            SR = New StreamReader(theSC.FileName, True)
        Catch E As Exception
            Throw New NotSupportedException( _
                    APMessages.CantOpenFile(theSC.FileName) & ControlChars.CrLf & E.Message)
        End Try

        Try
            SchedLine = SR.ReadLine()
            ' Make sure this is a valid SchedMgr file
            Dim theFirstLine As Boolean = True
            ' The first line must contain at least two tab-separated fields, parsed with
            ' APDateFormat into SimStart and SimEnd. A single-field line is rejected as an invalid
            ' file. A date that fails to parse falls into the generic handler below and becomes an
            ' ErrorDuringRead message.
            Dim theFields() As String = Split(SchedLine, ControlChars.Tab)
            If theFields.Length > 1 Then
                theSC.SimStart = DateTime.Parse(theFields(0), APDateFormat)
                theSC.SimEnd = DateTime.Parse(theFields(1), APDateFormat)
            Else
                theFirstLine = False
            End If
            If Not theFirstLine Then
                theSC.EncodingFormat = SR.CurrentEncoding
                SR.Close()
                Throw New NotSupportedException(APMessages.InvalidGanttFile(theSC.FileName.ToString()))
            End If
        Catch ex1 As NotSupportedException
            ' Rethrown unchanged, so the invalid-file message is not wrapped in a read-error
            ' message.
            Throw ex1
        Catch ex As Exception
            Throw New NotSupportedException( _
                    APMessages.ErrorDuringRead(theSC.FileName) & _
                    ControlChars.CrLf & ex.Message)
        End Try

        ' Errors on a single line are reported inside ProcessSCHLine and do not stop the loop.
        ' Only stream failures reach this handler.
        Try
            SchedLine = SR.ReadLine()
            Do Until SchedLine Is Nothing
                ProcessSCHLine(SchedLine, theSC)
                SchedLine = SR.ReadLine()
            Loop
        Catch ex As Exception
            Throw New NotSupportedException( _
                    APMessages.ErrorDuringRead(theSC.FileName) & _
                    ControlChars.CrLf & ex.Message)
        Finally
            Try
                ' The encoding detected while reading is kept so WriteScheduleFile and
                ' WriteCombinedScheduleFile write with the same encoding.
                theSC.EncodingFormat = SR.CurrentEncoding
                SR.Close()
            Catch ex2 As Exception
                'Do Nothing
            End Try
        End Try

        updateMainStatusBar("Ready")
    End Sub

    ''' <summary>
    ''' Handles one line according to where the parser is. Before ~END_HEADER, lines either switch
    ''' the section or define entity hierarchies. After it, the first line sets the column indexes
    ''' and each later line is handed to APSchedNode with the container. Any exception is logged
    ''' against the line through ReportReadError, and reading continues.
    ''' </summary>
    Private Sub ProcessSCHLine(ByRef theLine As String, _
                            ByRef theSC As APSchedContainer)

        Dim theEntity As APSchedNode
        Dim theFields() As String
        Dim x As Integer
        Dim newEntities(2) As APSchedEntity
        Dim theBox As ListBox = Nothing
        Dim theFieldNames() As String = {String.Empty}
        Dim theParent As APSchedEntity = Nothing
        Dim theGParent As APSchedEntity = Nothing

        Try
            ' Skip Blank Lines
            If theLine.Trim(TrimChars) = String.Empty Then Exit Sub
            If Not FoundEndHeader Then
                ' Check for blank line
                If theLine = String.Empty Then Exit Sub

                ' Check for section header
                If SectionHeader(theLine) Then Exit Sub

                theFields = Split(theLine, ControlChars.Tab)

                ' Set the control
                Select Case CurReadType
                    ' The first non-marker line of the header switches to ReadNodes and is
                    ' dropped.
                    Case ReadType.ReadHeader
                        CurReadType = ReadType.ReadNodes
                        Exit Sub
                    Case ReadType.ReadStn
                        theFieldNames = _
                            New String() {"Stn", "StnFam", "StnGrp"}
                    Case ReadType.ReadOper
                        theFieldNames = _
                            New String() {"Oper", "OperClass"}
                    Case ReadType.ReadGenRes
                        theFieldNames = _
                            New String() {"GenRes", "GenResFam"}
                End Select

                ' Loop backwards thru the fields and add the entities
                For x = theFields.Length - 1 To 0 Step -1
                    If x < theFieldNames.Length Then

                        If x = 0 Then
                            theParent = newEntities(1)
                            theGParent = newEntities(2)
                        End If

                        If theFields(x).Length > 0 Then
                            ' An entity already known under this name and type is reused, both as
                            ' its own entry and as the parent of the first field. Only new
                            ' entities are added to a tab list and the container.
                            newEntities(x) = theSC.FindEntity( _
                                            theFields(x), theFieldNames(x))
                            If IsNothing(newEntities(x)) Then
                                newEntities(x) = New APSchedEntity( _
                                                theFields(x), theFieldNames(x), _
                                                theParent, theGParent)
                                theBox = getTabPageList(theFieldNames(x))
                                ' getTabPageList returns Nothing while the tab it requested has
                                ' not been created yet. From the worker, that creation is a posted
                                ' call, so this polls every 250 ms until the UI thread has built
                                ' the tab.
                                Do While theBox Is Nothing
                                    Sleep(250)
                                    theBox = getTabPageList(theFieldNames(x))
                                Loop
                                AddListItem(theBox, newEntities(x))
                                theSC.AddEntity(newEntities(x), _
                                                theFieldNames(x))
                            End If
                        End If
                    End If
                Next
            Else
                ' Set the header indexes 
                If Not SetHeaderFields Then
                    ' The first line after ~END_HEADER holds the column names. Only that line goes
                    ' to SetHeaderFieldIndexes.
                    theSC.SetHeaderFieldIndexes(theLine)
                    SetHeaderFields = True
                    Exit Sub
                End If

                ' Process the node information.
                theEntity = New APSchedNode(theLine, theSC)
            End If
        Catch ex As Exception
            theSC.ReportReadError(theLine, ".schedule", ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' The lot file shares the schedule's base name with an .lts extension, and it is required: if
    ''' it is missing, the whole read fails. Each line is lot, then optional order, separated by a
    ''' tab. For example, "L1, O7" creates order O7 once and lot L1 under it. A line holding only
    ''' "L2" gives a lot with no order.
    ''' </summary>
    Private Sub ProcessTheLTSFile(ByRef theSC As APSchedContainer)
        Dim theFileName As String = ChangeExtension(theSC.FileName, ".lts")
        ' Check to see if the file exists
        If Not File.Exists(theFileName) Then _
            Throw New NotSupportedException( _
              APMessages.FileDoesNotExist(theFileName))

        ' Read the Lot file
        Dim SR As StreamReader
        Try
            SR = New StreamReader(theFileName, True)
        Catch ex As Exception
            Throw New NotSupportedException( _
                APMessages.CantOpenFile(theFileName) & ControlChars.CrLf & _
                ex.Message)
        End Try

        ' Asked for before any line is read, so the Lot tab is created ahead of the Order tab.
        Dim theBox As ListBox = getTabPageList("Lot")
        Do While theBox Is Nothing
            Sleep(250)
            theBox = getTabPageList("Lot")
        Loop

        Dim theLTSLine As String
        Dim theFields() As String
        Dim theOrder As APSchedEntity = Nothing
        Dim theLot As APSchedEntity
        Try
            theLTSLine = SR.ReadLine
            Do While theLTSLine IsNot Nothing
                Try
                    theFields = Split(theLTSLine, ControlChars.Tab)

                    ' Field 1 names the lot's order. Each order is created once and becomes the
                    ' parent of the lot in field 0; a line without one gives a lot with no order.
                    theOrder = Nothing
                    If theFields.Length > 1 AndAlso theFields(1).Length > 0 Then
                        theOrder = theSC.FindEntity(theFields(1), "Order")
                        If IsNothing(theOrder) Then
                            theOrder = New APSchedEntity( _
                                theFields(1), "Order", Nothing, Nothing)
                            Dim bBox As ListBox = getTabPageList("Order")
                            Do While bBox Is Nothing
                                Sleep(250)
                                bBox = getTabPageList("Order")
                            Loop
                            AddListItem(bBox, theOrder)
                            theSC.AddEntity(theOrder, "Order")
                        End If
                    End If

                    ' Lots are not looked up first, so a lot name repeated on a later line gives
                    ' another Lot entity and another list entry.
                    If theFields(0).Length > 0 Then
                        theLot = New APSchedEntity( _
                                        theFields(0), "Lot", theOrder, Nothing)
                        AddListItem(theBox, theLot)
                        theSC.AddEntity(theLot, "Lot")
                    End If
                Catch ex As Exception
                    ' A failing line is logged with the ".lts" tag and the next line is still
                    ' read.
                    theSC.ReportReadError(theLTSLine, ".lts", ex.Message)
                End Try

                theLTSLine = SR.ReadLine

            Loop
        Catch ex As Exception
            Throw New NotSupportedException( _
                APMessages.ErrorDuringRead(theFileName) & _
                ControlChars.CrLf & ex.Message)
        Finally
            Try
                SR.Close()
            Catch ex As Exception
                'Do Nothing
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Markers are compared after trimming tabs and spaces, and the comparison is case-sensitive.
    ''' ~END_HEADER ends the entity definitions and enables the entity tabs.
    ''' </summary>
    Private Function SectionHeader(ByVal theLine As String) As Boolean
        Dim theChunk As String = theLine.Trim(TrimChars)
        If theChunk = "~STATION" Then
            CurReadType = ReadType.ReadStn
            Return True
        ElseIf theChunk = "~OPER" Then
            CurReadType = ReadType.ReadOper
            Return True
        ElseIf theChunk = "~GENRES" Then
            CurReadType = ReadType.ReadGenRes
            Return True
        ElseIf theChunk = "~END_HEADER" Then
            FoundEndHeader = True
            CurReadType = ReadType.ReadNodes
            SetTabControlEnabled(True)
            Return True
        End If

        Return False
    End Function

#End Region

#Region " Sched File Writing "
    ''' <summary>
    ''' Picks one of three modes. Combined applies when the box is enabled, which means more than
    ''' one item is selected, and checked; it writes one user-named file, and a cancelled dialog
    ''' counts as failure. Otherwise each entity of every type, or each selected entity, gets its
    ''' own file. One failed write makes the result False but does not stop the others.
    ''' </summary>
    Private Function WriteScheduleFiles(ByVal AllEntities As Boolean) As Boolean
        Dim WriteOK As Boolean = True

        ' If there's more than one Entity Selected
        ' check early for Combined flag.
        If chkCombinedFile.Enabled AndAlso chkCombinedFile.Checked Then
            theLastSchedFile = GetScheduleFileName()
            If theLastSchedFile <> "" Then
                WriteOK = WriteCombinedScheduleFile(theLastSchedFile, GenerateCombinedList(theLastSchedFile, AllEntities))
            Else
                WriteOK = False
            End If
        ElseIf AllEntities Then
            ' Write out Each entity on the Defined Entities Tab list
            Dim theArray As ArrayList
            Dim theEntity As APSchedEntity
            For Each theArray In MySchedContainer.AllEntityTypes.Values
                For Each theEntity In theArray
                    If Not WriteScheduleFile(theEntity) Then WriteOK = False
                Next
            Next
        Else
            ' Write entities on the Selected Entities tab list
            Dim theItem As APListViewItem
            Dim theEntity As APSchedEntity
            For Each theItem In lstSelected.Items
                theEntity = theItem.SchedEntity
                If Not WriteScheduleFile(theEntity) Then WriteOK = False
            Next
        End If

        updateMainStatusBar("Ready")
        Return WriteOK
    End Function

    ''' <summary>
    ''' Writes one entity's file in the container's folder, creating the folder if needed. The file
    ''' holds the container header, then each of the entity's nodes in list order. Any failure is
    ''' shown in a message box and returns False.
    ''' </summary>
    Private Function WriteScheduleFile(ByVal theEntity As APSchedEntity) As Boolean
        Dim WriteOK As Boolean = True
        Dim SR As StreamWriter = Nothing
        Try
            If Not Directory.Exists(MySchedContainer.FilePath) Then
                Directory.CreateDirectory(MySchedContainer.FilePath)
            End If
            DeleteOldSchedFileIfItExists(theEntity.Name)
            theLastSchedFile = theEntity.GetDefaultFileName(MySchedContainer.FilePath)
            updateMainStatusBar("Writing Schedule File: " & theLastSchedFile)

            If MySchedContainer.EncodingFormat Is Nothing Then _
                SR = New StreamWriter(theLastSchedFile, False) _
            Else SR = New StreamWriter(theLastSchedFile, False, _
                    MySchedContainer.EncodingFormat)

            SR.WriteLine(MySchedContainer.Header)
            Dim tNode As APSchedNode
            For Each tNode In theEntity.NodeList
                SR.WriteLine(tNode.Data)
            Next
        Catch ex As Exception
            WriteOK = False
            MsgBox(APMessages.CantWriteFile(theLastSchedFile) & ControlChars.CrLf & _
                                    ex.Message, MsgBoxStyle.Critical, _
                                    "ZalvaNexAP Schedule Manager")
        Finally
            ' SR is Nothing if the writer was never created. The exception that raises here is
            ' swallowed together with any flush or close error.
            Try
                SR.Flush()
                SR.Close()
            Catch ex As Exception
                'Do Nothing
            End Try
        End Try

        Return WriteOK
    End Function


#Region " Combined Schedule File Writing "
    ''' <summary>
    ''' Returns the chosen path, or "" when the dialog is cancelled or the chosen name matches the
    ''' opened schedule file, ignoring case. Callers treat "" as "do not write".
    ''' </summary>
    Private Function GetScheduleFileName() As String
        Dim theFileName As String = ""

        Dim saveDlg As New SaveFileDialog()
        saveDlg.Filter = "Schedule Files (*.sched)|*.sched|" & _
                        "All files (*.*)|*.*"
        saveDlg.FilterIndex = 1
        saveDlg.InitialDirectory = MySchedContainer.FilePath
        saveDlg.FileName = "user.sched"

        If saveDlg.ShowDialog() = DialogResult.OK Then
            If MySchedContainer.FileName.ToLower = _
                        saveDlg.FileName.ToLower Then
                MsgBox("Can't Overwrite the Model Schedule file", _
                       MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, _
                       "ZalvaNexAP Schedule Manager")
            Else
                theFileName = saveDlg.FileName
            End If
        End If

        Application.DoEvents()
        Return theFileName
    End Function

    Private Function WriteCombinedScheduleFile( _
                            ByVal theFileName As String, _
                            ByVal theList As ArrayList) As Boolean

        Dim WriteOK As Boolean = True
        Dim SR As StreamWriter = Nothing
        Try
            If MySchedContainer.EncodingFormat Is Nothing Then _
                SR = New StreamWriter(theFileName, False) _
            Else SR = New StreamWriter(theFileName, False, _
                    MySchedContainer.EncodingFormat)

            SR.WriteLine(MySchedContainer.Header)
            Dim tNode As APSchedNode
            ' Nodes are written once per Seq. Only adjacent repeats are dropped, so the sorted
            ' order from GenerateCombinedList has to place equal Seq values together. For example,
            ' the sequences 5, 5, 7 write 5 once and then 7, which keeps a node shared by several
            ' chosen entities from appearing twice.
            Dim LastSeq As Long = -1
            For Each tNode In theList
                If LastSeq <> tNode.Seq Then
                    LastSeq = tNode.Seq
                    SR.WriteLine(tNode.Data)
                End If
            Next
        Catch ex As Exception
            WriteOK = False
            MsgBox(APMessages.CantWriteFile(theFileName) & ControlChars.CrLf & _
                                    ex.Message, MsgBoxStyle.Critical, _
                                    "ZalvaNexAP Schedule Manager")

        Finally
            Try
                SR.Flush()
                SR.Close()
            Catch ex As Exception
                'Do Nothing
            End Try
        End Try

        ' Return the write indicator
        Return WriteOK
    End Function

    ''' <summary>
    ''' Gathers the nodes of every entity, or of every selected entity, into one list. The same node
    ''' may appear more than once. ArrayList.Sort orders the nodes by their own comparison before
    ''' WriteCombinedScheduleFile removes the repeats.
    ''' </summary>
    Private Function GenerateCombinedList(ByVal theFileName As String, ByVal AllEntities As Boolean) As ArrayList
        updateMainStatusBar("Writing Schedule File: " & theFileName)

        Dim theEntity As APSchedEntity
        Dim theItem As APListViewItem
        Dim theNode As APSchedNode
        Dim theList As New ArrayList

        If AllEntities Then
            For Each theArray As ArrayList In MySchedContainer.AllEntityTypes.Values
                For Each theEntity In theArray
                    For Each theNode In theEntity.NodeList
                        theList.Add(theNode)
                    Next
                Next
            Next
        Else
            For Each theItem In lstSelected.Items
                theEntity = theItem.SchedEntity
                For Each theNode In theEntity.NodeList
                    theList.Add(theNode)
                Next
            Next
        End If

        theList.Sort()
        Return theList

    End Function

#End Region


#End Region


#Region " Closing the Schedule File "

    ''' <summary>
    ''' Clears every view of the current file and drops the container, leaving all tabs and generate
    ''' controls disabled. PrepForSchedFileRead calls this before each new read.
    ''' </summary>
    Private Sub CloseSchedContainer()
        txtFileName.Text = ""
        lstSelected.Items.Clear()
        ClearAllTabPages()
        SetTabControlEnabled(False)
        cmdView.Enabled = False
        cmdGenerate.Enabled = False
        chkCombinedFile.Enabled = False
        MySchedContainer = Nothing
    End Sub

#End Region

#End Region

#Region " User List Selections "


    ''' <summary>
    ''' Attached to every entity list. With Quick Select checked, each selection change adds the
    ''' list's current selection at once, except while Find is moving the selection.
    ''' </summary>
    Public Sub QuickSelect(ByVal sender As Object, ByVal e As System.EventArgs)
        If FindOnly Then Exit Sub
        If Not (chkQuickSelect.Checked) Then Exit Sub

        cmdAdd_Click(cmdAdd, New EventArgs())
    End Sub

    Public Sub DoubleClickSelect()
        cmdAdd_Click(cmdAdd, New EventArgs())
    End Sub


    ''' <summary>
    ''' Takes either a list's SelectedItems or its whole Items collection, used late-bound. An
    ''' entity whose Selected flag is already set is skipped, so no entity appears twice in
    ''' lstSelected. The column width becomes the wider of the widest new text and the client width
    ''' minus one. For example, with a client width of 201, a widest text of 250 gives a column of
    ''' 250, and 120 gives 200.
    ''' </summary>
    Public Sub AddEntitiesToSelectList(ByVal theEntityList As Object)
        Dim theEntity As APSchedEntity
        Dim theListViewItem As APListViewItem = Nothing
        Dim ChangeMade As Boolean
        Dim gPaint As Graphics = lstSelected.CreateGraphics
        Dim fListText As Font = lstSelected.Font
        Dim TextSize As SizeF
        Dim LargestText As Integer = 0

        ChangeMade = False

        ' Reduce the ListView flicker
        lstSelected.BeginUpdate()

        For Each theEntity In theEntityList
            If Not theEntity.Selected Then
                theEntity.Selected = True
                theListViewItem = New APListViewItem(theEntity)
                lstSelected.Items.Add(theListViewItem)
                TextSize = gPaint.MeasureString(theEntity.ToString, fListText)
                If TextSize.Width > LargestText Then _
                    LargestText = TextSize.Width
                ChangeMade = True
            End If
        Next
        If ChangeMade Then

            If LargestText > (lstSelected.ClientRectangle.Width - 1) Then
                lstSelected.Columns(0).Width = LargestText
            Else
                lstSelected.Columns(0).Width = lstSelected.ClientRectangle.Width - 1
            End If

            gPaint.Dispose()

            ' Make the last Added Item visible
            If Not IsNothing(theListViewItem) Then _
                theListViewItem.EnsureVisible()
        End If
        lstSelected.EndUpdate()

        ' Recomputes the generate controls from the new selection count.
        SetGenerateControlsEnabled(False)
    End Sub

#End Region

    ''' <summary>
    ''' Returns the tab's list, or requests the tab and returns Nothing. From the worker the request
    ''' is only posted, which is why callers poll. On the UI thread the tab is added at once, so the
    ''' caller's next poll finds it after one 250 ms pause.
    ''' </summary>
    Private Function getTabPageList(ByVal theTabName As String) As ListBox
        Dim theTabPage As TabPage
        For Each theTabPage In tabGanttMain.TabPages
            If theTabPage.Name = theTabName Then
                Return CType(theTabPage.Controls(0), ListBox)
            End If
        Next

        AddNewTabPageList(Me, theTabName)
        Return Nothing
    End Function

    Private Sub ClearAllTabPages()
        Dim theListBox As ListBox
        For Each theTabPage As TabPage In tabGanttMain.TabPages
            theListBox = CType(theTabPage.Controls(0), ListBox)
            theListBox.Items.Clear()
        Next
        tabGanttMain.TabPages.Clear()
    End Sub

    Private Sub ClearMainWindowAllRunsClosed()
        lstSelected.Items.Clear()
        lstSelected.Columns(0).Width = _
                    lstSelected.ClientRectangle.Width - 1

        ClearAllTabPages()
        SetGenerateControlsEnabled()
    End Sub

    ''' <summary>
    ''' Sorting sets Sorted on the visible list. Turning it back off reloads the list in definition
    ''' order from AllEntityTypes, keyed by the tab's Name. When the list was not sorted, nothing
    ''' changes.
    ''' </summary>
    Private Sub ReorderDefinedEntities(ByVal SortFlag As Boolean)
        If Not IsNothing(tabGanttMain.SelectedTab) Then
            Dim tLBox As ListBox = CType(tabGanttMain.SelectedTab.Controls(0), ListBox)

            If SortFlag Then
                tLBox.Sorted = True
            Else
                If tLBox.Sorted Then
                    tLBox.Sorted = False

                    If Not IsNothing(MySchedContainer) Then
                        Dim theList As ArrayList = _
                                    CType(MySchedContainer.AllEntityTypes( _
                                        tabGanttMain.SelectedTab.Name), ArrayList)
                        If Not IsNothing(theList) Then
                            tLBox.Items.Clear()
                            For Each theEntity As APSchedEntity In theList
                                tLBox.Items.Add(theEntity)
                            Next
                        End If
                    End If
                End If
            End If
        End If

    End Sub

#Region " Find and Generate Buttons Enabled/Disabled "

    ''' <summary>
    ''' True disables everything. False recomputes from the selection, provided a container is
    ''' loaded. For example, one selected item enables View and Generate but not Combined. Three
    ''' items enable Combined, and View only if Combined is checked. Generate All needs only a
    ''' loaded container.
    ''' </summary>
    Private Sub SetGenerateControlsEnabled( _
            Optional ByVal DisableAll As Boolean = False)
        If IsNothing(MySchedContainer) OrElse DisableAll Then
            chkCombinedFile.Enabled = False

            cmdView.Enabled = False
            cmdGenerate.Enabled = False
            cmdGenerateAll.Enabled = False
        Else
            chkCombinedFile.Enabled = (lstSelected.Items.Count > 1)
            cmdView.Enabled = (lstSelected.Items.Count = 1) OrElse _
                    ((lstSelected.Items.Count > 1) AndAlso _
                    chkCombinedFile.Checked)
            cmdGenerate.Enabled = (lstSelected.Items.Count > 0)
            cmdGenerateAll.Enabled = True
        End If
    End Sub

#End Region

#Region " Selected Entities List Actions "
    ''' <summary>
    ''' Selected flags are cleared before the list is emptied, so the same entities can be added
    ''' again later.
    ''' </summary>
    Private Sub ClearAllSelections()
        Dim theItem As APListViewItem
        For Each theItem In lstSelected.Items
            theItem.SchedEntity.Selected = False
        Next
        lstSelected.Items.Clear()

        lstSelected.Columns(0).Width = lstSelected.ClientRectangle.Width - 1
        SetGenerateControlsEnabled()
    End Sub

    Private Sub RemoveSelectedItems()

        If lstSelected.SelectedItems.Count < 1 Then Exit Sub

        ' Select an Item after Remove
        Dim theSelectedItem As APListViewItem
        ' The first selected position is kept so that, after removal, the item now at that
        ' position, or the last item, is scrolled into view. For example, removing items 1 and 2
        ' of five shows the former item 3, now at index 1.
        Dim theIndex As Integer = lstSelected.SelectedIndices(0)


        For Each theSelectedItem In lstSelected.SelectedItems
            theSelectedItem.SchedEntity.Selected = False
            lstSelected.Items.Remove(theSelectedItem)
        Next

        ' Set the last selected node to the one after,
        ' or the one before the Removed. 
        ' Make sure it is in view.
        ResetSelectedListScrollbar(theIndex)

        ' Recalculate the width of the selected list view couumn
        ' Since an item has been removed it may be more than 1
        ' line.
        Dim gPaint As Graphics = lstSelected.CreateGraphics
        Dim fListText As Font = lstSelected.Font
        Dim LargestText As Integer = 0
        Dim TextSize As SizeF
        ' The column width is recomputed over all remaining items, because the widest entry may
        ' have been removed.
        For Each theSelectedItem In lstSelected.Items
            TextSize = gPaint.MeasureString( _
                theSelectedItem.SchedEntity.ToString, fListText)
            If TextSize.Width > LargestText Then _
                    LargestText = TextSize.Width
        Next
        If LargestText > (lstSelected.ClientRectangle.Width - 1) Then
            lstSelected.Columns(0).Width = LargestText
        Else
            lstSelected.Columns(0).Width = _
                lstSelected.ClientRectangle.Width - 1
        End If
        gPaint.Dispose()

        SetGenerateControlsEnabled()
    End Sub


    Private Sub ResetSelectedListScrollbar(ByVal Index As Integer)

        ' Turning Scrollable off and on again makes the list rebuild its scrollbars for the
        ' shorter content before the item is brought into view.
        lstSelected.Scrollable = False
        lstSelected.Scrollable = True
        ' Set the last selected node to the one after,
        ' or the one before the Removed. 
        ' Make sure it is in view.

        If lstSelected.Items.Count > Index Then
            lstSelected.Items(Index).EnsureVisible()
        ElseIf lstSelected.Items.Count > 0 Then
            lstSelected.Items(lstSelected.Items.Count - 1).EnsureVisible()
        End If
    End Sub


#End Region

#Region " Unit Test Code "

    ''' <summary>
    ''' The target name is the entity name with invalid file-name characters replaced, plus
    ''' ".sched", in the container's folder. Any failure is ignored and the write goes ahead.
    ''' </summary>
    Private Sub DeleteOldSchedFileIfItExists(ByVal theEntityName As String)
        Try
            Dim theDir As String = Path.Combine(MySchedContainer.FilePath, APConstants.ReplaceInvalidFileNameChars(theEntityName) & ".sched")
            If File.Exists(theDir) Then File.Delete(theDir)
        Catch ex As Exception
            ' Do nothing.
        End Try
    End Sub

    ''' <summary>
    ''' Batch path used by "-g". It reads on the calling thread, with no worker or splash screen,
    ''' and then writes every entity. It returns 0 only when the read completed and every file was
    ''' written. Any exception during the read gives 1.
    ''' </summary>
    Public Function GenerateAllThenExit(ByVal theFileName As String) As Integer
        Dim retCode As Integer = 1

        Try
            MySchedContainer = New APSchedContainer(theFileName)

            ProcessTheSCHFile(MySchedContainer)

            MySchedContainer.CloseErrorFile(False)

            If WriteScheduleFiles(True) Then
                retCode = 0
            End If

        Catch ex As Exception
            ' Do nothing.
        End Try

        Return retCode
    End Function

#End Region

End Class
