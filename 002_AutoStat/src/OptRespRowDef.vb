' Extends the combination row with a minimize or maximize choice, used by optimization responses.
' Reading from XML requires the type, the name and the direction, and the named entity must exist.
' Coefficient is a second name for the inherited weight. Direction turns the choice into a sign
' that OptimizationResponse.ParseDefinition multiplies into the weight.
Imports System.Xml

Public Class OptRespRowDef
    Inherits ComboRespRowDef
    Dim m_MinMax As String = String.Empty

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal theType As String, ByVal theName As String, ByVal theCoEff As Double, ByVal theMinMax As String)
        MyBase.New(theType, theName, theCoEff)
        m_MinMax = theMinMax
    End Sub

    ''' <summary>
    ''' This repeats the base validation rather than calling it, so that the optimization-specific
    ''' messages are raised, and it adds the direction check.
    ''' </summary>
    Public Overrides Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean
        Dim tempOK As Boolean = ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode)
        If tempOK Then
            If EntityType = String.Empty Then
                ASConst.Messages.RaiseOnError(ASConst.Messages.TermDefinitionInvalidOptResp("Type"), ASConst.MsgType.eERROR)
                Return False
            End If
            If EntityName = String.Empty Then
                ASConst.Messages.RaiseOnError(ASConst.Messages.TermDefinitionInvalidOptResp("Name"), ASConst.MsgType.eERROR)
                Return False
            End If
            ' Only emptiness is checked, so any non-empty text passes and counts as maximize in
            ' Direction.
            If MinMaxValue = String.Empty Then
                ASConst.Messages.RaiseOnError(ASConst.Messages.TermDefinitionInvalidOptResp("Direction"), ASConst.MsgType.eERROR)
                Return False
            End If
            If EntityType = "Response" Then
                If Not ResponseContainer.ResponseExists(EntityName) Then
                    ASConst.Messages.RaiseOnError(ASConst.Messages.TermDefinitionInvalidOptResp("Response", EntityName), ASConst.MsgType.eERROR)
                    Return False
                End If
            Else
                If Not FactorContainer.FactorExists(EntityName) Then
                    ASConst.Messages.RaiseOnError(ASConst.Messages.TermDefinitionInvalidOptResp("Factor", EntityName), ASConst.MsgType.eERROR)
                    Return False
                End If
            End If
        End If
        Return tempOK
    End Function

    Public Overrides Function WriteXML(ByVal OutFile As XmlTextWriter) As Boolean
        Return ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, True)
    End Function

    ''' <summary>
    ''' Coefficient shares m_Weight with Weight. It is kept out of the XML so that the value is
    ''' stored once, under Weight.
    ''' </summary>
    <SkipXMLReadWrite()> _
    Public Property Coefficient() As Double
        Get
            Return m_Weight
        End Get
        Set(ByVal value As Double)
            m_Weight = value
        End Set
    End Property

    Public Property MinMaxValue() As String
        Get
            Return m_MinMax
        End Get
        Set(ByVal value As String)
            m_MinMax = value
        End Set
    End Property

    ''' <summary>
    ''' Only the exact text "Minimize" gives -1. Any other value gives 1, such as "Maximize", a
    ''' value in different case or a misspelling.
    ''' </summary>
    Public ReadOnly Property Direction() As Double
        Get
            If m_MinMax = "Minimize" Then
                Return -1
            Else
                Return 1
            End If
        End Get
    End Property
End Class
