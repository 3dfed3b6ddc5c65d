' Keeps the node lists shown in the Gantt view in two groups: locked lists, which are always shown
' first, and unlocked lists, which scroll. CombinedLists and DisplayLists are cached ArrayLists
' that are rebuilt only after ListChanged marks them stale. Every add, remove, lock, unlock or
' clear does that. Edits made directly through LockedEntityLists or UnlockedEntityLists do not
' mark the caches stale, so they are not seen until one of those methods runs.
#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

#Region " Imports Statements "

Imports System
Imports System.Drawing
Imports System.Collections.ArrayList
Imports ZalvaNexAP.Applications.Gantt

#End Region

Namespace ZalvaNexAP.Applications.Gantt
Public Class APGanttViewEntityList

#Region "Member Variables"

    ''' <summary>
    ''' Lists pinned at the top of the view, in the order they were locked.
    ''' </summary>
    Private myLockedEntityLists As New ArrayList
    Private myUnlockedEntityLists As New ArrayList
    ''' <summary>
    ''' Cache of locked followed by unlocked lists, valid while myCombinedListsChangedFlag is False.
    ''' </summary>
    Private myCombinedLists As New ArrayList
    Private myCombinedListsChangedFlag As Boolean = True
    Private myDisplayLists As New ArrayList
    Private myDisplayListsChangedFlag As Boolean = True
    ''' <summary>
    ''' Start value and count of the last DisplayLists request; -1 never matches a real request, so
    ''' the first call always builds the list.
    ''' </summary>
    Private myLastIndex As Integer = -1
    Private myLastCount As Integer = -1

#End Region

#Region "Constructors"

#End Region

#Region "Properties"

    Public ReadOnly Property LockedEntityLists() As ArrayList
        Get
            Return myLockedEntityLists
        End Get
    End Property

    Public ReadOnly Property UnlockedEntityLists() As ArrayList
        Get
            Return myUnlockedEntityLists
        End Get
    End Property

    Private Property CombinedListChanged() As Boolean
        Get
            Return myCombinedListsChangedFlag
        End Get
        Set(ByVal Value As Boolean)
            myCombinedListsChangedFlag = Value
        End Set
    End Property

    Private Property DisplayListChanged() As Boolean
        Get
            Return myDisplayListsChangedFlag
        End Get
        Set(ByVal Value As Boolean)
            myDisplayListsChangedFlag = Value
        End Set
    End Property

    ''' <summary>
    ''' Marks both caches stale at once, since any change to either group affects both views.
    ''' </summary>
    Private Sub ListChanged()
        Me.CombinedListChanged = True
        myDisplayListsChangedFlag = True
    End Sub

    ''' <summary>
    ''' Returns the same ArrayList object each time, cleared and refilled in place when stale, so a
    ''' caller that holds it sees it change.
    ''' </summary>
    Public ReadOnly Property CombinedLists() As ArrayList
        Get
            If CombinedListChanged Then
                ' It is necessary to compute the new Combined List
                myCombinedLists.Clear()
                ' Add all the locked entities
                Dim aList As APGanttNodeList
                For Each aList In myLockedEntityLists
                    myCombinedLists.Add(aList)
                Next

                ' Add all the unlocked entities
                For Each aList In myUnlockedEntityLists
                    myCombinedLists.Add(aList)
                Next
                CombinedListChanged = False
            End If

            Return myCombinedLists
        End Get
    End Property

    ''' <summary>
    ''' The locked lists always come first, up to Count, and StartIndex counts only into the
    ''' unlocked lists. With 2 locked lists, 10 unlocked lists, StartIndex 3 and Count 5, the result
    ''' holds the 2 locked lists and then unlocked lists 3, 4 and 5.
    ''' </summary>
    Public ReadOnly Property DisplayLists(ByVal StartIndex As Integer, ByVal Count As Integer) As ArrayList
        Get
            If myLastIndex = StartIndex AndAlso myLastCount = Count AndAlso (Not Me.DisplayListChanged) Then
                Return myDisplayLists
            Else
                myLastIndex = StartIndex
                myLastCount = Count
                myDisplayLists.Clear()
                Dim aList As APGanttNodeList
                For Each aList In myLockedEntityLists
                    myDisplayLists.Add(aList)
                    ' Once the locked lists alone fill Count, no unlocked list is shown.
                    If myDisplayLists.Count >= Count Then
                        GoTo limitFound
                    End If
                Next
