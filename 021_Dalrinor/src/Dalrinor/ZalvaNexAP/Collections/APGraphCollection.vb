' A named, case-insensitively sorted set of APGraph objects that binding clients can observe. It
' is stored in a SortedList keyed by name, so an index is always a position in name order. Add,
' Clear, RemoveAt, Rename and the Item setter follow the same sequence: inside SyncLock SyncRoot
' they call a pre-hook (OnInsert, OnClear, OnRemove, OnRename, OnSet), which can throw to abort
' before anything changes, and then they change the list. After leaving the lock they call the
' matching On...Complete hook, which raises ListChanged, so handlers run without the lock held.
' The IList members check through OnValidate that the value is a non-null APGraph.
Imports System.ComponentModel
Imports Dalrinor.ZalvaNexAP.Graphs

Namespace Dalrinor.ZalvaNexAP.Collections
    Public Class APGraphCollection
        Implements IBindingList

        ''' <summary>
        ''' CaseInsensitiveComparer makes lookup and ordering ignore case, so "Sales" and "sales"
        ''' share one slot.
        ''' </summary>
        Private itsGraphs As SortedList = New SortedList(New CaseInsensitiveComparer)

        Public Event ListChanged As ListChangedEventHandler Implements IBindingList.ListChanged

#Region " Properties "
        Public ReadOnly Property Count() As Integer Implements ICollection.Count
            Get
                Return itsGraphs.Count
            End Get
        End Property

        Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
            Get
                Return itsGraphs.IsSynchronized
            End Get
        End Property

        Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
            Get
                Return itsGraphs.SyncRoot
            End Get
        End Property

        Public ReadOnly Property IsFixedSize() As Boolean Implements IList.IsFixedSize
            Get
                Return itsGraphs.IsFixedSize
            End Get
        End Property

        Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
            Get
                Return itsGraphs.IsReadOnly
            End Get
        End Property

        ''' <summary>
        ''' A name that is not found returns Nothing instead of throwing.
        ''' </summary>
        Default Public Overridable Property Item(ByVal name As String) As APGraph
            Get
                Dim ix As Integer = IndexOf(name)
                If ix <> -1 Then
                    Return Item(ix)
                Else
                    Return Nothing
                End If
            End Get
            Set(ByVal Value As APGraph)
                Me.Item(IndexOf(name)) = Value
            End Set
        End Property

        ''' <summary>
        ''' The index is the sorted position from GetValueList, not the order in which graphs were
        ''' added.
        ''' </summary>
        Default Public Overridable Property Item(ByVal index As Integer) As APGraph
            Get
                Return CType(itsGraphs.GetValueList()(index), APGraph)
            End Get
            Set(ByVal Value As APGraph)
                Dim impactedGraph As APGraph
                ' OnSet runs before SetByIndex, so if the names differ it throws and the old graph
                ' stays in place.
                SyncLock SyncRoot
                    impactedGraph = CType(itsGraphs.GetValueList()(index), APGraph)
                    OnSet(index, impactedGraph, Value)
                    itsGraphs.SetByIndex(index, Value)
                End SyncLock
                OnSetComplete(index, impactedGraph, Value)
            End Set
        End Property

        ''' <summary>
        ''' A read-only wrapper over the live value list, so it follows later changes but rejects
        ''' writes.
        ''' </summary>
        Public ReadOnly Property Graphs() As IList
            Get
                Return ArrayList.ReadOnly(itsGraphs.GetValueList())
            End Get
        End Property

        Public ReadOnly Property Names() As IList
            Get
                Return ArrayList.ReadOnly(itsGraphs.GetKeyList)
            End Get
        End Property

        ''' <summary>
        ''' Not read-only
        ''' </summary>
        Public ReadOnly Property InnerGraphs() As IList
            Get
                ' Unlike Graphs, this returns the SortedList's own value list, so writes through
                ' it reach the store without the OnSet check and without a ListChanged event.
                Return itsGraphs.GetValueList()
            End Get
        End Property

        Public ReadOnly Property AllowEdit() As Boolean Implements IBindingList.AllowEdit
            Get
                Return Not IsReadOnly
            End Get
        End Property

        Public ReadOnly Property AllowNew() As Boolean Implements IBindingList.AllowNew
            Get
                Return Not IsFixedSize
            End Get
        End Property

        Public ReadOnly Property AllowRemove() As Boolean Implements IBindingList.AllowRemove
            Get
                Return Not IsFixedSize
            End Get
        End Property

        ''' <summary>
        ''' Always True because the SortedList keeps items in name order, even though
        ''' SupportsSorting is False and no sort can be applied.
        ''' </summary>
        Public ReadOnly Property IsSorted() As Boolean Implements IBindingList.IsSorted
            Get
                Return True
            End Get
        End Property

        Public ReadOnly Property SupportsChangeNotification() As Boolean Implements IBindingList.SupportsChangeNotification
            Get
                Return True
            End Get
        End Property

        Public ReadOnly Property SupportsSearching() As Boolean Implements IBindingList.SupportsSearching
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property SupportsSorting() As Boolean Implements IBindingList.SupportsSorting
            Get
                Return False
            End Get
        End Property

        Private ReadOnly Property SortDirection() As System.ComponentModel.ListSortDirection Implements System.ComponentModel.IBindingList.SortDirection
            Get
                Throw New NotSupportedException
            End Get
        End Property

        Private ReadOnly Property SortProperty() As System.ComponentModel.PropertyDescriptor Implements System.ComponentModel.IBindingList.SortProperty
            Get
                Throw New NotSupportedException
            End Get
        End Property
