' Describes one named display mode and registers it with its Gantt container as it is constructed.
' A discrete mode carries a Hashtable from Long codes to display strings, which nodes look up when
' they store a "State" value. A non-discrete mode has no table and uses the Min, Low, High and Max
' values instead. OrginalLow and OrginalHigh start equal to Low and High and change only through
' their own setters.
Imports ZalvaNexAP.Applications.Gantt
Imports System.Drawing



Namespace ZalvaNexAP.Applications.Gantt
Public Class APGanttMode


#Region "Member Variables"

    Private myName As String
    Private myIsDiscreteFlag As Boolean
    ''' <summary>
    ''' Created only for discrete modes; it stays Nothing otherwise, so callers must check
    ''' IsDiscrete before reading ModeEntries.
    ''' </summary>
    Private myModeEntries As Hashtable
    Private myMin As Double
    Private myLow As Double
    ''' <summary>
    ''' Starts equal to the Low passed to the constructor; setting Low does not change it.
    ''' </summary>
    Private myOrgLow As Double
    Private myHigh As Double
    Private myOrgHigh As Double
    Private myMax As Double
    Private myGanttContainer As ZalvaNexAP.Applications.Gantt.APGanttContainer

#End Region

#Region "Constructors"

    ''' <summary>
    ''' The range values default to 0, and the discrete flag alone decides whether the entry table
    ''' exists.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal theGC As APGanttContainer, ByVal IsDiscrete As Boolean, Optional ByVal Min As Double = 0, Optional ByVal Low As Double = 0, Optional ByVal High As Double = 0, Optional ByVal Max As Double = 0)
        myName = Name
        myIsDiscreteFlag = IsDiscrete
        myGanttContainer = theGC
        myMin = Min
        myLow = Low
        myOrgLow = Low
        myHigh = High
        myOrgHigh = High
        myMax = Max
        If IsDiscrete Then
            myModeEntries = New Hashtable
        End If
        With theGC
            ' Registration happens last, so the container receives a mode whose fields are already
            ' set.
            .AddMode(Me)
        End With
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property GanttContainer() As ZalvaNexAP.Applications.Gantt.APGanttContainer
        Get
            Return myGanttContainer
        End Get
    End Property

    Public ReadOnly Property IsDiscrete() As Boolean
        Get
            Return myIsDiscreteFlag
        End Get
    End Property

    Public ReadOnly Property ModeEntries() As Hashtable
        Get
            Return myModeEntries
        End Get
    End Property

    Public Property Min() As Double
        Get
            Return myMin
        End Get
        Set(ByVal Value As Double)
            myMin = Value
        End Set
    End Property

    Public Property Low() As Double
        Get
            Return myLow
        End Get
        Set(ByVal Value As Double)
            myLow = Value
        End Set
    End Property

    Public Property OrginalLow() As Double
        Get
            Return myOrgLow
        End Get
        Set(ByVal Value As Double)
            myOrgLow = Value
        End Set
    End Property

    Public Property OrginalHigh() As Double
        Get
            Return myOrgHigh
        End Get
        Set(ByVal Value As Double)
            myOrgHigh = Value
        End Set
    End Property

    Public Property High() As Double
        Get
            Return myHigh
        End Get
        Set(ByVal Value As Double)
            myHigh = Value
        End Set
    End Property

    Public Property Max() As Double
        Get
            Return myMax
        End Get
        Set(ByVal Value As Double)
            myMax = Value
        End Set
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return myName
        End Get
    End Property

#End Region

#Region "Overriden Functionality"

    Public Overrides Function ToString() As String
        Return myName
    End Function

#End Region


#Region "Class Methods"
    ' It is the responsibility of the caller to ensure that theKey is in Sync
    ' with theValue.

    Public Sub AddEntry(ByVal theKey As Long, ByVal theValue As String)
        ' On a non-discrete mode, the call does nothing.
        If Me.myIsDiscreteFlag Then
            ' A duplicate key is ignored, so the first value stored for a code wins. Node lookups
            ' use CLng values, and a boxed Integer key would not match them in the Hashtable.
            If Not (myModeEntries.ContainsKey(theKey)) Then
                myModeEntries.Add(theKey, theValue)
            End If
        End If
    End Sub

#End Region

End Class
End Namespace
