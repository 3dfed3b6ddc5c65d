' Defines a list view item that carries a message type and a creation index, plus a comparer that
' sorts such items by index or by subitem text, in either direction. Each new item takes the next
' value of one counter shared by all instances, so index order follows creation order. The message
' text is added as subitem 1, after the item's own text in subitem 0. The comparer treats a null
' or non-item argument as equal to anything.
Imports ASConst
Imports System.Windows.Forms


Public Class MsgListViewItemComparer
    Implements IComparer

    ''' <summary>
    ''' With the defaults, Compare sorts by column 0, which it maps to creation index rather than to
    ''' subitem text.
    ''' </summary>
    Sub New(Optional ByVal theColumnNumber As Integer = 0, _
            Optional ByVal theSortOrder As SortOrder = Windows.Forms.SortOrder.Ascending)
        m_ColumnNumber = theColumnNumber
        m_SortOrder = theSortOrder
    End Sub
    Private m_ColumnNumber As Integer
    Private m_SortOrder As SortOrder

    Public Property ColumnNumber() As Integer
        Get
            Return m_ColumnNumber
        End Get
        Set(ByVal value As Integer)
            m_ColumnNumber = value
        End Set
    End Property

    Public Property SortOrder() As SortOrder
        Get
            Return m_SortOrder
        End Get
        Set(ByVal value As SortOrder)
            m_SortOrder = value
        End Set
    End Property

    ' Compare the items in column number ColumnNumber.
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        'Assume the items are MsgListViewItems
        If x Is Nothing OrElse TypeOf (x) IsNot MsgListViewItem OrElse _
           y Is Nothing OrElse TypeOf (y) IsNot MsgListViewItem Then
            Return 0
        End If

        Dim msgItem1, msgItem2 As MsgListViewItem
        msgItem1 = DirectCast(x, MsgListViewItem)
        msgItem2 = DirectCast(y, MsgListViewItem)

        If Me.ColumnNumber = 0 Then
            'Sort by Message Index
            If Me.SortOrder = Windows.Forms.SortOrder.Ascending Then
                ' The sign of the difference gives the order: index 3 against index 7 yields -4,
                ' so item 3 sorts first.
                Return msgItem1.MsgIndex - msgItem2.MsgIndex
            Else
                Return msgItem2.MsgIndex - msgItem1.MsgIndex
            End If
        Else
            'Sort by one of the subitems. If this msgItem does not have
            'the requested number of subitems, then sort by empty string.
            Dim string1, string2 As String

            ' A column past an item's subitem count compares as an empty string, so such items
            ' sort before any non-empty text when ascending.
            If msgItem1.SubItems.Count > m_ColumnNumber Then
                string1 = msgItem1.SubItems(m_ColumnNumber).Text
            Else
                string1 = String.Empty
            End If
            If msgItem2.SubItems.Count > m_ColumnNumber Then
                string2 = msgItem2.SubItems(m_ColumnNumber).Text
            Else
                string2 = String.Empty
            End If

            ' Compare the sub-item values.
            If m_SortOrder = Windows.Forms.SortOrder.Ascending Then
                Return String.Compare(string1, string2)
            Else
                ' Swapping the arguments reverses the order without a separate descending rule.
                Return String.Compare(string2, string1)
            End If
        End If
    End Function

End Class

Public Class MsgListViewItem
    Inherits ListViewItem

    Public Sub New(ByVal theType As MsgType, ByVal theMessage As String)
        m_Type = theType
        m_Message = theMessage
        ' The index is taken from the shared counter, which is then advanced, so two items never
        ' get the same index from this constructor.
        m_Index = m_NextIndex
        m_NextIndex += 1
        ' The image index is the numeric value of the message type.
        Me.ImageIndex = Type
        Me.SubItems.Add(theMessage)
    End Sub

    Private m_Type As MsgType
    Private m_Message As String
    Private m_Index As Integer

    ReadOnly Property Message() As String
        Get
            Return Me.m_Message
        End Get
    End Property
    ReadOnly Property Type() As MsgType
        Get
            Return Me.m_Type
        End Get
    End Property
    ReadOnly Property MsgIndex As Integer
        Get
            Return Me.m_Index
        End Get
    End Property

    ''' <summary>
    ''' The counter starts at 1, so the first item created gets index 1.
    ''' </summary>
    Private Shared m_NextIndex As Integer = 1
End Class
