Imports System.ComponentModel

Namespace Dalrinor.ZalvaNexAP.Collections

  ''' <summary>
  ''' Extends the framework's list-change arguments with a reference to the affected item, so a
  ''' handler can read the object itself as well as its indices.
  ''' </summary>
  Public Class APListChangedEventArgs
    Inherits ListChangedEventArgs


    '******************************************************************
    ' Constructors
    '******************************************************************
    Public Sub New(ByVal listChangedType As ListChangedType, _
                   ByVal newIndex As Integer)
      ' With only a new index, the old index is -1 and there is no item.
      Me.New(listChangedType, newIndex, -1, Nothing)
    End Sub

    Public Sub New(ByVal listChangedType As ListChangedType, _
                   ByVal newIndex As Integer, _
                   ByVal oldIndex As Integer)
      Me.New(listChangedType, newIndex, oldIndex, Nothing)
    End Sub

    ''' <summary>
    ''' Overload choice depends on the third argument's type: New(ItemChanged, 3, 5) picks the
    ''' Integer overload and sets oldIndex to 5, while an object argument lands here with oldIndex
    ''' -1.
    ''' </summary>
    Public Sub New(ByVal listChangedType As ListChangedType, _
                   ByVal newIndex As Integer, _
                   ByVal modifiedItem As Object)
      Me.New(listChangedType, newIndex, -1, modifiedItem)
    End Sub

    Public Sub New(ByVal listChangedType As ListChangedType, _
                   ByVal newIndex As Integer, _
                   ByVal oldIndex As Integer, _
                   ByVal modifiedItem As Object)
      ' Every overload ends here; the base stores the change type and both indices, and this class
      ' keeps only the item reference.
      MyBase.New(listChangedType, newIndex, oldIndex)
      itsModifiedItem = modifiedItem
    End Sub


    '******************************************************************
    ' Read-only Property ModifiedItem
    '******************************************************************
    Public ReadOnly Property ModifiedItem() As Object
      Get
        ' Nothing when the object was built without an item.
        Return itsModifiedItem
      End Get
    End Property


    ' Member variables
    Private itsModifiedItem As Object
  End Class

End Namespace
