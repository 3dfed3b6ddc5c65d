' Computes a derived response whose value per replicate is a weighted sum of other responses'
' samples and factor values. A list of row definitions names each response or factor and its
' weight. Assigning the definition, whether from the constructor, XML reading or the property,
' resolves the named entities into parallel object and weight lists. GetNewSamples and
' GetNewNumSamples work only from those resolved lists. ContainsResponse, ContainsFactor and
' UpdateDefinitionForNameChange work from the row definitions by name.
Imports System.Xml

Public Class CombinationResponse
    Inherits Response

    ''' <summary>
    ''' m_Definition holds the rows as read or assigned; the other four lists are rebuilt from it by
    ''' ParseDefinition. m_Responses pairs index by index with m_RWeights, and m_Factors with
    ''' m_FWeights.
    ''' </summary>
    Protected m_Definition As New List(Of ComboRespRowDef)
    Protected m_Responses As New List(Of Response)
    Protected m_RWeights As New List(Of Double)
    Protected m_Factors As New List(Of Factor)
    Protected m_FWeights As New List(Of Double)

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Assigning through the Definition property rather than the field resolves the rows right
    ''' away.
    ''' </summary>
    Public Sub New(ByVal theName As String, ByVal theDef As List(Of ComboRespRowDef))
        MyBase.New(theName)
        Definition = theDef
    End Sub

    Public Overrides Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean
        Try
            If Not ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode) Then Return False
            If Name = String.Empty Then
                ASConst.Messages.RaiseOnError(ASConst.Messages.NoObjectName("Combination Response"), ASConst.MsgType.eERROR)
                Return False
            End If
            Dim crrd As ComboRespRowDef
            Dim col As New List(Of ComboRespRowDef)
            ' Every child node is read as a row, and the first row that fails validation aborts
            ' the whole read before Definition is touched.
            For Each xn As XmlNode In aNode.ChildNodes
                crrd = New ComboRespRowDef
                If crrd.ReadXML(xn) Then
                    col.Add(crrd)
                Else
                    Return False
                End If
            Next
            ' Definition is assigned before the count check, so a node with no child rows still
            ' replaces the current definition and then reports failure.
            Definition = col
            If Definition.Count < 1 Then
                Return False
            End If
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return True
    End Function

    Public Overrides Function WriteXML(ByVal OutFile As XmlTextWriter) As Boolean
        Try
            ' The rows are written as nested elements inside the element opened for this response,
            ' and WriteEndElement closes it afterwards.
            If Not ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, False) Then Return False
            For Each crrd As ComboRespRowDef In m_Definition
                crrd.WriteXML(OutFile)
            Next
            OutFile.WriteEndElement()
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return True
    End Function

    Public Overrides ReadOnly Property ReportFileName() As String
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property Responses() As List(Of Response)
        Get
            Return m_Responses
        End Get
    End Property

    Public ReadOnly Property Factors() As List(Of Factor)
        Get
            Return m_Factors
        End Get
    End Property


    Public ReadOnly Property ResponseWeights() As List(Of Double)
        Get
            Return m_RWeights
        End Get
    End Property

    Public ReadOnly Property FactorWeights() As List(Of Double)
        Get
            Return m_FWeights
        End Get
    End Property

    ''' <summary>
    ''' Kept out of the property-based XML handling because the rows are read and written as child
    ''' nodes instead.
    ''' </summary>
    <SkipXMLReadWrite()> _
    Public Property [Definition]() As List(Of ComboRespRowDef)
        Get
            Return m_Definition
        End Get
        Set(ByVal value As List(Of ComboRespRowDef))
            m_Definition = value
            ParseDefinition()
        End Set
    End Property

    ''' <summary>
    ''' Only the stored names change here. The already resolved object lists keep the objects they
    ''' hold, and they are rebuilt only when Definition is assigned again.
    ''' </summary>
    Public Sub UpdateDefinitionForNameChange(ByVal EntityType As String, ByVal PrevName As String, ByVal NewName As String)
        For Each crrd As ComboRespRowDef In m_Definition
            If crrd.EntityType = EntityType AndAlso crrd.EntityName = PrevName Then
                crrd.EntityName = NewName
            End If
        Next
    End Sub

    ''' <summary>
    ''' As the default property, indexing this object with a Response gives this Boolean. The match
    ''' is by name against the rows, so it is True even for a row whose response could not be
    ''' resolved.
    ''' </summary>
    Default Public ReadOnly Property ContainsResponse(ByVal theResponse As Response) As Boolean
        Get
            For Each crrd As ComboRespRowDef In m_Definition
                If crrd.EntityType = "Response" AndAlso crrd.EntityName = theResponse.Name Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

    Public ReadOnly Property ContainsFactor(ByVal theFactor As Factor) As Boolean
        Get
            For Each crrd As ComboRespRowDef In m_Definition
                If crrd.EntityType = "Factor" AndAlso crrd.EntityName = theFactor.Name Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' All five lists are cleared and then left as Nothing rather than empty.
    ''' </summary>
    Public Overrides Sub ClearAllRefs()
        ClearAllBaseRefs()
        If Not IsNothing(m_Definition) Then
            m_Definition.Clear()
            m_Definition = Nothing
        End If
        If Not IsNothing(m_Responses) Then
            m_Responses.Clear()
            m_Responses = Nothing
        End If
        If Not IsNothing(m_RWeights) Then
            m_RWeights.Clear()
            m_RWeights = Nothing
        End If
        If Not IsNothing(m_Factors) Then
            m_Factors.Clear()
            m_Factors = Nothing
        End If
        If Not IsNothing(m_FWeights) Then
            m_FWeights.Clear()
            m_FWeights = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Rows whose names are not found in their container are dropped without a message, so the
    ''' resolved lists can be shorter than the definition. Any EntityType other than "Response" is
    ''' looked up as a factor.
    ''' </summary>
    Protected Overridable Sub ParseDefinition()
        m_Responses.Clear()
        m_RWeights.Clear()
        m_Factors.Clear()
        m_FWeights.Clear()
        Dim thisOne As ComboRespRowDef
        For Each thisOne In m_Definition
            If thisOne.EntityType = "Response" Then
                Dim theResp As Response = ResponseContainer.Get(thisOne.EntityName)
                If Not IsNothing(theResp) Then
                    m_Responses.Add(theResp)
                    m_RWeights.Add(thisOne.Weight)
                End If
            Else
                Dim theFact As Factor = FactorContainer.Get(thisOne.EntityName)
                If Not IsNothing(theFact) Then
                    m_Factors.Add(theFact)
                    m_FWeights.Add(thisOne.Weight)
                End If
            End If
        Next
    End Sub

    Public Overrides ReadOnly Property DefaultSampleMethod() As SampleMethod
        Get
            Return SampleMethod.RunSnapsSampleMethod
        End Get
    End Property

    ''' <summary>
    ''' Factors are not consulted, and with no resolved responses this returns True.
    ''' </summary>
    Public Overrides Function CanDoConfidenceIntervals() As Boolean
        For Each r As Response In m_Responses
            If Not r.CanDoConfidenceIntervals Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Compares by reference identity against this object and the resolved factors and responses,
    ''' not by name.
    ''' </summary>
    Public Function UsesObject(ByVal obj As Object) As Boolean
        If Me Is obj Then Return True
        For iRow As Integer = 0 To m_Factors.Count - 1
            If m_Factors(iRow) Is obj Then Return True
        Next
        For iRow As Integer = 0 To m_Responses.Count - 1
            If m_Responses(iRow) Is obj Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Each response contributes its weighted samples at matching replicate indexes, and
    ''' numAvailable becomes the longest sample array. Example: A has weight 2 and samples [1,3], B
    ''' has weight 1 and sample [5], so result is [7,6] and numAvailable is 2. A factor with weight
    ''' 0.5 and value 4 then adds 2 to both, giving [9,8].
    ''' </summary>
    Protected Overrides Function GetNewSamples(ByVal thisRun As Run, ByVal sm As SampleMethod, _
                                                   ByVal result As List(Of Double)) As Integer
        Dim numAvailable As Integer = 0
        Dim tempVals()() As Double
        If m_Responses.Count > 0 Then
            ReDim tempVals(m_Responses.Count)
            For iRow As Integer = 0 To m_Responses.Count - 1
                tempVals(iRow) = m_Responses(iRow).GetAllSamples(thisRun, sm)
                If tempVals(iRow).Length > numAvailable Then numAvailable = tempVals(iRow).Length
            Next
            For iResp As Integer = 0 To m_Responses.Count - 1
                For iRep As Integer = 0 To tempVals(iResp).Length - 1
                    If iRep < result.Count Then
                        result(iRep) += m_RWeights(iResp) * tempVals(iResp)(iRep)
                    Else
                        result.Add(m_RWeights(iResp) * tempVals(iResp)(iRep))
                    End If
                Next
            Next
        Else
            ' With no responses there are no samples to size by, so the replicate count comes from
            ' the sample method and the run's control.
            numAvailable = sm.GetNumSamples(thisRun.RunControl)
        End If
        Dim fvp As FactorValuePair
        ' A factor's value does not vary by replicate, so the same weighted value is added to each
        ' of the numAvailable entries. The run's own value is used when it has one, otherwise the
        ' factor's default.
        For iRow As Integer = 0 To m_Factors.Count - 1
            For iRep As Integer = 0 To numAvailable - 1
                fvp = thisRun.FVals.GetValue(m_Factors(iRow))
                If fvp Is Nothing Then
                    fvp = m_Factors(iRow).DefaultValue
                End If
                If iRep < result.Count Then
                    result(iRep) += m_FWeights(iRow) * ValueToDouble(fvp.Value)
                Else
                    result.Add(m_FWeights(iRow) * ValueToDouble(fvp.Value))
                End If
            Next
        Next
        Return numAvailable
    End Function

    ''' <summary>
    ''' Mirrors how GetNewSamples sizes its result: the largest count among the resolved responses,
    ''' or the sample method's count when there are none.
    ''' </summary>
    Public Overrides Function GetNewNumSamples(ByVal thisRun As Run, ByVal sm As SampleMethod) As Integer
        If m_Responses.Count = 0 Then
            Return sm.GetNumSamples(thisRun.RunControl)
        Else
            Dim numAvailable As Integer = 0
            Dim tempAmt As Integer
            For iRow As Integer = 0 To m_Responses.Count - 1
                tempAmt = m_Responses(iRow).GetNewNumSamples(thisRun, sm)
                If tempAmt > numAvailable Then numAvailable = tempAmt
            Next
            Return numAvailable
        End If
    End Function

    Public Overloads Shared Function GetTypeName() As String
        Return "Combination Response"
    End Function

    Public Overloads Shared Function GetDescription() As String
        Return "A response which is a combination of other responses and factors."
    End Function

    ''' <summary>
    ''' Types are matched exactly, so a subclass of any of these types falls through to 0.0. A
    ''' distribution gives its first parameter, with NaN turned into 0. An unparsable string is
    ''' reported and gives 0. A Boolean gives 1 or 0.
    ''' </summary>
    Public Shared Function ValueToDouble(ByVal val As ASValue) As Double
        If val.GetType.Equals(GetType(IntegerValue)) Then
            Return CType(val, IntegerValue).Value
        ElseIf val.GetType.Equals(GetType(DoubleValue)) Then
            Return CType(val, DoubleValue).Value
        ElseIf val.GetType.Equals(GetType(DistributionValue)) Then
            Dim tempd As Double = CType(val, DistributionValue).Param1
            If Double.IsNaN(tempd) Then tempd = 0.0
            Return tempd
        ElseIf val.GetType.Equals(GetType(StringValue)) Then
            Dim tempd As Double = 0.0
            Try
                tempd = Double.Parse(CType(val, StringValue).Value)
            Catch ex As Exception
                ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            End Try
            Return tempd
        ElseIf val.GetType.Equals(GetType(BooleanValue)) Then
            If CType(val, BooleanValue).Value Then Return 1.0
            Return 0.0
        ElseIf val.GetType.Equals(GetType(NumberAndUnitValue)) Then
            Return CType(val, NumberAndUnitValue).Value
        End If
        Return 0.0
    End Function
End Class
