' Computes an optimization fitness score as a combination response whose rows must all be
' OptRespRowDef. Each row's weight is signed by its minimize or maximize choice when resolved.
' Evaluate negates the combined value when higher scores are better, so the number returned is
' always lower-is-better, and ToUserScore turns such a number back into the user's orientation.
' The linked analysis is looked up by this response's name.
Imports System.Xml

Public Class OptimizationResponse
    Inherits CombinationResponse

    Dim m_BetterFitnessScores As String = "Higher Fitness Scores are Better"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The base constructor assigns the definition, so the ParseDefinition override below runs
    ''' before BetterFitnessScores is set. That works because the override uses only the base
    ''' class's lists.
    ''' </summary>
    Public Sub New(ByVal theName As String, ByVal theDef As List(Of ComboRespRowDef), ByVal theBetterFitnessScores As String)
        MyBase.New(theName, theDef)
        BetterFitnessScores = theBetterFitnessScores
    End Sub

    Public Sub DebugPrint()
        For Each crrd As ComboRespRowDef In m_Definition
        Next
        For Each r As Response In m_Responses
        Next
        For Each d As Double In m_RWeights
        Next
        For Each fact As Factor In m_Factors
        Next
        For Each d As Double In m_FWeights
        Next
    End Sub

    Public Overrides Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean
        Try
            If Not ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode) Then Return False
            If Name = String.Empty Then
                ASConst.Messages.RaiseOnError(ASConst.Messages.NoObjectName("Combination Response"), ASConst.MsgType.eERROR)
                Return False
            End If
            ' Rows are read as OptRespRowDef, so each child must also supply a direction.
            Dim crrd As OptRespRowDef
            Dim col As New List(Of ComboRespRowDef)
            For Each xn As XmlNode In aNode.ChildNodes
                crrd = New OptRespRowDef
                If crrd.ReadXML(xn) Then
                    col.Add(crrd)
                Else
                    Return False
                End If
            Next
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
            If Not ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, False) Then Return False
            ' The loop variable's type casts every row, so a definition holding a plain
            ' ComboRespRowDef fails here and is reported through the catch.
            For Each crrd As OptRespRowDef In m_Definition
                crrd.WriteXML(OutFile)
            Next
            OutFile.WriteEndElement()
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return True
    End Function

    Public Property BetterFitnessScores() As String
        Get
            Return m_BetterFitnessScores
        End Get
        Set(ByVal newScores As String)
            If m_BetterFitnessScores = newScores Then Return
            m_BetterFitnessScores = newScores
        End Set
    End Property

    ''' <summary>
    ''' Only the exact text "Lower Fitness Scores are Better" gives -1. Every other value, including
    ''' the default, means higher is better.
    ''' </summary>
    Public ReadOnly Property Direction() As Double
        Get
            If m_BetterFitnessScores = "Lower Fitness Scores are Better" Then
                Return -1.0
            Else : Return 1.0
            End If
        End Get
    End Property

    Public ReadOnly Property Analysis() As OptimizationAnalysis
        Get
            Return AnalysisContainer.GetAnalysisForOptimizationResponse(Me.Name)
        End Get
    End Property

    ''' <summary>
    ''' Each row is cast to OptRespRowDef, so this class needs every definition row to be of that
    ''' type. Example: a response row with weight 2 and "Minimize" is stored with weight -2, so it
    ''' lowers the combined value.
    ''' </summary>
    Protected Overrides Sub ParseDefinition()
        m_Responses.Clear()
        m_RWeights.Clear()
        m_Factors.Clear()
        m_FWeights.Clear()
        Dim thisOne As OptRespRowDef
        For Each crrd As ComboRespRowDef In m_Definition
            thisOne = CType(crrd, OptRespRowDef)
            If thisOne.EntityType = "Response" Then
                Dim theResp As Response = ResponseContainer.Get(thisOne.EntityName)
                If Not IsNothing(theResp) Then
                    m_Responses.Add(theResp)
                    m_RWeights.Add(thisOne.Weight * thisOne.Direction)
                End If
            Else
                Dim theFact As Factor = FactorContainer.Get(thisOne.EntityName)
                If Not IsNothing(theFact) Then
                    m_Factors.Add(theFact)
                    m_FWeights.Add(thisOne.Weight * thisOne.Direction)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The sign flip turns a higher-is-better combined value into a lower-is-better fitness.
    ''' Example: a sample of 5 with Direction 1 returns -5. When an exception is caught the result
    ''' is 0.0, and that value is not sign-adjusted.
    ''' </summary>
    Public Function Evaluate(ByVal run As Run, ByVal sm As SampleMethod) As Double
        Dim fitness As Double = Double.NaN
        Try
            fitness = GetSample(run, sm, 0)
        Catch ex As Exception
            ASConst.Messages.RaiseOnError("Got response exception ", ASConst.MsgType.eERROR)
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return 0.0
        End Try
        If Direction > 0 Then
            fitness = -fitness
        End If
        Return fitness
    End Function

    ''' <summary>
    ''' Averages all stored samples for this response rather than taking a single one. With no
    ''' values at all in the set, NaN is returned.
    ''' </summary>
    Public Function Evaluate(ByVal s As Samples) As Double
        Dim fitness As Double = Double.NaN
        If s.NumVals = 0 Then Return fitness
        Dim sample As List(Of Double) = s(Me)
        ' This is the same as sample.Count = 0. Single.MaxValue is returned without the direction
        ' sign, so missing data is always the worst score.
        If sample Is Nothing OrElse Not (sample.Count <> 0) Then
            Return Single.MaxValue
        Else
            fitness = StatUtil.GetAverage(sample, sample.Count)
        End If
        If Direction > 0 Then
            fitness = -fitness
        End If
        Return fitness
    End Function

    ''' <summary>
    ''' Reverses the sign change made by Evaluate. Example: a fitness of -5 with higher scores
    ''' better gives back 5.
    ''' </summary>
    Public Function ToUserScore(ByVal score As Double) As Double
        If Direction > 0 Then Return -1.0 * score
        Return score
    End Function

    ''' <summary>
    ''' Equality is reference identity, so two responses with the same name and definition are still
    ''' unequal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return Me Is obj
    End Function
End Class
