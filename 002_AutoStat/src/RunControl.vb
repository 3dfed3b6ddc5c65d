' Holds a run's ordered list of snap lengths as Time values, built from a count, from the model's
' warm-up and sample settings, or from XML children, and written back out as one element per snap.
' Totals, text forms, equality and deep copies all walk the same ordered list, so snap order
' matters throughout. Snap and RunControlX keep a parallel list of length-and-unit snaps that
' render as text lines. When two Snap units differ, adding them converts both to seconds.
Imports System.Xml
Public Class RunControl
#Region " ClearAllRefs "
  ''' <summary>
  ''' Sets the list to Nothing after emptying it, so this must be the last call made on the
  ''' instance.
  ''' </summary>
  Public Sub ClearAllRefs()
    If Not IsNothing(_snaps) Then
      _snaps.Clear()
      _snaps = Nothing
    End If
  End Sub
#End Region
#Region " Members "
  Private _snaps As New System.Collections.Generic.List(Of Time)
#End Region
#Region " Constructor and Intialization "
  Public Sub New()
  End Sub
  Public Sub New(ByVal numSnaps As Integer, ByVal SnapLength As Time)
    AddSnaps(numSnaps, SnapLength)
  End Sub
  ''' <summary>
  ''' The warm-up snap, when enabled, is added first so it comes before the sample snap: warm-up on
  ''' gives two snaps, warm-up off gives one.
  ''' </summary>
  Public Sub New(ByVal theMP As ModelProperties)
    If theMP.Warmup Then _
                  AddSnaps(1, New Time(theMP.WarmupTime, theMP.WarmupTimeUnits))
    AddSnaps(1, New Time(theMP.SampleTime, theMP.SampleTimeUnits))
  End Sub
#End Region
#Region " ReadXML & WriteXML "
  ''' <summary>
  ''' Appends one snap per child node whatever the child's element name, adding to any snaps already
  ''' held. If parsing fails, the error is reported and False is returned, and snaps added from
  ''' earlier children stay in place.
  ''' </summary>
  Public Function ReadXML(ByVal aNode As XmlNode) As Boolean
    Try
      For Each node As XmlNode In aNode.ChildNodes
        AddSnaps(1, Time.FromString(node.InnerText))
      Next
    Catch ex As Exception
      ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
      Return False
    End Try
    Return True
  End Function
  ''' <summary>
  ''' The wrapper element is named with the fully qualified type name and holds one Snap child per
  ''' entry in list order, which is the shape ReadXML reads back.
  ''' </summary>
  Public Function WriteXML(ByVal OutFile As XmlTextWriter) As Boolean
    Try
      OutFile.WriteStartElement(GetType(RunControl).ToString)
      For Each theSnap As Time In _snaps
        OutFile.WriteElementString("Snap", theSnap.ToString)
      Next
      OutFile.WriteEndElement()
    Catch ex As Exception
      ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
      Return False
    End Try
    Return True
  End Function
#End Region
  ''' <summary>
  ''' A count of zero or less adds nothing.
  ''' </summary>
  Public Sub AddSnaps(ByVal numSnaps As Integer, ByVal SnapLength As Time)
    While numSnaps > 0
      _snaps.Add(SnapLength)
      numSnaps -= 1
    End While
  End Sub
  ''' <summary>
  ''' Any index at or past Count returns Nothing instead of a Time.
  ''' </summary>
  Public Function GetSnapLenOf(ByVal idx As Integer) As Time
    If idx < _snaps.Count Then Return (_snaps.Item(idx))
    Return Nothing
  End Function
  Public Function SnapCount() As Integer
    Return _snaps.Count
  End Function
  ''' <summary>
  ''' Starts from a default Time and adds each snap in turn. RunMachine converts this total to
  ''' seconds for both its regression input and its estimates.
  ''' </summary>
  Public Function GetTotalTime() As Time
    Dim theTime As New Time
    For idx As Integer = 0 To _snaps.Count - 1
      theTime.add(_snaps.Item(idx))
    Next
    Return theTime
  End Function
  ''' <summary>
  ''' Joins the snap strings with commas inside brackets and trims the trailing comma only when one
  ''' exists, so two snaps give "[a,b]" and none give "[]".
  ''' </summary>
  Public Overrides Function ToString() As String
    Dim str As String
    str = "["
    For idx As Integer = 0 To _snaps.Count - 1
      str = str & _snaps.Item(idx).ToString & ","
    Next
    If _snaps.Count > 0 Then str = str.Remove(str.Length - 1)
    str = str & "]"
    Return str
  End Function
#Region " Display routines "
  ''' <summary>
  ''' Groups runs of consecutive snaps by display text, so only adjacent equal snaps merge: display
  ''' texts A, A, B, A give "2 snaps of A, 1 snap of B, 1 snap of A". An empty list yields an empty
  ''' string.
  ''' </summary>
  Public ReadOnly Property AsDisplayString() As String
    Get
      Dim DisplayString As String = String.Empty
      Dim thelist As New List(Of Integer)

      Dim snapidx As Integer
      Dim sitem As Time
      Dim snapletter As String
      Dim snapLengthStrings As New List(Of String)
      Dim snapcnt As Integer

      snapcnt = 0
      snapletter = String.Empty
      For Each sitem In _snaps
        ' A change of display text closes the current group, if one is open, and starts a new
        ' group with count 1.
        If sitem.AsDisplayString <> snapletter Then
          If snapcnt > 0 Then
            thelist.Add(snapcnt)
            snapLengthStrings.Add(snapletter)
          End If
          snapcnt = 1
          snapletter = sitem.AsDisplayString
        Else
          snapcnt += 1
        End If
      Next
      ' Flushes the last open group, which the loop never closes itself.
      If snapcnt > 0 Then
        thelist.Add(snapcnt)
        snapLengthStrings.Add(snapletter)
      End If

      For snapidx = 0 To thelist.Count - 1
        If DisplayString <> String.Empty Then DisplayString = DisplayString & ", "
        If thelist.Item(snapidx) = 1 Then
          DisplayString = DisplayString + thelist.Item(snapidx).ToString & " snap of " & snapLengthStrings.Item(snapidx)
        Else
          DisplayString = DisplayString + thelist.Item(snapidx).ToString & " snaps of " & snapLengthStrings.Item(snapidx)
        End If
      Next
      Return DisplayString
    End Get
  End Property
