Imports System.ComponentModel
Imports Dalrinor.ZalvaNexAP.Common

Namespace Dalrinor.ZalvaNexAP.Collections

    ''' <summary>
    ''' The statistic groups of a continuous report graph, in display order.
    ''' </summary>
    Public Class APStatisticGroupCollection
        Inherits APBindingListBase

        Default Public Property Item(ByVal index As Integer) As APStatisticGroup
            Get
                Return CType(List.Item(index), APStatisticGroup)
            End Get
            Set(ByVal value As APStatisticGroup)
                List.Item(index) = value
            End Set
        End Property

        Public Function Add(ByVal value As APStatisticGroup) As Integer
            Return List.Add(value)
        End Function

        Public Sub Remove(ByVal value As APStatisticGroup)
            List.Remove(value)
        End Sub

        Public Function IndexOf(ByVal value As APStatisticGroup) As Integer
            Return List.IndexOf(value)
        End Function

        ''' <summary>
        ''' Moves the group at oldIndex to newIndex and reports one ItemMoved change.
        ''' </summary>
        Public Sub Move(ByVal oldIndex As Integer, ByVal newIndex As Integer)
            Dim value As Object = InnerList.Item(oldIndex)
            InnerList.RemoveAt(oldIndex)
            InnerList.Insert(newIndex, value)
            OnListChanged(New APListChangedEventArgs(ListChangedType.ItemMoved, newIndex, oldIndex, value))
        End Sub

        ''' <summary>
        ''' Replaces the contents with the groups of another collection.
        ''' </summary>
        Public Sub ClearAndCopy(ByVal other As APStatisticGroupCollection)
            Clear()
            For Each statGroup As APStatisticGroup In other
                Add(statGroup)
            Next
        End Sub

        ''' <summary>
        ''' True when a group tracks one entity picked by name, which ties the graph to one model.
        ''' </summary>
        Public ReadOnly Property ContainsSpecificEntity() As Boolean
            Get
                For Each statGroup As APStatisticGroup In List
                    If statGroup.IsTrackingSingleEntity() AndAlso statGroup.EntityName.Length > 0 Then Return True
                Next
                Return False
            End Get
        End Property

    End Class

End Namespace
