' Represents a factor bound to a system entity, an entity of a given type inside that system, and
' an attribute of that entity, and seeds its default value from the model definition. Names are
' turned into entity objects through ASModel.AutoModModel.Definition, both on construction and
' when reading XML. WriteXML stores only names, and ReadXML resolves those names back into
' entities. Both the full constructor and a successful ReadXML end in InitAutoModFactor. WriteXML,
' UserInfo and Overlaps dereference the stored references, so they expect one of those two paths
' to have run first.
Imports System.Xml
Public Class AMFactor
    Inherits Factor

    ''' <summary>
    ''' The four references are set together only by InitAutoModFactor and are dropped together by
    ''' ClearAllRefs.
    ''' </summary>
    Private m_System As ASEntity = Nothing
    Private m_EntityType As AMString = Nothing
    Private m_Entity As ASEntity = Nothing
    Private m_Attribute As AMString = Nothing

    ''' <summary>
    ''' Leaves the name empty and every reference Nothing; ReadXML is expected to fill them in
    ''' afterwards.
    ''' </summary>
    Public Sub New()

        MyBase.New(String.Empty)
    End Sub

    Public Sub New(ByVal theName As String, _
                    ByVal theSystem As ASEntity, _
                    ByVal theEntityType As AMString, _
                    ByVal theEntity As ASEntity, _
                    ByVal theAttribute As AMString)

        MyBase.New(theName)

        InitAutoModFactor(theSystem, theEntityType, theEntity, theAttribute)
    End Sub

    Public Overrides Sub ClearAllRefs()

        ' Base references are released first, then this class's own four references.
        ClearAllBaseRefs()

        If Not IsNothing(m_System) Then
            m_System = Nothing
        End If
        If Not IsNothing(m_EntityType) Then
            m_EntityType = Nothing
        End If
        If Not IsNothing(m_Entity) Then
            m_Entity = Nothing
        End If
        If Not IsNothing(m_Attribute) Then
            m_Attribute = Nothing
        End If
    End Sub

    Private Sub InitAutoModFactor(ByVal theSystem As ASEntity, _
                    ByVal theEntityType As AMString, _
                    ByVal theEntity As ASEntity, _
                    ByVal theAttribute As AMString)

        ' The fields must be assigned before the lookup below, because the definition receives Me
        ' and reads the factor's system, entity and attribute from it.
        m_System = theSystem
        m_EntityType = theEntityType
        m_Entity = theEntity
        m_Attribute = theAttribute

        Dim aVal As ASValue = ASModel.AutoModModel.Definition.AutoModFactorDefaultValue(Me)
        ' When the definition has no default for this combination, DefaultValue keeps whatever it
        ' held before.
        If Not IsNothing(aVal) Then
            DefaultValue = New FactorValuePair(Me, aVal)
        End If
    End Sub

    ''' <summary>
    ''' Attributes are read in a fixed order: name, system, entity type, entity, attribute. Any
    ''' failure returns False. Only a missing name or an unresolved system or entity raises a
    ''' message; empty SystemName, EntityType, EntityName or AttributeName return False silently.
    ''' </summary>
    Public Overrides Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean
        Try
            Dim aName As String = ASEnvironment.XML.GetStringAttribute(aNode, _
                                        "FactorName", _
                                        String.Empty)
            If aName = String.Empty Then
                ASConst.Messages.RaiseOnError(ASConst.Messages.NoObjectName("AutoMod Factor"), _
                                ASConst.MsgType.eERROR)
                Return False
            Else
                ' The name is assigned before the remaining checks, so a read that fails later
                ' still leaves the new name in place.
                Name = aName
            End If

            Dim aSystemName As String = ASEnvironment.XML.GetStringAttribute(aNode, _
                                        "SystemName", _
                                        String.Empty)
            If aSystemName = String.Empty Then
                Return False
            End If

            Dim aSystem As ASEntity = ASModel.AutoModModel.Definition.Entity(aSystemName)
            If IsNothing(aSystem) Then
                ASConst.Messages.RaiseOnError( _
                                ASConst.Messages.ReadErrorObjectNotDefined("System", aSystemName, "AutoMod Factor", aName), _
                                ASConst.MsgType.eERROR)
                Return False
            End If

            Dim aEntType As String = ASEnvironment.XML.GetStringAttribute(aNode, _
                                        "EntityType", _
                                        String.Empty)
            If aEntType = String.Empty Then
                Return False
            End If

            Dim anEntityName As String = ASEnvironment.XML.GetStringAttribute(aNode, _
                                        "EntityName", _
                                        String.Empty)
            If anEntityName = String.Empty Then
                Return False
            End If

            ' The entity is looked up within the resolved system and type, so the same entity name
            ' under another system or type resolves to a different object.
            Dim anEntity As ASEntity = ASModel.AutoModModel.Definition.Entity(aSystem, New AMString(aEntType), anEntityName)
            If IsNothing(anEntity) Then
                ASConst.Messages.RaiseOnError( _
                                ASConst.Messages.ReadErrorObjectNotDefined(aEntType, anEntityName, "AutoMod Factor", aName), _
                                ASConst.MsgType.eERROR)
                Return False
            End If

            Dim anAttrName As String = ASEnvironment.XML.GetStringAttribute(aNode, _
                                        "AttributeName", _
                                        String.Empty)
            If anAttrName = String.Empty Then
                Return False
            End If

            ' The fields and the default value change only after every attribute has been found
            ' and resolved.
            InitAutoModFactor(aSystem, New AMString(aEntType), anEntity, New AMString(anAttrName))

        Catch theException As System.Exception
            ASConst.Messages.RaiseOnError_Exception(theException, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return True
    End Function

    Public Overrides Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
        Try
            ' The element name is the runtime type's full name, so a subclass writes its own type
            ' name here.
            OutFile.WriteStartElement(Me.GetType.ToString())
            OutFile.WriteAttributeString("FactorName", Name)
            OutFile.WriteAttributeString("SystemName", m_System.Name)
            OutFile.WriteAttributeString("EntityType", m_EntityType.Value)
            OutFile.WriteAttributeString("EntityName", m_Entity.Name)
            OutFile.WriteAttributeString("AttributeName", m_Attribute.Value)
            OutFile.WriteEndElement()

        Catch theException As System.Exception
            ASConst.Messages.RaiseOnError_Exception(theException, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return True
    End Function

    Public Overrides Property UserInfo() As String
        Get
            ' Example: system "S1", entity "E1", attribute "A" gives "S1:E1:A". If the factor's
            ' Name equals that, UserInfo is empty; otherwise it is "S1 E1 A".
            Dim aSystemEntityAttributeFactorName As String = m_System.Name + ":" + _
                                                              m_Entity.Name + ":" + m_Attribute.ToString()
            If (aSystemEntityAttributeFactorName) = Name Then
                m_UserInfo = String.Empty
            Else
                m_UserInfo = m_System.Name + " " + m_Entity.Name + " " + m_Attribute.ToString()
            End If

            Return m_UserInfo
        End Get

        Set(ByVal value As String)
            ' A value assigned here is overwritten the next time the getter runs.
            m_UserInfo = value
        End Set
    End Property

    Public ReadOnly Property System() As ASEntity
        Get
            Return m_System
        End Get
    End Property

    Public ReadOnly Property EntityType() As AMString
        Get
            Return m_EntityType
        End Get
    End Property

    Public ReadOnly Property Entity() As ASEntity
        Get
            Return m_Entity
        End Get
    End Property

    Public ReadOnly Property Attribute() As AMString
        Get
            Return m_Attribute
        End Get
    End Property

    Public Overrides Function Valid() As Boolean
        ' DataType is never set in this class, so validity also depends on it being assigned
        ' elsewhere.
        Return Not IsNothing(m_System) AndAlso _
                Not IsNothing(m_Entity) AndAlso _
                Attribute.ToString <> String.Empty AndAlso _
                Not IsNothing(DataType)

    End Function

    Public Overrides Function Overlaps(ByVal f As Factor) As Boolean

        Dim otherFactor As AMFactor = TryCast(f, AMFactor)

        If otherFactor Is Nothing Then
            Return False
        End If

        ' System and entity type are not compared. Two factors on the same entity object and
        ' attribute overlap even if they were read with different names.
        If Not Me.Attribute.Equals(otherFactor.Attribute) _
                OrElse Not Me.Entity.Equals(otherFactor.Entity) Then
            Return False
        End If

        Return True
    End Function

    Public Overrides Function GetImplementor(ByVal fval As FactorValuePair) _
    As FactorImplementor

        ' The factor-value pair is ignored; every AMFactor gets the model's implementor.
        Return ASModel.Model.GetFactorImplementor()
    End Function

End Class
