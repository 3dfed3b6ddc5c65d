' Models the items drawn on a Gantt chart: named colors whose fill brush is kept in step with the
' color, and scheduled entities that each belong to one APGanttContainer. An entity reads its run
' index from its container on every call. Setting an entity's selection flag adjusts the
' container's selected-entity count, so the container must be supplied at construction. Both types
' sort through IComparable: colors by name and entities by display text.
Namespace ZalvaNexAP.Applications.Gantt
Public Class APDiscreteColor : Implements IComparable
    Private myName As String
    Private myColor As Color
    ''' <summary>
    ''' Owned by this instance and built by both constructors and the Color setter, so it always
    ''' paints the current color.
    ''' </summary>
    Private myBrush As SolidBrush

    Public Sub New(ByVal theName As String, ByVal theColor As Color)
        myName = theName
        myColor = theColor
        myBrush = New SolidBrush(theColor)
    End Sub
    ''' <summary>
    ''' Copies the name and color but builds a brush of its own, so a later color change on either
    ''' copy leaves the other's brush usable.
    ''' </summary>
    Public Sub New(ByVal theDiscreteColor As APDiscreteColor)
        myName = theDiscreteColor.Name
        myColor = theDiscreteColor.Color
        myBrush = New SolidBrush(myColor)
    End Sub
    Public ReadOnly Property Name() As String
        Get
            Name = myName
        End Get
    End Property
    Public Property Color() As Color
        Get
            Color = myColor
        End Get
        Set(ByVal Value As Color)
            myColor = Value
            ' The previous brush is disposed before it is replaced, so a caller that kept the old
            ' Brush reference must not draw with it after a color change.
            myBrush.Dispose()
            myBrush = New SolidBrush(myColor)
        End Set
    End Property
    ReadOnly Property Brush() As SolidBrush
        Get
            Brush = myBrush
        End Get
    End Property
    Public Overrides Function ToString() As String
        ToString = Name
    End Function
    Public Function CompareTo(ByVal [obj] As Object) As Integer _
     Implements IComparable.CompareTo

        ' Orders by Name alone, so two colors with the same name compare equal whatever their
        ' colors. The argument must be an APDiscreteColor or the cast fails.
        If Me.Name = CType([obj], APDiscreteColor).Name Then
            Return 0
        Else
            If Me.Name < CType([obj], APDiscreteColor).Name Then
                Return -1
            End If
            Return 1
        End If

    End Function


End Class
Public Class APEntity : Implements IComparable
    Private myName As String
    Private myType As String
    Private myID As Long
    Private myStart As Long
    Private myDue As Long
    Private myGanttContainer As APGanttContainer
    Private mySelectedFlag As Boolean = False

    Public Sub New(ByVal theType As String, ByVal theName As String, ByVal theID As Long, _
                   ByVal theStart As Long, ByVal theDue As Long, ByRef theGC As APGanttContainer)
        myName = theName
        myType = theType
        myID = theID
        myStart = theStart
        myDue = theDue
        myGanttContainer = theGC
    End Sub
    Public Property Selected() As Boolean
        Get
            Selected = mySelectedFlag
        End Get
        Set(ByVal Value As Boolean)
            ' Each assignment moves the container's count by one according to the new value,
            ' without checking the old one; assigning True twice adds two.
            mySelectedFlag = Value
            If Value Then
                myGanttContainer.SelectedEntityCount += 1
            Else
                myGanttContainer.SelectedEntityCount -= 1
            End If
        End Set
    End Property
    ReadOnly Property Start() As Long
        Get
            Start = myStart
        End Get
    End Property
    ReadOnly Property Due() As Long
        Get
            Due = myDue
        End Get
    End Property
    ReadOnly Property Type() As String
        Get
            Type = myType
        End Get
    End Property
    ReadOnly Property Name() As String
        Get
            Name = myName
        End Get
    End Property
    ReadOnly Property ID() As Long
        Get
            ID = myID
        End Get
    End Property
    ReadOnly Property RunIndex() As Integer
        Get
            RunIndex = myGanttContainer.Index
        End Get
    End Property
    ReadOnly Property GanttContainer() As APGanttContainer
        Get
            GanttContainer = myGanttContainer
        End Get
    End Property
    Public Overrides Function ToString() As String
        ' Comparison runs (index above 0) show the run. For example, entity Pump in run 2 gives
        ' "Pump (2)", and index 0 gives just "Pump".
        If myGanttContainer.Index > 0 Then
            ToString = myName & " (" & myGanttContainer.Index & ")"
        Else
            ToString = myName
        End If

    End Function
    Public Function CompareTo(ByVal [obj] As Object) As Integer _
     Implements IComparable.CompareTo
        ' Entities of the same container compare by display text and can return 0. Entities of
        ' different containers never return 0: the result is -1 when this text sorts lower and 1
        ' otherwise, even when the texts match.
        If GanttContainer Is CType([obj], APEntity).GanttContainer Then
            If ToString = CType([obj], APEntity).ToString Then
                Return 0
            ElseIf ToString() < CType([obj], APEntity).ToString Then
                Return -1
            End If
        ElseIf ToString() < CType([obj], APEntity).ToString Then
            Return -1
        End If
        Return 1
    End Function

End Class

End Namespace