#End Region
  ''' <summary>
  ''' Equal only when the other object is a RunControl with the same snap count and each snap equals
  ''' its counterpart at the same position.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim rc As RunControl = TryCast(obj, RunControl)
    If rc Is Nothing Then Return False
    If rc.SnapCount() <> SnapCount() Then Return False
    For idx As Integer = 0 To SnapCount() - 1
      If Not GetSnapLenOf(idx).Equals(rc.GetSnapLenOf(idx)) Then Return False
    Next
    Return True
  End Function
  ''' <summary>
  ''' Builds each snap anew from its value and unit rather than adding the existing Time objects.
  ''' </summary>
  Public Function Clone() As RunControl
    Dim rc As New RunControl
    For idx As Integer = 0 To _snaps.Count - 1
      rc.AddSnaps(1, New Time(_snaps.Item(idx).Value, _snaps.Item(idx).Unit))
    Next
    Return rc
  End Function
End Class
Public Class Snap

#Region " Members and properties "
  Private _length As Double
  Private _unit As SnapUnit
  Public Sub New(ByVal snapLength As Double, ByVal unit As SnapUnit)
    _length = snapLength
    _unit = unit
  End Sub
  Public ReadOnly Property Length() As Double
    Get
      Return _length
    End Get
  End Property
#End Region
  Public Overrides Function ToString() As String
    Dim unitstr As String = String.Empty
    Select Case _unit
      Case SnapUnit.Seconds
        unitstr = "Seconds"
      Case SnapUnit.Minutes
        unitstr = "Minutes"
      Case SnapUnit.Hours
        unitstr = "Hours"
      Case SnapUnit.Days
        unitstr = "Days"
    End Select
    Return "Run control " & _length.ToString & " " & unitstr & " 1 17"
  End Function
  ''' <summary>
  ''' Converts by unit, so 2 Hours gives 2*60*60 = 7200. A unit outside the four cases gives 0.
  ''' </summary>
  Public Function ToSeconds() As Double
    If _unit = SnapUnit.Seconds Then
      Return _length
    ElseIf _unit = SnapUnit.Minutes Then
      Return _length * 60
    ElseIf _unit = SnapUnit.Hours Then
      Return _length * 60 * 60
    ElseIf _unit = SnapUnit.Days Then
      Return _length * 60 * 60 * 24
    End If
    Return 0
  End Function
  ''' <summary>
  ''' Same units add directly, so 2 Minutes + 3 Minutes = 5 Minutes. Mixed units fall back to
  ''' seconds, so 1 Minutes + 30 Seconds = 90 Seconds.
  ''' </summary>
  Public Shared Operator +(ByVal s1 As Snap, ByVal s2 As Snap) As Snap
    If s1._unit = s2._unit Then
      Return New Snap(s1._length + s2._length, s1._unit)
    Else
      Return New Snap(s1.ToSeconds() + s2.ToSeconds(), SnapUnit.Seconds)
    End If
  End Operator
End Class
Public Class RunControlX
#Region " Members and properties "
  Private _Snaps As New System.Collections.Generic.List(Of Snap)
#End Region
#Region " Constructor and initialization "
  Public Sub New()
  End Sub
#End Region
  Public Sub AddSnap(ByVal snaplength As Integer, ByVal unit As SnapUnit)
    _Snaps.Add(New Snap(snaplength, unit))
  End Sub
  ''' <summary>
  ''' A fixed header line comes first, followed by one Snap.ToString line per snap in insertion
  ''' order.
  ''' </summary>
  Public Function ToStringList() As List(Of String)
    Dim csString As New List(Of String)
    csString.Add("Run control init")
    For Each snaps As Snap In _Snaps
      csString.Add(snaps.ToString)
    Next
    Return csString
  End Function
  Public ReadOnly Property NoOfSnaps() As Integer
    Get
      Return _Snaps.Count
    End Get
  End Property
  ''' <summary>
  ''' Default indexer that returns the snap's raw length in its own unit rather than in seconds, or
  ''' -1 when idx is at or beyond the count.
  ''' </summary>
  Default Public ReadOnly Property SnapLenOf(ByVal idx As Integer) As Double
    Get
      If _Snaps.Count > idx Then
        Return _Snaps.Item(idx).Length
      End If
      Return -1
    End Get
  End Property
  Public Function GetTotalTime() As Double
  End Function
End Class
