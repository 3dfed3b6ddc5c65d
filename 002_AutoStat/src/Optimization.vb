' Describes optimization decision variables and stores candidate solutions for an optimizer.
' OptVariable maps one factor's settings onto a numeric axis so the optimizer can work with
' doubles, and GetValue turns a point on that axis back into a factor value. The axis is
' continuous, integer, a 0..1 interpolation scale, or an index into a list of qualitative values.
' Population keeps an ordered list of SolutionStore entries, and every index-based accessor works
' on that list. Each SolutionStore pairs a Solution with its Samples and two counters. All three
' classes save and load themselves through ReadXML/WriteXML, and each provides ClearAllRefs to
' release what it holds.
Imports System.Xml
Imports ChartFX.WinForms
Imports ExcelObj = Microsoft.Office.Interop.Excel

Public Class OptVariable
  Implements System.IComparable

  ''' <summary>
  ''' Compared by reference, not by value, in UsesObject and Equals.
  ''' </summary>
  Dim ThisFactor As Factor = Nothing
  ''' <summary>
  ''' Holds one of the four shared type codes below, which InRange, RoundToLegal, GetValue and
  ''' Equals branch on.
  ''' </summary>
  Dim ThisType As Integer
  Dim ValType As ASType = Nothing
  ''' <summary>
  ''' Numeric axis ends that the optimizer searches between. They are 0 and 1 for INTERPOLATE and 0
  ''' to Count-1 for QUALITATIVE.
  ''' </summary>
  Dim LowDouble As Double
  Dim HighDouble As Double
  ''' <summary>
  ''' Set only for qualitative variables or when read from XML. GetValue indexes it for QUALITATIVE.
  ''' </summary>
  Dim ValList As FactorValuePairList = Nothing
  Dim Low As ASValue = Nothing
  Dim High As ASValue = Nothing

  Public Shared CONTINUOUS As Integer = 1
  Public Shared _INTEGER As Integer = 2
  Public Shared INTERPOLATE As Integer = 3
  Public Shared QUALITATIVE As Integer = 4

  Public Sub New()

  End Sub

  Public Sub New(ByVal _factor As Factor, ByVal lowFVal As FactorValuePair, ByVal highFVal As FactorValuePair)
    ThisFactor = _factor
    ValType = _factor.DataType
    Low = lowFVal.Value
    High = highFVal.Value


    If TypeOf ThisFactor.DataType Is IntegerType Then
      ThisType = _INTEGER
    Else
      ThisType = CONTINUOUS
    End If

    Dim tmp As New List(Of ASValue)
    tmp.Add(Low)
    tmp.Add(High)
    ' Low is added before High so result(0) and result(1) line up with LowDouble and HighDouble.
    Dim result As Double() = ValType.ToDoubleArray(tmp, Nothing)
    If Not result Is Nothing Then
      'Assume linear
      LowDouble = result(0)
      HighDouble = result(1)
    Else
      ' Interpolating at the midpoint is only a probe of whether interpolation works for these two
      ' values. The result is discarded.
      If Not ValType.Interpolate(Low, High, 0.5) Is Nothing Then
        ThisType = INTERPOLATE
        LowDouble = 0
        HighDouble = 1
      Else
        ' This is only a warning, so the object still exists with both axis ends left at 0 and the
        ' type left as set above.
        ASConst.Messages.RaiseOnError("AutoStat cannot interpolate between the values " & _
                                      Low.ToUserString(10000) & " and " & _
                                      High.ToUserString(10000) & _
                                      " for the factor " & ThisFactor.Name, _
                                      ASConst.MsgType.eWARNING)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Qualitative variables are searched by list index. For example, three values give an axis of 0
  ''' to 2, and an empty list gives HighDouble -1. The variable keeps the clone, not the caller's
  ''' list.
  ''' </summary>
  Public Sub New(ByVal _factor As Factor, ByVal _ValList As FactorValuePairList)
    ThisFactor = _factor
    ValType = _factor.DataType
    ThisType = QUALITATIVE
    ValList = _ValList.Clone()
    LowDouble = 0
    HighDouble = ValList.Count - 1
  End Sub

  Public Sub DebugPrint()
    If Not IsNothing(ValList) Then

    End If
  End Sub
  ''' <summary>
  ''' Restores the object in this order: generic properties, then the factor by name, then the
  ''' optional FactorValuePairList, Type, Low and High child elements. An absent element leaves its
  ''' field unchanged. Any failure or exception is reported and returns False.
  ''' </summary>
  Public Function ReadXML(ByVal theNode As XmlNode) As Boolean
    ReadXML = True
    Dim oNextNode As XmlNode

    Try

      If Not ASEnvironment.XML.ReadPropertiesFromXML(Me, theNode) Then Return False

      Dim _temp As String = ASEnvironment.XML.GetStringAttribute(theNode, "FactorName", String.Empty)
      If _temp = String.Empty Then
        ASConst.Messages.RaiseOnError(ASConst.Messages.NoSubObjectName("Optimization Analysis", "Factor"), ASConst.MsgType.eERROR)
        Return False
      End If

      ' The factor is looked up by name, so it must already be loaded in FactorContainer before
      ' this runs.
      ThisFactor = FactorContainer.Get(_temp)
      If IsNothing(ThisFactor) Then
        ASConst.Messages.RaiseOnError(ASConst.Messages.ReadErrorObjectNotDefined("Factor", _temp, "Optimization Analysis"), ASConst.MsgType.eERROR)
        Return False
      End If

      ' The element is located by the full type name of FactorValuePairList, matching what
      ' ValList.WriteXML is expected to emit.
      oNextNode = theNode.SelectSingleNode(GetType(FactorValuePairList).ToString)
      If Not IsNothing(oNextNode) Then
        ValList = New FactorValuePairList
        If Not ValList.ReadXML(oNextNode) Then Return False
      End If

      oNextNode = theNode.SelectSingleNode("Type")
      If Not IsNothing(oNextNode) Then
        ' The wrapper must hold exactly one child. That child's element name is resolved as a type
        ' name and must derive from ASType.
        If oNextNode.ChildNodes.Count = 1 Then
          Dim typeNode As XmlNode = oNextNode.ChildNodes.Item(0)
          Dim t1 As Type = Type.GetType(typeNode.Name)
          If t1 Is Nothing OrElse Not GetType(ASType).IsAssignableFrom(t1) Then
            ASConst.Messages.RaiseOnError(ASConst.Messages.InvalidXMLFormat("Optimization Analysis"), ASConst.MsgType.eERROR)
            Return False
          End If
          ' Activator.CreateInstance requires the resolved type to have a public parameterless
          ' constructor. The new instance then reads its own content from the child node.
          ValType = Activator.CreateInstance(t1)
          If Not ValType.ReadXML(typeNode) Then Return False
        Else
          ASConst.Messages.RaiseOnError(ASConst.Messages.InvalidXMLFormat("Optimization Analysis"), ASConst.MsgType.eERROR)
          Return False
        End If
      End If

      oNextNode = theNode.SelectSingleNode("Low")
      If Not IsNothing(oNextNode) Then
        ' Same pattern as Type, but the single child must name an ASValue type.
        If oNextNode.ChildNodes.Count = 1 Then
          Dim typeNode As XmlNode = oNextNode.ChildNodes.Item(0)
          Dim t1 As Type = Type.GetType(typeNode.Name)
          If t1 Is Nothing OrElse Not GetType(ASValue).IsAssignableFrom(t1) Then
            ASConst.Messages.RaiseOnError(ASConst.Messages.InvalidXMLFormat("Optimization Analysis"), ASConst.MsgType.eERROR)
            Return False
          End If
          Low = Activator.CreateInstance(t1)
          If Not Low.ReadXML(typeNode) Then Return False
        Else
          ASConst.Messages.RaiseOnError(ASConst.Messages.InvalidXMLFormat("Optimization Analysis"), ASConst.MsgType.eERROR)
          Return False
        End If
      End If

      oNextNode = theNode.SelectSingleNode("High")
      If Not IsNothing(oNextNode) Then
        If oNextNode.ChildNodes.Count = 1 Then
          Dim typeNode As XmlNode = oNextNode.ChildNodes.Item(0)
          Dim t1 As Type = Type.GetType(typeNode.Name)
          If t1 Is Nothing OrElse Not GetType(ASValue).IsAssignableFrom(t1) Then
            ASConst.Messages.RaiseOnError(ASConst.Messages.InvalidXMLFormat("Optimization Analysis"), ASConst.MsgType.eERROR)
            Return False
          End If
          High = Activator.CreateInstance(t1)
          If Not High.ReadXML(typeNode) Then Return False
        Else
          ASConst.Messages.RaiseOnError(ASConst.Messages.InvalidXMLFormat("Optimization Analysis"), ASConst.MsgType.eERROR)
          Return False
        End If
      End If

    Catch ex As Exception
      ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
      Return False
    End Try

  End Function

  ''' <summary>
  ''' The FactorName attribute is written before any child element, because XmlTextWriter rejects
  ''' attributes once element content has started. If ThisFactor is Nothing, the exception is caught
  ''' and the method returns False.
  ''' </summary>
  Public Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
    WriteXML = True
    Try

      If Not ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, False) Then Return False

      OutFile.WriteStartAttribute("FactorName")
      OutFile.WriteString(ThisFactor.Name)
      OutFile.WriteEndAttribute()

      If Not IsNothing(ValList) Then
        ValList.WriteXML(OutFile)
      End If

      If Not IsNothing(ValType) Then
        OutFile.WriteStartElement("Type")
        ValType.WriteXML(OutFile)
        OutFile.WriteEndElement()
      End If

      If Not IsNothing(Low) Then
        OutFile.WriteStartElement("Low")
        Low.WriteXML(OutFile)
        OutFile.WriteEndElement()
      End If

      If Not IsNothing(High) Then
        OutFile.WriteStartElement("High")
        High.WriteXML(OutFile)
        OutFile.WriteEndElement()
      End If

      ' Closes the element left open on the writer for this variable, after all children are
      ' written.
      OutFile.WriteEndElement()

    Catch ex As Exception
      ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
      Return False
    End Try
  End Function

  Public Property DataType() As Integer
    Get
      Return ThisType
    End Get
    Set(ByVal Value As Integer)
      ThisType = Value
    End Set
  End Property

  Public Property LowValue() As Double
    Get
      Return LowDouble
    End Get
    Set(ByVal Value As Double)
      LowDouble = Value
    End Set
  End Property
  Public Property HighValue() As Double
    Get
      Return HighDouble
    End Get
    Set(ByVal Value As Double)
      HighDouble = Value
    End Set
  End Property

  ''' <summary>
  ''' CONTINUOUS and INTERPOLATE accept the closed interval. INTEGER and QUALITATIVE widen each end
  ''' by 0.5, exclusively, so any value that rounds to a legal integer passes. With ends 0 and 2,
  ''' 2.4 is accepted but 2.5 and -0.5 are not. Min and Max allow the ends to be stored in either
  ''' order.
  ''' </summary>
  Public Function InRange(ByVal value As Double) As Boolean
    If ThisType = CONTINUOUS OrElse ThisType = INTERPOLATE Then
      If value >= Math.Min(LowDouble, HighDouble) AndAlso value <= Math.Max(LowDouble, HighDouble) Then
        Return True
      Else
        Return False
      End If
    ElseIf ThisType = _INTEGER OrElse ThisType = QUALITATIVE Then
      If value > Math.Min(LowDouble, HighDouble) - 0.5 AndAlso value < Math.Max(LowDouble, HighDouble) + 0.5 Then
        Return True
      Else
        Return False
      End If
    Else
      ' After the error the function has no Return, so it yields the Boolean default, False.
      ASConst.Messages.RaiseOnError("Unknown type " & ThisType.ToString, ASConst.MsgType.eERROR)
    End If
  End Function

  ''' <summary>
  ''' Continuous axes keep three decimals, so 1.23456 becomes 1.235. Other axes round to a whole
  ''' number. Math.Round rounds halves to even, so 2.5 becomes 2.
  ''' </summary>
  Public Function RoundToLegal(ByVal ov As Double) As Double
    If ThisType = CONTINUOUS OrElse ThisType = INTERPOLATE Then
      RoundToLegal = Math.Round(ov * 1000) / 1000
    Else
      RoundToLegal = Math.Round(ov)
    End If
  End Function

  Public ReadOnly Property Factor() As Factor
    Get
      Factor = ThisFactor
    End Get
  End Property

  ''' <summary>
  ''' Builds a new pair on each call. It returns Nothing when Low was never set, as for qualitative
  ''' variables.
  ''' </summary>
  Public ReadOnly Property LowFactorVal() As FactorValuePair
    Get
      If Not Low Is Nothing Then
        Return New FactorValuePair(ThisFactor, Low)
      Else
        Return Nothing
      End If
    End Get
  End Property

  Public ReadOnly Property HighFactorVal() As FactorValuePair
    Get
      If Not High Is Nothing Then
        Return New FactorValuePair(ThisFactor, High)
      Else
        Return Nothing
      End If
    End Get
  End Property

  Public ReadOnly Property ValueList() As FactorValuePairList
    Get
      ValueList = ValList
    End Get
  End Property


  ''' <summary>
  ''' Maps an axis position to a fraction between the endpoints before interpolating. With ends 10
  ''' and 20, value 15 gives (15-10)/(20-10) = 0.5. On the INTERPOLATE 0..1 axis the value is
  ''' already the fraction. Equal ends return Low directly, avoiding a division by zero.
  ''' </summary>
  Public Function GetValue(ByVal value As Double) As FactorValuePair
    Select Case ThisType
      Case _INTEGER, CONTINUOUS, INTERPOLATE
        If HighDouble <> LowDouble Then
          Return New FactorValuePair(ThisFactor, ValType.Interpolate(Low, High, (value - LowDouble) / (HighDouble - LowDouble)))
        Else
          Return New FactorValuePair(Me.Factor, Low)
        End If
      Case QUALITATIVE
        ' CInt rounds halves to even, so 1.6 selects item 2 and 2.5 selects item 2.
        Return ValList.Item(CInt(value))
      Case Else
        ASConst.Messages.RaiseOnError("Bad type " & ThisType.ToString, ASConst.MsgType.eERROR)
        Return Nothing
    End Select
  End Function

  Overrides Function ToString() As String
    ' Convert.ToString turns a Nothing endpoint into an empty string, but ThisFactor must not be
    ' Nothing.
    ToString = "Variable for " & ThisFactor.Name & " low " & Convert.ToString(Low) & " high " & Convert.ToString(High)
  End Function


  Public Function UsesObject(ByVal obj As Object) As Boolean
    Return ThisFactor Is obj
  End Function

  ''' <summary>
  ''' Type code, factor instance and both axis ends must all match first. Only then are the
  ''' underlying values compared: Low and High for numeric types, or the value list for qualitative
  ''' ones.
  ''' </summary>
  Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
    If obj Is Nothing OrElse Not TypeOf obj Is OptVariable Then Return False

    'get a typecasted object
    Dim p As OptVariable = TryCast(obj, OptVariable)

    'since THIS object is not null, then
    'something inside of THIS is not null, so if p is null,
    'we already know they're not Equal without going any further
    If p Is Nothing Then Return False

    If ThisType = p.DataType AndAlso _
                                      ThisFactor Is p.Factor AndAlso _
                                      LowDouble = p.LowValue AndAlso _
                                      HighDouble = p.HighValue Then
      'well, it's got to equal SOMETHING, so branch according to type
      Select Case ThisType
        Case _INTEGER, INTERPOLATE, CONTINUOUS
          Return Low.Equals(p.Low) AndAlso High.Equals(p.High)
        Case QUALITATIVE
          Return ValList.Equals(p.ValList)
        Case Else
          ' After the error, control falls through to Return False.
          ASConst.Messages.RaiseOnError("Unknown type " & ThisType.ToString, ASConst.MsgType.eERROR)
      End Select
    End If
    Return False
  End Function

  ''' <summary>
  ''' Orders variables by factor name. Because Me is never Nothing, any argument that is not an
  ''' OptVariable, including Nothing, returns -1 and so sorts after this variable.
  ''' </summary>
  Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
    If Me Is obj Then Return 0
    Dim thisOptVar As OptVariable = Me
    Dim otherOptVar As OptVariable = TryCast(obj, OptVariable)
    If thisOptVar Is Nothing AndAlso otherOptVar Is Nothing Then
      Return 0
    ElseIf thisOptVar Is Nothing AndAlso Not otherOptVar Is Nothing Then
      Return 1
    ElseIf Not thisOptVar Is Nothing AndAlso otherOptVar Is Nothing Then
      Return -1
    End If
    Dim this As OptVariable = thisOptVar
    Dim other As OptVariable = otherOptVar
    Return String.Compare(this.Factor.Name, other.Factor.Name)
  End Function

  ''' <summary>
  ''' After this the variable is unusable: ToString, WriteXML and GetValue all dereference the
  ''' fields cleared here. Owned sub-objects are asked to clear themselves before being dropped.
  ''' </summary>
  Public Sub ClearAllRefs()
    'don't recurse into back pointers, which will cause clear all references in Factor, which we're
    'about to remove.  (Otherwise we'll break down in a recursive loop.)
    If Not IsNothing(ThisFactor) Then ThisFactor = Nothing

    If Not IsNothing(ValType) Then
      ValType.ClearAllRefs()
      ValType = Nothing
    End If

    If Not IsNothing(ValList) Then
      ValList.ClearAllRefs()
      ValList = Nothing
    End If

    If Not IsNothing(Low) Then
      Low.ClearAllRefs()
      Low = Nothing
    End If

    If Not IsNothing(High) Then
      High.ClearAllRefs()
      High = Nothing
    End If
  End Sub

End Class

Public Class Population

  ''' <summary>
  ''' Index positions in this list are the i used by every Get/Set/Remove method below, and outside
  ''' 0..Count-1 they throw ArgumentOutOfRangeException.
  ''' </summary>
  Dim Vec As List(Of SolutionStore) = New List(Of SolutionStore)

  ' Make this public to force callers to do the same thing that is automatically 
  ' done when the object is finalized by the .NET VM

  Public Sub ClearAllRefs()
    ' Vec is set to Nothing, so any later member call on this population throws. Dispose, by
    ' contrast, leaves the list usable.
    If Not IsNothing(Vec) Then

      For Each results As SolutionStore In Vec
        results.ClearAllRefs()
      Next

      Vec.Clear()
      Vec = Nothing
    End If
  End Sub

  Public Sub New()
    MyBase.New()
  End Sub

  ''' <summary>
  ''' Appends to whatever is already in Vec. Each child node must parse as a SolutionStore. The
  ''' first failure returns False, but the stores read before it stay added.
  ''' </summary>
  Public Function ReadXML(ByVal theNode As XmlNode) As Boolean
    ReadXML = True
    Try
      If Not ASEnvironment.XML.ReadPropertiesFromXML(Me, theNode) Then Return False

      For Each nextNode As XmlNode In theNode.ChildNodes

        Dim tmpStore As SolutionStore = New SolutionStore()

        If tmpStore.ReadXML(nextNode) Then
          Vec.Add(tmpStore)
        Else
          Return False
        End If

      Next

    Catch ex As Exception
      ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
      Return False

    End Try
  End Function

  Public Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
    WriteXML = True
    Try
      If Not ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, False) Then Return False

      For Each results As SolutionStore In Vec
        results.WriteXML(OutFile)
      Next

      OutFile.WriteEndElement()
    Catch ex As Exception
      ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
      Return False
    End Try
  End Function

  Public Sub DebugPrint()
    For Each res As SolutionStore In Vec
      res.DebugPrint()
    Next
  End Sub

  ''' <summary>
  ''' Empties the list but keeps it, so the population can be refilled afterwards.
  ''' </summary>
  Public Sub Dispose()
    RemoveAllSolutions()
  End Sub

  ''' <summary>
  ''' Reading returns the entry count, while writing only sets List capacity and adds no entries. A
  ''' value below Count makes List throw ArgumentOutOfRangeException.
  ''' </summary>
  Public Property Size() As Integer
    Get
      Size = Vec.Count
    End Get
    Set(ByVal Value As Integer)
      Vec.Capacity = Value
    End Set
  End Property

  ''' <summary>
  ''' Returns the live list, so changes made by callers change this population directly.
  ''' </summary>
  Public ReadOnly Property AllSolutionStores() As List(Of SolutionStore)
    Get
      Return Vec
    End Get
  End Property


  Public Function GetSolution(ByVal i As Integer) As Solution
    Return Vec.Item(i).Solution
  End Function

  Public Function GetSamples(ByVal i As Integer) As Samples
    Return Vec.Item(i).Samples
  End Function

  Public Function GetNumSamplesNeeded(ByVal i As Integer) As Integer
    Return Vec.Item(i).NumSamplesNeeded
  End Function

  Public Function GetGenerationNumber(ByVal i As Integer) As Integer
    Return Vec.Item(i).GenerationNumber
  End Function

  Public Sub AddSolution(ByVal soln As Solution)
    Vec.Add(New SolutionStore(soln))
  End Sub

  Public Sub AddSolutions(ByVal s() As Solution)
    Dim i As Integer
    For i = 0 To s.Length - 1
      Vec.Add(New SolutionStore(s(i)))
    Next
  End Sub

  ''' <summary>
  ''' Replaces the whole store, so the old entry's Samples, NumSamplesNeeded and GenerationNumber
  ''' are lost and the new entry starts with both counters at -1.
  ''' </summary>
  Public Sub SetSolutionAt(ByVal s As Solution, ByVal i As Integer)
    Dim oldresults As SolutionStore = Vec(i)
    If oldresults IsNot Nothing Then
      oldresults.ClearAllRefs()
    End If
    Vec.Item(i) = New SolutionStore(s)
  End Sub

  ''' <summary>
  ''' Shifts every entry at i and above up by one index.
  ''' </summary>
  Public Sub InsertSolutionAt(ByVal s As Solution, ByVal i As Integer)
    Vec.Insert(i, New SolutionStore(s))
  End Sub

  Public Sub RemoveSolutionAt(ByVal i As Integer)
    Dim oldresults As SolutionStore = Vec.Item(i)
    oldresults.ClearAllRefs()
    Vec.RemoveAt(i)
  End Sub

  ''' <summary>
  ''' Works from the end so no remaining entries shift. Each store is taken out of the list before
  ''' its references are cleared.
  ''' </summary>
  Public Sub RemoveAllSolutions()
    While Vec.Count > 0
      Dim n As Integer = Vec.Count - 1
      Dim results As SolutionStore = Vec.Item(n)
      Vec.RemoveAt(n)
      results.ClearAllRefs()
    End While
  End Sub

  ''' <summary>
  ''' Matches by ValuesEqual rather than by reference, so a distinct Solution with the same values
  ''' counts as present. The scan is linear.
  ''' </summary>
  Public Function HaveSolution(ByVal s As Solution) As Boolean
    For Each results As SolutionStore In Vec
        If results.Solution.ValuesEqual(s) Then
          Return True
        End If
    Next
    Return False
  End Function

  Public Sub SetSamples(ByVal s As Samples, ByVal i As Integer)
    Vec.Item(i).Samples = s
  End Sub

  Public Sub SetNumSamplesNeeded(ByVal numNeeded As Integer, ByVal i As Integer)
    Vec.Item(i).NumSamplesNeeded = numNeeded
  End Sub

  Public Sub SetGenerationNumber(ByVal num As Integer, ByVal i As Integer)
    Vec.Item(i).GenerationNumber = num
  End Sub

