Option Strict On
Option Explicit On

Imports System
Imports System.Collections
Imports System.Windows.Forms

Namespace Dalrinor.ZalvaNexAP.UI

''' <summary>
''' This class is an implementation of the 'IComparer' interface.
''' </summary>
Public Class ListViewColumnSorter
    Implements IComparer

#Region " ColumnComparerCollection Class "

    ''' <summary>
    ''' Column comparer collection
    ''' </summary>
    Public Class ColumnComparerCollection
        Inherits CollectionBase

        ' Specifies the default comparer that is applied whenever no comparer
        ' is provided for a specific column
        Private itsDefaultComparer As IComparer = New CaseInsensitiveComparer()

        '''<value>
        '''Provides access to the custom comparer stored for the specified column. If no
        '''comparer has been set for the column, then the DefaultComparer is returned. If
        '''an object reference is provided then the collection is automatically populated with
        '''empty elements until the index is met.
        '''</value>
        Default Public Property Item(ByVal index As Integer) As IComparer
            Get
                Dim aComparer As IComparer = Nothing
                ' An index beyond the list, or a slot holding Nothing, falls back to
                ' DefaultComparer.
                If (List.Count > index) Then
                    aComparer = CType(List.Item(index), IComparer)
                End If
                If (aComparer Is Nothing) Then
                    aComparer = DefaultComparer
                End If
                Return (aComparer)
            End Get
            Set(ByVal Value As IComparer)
                ' Setting an index past the end pads the list with Nothing. Example: with Count 1,
                ' setting index 3 adds Nothing at 1 and 2, then Value at 3. The padded slots read
                ' back as DefaultComparer.
                If (List.Count > index) Then
                    List.Item(index) = Value
                Else
                    ' The internal list is not populated, then change each item
                    ' from the last to the specified index to a nothing reference
                    While (List.Count < index)
                        List.Add(Nothing)
                    End While
                    List.Add(Value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting Nothing makes every column without its own comparer compare equal.
        ''' </summary>
        Public Property DefaultComparer() As IComparer
            Get
                Return (itsDefaultComparer)
            End Get
            Set(ByVal Value As IComparer)
                itsDefaultComparer = Value
            End Set
        End Property

        ''' <summary>
        ''' Appends at index Count, which becomes the comparer for that column.
        ''' </summary>
        Public Function Add(ByVal value As IComparer) As Integer
            Return List.Add(value)
        End Function 'Add

        Public Function IndexOf(ByVal value As IComparer) As Integer
            Return List.IndexOf(value)
        End Function 'IndexOf

        ''' <summary>
        ''' Positions are column indices, so Insert and Remove shift the comparers of all later
        ''' columns.
        ''' </summary>
        Public Sub Insert(ByVal index As Integer, ByVal value As IComparer)
            List.Insert(index, value)
        End Sub 'Insert

        Public Overloads Sub Remove(ByVal value As IComparer)
            List.Remove(value)
        End Sub 'Remove

        Public Function Contains(ByVal value As IComparer) As Boolean
            Return List.Contains(value)
        End Function 'Contains

        Protected Overloads Overrides Sub OnValidate(ByVal value As Object)
            ' Validates the stored value so that it can be stored within this collection.
            ' If the value cannot be stored then throw an exception.
            If (Information.IsNothing(value)) Then
                ' Nothing is accepted so that padded slots pass validation.
                Return
            End If
            If (Not (TypeOf (value) Is IComparer)) Then
                Throw New ArgumentException("value must be of type IComparer.")
            End If
        End Sub
    End Class

#End Region

    ''' <summary>
    ''' Specifies the column to be sorted
    ''' </summary>
    Private itsColumnToSort As Integer = 0

    ''' <value>
    ''' Column to be sorted
    ''' </value>
    ''' <returns>
    ''' Column to be sorted
    ''' </returns>
    Public Property ColumnToSort() As Integer
        Get
            Return (itsColumnToSort)
        End Get
        Set(ByVal Value As Integer)
            'Determine whether the sort order is to be toggled
            If (itsToggleSortOrderFlag) Then
                ' The column being sorted is the same, so toggle the current sort order.
                If itsColumnToSort = Value Then
                    ' Every assignment of the current column toggles the order while
                    ' AutoToggleSortOrder is on: Ascending becomes Descending, and None or
                    ' Descending becomes Ascending. A different column always starts at Ascending.
                    ' With toggling off, the order is left unchanged.
                    Select Case itsSortOrder
                        Case SortOrder.Ascending
                            itsSortOrder = SortOrder.Descending
                        Case SortOrder.None, SortOrder.Descending
                            itsSortOrder = SortOrder.Ascending
                    End Select
                Else
                    ' If a different column is sorted, then make the sort order ascending
                    itsSortOrder = SortOrder.Ascending
                End If
            End If

            ' Set the column
            itsColumnToSort = Value
        End Set
    End Property

    ''' <summary>
    ''' Specifies the order in which to sort
    ''' </summary>
    Private itsSortOrder As SortOrder = SortOrder.None

    ''' <value>
    ''' Order in which to sort
    ''' </value>
    ''' <returns>
    ''' Order in which to sort
    ''' </returns>
    Public Property SortOrder() As SortOrder
        Get
            Return (itsSortOrder)
        End Get
        Set(ByVal Value As SortOrder)
            itsSortOrder = Value
        End Set
    End Property

    ''' <summary>
    ''' Column comparers
    ''' </summary>
    ''' <remarks>
    ''' Provides the list of IComparer implementations to use for comparing two items
    ''' during the sorting-process. The 'ColumnComparerCollection' is set so that
    ''' whenever an IComparer is requested from a collection index that does not exist,
    ''' the DefaultComparer is provided instead.
    ''' </remarks>
    Private itsComparers As New ColumnComparerCollection

    ''' <value>
    ''' Custom comparers used when comparing items during the sort process.
    ''' </value>
    ''' <returns>
    ''' Custom comparers used when comparing items during the sort process.
    ''' </returns>
    Public ReadOnly Property Comparers() As ColumnComparerCollection
        Get
            Return (itsComparers)
        End Get
    End Property

    ''' <summary>
    ''' Flag indicating whether the sort order is toggled automatically
    ''' </summary>
    ''' <remarks>
    ''' This ‘SortOrder’ will be toggled automatically when the ColumnToSort property
    ''' Is set to the same column.
    ''' </remarks>
    Private itsToggleSortOrderFlag As Boolean = True

    ''' <value>Flag to indicate whether the sort order is toggled automatically when the ColumnToSort property is set to the same column.</value>
    ''' <returns>Flag to indicate whether the sort order is toggled automatically when the ColumnToSort property is set to the same column.</returns>
    Public Property AutoToggleSortOrder() As Boolean
        Get
            Return (itsToggleSortOrderFlag)
        End Get
        Set(ByVal Value As Boolean)
            itsToggleSortOrderFlag = Value
        End Set
    End Property

    ''' <value>Comparer used for columns that have no custom comparer.</value>
    ''' <returns>Comparer used for columns that have no custom comparer.</returns>
    Public Property DefaultComparer() As IComparer
        Get
            Return (itsComparers.DefaultComparer)
        End Get
        Set(ByVal Value As IComparer)
            itsComparers.DefaultComparer = Value
        End Set
    End Property

    ''' <summary>
    ''' Compares two items
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
     Implements IComparer.Compare

        ' Return immediately unless the sort order
        ' for the ListViewColumnSorter was set to
        ' an order that is different from unordered.
        If (itsSortOrder = SortOrder.None) Then
            ' With no order set, every pair compares equal.
            Return 0
        End If

        ' cast the two objects to be compared to ListViewItem instances
        Dim itemX As ListViewItem = CType(x, ListViewItem)
        ' Both arguments must be ListViewItem instances, or the cast throws.
        Dim itemY As ListViewItem = CType(y, ListViewItem)

        ' Get the IComparer object to be used for this column
        Dim aComparer As IComparer = Comparers.Item(itsColumnToSort)
        Dim aColumnComparer As IListViewColumnComparer
        ' Stays 0 when DefaultComparer is Nothing and the column has no comparer of its own, so
        ' all such rows compare equal.
        Dim aResult As Integer

        ' if no comparers are supplied use case insensitive string comparison
        If (Not (IsNothing(aComparer))) Then
            ' If the IComparer is a IListViewColumnComparer then set the X and Y ListItem and SubItem indices
            ' to be compared
            If (TypeOf aComparer Is IListViewColumnComparer) Then
                ' A column comparer receives both items and the column index before each call, so
                ' it can compare data other than the cell text. Its state reflects only the latest
                ' pair.
                aColumnComparer = CType(aComparer, IListViewColumnComparer)
                aColumnComparer.ItemX = itemX
                aColumnComparer.ItemY = itemY
                aColumnComparer.ColumnIndex = itsColumnToSort
            End If
            ' Compare the two items
            aResult = aComparer.Compare(itemX.SubItems(itsColumnToSort).Text, itemY.SubItems(itsColumnToSort).Text)
        End If

        ' Calculate correct return value based on object comparison; negate the result if sort order is descending.
        Select Case itsSortOrder
            Case SortOrder.Ascending
                Return (aResult)
            Case SortOrder.Descending
                ' Descending reverses the comparer's result. For example, 5 becomes -5.
                Return (-aResult)
        End Select

        Return (aResult)
    End Function

End Class

End Namespace
