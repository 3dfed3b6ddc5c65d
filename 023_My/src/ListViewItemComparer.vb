' Sorts ListView items alphabetically by the text of one chosen column, for use as a list view's
' item sorter.
Imports System.Collections
Class ListViewItemComparer
    Implements IComparer
    Private col As Integer
    ''' <summary>
    ''' Column 0 is the item's own text.
    ''' </summary>
    Public Sub New()
        col = 0
    End Sub
    Public Sub New(ByVal column As Integer)
        col = column
    End Sub
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Return [String].Compare(DirectCast(x, ListViewItem).SubItems(col).Text, DirectCast(y, ListViewItem).SubItems(col).Text)
    End Function
End Class
