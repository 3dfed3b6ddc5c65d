' Holds a double plus up to three integer unit codes, or an enum entry in place of a number. The
' owning NumberAndUnitType in m_ASType supplies the unit category, and that category sets how many
' unit slots count for equality, hashing and comparison. Values arrive from imported text through
' ImportValue, or go to and from editor fields through ASValueToEditorData and the type's
' EditorDataToASValue. Interpolation and array export convert other values into a reference
' value's units with the Units helpers. XML reading and writing nest the enum entry and the type's
' own element inside the value's element, and validation is handed to the type's IsValidValue.
Imports System.Xml
Imports System.Math

''' <summary>
''' A NumberandUnits with upto 3 units inside the number. 
''' A maximum of one unit ever shows as a denominator.
''' These are true numbers, as opposed to Times, 
''' In which an integer number of seconds, minutes, hours, days, or years 
''' are represented as ints for Goalseek purposes, 
''' so the actual numbers can be valid (unambiguous).
''' </summary>
''' <remarks></remarks>
Public Class NumberAndUnitValue
    Inherits ASValue
    ''' <summary>
    ''' NaN marks a value with no number, which is how enum values and the at-end and trailing-edge
    ''' markers from ImportValue are stored; ASValueToEditorData shows NaN as empty text.
    ''' </summary>
    Dim m_Value As Double = Double.NaN 'Put in default constructor because reset is unreliable 
    ''' <summary>
    ''' -1 marks an unused unit slot; ToString_enUS, ToUserString and ASValueToEditorData count the
    ''' units by the first slot that holds -1.
    ''' </summary>
    Dim m_Unit1 As Integer = -1
    Dim m_Unit2 As Integer = -1
    Dim m_Unit3 As Integer = -1
    Dim m_UnitIsEnum As Boolean = False      'TRUE if an enum like pressure parallel to flow is used instead of numeric values.
    Dim m_EnumValue As EnumEntry = Nothing  'If Unit Is enum Is true then 'm_EnumValue' Is set And has the value of the enum. otherwise it is nothing

    ''' <summary>
    ''' The fresh NumberAndUnitType made here has UnitType 0, so NumUnits falls to the Case Else
    ''' branch and returns 0 unless a type is supplied.
    ''' </summary>
    Public Sub New()
        MyBase.New(New NumberAndUnitType)
        Return
    End Sub
    ''' <summary>
    ''' Takes the Time's number and its single unit, and leaves the second and third slots at -1.
    ''' </summary>
    Public Sub New(ByVal theType As ASType, ByVal theTime As Time)
        Me.New(theType, theTime.Value, theTime.Unit, -1, -1)
        Return
    End Sub
    ''' <summary>
    ''' Unit2 and Unit3 default to -1, so a one-unit value needs only U1.
    ''' </summary>
    Public Sub New(ByVal theType As ASType, ByVal Val As Double, ByVal U1 As Integer, Optional ByVal U2 As Integer = -1, Optional ByVal U3 As Integer = -1)
        MyBase.New(theType)
        Value = Val
        Unit1 = U1
        Unit2 = U2
        Unit3 = U3
        Return
    End Sub
    Public Sub New(ByVal theType As ASType)
        MyBase.New(theType)
        Return
    End Sub


    ''' <summary>
    ''' Returns Nothing for any unit type other than TIME, so callers must check the result before
    ''' using it.
    ''' </summary>
    Public ReadOnly Property TimeVal() As Time
        Get
            If UnitType <> Units.TIME Then
                Return Nothing
            Else
                Return New Time(Value, Unit1)
            End If
        End Get
    End Property


    Public Property Value() As Double
        Get
            Return m_Value
        End Get
        Set(ByVal Value As Double)
            m_Value = Value
        End Set
    End Property

    ''' <summary>
    ''' SkipXMLReadWrite keeps this out of the reflective property writer; WriteXML writes the entry
    ''' as its own child element instead.
    ''' </summary>
    <SkipXMLReadWrite()>
    Public Property EnumValue() As EnumEntry
        Get
            Return m_EnumValue
        End Get
        Set(ByVal pVal As EnumEntry)
            ' Setting the entry also sets UnitIsEnum, so assigning Nothing turns the value back
            ' into a number; setting UnitIsEnum directly leaves m_EnumValue as it is.
            m_EnumValue = pVal
            UnitIsEnum = Not IsNothing(m_EnumValue)
        End Set
    End Property

    Public Property Unit1() As Integer
        Get
            Return m_Unit1
        End Get
        Set(ByVal U As Integer)
            m_Unit1 = U
        End Set
    End Property

    Public Property Unit2() As Integer
        Get
            Return m_Unit2
        End Get
        Set(ByVal U As Integer)
            m_Unit2 = U
        End Set
    End Property

    Public Property Unit3() As Integer
        Get
            Return m_Unit3
        End Get
        Set(ByVal U As Integer)
            m_Unit3 = U
        End Set
    End Property

    Public Property UnitIsEnum() As Boolean
        Get
            Return m_UnitIsEnum
        End Get
        Set(ByVal value As Boolean)
            m_UnitIsEnum = value
        End Set
    End Property

    Public ReadOnly Property UnitType() As Integer
        Get
            ' The CType throws if the owning type is not a NumberAndUnitType.
            Return CType(m_ASType, NumberAndUnitType).UnitType
        End Get
    End Property

    Public ReadOnly Property NumUnits() As Integer
        Get
            ' The type's own NumUnits returns 1 for unlisted categories, but this one returns 0,
            ' and that makes Equals and GetHashCode ignore the unit slots for those categories.
            Select Case CType(m_ASType, NumberAndUnitType).UnitType
                Case Units.VELOCITY
                    Return 2
                Case Units.ACCEL
                    Return 3
                Case Units.DISTANCE, Units.TIME, Units.ROTATE
                    Return 1
                Case Units.DIST_TIME_ENUM
                    Return 1
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Hash by numeric value and by unit
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetHashCode() As Integer
        ' The value's hash and the weighted unit codes are summed as a Double and then hashed. For
        ' example, a value hash h with units 3, 1 and -1 gives h + 30 + 20 - 30 = h + 20. Equal
        ' values have equal units, so they hash alike.
        Dim sumInt As Double = 0.0
        sumInt += Value.GetHashCode
        If NumUnits = 0 Then Return sumInt.GetHashCode
        sumInt += 10.0 * Unit1
        sumInt += 20.0 * Unit2
        sumInt += 30.0 * Unit3
        Return sumInt.GetHashCode
    End Function

    ''' <summary>
    ''' Compare by type by numeric value and by unit
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim v As NumberAndUnitValue = TryCast(obj, NumberAndUnitValue)
        If v Is Nothing Then Return False
        ' Type equality compares the enum lists, unit type, sign flag and range, so equal numbers
        ' under differently set-up types are unequal.
        If Not Me.Type.Equals(v.Type) Then Return False
        If UnitType <> v.UnitType Then Return False
        If UnitIsEnum <> v.UnitIsEnum OrElse Not Object.Equals(EnumValue, v.EnumValue) Then Return False
        ' Double.Equals counts NaN as equal to NaN, so two enum values with NaN numbers are told
        ' apart only by their enum entries.
        If NumUnits = 0 Then Return Value.Equals(v.Value)
        If Unit1 <> v.Unit1 Then Return False
        If Unit2 <> v.Unit2 Then Return False
        If Unit3 <> v.Unit3 Then Return False
        If Not Value.Equals(v.Value) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Enum values print with a leading "0 ". Numeric values print as the number and its unit names
    ''' separated by spaces, the layout ImportValue splits on. A Unit3 is dropped when Unit2 is -1.
    ''' </summary>
    Public Overrides Function ToString_enUS() As String
        If UnitIsEnum Then
            Return "0 " & EnumValue.ToString
        Else
            If Unit2 = -1 Then
                Return Value.ToString(ASEnvironment.EnUSCI.NumberFormat) & " " & Units.ToStr(Unit1)
            ElseIf Unit3 = -1 Then
                Return Value.ToString(ASEnvironment.EnUSCI.NumberFormat) & " " & Units.ToStr(Unit1) + " " + Units.ToStr(Unit2)
            End If
            Return Value.ToString(ASEnvironment.EnUSCI.NumberFormat) & " " & Units.ToStr(Unit1) + " " + Units.ToStr(Unit2) + " " + Units.ToStr(Unit3)
        End If
    End Function

    ''' <summary>
    ''' Only the slots the unit type uses are compared, and Value and the enum are ignored; for
    ''' VELOCITY, with 2 units, Unit3 may differ.
    ''' </summary>
    Public Function SameUnits(ByVal val As NumberAndUnitValue) As Boolean
        If Not Me.Type.Equals(val.Type) Then Return False
        If UnitType <> val.UnitType Then Return False
        If NumUnits >= 1 Then
            If Unit1 <> val.Unit1 Then Return False
        End If
        If NumUnits >= 2 Then
            If Unit2 <> val.Unit2 Then Return False
        End If
        If NumUnits >= 3 Then
            If Unit3 <> val.Unit3 Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Properties are read reflectively first. Then an optional EnumEntry child is read, then the
    ''' type's element, and the method returns False when that element is missing. The enum entry is
    ''' assigned to the field directly, so UnitIsEnum keeps whatever value was read from the
    ''' properties.
    ''' </summary>
    Public Overrides Function ReadXML(ByVal aNode As XmlNode) As Boolean
        Dim retval As Boolean = True
        Try
            If ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode) = False Then
                Return False
            End If
            Dim bNode As XmlNode = aNode.SelectSingleNode(GetType(EnumEntry).ToString)
            If IsNothing(bNode) = False Then
                m_EnumValue = New EnumEntry
                retval = m_EnumValue.ReadXML(bNode)
            End If
            ' The child element is found by the runtime class name of this value's type object, so
            ' a subclass of the type is looked up under its own name.
            Dim cNode As XmlNode = aNode.SelectSingleNode(Me.Type.GetType.ToString)
            If IsNothing(cNode) = False Then
                retval = Me.Type.ReadXML(cNode)
            Else
                retval = False
            End If
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' The closing WriteEndElement ends the value's element after the enum entry and the type are
    ''' written, so both nest inside it, where ReadXML looks for them.
    ''' </summary>
    Public Overrides Function WriteXML(ByVal OutFile As XmlTextWriter) As Boolean
        Dim retval As Boolean = True
        Try
            If ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, False) = False Then
                Return False
            End If
            If IsNothing(m_EnumValue) = False Then
                m_EnumValue.WriteXML(OutFile)
            End If
            retval = Me.Type.WriteXML(OutFile)
            OutFile.WriteEndElement()
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' Blends linearly in v1's units as (1 - Ratio) * v1 + Ratio * v2. For example, 10 and 20 with
    ''' Ratio 0.25 give 7.5 + 5 = 12.5. A Ratio outside 0 to 1 extrapolates. Nothing is returned for
    ''' enums, mismatched types or unit types, or non-unit values.
    ''' </summary>
    Public Overrides Function Interpolate(ByVal Val1 As ASValue, ByVal Val2 As ASValue, ByVal Ratio As Double) As ASValue
        Dim v1 As NumberAndUnitValue
        Dim v2 As NumberAndUnitValue
        Dim val1Val As Double
        Dim val2Val As Double
        Dim Ntype As NumberAndUnitType
        v1 = TryCast(Val1, NumberAndUnitValue)
        If v1 Is Nothing Then Return Nothing
        v2 = TryCast(Val2, NumberAndUnitValue)
        If v2 Is Nothing Then Return Nothing
        If Not v1.Type.Equals(v2.Type) Then Return Nothing
        If v1.UnitIsEnum OrElse v2.UnitIsEnum Then Return Nothing 'can't interpolate enum values
        If UnitType <> v1.UnitType Then Return Nothing
        If v1.UnitType <> v2.UnitType Then Return Nothing
        Ntype = CType(v1.Type, NumberAndUnitType)
        val1Val = v1.Value
        val2Val = v2.Value
        If v1.SameUnits(v2) = False Then
            val2Val = Units.conv(Ntype.UnitType, val2Val, v2.Unit1, v2.Unit2, v2.Unit3, v1.Unit1, v1.Unit2, v1.Unit3)
        End If
        Return New NumberAndUnitValue(v1.Type, ((1 - Ratio) * val1Val) + (Ratio * val2Val), v1.Unit1, v1.Unit2, v1.Unit3)
    End Function

    ''' <summary>
    ''' Every list element is converted into this value's units. The result is Nothing for a null or
    ''' empty list, for any element that is not a NumberAndUnitValue, or for any element whose unit
    ''' type or type differs.
    ''' </summary>
    Public Overrides Function ToDoubleArray(ByVal theList As List(Of ASValue), ByVal IncrementHint As ASValue) As Double()
        Dim thearray() As Double
        If IsNothing(theList) Then Return Nothing
        If theList.Count = 0 Then Return Nothing
        Dim firstValue As NumberAndUnitValue
        Dim secondValue As NumberAndUnitValue
        ReDim thearray(theList.Count - 1)
        Dim theType As NumberAndUnitType = CType(Me.Type, NumberAndUnitType)
        firstValue = TryCast(theList(0), NumberAndUnitValue)
        If firstValue Is Nothing Then Return Nothing
        Dim theUnitType As Integer = firstValue.UnitType
        For i As Integer = 1 To theList.Count - 1
            secondValue = TryCast(theList(i), NumberAndUnitValue)
            If secondValue Is Nothing Then Return Nothing
            If secondValue.UnitType <> theUnitType Then Return Nothing
        Next i
        ' The enum test is made on this value, not on the list, so an enum reference gives all
        ' zeros even for numeric elements.
        If UnitIsEnum Then
            For i As Integer = 0 To thearray.Length - 1
                thearray(i) = 0
            Next i
            Return thearray
        End If
        Dim ov As NumberAndUnitValue
        For i As Integer = 0 To theList.Count - 1
            ov = TryCast(theList(i), NumberAndUnitValue)
            ' This check is stricter than the first loop's check: each element's whole type must
            ' equal this value's type, not only its unit category.
            If ov Is Nothing OrElse Not ov.Type.Equals(Me.Type) Then
                Return Nothing
            End If
            thearray(i) = Units.Unit_convert(theUnitType, ov.Value, ov.Unit1, ov.Unit2, ov.Unit3, Me.Unit1, Me.Unit2, Me.Unit3)
        Next
        Return thearray
    End Function

    ''' <summary>
    ''' Uses the current culture's number format, unlike ToString_enUS, and formats two or three
    ''' units through the velocity and acceleration helpers. The result is cut to Maxlen characters.
    ''' </summary>
    Public Overrides Function ToUserString(Optional ByVal Maxlen As Integer = 10000) As String
        If UnitIsEnum Then
            Return EnumValue.ToString 'no numeric value for enums
        End If
        Dim retstring As String = Value.ToString
        If Unit2 = -1 Then '1 unit
            retstring = retstring & " " & Units.ToStr(Unit1)
        ElseIf Unit3 = -1 Then '2 units
            retstring = retstring & " " & Units.VelToString(Unit1, Unit2)
        Else '3 units
            retstring = retstring & " " & Units.AccToString(Unit1, Unit2, Unit3)
        End If
        If retstring.Length > Maxlen Then retstring = retstring.Substring(0, Maxlen)
        Return retstring
    End Function
    Public Overrides Function Valid() As Boolean
        Return Type.IsValidValue(Me, False) 'With No warning message
    End Function

    Public Overrides Function ValidateWithWarning() As Boolean
        Return Type.IsValidValue(Me, True) 'With warning message
    End Function
    ''' <summary>
    ''' For the ATEND and TRAILEDGE unit types, marker words in the text give a value with a NaN
    ''' number and no units. Otherwise the text is read as a number, an optional separate exponent
    ''' token, and then as many unit names as NumUnits asks for. For example, "2.5 e2 U" becomes 250
    ''' with unit U, with the index moving past the exponent token.
    ''' </summary>
    Public Shared Function ImportValue(ByVal theType As ASType, ByVal Value As String) As NumberAndUnitValue
        Dim NUType As NumberAndUnitType = CType(theType, NumberAndUnitType)
        If NUType.UnitType = Units.ATEND Then
            If Value.IndexOf("at_end") >= 0 OrElse Value.IndexOf("AtEnd") >= 0 Then Return New NumberAndUnitValue(theType)
        End If
        If NUType.UnitType = Units.TRAILEDGE Then
            If Value.IndexOf("trailing_edge") >= 0 OrElse Value.IndexOf("Trailing_Edge") >= 0 Then Return New NumberAndUnitValue(theType)
        End If
        If NUType.UnitType = Units.ATEND Then
            If Value.IndexOf("default") >= 0 OrElse Value.IndexOf("Default") >= 0 Then Return New NumberAndUnitValue(theType)
        End If
        Dim NumUnits As Integer = NUType.NumUnits
        Dim num As Double = 0
        Dim U1 As Integer = -1
        Dim U2 As Integer = -1
        Dim U3 As Integer = -1
        Dim index As Integer = 0
        Dim Vsplit() As String = Split(Value, " ")
        ' Between 2 and 5 space-separated tokens are accepted: one number, one exponent, and up to
        ' three units.
        If Vsplit.Length < 2 OrElse Vsplit.Length > 5 Then Return Nothing
        Try
            ' Convert.ToDouble throws FormatException for text that is not a number, and
            ' that returns Nothing.
            num = Convert.ToDouble(Vsplit(index), ASEnvironment.EnUSCI.NumberFormat)
            index += 1
            ' A token that starts with e or E is taken as a power of ten, and the rest of the
            ' token is parsed as the exponent.
            If Vsplit(index).Substring(0, 1).ToLower = "e" Then
                Dim e As Double = Double.NaN
                e = Convert.ToDouble(Vsplit(index).Substring(1))
                num *= 10 ^ e
                index += 1
            End If
            If NumUnits >= 1 Then
                U1 = Units.FromString(Vsplit(index))
                If U1 = -1 Then Return Nothing
            End If
            ' The index moves on even for unused slots; those slots stay at -1.
            index += 1
            If NumUnits >= 2 Then
                U2 = Units.FromString(Vsplit(index))
                If U2 = -1 Then Return Nothing
            End If
            index += 1
            If NumUnits >= 3 Then
                U3 = Units.FromString(Vsplit(index))
                If U3 = -1 Then Return Nothing
            End If
        Catch ex As FormatException
            Return Nothing
        End Try
        Return New NumberAndUnitValue(theType, num, U1, U2, U3)
    End Function

    ''' <summary>
    ''' The number is shown as text in the first field and the unit text in the third field. An enum
    ''' puts its entry's text in the third field, which the type's EditorDataToASValue matches with
    ''' GetEnumEntry.
    ''' </summary>
    Public Overrides ReadOnly Property ASValueToEditorData() As EditorData
        Get
            If UnitIsEnum Then
                Return New EditorData(String.Empty, String.Empty, EnumValue.ToString, String.Empty, String.Empty, False, GetType(NumberAndUnitType).ToString)
            End If
            Dim newValue As String
            newValue = String.Empty
            If Not Double.IsNaN(Value) Then
                ' Values at or above Single.MaxValue show as "Infinite"; on the way back, the type
                ' maps "Infinite" and other non-numeric text to Single.MaxValue.
                If Value >= Single.MaxValue Then
                    newValue = "Infinite"
                Else
                    newValue = Value.ToString
                End If
            End If
            Dim newUnit As String
            newUnit = String.Empty
            If Unit2 = -1 Then
                If Unit1 >= 0 Then newUnit = Units.ToAbrev(Unit1)
            ElseIf Unit3 = -1 Then
                newUnit = Units.VelToString(Unit1, Unit2)
            Else
                newUnit = Units.AccToString(Unit1, Unit2, Unit3)
            End If
            'Added to work NumberAndUnitValue as Rotational rate 2009_02_16
            If UnitType = Units.ROTATE Then
                ' Turns the time-unit text into rotation-unit text, the reverse of the
                ' ConvertToTimeUnits step the type applies when reading editor data.
                newUnit = ASConst.RotateUnits.ConvertFromTimeUnits(newUnit)
            End If
            Return New EditorData(newValue, String.Empty, newUnit, String.Empty, String.Empty, False, GetType(NumberAndUnitType).ToString)
        End Get
    End Property

    ''' <summary>
    ''' The type's ClearAllRefs sets its enum list to Nothing. The type's Add, Subtract and
    ''' EditorDataToASValue pass their own instance to each new value, so this also clears the list
    ''' for every other value holding that instance.
    ''' </summary>
    Public Overrides Sub ClearAllRefs()
        If IsNothing(m_ASType) = False Then
            m_ASType.ClearAllRefs()
            m_ASType = Nothing
        End If
        m_EnumValue = Nothing
    End Sub
End Class
