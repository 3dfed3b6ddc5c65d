' Holds one drawn grid line: its start and end points on screen, the date it marks, and whether it
' is a major line. All values are set once in the constructor and exposed only through read-only
' properties. Point is a structure, so StartPoint and EndPoint hand out copies, and callers cannot
' move a stored line.
Imports System.Drawing

Namespace ZalvaNexAP.Applications.Gantt
Public Class APGridLine

#Region "Member Variables"

    Private myIsMajorFlag As Boolean
    Private myStartPoint As System.Drawing.Point
    Private myEndPoint As System.Drawing.Point
    Private myGridDate As Date

#End Region

#Region "Constructors"

    Public Sub New(ByVal theStart As System.Drawing.Point, ByVal theEnd As System.Drawing.Point, ByVal theGridDate As Date, ByVal theMajorFlag As Boolean)
        myIsMajorFlag = theMajorFlag
        myStartPoint = theStart
        myEndPoint = theEnd
        myGridDate = theGridDate
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property IsMajor() As Boolean
        Get
            Return (myIsMajorFlag)
        End Get
    End Property

    Public ReadOnly Property GridDate() As Date
        Get
            Return myGridDate
        End Get
    End Property

    Public ReadOnly Property StartPoint() As System.Drawing.Point
        Get
            Return myStartPoint
        End Get
    End Property

    Public ReadOnly Property EndPoint() As System.Drawing.Point
        Get
            Return myEndPoint
        End Get
    End Property

#End Region


End Class
End Namespace
