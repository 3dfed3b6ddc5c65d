''' <summary>
''' Holds one candidate point of an optimization: a value and an auxiliary number for each decision
''' variable, a score and a type string. It is tied to an OptimizationAnalysis that fixes how many
''' variables there are. Setting values through SetValue or SetValues resizes the arrays to the
''' current variable count and resets the score to NaN, so a score must be set again after values
''' change. Solutions sort by score, with ties broken by the sum of auxiliary values. Values,
''' auxiliary values and properties are written to and read from XML, and OptName falls back to a
''' stored name when no optimization is linked.
''' </summary>
Public Class Solution
    Implements IComparable
    ''' <summary>
    ''' Shared by all solutions: the names of variables SetValue was given but could not find, each
    ''' listed once.
    ''' </summary>
    Private Shared m_ErrorVariables As New List(Of String)
#Region "From IComparable"
    Public Sub ClearAllRefs()
        ' After this, OptName returns the stored name, and members that read m_Opt need a new link
        ' through OptAnalysis.
        If Not IsNothing(m_Opt) Then m_Opt = Nothing
    End Sub
#End Region

    Private m_Opt As OptimizationAnalysis = Nothing  'optimization to which this solution corresponds, Nothing if invalid
    Private m_OptName As String = String.Empty

    ''' <summary>
    ''' Both arrays start as a single NaN; the constructor resizes them to the variable count,
    ''' filled with zeros, when an optimization is given.
    ''' </summary>
    Private m_Values() As Double = {Double.NaN}
    Private m_Aux() As Double = {Double.NaN}
    Private m_Score As Double = Double.NaN

    Private m_Type As String = String.Empty

    Public Sub New(ByVal opt As OptimizationAnalysis)
        m_Opt = opt
        If Not IsNothing(opt) Then
            ReDim m_Values(opt.GetNumVariables - 1)
            ReDim m_Aux(opt.GetNumVariables - 1)
        End If
    End Sub

    Public Function ReadXML(ByVal theNode As System.Xml.XmlNode) As Boolean
        Dim success As Boolean = True

        Try

            ' Values and Aux elements are optional; when either is absent, that array keeps its
            ' current contents.
            If ASEnvironment.XML.ReadPropertiesFromXML(Me, theNode) = False Then Return False

            Dim n As Xml.XmlNode
            n = theNode.SelectSingleNode("Values")
            If Not IsNothing(n) Then
                m_Values = ASEnvironment.XML.ReadDoubleArrayFromXML(n, m_Values)
            End If

            n = theNode.SelectSingleNode("Aux")
            If Not IsNothing(n) Then
                m_Aux = ASEnvironment.XML.ReadDoubleArrayFromXML(n, m_Aux)
            End If

        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try

        Return success
    End Function

    Public Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
        Dim success As Boolean = True

        Try

            If ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, False) = False Then Return False
            ASEnvironment.XML.WriteDoubleArrayToXML(m_Values, "Values", OutFile)
            ASEnvironment.XML.WriteDoubleArrayToXML(m_Aux, "Aux", OutFile)
            ' Closes the element that is open on the writer, so the two arrays end up inside it;
            ' this method does not write the start of that element.
            OutFile.WriteEndElement()

        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try

        Return success
    End Function

    Public Sub DebugPrint()
        If Not IsNothing(m_Values) Then
            Dim val As Double
            For Each val In m_Values

            Next
        End If

        If Not IsNothing(m_Aux) Then
            Dim val As Double
            For Each val In m_Aux

            Next
        End If
    End Sub

    Public Function ValuesEqual(ByVal s As Solution) As Boolean
        ' Exact comparison: a NaN entry never equals anything, so two solutions still holding the
        ' default NaN are not equal.
        If Me.m_Values.Length <> s.m_Values.Length Then
            Return False
        End If
        For i As Integer = 0 To m_Values.Length - 1
            If m_Values(i) <> s.m_Values(i) Then
                Return False
            End If
        Next
        Return True
    End Function

    Public Property Type() As String
        Get
            Return m_Type
        End Get
        Set(ByVal value As String)
            m_Type = value
        End Set
    End Property

    Public Property Score() As Double
        Get
            Return m_Score
        End Get
        Set(ByVal Value As Double)
            m_Score = Value
        End Set
    End Property

    Public Property OptName() As String
        Get
            ' The linked optimization's name wins; the stored name is used only when no
            ' optimization is linked.
            If Not IsNothing(m_Opt) Then Return m_Opt.Name
            Return m_OptName
        End Get
        Set(ByVal value As String)
            m_OptName = value
        End Set
    End Property

    Public Function GetValue(ByVal i As Integer) As Double
        Return m_Values(i)
    End Function

    Public Function GetAux(ByVal i As Integer) As Double
        Return m_Aux(i)
    End Function

    Public Sub SetAux(ByVal i As Integer, ByVal value As Double)
        m_Aux(i) = value
    End Sub

    Public Sub SetValue(ByVal i As Integer, ByVal value As Double)
        m_Values(i) = value
    End Sub

    Public Sub SetValue(ByVal variable As OptVariable, ByVal value As Double, Optional ByVal auxval As Double = 0)
        ' If the variable count changed, both arrays are reallocated to zeros and all earlier
        ' values are lost.
        If m_Values.Length <> m_Opt.GetNumVariables Then
            ReDim m_Values(m_Opt.GetNumVariables - 1)
            ReDim m_Aux(m_Opt.GetNumVariables - 1)
        End If
        ' Any value change invalidates the score.
        Me.Score = Double.NaN
        Dim vars As IList(Of OptVariable) = m_Opt.GetVariables
        For i As Integer = 0 To m_Values.Length - 1
            ' Matches by reference, so the same OptVariable instance the optimization holds must
            ' be passed.
            If vars(i) Is variable Then
                m_Values(i) = value
                ' auxval is a Double with default 0, so the aux entry is overwritten with 0 when
                ' none is given.
                If Not IsNothing(auxval) Then
                    m_Aux(i) = auxval
                End If
                Return 'innefiecent, but prevents an exception in a strange scenario
            End If
        Next
        ' An unknown variable leaves the values unchanged, but the score has already been reset;
        ' its name is recorded once in the shared list.
        If Not m_ErrorVariables.Contains(variable.ToString) Then
            m_ErrorVariables.Add(variable.ToString)
        End If
    End Sub

    Public Sub SetValues(ByVal newvalues() As Double, Optional ByVal newaux() As Double = Nothing)
        If m_Values.Length <> m_Opt.GetNumVariables Then
            ReDim m_Values(m_Opt.GetNumVariables - 1)
            ReDim m_Aux(m_Opt.GetNumVariables - 1)
        End If
        ' Copies exactly m_Values.Length entries; a shorter source array makes Array.Copy throw,
        ' and extra entries are ignored.
        Array.Copy(newvalues, 0, m_Values, 0, m_Values.Length)
        If Not IsNothing(newaux) Then
            Array.Copy(newaux, 0, m_Aux, 0, m_Aux.Length)
        End If
        Me.Score = Double.NaN
    End Sub

    Public Function GetFactorVal(ByVal i As Integer) As FactorValuePair
        ' The variable converts the stored number into a factor-value pair.
        Return m_Opt.GetVariables()(i).GetValue(m_Values(i))
    End Function

    Public Function GetFactorVals() As FactorValuePairList
        Dim ret As New FactorValuePairList()
        Dim vars As IList(Of OptVariable) = m_Opt.GetVariables
        For i As Integer = 0 To m_Values.Length - 1
            ret.AddFactorValuePair(vars(i).GetValue(m_Values(i)))
        Next
        ' Constant factor values from the optimization are appended after the variables.
        ret.AddFactorValuePairList(m_Opt.ConstFactorValuePairs)
        Return ret
    End Function

    Public Function SameValues(ByVal other As Solution) As Boolean
        ' Same element test as ValuesEqual, with NaN never matching.
        If other.m_Values.Length = m_Values.Length Then
            For i As Integer = 0 To m_Values.Length - 1
                If m_Values(i) <> other.m_Values(i) Then
                    Return False 'values aren't the same
                End If
            Next
            Return True 'values are the same
        End If
        Static ErrorReported As Boolean = False
        If Not ErrorReported Then
            ErrorReported = True
        End If
        Return False
    End Function

    <SkipXMLReadWrite()> _
    Public Property OptAnalysis() As OptimizationAnalysis
        Get
            Return m_Opt
        End Get
        Set(ByVal Value As OptimizationAnalysis)
            m_Opt = Value
            m_OptName = String.Empty
        End Set
    End Property

    Public Sub Valid()

    End Sub

    ''' <summary>
    ''' Orders ascending by score. Equal scores, and NaN scores where neither comparison holds, fall
    ''' through to the aux-sum tiebreak. Example: scores 5 and 5 with aux sums 2 and 3 return -1.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Dim thisc As Double = Me.Score
        Dim otherc As Double = (CType(obj, Solution)).Score
        If thisc > otherc Then
            Return 1
        ElseIf thisc < otherc Then
            Return -1
        End If
        'tiebreaker condition
        Dim myAuxSum As Double = 0
        Dim otherAuxSum As Double = 0
        ' Sums over the linked optimization's variable count, so both solutions need at least that
        ' many aux entries.
        For i As Integer = 0 To m_Opt.GetNumVariables - 1
            myAuxSum += Me.GetAux(i)
            otherAuxSum += CType(obj, Solution).GetAux(i)
        Next
        If myAuxSum > otherAuxSum Then
            Return 1
        ElseIf myAuxSum < otherAuxSum Then
            Return -1
        End If

        Return 0
    End Function
End Class
