''' <summary>
''' Groups an ordered list of existing factors into one factor whose value is a composite of their
''' values. The Factors setter keeps a CompositeType in step with the list and rebuilds the default
''' value from the members' own defaults. XML stores only the member names, and ReadXML resolves
''' them through FactorContainer, so members must already be registered there. GetImplementor splits
''' a composite value back into per-member pairs by position, and overlap is tested member by
''' member.
''' </summary>
Public Class CombinationFactor
    Inherits Factor


    ''' <summary>
    ''' Order matters: member i corresponds to member i of the composite type and of every composite
    ''' value.
    ''' </summary>
    Private m_Factors As List(Of Factor) = Nothing

    Public Sub New()
        MyBase.New(String.Empty)

        ' DataType is created before anything uses Factors, because the Factors setter casts
        ' DataType to CompositeType.
        DataType = New CompositeType()
        m_UserInfo = "Combination Factor"
    End Sub

    Public Sub New(ByVal theName As String, ByVal theFactors As List(Of Factor))
        MyBase.New(theName)
        DataType = New CompositeType
        Factors = theFactors
        m_UserInfo = "Combination Factor"
    End Sub

    Public Overrides Sub ClearAllRefs()

        ClearAllBaseRefs()

        If Not IsNothing(m_Factors) Then
            ' The setter stores the caller's list itself, so clearing it here also empties that
            ' list for anyone else holding it.
            m_Factors.Clear()
            m_Factors = Nothing
        End If
    End Sub

    Public Overrides Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean
        Try
            Dim aName As String = ASEnvironment.XML.GetStringAttribute(aNode, _
                                        "FactorName", _
                                        String.Empty)
            If aName = String.Empty Then
                ASConst.Messages.RaiseOnError(ASConst.Messages.NoObjectName("Combination Factor"), _
                                ASConst.MsgType.eERROR)
                Return False
            Else
                Name = aName
            End If

            Dim aList As New List(Of Factor)

            ' Every child node counts as a member, whatever its element name. Each one must carry
            ' a FactorName that FactorContainer already knows.
            For Each aChildNode As System.Xml.XmlNode In aNode.ChildNodes

                Dim aFactorName As String = ASEnvironment.XML.GetStringAttribute(aChildNode, _
                                            "FactorName", _
                                            String.Empty)
                If aFactorName = String.Empty Then
                    ASConst.Messages.RaiseOnError(ASConst.Messages.NoSubObjectName("Combination Factor", aName, "Factor"), _
                                ASConst.MsgType.eERROR)
                    Return False
                End If

                Dim aFactor As Factor = FactorContainer.Get(aFactorName)
                If IsNothing(aFactor) Then
                    ASConst.Messages.RaiseOnError( _
                                    ASConst.Messages.ReadErrorObjectNotDefined("Factor", aFactorName, "Combination Factor", aName), _
                                    ASConst.MsgType.eERROR)
                    Return False
                End If
                aList.Add(aFactor)
            Next

            ' An empty combination is rejected. Factors, and with it the default value, changes
            ' only once all children have resolved.
            If aList.Count = 0 Then
                ASConst.Messages.RaiseOnError( _
                                ASConst.Messages.NoSubObject("Combination Factor", aName, "Factor"), _
                                ASConst.MsgType.eERROR)
                Return False
            Else
                Factors = aList
            End If

        Catch theException As System.Exception
            ASConst.Messages.RaiseOnError_Exception(theException, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return True
    End Function

    Public Overrides Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
        Try
            ' With no members nothing is written and False is returned.
            If IsNothing(m_Factors) OrElse m_Factors.Count = 0 Then _
                    Return False

            OutFile.WriteStartElement(Me.GetType.ToString())
            OutFile.WriteAttributeString("FactorName", Name)

            For Each aFactor As Factor In m_Factors

                OutFile.WriteStartElement("IncludeFactor")
                OutFile.WriteAttributeString("FactorName", aFactor.Name)
                OutFile.WriteEndElement()
            Next

            OutFile.WriteEndElement()

        Catch theException As System.Exception
            ASConst.Messages.RaiseOnError_Exception(theException, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return True
    End Function

    Public Overrides Function ConvertDefaultValueToFactorEditorData() As IFactorEditorData

        Dim theComboData As New ComboFactorEditorData(Me)
        ' One single-entry editor is built per member, in member order. A member without a default
        ' contributes an empty entry.
        For Each theFactor As Factor In Factors
            Dim theEditorData As New FactorEditorData(theFactor, FactorEditorData.EditorType.OneEntry)
            If Not IsNothing(theFactor.DefaultValue) Then
                theEditorData.AddEditorData(theFactor.DefaultValue.Value.ASValueToEditorData)
            End If
            theComboData.AddFactorEditorData(theEditorData)
        Next

        Return theComboData
    End Function
    Public Property Factors() As List(Of Factor)
        Get
            Return m_Factors
        End Get
        Set(ByVal value As List(Of Factor))
            ' The order is required: store the list, update the composite type's members, then
            ' build the default value from that type.
            m_Factors = value
            CType(DataType, CompositeType).SetFactors(value)
            SetDefaultValue()
        End Set
    End Property

    Public Overrides ReadOnly Property IsNumeric() As Boolean
        Get
            ' True only if every member is numeric; an empty list gives True.
            For Each fac As Factor In Factors
                If Not fac.IsNumeric Then
                    Return False
                End If
            Next
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Excluded from reflection-based XML handling. It reads and writes the same m_DataType field.
    ''' </summary>
    <SkipXMLReadWrite()> _
    Public Shadows Property DataType() As ASType
        Get
            Return m_DataType
        End Get
        Set(ByVal value As ASType)
            m_DataType = value
        End Set
    End Property

    Public Overrides Function GetImplementor(ByVal fval As FactorValuePair) _
    As FactorImplementor

        Dim value As CompositeValue = CType(fval.Value, CompositeValue)
        Dim myFactorValuePairList As New FactorValuePairList
        ' Example: members [A, B] with composite value (1, "x") produce pairs (A, 1) and (B, "x")
        ' inside one MultipleFactorImplementor. The count comes from the composite type, not from
        ' the list.
        For i As Integer = 0 To CType(DataType, CompositeType).GetNumMembers() - 1
            myFactorValuePairList.AddFactorValuePair( _
                           New FactorValuePair(Factors(i), value.GetValue(i)))
        Next
        Return New MultipleFactorImplementor(myFactorValuePairList)

    End Function

    Public Overrides Function Overlaps(ByVal fac As Factor) As Boolean

        For Each theFac As Factor In Factors
            ' Both directions are tried because member classes such as AMFactor return False for
            ' any other factor type. Example: AMFactor.Overlaps(this combination) is False, but
            ' this loop still finds the overlap through the member's own check.
            If theFac.Overlaps(fac) OrElse _
                    fac.Overlaps(theFac) Then

                Return True
            End If
        Next

        Return False

    End Function

    Public Overrides Function Valid() As Boolean
        Return True
    End Function

    Public Function UsesObject(ByVal obj As Object) As Boolean

        For Each afac As Factor In m_Factors
            ' Matches by reference and only against direct members, not members of nested
            ' combinations.
            If afac Is obj Then Return True
        Next

        Return False
    End Function

    Public Sub SetDefaultValue()

        If IsNothing(Me.Factors) Then
            Exit Sub
        End If

        Dim aValueList As New List(Of ASValue)

        For Each fac As Factor In m_Factors
            ' Each member is expected to have a DefaultValue. The collected values keep member
            ' order to match the composite type.
            aValueList.Add(fac.DefaultValue.Value)
        Next
        Me.DefaultValue = New FactorValuePair(Me, _
                           New CompositeValue(CType(DataType, CompositeType), aValueList))

    End Sub

End Class
