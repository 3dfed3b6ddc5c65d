Imports Dalrinor.ZalvaNexAP.Common

Namespace Dalrinor.ZalvaNexAP.Collections

  ''' <summary>
  ''' Represents a strongly typed collection of <see cref="APSnapDef"/> objects.
  ''' </summary>
  Public Class APSnapDefCollection
    Inherits APBindingListBase

    '***************************************************
    Public Sub New()
      ' The running total is updated only by the completion hooks below, so it starts at zero for
      ' an empty list.
      itsTotalRunLength = 0.0
    End Sub

    ''' <summary>
    ''' Shadows hides the base members that take Object, so callers of this class must pass
    ''' APSnapDef; the new item's index is returned.
    ''' </summary>
    Public Shadows Function Add(ByVal value As APSnapDef) As Integer
      Return MyBase.List.Add(value)
    End Function

    Public Shadows Function IndexOf(ByVal value As APSnapDef) As Integer
      Return MyBase.List.IndexOf(value)
    End Function

    Public Shadows Sub Insert(ByVal index As Integer, ByVal value As APSnapDef)
      MyBase.List.Insert(index, value)
    End Sub

    Public Shadows Sub Remove(ByVal value As APSnapDef)
      MyBase.List.Remove(value)
    End Sub

    Public Shadows Function Contains(ByVal value As APSnapDef) As Boolean
      Return MyBase.List.Contains(value)
    End Function

    Default Public Shadows Property Item(ByVal index As Integer) As APSnapDef
      Get
        Return CType(Me.List(index), APSnapDef)
      End Get
      Set(ByVal Value As APSnapDef)
        ' Assigning by index triggers OnSetComplete, which swaps the old item's length for the new
        ' one's in the total.
        Me.List(index) = Value
      End Set
    End Property

    ''' <summary>
    ''' Example: adding items of length 2.5 and 4.0 gives 6.5; setting the 2.5 item to one of length
    ''' 1.0 gives 5.0.
    ''' </summary>
    Public ReadOnly Property TotalLength() As Double
      Get
        Return itsTotalRunLength
      End Get
    End Property

    '***************************************************
    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
      Dim snapDef As APSnapDef = CType(value, APSnapDef)
      ' Reads the item's length once, when it is added; later changes to that item's own length do
      ' not update this total.
      itsTotalRunLength += snapDef.TotalLength
      MyBase.OnInsertComplete(index, value)
    End Sub

    Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
      Dim snapDef As APSnapDef = CType(value, APSnapDef)
      ' The length subtracted is the one the item has at removal time.
      itsTotalRunLength -= snapDef.TotalLength
      MyBase.OnRemoveComplete(index, value)
    End Sub

    Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
      Dim cur As APSnapDef = CType(oldValue, APSnapDef)
      Dim newSnapDef As APSnapDef = CType(newValue, APSnapDef)
      ' Old out, new in, so the total stays the sum over current items.
      itsTotalRunLength -= cur.TotalLength
      itsTotalRunLength += newSnapDef.TotalLength
      MyBase.OnSetComplete(index, oldValue, newValue)
    End Sub

    Protected Overrides Sub OnClearComplete()
      ' Resets the total directly rather than subtracting each item's length.
      itsTotalRunLength = 0.0
      MyBase.OnClearComplete()
    End Sub

    Protected Overrides Sub OnValidate(ByVal value As Object)
      ' Nothing also fails this test, so null items are rejected with an ArgumentException.
      If Not TypeOf value Is APSnapDef Then
        Throw New ArgumentException("value must be of type APSnapDef.")
      End If
    End Sub

    Private itsTotalRunLength As Double
  End Class

End Namespace
