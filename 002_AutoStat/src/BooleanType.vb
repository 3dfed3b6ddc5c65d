Imports System.Xml

'Boolean values are used when a function needs some user input of TRUE or FALSE
'A checkbox or pair of radio buttons would be appropriate UI for controlling a boolean property in widget
Public Class BooleanType
    Inherits ASType

#Region " Properties "

    'Short descriptive text describing what the boolean value represents.
    'Ex: if the boolean is asking if a function is to be optimized, then the CheckBoxText may read "Optimize this function"
    Private m_CheckBoxText As String = String.Empty

    Public Property CheckBoxText() As String
        Get
            Return Me.m_CheckBoxText
        End Get
        Set(ByVal Value As String)
            Me.m_CheckBoxText = Value
        End Set
    End Property

#End Region

#Region " Constructor "

    Public Sub New()

    End Sub

    Public Sub New(ByVal theCheckBoxText As String)
        Me.m_CheckBoxText = theCheckBoxText
    End Sub

#End Region

#Region " Serialization "

    Public Overrides Function ReadXML(ByVal aNode As XmlNode) As Boolean
        Return ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode)
    End Function

    Public Overrides Function WriteXML(ByVal OutFile As XmlTextWriter) As Boolean
        Return ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, True)
    End Function

#End Region

#Region " Overrides"

    Public Overrides Function Add(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As ASValue
        Return Nothing
    End Function

    ''' <summary>
    ''' Orders True before False: equal flags give 0, a True first argument against False gives -1,
    ''' and otherwise the result is 1. If either argument is Nothing or not a BooleanValue, the cast
    ''' or property access throws, the error is reported and 1 is returned.
    ''' </summary>
    Public Overrides Function Compare(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As Integer

        Try
            Dim BoolVal1 As BooleanValue
            Dim BoolVal2 As BooleanValue
            BoolVal1 = Val1
            BoolVal2 = Val2
            If BoolVal1.Value = BoolVal2.Value Then Return 0
            If BoolVal1.Value = True Then Return -1
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, True, ASConst.MsgType.eERROR)
        End Try
        Return 1  'false is greater than true

    End Function

    Public Overrides Function GetValueType() As System.Type
        Return GetType(BooleanValue)
    End Function

    Public Overrides ReadOnly Property IsAddable() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function IsValidValue(ByVal Val As ASValue, Optional ByVal WarnIfFalse As Boolean = False) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Numeric text is rounded by CInt and is True unless it rounds to zero, so "0.4" gives False
    ''' while "0.6" or "-3" gives True. Other text is True only for "true" or "t" in any case;
    ''' everything else, including an empty string, gives False. A Nothing string or a number
    ''' outside Integer range throws inside the Try, is reported, and Nothing is returned;
    ''' WarnIfCantCreate is not consulted.
    ''' </summary>
    Public Overrides Function StringToValue(ByVal Val As String, Optional ByVal WarnIfCantCreate As Boolean = False) As ASValue
        Try
            If IsNumeric(Val) Then
                Dim theInteger As Integer
                theInteger = CInt(Val)
                If theInteger = 0 Then
                    Return New BooleanValue(Me, False)
                Else
                    Return New BooleanValue(Me, True)
                End If
            Else
                If Val.ToLower = "true" OrElse Val.ToLower = "t" Then
                    Return New BooleanValue(Me, True)
                Else
                    Return New BooleanValue(Me, False)
                End If
            End If
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, True, ASConst.MsgType.eERROR)
        End Try

        Return Nothing

    End Function
    Default Public Overrides ReadOnly Property EditorDataToASValue(ByVal theED As EditorData, ByVal theFactor As Factor) As ASValue
        Get
            ' Only the editor's BoolValue is used; theFactor is ignored.
            Return New BooleanValue(Me, theED.BoolValue)
        End Get
    End Property

    Public Overrides Function Subtract(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As ASValue
        Return Nothing
    End Function

    Public Overrides Function Valid() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property ValidEditorDataForType(ByVal theEditdata As EditorData) As Boolean
        Get
            ' Any editor data is accepted for this type.
            Return True
        End Get
    End Property

    Public Overrides Sub ClearAllRefs()

    End Sub

#End Region

End Class

'Boolean values hold values of True or False
Public Class BooleanValue
    Inherits ASValue

#Region " Properties "

    ''' <summary>
    ''' Assigning Nothing to a Boolean gives False, so a new value defaults to False.
    ''' </summary>
    Private m_Value As Boolean = Nothing
    Public Property Value() As Boolean
        Get
            Return Me.m_Value
        End Get
        Set(ByVal Value As Boolean)
            Me.m_Value = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return ToUserString()
    End Function

#End Region

#Region " Constructors "

    Public Sub New()
        ' A value made without a type gets its own fresh BooleanType with an empty caption.
        MyBase.New(New BooleanType)
    End Sub

    Public Sub New(ByVal theType As ASType, ByVal theVal As Boolean)
        MyBase.New(theType)
        Me.m_Value = theVal
    End Sub

#End Region

#Region " Overrides "

    ''' <summary>
    ''' Compares Value only, not the type, matching GetHashCode. A Nothing or non-boolean argument
    ''' gives False.
    ''' </summary>
    Public Overrides Function Equals(ByVal Obj As Object) As Boolean
        If Not TypeOf Obj Is BooleanValue Then Return False
        Try
            Return Me.Value.Equals(CType(Obj, BooleanValue).Value)
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, True, ASConst.MsgType.eERROR)
            Return False
        End Try
    End Function

    Public Overrides Function GetHashCode() As Int32
        Return Me.Value.GetHashCode
    End Function

#End Region

#Region " ASValue Abstract Functions "

    Public Overrides Function ReadXML(ByVal aNode As XmlNode) As Boolean
        Return ASEnvironment.XML.ReadASValueFromXML(Me, aNode)
    End Function

    Public Overrides Function WriteXML(ByVal OutFile As XmlTextWriter) As Boolean
        Return ASEnvironment.XML.WriteASValueToXML(Me, OutFile)
    End Function

    Public Overrides Function Interpolate(ByVal Val1 As ASValue, ByVal Val2 As ASValue, ByVal Ratio As Double) As ASValue
        Return Nothing
    End Function

    Public Overrides Function ToDoubleArray(ByVal theList As List(Of ASValue), ByVal IncrementHint As ASValue) As Double()
        Return Nothing
    End Function

    Public Overrides Function ToUserString(Optional ByVal Maxlen As Integer = 10000) As String
        ' Maxlen is ignored; Boolean.ToString gives "True" or "False" whatever the culture, so
        ' this matches ToString_enUS.
        Return Me.Value.ToString
    End Function

    Public Overrides Function ToString_enUS() As String
        Return Me.Value.ToString
    End Function

    Public Overrides Function Valid() As Boolean
        Return True
    End Function

    Public Overrides Function ValidateWithWarning() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property ASValueToEditorData() As EditorData
        Get
            ' Packs the flag into the editor's boolean slot, with the five text fields empty and
            ' the full name of BooleanType as the type tag.
            Return New EditorData(String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, Me.m_Value, GetType(BooleanType).ToString)
        End Get
    End Property

    Public Overrides Sub ClearAllRefs()
        ' Clears the type's references first, then drops it; afterwards the Type setter can no
        ' longer be used on this value, because it calls GetType on the dropped type.
        If Not IsNothing(Me.m_ASType) Then
            Me.m_ASType.ClearAllRefs()

            Me.m_ASType = Nothing
        End If
    End Sub

#End Region

End Class
