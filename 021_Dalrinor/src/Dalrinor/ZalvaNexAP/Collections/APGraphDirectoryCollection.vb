Imports System.Threading
Imports Dalrinor.ZalvaNexAP.Graphs

Namespace Dalrinor.ZalvaNexAP.Collections

  Public Class APGraphDirectoryCollection
    Inherits APGraphCollection


    '************************************************************************
    ' Constructors
    '
    ' Templates only directory.
    '************************************************************************
    Public Sub New(ByVal directory As String)
      Me.New(directory, True)
    End Sub


    '************************************************************************
    ' Constructors
    '
    ' Given directory and template flag.
    '************************************************************************
    Public Sub New(ByVal directory As String, ByVal templates As Boolean)
      itsDirectory = directory
      itsTemplatesOnlyFlag = templates
    End Sub


    '********************************************************************
    ' Read-only Property HasLoadedGraphs
    '
    ' Gets whether the graphs have been loaded
    '********************************************************************
    Public ReadOnly Property HasLoadedGraphs() As Boolean
      Get
        Return itsHasLoadedFlag
      End Get
    End Property


    '********************************************************************
    ' Read-only Property IsLoading
    '
    ' Gets whether item files are being loaded from directory into 
    ' list
    '********************************************************************
    Public ReadOnly Property IsLoading() As Boolean
      Get
        Return IsLoadingFlag
      End Get
    End Property


    '********************************************************************
    ' Property IsLoadingFlag
    '
    ' Gets or sets whether item files are being loaded from physical
    ' store (i.e. directory).
    '********************************************************************
    Protected Property IsLoadingFlag() As Boolean
      Get
        Return itsLoadingFlag
      End Get
      Set(ByVal Value As Boolean)
        itsLoadingFlag = Value
      End Set
    End Property


    '********************************************************************
    ' Read-only Property GraphDirectory
    '
    ' Gets the graph's directory
    '********************************************************************
    Public ReadOnly Property GraphDirectory() As String
      Get
        Return itsDirectory
      End Get
    End Property


    '********************************************************************
    ' Read-only Property TemplateCollection
    '
    ' Gets whether this is a template directory.
    '********************************************************************
    Public ReadOnly Property TemplateCollection() As Boolean
      Get
        Return itsTemplatesOnlyFlag
      End Get
    End Property


    '********************************************************************
    ' Read-only Property GraphExtension
    '
    ' Gets the extension expected for the type of graph items in this
    ' collection.
    '********************************************************************
    Public ReadOnly Property GraphExtension() As String
      Get
        Return CStr(IIf(itsTemplatesOnlyFlag, _
                        APContinuousReportGraphDef.GRAPH_TEMPLATE_EXT, _
                        APGraph.GRAPH_EXT))
      End Get
    End Property


    '********************************************************************
    ' Read-only Property Count
    '
    ' Gets the number of graphs in the collection.
    '********************************************************************
    Public Shadows ReadOnly Property Count() As Integer
      Get
        EnsureHasContents()
        Return MyBase.Count
      End Get
    End Property


    '********************************************************************
    ' Property Item
    '
    ' Gets/sets the graph at the given index.
    '********************************************************************
    Default Public Overrides Property Item(ByVal index As Integer) As APGraph
      Get
        EnsureHasContents()

        Dim g As APGraph = MyBase.Item(index)

        ' If load has not begun and at least one of the graphs have not been
        ' loaded, then attempt to load it if it is present in the directory
        ' or return null.
        If Not HasLoadedGraphs AndAlso Not IsLoading AndAlso g Is Nothing Then
          Try
            g = LoadGraph(CStr(Names(index)))
            InnerGraphs(index) = g
            OnInsertComplete(index, g)
          Catch e As Exception
          End Try
        End If

        Return g
      End Get
      Set(ByVal Value As APGraph)
        EnsureHasContents()
        MyBase.Item(index) = Value
      End Set
    End Property


    '********************************************************************
    ' Protected Property CollectionDirectory
    '
    ' Gets/sets the collection's graph's directory.
    '********************************************************************
    Protected Property CollectionDirectory() As String
      Get
        Return itsDirectory
      End Get
      Set(ByVal value As String)
        If value = itsDirectory Then Return
        itsDirectory = value
        Me.Reset()
      End Set
    End Property


    '******************************************************************
    ' Method IndexOf
    '
    ' Gets the index for the graph with the given name.
    '******************************************************************
    Public Overrides Function IndexOf(ByVal name As String) As Integer
      ' Ensure contents represents directory contents (sync collection)
      ' before attempting to find index of name.
      EnsureHasContents()
      Return MyBase.IndexOf(name)
    End Function


    '********************************************************************
    ' Method Reset
    '
    ' Resets the collection state.
    ' Unloads those graphs whose names are not in files.
    '********************************************************************
    Public Sub Reset()
      Dim graph As APGraph = Nothing
      Dim index As Integer = 0
      Dim list As New ArrayList

      itsHasLoadedFlag = False
      itsGraphFiles = Nothing

      SyncLock Me.SyncRoot
        itsLoadingFlag = True

        ' Get current file names.
        Dim files As String() = GetGraphNames()

        ' Identify current items not represented by the file names (i.e. graph
        ' name)
        For Each graph In Me.Graphs
          index = Array.BinarySearch(files, graph.Name, New CaseInsensitiveComparer)
          If index < 0 Then list.Add(graph)
        Next

        ' Remove graphs not represented by the file names.
        For Each graph In list
          Remove(graph)
        Next

        itsLoadingFlag = False
      End SyncLock
    End Sub


    '********************************************************************
    ' Method NewGraph
    '
    ' Creates an object of the appropriate type based on the collection's 
    ' graph type.
    '********************************************************************
    Public Function NewGraph() As APGraph
      Return NewGraph(String.Empty)
    End Function


    '********************************************************************
    ' Method NewGraph
    '
    ' Creates an object of the appropriate type based on the collection's 
    ' graph type.
    '********************************************************************
    Public Overridable Function NewGraph(ByVal name As String) As APGraph
      Dim g As APGraph

      If TemplateCollection Then
        g = New APContinuousReportGraphDef
      Else
        g = New APGraph
      End If

      If name.Length > 0 Then g.Name = name

      Return g
    End Function


    '********************************************************************
    ' Method GetGraphFiles
    '
    ' Gets the current list of graph files.
    '********************************************************************
    Public Function GetGraphFiles() As String()
      Me.UpdateGraphFilesIfNeeded()
      Return itsGraphFiles
    End Function


    '********************************************************************
    ' Method GetGraphNames
    '
    ' Gets the current list of graph names.
    '********************************************************************
    Public Function GetGraphNames() As String()
      Me.UpdateGraphFilesIfNeeded()
      Return itsGraphNames
    End Function


    '********************************************************************
    ' Method Load
    '
    ' Ensures that all graphs represented by the given directory contents
    ' have at least placeholders within the collection.
    '
    ' If the directory has not changed then no change is made.
    '********************************************************************
    Public Overridable Sub Load()
      If itsHasLoadedFlag Then Return
      If itsLoadingFlag Then Return

      If Not IO.Directory.Exists(itsDirectory) Then
        Try
          IO.Directory.CreateDirectory(itsDirectory)
        Catch e As Exception
          Return
        End Try
      End If
      Me.InternalLoad()
    End Sub


    '********************************************************************
    ' Method GetGraphFileName
    '
    ' Gets the graph file name in this directory.
    '********************************************************************
    Public Function GetGraphFileName(ByVal name As String) As String
      Return IO.Path.Combine(itsDirectory, name & "." & Me.GraphExtension)
    End Function


    '********************************************************************
    ' Method InternalLoad
    '
    ' Ensures that all graphs represented by the given directory contents
    ' have at least placeholders within the collection.
    '
    ' If the directory has not changed then no change is made.
    '********************************************************************
    Protected Sub InternalLoad()
      itsLoadingFlag = True
      Me.OnLoadingBegin(EventArgs.Empty)

      SyncLock Me.SyncRoot
        Dim names As String() = Me.GetGraphNames
        Dim x As Integer
        Dim i As Integer

        For x = 0 To names.Length - 1
          Dim g As APGraph = Nothing
          Dim n As String = names(x)
          OnLoadingGraph(New LoadingGraphEventArgs(n, x))

          i = MyBase.Names.IndexOf(n)
          If i = -1 Then
            Try
              g = Me.LoadGraph(n)
              MyBase.Add(g)
            Catch e As Exception
            End Try
            Continue For
          End If

          g = MyBase.Item(i)
          If g Is Nothing Then
            Try
              g = Me.LoadGraph(n)
              MyBase.Item(i) = g
            Catch e As Exception
              MyBase.RemoveAt(i)
            End Try
            Continue For
          End If

          ' Refresh FileInfo
          Try
            g.File.Refresh()
          Catch e As Exception
          End Try
        Next

        itsHasLoadedFlag = True
      End SyncLock

      itsLoadingFlag = False
      Me.OnLoadingComplete(EventArgs.Empty)
    End Sub


    '********************************************************************
    ' Method GetGraphFileInfo
    '
    ' Refreshes the directory information.
    '********************************************************************
    Protected Overridable Sub GetGraphFileInfo( _
                             ByVal dir As String, _
                             ByVal ext As String, _
                             ByRef files As String(), _
                             ByRef names As String())
      Dim x As Integer
      files = IO.Directory.GetFiles(dir, ext)
      Dim map As New SortedList(New CaseInsensitiveComparer, files.Length)
      For x = 0 To files.Length - 1
        map.Item(IO.Path.GetFileNameWithoutExtension(files(x))) = files(x)
      Next
      names = New String() {}
      ReDim names(map.Count - 1)
      map.Keys.CopyTo(names, 0)
      map.Values.CopyTo(files, 0)
    End Sub


    '********************************************************************
    ' Method UpdateGraphFilesIfNeeded
    '
    ' Updates graph, file, and directory caches.
    '********************************************************************
    Private Sub UpdateGraphFilesIfNeeded()
      If IO.Directory.Exists(itsDirectory) Then
        Dim t As DateTime = IO.Directory.GetLastWriteTime(itsDirectory)
        ' If first time retrieving directory info, or 
        ' directory was modified since last time it was, then update info.
        If itsGraphFiles Is Nothing OrElse _
           itsLastUpdateTime < t Then
          Dim ext As String = "*."
          ext &= GraphExtension
          GetGraphFileInfo(itsDirectory, ext, itsGraphFiles, itsGraphNames)
          itsLastUpdateTime = DateTime.Now
        End If
      Else
        If itsGraphFiles Is Nothing Then
          itsGraphFiles = New String() {}
          itsGraphNames = New String() {}
        End If
      End If
    End Sub


    '********************************************************************
    ' Method LoadGraph
    '
    ' Loads the graph with the given name from the directory.
    '********************************************************************
    Protected Overridable Function LoadGraph(ByVal name As String) As APGraph
      Dim graph As APGraph = Me.NewGraph

      graph.Name = name
      graph.File.DirectoryName = itsDirectory
      graph.File.Open()

      Return graph
    End Function


    '********************************************************************
    ' Method EnsureDirectoryExists
    '
    ' Ensures that the directory exists, creating it if it does not
    ' exist.
    '********************************************************************
    Protected Sub EnsureDirectoryExists(ByVal dir As String)
      If Not IO.Directory.Exists(dir) Then
        IO.Directory.CreateDirectory(dir)
      End If
    End Sub


    '********************************************************************
    ' Method RemoveDirectoryIfEmpty
    '
    ' Removes the directory if it is present and empty.
    '********************************************************************
    Protected Sub RemoveDirectoryIfEmpty()
      Try
        Dim di As New IO.DirectoryInfo(itsDirectory)
        If di.Exists Then
          If di.GetFileSystemInfos.Length = 0 Then di.Delete()
        End If
      Catch e As Exception
      End Try
    End Sub


    '********************************************************************
    ' Method EnsureFileExists
    '
    ' Checks that the file exists, saving it if it doesn't.
    '********************************************************************
    Protected Overridable Sub EnsureFileExists(ByVal file As APGraph.GraphFileInfo, ByVal dir As String)
      file.DirectoryName = dir
      If Not file.Exists Then file.Save()
    End Sub


    '********************************************************************
    ' Method EnsureFileRemoved
    '
    ' Checks that the file does not exist in the given directory and deletes
    ' it if it does.
    '********************************************************************
    Protected Overridable Sub EnsureFileRemoved(ByVal index As Integer, ByVal fileName As String, ByVal dir As String)
      ' Is the data being saved for this graphs file?
      If String.Compare(dir.TrimEnd(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar), _
                        IO.Path.GetDirectoryName(fileName).TrimEnd(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar), True) <> 0 Then Return
      If IO.File.Exists(fileName) Then IO.File.Delete(fileName)
    End Sub


    '********************************************************************
    ' Method EnsureGraphFileRemoved
    '
    ' Checks that the graph's file does not exist, deleting it if it does.
    '********************************************************************
    Protected Overridable Sub EnsureGraphFileRemoved(ByVal index As Integer, ByVal graph As APGraph, ByVal dir As String)
      Dim fileName As String
      If Not IsNothing(graph) Then
        fileName = graph.File.FullName
      Else
        fileName = IO.Path.Combine(itsDirectory, CStr(Me.Names(index)) & "." & Me.GraphExtension)
      End If
      Me.EnsureFileRemoved(index, fileName, itsDirectory)
    End Sub


    '********************************************************************
    ' Method CommitFile
    '
    ' Saves the file to the given directory if it is located elsewhere,
    ' is missing or has changed since last read.
    '********************************************************************
    Protected Overridable Sub CommitFile(ByVal file As APGraph.GraphFileInfo, ByVal dir As String)
      ' If destination is not the current file location, the file is missing
      ' or has changed since last read.
      If String.Compare(file.DirectoryName, dir, True) <> 0 OrElse _
         Not file.Exists OrElse _
         file.LastUpdated <> IO.File.GetLastWriteTime(file.FullName) Then
        file.DirectoryName = dir
        file.Save()
      End If
    End Sub


    '********************************************************************
    ' Method Sync (merge)
    '
    ' Ensures that the graph collection and the directory represent the
    ' same set of graphs.
    '********************************************************************
    Private Sub EnsureHasContents()
      If itsHasLoadedFlag OrElse itsLoadingFlag Then Return

      Dim names As String() = itsGraphNames
      Dim newNames As String() = GetGraphNames()

      ' If the graph names correspond/matchup, then return
      If names Is newNames AndAlso _
         itsLastSyncTime = itsLastUpdateTime Then Return

      SyncLock Me.SyncRoot
        itsLastSyncTime = itsLastUpdateTime

        Dim graphName As String
        Dim map As New SortedList(New CaseInsensitiveComparer, newNames.Length)
        Dim removals As New ArrayList

        ' Initialize sorted names for searching in map
        For Each graphName In newNames
          map(graphName) = Nothing
        Next

        ' Prepare list of item to remove and remove any whose name does not
        ' match a item file name
        For Each graphName In MyBase.Names
          If Not map.Contains(graphName) Then
            removals.Add(graphName)
          End If
          map.Remove(graphName)
        Next

        ' Remove graphs from collection whose names do not match
        ' a graph file.
        For Each graphName In removals
          MyBase.RemoveAt(MyBase.IndexOf(graphName))
        Next

        ' Add names in directory
        For Each graphName In map.Keys
          MyBase.Add(graphName, Nothing)
        Next
      End SyncLock
    End Sub


    '********************************************************************
    ' Method OnInsert
    '
    ' Inserts new graph or initialized graph placeholder, ensures that 
    ' graph has been assigned a name different than the other graphs, 
    ' ensures that directory exists, and saves the graph if its name has
    ' changed.
    '********************************************************************
    Protected Overrides Sub OnInsert(ByVal graph As APGraph)
      ' If loading is in process (load has not be called yet) and a graph is
      ' added, then ignore the addition because is is represented by the file
      ' addition that triggered it.
      If Not HasLoadedGraphs AndAlso IsNothing(graph) Then Return

      ' Allow the base class to process it
      MyBase.OnInsert(graph)

      ' Ensure the directory exists
      EnsureDirectoryExists(itsDirectory)

      Dim file As APGraph.GraphFileInfo = graph.File

      ' Make sure that the file and its name are in the specified directory
      EnsureFileExists(file, itsDirectory)

      ' Start watching the file system graph
      Watch(graph, True)
    End Sub


    '********************************************************************
    ' Method OnInsertComplete
    '
    ' Notifies that the graph was added.
    '********************************************************************
    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal graph As APGraph)
      If Not IsNothing(graph) Then
        MyBase.OnInsertComplete(index, graph)
      Else
        ' Treat a place holder as a graph being added.
        Me.OnListChanged(New APListChangedEventArgs(ComponentModel.ListChangedType.ItemAdded, _
                                                    index, CStr(Me.Names(index))))
      End If
    End Sub


    '********************************************************************
    ' Method OnRemove
    '
    ' Removes the graph and deletes its file in the given directory.
    '********************************************************************
    Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal graph As APGraph)
      ' Placeholders removed before loading are not passed to the base class
      If Not HasLoadedGraphs AndAlso IsNothing(graph) Then
      Else
        MyBase.OnRemove(index, graph)
      End If

      ' Remove the file and directory (if no more files remain)
      EnsureGraphFileRemoved(index, graph, itsDirectory)

      ' If not loaded means that the file store is not in sync so, reset
      ' it so that the list is sync'ed with file store.
      If Not HasLoadedGraphs Then itsGraphFiles = Nothing

      ' Stop watching graph file
      Watch(graph, False)
    End Sub


    '********************************************************************
    ' Method OnRemoveComplete
    '
    ' Notifies that the graph was removed.
    '********************************************************************
    Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal graph As APGraph)
      If Not IsNothing(graph) Then
        MyBase.OnRemoveComplete(index, graph)
      Else
        ' Treat place holder as graph being removed.
        OnListChanged(New APListChangedEventArgs(ComponentModel.ListChangedType.ItemDeleted, _
                                                 index, CStr(Me.Names(index))))
      End If

      ' Remove directory if the directory if empty, if present
      RemoveDirectoryIfEmpty()
    End Sub


    '********************************************************************
    ' Method OnRename
    '
    ' Renames the graph, moving its file in the given directory.
    '********************************************************************
    Protected Overrides Sub OnRename(ByVal index As Integer, _
                                     ByVal oldName As String, _
                                     ByVal newName As String, _
                                     ByVal graph As APGraph)
      If Not HasLoadedGraphs AndAlso IsNothing(graph) Then Return
      Watch(graph, False)
      EnsureFileRemoved(index, GetGraphFileName(oldName), itsDirectory)

      MyBase.OnRename(index, oldName, newName, graph)

      ' Save the graph if its not named or the file is not present in the directory.
      EnsureFileExists(graph.File, itsDirectory)
      Watch(graph, True)
    End Sub


    '********************************************************************
    ' Method OnSet
    '
    ' Sets a new graph or replaces the reference for an initialized 
    ' graph placeholder.
    '********************************************************************
    Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldGraph As APGraph, ByVal newGraph As APGraph)
      If HasLoadedGraphs OrElse (Not IsNothing(oldGraph) AndAlso Not IsNothing(newGraph)) Then
        MyBase.OnSet(index, oldGraph, newGraph)
      End If

      ' Save the graph if its not named or the file is not present in the directory.
      If Not IsNothing(newGraph) Then
        EnsureDirectoryExists(itsDirectory)
        CommitFile(newGraph.File, itsDirectory)
      End If

      ' Stop watching graph file
      Watch(oldGraph, False)

      Watch(newGraph, True)
    End Sub


    '********************************************************************
    ' Method OnSetComplete
    '
    ' Notifies that the graph was replaced by another.
    '********************************************************************
    Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldGraph As APGraph, ByVal newGraph As APGraph)
      If Not IsNothing(oldGraph) Then
        MyBase.OnSetComplete(index, oldGraph, newGraph)
      Else
        OnListChanged(New APListChangedEventArgs(ComponentModel.ListChangedType.ItemChanged, _
                                                 index, CStr(Me.Names(index))))
      End If
    End Sub


    '********************************************************************
    ' Method OnClear
    '
    ' Clears the graphs, deleting all files in the given directory.
    '********************************************************************
    Protected Overrides Sub OnClear()
      Dim graph As APGraph

      MyBase.OnClear()

      If Me.HasLoadedGraphs Then
        For x As Integer = 0 To Me.Graphs.Count - 1
          graph = CType(Me.Graphs(x), APGraph)
          EnsureGraphFileRemoved(x, graph, itsDirectory)
        Next
      Else
        Dim files As String() = GetGraphFiles()
        For x As Integer = 0 To files.Length - 1
          EnsureFileRemoved(x, files(x), itsDirectory)
        Next
      End If

      For Each graph In Me
        Watch(graph, False)
      Next

      ' Remove directory if the directory if empty, if present
      RemoveDirectoryIfEmpty()
    End Sub


    '********************************************************************
    ' Method OnLoadingBegin
    '
    ' Reports on begin load of item from files.
    '********************************************************************
    Protected Overridable Sub OnLoadingBegin(ByVal e As EventArgs)
      OnRaiseEvent(New RaiseEventHandler(AddressOf OnThreadLoadingBegin), e)
    End Sub


    '********************************************************************
    ' Method OnLoadingGraph
    '
    ' Reports on load of a graph from files.
    '********************************************************************
    Protected Overridable Sub OnLoadingGraph(ByVal e As LoadingGraphEventArgs)
      OnRaiseEvent(New RaiseLoadingGraphEventHandler(AddressOf OnThreadLoadingGraph), e)
    End Sub


    '********************************************************************
    ' Method OnLoadingComplete
    '
    ' Reports on end load of item from files.
    '********************************************************************
    Protected Overridable Sub OnLoadingComplete(ByVal e As EventArgs)
      OnRaiseEvent(New RaiseEventHandler(AddressOf OnThreadLoadingComplete), e)
    End Sub


    '********************************************************************
    ' Method OnThreadLoadingBegin
    '
    ' Reports on begin load of item from files.
    '********************************************************************
    Protected Overridable Sub OnThreadLoadingBegin(ByVal e As EventArgs)
      RaiseEvent LoadingBegin(Me, e)
    End Sub


    '********************************************************************
    ' Method OnThreadLoadingGraph
    '
    ' Reports loading graph
    '********************************************************************
    Protected Overridable Sub OnThreadLoadingGraph(ByVal e As LoadingGraphEventArgs)
      RaiseEvent LoadingGraph(Me, e)
    End Sub


    '********************************************************************
    ' Method OnThreadLoadingComplete
    '
    ' Reports on end load of item from files.
    '********************************************************************
    Protected Overridable Sub OnThreadLoadingComplete(ByVal e As EventArgs)
      RaiseEvent LoadingComplete(Me, e)
    End Sub


    '********************************************************************
    ' Method OnRaiseEvent
    '
    ' Asynchronously raises events. And event must have a private handler
    ' that does the raising of the event.
    '********************************************************************
    Private Shared Sub OnRaiseEvent(ByVal handler As [Delegate], ByVal arg As Object)
      OnRaiseEvent(handler, New Object() {arg})
    End Sub

    Private Shared Sub OnRaiseEvent(ByVal handler As [Delegate], ByVal args As Object())
      Dim cbArgs As Object() = New Object() {handler, args}
      SyncLock itsEventQueue
        itsEventQueue.Enqueue(cbArgs)
        If itsEventPumping Then Return
        itsEventPumping = True
      End SyncLock
      ThreadPool.QueueUserWorkItem(New WaitCallback(AddressOf OnRaiseEventPump))
    End Sub

    Private Shared Sub OnRaiseEventPump(ByVal state As Object)
      Do
        Dim details As Object
        SyncLock itsEventQueue
          If itsEventQueue.Count = 0 Then
            itsEventPumping = False
            Return
          End If
          details = itsEventQueue.Dequeue()
        End SyncLock
        Try
          OnRaiseEventCallback(details)
        Catch
          SyncLock itsEventQueue
            itsEventPumping = False
          End SyncLock
          Throw
        End Try
      Loop
    End Sub

    Private Shared Sub OnRaiseEventCallback(ByVal details As Object)
      Dim args As Object()
      Dim handler As [Delegate]

      With CType(details, Object())
        handler = CType(.GetValue(0), [Delegate])
        args = CType(.GetValue(1), Object())
      End With

      handler.DynamicInvoke(args)
    End Sub

    ' Raised when loading of graphs begins.
    Public Event LoadingBegin As EventHandler

    ' Raised when a graph item is being loaded.
    Public Event LoadingGraph As LoadingGraphEventHandler

    ' Raised when loading of graphs is complete.
    Public Event LoadingComplete As EventHandler

    ' Raises an event on a worker thread
    Private Delegate Sub RaiseEventHandler(ByVal e As EventArgs)

    ' Raises a loading graph event on a worker thread
    Private Delegate Sub RaiseLoadingGraphEventHandler(ByVal e As LoadingGraphEventArgs)


    '******************************************************************
    ' Method Watch
    '
    ' Starts or stops monitoring the graph's file.
    '******************************************************************
    Private Sub Watch(ByVal graph As APGraph, Optional ByVal monitor As Boolean = True)
      If graph Is Nothing Then Return
      If monitor Then
        AddHandler graph.File.Saved, AddressOf OnGraphUpdated
        AddHandler graph.File.Opened, AddressOf OnGraphUpdated
      Else
        RemoveHandler graph.File.Saved, AddressOf OnGraphUpdated
        RemoveHandler graph.File.Opened, AddressOf OnGraphUpdated
      End If
    End Sub


    '******************************************************************
    ' Method OnGraphUpdated
    '
    ' Handles the content change event for an item.
    '******************************************************************
    Protected Overridable Sub OnGraphUpdated(ByVal sender As Object, ByVal e As EventArgs)
      Dim file As APGraph.GraphFileInfo = CType(sender, APGraph.GraphFileInfo)
      Dim index As Integer = MyBase.IndexOf(file.Graph.Name)
      If index <> -1 Then Me.OnListChanged(New APListChangedEventArgs(ComponentModel.ListChangedType.ItemChanged, index, file.Graph.Name))
    End Sub


    Private itsDirectory As String
    Private itsHasLoadedFlag As Boolean = False
    Private itsLoadingFlag As Boolean = False
    Private itsTemplatesOnlyFlag As Boolean = True
    Private itsLastUpdateTime As DateTime = DateTime.MinValue
    Private itsLastSyncTime As DateTime = DateTime.MinValue
    Private itsGraphFiles As String()
    Private itsGraphNames As String()
    Private Shared ReadOnly itsEventQueue As New Queue
    Private Shared itsEventPumping As Boolean = False
  End Class

End Namespace