limitFound:
                Dim i As Integer
                ' The loop runs for the slots left after the locked lists; when none are left, the
                ' upper bound is below StartIndex and the loop does not run.
                For i = StartIndex To (StartIndex - 1) + (Count - myDisplayLists.Count)
                    ' Near the end of the unlocked lists, the result can hold fewer than Count
                    ' entries.
                    If i >= myUnlockedEntityLists.Count Then
                        Exit For
                    End If
                    myDisplayLists.Add(myUnlockedEntityLists(i))
                Next

                DisplayListChanged = False
                Return myDisplayLists
            End If

        End Get
    End Property

    Public ReadOnly Property LockCount() As Integer
        Get
            Return myLockedEntityLists.Count
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            ' Counts both groups; this is not the size of the display window.
            Return myLockedEntityLists.Count + Me.myUnlockedEntityLists.Count
        End Get
    End Property

#End Region

#Region "Class Methods"

    Public Sub AddLockedGanttNodeList(ByVal theAPGanttNodeList As APGanttNodeList)
        ListChanged()
        myLockedEntityLists.Add(theAPGanttNodeList)
    End Sub
    Public Sub AddUnlockedGanttNodeList(ByVal theAPGanttNodeList As APGanttNodeList)
        Me.ListChanged()
        myUnlockedEntityLists.Add(theAPGanttNodeList)
    End Sub

    ''' <summary>
    ''' Checks the locked lists first and removes only the first entity whose ToString or Name
    ''' matches. Returns False when no entity matches.
    ''' </summary>
    Public Function Remove(ByVal theEntityName As String) As Boolean
        Dim aNodeList As APGanttNodeList
        ' Search the locked lists first
        For Each aNodeList In myLockedEntityLists
            If (aNodeList.Entity.ToString = theEntityName) OrElse (aNodeList.Entity.Name = theEntityName) Then
                ' Changing the list inside For Each is allowed here only because the method
                ' returns at once, before the enumerator moves on.
                myLockedEntityLists.Remove(aNodeList)
                Me.ListChanged()
                Return True
            End If
        Next

        ' Search the unlocked lists
        For Each aNodeList In Me.myUnlockedEntityLists
            If (aNodeList.Entity.ToString = theEntityName) OrElse (aNodeList.Entity.Name = theEntityName) Then
                myUnlockedEntityLists.Remove(aNodeList)
                Me.ListChanged()
                Return True
            End If
        Next

        Return False
    End Function
    Public Function Lock(ByVal theEntityName As String) As Boolean
        Dim aNodeList As APGanttNodeList

        For Each aNodeList In myUnlockedEntityLists
            ' Only unlocked lists are searched, so a list that is already locked returns False. A
            ' newly locked list goes to the end of the locked group.
            If (aNodeList.Entity.ToString = theEntityName) OrElse (aNodeList.Entity.Name = theEntityName) Then
                myUnlockedEntityLists.Remove(aNodeList)
                myLockedEntityLists.Add(aNodeList)
                ListChanged()
                Return True
            End If
        Next
        Return False
    End Function
    Public Function Unlock(ByVal theEntityName As String) As Boolean
        Dim aNodeList As APGanttNodeList

        For Each aNodeList In myLockedEntityLists
            If (aNodeList.Entity.ToString = theEntityName) OrElse (aNodeList.Entity.Name = theEntityName) Then
                myLockedEntityLists.Remove(aNodeList)
                ' An unlocked list goes back to the front of the unlocked group, so it stays
                ' visible near the top of the scrolling part.
                myUnlockedEntityLists.Insert(0, aNodeList)
                Me.ListChanged()
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Empties both groups; because ListChanged marks the caches stale, the cached views are
    ''' rebuilt as empty on the next read.
    ''' </summary>
    Public Sub Clear()
        ListChanged()
        myLockedEntityLists.Clear()
        myUnlockedEntityLists.Clear()
    End Sub

#End Region

End Class
End Namespace
