' An MDI parent window that loads graph files on a thread-pool worker and shows each one in its
' own child view. Open only queues a job, and one worker drains that queue in order, putting each
' job's name in the status bar while it runs. OpenFile picks a loader from a table keyed by file
' extension and falls back to the graph loader, which builds the graph and then hands view
' creation back to the UI thread. The File and Edit menus forward to the active child through
' IFileView or GraphView. Shared helpers move status text, cursor changes and error boxes onto the
' UI thread with Invoke.
Imports System.Windows.Forms
Imports System.Reflection
Imports System.IO
Imports System.Threading
Imports Dalrinor.ZalvaNexAP.Graphs
''' <summary>
''' A MDI parent form to display the open <see cref="APGraph">graphs</see>.
''' </summary>
Public Class GraphViewer

    ' GENERIC DIALOG FILTERS

    ''' <summary>
    ''' The filter string for <see cref="APGraph">graph</see> files.
    ''' </summary>
    Public Shared ReadOnly GRAPH_FILTER As String = String.Format("ZalvaNex AP Graph files (*{0})|*{0}", ".apg")

    ''' <summary>
    ''' The filter string for <see cref="TEXT_FILTER">text</see> files.
    ''' </summary>
    Public Shared ReadOnly TEXT_FILTER As String = String.Format("Tab Delimited Text files (*{0})|*{0}", ".txt")

    ''' <summary>
    ''' The filter string for bitmap image files.
    ''' </summary>
    Public Shared ReadOnly BMP_FILTER As String = String.Format("Windows Bitmap (*{0})|*{0}", ".bmp")

    ''' <summary>
    ''' The filter string for continuous report <see cref="APGraph">graph</see> files.
    ''' </summary>
    Public Shared ReadOnly CONT_REP_FILTER As String = String.Format("Continuous Report files (*{0})|*{0}", ".rep")
    ''' <summary>
    ''' Filter for graph template files, in the same "description|pattern" form as the filters
    ''' around it.
    ''' </summary>
    Public Shared ReadOnly GRAPH_TEMPLATE_FILTER As String = String.Format("ZalvaNex AP Graph Template files (*{0})|*{0}", ".apgt")

    ''' <summary>
    ''' The filter string for all files.
    ''' </summary>
    Public Shared ReadOnly ALL_FILES_FILTER As String = "All files (*.*)|*.*"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The graph extension is also the fallback in OpenFile, so without this entry no file
        ' could be opened: the lookup would return Nothing, and calling it would throw inside
        ' OpenFile's Try, which ends in the failure message box.
        RegisterHandler(APGraph.GRAPH_EXT, AddressOf OpenGraph)

    End Sub

    ''' <summary>
    ''' Opens a <see cref="APGraph">graph</see> at the specified location.
    ''' </summary>
    ''' <param name="fileName">The location of the graph's file on disk.</param>
    Public Sub Open(ByVal fileName As String)
        ' Loading does not happen here. The job is queued with the progress text as its name, and
        ' the one-element array must match OpenFileHandler's single String parameter, because
        ' SubProcessInfo.Start calls it through DynamicInvoke.
        QueueProcess( _
            ResourceFactory.Format("Open.Progress", fileName), _
            New OpenFileHandler(AddressOf OpenFile), _
            New Object() {fileName})
    End Sub

    ''' <summary>
    ''' Runs on the queue's worker thread, not the UI thread.
    ''' </summary>
    Private Sub OpenFile(ByVal fileName As String)
        'find correct opener
        Dim theExt As String = Path.GetExtension(fileName)
        ' For example, "C:\data\run.rep" gives ".rep", looked up as "rep". An extension with no
        ' registered loader, or a name with no extension, gets the graph loader instead.
        Dim opener As OpenFileHandler = FindOpenFileHandler(theExt)
        If opener Is Nothing Then
            'use graph
            opener = FindOpenFileHandler(APGraph.GRAPH_EXT)
        End If
        'open file
        Try
            opener(fileName)
        Catch e As Exception
            ' Load errors are reported here as a message box, so RunProcesses never sees them and
            ' the queue moves on.
            UnableToOpenFile(fileName, e)
        End Try
    End Sub

    Private Sub OpenGraph(ByVal fileName As String)
        ' Every file routed here is loaded as a continuous report graph, whatever its extension.
        Dim graph As APGraph = New APContinuousReportGraph
        graph.Open(fileName)
        ' The dirty flag is cleared after loading so the new view starts out unmodified.
        graph.Dirty = False
        SetText(itsStatusBar, ResourceFactory.Format("Open.BuildingChart", graph.Name))
        CreateGraphView(fileName, graph)
    End Sub

    Private Delegate Sub CreateGraphViewHandler(ByVal fileName As String, ByVal graph As APGraph)
    ''' <summary>
    ''' Called from the worker thread by OpenGraph. Forms must be created and given an MDI parent on
    ''' the UI thread, so the call re-enters itself through Invoke. Invoke blocks the worker until
    ''' the view is shown, so the next queued job waits until then.
    ''' </summary>
    Private Sub CreateGraphView(ByVal fileName As String, ByVal graph As APGraph)
        If InvokeRequired Then
            Invoke(New CreateGraphViewHandler(AddressOf CreateGraphView), New Object() {fileName, graph})
            Exit Sub
        End If
        Dim view As New GraphView
        view.Open(fileName, graph)
        view.MdiParent = Me
        view.Show()
    End Sub

    Private Delegate Sub OpenFileHandler(ByVal fileName As String)
    ''' <summary>
    ''' Maps an extension without its leading dot to a loader. String keys in a default Hashtable
    ''' are case-sensitive, so ".APG" does not find "apg" and falls back to the graph loader.
    ''' </summary>
    Private itsOpenHandlers As New Hashtable

    Private Sub RegisterHandler(ByVal ext As String, ByVal opener As OpenFileHandler)
        ' Strips the dot so that ".apg" and "apg" register under the same key that
        ' FindOpenFileHandler looks up.
        If ext.StartsWith(".") Then
            ext = ext.Substring(1, ext.Length - 1)
        End If
        itsOpenHandlers(ext) = opener
    End Sub

    Private Function FindOpenFileHandler(ByVal ext As String) As OpenFileHandler
        ' The null check lets a Nothing extension pass straight to the lookup. An empty extension
        ' also passes through unchanged, and a missing key in the Hashtable gives Nothing.
        If ext IsNot Nothing AndAlso ext.StartsWith(".") Then
            ext = ext.Substring(1, ext.Length - 1)
        End If
        Return CType(itsOpenHandlers(ext), OpenFileHandler)
    End Function

    ''' <summary>
    ''' Displays an exception that is caused when opening a file.
    ''' </summary>
    ''' <param name="fileName">The name of the <see cref="APGraph">graph</see> file.</param>
    ''' <param name="e">The exception.</param>
    Public Sub UnableToOpenFile(ByVal fileName As String, ByVal e As Exception)
        ' Uses this window both as the thread to marshal to and as the message box's owner
        ' context.
        UnableToOpenFile(Me, fileName, e)
    End Sub

    Private Delegate Sub UnableToOpenFileHandler(ByVal form As Form, ByVal fileName As String, ByVal e As Exception)

    ''' <summary>
    ''' Displays an exception that is caused when opening a file.
    ''' </summary>
    ''' <param name="form">A <see cref="System.Windows.Forms.Form">form</see></param>
    ''' to display the exception.
    ''' <param name="fileName">The name of the <see cref="APGraph">graph</see> file.</param>
    ''' <param name="e">The exception.</param>
    Public Shared Sub UnableToOpenFile(ByVal form As Form, ByVal fileName As String, ByVal e As Exception)
        ' The call can arrive from the worker through OpenFile, so it re-enters itself on the
        ' form's UI thread, where InvokeRequired is False and the box is shown.
        If form.InvokeRequired Then
            form.Invoke(New UnableToOpenFileHandler(AddressOf UnableToOpenFile), New Object() {form, fileName, e})
        Else
            MessageBox.Show( _
                ResourceFactory.Format("Open.Failure", fileName, e.Message), _
                ResourceFactory.GetString("Application.Title"), _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Error)
        End If
    End Sub

    Private Delegate Sub UnableToSaveFileHandler(ByVal form As Form, ByVal fileName As String, ByVal e As Exception)

    ''' <summary>
    ''' Displays an exception that is caused when saving a file.
    ''' </summary>
    ''' <param name="fileName">The name of the <see cref="APGraph">graph</see> file.</param>
    ''' <param name="e">The exception.</param>
    Public Shared Sub UnableToSaveFile(ByVal form As Form, ByVal fileName As String, ByVal e As Exception)
        ' Same marshalling as UnableToOpenFile, using the save-failure message text.
        If form.InvokeRequired Then
            form.Invoke(New UnableToSaveFileHandler(AddressOf UnableToSaveFile), New Object() {form, fileName, e})
        Else
            MessageBox.Show( _
                ResourceFactory.Format("Save.Failure", fileName, e.Message), _
                ResourceFactory.GetString("Application.Title"), _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Error)
        End If
    End Sub

    Protected Overrides Sub OnMdiChildActivate(ByVal e As System.EventArgs)
        ' The value is False when the last child has closed, which disables every command that
        ' needs an active view.
        Dim state As Boolean = Not IsNothing(ActiveMdiChild)
        itsFileCloseMenu.Enabled = state
        itsFileSaveMenu.Enabled = state
        itsFileSaveAsMenu.Enabled = state
        itsFileSaveAllMenu.Enabled = state
        itsFilePageSetupMenu.Enabled = state
        itsFilePrintMenu.Enabled = state
        itsFilePrintPreviewMenu.Enabled = state
        ' Under Mono a merged menu keeps these items of the parent, not the child's.
        itsEditUndoMenu.Enabled = state
        itsEditCopyBitmap.Enabled = state
        itsEditCopyMetafile.Enabled = state
        itsEditCopyText.Enabled = state
        itsSaveButton.Enabled = state
        itsSaveAllToolBarButton.Enabled = state
        itsPrintPreviewToolBarButton.Enabled = state
        itsPrintToolBarButton.Enabled = state
        itsCopyDataToolBarButton.Enabled = state
        itsCopyImageToolBarButton.Enabled = state
        ' Mono shows a copy of the menus merged when a view first showed, so the copy's File and
        ' Edit items are brought in step with these.
        If state AndAlso Not IsNothing(ActiveMdiChild.MergedMenu) Then
            For Each merged As MenuItem In ActiveMdiChild.MergedMenu.MenuItems
                For Each own As MenuItem In itsMainMenu.MenuItems
                    If own.Text = merged.Text AndAlso own.MenuItems.Count = merged.MenuItems.Count Then
                        For i As Integer = 0 To own.MenuItems.Count - 1
                            merged.MenuItems(i).Enabled = own.MenuItems(i).Enabled
                        Next
                    End If
                Next
            Next
        End If
        ' Runs after the menus are updated, so handlers of the base event see the new enabled
        ' states.
        MyBase.OnMdiChildActivate(e)
    End Sub

#Region " Status text processing "

    Public Sub SetStatusText(ByVal text As String)
        SetText(itsStatusBar, text)
    End Sub

    ''' <summary>
    ''' A worker is started only when the queue goes from empty to one item. RunProcesses removes an
    ''' item only after it finishes, so a non-empty queue means a worker is already running. For
    ''' example, opening a and b quickly: a makes the count 1 and starts a worker; b makes it 2 and
    ''' starts none, and the worker runs b after a.
    ''' </summary>
    Public Sub QueueProcess(ByVal name As String, ByVal method As [Delegate], Optional ByVal args As Object() = Nothing)
        SyncLock itsQueuedProcesses.SyncRoot
            itsQueuedProcesses.Enqueue(New SubProcessInfo(name, method, args))
            If itsQueuedProcesses.Count = 1 Then
                ThreadPool.QueueUserWorkItem(AddressOf RunProcesses)
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' One queued job: a display name, a delegate of any signature, and the arguments it is called
    ''' with.
    ''' </summary>
    Private Class SubProcessInfo
        Sub New(ByVal name As String, ByVal method As [Delegate], ByVal args As Object())
            itsName = name
            itsMethod = method
            itsArgs = args
            ' A Nothing argument list becomes an empty array, so delegates with no parameters can
            ' be called through DynamicInvoke.
            If itsArgs Is Nothing Then
                itsArgs = New Object() {}
            End If
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return itsName
            End Get
        End Property

        Public ReadOnly Property Method() As [Delegate]
            Get
                Return itsMethod
            End Get
        End Property

        Public ReadOnly Property Args() As Object()
            Get
                Return itsArgs
            End Get
        End Property

        Public Sub Start()
            ' DynamicInvoke passes exceptions from the target on wrapped in a
            ' TargetInvocationException, and the catch in RunProcesses drops them.
            itsMethod.DynamicInvoke(itsArgs)
        End Sub

        Private itsName As String = String.Empty
        Private itsMethod As [Delegate]
        Private itsArgs As Object()
    End Class

    Private itsQueuedProcesses As New Queue

    Private Sub RunProcesses(ByVal state As Object)
        Dim subProcess As SubProcessInfo = Nothing
        Dim finished As Boolean = False
        ' The wait cursor stays on for the whole run of the queue, not for each job.
        SetCursor(Me, Cursors.WaitCursor)
        Do
            SyncLock itsQueuedProcesses.SyncRoot
                If itsQueuedProcesses.Count > 0 Then
                    ' Peek rather than Dequeue keeps the running job counted in the queue, which
                    ' stops QueueProcess from starting a second worker while it runs.
                    subProcess = CType(itsQueuedProcesses.Peek(), SubProcessInfo)
                Else
                    finished = True
                End If
            End SyncLock
            If Not finished Then
                Try
                    SetText(itsStatusBar, subProcess.Name)
                    subProcess.Start()
                Catch ex As Exception
                    ' An item that throws is dropped so the queue carries on with the next one.
                Finally
                    SyncLock itsQueuedProcesses.SyncRoot
                        ' Removal is in Finally, so a job that throws is still taken off. Without
                        ' it the loop would run the same job again forever.
                        itsQueuedProcesses.Dequeue()
                    End SyncLock
                End Try
            End If
        Loop Until finished
        ' Runs on the worker once the queue is empty. SetText and SetCursor marshal it to the
        ' UI thread, which fails once the window has closed.
        Try
            SetText(itsStatusBar, ResourceFactory.GetString("Application.Ready"))
            SetCursor(Me, Cursors.Default)
        Catch ex As Exception
        End Try
    End Sub

    Private Delegate Sub SetTextHandler(ByVal control As Control, ByVal text As String)
    ''' <summary>
    ''' Shared so any thread can update any control. Off the UI thread it re-enters itself through
    ''' the control's Invoke.
    ''' </summary>
    Private Shared Sub SetText(ByVal control As Control, ByVal text As String)
        If control.InvokeRequired Then
            control.Invoke(New SetTextHandler(AddressOf SetText), New Object() {control, text})
        Else
            control.Text = text
        End If
    End Sub

    Private Delegate Sub SetCursorHandler(ByVal control As Control, ByVal cursor As Cursor)
    ''' <summary>
    ''' Public and shared so other windows can set the cursor from worker threads the same way.
    ''' </summary>
    Public Shared Sub SetCursor(ByVal control As Control, ByVal cursor As Cursor)
        If control.InvokeRequired Then
            control.Invoke(New SetCursorHandler(AddressOf SetCursor), New Object() {control, cursor})
        Else
            control.Cursor = cursor
        End If
    End Sub