End Class

''' <summary>
''' Samples and Solution are marked SkipXMLReadWrite and are written as child elements instead.
''' NumSamplesNeeded and GenerationNumber carry no such mark.
''' </summary>
Public Class SolutionStore

  'i'm going to take bets now on how long it takes me to make a variable "protected"
  'especially in this case, which is pretty dangerous and should probably not exist,
  'BUT (and this is a big "but") I have no taste for typing all those "Get" and "Set"
  'functions which are usually the reason that variables that "should be" private are
  'not
  Protected m_Samples As AutoStat.Samples = Nothing
  Protected m_Solution As Solution = Nothing
  ''' <summary>
  ''' Both counters start at -1 until a caller sets them through Population.
  ''' </summary>
  Protected m_NumSamplesNeeded As Integer = -1
  Protected m_GenerationNumber As Integer = -1

  ''' <summary>
  ''' Drops only the Samples and Solution references. The two counters keep their values.
  ''' </summary>
  Public Sub ClearAllRefs()
    If Not IsNothing(m_Samples) Then
      m_Samples = Nothing
    End If
    If Not IsNothing(m_Solution) Then
      m_Solution = Nothing
    End If
  End Sub


  Public Sub New()

  End Sub

  Public Sub New(ByVal theSolution As Solution)
    m_Solution = theSolution
  End Sub

  ''' <summary>
  ''' Samples is rebuilt by the shared Samples.ReadXML, which returns Nothing on failure. Solution
  ''' is constructed against AnalysisContainer.XMLOptAnalysis, so that must be set before a store is
  ''' read. Each child is located by its full type name, so the order of the children in the file
  ''' does not matter.
  ''' </summary>
  Public Function ReadXML(ByVal theNode As XmlNode) As Boolean
    ReadXML = True
    Try

      If Not ASEnvironment.XML.ReadPropertiesFromXML(Me, theNode) Then Return False

      Dim theSolutionNode As XmlNode = theNode.SelectSingleNode(GetType(Samples).ToString)
      If Not IsNothing(theSolutionNode) Then
        m_Samples = AutoStat.Samples.ReadXML(theSolutionNode)
        If IsNothing(m_Samples) Then
          ASConst.Messages.RaiseOnError(ASConst.Messages.InvalidXMLFormat("Optimization Analysis"), ASConst.MsgType.eERROR)
          Return False
        End If
      End If

      theSolutionNode = theNode.SelectSingleNode(GetType(Solution).ToString)
      If Not IsNothing(theSolutionNode) Then
        m_Solution = New Solution(AnalysisContainer.XMLOptAnalysis)
        If Not m_Solution.ReadXML(theSolutionNode) Then
          ASConst.Messages.RaiseOnError(ASConst.Messages.InvalidXMLFormat("Optimization Analysis"), ASConst.MsgType.eERROR)
          Return False
        End If
      End If

    Catch ex As Exception
      ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
      Return False

    End Try
  End Function

  Public Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
    WriteXML = True
    Try
      ' Samples and Solution are written after the generic properties and before the element is
      ' closed.
      If Not ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, False) Then Return False

      If Not IsNothing(m_Samples) Then
        AutoStat.Samples.WriteXML(m_Samples, OutFile)
      End If

      If Not IsNothing(m_Solution) Then
        m_Solution.WriteXML(OutFile)
      End If

      OutFile.WriteEndElement()
    Catch ex As Exception
      ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
      Return False
    End Try
  End Function


  <SkipXMLReadWrite()> _
  Property Samples() As Samples
    Get
      Samples = m_Samples
    End Get
    Set(ByVal Value As Samples)
      m_Samples = Value
    End Set
  End Property
  <SkipXMLReadWrite()> _
  Property Solution() As Solution
    Get
      Solution = m_Solution
    End Get
    Set(ByVal Value As Solution)
      m_Solution = Value
    End Set
  End Property
  Property NumSamplesNeeded() As Integer
    Get
      NumSamplesNeeded = m_NumSamplesNeeded
    End Get
    Set(ByVal Value As Integer)
      m_NumSamplesNeeded = Value
    End Set
  End Property
  Property GenerationNumber() As Integer
    Get
      GenerationNumber = m_GenerationNumber
    End Get
    Set(ByVal Value As Integer)
      m_GenerationNumber = Value
    End Set
  End Property

  ''' <summary>
  ''' Skips whichever of the two parts is not set.
  ''' </summary>
  Sub DebugPrint()
    If Not IsNothing(m_Samples) Then m_Samples.DebugPrint()
    If Not IsNothing(m_Solution) Then m_Solution.DebugPrint()
  End Sub
End Class
