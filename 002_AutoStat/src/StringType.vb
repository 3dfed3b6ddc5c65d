'---------------------------------------------------------
' Purpose: Defines the behavior of a string value
'---------------------------------------------------------
Public Class StringType
    Inherits ASType

    Protected m_ErrorText As String

    ''' <summary>
    ''' ErrorText starts empty rather than Nothing.
    ''' </summary>
    Sub New()
        m_ErrorText = String.Empty
    End Sub

    '----------------------------------------------------------
    ' Purpose: Reads itself from an XMLNode object
    '----------------------------------------------------------
    Public Overrides Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean
        Return ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode)
    End Function

    '----------------------------------------------------------
    ' Purpose: Writes itself with the XmlTextWriter object
    '----------------------------------------------------------
    Public Overrides Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
        Return ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, True)
    End Function

    '----------------------------------------------------------
    ' Purpose: A default for adding two values together...
    '          ie. in oldPartitions, we do not define adding
    '          two strings together.  We just take the last
    '          one.
    '----------------------------------------------------------
    Public Overrides Function Add(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As ASValue
        ' No string sum is defined; IsAddable returns False to match, and Subtract likewise
        ' returns Nothing.
        Return Nothing
    End Function

    '----------------------------------------------------------
    ' Purpose: Compares two string values
    '----------------------------------------------------------
    Public Overrides Function [Compare](ByVal Val1 As ASValue, ByVal Val2 As ASValue) As Integer
        Try
            ' Ignores case in the current culture, so "abc" and "ABC" compare as 0, while
            ' StringValue.Equals is case-sensitive and calls them different.
            Return String.Compare(CType(Val1, StringValue).Value, CType(Val2, StringValue).Value, True)
        Catch ex As Exception
            ' A non-StringValue or Nothing argument lands here; after the error is raised the
            ' result is 1.
            ASConst.Messages.RaiseOnError_Exception(ex, True, ASConst.MsgType.eERROR)
        End Try
        Return 1 'Default to greater than
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns the Type of Value that this class can
    '          instantiate.
    '----------------------------------------------------------
    Public Overrides Function GetValueType() As System.Type
        Return GetType(StringValue)
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns whether this type allows addition or not.
    '----------------------------------------------------------
    Public Overrides ReadOnly Property IsAddable() As Boolean
        Get
            Return False 'Cannot add strings
        End Get
    End Property


    '----------------------------------------------------------
    ' Purpose: Inputs a string value and returns the ASValue
    '          that it represents.
    '----------------------------------------------------------
    Public Overrides Function [StringToValue](ByVal Val As String, Optional ByVal WarnIfCantCreate As Boolean = False) As ASValue
        ' Any text is accepted, including an empty string, so this never returns Nothing.
        Return New StringValue(Me, Val)
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns the ASValue that these two datum points
    '          were trying to represent.
    '----------------------------------------------------------
    Default Public Overrides ReadOnly Property EditorDataToASValue(ByVal theED As EditorData, ByVal theFactor As Factor) As ASValue
        Get
            ' Only the first EditorData field holds the string.
            Return StringToValue(theED.Value1, False)
        End Get

    End Property

    '----------------------------------------------------------
    ' Purpose: A default for subtracting two values...
    '          ie. in oldPartitions, we do not define subtracting
    '          two strings.
    '----------------------------------------------------------
    Public Overrides Function Subtract(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As ASValue
        Return Nothing
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns if the Value object is fully instantiated
    '----------------------------------------------------------
    Public Overrides Function Valid() As Boolean
        Return True 'Can never be not valid if not instantiated
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns if the Value object is fully instantiated
    '----------------------------------------------------------
    Public Overrides Function IsValidValue(ByVal Val As ASValue, Optional ByVal WarnIfFalse As Boolean = False) As Boolean
        ' Every string value passes, so Valid on a StringValue is always True.
        Return True 'Can never be not valid if not instantiated
    End Function

    '----------------------------------------------------------
    ' Purpose: Used for comparing valid editordata to
    '          the current ASType.
    '----------------------------------------------------------
    Public Overrides ReadOnly Property ValidEditorDataForType(ByVal theEditdata As EditorData) As Boolean
        Get
            Return True
        End Get
    End Property


    '----------------------------------------------------------
    ' Purpose: Clears any object references
    '----------------------------------------------------------
    Public Overrides Sub ClearAllRefs()

    End Sub

    '----------------------------------------------------------
    ' Purpose: Exposes Error Text
    '----------------------------------------------------------
    Public Property ErrorText() As String
        Get
            Return m_ErrorText
        End Get
        Set(ByVal value As String)
            m_ErrorText = value
        End Set
    End Property
End Class
