Imports System.ComponentModel

Namespace Dalrinor.ZalvaNexAP.Collections

    ''' <summary>
    ''' A list of any objects that reports each change through ListChanged.
    ''' </summary>
    Public Class BindingList
        Inherits APBindingListBase

        Default Public Property Item(ByVal index As Integer) As Object
            Get
                Return List.Item(index)
            End Get
            Set(ByVal value As Object)
                List.Item(index) = value
            End Set
        End Property

        Public Function Add(ByVal value As Object) As Integer
            Return List.Add(value)
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal value As Object)
            List.Insert(index, value)
        End Sub

        Public Sub Remove(ByVal value As Object)
            List.Remove(value)
        End Sub

        Public Function Contains(ByVal value As Object) As Boolean
            Return List.Contains(value)
        End Function

        ''' <summary>
        ''' Moves an item of the list to the given index and reports one ItemMoved change.
        ''' </summary>
        Public Sub MoveTo(ByVal index As Integer, ByVal value As Object)
            Dim oldIndex As Integer = InnerList.IndexOf(value)
            InnerList.RemoveAt(oldIndex)
            InnerList.Insert(index, value)
            OnListChanged(New APListChangedEventArgs(ListChangedType.ItemMoved, index, oldIndex, value))
        End Sub

    End Class

End Namespace
