Option Explicit On
Option Strict On
Option Compare Binary

Imports System.Drawing

' This object is really simple.  It just puts a rectangle on the drawing surface of the
' gantt viewer, and it knows what gantt node that rectangle represents.

Public Class APGanttRectangle
    Private theGanttNode As APGanttNode
    Private theRectangle As Rectangle

    Public Sub New(ByRef theNode As APGanttNode, ByVal theRect As Rectangle)
        theGanttNode = theNode
        theRectangle = theRect
    End Sub

    Public ReadOnly Property GanttNode() As APGanttNode
        Get
            Return theGanttNode
        End Get
    End Property

    ''' <summary>
    ''' Rectangle is a structure, so the getter returns a copy. Changing that copy's fields does not
    ''' move this rectangle; assign a whole Rectangle instead.
    ''' </summary>
    Public Property Rect() As Rectangle
        Get
            Return theRectangle
        End Get
        Set(ByVal Value As Rectangle)
            theRectangle = Value
        End Set
    End Property

End Class
