' Extends APNode with a per-view selection record, so a node can be selected in one gantt view and
' not in another.
Option Explicit On
Option Strict On
Option Compare Binary

Imports ZalvaNexAP.Applications.Gantt

Public Class APGanttNode
    Inherits APNode

#Region "Private Global Variables"
    Private mySelectedWindows As ArrayList	' List of windows this node is selected in
#End Region

    Public Sub New(ByVal aGC As APGanttContainer, ByVal StartSec As Long, ByVal EndSec As Long, ByVal State As String, ByVal I4 As Long, ByVal Stn As String, ByVal Lot As String, ByVal UserMsg As String, ByVal Oper As String, ByVal GenRes As String)
        MyBase.New(aGC, StartSec, EndSec, State, I4, Stn, Lot, UserMsg, Oper, GenRes)
        mySelectedWindows = New ArrayList
    End Sub

    Public Sub New(ByVal aGC As APGanttContainer, ByVal ID As Long, ByVal StartSec As Long, ByVal EndSec As Long)
        MyBase.New(aGC, ID, StartSec, EndSec)
        mySelectedWindows = New ArrayList
    End Sub


    ''' <summary>
    ''' The Contains check keeps each view in the list at most once, so a single NodeUnSelect fully
    ''' clears the selection.
    ''' </summary>
    Public Sub NodeSelect(ByRef aGV As APGanttView)
        If (Not (mySelectedWindows.Contains(aGV))) Then
            mySelectedWindows.Add(aGV)
        End If
    End Sub


    Public Sub NodeUnSelect(ByRef aGV As APGanttView)
        If (mySelectedWindows.Contains(aGV)) Then
            mySelectedWindows.Remove(aGV)
        End If
    End Sub


    ''' <summary>
    ''' Reports selection for this view only; selection in other views is not considered.
    ''' </summary>
    Public Function NodeSelected(ByRef aGV As APGanttView) As Boolean
        Return mySelectedWindows.Contains(aGV)
    End Function
End Class
