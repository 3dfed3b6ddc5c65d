' Supplies a do-nothing type that satisfies ASType: it is not addable, rejects every value as
' invalid and parses nothing. Its XML read and write report success without touching the node or
' writer.
Imports System.Xml

Public Class ASTypeDefault
    Inherits ASType

    Public Overrides Function Add(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As ASValue
        Return Nothing
    End Function

    Public Overrides Function Compare(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As Integer
        ' Every pair counts as equal; with IsAddable False, the inherited Between still returns
        ' False.
        Return 0
    End Function

    Public Overrides Function GetValueType() As System.Type
        ' Returns the runtime type of this object, not of any ASValue class.
        Return Me.GetType
    End Function

    Public Overrides ReadOnly Property IsAddable() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function IsValidValue(ByVal Val As ASValue, Optional ByVal WarnIfFalse As Boolean = False) As Boolean
        Return False
    End Function

    Public Overrides Function ReadXML(ByVal aNode As XmlNode) As Boolean
        Return True
    End Function

    Public Overrides Function StringToValue(ByVal Val As String, Optional ByVal WarnIfCantCreate As Boolean = False) As ASValue
        Return Nothing
    End Function

    Public Overrides Function Subtract(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As ASValue
        Return Nothing
    End Function

    Public Overrides Function Valid() As Boolean
        Return True
    End Function

    Public Overrides Function WriteXML(ByVal OutFile As XmlTextWriter) As Boolean
        Return True
    End Function

    Public Overrides Sub ClearAllRefs()
    End Sub

End Class
