' Holds the result of examining one path for a compare: the path given at construction, which
' cannot be changed, plus a compare type, file name and error message that callers set afterwards.
Namespace ZalvaNexAP.Applications.Compare
Public Class ACPathCompareInfo
    Private MyPath As String
    ''' <summary>
    ''' Type starts as UnDefined, and the two strings start empty rather than Nothing.
    ''' </summary>
    Private MyType As CompareType = CompareType.UnDefined
    Private MyFileName As String = String.Empty
    Private MyErrorMsg As String = String.Empty

    Public Sub New(ByVal thePath As String)
        MyPath = thePath
    End Sub

    Public ReadOnly Property Path() As String
        Get
            Return MyPath
        End Get
    End Property

    Public Property Type() As CompareType
        Get
            Return MyType
        End Get
        Set(ByVal Value As CompareType)
            MyType = Value
        End Set
    End Property

    Public Property FileName() As String
        Get
            Return MyFileName
        End Get
        Set(ByVal Value As String)
            MyFileName = Value
        End Set
    End Property

    Public Property ErrorMsg() As String
        Get
            Return MyErrorMsg
        End Get
        Set(ByVal Value As String)
            MyErrorMsg = Value
        End Set
    End Property
End Class
End Namespace
