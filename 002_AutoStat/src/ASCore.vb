Option Strict Off

Imports System.Xml
Imports System.Globalization

''' <summary>A length of simulated time: a value and a unit code of the Units class.</summary>
Public Class Time
  Private m_Value As Double = 0
  Private m_Unit As Integer = 0

  Public Sub New()
  End Sub
  Public Sub New(ByVal theValue As Double, ByVal theUnit As Integer)
    m_Value = theValue
    m_Unit = theUnit
  End Sub
  Public Sub New(ByVal theValue As Double, ByVal theUnits As String)
    Me.New(theValue, Units.FromString(theUnits))
  End Sub

  Public Property Value As Double
    Get
      Return m_Value
    End Get
    Set(ByVal v As Double)
      m_Value = v
    End Set
  End Property
  Public Property Unit As Integer
    Get
      Return m_Unit
    End Get
    Set(ByVal v As Integer)
      m_Unit = v
    End Set
  End Property

  Public Function IsZero() As Boolean
    Return m_Value = 0
  End Function

  ''' <summary>The time in another unit.</summary>
  Public Function INUnits(ByVal theUnit As Integer) As Double
    ' Converts through seconds, so 2.5 hours in minutes is 2.5 * 3600 / 60 = 150; any unit code
    ' that Seconds does not match counts as one second.
    Return m_Value * Seconds(m_Unit) / Seconds(theUnit)
  End Function

  ''' <summary>
  ''' Seconds per unit; every code other than MINUTES, HOURS and DAYS falls to 1, so such a unit
  ''' behaves as seconds.
  ''' </summary>
  Private Shared Function Seconds(ByVal theUnit As Integer) As Double
    Select Case theUnit
      Case Units.MINUTES : Return 60
      Case Units.HOURS : Return 3600
      Case Units.DAYS : Return 86400
      Case Else : Return 1
    End Select
  End Function

  ''' <summary>Adds another time, keeping this time's unit.</summary>
  Public Sub add(ByVal theTime As Time)
    ' The other time is converted into this time's unit, so 30 minutes added to 1 hour gives 1.5
    ' hours; the other time is left unchanged.
    m_Value += theTime.INUnits(m_Unit)
  End Sub

  Public Function Compare(ByVal theTime As Time) As Integer
    ' Both sides go to seconds first, so 90 minutes and 1.5 hours compare as 0; the sign comes
    ' from Double.CompareTo.
    Return INUnits(Units.SECONDS).CompareTo(theTime.INUnits(Units.SECONDS))
  End Function

  Public Function Clone() As Time
    Return New Time(m_Value, m_Unit)
  End Function

  ''' <summary>Equal lengths are equal times, as sample methods and run controls compare them.</summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' TypeOf is False for Nothing and for any non-Time object, so both give False without calling
    ' Compare.
    Return TypeOf obj Is Time AndAlso Compare(CType(obj, Time)) = 0
  End Function

  ''' <summary>Small enough for the sample method's hash, which scales it by 100.</summary>
  Public Overrides Function GetHashCode() As Integer
    ' Hashes the length in whole seconds, so equal lengths in different units hash alike, as
    ' Equals needs; Mod keeps the value within plus or minus 999999, so CInt cannot overflow.
    Return CInt(Math.Round(INUnits(Units.SECONDS)) Mod 1000000)
  End Function

  ''' <summary>"2.5 Hours"; FromString reads it back.</summary>
  Public Overrides Function ToString() As String
    ' The invariant culture always writes a '.' decimal point, whatever the machine's culture.
    Return m_Value.ToString(CultureInfo.InvariantCulture) & " " & Units.ToStr(m_Unit)
  End Function
  Public Function ToString_enUS() As String
    Return m_Value.ToString(CultureInfo.InvariantCulture) & " " & Units.ToAbrev(m_Unit)
  End Function
  Public Function AsDisplayString() As String
    ' Uses the current culture, so the text may use a ',' decimal point; only ToString's output
    ' matches the invariant parsing of FromString.
    Return m_Value.ToString() & " " & Units.ToStr(m_Unit)
  End Function

  Public Shared Function FromString(ByVal theText As String) As Time
    ' Splits on spaces and tabs with empty entries dropped, so "  2.5\tHours " gives {"2.5",
    ' "Hours"}; blank text leaves no parts and parts(0) throws, and a non-number makes
    ' Double.Parse throw.
    Dim parts As String() = theText.Trim.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
    Dim t As New Time(Double.Parse(parts(0), CultureInfo.InvariantCulture), Units.SECONDS)
    ' With no unit word the time stays in seconds; a unit word that Units.FromString turns into a
    ' negative code also falls back to seconds on the next line.
    If parts.Length > 1 Then t.Unit = Units.FromString(parts(1))
    If t.Unit < 0 Then t.Unit = Units.SECONDS
    Return t
  End Function

  Public Function WriteXML(ByVal OutFile As XmlWriter) As Boolean
    Return ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, True)
  End Function
  Public Function ReadXML(ByVal aNode As XmlNode) As Boolean
    Return ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode)
  End Function
