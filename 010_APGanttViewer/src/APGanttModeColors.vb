' Holds a named color setup for a gantt mode: four ordered colors that default to red, orange,
' yellow and green, plus an optional table of discrete colors keyed by value. An empty table and a
' table never created both count as not discrete. The copy constructor gives the copy its own
' table of copied entries.
Option Explicit On
Option Strict On
Option Compare Binary

Imports ZalvaNexAP.Applications.Gantt
Imports System.Drawing

Public Class APGanttModeColors
    Private myName As String
    ''' <summary>
    ''' Created on demand by ColorTable, or by the copy constructor when the source has one.
    ''' </summary>
    Private myColorTable As Hashtable
    Private myMinColor, myLowColor, myHighColor, myMaxColor As Color

    Public Sub New(ByVal Name As String)
        myName = Name
        myMinColor = Color.Red
        myLowColor = Color.Orange
        myHighColor = Color.Yellow
        myMaxColor = Color.Green
    End Sub

    ''' <summary>
    ''' Each APDiscreteColor is copied, so editing the new table does not change the source.
    ''' Checking the source's private field avoids creating an empty table on it through the
    ''' ColorTable getter.
    ''' </summary>
    Public Sub New(ByVal theGMC As APGanttModeColors)
        myName = theGMC.Name
        myMinColor = theGMC.MinColor
        myLowColor = theGMC.LowColor
        myHighColor = theGMC.HighColor
        myMaxColor = theGMC.MaxColor
        If (Not (IsNothing(theGMC.myColorTable))) Then
            myColorTable = New Hashtable
            Dim theValue As String
            For Each theValue In theGMC.ColorTable.Keys
                myColorTable.Add(theValue, New APDiscreteColor(CType(theGMC.ColorTable.Item(theValue), APDiscreteColor)))
            Next
        End If
    End Sub

    Public Property MinColor() As Color
        Get
            Return (myMinColor)
        End Get
        Set(ByVal Value As Color)
            myMinColor = Value
        End Set
    End Property

    Public Property LowColor() As Color
        Get
            Return (myLowColor)
        End Get
        Set(ByVal Value As Color)
            myLowColor = Value
        End Set
    End Property

    Public Property HighColor() As Color
        Get
            Return (myHighColor)
        End Get
        Set(ByVal Value As Color)
            myHighColor = Value
        End Set
    End Property

    Public Property MaxColor() As Color
        Get
            Return (myMaxColor)
        End Get
        Set(ByVal Value As Color)
            myMaxColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Never returns Nothing because an empty table is created on first access; that empty table
    ''' still leaves IsDiscrete False.
    ''' </summary>
    Public ReadOnly Property ColorTable() As Hashtable
        Get
            If IsNothing(myColorTable) Then
                myColorTable = New Hashtable
            End If
            Return (myColorTable)
        End Get
    End Property

    ''' <summary>
    ''' True only when the table exists and has at least one key.
    ''' </summary>
    Public ReadOnly Property IsDiscrete() As Boolean
        Get
            If IsNothing(myColorTable) OrElse myColorTable.Keys.Count = 0 Then
                Return (False)
            Else
                Return (True)
            End If
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return (myName)
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return (myName)
    End Function
End Class
