Imports System.Windows.Forms

Namespace Dalrinor.ZalvaNexAP.UI

    ''' <summary>
    ''' Compares two list view items by a given column
    ''' </summary>
    Public Interface IListViewColumnComparer
        Inherits IComparer

        ''' <summary>
        ''' Implementations take the two items through these properties, alongside
        ''' IComparer.Compare.
        ''' </summary>
        Property ItemX() As ListViewItem

        Property ItemY() As ListViewItem

        ''' <summary>
        ''' Selects which column of ItemX and ItemY decides the order.
        ''' </summary>
        Property ColumnIndex() As Integer

        ''' <summary>
        ''' Compares the two cell values.
        ''' </summary>
        Function OnCompare(ByVal x As Object, ByVal y As Object) As Integer

    End Interface

End Namespace