End Class

''' <summary>
''' A system, entity, statistic or attribute of an AutoMod model, as read from the model's
''' definition files (the AutoModSchema classes derive from it), found by name.
''' </summary>
Public Class ASEntity
  ''' <summary>
  ''' The name is the key the entity is found by; DisplayName falls back to it.
  ''' </summary>
  Private m_Name As String = String.Empty
  Private m_DisplayName As String = Nothing

  Public Sub New()
  End Sub
  Public Sub New(ByVal theName As String)
    m_Name = theName
  End Sub
  <Xml.Serialization.XmlElement(Form:=Xml.Schema.XmlSchemaForm.Unqualified)> _
  Public Property Name As String
    Get
      Return m_Name
    End Get
    Set(ByVal value As String)
      m_Name = value
    End Set
  End Property
  ''' <summary>The name shown to the user; the name with underscores as spaces unless set.</summary>
  <Xml.Serialization.XmlIgnore()> _
  Public Property DisplayName As String
    Get
      ' Only Nothing triggers the derived name, so a set empty string is returned as is, and
      ' setting Nothing restores the derived name.
      If IsNothing(m_DisplayName) Then Return New AMString(m_Name).ToString
      Return m_DisplayName
    End Get
    Set(ByVal value As String)
      m_DisplayName = value
    End Set
  End Property
  Public Overrides Function ToString() As String
    Return DisplayName
  End Function
End Class