#End Region

#Region " Methods "
        ''' <summary>
        ''' The graph's own Name becomes the key, so a graph with a null Name cannot be added this
        ''' way.
        ''' </summary>
        Public Overridable Function Add(ByVal graph As APGraph) As Integer
            Return Add(graph.Name, graph)
        End Function

        ''' <summary>
        ''' The returned index is where the name lands in sorted order. For example, adding "Baz" to
        ''' "Bar","Foo" returns 1, not 2.
        ''' </summary>
        Protected Overridable Function Add(ByVal name As String, ByVal graph As APGraph) As Integer
            SyncLock SyncRoot
                OnInsert(graph)
                ' The SortedList indexer adds the key, or replaces the value if the comparer
                ' treats the key as equal to an existing one.
                itsGraphs(name) = graph
                Add = itsGraphs.IndexOfKey(name)
            End SyncLock
            ' Add here is the function's return variable, assigned inside the lock, and it is
            ' reused as the event index.
            OnInsertComplete(Add, graph)
        End Function

        Public Overridable Sub Clear() Implements IList.Clear
            SyncLock SyncRoot
                OnClear()
                itsGraphs.Clear()
            End SyncLock
            OnClearComplete()
        End Sub

        Public Overridable Function IndexOf(ByVal graph As APGraph) As Integer
            Return IndexOf(graph.Name)
        End Function

        Public Overridable Function IndexOf(ByVal name As String) As Integer
            Return itsGraphs.IndexOfKey(name)
        End Function

        Public Sub Remove(ByVal graph As APGraph)
            Dim ix As Integer = IndexOf(graph)
            If ix <> -1 Then RemoveAt(ix)
        End Sub

        Public Sub Remove(ByVal name As String)
            Dim ix As Integer = IndexOf(name)
            If ix <> -1 Then RemoveAt(ix)
        End Sub

        Public Overridable Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
            ' The graph is read before the lock so OnRemove and OnRemoveComplete can report it. An
            ' index out of range throws here before any hook runs.
            Dim impactedGraph As APGraph = CType(itsGraphs.GetValueList()(index), APGraph)

            SyncLock SyncRoot
                OnRemove(index, impactedGraph)
                itsGraphs.RemoveAt(index)
            End SyncLock
            OnRemoveComplete(index, impactedGraph)
        End Sub

        Public Overridable Function Contains(ByVal graph As APGraph) As Boolean
            Return (IndexOf(graph) <> -1)
        End Function

        Public Overridable Function Contains(ByVal name As String) As Boolean
            Return (IndexOf(name) <> -1)
        End Function

        Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
            itsGraphs.Values.CopyTo(array, index)
        End Sub

        Public Overridable Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return itsGraphs.Values.GetEnumerator()
        End Function

        ''' <summary>
        ''' Both names are lowercased by AsKey, and the lowercased old name is then looked up in
        ''' Names with ordinary equality.
        ''' </summary>
        Public Overridable Sub Rename(ByVal oldName As String, ByVal newName As String)
            Dim key As String = AsKey(oldName)
            Dim newKey As String = AsKey(newName)
            Dim oldIndex As Integer = Names.IndexOf(key)

            ' Renaming to the same key, or renaming a name that is not found, does nothing and
            ' raises no event.
            If (key <> newKey) AndAlso (oldIndex <> -1) Then
                Dim graph As APGraph
                Dim newIndex As Integer
                SyncLock SyncRoot
                    graph = CType(Me.Graphs(oldIndex), APGraph)
                    ' OnRename sets graph.Name, or throws if newName is already used, before the
                    ' entry is removed, so a rejected rename leaves the list unchanged.
                    OnRename(oldIndex, oldName, newName, graph)
                    itsGraphs.RemoveAt(oldIndex)
                    itsGraphs(newKey) = graph
                    ' The index is found again because the new key can sort elsewhere. For
                    ' example, with "alpha","beta","gamma", renaming "alpha" to "zeta" moves it
                    ' from index 0 to index 2.
                    newIndex = itsGraphs.IndexOfKey(newKey)
                End SyncLock
                OnRenameComplete(oldIndex, newIndex, oldName, newName, graph)
            End If
        End Sub

        ''' <summary>
        ''' Returns the key as it was stored. Add stores the caller's spelling, while Rename stores
        ''' the lowercased key.
        ''' </summary>
        Public Function GetName(ByVal index As Integer) As String
            Return CType(itsGraphs.GetKey(index), String)
        End Function
