Imports System.Xml

Public MustInherit Class ASType

#Region " Abstract Functions - your class MUST override these or it won't compile "

    MustOverride Function WriteXML(ByVal OutFile As XmlTextWriter) As Boolean
    MustOverride Function ReadXML(ByVal aNode As XmlNode) As Boolean
    MustOverride ReadOnly Property IsAddable() As Boolean
    MustOverride Function Add(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As ASValue
    MustOverride Function Subtract(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As ASValue
    MustOverride Function Compare(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As Integer
    MustOverride Function StringToValue(ByVal Val As String, Optional ByVal WarnIfCantCreate As Boolean = False) As ASValue
    MustOverride Function GetValueType() As System.Type
    MustOverride Function Valid() As Boolean
    MustOverride Function IsValidValue(ByVal Val As ASValue, Optional ByVal WarnIfFalse As Boolean = False) As Boolean
    MustOverride Sub ClearAllRefs()

#End Region

#Region " Virtual Functions - if your class needs to override, go nuts "

    ''' <summary>
    ''' For addable types, this is True only when Val lies strictly between the two ends in either
    ''' order, as judged by Compare, and the endpoints are excluded. With integers, First=1, Last=5,
    ''' Val=3 passes the forward test and gives True. With Val=5, Compare(5,5)=0 sends it to the
    ''' reverse test, which returns False. With First=5, Last=1, Val=3, the forward test fails but
    ''' neither reverse test trips, so the result is True.
    ''' </summary>
    Public Overridable Function Between(ByVal Val As ASValue, ByVal FirstVal As ASValue, ByVal LastVal As ASValue) As Boolean

        If IsAddable = True Then
            If Compare(FirstVal, Val) >= 0 OrElse Compare(Val, LastVal) >= 0 Then
                If Compare(LastVal, Val) >= 0 OrElse Compare(Val, FirstVal) >= 0 Then Return False
            End If
            Return True
        End If

        Return False

    End Function

    Public Overridable Function ToDoubleArray(ByVal theList As List(Of ASValue), ByVal IncrementHint As ASValue) As Double()

        If Me.IsAddable AndAlso theList.Count > 0 Then
            Return theList(0).ToDoubleArray(theList, IncrementHint)
        Else
            Return Nothing
        End If

    End Function

    Public Overridable Function Interpolate(ByVal Val1 As ASValue, ByVal Val2 As ASValue, ByVal Ratio As Double) As ASValue

        If Me.IsAddable Then
            Return Val1.Interpolate(Val1, Val2, Ratio)
        Else
            Return Nothing
        End If

    End Function

    Public Overridable Function ToUserString(ByVal Val As ASValue, Optional ByVal Maxlen As Integer = 10000) As String
        Return Val.ToUserString(Maxlen)
    End Function

    ''' <summary>
    ''' As the Default property, this lets an instance be indexed with an EditorData and a Factor;
    ''' the base gives Nothing, so types that build values from the editor override it.
    ''' </summary>
    Default Public Overridable ReadOnly Property EditorDataToASValue(ByVal theED As EditorData, ByVal theFactor As Factor) As ASValue
        Get
            Return Nothing
        End Get
    End Property

#End Region

    Public Overrides Function ToString() As String
        Return ASEnvironment.GetClassName(Me, False)
    End Function

    Public Overridable ReadOnly Property ValidEditorDataForType(ByVal theEditData As EditorData) As Boolean
        Get
            Return False
        End Get
    End Property

End Class