#End Region

#Region " File menu methods "

    Private Sub itsFileOpenMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsFileOpenMenu.Click
        Dim dialog As OpenFileDialog = itsOpenFileDialog
        dialog.Title = "Open"
        dialog.Filter = GraphViewer.GRAPH_FILTER + "|" + GraphViewer.ALL_FILES_FILTER
        ' FilterIndex is 1-based, so 1 selects the graph filter, the first entry in the Filter
        ' string.
        dialog.DefaultExt = APGraph.GRAPH_EXT
        dialog.FilterIndex = 1
        If dialog.ShowDialog() = DialogResult.OK Then
            Dim file As String
            ' Each selected file is queued as its own job and opened in the order the dialog
            ' returns them.
            For Each file In dialog.FileNames
                Open(file)
            Next
        End If
        dialog = Nothing
    End Sub

    Private Sub itsFileCloseMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsFileCloseMenu.Click
        If Not IsNothing(ActiveMdiChild) Then
            ActiveMdiChild.Close()
        End If
    End Sub

    Private Sub itsFileSaveMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsFileSaveMenu.Click
        If TypeOf ActiveMdiChild Is IFileView Then
            CType(ActiveMdiChild, IFileView).Save()
        End If
    End Sub

    Private Sub itsFileSaveAsMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsFileSaveAsMenu.Click
        If TypeOf ActiveMdiChild Is IFileView Then
            Dim fileName As String = String.Empty
            If TypeOf ActiveMdiChild Is IFileView Then
                fileName = CType(ActiveMdiChild, IFileView).File
            End If
            Dim dialog As SaveFileDialog = itsSaveFileDialog
            dialog.Title = "Save As"
            dialog.Filter = GraphViewer.GRAPH_FILTER + "|" + GraphViewer.BMP_FILTER + _
                "|" + GraphViewer.TEXT_FILTER + "|" + GraphViewer.CONT_REP_FILTER + _
                "|" + GraphViewer.ALL_FILES_FILTER
            dialog.DefaultExt = APGraph.GRAPH_EXT
            dialog.FilterIndex = 1
            ' An unsaved view with no file name leaves the dialog's previous name and folder as
            ' they were.
            If fileName.Length > 0 Then
                dialog.FileName = Path.GetFileName(fileName)
                dialog.InitialDirectory = Path.GetDirectoryName(fileName)
            End If
            If dialog.ShowDialog() = DialogResult.OK Then
                ' The chosen path goes to the view unchanged, and the view decides how to write
                ' it.
                CType(ActiveMdiChild, IFileView).SaveAs(dialog.FileName)
            End If
            dialog = Nothing
        End If
    End Sub

    Private Sub itsFileSaveAllMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsFileSaveAllMenu.Click
        Dim view As Form
        ' Children that do not implement IFileView are skipped, not reported.
        For Each view In MdiChildren
            If TypeOf view Is IFileView Then
                CType(view, IFileView).Save()
            End If
        Next
    End Sub

    Private Sub itsFilePageSetupMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsFilePageSetupMenu.Click
        If TypeOf ActiveMdiChild Is IFileView Then
            CType(ActiveMdiChild, IFileView).PageSetup()
        End If
    End Sub

    Private Sub itsFilePrintPreviewMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsFilePrintPreviewMenu.Click
        If TypeOf ActiveMdiChild Is IFileView Then
            CType(ActiveMdiChild, IFileView).PrintPreview()
        End If
    End Sub

    Private Sub itsFilePrintMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsFilePrintMenu.Click
        If TypeOf ActiveMdiChild Is IFileView Then
            CType(ActiveMdiChild, IFileView).PrintDialog()
        End If
    End Sub

    Private Sub itsFilePrintOneMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsFilePrintOneMenu.Click
        If TypeOf ActiveMdiChild Is IFileView Then
            ' Prints directly, where the Print menu item opens the print dialog first.
            CType(ActiveMdiChild, IFileView).Print()
        End If

    End Sub

    Private Sub itsFileExitMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsFileExitMenu.Click
        Close()
    End Sub

