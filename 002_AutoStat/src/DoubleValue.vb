' Wraps one Double together with the ASType that governs it, usually a DoubleType. Validation
' forwards to that type's IsValidValue. Equality uses the tolerant DoubleEquals comparison, which
' is why every instance hashes alike. It also supplies linear interpolation, text for the user,
' en-US text and editor data, and turns a list of values into a plain Double array.
Option Strict On

Imports System.Xml
Public Class DoubleValue
    Inherits ASValue
    Private m_Value As Double = 0.0

    Public Sub New()
        MyBase.New(New DoubleType)
    End Sub

    Public Sub New(ByVal theType As ASType, ByVal theVal As Double)
        MyBase.New(theType)
        m_Value = theVal
    End Sub

    Public Overrides Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean
        Return ASEnvironment.XML.ReadASValueFromXML(Me, aNode)
    End Function

    Public Overrides Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
        Return ASEnvironment.XML.WriteASValueToXML(Me, OutFile)
    End Function

    ''' <summary>
    ''' Ratio 0 returns Val1's number and 1 returns Val2's, while 0.5 between 4 and 8 gives 6. The
    ''' result uses Val1's type, not this instance's, and no validity check is made. A
    ''' non-DoubleValue argument is reported and Nothing is returned.
    ''' </summary>
    Public Overrides Function Interpolate(ByVal Val1 As ASValue, ByVal Val2 As ASValue, ByVal Ratio As Double) As ASValue
        Try

            Dim Val As Double = CType(Val1, DoubleValue).Value * (1.0 - Ratio) + CType(Val2, DoubleValue).Value * Ratio

            Return New DoubleValue(Val1.Type, Val)

        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, True, ASConst.MsgType.eERROR)
        End Try

        Return Nothing

    End Function


    ''' <summary>
    ''' Values of opposite sign count as equal only when both are within 1e-12 of zero. When both
    ''' exceed 1, the difference is taken relative to the smaller, so 1E15 and 1E15 + 0.5 differ
    ''' relatively by 5E-16 and are equal. Otherwise the 1e-12 tolerance is absolute.
    ''' </summary>
    Public Shared Function DoubleEquals(ByVal Val1 As Double, ByVal Val2 As Double) As Boolean
        If Val1 = Val2 Then Return True
        If Val1 * Val2 < 0 Then
            Return (Math.Abs(Val1) < 0.000000000001 And Math.Abs(Val2) < 0.000000000001)
        ElseIf Val1 > 1.0 AndAlso Val2 > 1.0 Then
            Return (Math.Abs(Val1 - Val2) / Math.Min(Val1, Val2)) < 0.000000000001
        Else
            Return Math.Abs(Val1 - Val2) < 0.000000000001
        End If
    End Function

    ''' <summary>
    ''' An empty or missing list gives Nothing, and DirectCast throws if any item is not a
    ''' DoubleValue.
    ''' </summary>
    Public Overrides Function ToDoubleArray(ByVal theList As System.Collections.Generic.List(Of ASValue), ByVal IncrementHint As ASValue) As Double()

        If IsNothing(theList) OrElse theList.Count = 0 Then Return Nothing
        Dim DoubleArray(theList.Count - 1) As Double
        Dim i As Integer = 0
        Dim DV As DoubleValue
        For Each asv As ASValue In theList
            DV = DirectCast(asv, DoubleValue)
            DoubleArray(i) = DV.Value
            i += 1
        Next
        Return DoubleArray

    End Function


    Public Overrides Function ToUserString(Optional ByVal Maxlen As Integer = 10000) As String
        Return m_Value.ToString
    End Function


    Public Overrides Function Valid() As Boolean
        Return CType(Type, DoubleType).IsValidValue(Me)
    End Function

    Public Overrides Function ValidateWithWarning() As Boolean
        Return CType(Type, DoubleType).IsValidValue(Me, True)
    End Function

    Public Overrides ReadOnly Property ASValueToEditorData() As EditorData
        Get
            ' The number goes in the first editor field, which DoubleType.EditorDataToASValue
            ' reads back.
            Return New EditorData(m_Value.ToString, String.Empty, String.Empty,
                                  String.Empty, String.Empty, False,
                                  GetType(DoubleType).ToString)

        End Get
    End Property

    Public Overrides Sub ClearAllRefs()
        If Not IsNothing(m_ASType) Then
            m_ASType.ClearAllRefs()
            m_ASType = Nothing
        End If
    End Sub

    Public Property Value() As Double
        Get
            Return m_Value
        End Get
        Set(ByVal theValue As Double)
            m_Value = theValue
        End Set
    End Property

    Public Overloads Overrides Function ToString() As String
        Return m_Value.ToString()
    End Function

    Public Overrides Function ToString_enUS() As String
        Return m_Value.ToString(ASEnvironment.EnUSCI.NumberFormat)
    End Function


    Public Overrides Function GetHashCode() As Integer
        ' Equals uses a tolerance, so every value shares one hash code.
        Return 0
    End Function


    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim theValue As DoubleValue = TryCast(obj, DoubleValue)
        If IsNothing(theValue) Then Return False
        Return DoubleEquals(Value, theValue.Value)
    End Function

End Class
