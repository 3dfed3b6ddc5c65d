Option Explicit On
Option Strict On


Imports System.Xml
Imports System.Text

Public Class DistributionValue
    Inherits ASValue


    Private _Type As Integer
    Private _Unit As Integer
    ''' <summary>
    ''' NaN marks a parameter that was never given. The string constructor leaves non-numeric
    ''' arguments at NaN, and the text and editor forms show NaN as "0.0" or as an empty field.
    ''' </summary>
    Private m_Params() As Double = {Double.NaN, Double.NaN, Double.NaN}

    Public Sub New()
        MyBase.New(New DistributionType)
    End Sub

    ''' <summary>
    ''' Takes the integer type code and unit code as given, with no check against distType;
    ''' Interpolate builds its result through this constructor.
    ''' </summary>
    Public Sub New(ByVal distType As DistributionType, ByVal thisType As Integer, ByVal unit As Integer, ByVal Arg1 As Double, ByVal Arg2 As Double, ByVal Arg3 As Double)
        MyBase.New(distType)
        _Type = thisType
        _Unit = unit
        m_Params(0) = Arg1
        m_Params(1) = Arg2
        m_Params(2) = Arg3

    End Sub

    ''' <summary>
    ''' Builds a value from editor-style text. The type name is mapped to its code, and the unit
    ''' text is mapped to a legacy code only for time-unit types, so Unit otherwise stays 0. An
    ''' argument that is empty or not numeric leaves its parameter NaN.
    ''' </summary>
    Public Sub New(theDistType As DistributionType, ByVal theType As String, ByVal Arg1 As String, ByVal Arg2 As String, ByVal Arg3 As String, ByVal theUnits As String)
        MyBase.New(theDistType)
        _Type = DistributionType.GetDistType(theType)
        If theDistType.HasTimeUnits Then _Unit = ASConst.TimeUnits.MapToLegacyCode(theUnits)
        If Arg1 <> String.Empty AndAlso IsNumeric(Arg1) Then m_Params(0) = CDbl(Arg1)
        If Arg2 <> String.Empty AndAlso IsNumeric(Arg2) Then m_Params(1) = CDbl(Arg2)
        If Arg3 <> String.Empty AndAlso IsNumeric(Arg3) Then m_Params(2) = CDbl(Arg3)


    End Sub

    Public Property DistType() As Integer
        Get
            Return _Type
        End Get
        Set(ByVal Value As Integer)
            _Type = value
        End Set
    End Property

    Public Property Unit() As Integer
        Get
            Return _Unit
        End Get
        Set(ByVal Value As Integer)
            _Unit = Value
        End Set
    End Property

    Public Property Param1() As Double

        Get
            Return m_Params(0)
        End Get
        Set(ByVal value As Double)
            m_Params(0) = value
        End Set
    End Property


    Public Property Param2() As Double

        Get
            Return m_Params(1)
        End Get
        Set(ByVal value As Double)
            m_Params(1) = value
        End Set
    End Property

    Public Property Param3() As Double

        Get
            Return m_Params(2)
        End Get
        Set(ByVal value As Double)
            m_Params(2) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the backing array itself, so writing into it changes Param1 to Param3 of this value.
    ''' </summary>
    Public ReadOnly Property AllParms As Double()
        Get
            Return m_Params
        End Get
    End Property

    ''' <summary>
    ''' Culture-dependent text of all three parameters, each followed by the unit abbreviation, then
    ''' the type name; NaN parameters print as "0.0" even when the code does not use them.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return IIf(Not Double.IsNaN(Param1), Param1, "0.0").ToString & " " & Units.ToAbrev(Unit) & " " & _
               IIf(Not Double.IsNaN(Param2), Param2, "0.0").ToString & " " & Units.ToAbrev(Unit) & " " & _
               IIf(Not Double.IsNaN(Param3), Param3, "0.0").ToString & " " & Units.ToAbrev(Unit) & " " & _
               DistributionType.GetDistTypeName(_Type)
    End Function

    ''' <summary>
    ''' Same layout as ToString, but numbers use en-US formatting, so a Param1 of 2.5 is written
    ''' "2.5" whatever the current culture.
    ''' </summary>
    Public Overrides Function ToString_enUS() As String
        Dim sb As New StringBuilder
        If Not Double.IsNaN(Param1) Then
            sb.Append(Param1.ToString(ASEnvironment.EnUSCI.NumberFormat))
        Else
            sb.Append("0.0")
        End If
        sb.Append(" " & Units.ToAbrev(Unit) & " ")

        If Not Double.IsNaN(Param2) Then
            sb.Append(Param2.ToString(ASEnvironment.EnUSCI.NumberFormat))
        Else
            sb.Append("0.0")
        End If
        sb.Append(" " & Units.ToAbrev(Unit) & " ")

        If Not Double.IsNaN(Param3) Then
            sb.Append(Param3.ToString(ASEnvironment.EnUSCI.NumberFormat))
        Else
            sb.Append("0.0")
        End If

        sb.Append(" " & Units.ToAbrev(Unit) & " ")
        sb.Append(DistributionType.GetDistTypeName(_Type))

        Return sb.ToString

    End Function

    Public Shared Function FromString(ByVal strDV As String) As DistributionValue
        Return Nothing
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Only the parameters the type code uses enter the sum, matching Equals, so unused or NaN
        ' slots don't change the hash. Example: code 2 using two parameters 1 and 0.5 with unit 3
        ' gives 2 + 10 + 500 + 50 + 3 = 565.
        Dim num As Integer = DistributionType.GetNumParameters(_Type)
        Dim sum As Double = CType(_Type, Double)
        If num >= 1 Then sum += 10.0 * Param1
        If num >= 2 Then sum += 1000.0 * Param2
        If num >= 3 Then sum += 100000.0 * Param3
        sum += 50.0 + Unit
        Return sum.GetHashCode
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim theDV As DistributionValue

        theDV = TryCast(obj, DistributionValue)
        If theDV Is Nothing Then Return False
        ' The ASType objects must match first. Then the integer code, the unit and only the first
        ' nParms parameters are compared, so differences in unused slots are ignored.
        If Not Me.Type.Equals(theDV.Type) Then Return False
        Dim nParms As Integer = DistributionType.GetNumParameters(_Type)

        If _Type <> theDV.DistType OrElse Me.Unit <> theDV.Unit OrElse _
           (nParms > 0 AndAlso Me.Param1 <> theDV.Param1) OrElse _
           (nParms > 1 AndAlso Me.Param2 <> theDV.Param2) OrElse _
           (nParms > 2 AndAlso Me.Param3 <> theDV.Param3) Then Return False


        Return True

    End Function

    Public Overloads Overrides Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean
        Return ASEnvironment.XML.ReadASValueFromXML(Me, aNode)
    End Function

    Public Overloads Overrides Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
        Return ASEnvironment.XML.WriteASValueToXML(Me, OutFile)
    End Function

    ''' <summary>
    ''' Blends each parameter linearly: Ratio 0 gives Val1's parameters and 1 gives Val2's, while
    ''' 0.25 between 2 and 6 gives 0.75*2 + 0.25*6 = 3. Returns Nothing if either input is not a
    ''' DistributionValue or if their codes or units differ. The result takes this instance's
    ''' DistributionType, and all three slots are blended, so NaN in either input stays NaN.
    ''' </summary>
    Public Overrides Function Interpolate(ByVal Val1 As ASValue, ByVal Val2 As ASValue, ByVal Ratio As Double) As ASValue
        Dim DistTypeOut As DistributionType
        Dim Param1Out As Double
        Dim Param2Out As Double
        Dim Param3Out As Double

        Dim DV1 As DistributionValue
        Dim DV2 As DistributionValue


        DV1 = TryCast(Val1, DistributionValue)
        DV2 = TryCast(Val2, DistributionValue)
        If DV1 Is Nothing OrElse DV2 Is Nothing Then Return Nothing

        DistTypeOut = CType(Type, DistributionType)
        If (DV1.DistType <> DV2.DistType) OrElse (DV1.Unit <> DV2.Unit) Then Return Nothing
        Param1Out = (1.0 - Ratio) * DV1.Param1 + Ratio * DV2.Param1
        Param2Out = (1.0 - Ratio) * DV1.Param2 + Ratio * DV2.Param2
        Param3Out = (1.0 - Ratio) * DV1.Param3 + Ratio * DV2.Param3
        Return New DistributionValue(DistTypeOut, DV1.DistType, DV1.Unit, Param1Out, Param2Out, Param3Out)

    End Function

    ''' <summary>
    ''' Produces one number per list item: the parameter that varies across the list, or Param1 when
    ''' none varies. Returns Nothing for an empty list, for mixed codes or units, for a code with no
    ''' parameters (judged by this instance's code), or when more than one parameter varies.
    ''' Example: three items with Param1 5, 10 and 15 and equal Param2 give {5, 10, 15}.
    ''' </summary>
    Public Overrides Function ToDoubleArray(ByVal theList As System.Collections.Generic.List(Of ASValue), ByVal IncrementHint As ASValue) As Double()

        If IsNothing(theList) OrElse theList.Count = 0 Then Return Nothing
        Dim theDVS(theList.Count - 1) As DistributionValue
        For iCtr As Integer = 0 To theList.Count - 1
            ' CType throws if any item is not a DistributionValue.
            theDVS(iCtr) = CType(theList(iCtr), DistributionValue)
        Next iCtr
        Dim DistTypeOut As DistributionType = CType(Type, DistributionType)
        ' A single item needs no variation check and yields its Param1 alone.
        If theList.Count = 1 Then
            If DistributionType.GetNumParameters(_Type) >= 1 Then
                Return New Double() {theDVS(0).Param1}
            Else : Return Nothing
            End If
        End If
        For index As Integer = 1 To theList.Count - 1
            If theDVS(0).DistType <> theDVS(index).DistType OrElse theDVS(0).Unit <> theDVS(index).Unit Then Return Nothing
        Next index

        Dim numParms As Integer = DistributionType.GetNumParameters(_Type)
        If numParms = 0 Then Return Nothing
        Dim Param1Same As Boolean = False
        Dim Param2Same As Boolean = False
        Dim Param3Same As Boolean = False
        Dim cntr As Integer
        Dim numChanged As Integer

        If numParms >= 1 Then
            For cntr = 1 To theDVS.Count - 1
                If theDVS(0).Param1 <> theDVS(cntr).Param1 Then
                    Param1Same = False
                    Exit For
                End If
            Next cntr
            ' A For loop that runs to the end leaves cntr one past its upper bound, equal to
            ' theDVS.Length, while Exit For leaves it smaller. This test therefore tells whether
            ' every item matched item 0.
            If cntr = theDVS.Length Then Param1Same = True
        Else
            Param1Same = True
        End If

        If numParms >= 2 Then
            For cntr = 1 To theDVS.Count - 1
                If theDVS(0).Param2 <> theDVS(cntr).Param2 Then
                    Param2Same = False
                    Exit For
                End If
            Next cntr
            If cntr = theDVS.Length Then Param2Same = True
        Else
            Param2Same = True
        End If
        If numParms >= 3 Then
            For cntr = 1 To theDVS.Length - 1
                If theDVS(0).Param3 <> theDVS(cntr).Param3 Then
                    Param3Same = False
                    Exit For
                End If
            Next cntr
            If cntr = theDVS.Length Then Param3Same = True
        Else
            Param3Same = True
        End If

        numChanged = 0
        If Not Param1Same Then numChanged += 1
        If Not Param2Same Then numChanged += 1
        If Not Param3Same Then numChanged += 1
        ' Two varying parameters can't be reduced to one series, so no array is returned.
        If numChanged > 1 Then Return Nothing

        Dim doubleArray(theList.Count - 1) As Double

        ' At most one of these three blocks fills the array, since numChanged is 0 or 1 here.
        If numChanged = 0 OrElse Not Param1Same Then
            For i As Integer = 0 To theDVS.Count - 1
                doubleArray(i) = theDVS(i).Param1
            Next i
        End If
        If Not Param2Same Then
            For i As Integer = 0 To theDVS.Count - 1
                doubleArray(i) = theDVS(i).Param2
            Next i
        End If
        If Not Param3Same Then
            For i As Integer = 0 To theDVS.Count - 1
                doubleArray(i) = theDVS(i).Param3
            Next i
        End If

        Return doubleArray

    End Function


    ''' <summary>
    ''' Gives the type name, then only the used parameters, then the unit abbreviation for time-unit
    ''' types, cut to Maxlen characters.
    ''' </summary>
    Public Overrides Function ToUserString(Optional ByVal Maxlen As Integer = 10000) As String
        Dim NumParms As Integer = DistributionType.GetNumParameters(_Type)
        Dim ReturnString As String = String.Empty
        ReturnString = DistributionType.GetDistTypeName(_Type)
        If NumParms >= 1 Then ReturnString += " " & Param1.ToString
        If NumParms >= 2 Then ReturnString += " " & Param2.ToString
        If NumParms >= 3 Then ReturnString += " " & Param3.ToString
        If CType(Type, DistributionType).HasTimeUnits Then ReturnString += " " & Units.ToAbrev(Unit)
        If ReturnString.Length > Maxlen Then ReturnString = ReturnString.Substring(0, Maxlen)
        Return ReturnString
    End Function

    Public Overrides Function Valid() As Boolean
        Return Type.IsValidValue(Me)
    End Function

    Public Overrides Function ValidateWithWarning() As Boolean
        Return Type.IsValidValue(Me, True)
    End Function

    Public Overrides ReadOnly Property ASValueToEditorData() As EditorData
        Get
            Dim stTU As String = String.Empty
            ' The full unit text goes to the editor only for time-unit types and stays empty
            ' otherwise.
            If CType(Type, DistributionType).HasTimeUnits Then stTU = Units.ToStr(Me.Unit)

            Dim stParams(2) As String
            stParams(0) = String.Empty
            stParams(1) = String.Empty
            stParams(2) = String.Empty
            Dim cntr As Integer
            For cntr = 0 To 2
                ' NaN parameters become empty fields rather than "NaN" text.
                If Not Double.IsNaN(m_Params(cntr)) Then stParams(cntr) = m_Params(cntr).ToString
            Next cntr
            Return New EditorData(DistributionType.GetDistTypeName(_Type), stTU, stParams(0),
                                  stParams(1), stParams(2), False, GetType(DistributionType).ToString)

        End Get
    End Property

    ''' <summary>
    ''' Releases the type's own references before dropping it; the Nothing check makes a second call
    ''' do nothing.
    ''' </summary>
    Public Overrides Sub ClearAllRefs()
        If Not IsNothing(m_ASType) Then
            m_ASType.ClearAllRefs()
            m_ASType = Nothing
        End If
    End Sub

End Class
