' Holds one row of a combination definition: an entity type, the name of the entity and its
' weight. Reading from XML checks that the type and name are present and that the named response
' or factor exists in its container. Writing puts the properties out as one complete element.
Imports System.Xml

Public Class ComboRespRowDef
    Protected m_EntityType As String = String.Empty
    Protected m_EntityName As String = String.Empty
    Protected m_Weight As Double = 0.0

    Public Sub New()
    End Sub

    Public Sub New(ByVal theType As String, ByVal theName As String, ByVal theWeight As Double)
        m_EntityType = theType
        m_EntityName = theName
        m_Weight = theWeight
    End Sub

    ''' <summary>
    ''' When the property read itself fails, False is returned without a message here. Otherwise
    ''' each check reports its own error and stops at the first failure.
    ''' </summary>
    Public Overridable Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean
        Dim tempOK As Boolean = ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode)
        If tempOK Then
            If EntityType = String.Empty Then
                ASConst.Messages.RaiseOnError(ASConst.Messages.TermDefinitionInvalid("Type"), ASConst.MsgType.eERROR)
                Return False
            End If
            If EntityName = String.Empty Then
                ASConst.Messages.RaiseOnError(ASConst.Messages.TermDefinitionInvalid("Name"), ASConst.MsgType.eERROR)
                Return False
            End If
            If EntityType = "Response" Then
                If Not ResponseContainer.ResponseExists(EntityName) Then
                    ASConst.Messages.RaiseOnError(ASConst.Messages.TermDefinitionInvalid("Response", EntityName), ASConst.MsgType.eERROR)
                    Return False
                End If
            Else
                If Not FactorContainer.FactorExists(EntityName) Then
                    ASConst.Messages.RaiseOnError(ASConst.Messages.TermDefinitionInvalid("Factor", EntityName), ASConst.MsgType.eERROR)
                    Return False
                End If
            End If
        End If
        Return tempOK
    End Function

    Public Overridable Function WriteXML(ByVal OutFile As XmlTextWriter) As Boolean
        ' The True argument writes this row as a complete element nested inside the response's
        ' open element.
        Return ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, True)
    End Function

    Public Property EntityType() As String
        Get
            Return m_EntityType
        End Get
        Set(ByVal value As String)
            m_EntityType = value
        End Set
    End Property

    Public Property EntityName() As String
        Get
            Return m_EntityName
        End Get
        Set(ByVal value As String)
            m_EntityName = value
        End Set
    End Property

    Public Property Weight() As Double
        Get
            Return m_Weight
        End Get
        Set(ByVal value As Double)
            m_Weight = value
        End Set
    End Property

    ''' <summary>
    ''' Example: type "Factor", name "X" and weight 0.5 give "Factor X 0.5", with the number
    ''' formatted under the current culture.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_EntityType & " " & m_EntityName & " " & m_Weight.ToString
    End Function

End Class
