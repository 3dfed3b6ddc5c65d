' Holds one EnumEntry together with the EnumType it belongs to, as an ASValue. WriteXML writes the
' entry and then the whole type inside the value's element. ReadXML finds both again by node names
' built from their .NET type names. A missing type node makes reading fail, but a missing entry
' node does not. Validity is decided by the type's IsValidValue, and equality and hashing are
' passed on to the entry.
Option Explicit On
Option Strict On

Imports System.Xml

Public Class EnumValue
    Inherits ASValue

    Private m_Value As EnumEntry = Nothing

    Public Sub New()
        ' Starts with a fresh, empty EnumType, which ReadXML can then fill from the serialized
        ' type node.
        MyBase.New(New EnumType)
    End Sub

    Public Sub New(ByVal theType As ASType, ByVal theVal As EnumEntry)
        MyBase.New(theType)
        m_Value = theVal
    End Sub

    Public Overrides Function ReadXML(ByVal aNode As XmlNode) As Boolean
        Dim success As Boolean = True
        Try
            If Not ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode) Then
                Return False
            End If
            ' The entry node is looked up by the full .NET type name of EnumEntry.
            Dim vNode As XmlNode = aNode.SelectSingleNode(GetType(EnumEntry).ToString)
            If Not IsNothing(vNode) Then
                m_Value = New EnumEntry
                success = m_Value.ReadXML(vNode)
            End If
            ' The node name is the runtime type's full name. If this node is absent the read
            ' returns False even when the entry loaded.
            Dim tNode As XmlNode = aNode.SelectSingleNode(Me.Type.GetType.ToString)
            If Not IsNothing(tNode) Then
                ' The type read runs before AndAlso is evaluated, so it always happens, and an
                ' earlier entry failure is still kept in the result.
                success = Me.Type.ReadXML(tNode) AndAlso success
            Else
                Return False
            End If
        Catch ex As Exception
            Messages.RaiseOnError_Exception(ex)
            Return False
        End Try
        Return success
    End Function

    Public Overrides Function WriteXML(ByVal OutFile As Xml.XmlTextWriter) As Boolean
        Dim success As Boolean = True
        Try
            If Not ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, False) Then
                Return False
            End If
            If Not IsNothing(m_Value) Then
                m_Value.WriteXML(OutFile)
            End If
            ' The full type is written with every value, so each serialized value carries its own
            ' list of allowed entries.
            success = Me.Type.WriteXML(OutFile)
            ' Closes the element that WritePropertiesToXML left open.
            OutFile.WriteEndElement()
        Catch ex As Exception
            Messages.RaiseOnError_Exception(ex)
            Return False
        End Try
        Return success
    End Function

    Public Overrides Function Interpolate(ByVal Val1 As ASValue,
                                ByVal Val2 As ASValue,
                                ByVal Ratio As Double) As ASValue
        Return Nothing
    End Function

    Public Overrides Function ToDoubleArray(ByVal theList As System.Collections.Generic.List(Of ASValue),
                                            ByVal IncrementHint As ASValue) As Double()
        Return Nothing
    End Function

    Public Overrides Function ToUserString(Optional ByVal Maxlen As Integer = 10000) As String
        Return ToString()
    End Function

    Public Overrides Function Valid() As Boolean
        ' The cast to EnumType throws if the value was built with another ASType.
        Return CType(Me.Type, EnumType).IsValidValue(Me)
    End Function

    Public Overrides Function ValidateWithWarning() As Boolean
        Return CType(Me.Type, EnumType).IsValidValue(Me, True)
    End Function

    Public Overrides ReadOnly Property ASValueToEditorData As EditorData
        Get
            ' The editor gets only the entry's text in Value1. EnumType.EditorDataToASValue turns
            ' that text back into a value through GetEnumEntry.
            Return New EditorData(Me.ToString, String.Empty, String.Empty, String.Empty, String.Empty, False, GetType(EnumType).ToString)
        End Get
    End Property

    Public Overrides Sub ClearAllRefs()
        ' This also clears the type's entry list, so any other value that holds the same EnumType
        ' loses its allowed entries.
        If Not IsNothing(m_ASType) Then
            m_ASType.ClearAllRefs()
            m_ASType = Nothing
        End If
        m_Value = Nothing
    End Sub

    <SkipXMLReadWrite()>
    Public Property Value() As EnumEntry
        Get
            Return m_Value
        End Get
        Set(ByVal Value As EnumEntry)
            m_Value = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        If Not IsNothing(m_Value) Then
            Return m_Value.ToString
        End If
        Return String.Empty
    End Function

    Public Overrides Function ToString_enUS() As String
        If Not IsNothing(m_Value) Then
            Return m_Value.ToString
        End If
        Return String.Empty
    End Function

    Public Overrides Function Equals(ByVal Obj As Object) As Boolean
        If Not TypeOf Obj Is EnumValue Then Return False
        Try
            ' A non-EnumValue argument, or Nothing, gives False. An unset entry raises an
            ' exception, which is reported and turned into False.
            Return Me.Value.Equals(DirectCast(Obj, EnumValue).Value)
        Catch ex As Exception
            Messages.RaiseOnError_Exception(ex, True)
        End Try
        Return False
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' The hash follows the entry, which keeps it consistent with Equals. A value with no entry
        ' throws here.
        Return Me.Value.GetHashCode
    End Function
End Class
