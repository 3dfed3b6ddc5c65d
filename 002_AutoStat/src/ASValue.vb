' Base for all value objects: each value keeps the ASType that describes it, set in the
' constructor. Subclasses supply XML persistence, display strings, numeric conversion,
' interpolation and validation. ToString shows the same text as ToUserString with its default
' length limit.
Imports System.Xml

Public MustInherit Class ASValue

#Region " Protected members "
    Protected m_ASType As ASType
#End Region

#Region " Public members "

    MustOverride Function WriteXML(ByVal OutFile As XmlTextWriter) As Boolean
    MustOverride Function ReadXML(ByVal aNode As XmlNode) As Boolean
    MustOverride Function ToUserString(Optional ByVal Maxlen As Integer = 10000) As String
    MustOverride Function ToDoubleArray(ByVal theList As List(Of ASValue), ByVal IncrementHint As ASValue) As Double()
    MustOverride Function Interpolate(ByVal Val1 As ASValue, ByVal Val2 As ASValue, ByVal Ratio As Double) As ASValue
    MustOverride Function ToString_enUS() As String
    MustOverride Function Valid() As Boolean
    MustOverride Function ValidateWithWarning() As Boolean
    MustOverride Sub ClearAllRefs()
#End Region

#Region " Constructor "
    Public Sub New(ByVal theType As ASType)
        Me.m_ASType = theType
    End Sub
#End Region

#Region " Properties "

    Public Overrides Function ToString() As String
        Return ToUserString()
    End Function

    <SkipXMLReadWrite()> Public Property Type() As ASType
        Get
            Return Me.m_ASType
        End Get
        Set(ByVal Value As ASType)
            ' A new type is accepted only if it is the same runtime class as the current one;
            ' otherwise the assignment is dropped silently. Both the current and the new type must
            ' be non-Nothing, because GetType is called on each.
            If Value.GetType Is Me.m_ASType.GetType Then
                Me.m_ASType = Value
            End If
        End Set
    End Property

    Public Overridable ReadOnly Property ASValueToEditorData() As EditorData
        Get
            Return Nothing
        End Get
    End Property

#End Region

End Class
