' Represents one simulation model: its run settings, the paths of its option, definition and
' result files, and the graph lists it builds. Graphs come from two sources: the model's own
' APModelGraphsCollection, and ModelViewGlobalGraphsCollection, a live view of
' APEnvironment.Graphs minus the names held in the exclude list. Three ModelGraphNameCollection
' instances hold graph names: the model build list, the global build list and the exclusions. Once
' Watch is called, each follows ListChanged from a graph collection, so renames, deletions and
' resets there are mirrored in the names. The view and the exclude list feed each other through
' ListChanged handlers: removing a graph from the view adds an exclusion, and deleting an
' exclusion puts the graph back. Entity enumeration is dispatched by entity type short name to
' methods that chain the enumerators of the matching files listed in OptionsDef.
Option Explicit On

Imports System.Collections
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms
Imports System.Threading
Imports Dalrinor.ZalvaNexAP.Collections
Imports Dalrinor.ZalvaNexAP.Graphs


Namespace Dalrinor.ZalvaNexAP.Common

''' <summary>
''' Graph collections and the options and run-control files are created on first property access.
''' The exclude list is tied to the global view only when GlobalGraphs is first read. Until then its
''' names are checked only for duplicates.
''' </summary>
Public Class APModel
    Inherits SimModel
    Implements ICloneable
    ''' <summary>
    ''' Holds graph names as strings. While watching a graph collection, an inserted or renamed
    ''' entry must name a graph that exists there, and it must not already be listed. Renames
    ''' (reported as ItemMoved), deletions and resets in the watched collection are carried over to
    ''' the names.
    ''' </summary>
    Public Class ModelGraphNameCollection
        Inherits APBindingListBase

        ''' <summary>
        ''' Owning model. ValidateNameExists uses it to recognise when the watched collection is the
        ''' model's global view.
        ''' </summary>
        Private itsModel As APModel
        ''' <summary>
        ''' Set by Watch and cleared by Watch with monitor False. While it is Nothing, only the
        ''' duplicate check applies.
        ''' </summary>
        Private itsGraphs As APGraphCollection

        ''' <summary>
        ''' Only stores the model. Checks against a graph collection begin once Watch is called.
        ''' </summary>
        Protected Friend Sub New(ByVal model As APModel)
            itsModel = model
        End Sub

        Default Public Property Item( _
              ByVal index As Integer) As String
            Get
                ' The CStr cast holds because OnValidate rejects non-string elements.
                Return CStr(List(index))
            End Get
            Set(ByVal Value As String)
                ' Assignment goes through OnSet, so a changed name is validated before it is
                ' accepted.
                List(index) = Value
            End Set
        End Property

        Public ReadOnly Property Model() As APModel
            Get
                Return itsModel
            End Get
        End Property

        Protected ReadOnly Property Graphs() As APGraphCollection
            Get
                Return itsGraphs
            End Get
        End Property

        ''' <summary>
        ''' Add, IndexOf, Insert, Remove and Contains pass straight to the list. Additions pass
        ''' through OnValidate and OnInsert, so a non-string, a duplicate or an unknown graph name
        ''' raises ArgumentException.
        ''' </summary>
        Public Function Add(ByVal value As String) As Integer
            Return List.Add(value)
        End Function

        Public Function IndexOf(ByVal value As String) As Integer
            Return List.IndexOf(value)
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal value As String)
            List.Insert(index, value)
        End Sub

        Public Sub Remove(ByVal value As String)
            List.Remove(value)
        End Sub

        Public Function Contains(ByVal value As String) As Boolean
            Return List.Contains(value)
        End Function

        ''' <summary>
        ''' Checks against the watched collection. Before Watch is called, this returns an empty
        ''' list.
        ''' </summary>
        Public Function GetUnresolvedNames() As IList
            Return GetUnresolvedNames(itsGraphs)
        End Function

        ''' <summary>
        ''' Returns, in list order, the names the given collection lacks. For example,
        ''' {"Util","Queue"} checked against graphs holding only "Util" gives {"Queue"}. A Nothing
        ''' collection gives an empty list, so no name counts as unresolved.
        ''' </summary>
        Public Function GetUnresolvedNames(ByVal graphs As APGraphCollection) As IList
            Dim names As New ArrayList()
            Dim name As String
            If Not IsNothing(graphs) Then
                For Each name In Me
                    If Not graphs.Contains(name) Then
                        names.Add(name)
                    End If
                Next
            End If
            Return names
        End Function

        ''' <summary>
        ''' Removes each listed name that is present and ignores the rest. SyncronizeWith passes a
        ''' separate ArrayList, so deleting entries here does not disturb the loop's enumeration.
        ''' </summary>
        Public Sub Remove(ByVal names As ICollection)
            Dim index As Integer
            For Each name As String In names
                index = IndexOf(name)
                If index <> -1 Then
                    RemoveAt(index)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Every inserted name goes through ValidateNameExists, which throws if the graph is
        ''' unknown or the name is already listed.
        ''' </summary>
        Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
            MyBase.OnInsert(index, value)
            Dim name As String = DirectCast(value, String)
            ValidateNameExists(name)
        End Sub

        ''' <summary>
        ''' Only a change of name, compared without regard to case, is validated. Rewriting an entry
        ''' as the same name in different case skips both checks.
        ''' </summary>
        Protected Overrides Sub OnSet(ByVal index As Integer, _
                      ByVal oldValue As Object, ByVal newValue As Object)
            MyBase.OnSet(index, oldValue, newValue)
            Dim oldName As String = DirectCast(oldValue, String)
            Dim newName As String = DirectCast(newValue, String)
            If String.Compare(oldName, newName, True) <> 0 Then
                ValidateNameExists(newName)
            End If
        End Sub

        ''' <summary>
        ''' Rejects any non-string element. The DirectCasts in OnInsert and OnSet depend on this.
        ''' </summary>
        Protected Overrides Sub OnValidate(ByVal value As Object)
            MyBase.OnValidate(value)
            If Not TypeOf value Is String Then
                Throw New ArgumentException("value must be of type String.")
            End If
        End Sub

        ''' <summary>
        ''' Throws ArgumentException if the name is unknown to the watched collection or already
        ''' present here. The existence test is skipped when nothing is watched. It is also skipped
        ''' while the model's global view is applying an environment change, because that handler
        ''' renames an exclusion to a name that, being excluded, is absent from the view.
        ''' </summary>
        Protected Overridable Sub ValidateNameExists(ByVal name As String)
            If Not IsNothing(itsGraphs) Then
                If Not (itsGraphs Is itsModel.itsGlobalGraphs AndAlso itsModel.itsGlobalGraphs.RespondingToGlobalGraphChanges) Then
                    If Not itsGraphs.Contains(name) Then
                        Throw New ArgumentException(String.Format("The graph name, {0}, must exist in the graph list that is available to the model.", name))
                    End If
                End If
            End If
            ' The duplicate test runs whether or not a collection is watched.
            If Contains(name) Then
                Throw New ArgumentException(String.Format("The given graph name, {0}, already exists in this collection.", name))
            End If
        End Sub

        ''' <summary>
        ''' Pass monitor False with the same collection to detach. Each call with True adds one more
        ''' subscription, so attach a given collection once.
        ''' </summary>
        Protected Friend Overridable Sub Watch(ByVal graphs As APGraphCollection, Optional ByVal monitor As Boolean = True)
            If graphs Is Nothing Then
                Return
            End If
            If monitor Then
                AddHandler graphs.ListChanged, AddressOf OnGraphListChanged
                itsGraphs = graphs
            Else
                RemoveHandler graphs.ListChanged, AddressOf OnGraphListChanged
                itsGraphs = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Drops every listed name the given collection lacks. Passing Nothing removes nothing.
        ''' </summary>
        Protected Friend Overridable Sub SyncronizeWith(ByVal graphs As APGraphCollection)
            Dim unresolvedNames As IList = GetUnresolvedNames(graphs)
            Remove(unresolvedNames)
        End Sub

        ''' <summary>
        ''' Routes each change kind to an overridable handler; other kinds are ignored. Both casts
        ''' throw InvalidCastException unless the sender is an APGraphCollection and the arguments
        ''' are APListChangedEventArgs.
        ''' </summary>
        Protected Overridable Sub OnGraphListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            Dim model As APGraphCollection = DirectCast(sender, APGraphCollection)
            Dim args As APListChangedEventArgs = DirectCast(e, APListChangedEventArgs)
            Select Case e.ListChangedType
                Case ListChangedType.ItemAdded
                    OnGraphListItemAdded(model, args)
                Case ListChangedType.ItemDeleted
                    OnGraphListItemDeleted(model, args)
                Case ListChangedType.ItemChanged
                    OnGraphListItemChanged(model, args)
                Case ListChangedType.ItemMoved
                    OnGraphListItemMoved(model, args)
                Case ListChangedType.Reset
                    OnGraphListItemReset(model, args)
                Case Else
                    Return
            End Select
        End Sub

        ''' <summary>
        ''' A reset of the watched collection empties the whole name list instead of matching names
        ''' one by one.
        ''' </summary>
        Protected Overridable Sub OnGraphListItemReset(ByVal sender As APGraphCollection, ByVal e As APListChangedEventArgs)
            Clear()
        End Sub

        ''' <summary>
        ''' No action here. ModelExcludeGraphNameCollection overrides this to stop excluding a graph
        ''' that reappears.
        ''' </summary>
        Protected Overridable Sub OnGraphListItemAdded(ByVal sender As APGraphCollection, ByVal e As APListChangedEventArgs)

        End Sub

        ''' <summary>
        ''' No action: entries are plain names, and only ItemMoved is treated as a rename.
        ''' </summary>
        Protected Overridable Sub OnGraphListItemChanged(ByVal sender As APGraphCollection, ByVal e As APListChangedEventArgs)

        End Sub

        ''' <summary>
        ''' ItemMoved is handled as a rename. ModifiedItem carries the old name, and the sender's
        ''' entry at NewIndex carries the new one.
        ''' </summary>
        Protected Overridable Sub OnGraphListItemMoved(ByVal sender As APGraphCollection, ByVal e As APListChangedEventArgs)
            Dim name As String = CStr(e.ModifiedItem)
            Dim oldIndex As Integer = IndexOf(name)
            If oldIndex <> -1 Then    'present, change here
                ' Writes InnerList directly so OnSet validation is bypassed, then raises
                ' ItemChanged with the old index and the old name. For example, renaming "Util" to
                ' "Util2" turns entry 2 into "Util2" and reports ItemChanged at 2 with
                ' ModifiedItem "Util".
                InnerList(oldIndex) = sender(e.NewIndex).Name
                OnListChanged(New APListChangedEventArgs(ListChangedType.ItemChanged, oldIndex, name))
            End If
        End Sub

        Protected Overridable Sub OnGraphListItemDeleted(ByVal sender As APGraphCollection, ByVal e As APListChangedEventArgs)

            ' A deleted graph's name is removed if present; names not listed are ignored.
            Dim index As Integer = IndexOf(CStr(e.ModifiedItem))
            If index <> -1 Then
                RemoveAt(index)
            End If

        End Sub

    End Class

    ''' <summary>
    ''' Exclusion list behind the global view. Its graph-list handlers ignore events that arrive
    ''' while its own insert or remove is completing. A graph added to the view stops being
    ''' excluded.
    ''' </summary>
    Private Class ModelExcludeGraphNameCollection
        Inherits ModelGraphNameCollection

        ''' <summary>
        ''' True only while OnInsertComplete or OnRemoveComplete runs.
        ''' </summary>
        Private itsUpdatingFlag As Boolean = False

        Protected Friend Sub New(ByVal model As APModel)
            MyBase.New(model)
        End Sub

        ''' <summary>
        ''' A graph that appears in the view is no longer excluded, so its name is removed here.
        ''' This is skipped during this list's own updates.
        ''' </summary>
        Protected Overrides Sub OnGraphListItemAdded(ByVal sender As APGraphCollection, ByVal e As APListChangedEventArgs)
            If Not itsUpdatingFlag Then
                Dim name As String = CStr(e.ModifiedItem)
                Dim index As Integer = IndexOf(name)
                If index <> -1 Then
                    RemoveAt(index)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Skipped during this list's own updates. Adding an exclusion removes the graph from the
        ''' view, and the resulting ItemDeleted would otherwise delete the exclusion just added.
        ''' </summary>
        Protected Overrides Sub OnGraphListItemDeleted(ByVal sender As APGraphCollection, ByVal e As APListChangedEventArgs)
            If Not itsUpdatingFlag Then
                MyBase.OnGraphListItemDeleted(sender, e)
            End If
        End Sub

        ''' <summary>
        ''' The flag brackets the base completion step, so list-change notifications raised from it,
        ''' and the view changes they cause, do not feed back into this list.
        ''' </summary>
        Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
            itsUpdatingFlag = True
            MyBase.OnInsertComplete(index, value)
            itsUpdatingFlag = False
        End Sub

        ''' <summary>
        ''' Same bracketing for removals, covering the view changes that a deleted exclusion
        ''' triggers.
        ''' </summary>
        Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
            itsUpdatingFlag = True
            MyBase.OnRemoveComplete(index, value)
            itsUpdatingFlag = False
        End Sub

        ''' <summary>
        ''' Ignores the argument and checks against APEnvironment.Graphs. Excluded names are absent
        ''' from the view by design, so syncing against the view would drop every exclusion.
        ''' </summary>
        Protected Friend Overrides Sub SyncronizeWith(ByVal graphs As Collections.APGraphCollection)
            MyBase.SyncronizeWith(APEnvironment.Graphs)
        End Sub

    End Class

    ''' <summary>
    ''' Live, filtered view of APEnvironment.Graphs that holds each environment graph whose name is
    ''' not excluded. New graphs, renames and replacements are forwarded to the environment
    ''' collection, while removals only add exclusions. Environment changes and exclusion changes
    ''' arrive through ListChanged handlers and are applied with MyBase calls, so they are not
    ''' forwarded back.
    ''' </summary>
    Public Class ModelViewGlobalGraphsCollection
        Inherits APGraphDirectoryCollection

        Private itsModel As APModel
        ''' <summary>
        ''' Set while OnGlobalGraphsChanged applies an environment change. ValidateNameExists reads
        ''' it through RespondingToGlobalGraphChanges.
        ''' </summary>
        Private itsRespondingToGlobalGraphChangesFlag As Boolean = False

        ''' <summary>
        ''' Order matters here. First the exclude list starts watching this view. Then its
        ''' SyncronizeWith drops exclusions the environment does not have. Only after that are the
        ''' exclusion, environment-variable and environment-graph handlers attached.
        ''' </summary>
        Public Sub New(ByVal model As APModel)
            MyBase.New(APEnvironment.Graphs.GraphDirectory, True)

            itsModel = model
            itsModel.itsExcludeList.Watch(Me)
            itsModel.itsExcludeList.SyncronizeWith(Me)
            AddHandler itsModel.itsExcludeList.ListChanged, AddressOf OnExcludedGraphListChanged
            AddHandler APEnvironment.ASIEnvVarChanged, AddressOf OnASIEnvVarChanged
            AddHandler APEnvironment.Graphs.ListChanged, AddressOf OnGlobalGraphsChanged
        End Sub

        Public ReadOnly Property Model() As APModel
            Get
                Return itsModel
            End Get
        End Property

        Public ReadOnly Property ExcludedGraphs() As ModelGraphNameCollection
            Get
                Return itsModel.ExcludedGraphs
            End Get
        End Property

        Default Public Overrides Property Item(ByVal index As Integer) As APGraph
            Get
                Return MyBase.Item(index)
            End Get
            Set(ByVal Value As APGraph)
                ' Writes to the environment collection under the name currently at this index.
                ' This view's own entry is replaced when that change reaches
                ' OnGlobalGraphsChanged.
                Dim existingName As String = GetName(index)
                APEnvironment.Graphs(existingName) = Value
            End Set
        End Property

        Friend ReadOnly Property RespondingToGlobalGraphChanges() As Boolean
            Get
                Return itsRespondingToGlobalGraphChangesFlag
            End Get
        End Property

        ''' <summary>
        ''' New graphs are created by the environment collection, not by the view.
        ''' </summary>
        Public Overrides Function NewGraph(ByVal name As String) As APGraph
            Return APEnvironment.Graphs.NewGraph(name)
        End Function

        Public Overrides Function Add(ByVal graph As APGraph) As Integer
            ' An excluded graph already in the environment is re-included by deleting its
            ' exclusion, which makes OnExcludedGraphListChanged add it back. Otherwise the graph
            ' goes into the environment and reaches the view through OnGlobalGraphsChanged. The
            ' returned index is looked up afterwards and is -1 if the graph did not arrive.
            If APEnvironment.Graphs.Contains(graph) AndAlso IsExcluded(graph.Name) Then
                ExcludedGraphs.Remove(graph.Name)
            Else
                APEnvironment.Graphs.Add(graph)
            End If
            Return IndexOf(graph)
        End Function

        ''' <summary>
        ''' Nothing is removed from the environment. The name is added to the exclusions, and the
        ''' exclusion handler then removes the graph from this view. A name already excluded changes
        ''' nothing.
        ''' </summary>
        Public Overrides Sub RemoveAt(ByVal index As Integer)
            Dim name As String
            name = GetName(index)
            If Not ExcludedGraphs.Contains(name) Then
                ExcludedGraphs.Add(name)
            End If
        End Sub

        Public Overrides Sub Rename(ByVal oldName As String, ByVal newName As String)
            APEnvironment.Graphs.Rename(oldName, newName)
        End Sub

        ''' <summary>
        ''' Excludes every graph, counting down because each exclusion removes an entry from the
        ''' view through the handler. With three graphs, indexes 2, 1 and 0 are each still valid
        ''' when read.
        ''' </summary>
        Public Overrides Sub Clear()
            Dim i As Integer
            For i = Names.Count - 1 To 0 Step -1
                ExcludedGraphs.Add(GetName(i))
            Next
        End Sub

        Private Function IsExcluded(ByVal name As String) As Boolean
            Return ExcludedGraphs.Contains(name)
        End Function

        ''' <summary>
        ''' These three overrides make the view create, delete and commit no graph files of its own.
        ''' </summary>
        Protected Overrides Sub EnsureFileExists(ByVal file As Dalrinor.ZalvaNexAP.Graphs.APGraph.GraphFileInfo, ByVal dir As String)
            ' don't do anything
        End Sub

        Protected Overrides Sub EnsureGraphFileRemoved(ByVal index As Integer, ByVal graph As Graphs.APGraph, ByVal dir As String)
            ' don't do anything
        End Sub

        Protected Overrides Sub CommitFile(ByVal file As Graphs.APGraph.GraphFileInfo, ByVal dir As String)
            ' don't do anything   
        End Sub

        ''' <summary>
        ''' Builds the file and name lists from the environment instead of scanning dir. With no
        ''' exclusions, both arrays are returned exactly as the environment gave them. Otherwise
        ''' excluded names are dropped and the result is sorted by name, ignoring case. For example,
        ''' {"Util","Queue","Thru"} with "Queue" excluded gives {"Thru","Util"}, each paired with
        ''' its file.
        ''' </summary>
        Protected Overrides Sub GetGraphFileInfo(ByVal dir As String, ByVal ext As String, ByRef files() As String, ByRef names() As String)
            Dim allFiles() As String = APEnvironment.Graphs.GetGraphFiles()
            Dim allNames() As String = APEnvironment.Graphs.GetGraphNames()

            If ExcludedGraphs.Count > 0 Then    'check to see if location needs to be filtered
                Dim filesByName As New SortedList(New CaseInsensitiveComparer(), allFiles.Length)
                Dim i As Integer
                Dim name As String
                For i = 0 To allNames.Length - 1
                    name = allNames(i)
                    ' ContainsKey keeps only the first file when the environment lists the same
                    ' name more than once.
                    If Not filesByName.ContainsKey(name) AndAlso Not IsExcluded(name) Then
                        filesByName(name) = allFiles(i)
                    End If
                Next

                ' create arrays with preallocated size before calling CopyTo
                ReDim files(-1)
                ReDim names(-1)
                ' A count of zero gives ReDim (-1), an empty array, and the CopyTo calls then copy
                ' nothing.
                ReDim files(filesByName.Count - 1)
                ReDim names(filesByName.Count - 1)
                filesByName.Values.CopyTo(files, 0)
                filesByName.Keys.CopyTo(names, 0)
            Else
                files = allFiles
                names = allNames
            End If
        End Sub

        ''' <summary>
        ''' Looks the name up in the environment. While the environment reports IsLoading, a miss
        ''' yields the thread with Sleep(0) and retries, so the call waits for as long as loading
        ''' lasts. Once loading is over, a miss returns Nothing.
        ''' </summary>
        Protected Overrides Function LoadGraph(ByVal name As String) As APGraph
            Dim graph As APGraph = Nothing
            Dim timeout As Boolean = False
            Dim index As Integer = -1

            Do
                index = APEnvironment.Graphs.IndexOf(name)
                If index <> -1 Then
                    graph = APEnvironment.Graphs(index)
                End If

                If graph Is Nothing Then
                    If APEnvironment.Graphs.IsLoading Then
                        ' if we are loading, release the processor and 
                        ' try again.
                        Thread.Sleep(0)
                    Else
                        ' not loading, no big deal
                        timeout = True
                    End If
                End If
            Loop While graph Is Nothing AndAlso Not timeout

            Return graph
        End Function

        Private Sub OnASIEnvVarChanged()
            ' Keeps the view's directory in step with the environment's graph directory whenever
            ' the environment variable event fires.
            Me.CollectionDirectory = APEnvironment.Graphs.GraphDirectory
        End Sub

        Private Sub OnGlobalGraphsChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            ' Skipped while this view is loading. Both flags stay set while the change is applied,
            ' so ValidateNameExists tolerates names absent from the view and the MyBase calls run
            ' with the view marked as loading.
            If Not Me.IsLoading Then
                itsRespondingToGlobalGraphChangesFlag = True
                Me.IsLoadingFlag = True
                Dim graph As APGraph
                Dim location As APGraphDirectoryCollection = DirectCast(sender, APGraphDirectoryCollection)
                Dim index As Integer
                Dim args As APListChangedEventArgs = DirectCast(e, APListChangedEventArgs)
                Dim name As String = CStr(args.ModifiedItem)

                Select Case e.ListChangedType
                    Case ListChangedType.ItemAdded
                        ' if the global graph was added and it's not already 
                        ' a part of this collection, add it
                        If Not Me.Contains(name) Then
                            If Not IsExcluded(name) Then
                                ' NewIndex indexes the sender, which is the environment
                                ' collection, not this view.
                                graph = location(e.NewIndex)
                                MyBase.Add(graph)
                            End If
                        End If
                    Case ListChangedType.ItemChanged
                        ' A changed graph replaces the view's entry, or is added if the view
                        ' lacked it. Excluded graphs are left out.
                        If Not IsExcluded(name) Then
                            index = MyBase.IndexOf(name)
                            If index <> -1 Then
                                MyBase.Item(index) = location(e.NewIndex)
                            Else
                                MyBase.Add(location(e.NewIndex))
                            End If
                        End If
                    Case ListChangedType.ItemDeleted
                        ' If the view lacked the graph, a leftover exclusion for it is dropped, so
                        ' exclusions name only graphs the environment has.
                        index = MyBase.IndexOf(name)
                        If index <> -1 Then
                            MyBase.RemoveAt(index)
                        Else
                            If IsExcluded(name) Then
                                ExcludedGraphs.Remove(name)
                            End If
                        End If
                    Case ListChangedType.ItemMoved
                        ' ItemMoved is a rename: ModifiedItem is the old name, and the environment
                        ' entry at NewIndex gives the new one. If the view already holds the new
                        ' name, the old entry is removed instead of renamed, so names stay unique.
                        ' For an excluded graph, the exclusion entry is renamed instead.
                        index = MyBase.IndexOf(name)
                        Dim newName As String = location(e.NewIndex).Name
                        If index <> -1 Then
                            If Not Me.Names.Contains(newName) Then
                                 MyBase.Rename(name, newName)
                            Else
                                MyBase.RemoveAt(index)
                            End If
                        Else
                            If IsExcluded(name) Then
                                index = ExcludedGraphs.IndexOf(name)
                                ExcludedGraphs(index) = newName
                            End If
                        End If

                    Case ListChangedType.Reset
                        ' A reset clears the view through the base class, so no exclusions are
                        ' added.
                        MyBase.Clear()
                End Select
                itsRespondingToGlobalGraphChangesFlag = False
                Me.IsLoadingFlag = False
            End If
        End Sub

        ''' <summary>
        ''' Turns exclusion edits into view membership. An added exclusion removes the graph and a
        ''' deleted one restores it. A changed entry restores the old name and removes the new one.
        ''' </summary>
        Private Sub OnExcludedGraphListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            Dim excludedGraphList As ModelGraphNameCollection = DirectCast(sender, ModelGraphNameCollection)
            Dim args As APListChangedEventArgs = DirectCast(e, APListChangedEventArgs)
            Dim name As String = CStr(args.ModifiedItem)
            Dim newName As String

            Select Case e.ListChangedType
                Case ListChangedType.ItemAdded
                    Exclude(name)
                Case ListChangedType.ItemChanged
                    newName = excludedGraphList.Item(e.NewIndex)
                    ' if the name changed, include the old and exclude the new
                    If String.Compare(name, newName, True) <> 0 Then
                        Include(name)
                        Exclude(newName)
                    End If
                Case ListChangedType.ItemDeleted
                    Include(name)
                Case ListChangedType.Reset
                    ' On a reset, if the view's count differs from the environment's, every
                    ' environment graph missing from the view is added back.
                    If Me.Count <> APEnvironment.Graphs.Count Then
                        ' excluded graph list has been reset
                        ' include all graphs in omodel other than the 
                        ' excluded ones
                        For Each name In APEnvironment.Graphs.Names
                            If Not Me.Contains(name) Then
                                MyBase.Add(APEnvironment.Graphs.Item(name))
                            End If
                        Next
                    End If
            End Select
        End Sub

        ''' <summary>
        ''' Removes through the base class, so no exclusion is added in response. A name not in the
        ''' view is ignored.
        ''' </summary>
        Private Sub Exclude(ByVal name As String)
            Dim index As Integer = MyBase.IndexOf(name)
            If index <> -1 Then
                MyBase.RemoveAt(index)
            End If
        End Sub

        ''' <summary>
        ''' Adds the environment graph of that name if the view lacks it. A name for which the
        ''' environment returns Nothing is ignored.
        ''' </summary>
        Private Sub Include(ByVal name As String)
            If Not Me.Contains(name) Then
                Dim graph As APGraph = APEnvironment.Graphs(name)
                If Not IsNothing(graph) Then
                    MyBase.Add(graph)
                End If
            End If
        End Sub

    End Class

    Private itsRunLength As Single
    Private itsServer As String

    ''' <summary>
    ''' Chooses the form of the name that SetPreferredResultsNodeName builds.
    ''' </summary>
    Private itsRunType As APRuntype
    Private itsNamedRunName As String
    Private itsConfRunName As String
    Private itsNumberOfRuns As Integer
    ''' <summary>
    ''' Appears in the confidence-run results node name.
    ''' </summary>
    Private itsSeedIncrement As Long

    Private itsRunDebugFlag As Boolean
    Private itsRunTimeChecksFlag As Boolean
    Private itsBreakPointFlag As Boolean
    Private itsNewModelFlag As Boolean
    Private itsComment As String = String.Empty
    Private itsDescription As String = String.Empty
    Private itsOptionsChangedDate As DateTime

    Private itsWarnIfReportsExist As Boolean


    Private itsEncodingFormat As String
    Private itsWarnIfGraphsToBuildNotFound As Boolean = True
    ''' <summary>
    ''' The model path without its last four characters, plus ".asg". It is recomputed whenever
    ''' PathName changes.
    ''' </summary>
    Private itsGraphsDirectory As String
    Private itsGraphs As APModelGraphsCollection
    Private itsGlobalGraphs As ModelViewGlobalGraphsCollection
    ''' <summary>
    ''' Names of model graphs to build. It watches itsGraphs once Graphs is first read.
    ''' </summary>
    Private itsModelGraphBuildList As New ModelGraphNameCollection(Me)
    ''' <summary>
    ''' Names of global graphs to build. It watches the global view once GlobalGraphs is first read.
    ''' </summary>
    Private itsGlobalGraphBuildList As New ModelGraphNameCollection(Me)
    ''' <summary>
    ''' Names hidden from the global view. The view's constructor makes this list watch it.
    ''' </summary>
    Private itsExcludeList As New ModelExcludeGraphNameCollection(Me)
    Private itsOptionsDef As APOptionsDef
    Private itsSnapDefFile As APSnapDefFile
    ''' <summary>
    ''' RuntimeGraph reads this to decide whether cloned build graphs are marked as runtime graphs.
    ''' </summary>
    Private itsRuntimeGraphs As RuntimeGraphs = RuntimeGraphs.AsDefined

    Private Delegate Function GetEnumeratorHandler() As IEnumerator
    ''' <summary>
    ''' Maps entity type short names, compared without regard to case, to the GetAll methods. It is
    ''' filled in the constructor and read by GetEnumerator.
    ''' </summary>
    Private ReadOnly itsEntityTypeEnumeratorHandlers As New SortedList(New CaseInsensitiveComparer())

    Public Event PathNameChanged As EventHandler

    ''' <summary>
    ''' Sets the run defaults. pathWithoutASD runs here, so the base constructor must leave a path
    ''' of at least four characters. For example, "models\line1.asd" gives the graphs directory
    ''' "models\line1.asg".
    ''' </summary>
    Public Sub New(ByVal n As String, ByVal p As String, Optional ByVal newModelFlag As Boolean = False)
        MyBase.New(n, p)
        itsNewModelFlag = newModelFlag
        itsComment = ""
        itsGraphsDirectory = pathWithoutASD() & ".asg"
        runLength = 0
        server = "None"
        EncodingFormat = APEnvironment.EncodingFormat
        RunType = APRuntype.Standard
        namedRunName = "Default"
        confRunName = "DefaultConf"
        numberOfRuns = 5
        seedIncrement = 1003141
        runDebug = False
        runTimeChecks = False
        breakPoint = False
        optionsChangedDate = DateTime.MinValue
        itsWarnIfReportsExist = True
        myFieldTransDef = Nothing
        '
        ' create handlers for enumerating particular enity types
        ' the keys are the entity types
        '
        With itsEntityTypeEnumeratorHandlers
            ' Each listed entity type maps to one GetAll method. A type without an entry makes
            ' GetEnumerator throw.
            .Item(APEntityType.GENRES.ShortName) = New GetEnumeratorHandler(AddressOf GetAllGenericResources)
            .Item(APEntityType.GENRESFAM.ShortName) = New GetEnumeratorHandler(AddressOf GetAllGenResFamilies)
            .Item(APEntityType.LOT.ShortName) = New GetEnumeratorHandler(AddressOf GetAllLots)
            .Item(APEntityType.OPER.ShortName) = New GetEnumeratorHandler(AddressOf GetAllOperators)
            .Item(APEntityType.OPERCLASS.ShortName) = New GetEnumeratorHandler(AddressOf GetAllOperatorClasses)
            .Item(APEntityType.ORDER.ShortName) = New GetEnumeratorHandler(AddressOf GetAllOrders)
            .Item(APEntityType.PART.ShortName) = New GetEnumeratorHandler(AddressOf GetAllParts)
            .Item(APEntityType.PARTFAM.ShortName) = New GetEnumeratorHandler(AddressOf GetAllPartFamilies)
            .Item(APEntityType.PARTGRP.ShortName) = New GetEnumeratorHandler(AddressOf GetAllPartGroups)
            .Item(APEntityType.ROUTE.ShortName) = New GetEnumeratorHandler(AddressOf GetAllRoutes)
            .Item(APEntityType.SET.ShortName) = New GetEnumeratorHandler(AddressOf GetAllSets)
            .Item(APEntityType.STN.ShortName) = New GetEnumeratorHandler(AddressOf GetAllStations)
            .Item(APEntityType.STNFAM.ShortName) = New GetEnumeratorHandler(AddressOf GetAllStationFamilies)
            .Item(APEntityType.STNGRP.ShortName) = New GetEnumeratorHandler(AddressOf GetAllStationGroups)
            .Item(APEntityType.STOR.ShortName) = New GetEnumeratorHandler(AddressOf GetAllStorages)
            .Item(APEntityType.STORGRP.ShortName) = New GetEnumeratorHandler(AddressOf GetAllStorageGroups)
            .Item(APEntityType.SUBSET.ShortName) = New GetEnumeratorHandler(AddressOf GetAllSubsets)
            .Item(APEntityType.SUPERSET.ShortName) = New GetEnumeratorHandler(AddressOf GetAllSupersets)
            .Item(APEntityType.SYSTEM.ShortName) = New GetEnumeratorHandler(AddressOf GetAllSystems)
        End With
    End Sub

    Public Property warnIfReportsExist() As Boolean
        Get
            Return itsWarnIfReportsExist
        End Get
        Set(ByVal Value As Boolean)
            itsWarnIfReportsExist = Value
        End Set
    End Property

    Public Property optionsChangedDate() As DateTime
        Get
            Return itsOptionsChangedDate
        End Get
        Set(ByVal Value As DateTime)
            itsOptionsChangedDate = Value
        End Set
    End Property

    Public Overrides ReadOnly Property Exists() As Boolean
        Get
            ' True when the options file, an .xmd file or an .xmdx file exists on disk.
            If Not HasOptionsFile AndAlso Not HasModelDefinitionFile Then Return False
            Return True
        End Get
    End Property


#Region "File Locations"
    ''' <summary>
    ''' The four model file paths replace the path's last four characters with an extension. For
    ''' example, "models\line1.asd" gives "models\line1.xmd".
    ''' </summary>
    Public ReadOnly Property XmdFile() As String
        Get
            Return Me.pathWithoutASD & ".xmd"
        End Get
    End Property

    Public ReadOnly Property XmdxFile() As String
        Get
            Return Me.pathWithoutASD & ".xmdx"
        End Get
    End Property

    Public ReadOnly Property XmrFile() As String
        Get
            Return Me.pathWithoutASD & ".xmr"
        End Get
    End Property

    Public ReadOnly Property XmrxFile() As String
        Get
            Return Me.pathWithoutASD & ".xmrx"
        End Get
    End Property

    Public ReadOnly Property OptionsFile() As String
        Get
            ' Uses the full model path as a folder, so "models\line1.asd" gives
            ' "models\line1.asd\options.def".
            Return Path.Combine(Me.MyPathName, "options.def")
        End Get
    End Property

    Public Overrides Property PathName() As String
        Get
            Return Me.MyPathName
        End Get
        Set(ByVal Value As String)
            ' A changed path recomputes the graphs directory, updates the file names of the
            ' options and run-control files, and raises PathNameChanged. Setting the current value
            ' does nothing.
            If Value <> Me.MyPathName Then
                Me.MyPathName = Value
                itsGraphsDirectory = Me.pathWithoutASD & ".asg"
                ' Only files already created are updated here. A file created later is built from
                ' the new path when first read.
                If Not IsNothing(itsOptionsDef) Then
                    itsOptionsDef.FileName = Me.OptionsFile
                End If
                If Not IsNothing(itsSnapDefFile) Then
                    itsSnapDefFile.FileName = Path.Combine(Value, "runcntrl.def")
                End If
                OnPathNameChanged(EventArgs.Empty)
            End If
        End Set
    End Property

    Public ReadOnly Property GraphsDirectory() As String
        Get
            Return itsGraphsDirectory
        End Get
    End Property

    Public ReadOnly Property Graphs() As APModelGraphsCollection
        Get
            ' On first read, creates the model's graph collection and makes the model build list
            ' watch it, so renames and deletions there reach GraphsToBuild.
            If itsGraphs Is Nothing Then
                itsGraphs = New APModelGraphsCollection(Me)
                itsModelGraphBuildList.Watch(itsGraphs)
            End If
            Return itsGraphs
        End Get
    End Property

    Public ReadOnly Property GlobalGraphs() As ModelViewGlobalGraphsCollection
        Get
            ' On first read, creates the global view, whose constructor ties the exclude list to
            ' it. The global build list then starts watching the view.
            If itsGlobalGraphs Is Nothing Then
                itsGlobalGraphs = New ModelViewGlobalGraphsCollection(Me)
                itsGlobalGraphBuildList.Watch(itsGlobalGraphs)
            End If
            Return itsGlobalGraphs
        End Get
    End Property

    Public ReadOnly Property ExcludedGraphs() As ModelGraphNameCollection
        Get
            Return itsExcludeList
        End Get
    End Property

    Public ReadOnly Property GraphsToBuild() As ModelGraphNameCollection
        Get
            Return itsModelGraphBuildList
        End Get
    End Property

    Public ReadOnly Property GlobalGraphsToBuild() As ModelGraphNameCollection
        Get
            Return itsGlobalGraphBuildList
        End Get
    End Property

    Public Property RuntimeGraphs() As RuntimeGraphs
        Get
            Return itsRuntimeGraphs
        End Get
        Set(ByVal Value As RuntimeGraphs)
            If itsRuntimeGraphs <> Value Then
                itsRuntimeGraphs = Value
            End If
        End Set
    End Property

#End Region

#Region "Model Files"

    Public ReadOnly Property OptionsDef() As APOptionsDef
        Get
            ' Created on first read and bound to OptionsFile. Later path changes update its
            ' FileName.
            If itsOptionsDef Is Nothing Then
                itsOptionsDef = New APOptionsDef(Me, OptionsFile, True)
            End If
            Return itsOptionsDef
        End Get
    End Property

    Public ReadOnly Property SnapDefFile() As APSnapDefFile
        Get
            ' Created on first read with "~" as its comment character. Each read copies the
            ' options file's comment character onto it, but only once OptionsDef exists; reading
            ' this alone leaves "~".
            If itsSnapDefFile Is Nothing Then
                itsSnapDefFile = New APSnapDefFile(Me, Path.Combine(Me.MyPathName, "runcntrl.def"), "~"c, True)
            End If
            If Not IsNothing(itsOptionsDef) Then
                If itsOptionsDef.CommentCharacter <> itsSnapDefFile.CommentCharacter Then
                    itsSnapDefFile.CommentCharacter = itsOptionsDef.CommentCharacter
                End If
            End If
            Return itsSnapDefFile
        End Get
    End Property

#End Region  ' Model Files

    Public Property runLength() As Single
        Get
            Return itsRunLength
        End Get
        Set(ByVal Value As Single)
            itsRunLength = Value
        End Set
    End Property

    Public Property server() As String
        Get
            Return itsServer
        End Get
        Set(ByVal Value As String)
            itsServer = Value
        End Set
    End Property

    Public Property RunType() As APRuntype
        Get
            Return itsRunType
        End Get
        Set(ByVal Value As APRuntype)
            itsRunType = Value

        End Set
    End Property

    Public Property namedRunName() As String
        Get
            Return itsNamedRunName
        End Get
        Set(ByVal Value As String)
            itsNamedRunName = Value
        End Set
    End Property

    Public Property confRunName() As String
        Get
            Return itsConfRunName
        End Get
        Set(ByVal Value As String)
            itsConfRunName = Value
        End Set
    End Property

    Public Property numberOfRuns() As Integer
        Get
            Return itsNumberOfRuns
        End Get
        Set(ByVal Value As Integer)
            itsNumberOfRuns = Value
        End Set
    End Property

    Public Property seedIncrement() As Long
        Get
            Return itsSeedIncrement
        End Get
        Set(ByVal Value As Long)
            itsSeedIncrement = Value
        End Set
    End Property

    Public Property runDebug() As Boolean
        Get
            Return itsRunDebugFlag
        End Get
        Set(ByVal Value As Boolean)
            itsRunDebugFlag = Value
        End Set
    End Property

    Public Property runTimeChecks() As Boolean
        Get
            Return itsRunTimeChecksFlag
        End Get
        Set(ByVal Value As Boolean)
            itsRunTimeChecksFlag = Value
        End Set
    End Property

    Public Property breakPoint() As Boolean
        Get
            Return itsBreakPointFlag
        End Get
        Set(ByVal Value As Boolean)
            itsBreakPointFlag = Value
        End Set
    End Property

    Public Property WarnIfGraphsToBuildNotFound() As Boolean
        Get
            Return itsWarnIfGraphsToBuildNotFound
        End Get
        Set(ByVal Value As Boolean)
            itsWarnIfGraphsToBuildNotFound = Value
        End Set
    End Property

    Public Property EncodingFormat() As String
        Get
            Return itsEncodingFormat
        End Get
        Set(ByVal Value As String)
            itsEncodingFormat = Value
        End Set
    End Property


    ''' <summary>
    ''' Builds the results node name from the run type, then lowercases it. With the defaults,
    ''' Standard gives "standard", NamedRun gives "default.nrd" and ConfidenceRun gives
    ''' "defaultconf_5_1003141.cfd". Any other run type gives an empty name.
    ''' </summary>
    Public Overrides Sub SetPreferredResultsNodeName()

        Select Case Me.itsRunType
            Case APRuntype.Standard
                Me.PreferredResultsNodeName = "standard"
            Case APRuntype.NamedRun
                Me.PreferredResultsNodeName = Me.itsNamedRunName & ".nrd"
            Case APRuntype.ConfidenceRun
                Me.PreferredResultsNodeName = Me.itsConfRunName & "_" & _
                    Me.itsNumberOfRuns.ToString & "_" & _
                    Me.itsSeedIncrement.ToString & ".cfd"
            Case Else
                Me.PreferredResultsNodeName = String.Empty
        End Select
        Me.PreferredResultsNodeName = Me.PreferredResultsNodeName.ToLower

    End Sub

    ''' <summary>
    ''' Drops the last four characters whatever they are, so "models\line1.asd" becomes
    ''' "models\line1". A path shorter than four characters makes Substring throw.
    ''' </summary>
    Function pathWithoutASD() As String
        Return Me.MyPathName.Substring(0, Len(Me.MyPathName) - 4)
    End Function

    Function namedRunPath() As String
        ' Returns the folder of PathName with its trailing backslash, plus namedRunName and
        ' ".nrd". E.g. "models\line1.asd" gives "models\Default.nrd". The result is empty when
        ' PathName has no slash of either kind or begins with one, and case is kept here.
        Dim ndx As Integer
        Dim apath As String = ""
        Dim pth As String = Me.PathName
        ' Replace normalises only the search. Substring cuts the original pth, so forward slashes
        ' stay in the result.
        ndx = pth.Replace("/", "\").LastIndexOf("\")
        If (ndx > 0) AndAlso (ndx < pth.Length) Then
            apath = pth.Substring(0, ndx + 1)
            apath += Me.namedRunName
            apath += ".nrd"
        End If
        Return apath
    End Function

    ''' <summary>
    ''' MemberwiseClone is shallow. The clone shares the graph collections, name lists, option files
    ''' and handler table with this model, and those name lists still treat this model as their
    ''' owner.
    ''' </summary>
    Public Overridable Function Clone() As Object Implements ICloneable.Clone
        Return MemberwiseClone()
    End Function


#Region " file existence queries"

    Public ReadOnly Property HasOptionsFile() As Boolean
        Get
            Return File.Exists(Me.OptionsFile)
        End Get
    End Property

    Public ReadOnly Property HasXmdfile() As Boolean
        Get
            Return File.Exists(Me.XmdFile)
        End Get
    End Property

    Public ReadOnly Property HasXmdxFile() As Boolean
        Get
            Return File.Exists(Me.XmdxFile)
        End Get
    End Property

    Public ReadOnly Property HasModelDefinitionFile() As Boolean
        Get
            If Not Me.HasXmdfile AndAlso Not Me.HasXmdxFile Then
                Return False
            End If
            Return True
        End Get
    End Property

    Public ReadOnly Property HasXmrFile() As Boolean
        Get
            Return File.Exists(Me.XmrFile)
        End Get
    End Property

    Public ReadOnly Property HasXmrxFile() As Boolean
        Get
            Return File.Exists(Me.XmrxFile)
        End Get
    End Property

#End Region ' file existance queries

#Region "Field Translations"

    Private myFieldTransDef As APFieldTransDef

    Public Function GetFieldTranslations(ByVal theFileType As String) As APFieldTrans
        ' An empty or Nothing file type returns Nothing, since VB compares Nothing as equal to
        ' String.Empty.
        If theFileType = String.Empty Then
            Return Nothing
        End If

        ' Reads itsOptionsDef directly instead of OptionsDef, so OptionsDef must have been read
        ' before this call.
        If Not Me.itsOptionsDef.FTFInUse Then
            Return Nothing
        End If

        ' The translation definition is built once and reused for every file type.
        If IsNothing(myFieldTransDef) Then
            myFieldTransDef = New APFieldTransDef(Me)
        End If

        Return myFieldTransDef.GetFieldTranslations(theFileType)
    End Function

#End Region

#Region "Enumeration Handling"

    Public Function GetEnumerator(ByVal type As APEntityType) As IEnumerator
        ' SortedList returns Nothing for a missing short name, which is turned into an
        ' ArgumentException. Each call invokes the handler again and so builds a fresh enumerator.
        Dim handler As GetEnumeratorHandler = itsEntityTypeEnumeratorHandlers(type.ShortName)
        If handler Is Nothing Then
            Throw New ArgumentException(String.Format("Unable to obtion an enumerator for entity type '{0}.'", type.ShortName))
        End If
        Return handler()
    End Function

    ''' <summary>
    ''' Collects one enumerator per station file listed in OptionsDef, in that order, and chains
    ''' them with EnumeratorEnumerator. The other GetAll methods follow the same pattern for their
    ''' file kinds. With no matching files, the chain holds no enumerators.
    ''' </summary>
    Public Function GetAllStations() As IEnumerator
        Dim entityEnumerators As New ArrayList()
        Dim file As APStationFile
        For Each file In Me.OptionsDef.StationFiles
            entityEnumerators.Add(file.GetStations(True))
        Next
        Return New Collections.EnumeratorEnumerator(entityEnumerators, True)
    End Function

    Public Function GetAllStationFamilies() As IEnumerator
        Dim entityEnumerators As New ArrayList()
        Dim file As APStationFile
        For Each file In Me.OptionsDef.StationFiles
            entityEnumerators.Add(file.GetStnFamilies())
        Next
        Return New Collections.EnumeratorEnumerator(entityEnumerators, True)
    End Function

    Public Function GetAllStationGroups() As IEnumerator
        Dim entityEnumerators As New ArrayList()
        Dim file As APStationFile
        For Each file In Me.OptionsDef.StationFiles
            entityEnumerators.Add(file.GetStnGroups())
        Next
        Return New Collections.EnumeratorEnumerator(entityEnumerators, True)
    End Function

    Public Function GetAllOperators() As IEnumerator
        Dim entityEnumerators As New ArrayList()
        Dim file As APOperatorFile
        For Each file In Me.OptionsDef.OperatorFiles
            entityEnumerators.Add(file.GetOperators(True))
        Next
        Return New Collections.EnumeratorEnumerator(entityEnumerators, True)
    End Function

    Public Function GetAllOperatorClasses() As IEnumerator
        Dim entityEnumerators As New ArrayList()
        Dim file As APOperatorFile
        For Each file In Me.OptionsDef.OperatorFiles
            entityEnumerators.Add(file.GetOperClasses())
        Next
        Return New Collections.EnumeratorEnumerator(entityEnumerators, True)
    End Function

    Public Function GetAllGenericResources() As IEnumerator
        Dim entityEnumerators As New ArrayList()
        Dim file As APGenericResourceFile
        For Each file In Me.OptionsDef.GenericResourceFiles
            entityEnumerators.Add(file.GetGenericResources(True))
        Next
        Return New Collections.EnumeratorEnumerator(entityEnumerators, True)
    End Function

    Public Function GetAllGenResFamilies() As IEnumerator
        Dim entityEnumerators As New ArrayList()
        Dim file As APGenericResourceFile
        For Each file In Me.OptionsDef.GenericResourceFiles
            entityEnumerators.Add(file.GetGenResFamilies())
        Next
        Return New Collections.EnumeratorEnumerator(entityEnumerators, True)
    End Function

    ''' <summary>
    ''' Orders come first from the order files, then from the start files.
    ''' </summary>
    Public Function GetAllOrders() As IEnumerator
        Dim entityEnumerators As New ArrayList()
        Dim file As APOrderFile
        For Each file In Me.OptionsDef.OrderFiles
            entityEnumerators.Add(file.GetOrders())
        Next
        Dim start As APStartFile
        For Each start In Me.OptionsDef.StartFiles
            entityEnumerators.Add(start.GetOrders())
        Next
        Return New Collections.EnumeratorEnumerator(entityEnumerators, True)
    End Function

    ''' <summary>
    ''' Lots from the order files come first, then lot starts from the start files, all in one
    ''' chain.
    ''' </summary>
    Public Function GetAllLots() As IEnumerator
        Dim entityEnumerators As New ArrayList()
        Dim file As APOrderFile
        For Each file In Me.OptionsDef.OrderFiles
            entityEnumerators.Add(file.GetLots(True))
        Next
        Dim start As APStartFile
        For Each start In Me.OptionsDef.StartFiles
            entityEnumerators.Add(start.GetLotStarts)
        Next
        Return New Collections.EnumeratorEnumerator(entityEnumerators, True)
    End Function

    Public Function GetAllParts() As IEnumerator
        Dim entityEnumerators As New ArrayList()
        Dim file As APPartFile
        For Each file In Me.OptionsDef.PartFiles
            entityEnumerators.Add(file.GetParts())
        Next
        Return New Collections.EnumeratorEnumerator(entityEnumerators, True)
    End Function

    Public Function GetAllPartFamilies() As IEnumerator
        Dim entityEnumerators As New ArrayList()
        Dim file As APPartFile
        For Each file In Me.OptionsDef.PartFiles
            entityEnumerators.Add(file.GetPartFamilies())
        Next
        Return New Collections.EnumeratorEnumerator(entityEnumerators, True)
    End Function

    Public Function GetAllPartGroups() As IEnumerator
        Dim entityEnumerators As New ArrayList()
        Dim file As APPartFile
        For Each file In Me.OptionsDef.PartFiles
            entityEnumerators.Add(file.GetPartGroups())
        Next
        Return New Collections.EnumeratorEnumerator(entityEnumerators, True)
    End Function

    ''' <summary>
    ''' Storages come first from the station files, then from the storage files. Storage groups and
    ''' systems use the same two sources in the same order.
    ''' </summary>
    Public Function GetAllStorages() As IEnumerator
        Dim entityEnumerators As New ArrayList()
        Dim stnfile As APStationFile
        For Each stnfile In Me.OptionsDef.StationFiles
            entityEnumerators.Add(stnfile.GetStorages())
        Next
        Dim file As APStorageFile
        For Each file In Me.OptionsDef.StorageFiles
            entityEnumerators.Add(file.GetStorages())
        Next
        Return New Collections.EnumeratorEnumerator(entityEnumerators, True)
    End Function

    Public Function GetAllStorageGroups() As IEnumerator
        Dim entityEnumerators As New ArrayList()
        Dim stnfile As APStationFile
        For Each stnfile In Me.OptionsDef.StationFiles
            entityEnumerators.Add(stnfile.GetStorageGroups())
        Next
        Dim file As APStorageFile
        For Each file In Me.OptionsDef.StorageFiles
            entityEnumerators.Add(file.GetStorageGroups())
        Next
        Return New Collections.EnumeratorEnumerator(entityEnumerators, True)
    End Function

    Public Function GetAllSystems() As IEnumerator
        Dim entityEnumerators As New ArrayList()
        Dim stnfile As APStationFile
        For Each stnfile In Me.OptionsDef.StationFiles
            entityEnumerators.Add(stnfile.GetSystems())
        Next
        Dim file As APStorageFile
        For Each file In Me.OptionsDef.StorageFiles
            entityEnumerators.Add(file.GetSystems())
        Next
        Return New Collections.EnumeratorEnumerator(entityEnumerators, True)
    End Function

    ''' <summary>
    ''' Routes, sets, subsets and supersets all come from the route files only.
    ''' </summary>
    Public Function GetAllRoutes() As IEnumerator
        Dim entityEnumerators As New ArrayList()
        Dim file As APRouteFile
        For Each file In Me.OptionsDef.RouteFiles
            entityEnumerators.Add(file.GetRoutes())
        Next
        Return New Collections.EnumeratorEnumerator(entityEnumerators, True)
    End Function

    Public Function GetAllSets() As IEnumerator
        Dim entityEnumerators As New ArrayList()
        Dim file As APRouteFile
        For Each file In Me.OptionsDef.RouteFiles
            entityEnumerators.Add(file.GetSets())
        Next
        Return New Collections.EnumeratorEnumerator(entityEnumerators, True)
    End Function

    Public Function GetAllSubsets() As IEnumerator
        Dim entityEnumerators As New ArrayList()
        Dim file As APRouteFile
        For Each file In Me.OptionsDef.RouteFiles
            entityEnumerators.Add(file.GetSubsets())
        Next
        Return New Collections.EnumeratorEnumerator(entityEnumerators, True)
    End Function

    Public Function GetAllSupersets() As IEnumerator
        Dim entityEnumerators As New ArrayList()
        Dim file As APRouteFile
        For Each file In Me.OptionsDef.RouteFiles
            entityEnumerators.Add(file.GetSupersets())
        Next
        Return New Collections.EnumeratorEnumerator(entityEnumerators, True)
    End Function

#End Region

#Region "TotalRunLength"
    ''' <summary>
    ''' Uses the options file's run length when it uses periods, otherwise the run-control file's
    ''' total length. Either way, the file object is created on first use.
    ''' </summary>
    Public Function GetTotalRunLength() As Double
        Dim totalLength As Double = 7

        If Me.OptionsDef.UsesPeriods Then
            totalLength = Me.OptionsDef.RunLength
        Else
            totalLength = Me.SnapDefFile.TotalLength
        End If

        Return totalLength
    End Function

    Public Function GetStartDate() As DateTime
        Return Me.OptionsDef.Start
    End Function

    Public Function GetEndDate() As DateTime
        ' Treats the total run length as days: a length of 2.5 gives the start plus two days and
        ' twelve hours.
        Return Me.GetStartDate.AddDays(Me.GetTotalRunLength)
    End Function

#End Region

#Region "graph selection code"

    ''' <summary>
    ''' AllSelected marks every graph and None marks none. AsDefined keeps the graph's own
    ''' RuntimeGraph flag. Any other value gives False.
    ''' </summary>
    Public Function RuntimeGraph(ByVal graphT As APContinuousReportGraphDef) As Boolean
        Dim bReturn As Boolean = False

        Select Case Me.itsRuntimeGraphs
            Case Common.RuntimeGraphs.AllSelected
                bReturn = True
            Case Common.RuntimeGraphs.AsDefined
                bReturn = graphT.RuntimeGraph
            Case Common.RuntimeGraphs.None
                bReturn = False
        End Select
        Return bReturn
    End Function

    ''' <summary>
    ''' Clones each graph named in the model build list, then each graph from the global build list.
    ''' Cloning lets the RuntimeGraph flag be set without touching the source graphs. Reading Graphs
    ''' and GlobalGraphs here creates them if they do not yet exist.
    ''' </summary>
    Public Function GetGraphsForModelRun() As APGraphCollection
        Dim modelGraph As APContinuousReportGraphDef
        Dim graphName As String
        Dim modelruntimeEligible As APContinuousReportGraphDef
        Dim graphT As APContinuousReportGraphDef

        Dim eligibleGraphsT As New APGraphCollection()
        For Each graphName In itsModelGraphBuildList
            modelGraph = Graphs(graphName)
            ' A name whose lookup returns Nothing is skipped, so stale build-list entries do not
            ' stop the run list.
            If Not IsNothing(modelGraph) Then
                modelruntimeEligible = modelGraph.CloneContinuousReportGraphDef
                modelruntimeEligible.File.DirectoryName = modelGraph.File.DirectoryName
                modelruntimeEligible.RuntimeGraph = RuntimeGraph(modelruntimeEligible)
                eligibleGraphsT.Add(modelruntimeEligible)
            End If
        Next

        For Each graphName In itsGlobalGraphBuildList
            ' Checking the result by name means a model graph hides a global graph of the same
            ' name.
            If Not eligibleGraphsT.Contains(graphName) Then
                graphT = GlobalGraphs(graphName)
                If Not IsNothing(graphT) Then
                    modelruntimeEligible = graphT.CloneContinuousReportGraphDef
                    modelruntimeEligible.File.DirectoryName = graphT.File.DirectoryName
                    modelruntimeEligible.RuntimeGraph = RuntimeGraph(modelruntimeEligible)
                    eligibleGraphsT.Add(modelruntimeEligible)
                End If
            End If
        Next

        Return eligibleGraphsT
    End Function


#End Region

#Region " Go refresh!"

    ''' <summary>
    ''' Raises PathNameChanged. The PathName setter calls this only after the file locations have
    ''' been updated.
    ''' </summary>
    Protected Sub OnPathNameChanged(ByVal e As EventArgs)
        RaiseEvent PathNameChanged(Me, e)
    End Sub

#End Region

End Class

End Namespace
