Option Explicit On
Option Strict On

Imports System.Xml

Public Class IntegerValue
    Inherits ASValue

    Private m_Value As Integer = 0

    Public Sub New()
        ' Creates its own IntegerType with no minimum or maximum set.
        MyBase.New(New IntegerType)
    End Sub

    Public Sub New(ByVal theType As ASType, ByVal theVal As Integer)
        MyBase.New(theType)
        m_Value = theVal
    End Sub

    Public Overrides Function ReadXML(ByVal aNode As XmlNode) As Boolean
        Return ASEnvironment.XML.ReadASValueFromXML(Me, aNode)
    End Function

    Public Overrides Function WriteXML(ByVal OutFile As Xml.XmlTextWriter) As Boolean
        Return ASEnvironment.XML.WriteASValueToXML(Me, OutFile)
    End Function

    Public Overrides Function Interpolate(ByVal Val1 As ASValue,
                                     ByVal Val2 As ASValue,
                                     ByVal Ratio As Double) As ASValue
        Try
            Dim nVal1 As Integer = CType(Val1, IntegerValue).Value
            Dim nVal2 As Integer = CType(Val2, IntegerValue).Value
            ' Weighted mean rounded by Math.Round's default round-half-to-even rule: values 1 and
            ' 4 at Ratio 0.5 give 2.5, which rounds to 2. Ratio is not clamped, and the result
            ' takes this value's type without a range check.
            Return New IntegerValue(Me.Type, CInt(System.Math.Round((1 - Ratio) * nVal1 + Ratio * nVal2)))
        Catch ex As Exception
            Messages.RaiseOnError_Exception(ex, True)
        End Try
        Return Nothing
    End Function

    Public Overrides Function ToDoubleArray(ByVal theList As System.Collections.Generic.List(Of ASValue),
                                            ByVal IncrementHint As ASValue) As Double()
        ' Nothing or an empty list gives Nothing rather than an empty array.
        If IsNothing(theList) OrElse theList.Count = 0 Then
            Return Nothing
        End If
        ' VB array bounds are upper indexes, so Count - 1 gives exactly Count slots.
        Dim dTmp(theList.Count - 1) As Double

        Dim i As Integer = 0
        ' The loop casts each item to IntegerValue. Any other ASValue in the list throws, because
        ' there is no Catch here.
        For Each anASV As IntegerValue In theList
            dTmp(i) = anASV.Value
            i += 1
        Next
        Return dTmp
    End Function

    Public Overrides Function ToUserString(Optional ByVal Maxlen As Integer = 10000) As String
        Return Value.ToString
    End Function

    Public Overrides Function Valid() As Boolean
        Return CType(Me.Type, IntegerType).IsValidValue(Me)
    End Function

    Public Overrides Function ValidateWithWarning() As Boolean
        Return CType(Me.Type, IntegerType).IsValidValue(Me, True)
    End Function

    Public Overrides ReadOnly Property ASValueToEditorData As EditorData
        Get
            Dim mytype As IntegerType = CType(Me.Type, IntegerType)
            ' Infinity is shown to the editor as the word Infinite, which
            ' IntegerType.StringToValue maps back to the same number. Default gets no such word
            ' here and is shown as its number.
            If mytype.AllowInfinity AndAlso Me.m_Value = mytype.Infinity Then
                Return New EditorData("Infinite", String.Empty, String.Empty, String.Empty, String.Empty, False, GetType(IntegerType).ToString)
            End If
            Return New EditorData(m_Value.ToString, String.Empty, String.Empty, String.Empty, String.Empty, False, GetType(IntegerType).ToString)
        End Get
    End Property

    Public Overrides Sub ClearAllRefs()
        ' This also clears the type. For an IntegerType that call does nothing, so only the
        ' reference is dropped.
        If Not IsNothing(m_ASType) Then
            m_ASType.ClearAllRefs()
            m_ASType = Nothing
        End If
    End Sub

    Public Property Value() As Integer
        Get
            Return m_Value
        End Get
        Set(ByVal value As Integer)
            m_Value = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return Value.ToString
    End Function

    Public Overrides Function ToString_enUS() As String
        ' Uses the US English number format so the text does not depend on the current culture,
        ' unlike ToString.
        Return Value.ToString(ASEnvironment.EnUSCI.NumberFormat)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' The integer itself serves as the hash, which matches Equals comparing only Value.
        Return Value
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Two values from different IntegerTypes with the same number count as equal.
        Dim theCast As IntegerValue = TryCast(obj, IntegerValue)
        If Not IsNothing(theCast) Then
            Return Value = theCast.Value
        End If
        Return False
    End Function

End Class