''' <summary>A factor and the value it takes in a run.</summary>
Public Class FactorValuePair
  Private m_Factor As Factor
  Private m_Value As ASValue

  Public Sub New(ByVal theFactor As Factor, ByVal theValue As ASValue)
    m_Factor = theFactor
    m_Value = theValue
  End Sub
  Public ReadOnly Property Factor As Factor
    Get
      Return m_Factor
    End Get
  End Property
  Public Property Value As ASValue
    Get
      Return m_Value
    End Get
    Set(ByVal v As ASValue)
      m_Value = v
    End Set
  End Property
  Public Sub ClearAllRefs()
    m_Factor = Nothing
    ' The value's own references are cleared before it is dropped; the factor object itself is
    ' only let go, not cleared.
    If Not IsNothing(m_Value) Then m_Value.ClearAllRefs()
    m_Value = Nothing
  End Sub
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim o As FactorValuePair = TryCast(obj, FactorValuePair)
    If IsNothing(o) Then Return False
    ' The factor must be the same object, and values match by their invariant text, so two
    ' distinct ASValue objects with the same text are equal; a pair whose value is Nothing throws
    ' here.
    Return o.m_Factor Is m_Factor AndAlso o.m_Value.ToString_enUS = m_Value.ToString_enUS
  End Function
  Public Overrides Function GetHashCode() As Integer
    ' Built from the factor's name and the same invariant text Equals uses, so equal pairs always
    ' hash alike.
    Return m_Factor.Name.GetHashCode Xor m_Value.ToString_enUS.GetHashCode
  End Function
  Public Overrides Function ToString() As String
    Return m_Factor.Name & " = " & m_Value.ToString
  End Function
End Class

''' <summary>The factor values of a run or scenario.</summary>
Public Class FactorValuePairList
  ''' <summary>
  ''' Exposed directly through List, so callers can change it without going through this class.
  ''' </summary>
  Private m_List As New List(Of FactorValuePair)

  Public ReadOnly Property List As List(Of FactorValuePair)
    Get
      Return m_List
    End Get
  End Property
  Public ReadOnly Property Count As Integer
    Get
      Return m_List.Count
    End Get
  End Property
  Default Public ReadOnly Property Item(ByVal theIndex As Integer) As FactorValuePair
    Get
      Return m_List(theIndex)
    End Get
  End Property

  ''' <summary>Adds the pair; a factor's list of values (a range's entries) holds it more than once.</summary>
  Public Sub AddFactorValuePair(ByVal theFVP As FactorValuePair)
    m_List.Add(theFVP)
  End Sub
  Public Sub AddFactorValuePairList(ByVal theList As FactorValuePairList)
    If IsNothing(theList) Then Return
    ' Pairs are added by reference, so both lists then hold the same pair objects.
    For Each fvp As FactorValuePair In theList.m_List
      AddFactorValuePair(fvp)
    Next
  End Sub
  ''' <summary>Inserts in ascending order of value; an equal value is not added twice.</summary>
  Public Sub AddSorted(ByVal theFVP As FactorValuePair)
    ' Needs the list already in ascending order; e.g. adding 5 to {2, 7} gives c > 0 at 2, c < 0
    ' at 7, so it inserts at index 1 for {2, 5, 7}, while adding 7 again hits c = 0 and returns.
    Dim t As ASType = theFVP.Value.Type
    For i As Integer = 0 To m_List.Count - 1
      Dim c As Integer = t.Compare(theFVP.Value, m_List(i).Value)
      If c = 0 Then Return
      If c < 0 Then
        m_List.Insert(i, theFVP)
        Return
      End If
    Next
    m_List.Add(theFVP)
  End Sub
  Public Sub Remove(ByVal theIndex As Integer)
    m_List.RemoveAt(theIndex)
  End Sub
  ''' <summary>Drops the pairs whose value is the factor's default value.</summary>
  Public Sub RemoveDefaultValues()
    ' A factor with no default value keeps all its pairs; values are matched by invariant text.
    m_List.RemoveAll(Function(fvp As FactorValuePair) Not IsNothing(fvp.Factor.DefaultValue) AndAlso _
                         fvp.Factor.DefaultValue.Value.ToString_enUS = fvp.Value.ToString_enUS)
  End Sub
  Public Function Clone() As FactorValuePairList
    Dim l As New FactorValuePairList
    ' Shallow copy: a new list holding the same pair objects, so setting a pair's Value through
    ' the clone changes the original's pair too.
    l.m_List.AddRange(m_List)
    Return l
  End Function
  ''' <summary>The first factor of the list that changes the same value as the given one.</summary>
  Public Function HaveOverlap(ByVal theFactor As Factor) As Factor
    For Each fvp As FactorValuePair In m_List
      ' The given factor itself is skipped by reference, so a list holding it does not report it
      ' as its own overlap.
      If fvp.Factor IsNot theFactor AndAlso Factor.Overlap(fvp.Factor, theFactor) Then Return fvp.Factor
    Next
    Return Nothing
  End Function
  Public Function UsesObject(ByVal obj As Object) As Boolean
    For Each fvp As FactorValuePair In m_List
      If fvp.Factor Is obj Then Return True
      ' A match is the factor itself or a member of a combination factor in the list; TryCast
      ' gives Nothing for a non-Factor object, so Contains then looks for Nothing.
      If TypeOf fvp.Factor Is CombinationFactor AndAlso CType(fvp.Factor, CombinationFactor).Factors.Contains(TryCast(obj, Factor)) Then Return True
    Next
    Return False
  End Function
  Public Sub ClearAllRefs()
    ' Only empties this list; the pair objects, which Clone and AddFactorValuePairList share with
    ' other lists, are left as they are.
    m_List.Clear()
  End Sub

  ''' <summary>The pair of a factor, or Nothing.</summary>
  Public Function GetValue(ByVal theFactor As Factor) As FactorValuePair
    For Each fvp As FactorValuePair In m_List
      ' Matches by reference and returns the first pair only, even if the factor appears more than
      ' once.
      If fvp.Factor Is theFactor Then Return fvp
    Next
    Return Nothing
  End Function

  ''' <summary>Equal once the pairs holding a factor's default value are left out of both.</summary>
  Public Function EqualsIgnoreDefault(ByVal theOther As FactorValuePairList) As Boolean
    ' Works on clones, so removing defaults touches neither original; order does not matter, as
    ' Equals ignores it.
    Dim a As FactorValuePairList = Clone(), b As FactorValuePairList = theOther.Clone()
    a.RemoveDefaultValues()
    b.RemoveDefaultValues()
    Return a.Equals(b)
  End Function

  ''' <summary>The values, tab separated, in the list's order.</summary>
  Public Function TabDelimitedValues() As String
    Dim parts As New List(Of String)
    For Each fvp As FactorValuePair In m_List
      parts.Add(fvp.Value.ToString)
    Next
    Return String.Join(vbTab, parts.ToArray)
  End Function

  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim o As FactorValuePairList = TryCast(obj, FactorValuePairList)
    ' Equal counts plus each pair being found in the other list; order is ignored and repeats are
    ' not tallied, so {A, A, B} and {A, B, B} compare equal.
    If IsNothing(o) OrElse o.Count <> Count Then Return False
    For Each fvp As FactorValuePair In m_List
      If Not o.m_List.Contains(fvp) Then Return False
    Next
    Return True
  End Function
  Public Overrides Function GetHashCode() As Integer
    Dim h As Integer = 0
    For Each fvp As FactorValuePair In m_List
      ' XOR makes the hash independent of order, like Equals; two equal pairs cancel each other to
      ' 0.
      h = h Xor fvp.GetHashCode
    Next
    Return h
  End Function
  Public Overrides Function ToString() As String
    Dim parts As New List(Of String)
    For Each fvp As FactorValuePair In m_List
      parts.Add(fvp.ToString)
    Next
    Return String.Join(", ", parts.ToArray)
  End Function

  ''' <summary>One child per pair: the factor's name and the value as text.</summary>
  Public Function WriteXML(ByVal OutFile As XmlWriter) As Boolean
    ' Element names are the full type names from GetType().ToString, and ReadXML selects by the
    ' same names, so renaming a class or its namespace changes the XML tags it can read.
    OutFile.WriteStartElement(GetType(FactorValuePairList).ToString)
    For Each fvp As FactorValuePair In m_List
      OutFile.WriteStartElement(GetType(FactorValuePair).ToString)
      OutFile.WriteAttributeString("FactorName", fvp.Factor.Name)
      OutFile.WriteAttributeString("Value", fvp.Value.ToString)
      OutFile.WriteEndElement()
    Next
    OutFile.WriteEndElement()
    Return True
  End Function
  Public Function ReadXML(ByVal aNode As XmlNode) As Boolean
    ' Reads only direct children of aNode named after FactorValuePair, appending to whatever the
    ' list already holds.
    For Each n As XmlNode In aNode.SelectNodes(GetType(FactorValuePair).ToString)
      Dim f As Factor = FactorContainer.Get(ASEnvironment.XML.GetStringAttribute(n, "FactorName", String.Empty))
      If IsNothing(f) Then
        ' An unknown factor name reports an error and stops reading; pairs read before it stay in
        ' the list.
        ASConst.Messages.RaiseOnError(ASConst.Messages.ReadErrorObjectNotDefined("Factor", _
            ASEnvironment.XML.GetStringAttribute(n, "FactorName", String.Empty), "Run"), ASConst.MsgType.eERROR)
        Return False
      End If
      Dim v As ASValue = f.DataType.StringToValue(ASEnvironment.XML.GetStringAttribute(n, "Value", String.Empty))
      ' A value the factor's data type cannot turn from text into a value stops reading, with no
      ' message raised here.
      If IsNothing(v) Then Return False
      m_List.Add(New FactorValuePair(f, v))
    Next
    Return True
  End Function
End Class

''' <summary>
''' Nested loops over index ranges, the last loop turning fastest: iteration numbers 0 ..
''' TotalIterations-1 map to one index per loop.
''' </summary>
Public Class MultiLoop
  ''' <summary>
  ''' Begin and end are inclusive per loop; m_Cur holds the current index of each loop.
  ''' </summary>
  Private m_Beg() As Integer
  Private m_End() As Integer
  Private m_Cur() As Integer
  Private m_Finished As Boolean

  Public Sub New(ByVal theNumLoops As Integer)
    ' ReDim with n - 1 gives n elements; zero loops gives empty arrays.
    ReDim m_Beg(theNumLoops - 1)
    ReDim m_End(theNumLoops - 1)
    ReDim m_Cur(theNumLoops - 1)
  End Sub
  Public Sub LoopBegEnd(ByVal theLoop As Integer, ByVal theBeg As Integer, ByVal theEnd As Integer)
    m_Beg(theLoop) = theBeg
    m_End(theLoop) = theEnd
  End Sub
  Public Sub Reset()
    For i As Integer = 0 To m_Cur.Length - 1
      m_Cur(i) = m_Beg(i)
    Next
    ' Must run after LoopBegEnd has set every loop and before iterating; with no loops the
    ' iteration starts out finished.
    m_Finished = (m_Cur.Length = 0)
  End Sub
  Public ReadOnly Property Finished As Boolean
    Get
      Return m_Finished
    End Get
  End Property
  Public ReadOnly Property CurIndex As Integer()
    Get
      ' A copy, so callers cannot change the loop state through it.
      Return CType(m_Cur.Clone, Integer())
    End Get
  End Property
  Public Sub Increment()
    ' Works like an odometer: the last loop steps first, and at its end it wraps to its begin and
    ' carries left; with loops 0..1 and 0..2, (0, 2) becomes (1, 0), and after (1, 2) every loop
    ' wraps to (0, 0) and Finished is set.
    For i As Integer = m_Cur.Length - 1 To 0 Step -1
      If m_Cur(i) < m_End(i) Then
        m_Cur(i) += 1
        Return
      End If
      m_Cur(i) = m_Beg(i)
    Next
    m_Finished = True
  End Sub
  Public ReadOnly Property TotalIterations As Integer
    Get
      Dim n As Integer = 1
      For i As Integer = 0 To m_Beg.Length - 1
        ' Product of the inclusive sizes, e.g. 0..1 and 0..2 give 2 * 3 = 6; with no loops it is
        ' 1.
        n *= (m_End(i) - m_Beg(i) + 1)
      Next
      Return n
    End Get
  End Property
  Public Function IndexToIterNum(ByVal theIndex As Integer()) As Integer
    Dim n As Integer = 0
    For i As Integer = 0 To m_Beg.Length - 1
      ' Mixed-radix with the first loop most significant: with sizes 2 and 3, index (1, 2) gives
      ' (0 * 2 + 1) * 3 + 2 = 5.
      n = n * (m_End(i) - m_Beg(i) + 1) + (theIndex(i) - m_Beg(i))
    Next
    Return n
  End Function
  Public Function IterNumToIndex(ByVal theIterNum As Integer) As Integer()
    Dim idx(m_Beg.Length - 1) As Integer
    For i As Integer = m_Beg.Length - 1 To 0 Step -1
      Dim size As Integer = m_End(i) - m_Beg(i) + 1
      ' The inverse, from the last loop: the remainder is that loop's offset and the quotient
      ' carries left; 5 with sizes 2 and 3 gives idx(1) = 5 Mod 3 = 2, then 1 Mod 2 = 1, so (1,
      ' 2).
      idx(i) = m_Beg(i) + theIterNum Mod size
      theIterNum \= size
    Next
    Return idx
  End Function
End Class
