Imports System.ComponentModel

Namespace Dalrinor.ZalvaNexAP.UI

    ''' <summary>
    ''' Sorts list views by column: each list view gets its own ListViewColumnSorter, and when
    ''' sorting by column is allowed a click on a column header sorts by it, a second click
    ''' reversing the order.
    ''' </summary>
    Public Class ListViewColumnSortProvider
        Inherits Component
        Implements IExtenderProvider

        ''' <summary>
        ''' Holds one ListViewColumnSorter per list view, keyed by the ListView instance. GetSorter
        ''' fills it on first use.
        ''' </summary>
        Private itsSorters As New Hashtable

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Adding itself to the container lets the container dispose this component along with the
        ''' form that owns it.
        ''' </summary>
        Public Sub New(ByVal container As IContainer)
            MyClass.New()
            container.Add(Me)
        End Sub

        ''' <summary>
        ''' The designer offers the extender properties only on ListView controls.
        ''' </summary>
        Public Function CanExtend(ByVal extendee As Object) As Boolean Implements IExtenderProvider.CanExtend
            Return TypeOf extendee Is ListView
        End Function

        ''' <summary>
        ''' Because the sorter is created once and then reused, the comparer settings, Sort and
        ''' column clicks all act on the same sorter for a given list view.
        ''' </summary>
        Private Function GetSorter(ByVal listView As ListView) As ListViewColumnSorter
            Dim sorter As ListViewColumnSorter = CType(itsSorters(listView), ListViewColumnSorter)
            If sorter Is Nothing Then
                sorter = New ListViewColumnSorter
                itsSorters(listView) = sorter
            End If
            Return sorter
        End Function

        ''' <summary>
        ''' The handler is removed before it is added, so it stays attached at most once even when
        ''' True is set repeatedly. Passing False only detaches it.
        ''' </summary>
        Public Sub SetAllowSortingByColumn(ByVal listView As ListView, ByVal value As Boolean)
            RemoveHandler listView.ColumnClick, AddressOf OnColumnClick
            If value Then AddHandler listView.ColumnClick, AddressOf OnColumnClick
        End Sub

        Public Sub SetDefaultComparer(ByVal listView As ListView, ByVal comparer As IComparer)
            GetSorter(listView).DefaultComparer = comparer
        End Sub

        Public Function GetComparerCollection(ByVal listView As ListView) As ListViewColumnSorter.ColumnComparerCollection
            Return GetSorter(listView).Comparers
        End Function

        ''' <summary>
        ''' Sorts the list view by the column in the given order.
        ''' </summary>
        Public Sub Sort(ByVal listView As ListView, ByVal column As Integer, ByVal order As SortOrder)
            Dim sorter As ListViewColumnSorter = GetSorter(listView)
            ' The auto-toggle flag is cleared while the column is set and restored afterwards, so
            ' the order passed in is applied without interference from the column change.
            Dim toggle As Boolean = sorter.AutoToggleSortOrder
            sorter.AutoToggleSortOrder = False
            sorter.ColumnToSort = column
            sorter.AutoToggleSortOrder = toggle
            sorter.SortOrder = order
            ' Assigning ListViewItemSorter makes the ListView sort at once, so Sort() is called
            ' only when this sorter is already attached. This avoids sorting twice.
            If listView.ListViewItemSorter IsNot sorter Then
                listView.ListViewItemSorter = sorter
            Else
                listView.Sort()
            End If
        End Sub

        Private Sub OnColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs)
            Dim listView As ListView = CType(sender, ListView)
            Dim sorter As ListViewColumnSorter = GetSorter(listView)
            ' Unlike Sort, this leaves the auto-toggle flag as it is when the column is set.
            sorter.ColumnToSort = e.Column
            If listView.ListViewItemSorter IsNot sorter Then
                listView.ListViewItemSorter = sorter
            Else
                listView.Sort()
            End If
        End Sub

    End Class

End Namespace
