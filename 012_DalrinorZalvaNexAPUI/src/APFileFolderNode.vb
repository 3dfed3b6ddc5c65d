' Shows a directory tree as tree nodes that fill in on demand, and for model run folders reports
' which result files exist and opens them in external viewers. Each folder node starts with a
' placeholder child so that it can be expanded. LoadSubNodes replaces the placeholder with real
' subfolder nodes, and on later runs it merges the directory listing into the existing children,
' keeping the nodes that still match and dropping the ones that vanished. Refresh reloads only
' when the directory's write time is newer than the last load, and it moves the change to the
' tree's thread when needed. The derived results node gives its results filter the tree's current
' model before each load, refresh or filter event, and each subfolder node gets a sub-directory
' filter that wraps its parent's filter.
Option Explicit On
Option Strict On

Imports System.IO
Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.UI.APExcel
Imports EvmeLix.Windows.Forms

''' <summary>
''' Tree node for one directory whose children are its subdirectories, read on demand; subclasses
''' change which entries appear by overriding GetFileNames and CreateSubnode or by handling the
''' filter and display events.
''' </summary>
Public Class APFileFolderNode
    Inherits TreeNode

    Public Sub New(ByVal path As String)
        Me.New(IO.Path.GetFileName(path), path)
    End Sub

    Public Sub New(ByVal path As String, ByVal folderIcon As Boolean)
        Me.New(IO.Path.GetFileName(path), path, folderIcon)
    End Sub

    Public Sub New(ByVal text As String, ByVal path As String)
        Me.New(text, path, True)
    End Sub

    ''' <summary>
    ''' The other constructors all lead here; the forms without text use the last path segment as
    ''' the visible text and default to folder icons.
    ''' </summary>
    Public Sub New(ByVal text As String, ByVal path As String, ByVal folderIcon As Boolean)
        MyBase.New(text)
        ' The node key is the lowered display text, so lookups by key ignore case.
        Name = text.ToLower()
        itsPath = path
        Me.UseFolderIcons = folderIcon
        ' The placeholder makes the tree show an expand glyph before the folder is read;
        ' LoadSubNodes removes it the first time it runs.
        Nodes.Add(New TreeNode(DUMMY_NODE))
    End Sub

    Public ReadOnly Property Path() As String
        Get
            Return itsPath
        End Get
    End Property

    Public ReadOnly Property Loaded() As Boolean
        Get
            Return itsLoadedFlag
        End Get
    End Property

    ''' <summary>
    ''' Only setting True assigns the icons; setting False leaves whatever image indices the node
    ''' already had.
    ''' </summary>
    Protected Property UseFolderIcons() As Boolean
        Get
            Return itsUseFolderIconsFlag
        End Get
        Set(ByVal Value As Boolean)
            itsUseFolderIconsFlag = Value
            If itsUseFolderIconsFlag Then
                ' These indices point into the owning tree view's image list: 1 when selected, 0
                ' otherwise.
                SelectedImageIndex = OPEN_FOLDER_ICON_INDEX
                ImageIndex = CLOSED_FOLDER_ICON_INDEX
            End If
        End Set
    End Property

    ''' <summary>
    ''' The old filter is detached before the new one is attached, so through this property a node
    ''' is attached to at most one filter; assigning Nothing only detaches.
    ''' </summary>
    Public Property ResultsFilter() As APModelResultsFilter
        Get
            Return itsCurrentFilter
        End Get
        Set(ByVal Value As APModelResultsFilter)

            If Not IsNothing(itsCurrentFilter) Then
                itsCurrentFilter.Detach(Me)
            End If

            itsCurrentFilter = Value

            If Not IsNothing(itsCurrentFilter) Then
                itsCurrentFilter.Attach(Me)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads the directory whether or not it was loaded before, holding the node's lock.
    ''' </summary>
    Public Overridable Sub Load()
        SyncLock Me
            LoadSubNodes(itsPath)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Load and Refresh take the same lock again, which is fine because Monitor locks are
    ''' re-entrant on one thread.
    ''' </summary>
    Public Sub LoadOrRefresh()
        SyncLock Me
            If Not Me.itsLoadedFlag Then
                Load()
            Else
                Refresh()
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Does nothing until the node has been loaded once and sits in a visible tree view, so folders
    ''' that were never loaded cause no disk access.
    ''' </summary>
    Public Overridable Sub Refresh()
        SyncLock Me
            If itsLoadedFlag AndAlso (Not IsNothing(TreeView)) AndAlso TreeView.Visible Then
                If Directory.Exists(itsPath) Then
                    Dim modTime As Date = Directory.GetLastWriteTime(Me.itsPath)
                    ' Example: the folder was loaded when its write time was 10:00; adding a
                    ' subfolder at 10:05 moves the write time, so the next Refresh reloads, while
                    ' a second Refresh with no change does nothing.
                    If modTime > itsLastRefreshTime Then
                        ' Child nodes may only be changed on the tree's thread. BeginInvoke is
                        ' asynchronous, so the reload may finish after the lock is released.
                        If Not Me.TreeView.InvokeRequired Then
                            LoadSubNodes(itsPath)
                        ElseIf Not IsNothing(TreeView) Then
                            ' A Static local in an instance method is kept per node, so each node
                            ' builds its bound delegate once and reuses it on later refreshes.
                            Static ThreadSafe_RefreshDelegate As RefreshDelegate = New RefreshDelegate(AddressOf LoadSubNodes)
                            Me.TreeView.BeginInvoke(ThreadSafe_RefreshDelegate, New Object() {itsPath})
                        End If
                    End If
                Else
                    ' The folder has disappeared: all children are dropped, including the
                    ' placeholder, so no expand glyph remains.
                    If Not Me.TreeView.InvokeRequired Then
                        Nodes.Clear()
                    ElseIf Not IsNothing(TreeView) Then
                        TreeView.BeginInvoke(New MethodInvoker(AddressOf Nodes.Clear))
                    End If
                    ' Resetting to the minimum date makes any write time count as newer if the
                    ' folder reappears, which forces a full reload.
                    itsLastRefreshTime = Date.MinValue
                End If
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Matches paths case-insensitively while walking down the tree, and loads each unloaded node
    ''' it visits, so a miss reads every folder beneath this node. Returns Nothing when no
    ''' descendant has the path.
    ''' </summary>
    Public Function GetNodeFor(ByVal path As String) As APFileFolderNode
        Dim node As APFileFolderNode = Nothing
        If String.Compare(path, itsPath, True) = 0 Then
            node = Me
        Else
            If Not itsLoadedFlag Then
                Load()
            End If

            ' The loop variable is also the result, so on a miss it ends with the last child's
            ' Nothing, or keeps the initial Nothing when there are no children.
            For Each node In Nodes
                node = node.GetNodeFor(path)
                If Not IsNothing(node) Then
                    Exit For
                End If
            Next
        End If

        Return node
    End Function

    Protected Overridable Function CreateSubnode( _
        ByVal path As String) As APFileFolderNode
        Return New APFileFolderNode(path)
    End Function

    ''' <summary>
    ''' Lists only subdirectories; a missing directory gives a zero-length array, so callers can
    ''' loop without a null check.
    ''' </summary>
    Protected Overridable Function GetFileNames( _
        ByVal path As String) As String()
        Dim names() As String
        If Directory.Exists(path) Then
            names = Directory.GetDirectories(path)
        Else
            ReDim names(-1)
        End If
        Return names
    End Function

    ''' <summary>
    ''' Merges the current listing into the children instead of rebuilding them, so existing nodes
    ''' keep their loaded state, expansion and filters. When run through BeginInvoke it executes on
    ''' the tree's thread, outside the caller's lock.
    ''' </summary>
    Protected Sub LoadSubNodes(ByVal path As String)
        Dim fileNames() As String = GetFileNames(path)
        Dim numNodes As Integer = 0
        Dim newNode As APFileFolderNode
        Dim existingNodes As SortedList
        existingNodes = New SortedList(New CaseInsensitiveComparer())
        ' Only the placeholder can be a non-folder child at index 0; removing it first lets the
        ' next loop cast every remaining child.
        If Nodes.Count > 0 AndAlso Not (TypeOf Nodes.Item(0) Is APFileFolderNode) Then
            Nodes.RemoveAt(0)
        End If

        ' Existing children are keyed by full path with a case-insensitive comparer; any entries
        ' still in this list after the listing pass are stale.
        For Each existingNode As APFileFolderNode In Nodes
            existingNodes.Item(existingNode.Path) = existingNode
        Next

        OnBeforeFilterFiles(New BeforeFilterFilesEventArgs(Me.Path))
        For Each fileName As String In fileNames
            ' Directory.GetDirectories already returns paths built from this directory, and
            ' Path.Combine returns its second argument unchanged when that argument is rooted.
            Dim fullName = IO.Path.Combine(path, fileName)
            Dim filterEventArg = New FilterFileEventArgs(fullName)
            OnFilterFile(filterEventArg)
            ' Handlers can reject an entry by clearing Include; folders ending in ".avw" are
            ' always skipped, and this check is case-sensitive.
            If filterEventArg.Include AndAlso (Not fullName.EndsWith(".avw")) Then
                If Not existingNodes.ContainsKey(fullName) Then
                    newNode = CreateSubnode(fullName)
                    If Not IsNothing(newNode) Then
                        Dim displayFileArgs = New DisplayFileEventArgs(newNode.Path)
                        displayFileArgs.DisplayName = newNode.Text
                        OnDisplayFile(displayFileArgs)
                        newNode.Text = displayFileArgs.DisplayName
                        ' numNodes counts kept and added entries in listing order. Example: with
                        ' listing A (existing), B (existing), C (new), C is inserted at index 2.
                        Nodes.Insert(numNodes, newNode)
                        numNodes = numNodes + 1
                    End If
                Else
                    newNode = CType(existingNodes.Item(fullName), APFileFolderNode)
                    existingNodes.Remove(fullName)
                    ' A kept child refreshes itself, which reloads it only if it was loaded and
                    ' its own folder changed.
                    newNode.Refresh()
                    numNodes = numNodes + 1
                End If
            End If
        Next

        ' Entries still in the map were not in the listing or were filtered out on this pass, so
        ' their nodes are removed.
        For Each existingNode As APFileFolderNode In existingNodes.Values
            Nodes.Remove(existingNode)
        Next
        itsLoadedFlag = True
        If Directory.Exists(path) Then
            ' Records the folder's write time so that Refresh can later tell whether it changed.
            itsLastRefreshTime = File.GetLastWriteTime(path)
        End If
    End Sub

    ''' <summary>
    ''' Refreshes this node and then loads or refreshes each child, so each child knows whether it
    ''' has subfolders and shows the right expand glyph.
    ''' </summary>
    Protected Friend Overridable Sub OnBeforeExpand()
        Refresh()
        For Each node As APFileFolderNode In Nodes
            node.LoadOrRefresh()
        Next
    End Sub

    <CLSCompliant(False)> _
    Protected Overridable Sub OnBeforeFilterFiles( _
        ByVal e As BeforeFilterFilesEventArgs)
        RaiseEvent BeforeFilterFiles(Me, e)
    End Sub

    <CLSCompliant(False)> _
    Protected Overridable Sub OnFilterFile(ByVal e As FilterFileEventArgs)
        RaiseEvent FilterFile(Me, e)
    End Sub

    <CLSCompliant(False)> _
    Protected Overridable Sub OnDisplayFile(ByVal e As DisplayFileEventArgs)
        RaiseEvent DisplayFile(Me, e)
    End Sub


    ''' <summary>
    ''' Text of the placeholder child added by the constructor.
    ''' </summary>
    Const DUMMY_NODE As String = "---Dummy---"

    Const CLOSED_FOLDER_ICON_INDEX As Integer = 0
    Const OPEN_FOLDER_ICON_INDEX As Integer = 1

    Private itsPath As String
    Private itsLoadedFlag As Boolean = False
    ''' <summary>
    ''' The minimum date is replaced by LoadSubNodes, so Refresh compares against the time of the
    ''' last load.
    ''' </summary>
    Private itsLastRefreshTime As Date = Date.MinValue
    Private itsUseFolderIconsFlag As Boolean = True
    Private itsCurrentFilter As APModelResultsFilter

    <CLSCompliant(False)> _
    Public Event BeforeFilterFiles As BeforeFilterFilesEventHandler

    <CLSCompliant(False)> _
    Public Event FilterFile As FilterFileEventHandler

    <CLSCompliant(False)> _
    Public Event DisplayFile As DisplayFileEventHandler

    Protected Delegate Sub RefreshDelegate(ByVal path As String)

End Class

''' <summary>
''' Tree node for a model run folder that checks which result files exist for its tree view's model
''' and launches the matching viewers. Its constructors are protected, so only subclasses or its own
''' code can create it.
''' </summary>
Public Class APModelResultsNode
    Inherits APFileFolderNode

    Protected Sub New(ByVal path As String)
        Me.New(IO.Path.GetFileName(path), path)
    End Sub

    Protected Sub New(ByVal text As String, ByVal path As String)
        MyBase.New(text, path)
        ' Each run folder gets its own results filter, which subfolders later wrap in
        ' CreateSubnode.
        ResultsFilter = New RunResultsFilter()
    End Sub

    ''' <summary>
    ''' Nothing unless the node sits in an APModelResultsTreeView; in that case the Open methods
    ''' below throw NotSupportedException, except OpenGraphs.
    ''' </summary>
    Public ReadOnly Property Model() As SimModel
        Get
            Dim theModel As SimModel = Nothing

            If Not (IsNothing(TreeView) OrElse Not TypeOf TreeView Is APModelResultsTreeView) Then
                theModel = CType(TreeView, APModelResultsTreeView).Model
            End If

            Return theModel
        End Get
    End Property

    Public Overridable ReadOnly Property HasMessageFile() As Boolean
        Get
            Return Me.HasModelFile(".message")
        End Get
    End Property

    Public Overridable ReadOnly Property HasReports() As Boolean
        Get
            Return HasMessageFile
        End Get
    End Property

    ''' <summary>
    ''' Counts only .apg files that pass the results filter, not every graph file present.
    ''' </summary>
    Public Overridable ReadOnly Property HasGraphs() As Boolean
        Get
            Return (GetGraphFiles.Length > 0)
        End Get
    End Property

    Public Overridable ReadOnly Property HasGantts() As Boolean
        Get
            Return (Me.HasOldGantts OrElse Me.HasNewGantts)
        End Get
    End Property

    ''' <summary>
    ''' All three files must exist for the older Gantt form; HasGantts accepts either this set or
    ''' the newer .gve/.gvm/.gvr set.
    ''' </summary>
    Public Overridable ReadOnly Property HasOldGantts() As Boolean
        Get
            Return (Me.HasModelFile(".apc") AndAlso _
                Me.HasModelFile(".gnt") AndAlso _
                Me.HasModelFile(".lts"))
        End Get
    End Property

    Public Overridable ReadOnly Property HasNewGantts() As Boolean
        Get
            Return (Me.HasModelFile(".gve") AndAlso _
                    Me.HasModelFile(".gvm") AndAlso _
                    Me.HasModelFile(".gvr"))
        End Get
    End Property

    ''' <summary>
    ''' Opens the file only if it exists; a missing file is ignored, and launch errors are shown in
    ''' a message box instead of being thrown.
    ''' </summary>
    Public Overridable Sub OpenMessageFile()
        If Model Is Nothing Then
            Throw New NotSupportedException( _
                "Must have a model in order to open its message file.")
        End If

        Try
            Dim fileName As String = IO.Path.Combine(Me.Path, Model.Name & ".message")
            If File.Exists(fileName) Then
                APEnvironment.OpenFile(fileName)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "SimController", _
              MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Public Overridable Sub OpenReports()
        If Model Is Nothing Then
            Throw New NotSupportedException( _
                "Must have a model in order to open its reports.")
        End If

        ' Chooses the viewer by model type; a model of any other type opens nothing.
        If TypeOf Model Is APModel Then
            OpenReportViewer(DirectCast(Me.Model, APModel).pathWithoutASD, Me.Path)
        ElseIf TypeOf Model Is AMModel Then
            AMEnvironment.OpenAutoModReports(Me.Path, DirectCast(Me.Model, AMModel))
        End If
    End Sub

    Public Overridable Sub OpenGraphs()
        Dim graphFiles() As String = GetGraphFiles()
        If graphFiles.Length > 0 Then
            Try
                APEnvironment.OpenGraphViewer(graphFiles)
            Catch ex As System.Exception
                MessageBox.Show(ex.Message, "SimController", _
                  MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End If
    End Sub

    Public Overridable Sub OpenOldGantts()
        If Model Is Nothing Then
            Throw New NotSupportedException( _
                "Must have a model in order to open its message file.")
        End If

        ' Only AP models get the diagnostics tool, so for other models this does nothing.
        If TypeOf Model Is APModel Then
            Try
                APEnvironment.OpenAPDiagnosticsTool( _
                    IO.Path.Combine(Me.Path, Model.Name & ".lts"))
            Catch ex As Exception
                MessageBox.Show(ex.Message, "SimController", _
                  MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End If
    End Sub

    Public Overridable Sub OpenNewGantts()
        If Model Is Nothing Then
            Throw New NotSupportedException( _
                "Must have a model in order to open its gantt file.")
        End If

        Try
            ' Passes the folder plus the model name without an extension.
            APEnvironment.LaunchSimGanttViewer(IO.Path.Combine(Me.Path, Model.Name))
        Catch ex As Exception
            MessageBox.Show(ex.Message, _
                            "SimController", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Looks for the model name plus the extension in this folder; without a model it accepts any
    ''' file with that extension, e.g. "*.message". A missing folder gives False.
    ''' </summary>
    Protected Function HasModelFile(ByVal ext As String) As Boolean
        Dim fileName As String
        Dim hasFile As Boolean = False

        If Not IsNothing(Model) Then
            fileName = Model.Name
        Else
            fileName = "*"
        End If
        If Directory.Exists(Me.Path) Then
            hasFile = (Directory.GetFiles(Me.Path, _
                                          fileName & ext).Length > 0)
        End If

        Return hasFile
    End Function

    Public Function GetGraphFiles() As String()
        Dim files As String() = New String() {}
        If Directory.Exists(Me.Path) Then
            files = Directory.GetFiles(Me.Path, "*.apg")
            files = FilterFiles(files)
        End If
        Return files
    End Function

    ''' <summary>
    ''' Without a filter the input array is returned unchanged. With a filter, the filter gets the
    ''' model, is reset for this folder and then tests each path; an empty result is a zero-length
    ''' array, never Nothing.
    ''' </summary>
    Protected Function FilterFiles(ByVal files As String()) As String()
        Dim fileList As ArrayList = New ArrayList()
        Dim retVal As String()
        Dim idx As Integer
        Dim path As String
        retVal = New String() {}
        If Not IsNothing(ResultsFilter) Then
            If files.Length > 0 Then
                ResultsFilter.Model = Me.Model
                ResultsFilter.Reset(Me.Path)
                For idx = 0 To files.Length - 1
                    ' GetFiles returns rooted paths, so Combine leaves them as they are.
                    path = System.IO.Path.Combine(Me.Path, files(idx))
                    If ResultsFilter.IsValid(path) Then
                        fileList.Add(path)
                    End If
                Next
                If fileList.Count > 0 Then
                    ReDim retVal(fileList.Count - 1)
                    fileList.CopyTo(retVal)
                End If
            End If
        Else
            retVal = files
        End If

        Return retVal
    End Function

    ''' <summary>
    ''' The filter may judge subfolders during LoadSubNodes, so it gets the current model before the
    ''' handlers run.
    ''' </summary>
    <CLSCompliant(False)> _
    Protected Overrides Sub OnFilterFile(ByVal e As FilterFileEventArgs)
        If Not IsNothing(ResultsFilter) Then
            ResultsFilter.Model = Me.Model
        End If
        MyBase.OnFilterFile(e)
    End Sub

    ''' <summary>
    ''' The model comes from whichever tree view holds the node, so the filter is updated before
    ''' every refresh and load.
    ''' </summary>
    Public Overrides Sub Refresh()
        If Not IsNothing(ResultsFilter) Then
            ResultsFilter.Model = Me.Model
        End If
        MyBase.Refresh()
    End Sub

    Public Overrides Sub Load()
        If Not IsNothing(ResultsFilter) Then
            ResultsFilter.Model = Me.Model
        End If
        MyBase.Load()
    End Sub

    ''' <summary>
    ''' The base call always builds a plain folder node whose filter is Nothing, so each subfolder
    ''' gets a filter wrapping this node's; if this node has no filter, the subfolders get none.
    ''' </summary>
    Protected Overrides Function CreateSubnode( _
        ByVal path As String) As APFileFolderNode
        Dim node As APFileFolderNode = MyBase.CreateSubnode(path)
        If Not IsNothing(ResultsFilter) Then
            If (node.ResultsFilter Is Nothing) Then
                node.ResultsFilter = New RunResultsSubDirectoryFilter( _
                    Me.ResultsFilter)
            End If
        End If

        Return node
    End Function


    ''' <summary>
    ''' Cached value; the AMO file is read again only when its write time passes the one last seen.
    ''' </summary>
    Public ReadOnly Property AVWVersion() As String
        Get
            RefreshAVWIfNeeded()
            Return MyAvwVersion
        End Get
    End Property

    Private Sub RefreshAVWIfNeeded()
        Dim modTime As Date

        If File.Exists(Me.GetAutoVewAMOFileName()) Then
            modTime = File.GetLastWriteTime(Me.GetAutoVewAMOFileName())
            If modTime > Me.MyAvwLastRefreshTime Then
                Me.MyAvwLastRefreshTime = modTime
                Me.MyAvwVersion = AMEnvironment.GetAVWVersion(Me.GetAutoVewAMOFileName())
            End If
        Else
            ' A missing AMO file reports "<None>", and the stored write time is kept.
            Me.MyAvwVersion = "<None>"
        End If
    End Sub

    ''' <summary>
    ''' Needs a model, since Model.Name is read in both branches. Example: Path "Run1" and model "M"
    ''' give Run1\M.avw\M.avf\model.amo; a path ending in ".avw" drops that middle level.
    ''' </summary>
    Private Function GetAutoVewAMOFileName() As String
        'Standalone AutoView has results directly in the directory.
        '\RunNumber\RunNumber.avf\model.amo
        '
        'Explore AutoView has an intermediate directory.
        'Which has the name of the work books without ".xlsx".
        '\RunNumber\RunNumber.avw\RunNumber.avf\model.amo
        If Me.Path.EndsWith(".avw") Then
            Return IO.Path.Combine(IO.Path.Combine(Me.Path, Me.Model.Name & ".avf"), "model.amo")
        Else
            Return IO.Path.Combine(IO.Path.Combine(IO.Path.Combine(Me.Path, Me.Model.Name & ".avw"), Me.Model.Name & ".avf"), "model.amo")
        End If
    End Function

    'MyAvwVersion represents the created version of the AutoView results in
    'the run directory.
    Dim MyAvwVersion As String = "<None>"
    'The most recent write time of the AMO file of when MyAvwVersion was
    'last computed.
    Dim MyAvwLastRefreshTime As Date = Date.MinValue

    ''' <summary>
    ''' True only when the selected AutoMod supports AutoView and comparing its version with the
    ''' results' version gives 0; with no AMO file the version compared is "&lt;None&gt;".
    ''' </summary>
    Public ReadOnly Property CanAutoView() As Boolean
        Get
            Return AMEnvironment.SelectedAutoMod.HasAutoView AndAlso _
                   AMEnvironment.SelectedAutoMod.CompareVersion( _
                      AVWVersion, _
                      AMEnvironment.SelectedAutoMod.IsX64) = 0
        End Get
    End Property
End Class
