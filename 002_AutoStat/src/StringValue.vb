'---------------------------------------------------------
' Purpose: Defines a string value
'---------------------------------------------------------
Public Class StringValue
    Inherits ASValue

    ''' <summary>
    ''' Starts empty so ToUserString and GetHashCode work on a parameterless instance; the alternate
    ''' constructor may still store Nothing.
    ''' </summary>
    Private m_Value As String = String.Empty

    '----------------------------------------------------------
    ' Method: Standard constructor
    '----------------------------------------------------------
    Public Sub New()
        ' Each parameterless instance gets its own StringType.
        MyBase.New(New StringType)
    End Sub

    '----------------------------------------------------------
    ' Method: Alternate constructor
    '----------------------------------------------------------
    Public Sub New(ByVal theType As ASType, ByVal theVal As String)
        MyBase.New(theType)
        Me.m_Value = theVal
    End Sub

    '----------------------------------------------------------
    ' Purpose: Reads itself from an XMLNode object
    '----------------------------------------------------------
    Public Overrides Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean
        Return ASEnvironment.XML.ReadASValueFromXML(Me, aNode)
    End Function

    '----------------------------------------------------------
    ' Purpose: Writes itself with the XmlTextWriter object
    '----------------------------------------------------------
    Public Overrides Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
        Return ASEnvironment.XML.WriteASValueToXML(Me, OutFile)
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns the interpolated value from
    '          start to end (by the ratio specified)
    '----------------------------------------------------------
    Public Overrides Function Interpolate(ByVal Val1 As ASValue, ByVal Val2 As ASValue, ByVal Ratio As Double) As ASValue
        Return Nothing 'Not training a string
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns an array of doubles from the ASValue
    '----------------------------------------------------------
    Public Overrides Function ToDoubleArray(ByVal theList As System.Collections.Generic.List(Of AutoStat.ASValue), ByVal IncrementHint As AutoStat.ASValue) As Double()
        Return Nothing
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns a user-friendly string representation
    '          of this object
    '----------------------------------------------------------
    Public Overrides Function ToUserString(Optional ByVal Maxlen As Integer = 10000) As String
        ' The floor of 5 keeps Maxlen - 4 at 1 or more. A cut result is Maxlen - 1 long:
        ' "abcdefgh" with Maxlen 6 gives "ab...", and with Maxlen 2 gives "a...".
        If Maxlen < 5 Then Maxlen = 5
        If Value.Length > Maxlen Then
            Return Value.Substring(0, Maxlen - 4) & "..."
        Else
            Return Value
        End If
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns if the Value object is fully instantiated
    '----------------------------------------------------------
    Public Overrides Function Valid() As Boolean
        Return CType(Type, StringType).IsValidValue(Me, False)
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns if the Value object is fully instantiated
    '          with warning.
    '----------------------------------------------------------
    Public Overrides Function ValidateWithWarning() As Boolean
        Return CType(Type, StringType).IsValidValue(Me, True)
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns the EditorData for the string value.
    ' Notes  : Field1 holds the string, the other fields
    '          stay empty.
    '----------------------------------------------------------
    Public Overrides ReadOnly Property ASValueToEditorData() As EditorData
        Get
            Return New EditorData(Me.m_Value, _
                                 String.Empty, _
                                 String.Empty, _
                                 String.Empty, _
                                 String.Empty, _
                                 False, _
                                 GetType(AutoStat.StringType).ToString)
        End Get
    End Property


    '----------------------------------------------------------
    ' Purpose: Clears any object references
    '----------------------------------------------------------
    Public Overrides Sub ClearAllRefs()
        ' StringType.StringToValue passes the same type to every value it makes, so clearing here
        ' reaches a shared object.
        If Not IsNothing(m_ASType) Then
            m_ASType.ClearAllRefs()
            m_ASType = Nothing
        End If
    End Sub

    Public Property Value() As String
        Get
            Return m_Value
        End Get
        Set(ByVal value As String)
            m_Value = value
        End Set
    End Property

    '----------------------------------------------------------
    ' Purpose: These tweaks are to make .NET happy for containers
    '----------------------------------------------------------
    Public Overrides Function ToString() As String
        ' Full text, never truncated; ToUserString is the shortened form.
        Return Value
    End Function
    Public Overrides Function ToString_enUS() As String
        Return Value
    End Function
    Public Overrides Function Equals(ByVal Obj As Object) As Boolean
        If Not TypeOf Obj Is StringValue Then Return False
        Try
            ' Ordinal and case-sensitive. An Obj that is not a StringValue, or is Nothing, returns
            ' False.
            Return Me.Value.Equals((CType(Obj, StringValue).Value))
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, True, ASConst.MsgType.eERROR)
        End Try
        Return False
    End Function
    Public Overrides Function GetHashCode() As Integer
        ' Matches Equals: both use the exact text, so equal values hash alike.
        Return Me.Value.GetHashCode
    End Function
End Class