#End Region

#Region " Event Handlers "
        Protected Overridable Sub OnClear()
        End Sub

        Protected Overridable Sub OnClearComplete()
            OnListChanged(New APListChangedEventArgs(ListChangedType.Reset, -1))
        End Sub

        ''' <summary>
        ''' Throws before the list is touched if Names already holds this exact name. Names.Contains
        ''' uses ordinary equality on the stored keys.
        ''' </summary>
        Protected Overridable Sub OnInsert(ByVal graph As APGraph)
            If Names.Contains(graph.Name) Then
                Throw New ArgumentException( _
                    String.Format("The graph '{0}' already exists in the collection or one with the same name.", _
                                  graph.Name))
            End If
        End Sub

        Protected Overridable Sub OnInsertComplete(ByVal index As Integer, ByVal graph As APGraph)
            ' The event carries the graph's name rather than the graph itself.
            OnListChanged(New APListChangedEventArgs(ListChangedType.ItemAdded, index, graph.Name))
        End Sub

        Protected Overridable Sub OnRemove(ByVal index As Integer, ByVal graph As APGraph)
        End Sub

        Protected Overridable Sub OnRemoveComplete(ByVal index As Integer, ByVal graph As APGraph)
            OnListChanged(New APListChangedEventArgs(ListChangedType.ItemDeleted, index, graph.Name))
        End Sub

        Protected Overridable Sub OnRename(ByVal index As Integer, ByVal oldName As String, ByVal newName As String, _
                  ByVal graph As APGraph)
            If Names.Contains(newName) Then
                Throw New ArgumentException( _
                    String.Format("A graph with the name '{0}' already exists in the collection.", newName))
            Else
                graph.Name = newName
            End If
        End Sub

        Protected Overridable Sub OnRenameComplete(ByVal oldIndex As Integer, ByVal newIndex As Integer, ByVal oldName As String, _
                  ByVal newName As String, ByVal graph As APGraph)

            ' ItemMoved reports both positions, so a bound view can move the row instead of
            ' reloading the list.
            OnListChanged(New APListChangedEventArgs(ListChangedType.ItemMoved, newIndex, oldIndex, oldName))

        End Sub

        ''' <summary>
        ''' A replacement must have the same name, ignoring case, because the SortedList key is not
        ''' changed by SetByIndex.
        ''' </summary>
        Protected Overridable Sub OnSet(ByVal index As Integer, ByVal oldGraph As APGraph, ByVal newGraph As APGraph)
            If Not AsKey(oldGraph.Name).Equals(AsKey(newGraph.Name)) Then
                Throw New ArgumentException("Graphs can only replace existing graphs if they have the same name.")
            End If
        End Sub

        Protected Overridable Sub OnSetComplete(ByVal index As Integer, ByVal oldGraph As APGraph, ByVal newGraph As APGraph)

            OnListChanged(New APListChangedEventArgs(ListChangedType.ItemChanged, index, oldGraph.Name))

        End Sub

        ''' <summary>
        ''' Only the private IList members call this, so the typed Add and Item overloads skip the
        ''' check.
        ''' </summary>
        Protected Overridable Sub OnValidate(ByVal value As Object)
            If (value Is Nothing) Then
                Throw New ArgumentException("'value' cannot be Nothing.", "value")
            ElseIf Not (TypeOf value Is APGraph) Then
                Throw New ArgumentException("'value' must be of type APGraph.", "value")
            End If
        End Sub

        ''' <summary>
        ''' Lowercasing uses the current culture. A null name throws NullReferenceException.
        ''' </summary>
        Protected Overridable Function AsKey(ByVal name As String) As String
            Return name.ToLower
        End Function

        Protected Sub OnListChanged(ByVal ev As APListChangedEventArgs)
            RaiseEvent ListChanged(Me, ev)
        End Sub
#End Region

#Region " Private Members "
        Private Function IList_Add(ByVal value As Object) As Integer Implements IList.Add
            OnValidate(value)
            Return Add(CType(value, APGraph))
        End Function

        Private Function IList_Contains(ByVal value As Object) As Boolean Implements IList.Contains
            OnValidate(value)
            Return Contains(CType(value, APGraph))
        End Function

        Private Function IList_IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
            OnValidate(value)
            Return Me.IndexOf(CType(value, APGraph))
        End Function

        ''' <summary>
        ''' The index argument is ignored, because the position always comes from the name's sort
        ''' order.
        ''' </summary>
        Private Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
            OnValidate(value)
            Add(CType(value, APGraph))
        End Sub

        ''' <summary>
        ''' The getter does not validate. The setter still goes through the typed Item setter, so
        ''' the same-name rule in OnSet applies.
        ''' </summary>
        Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
            Get
                Return Item(index)
            End Get
            Set(ByVal Value As Object)
                OnValidate(Value)
                Me.Item(index) = CType(Value, APGraph)
            End Set
        End Property

        Private Sub IList_Remove(ByVal value As Object) Implements IList.Remove
            OnValidate(value)
            Remove(CType(value, APGraph))
        End Sub

#Region " Not Supported "
        ''' <summary>
        ''' These members are private, so they can only be reached through IBindingList, and they
        ''' throw, as SupportsSorting and SupportsSearching report.
        ''' </summary>
        Private Function AddNew() As Object Implements System.ComponentModel.IBindingList.AddNew
            Throw New NotSupportedException
        End Function

        Private Sub AddIndex(ByVal [property] As System.ComponentModel.PropertyDescriptor) Implements System.ComponentModel.IBindingList.AddIndex
            Throw New NotSupportedException
        End Sub

        Private Sub ApplySort(ByVal [property] As System.ComponentModel.PropertyDescriptor, ByVal direction As System.ComponentModel.ListSortDirection) Implements System.ComponentModel.IBindingList.ApplySort
            Throw New NotSupportedException
        End Sub

        Private Function Find(ByVal [property] As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer Implements System.ComponentModel.IBindingList.Find
            Throw New NotSupportedException
        End Function

        Private Sub RemoveIndex(ByVal [property] As System.ComponentModel.PropertyDescriptor) Implements System.ComponentModel.IBindingList.RemoveIndex
            Throw New NotSupportedException
        End Sub

        Private Sub RemoveSort() Implements System.ComponentModel.IBindingList.RemoveSort
            Throw New NotSupportedException
        End Sub
#End Region
#End Region

    End Class

End Namespace
