#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

#Region " Imports Statements "

Imports System
Imports System.Drawing
Imports System.Collections.ArrayList
Imports ZalvaNexAP.Applications.Gantt

Imports ZalvaNexAP.Applications.Common

#End Region

Namespace ZalvaNexAP.Applications.Gantt
''' <summary>
''' Nodes sort in ascending StartSeconds order through CompareTo. NodesCross relies on that order
''' when it sets stopLoop.
''' </summary>
Public MustInherit Class APNode

    Implements IComparable

#Region "Member Variables"

    Private myStartSeconds As Long
    Private myEndSeconds As Long
    Public myState As String

    Private numeric2 As Long
    Private myTimeHrs As Single
    Private myAttributes As ArrayList = Nothing

    Private myGanttContainer As APGanttContainer
    Private myName As String
    Private myModes As Hashtable = Nothing
    Private myRelatedEntities As New ArrayList
    Private myUserMsg As String
    Private myID As Long = 0

#End Region

#Region "Constructors"
    ' Constructor only used for nodes which receive data from the EDS
    Public Sub New(ByVal aGC As APGanttContainer, ByVal StartSec As Long, ByVal EndSec As Long, ByVal State As String, ByVal I4 As Long, ByVal Stn As String, ByVal Lot As String, ByVal UserMsg As String, ByVal Oper As String, ByVal GenRes As String)

        myGanttContainer = aGC
        myStartSeconds = StartSec
        myEndSeconds = EndSec
        myState = State
        numeric2 = I4
        myUserMsg = UserMsg

        ' The name is the first non-empty value of Stn, Lot, Oper or GenRes. If all are empty, it
        ' is GenRes.
        If Not (Stn = "") Then
            myName = Stn
        ElseIf Not (Lot = "") Then
            myName = Lot
        ElseIf Not (Oper = "") Then
            myName = Oper
        Else
            myName = GenRes
        End If

        ' Time is in hours and is worked out only once. For example, 5400 seconds gives 1.5.
        ' Setting StartSeconds or EndSeconds later does not update it.
        myTimeHrs = CSng((myEndSeconds - myStartSeconds) / 3600)
    End Sub

    ' Constructor used only for nodes which are populated from the model
    Public Sub New(ByVal aGC As APGanttContainer, ByVal ID As Long, ByVal StartSec As Long, ByVal EndSec As Long)

        myGanttContainer = aGC
        ' Set the name of this new node based on the name of the entity
        ' Get the name of this node based on the name of the entity it represents
        Dim anEntity As APEntity = myGanttContainer.GetEntity(ID)
        If IsNothing(anEntity) Then
            ' An ID with no entity in the container throws, so no node is ever built without a
            ' name.
            Throw New NotSupportedException(APMessages.EntityIDUndefined(CStr(ID)))
        Else
            myName = anEntity.Name
        End If
        myStartSeconds = StartSec
        myEndSeconds = EndSec
        myState = ""

        myID = ID
        myTimeHrs = CSng((myEndSeconds - myStartSeconds) / 3600)
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property ID() As Long
        Get
            Return myID
        End Get
    End Property

    Public ReadOnly Property SimStart() As Date
        Get
            Return myGanttContainer.SimStart
        End Get
    End Property

    Public ReadOnly Property SimEnd() As Date
        Get
            Return myGanttContainer.SimEnd
        End Get
    End Property

    Public Property StartSeconds() As Long
        Get
            Return myStartSeconds
        End Get
        Set(ByVal Value As Long)
            myStartSeconds = Value
        End Set
    End Property

    Public Property EndSeconds() As Long
        Get
            Return myEndSeconds
        End Get
        Set(ByVal Value As Long)
            myEndSeconds = Value
        End Set
    End Property

    Public ReadOnly Property Time() As Single
        Get
            Return myTimeHrs
        End Get
    End Property

    Public Property UserMsg() As String
        Get
            Return myUserMsg
        End Get
        Set(ByVal Value As String)
            myUserMsg = Value
        End Set
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return myName
        End Get
    End Property

    Public ReadOnly Property RelatedEntities() As ArrayList
        Get
            Return myRelatedEntities
        End Get
    End Property

    Public ReadOnly Property GanttContainer() As APGanttContainer
        Get
            Return myGanttContainer
        End Get
    End Property

#End Region

#Region "Class Methods"

    Public Shared Function NodesCross(ByVal nodeA As APNode, ByVal nodeB As APNode, ByRef stopLoop As Boolean) As Boolean
        ' Intervals are half-open, so nodes that only touch at an end point do not cross.
        If nodeA.myStartSeconds >= nodeB.myEndSeconds Then
            ' This cell begins after the other cell ends; no collision
            Return False
        ElseIf nodeA.myEndSeconds <= nodeB.myStartSeconds Then
            ' This cell ends before the other cell begins; no collision
            ' Furthermore, since the other cells are already sorted, no more
            ' other cells will need to be checked against the rect
            stopLoop = True
            Return False
        Else
            ' Everything else is a crossover.  This is a separate if statement
            ' just in case future coding needs to be put here.
            ' Collision; put this node in the layer
            Return True
        End If
    End Function

    Public Sub AddMode(ByVal theMode As String, ByVal theValue As String)
        If theMode = "State" Then
            ' For "State", theValue must be a numeric key of the State mode's entries. The text it
            ' maps to is stored, not the key.
            myState = CStr(Me.myGanttContainer.GetMode(theMode).ModeEntries.Item(CLng(theValue)))
        Else
            If IsNothing(myModes) Then
                myModes = New Hashtable
            End If
            ' Adding the same non-State mode twice throws, because Hashtable.Add rejects duplicate
            ' keys.
            myModes.Add(theMode, theValue)
        End If
    End Sub

    Public Function HasEntryForMode(ByVal theMode As String) As Boolean
        If theMode = "State" Then
            Return (myState <> "")
        Else
            If IsNothing(myModes) Then
                Return False
            End If
            Return myModes.ContainsKey(theMode)
        End If

    End Function

    ''' <summary>
    ''' Check HasEntryForMode first. myModes is Nothing until a non-State mode is added, and "State"
    ''' is never stored in it.
    ''' </summary>
    Public Function ModeEntry(ByVal themode As String) As String
        Return CStr(Me.myModes.Item(themode))
    End Function


    Public Sub AddRelatedEntity(ByVal theEntityID As String)
        ' The ID is stored as Long, so Contains compares numbers. Text such as "007" and "7"
        ' counts as the same entity.
        Dim theEntityIDLong As Long = CLng(theEntityID)
        ' Make sure the ID isn't already on the list before inserting
        ' (this might occur during a Subset operation)
        If Not (myRelatedEntities.Contains(theEntityIDLong)) Then
            myRelatedEntities.Add(theEntityIDLong)
        End If
    End Sub

#End Region

#Region "Overridden Functionality"
    Public Overrides Function ToString() As String
        ' An index greater than 0 is added to the name so nodes from different containers can be
        ' told apart.
        If Me.myGanttContainer.Index > 0 Then
            Return Me.Name & " (" & myGanttContainer.Index & ")"
        Else
            Return Me.Name
        End If
    End Function

#End Region

#Region " Interface Implementation "

#Region "Implements IComparable"

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim theNode As APNode = CType(obj, APNode)
        Return CInt(Me.StartSeconds - theNode.StartSeconds)
    End Function

#End Region

#End Region

End Class
End Namespace