#End Region

#Region " Edit menu methods "

    Private Sub itsEditUndoMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsEditUndoMenu.Click
        ' The Edit commands need a GraphView, not just an IFileView, so other kinds of child
        ' window ignore them.
        If TypeOf ActiveMdiChild Is GraphView Then
            CType(ActiveMdiChild, GraphView).RestoreGraph()
        End If
    End Sub

    Private Sub itsEditCopyBitmap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsEditCopyBitmap.Click
        If TypeOf ActiveMdiChild Is GraphView Then
            CType(ActiveMdiChild, GraphView).CopyBitmap()
        End If
    End Sub

    Private Sub itsEditCopyMetafile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsEditCopyMetafile.Click
        If TypeOf ActiveMdiChild Is GraphView Then
            CType(ActiveMdiChild, GraphView).CopyMetafile()
        End If
    End Sub

    Private Sub itsEditCopyText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsEditCopyText.Click
        If TypeOf ActiveMdiChild Is GraphView Then
            CType(ActiveMdiChild, GraphView).CopyData()
        End If
    End Sub

#End Region

#Region " Help menu methods "

    Private Sub itsHelpAboutMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsHelpAboutMenu.Click
        ' The About box shows the version of the running assembly.
        Dim about As SimGUIAbout = New SimGUIAbout("ZalvaNex AP Graph Viewer", System.Reflection.Assembly.GetExecutingAssembly.GetName.Version)
        about.Show()
    End Sub

#End Region

    ''' <summary>
    ''' Starts the ZalvaNex Graph Viewer <see cref="MainMenu">window</see>.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Dim viewer As GraphViewer = New GraphViewer
        Dim args As String() = Environment.GetCommandLineArgs
        ' The window is shown before files are queued, so its handle exists when the worker
        ' marshals calls through Invoke.
        viewer.Show()
        ' Index 0 of GetCommandLineArgs is the program itself, so file arguments start at 1.
        For i As Integer = 1 To args.Length - 1
            viewer.Open(args(i))
        Next
        ' Starts the message loop. Until it runs, the worker's Invoke calls wait for the UI thread
        ' to process them.
        Application.Run(viewer)
    End Sub

End Class
