' A base list that raises IBindingList.ListChanged for every change made through CollectionBase.
' CollectionBase calls the On...Complete hooks after each insert, remove, set or clear, and each
' hook wraps the change in an APListChangedEventArgs before passing it to OnListChanged, which
' raises the event. Editing rights come from the inner list's read-only and fixed-size flags.
' Sorting, searching, indexes and AddNew are declared but throw NotSupportedException.
Imports System.ComponentModel

Namespace Dalrinor.ZalvaNexAP.Collections
    Public Class APBindingListBase
        Inherits CollectionBase
        Implements IBindingList

        Public Event ListChanged As ListChangedEventHandler Implements IBindingList.ListChanged

#Region " Properties "
        Public Overridable ReadOnly Property AllowEdit() As Boolean Implements IBindingList.AllowEdit
            Get
                Return Not InnerList.IsReadOnly
            End Get
        End Property

        Public Overridable ReadOnly Property AllowNew() As Boolean Implements IBindingList.AllowNew
            Get
                Return Not InnerList.IsFixedSize
            End Get
        End Property

        Public Overridable ReadOnly Property AllowRemove() As Boolean Implements IBindingList.AllowRemove
            Get
                Return Not InnerList.IsFixedSize
            End Get
        End Property

        ''' <summary>
        ''' This class keeps no sort order, so the list is reported as unsorted and items stay in
        ''' insertion order.
        ''' </summary>
        Public Overridable ReadOnly Property IsSorted() As Boolean Implements IBindingList.IsSorted
            Get
                Return False
            End Get
        End Property

        Public Overridable ReadOnly Property SupportsChangeNotification() As Boolean Implements IBindingList.SupportsChangeNotification
            Get
                Return True
            End Get
        End Property

        Public Overridable ReadOnly Property SupportsSearching() As Boolean Implements IBindingList.SupportsSearching
            Get
                Return False
            End Get
        End Property

        Public Overridable ReadOnly Property SupportsSorting() As Boolean Implements IBindingList.SupportsSorting
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' These members are Private, so they can only be reached through an IBindingList
        ''' reference, and they throw there.
        ''' </summary>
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
        ''' Clear raises one Reset event, and then each List.Add raises an ItemAdded event through
        ''' OnInsertComplete, so listeners see the copy one item at a time.
        ''' </summary>
        Sub ClearAndCopy(ByVal collection As APBindingListBase)
            Clear()

            Dim obj As Object
            For Each obj In collection
                List.Add(obj)
            Next
        End Sub
#End Region

#Region " Overridden Methods "
        ''' <summary>
        ''' CollectionBase calls this only after the item is stored, so listeners that read the list
        ''' already see the new item at index.
        ''' </summary>
        Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)

            OnListChanged(New APListChangedEventArgs(ListChangedType.ItemAdded, index, value))

        End Sub

        Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)

            OnListChanged(New APListChangedEventArgs(ListChangedType.ItemDeleted, index, value))

        End Sub

        Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)

            OnListChanged(New APListChangedEventArgs(ListChangedType.ItemChanged, index, oldValue))

        End Sub

        ''' <summary>
        ''' An index of -1 is used because Reset refers to the whole list rather than to one
        ''' position.
        ''' </summary>
        Protected Overrides Sub OnClearComplete()

            OnListChanged(New APListChangedEventArgs(ListChangedType.Reset, -1))

        End Sub

        ''' <summary>
        ''' Overridable so derived lists can intercept or add to notifications; every change event
        ''' goes through here.
        ''' </summary>
        Protected Overridable Sub OnListChanged(ByVal ev As APListChangedEventArgs)

            RaiseEvent ListChanged(Me, ev)

        End Sub
#End Region

#Region " Not Supported "
        ''' <summary>
        ''' These IBindingList members are implemented privately and throw, which matches
        ''' SupportsSearching and SupportsSorting returning False.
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

    End Class

End Namespace
