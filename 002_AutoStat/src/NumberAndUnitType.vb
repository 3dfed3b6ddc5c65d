Imports System.Xml

''' <summary>
''' An Astype for any number and unit value
''' </summary>
''' <remarks>Enums are often used for pressure parral to grids or mass average etc</remarks>
Public Class NumberAndUnitType
    Inherits ASType

    Dim _UnitType As Integer = 0
    Dim _IsPositive As Boolean = False
    Dim _MinValue As Double
    Dim _MaxValue As Double
    Dim m_EnumValues As New List(Of EnumEntry) 'Must save with file separately because there might be multiple enums with same value (like pressure parallel to grids etc , same value, but slightly different meaning depending on where it is used).

    Public Sub New(ByVal unittype As Integer)
        MyBase.New()
        _UnitType = unittype
        ' The limits start at the full Single range, the widest the Minimum and Maximum
        ' setters allow.
        _MinValue = Single.MinValue
        _MaxValue = Single.MaxValue
        Return
    End Sub

    Public Sub New()
        MyBase.New()
        Return
    End Sub


    Public Property Positive() As Boolean
        Get
            Return _IsPositive
        End Get
        Set(value As Boolean)
            _IsPositive = value
        End Set
    End Property


    Public Property Minimum() As Double
        Get
            Return _MinValue
        End Get
        Set(value As Double)
            ' This clamps to Single.MinValue, so Minimum never falls below the Single range.
            If value < Single.MinValue Then
                _MinValue = Single.MinValue
            Else
                _MinValue = value
            End If
        End Set
    End Property


    Public Property Maximum() As Double
        Get
            Return _MaxValue
        End Get
        Set(value As Double)
            ' This clamps to Single.MaxValue, the same number the editor uses for Infinite, so
            ' an Infinite value still passes the range check.
            If value > Single.MaxValue Then
                _MaxValue = Single.MaxValue
            Else
                _MaxValue = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' UnitType can contain negative numbers indicating specific types of units.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property UnitType() As Integer
        Get
            Return _UnitType
        End Get
        Set(ByVal value As Integer)
            _UnitType = value
        End Set
    End Property


    ''' <summary>
    ''' Gets the highest number of units used.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property NumUnits() As Integer
        Get
            ' Every unit type other than VELOCITY and ACCEL counts as one unit here, including
            ' the types that NumberAndUnitValue.NumUnits counts as 0.
            Select Case UnitType
                Case Units.VELOCITY
                    Return 2
                Case Units.ACCEL
                    Return 3
                Case Else
                    Return 1
            End Select
        End Get
    End Property

    Public Overrides Function ReadXML(ByVal aNode As XmlNode) As Boolean
        Dim retval As Boolean = True
        Try
            If ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode) = False Then Return False
            Dim bNode As XmlNode = aNode.SelectSingleNode("AllEnumerationValues")
            If IsNothing(bNode) = False Then
                For Each eNode As XmlNode In bNode.ChildNodes()
                    Dim aEntry As New EnumEntry
                    aEntry.ReadXML(eNode)
                    ' Entries are appended to the existing list rather than replacing it.
                    m_EnumValues.Add(aEntry)
                Next
            End If
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return retval
    End Function

    Public Overrides Function WriteXML(ByVal OutFile As XmlTextWriter) As Boolean
        Dim retval As Boolean = True
        Try
            If ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, False) = False Then Return False
            If m_EnumValues.Count > 0 Then
                ' Enum entries are written under a single AllEnumerationValues element, which
                ' ReadXML reads back one child at a time.
                OutFile.WriteStartElement("AllEnumerationValues")
                For Each theEntry As EnumEntry In m_EnumValues
                    theEntry.WriteXML(OutFile)
                Next
                OutFile.WriteEndElement()
            End If
            ' This closes the innermost open element after the enum list, so the list stays
            ' nested inside it.
            OutFile.WriteEndElement()
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return retval
    End Function

    Public Overrides Function Add(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As ASValue
        'Need to convert units from Val2 to Val1 and return val1 unless one of them is an enum or either is not a numberandunit value
        Dim v1 As NumberAndUnitValue
        Dim v2 As NumberAndUnitValue
        v1 = TryCast(Val1, NumberAndUnitValue)
        v2 = TryCast(Val2, NumberAndUnitValue)
        If v1 Is Nothing OrElse v2 Is Nothing Then Return Nothing
        If v1.UnitIsEnum OrElse v2.UnitIsEnum Then Return Nothing 'Can't add enum values. May want to add some way to see if predefined enums can be added or subtracted.

        If UnitType <> v1.UnitType OrElse v1.UnitType <> v2.UnitType Then Return Nothing
        ' When the units match, no conversion is done. Otherwise v2 is converted into v1's
        ' units and the result keeps v1's units. For example, v1 = 2 and v2 converting to 0.5
        ' gives 2.5 in v1's units.
        If v1.Unit1 = v2.Unit1 AndAlso v1.Unit2 = v2.Unit2 AndAlso v1.Unit3 = v2.Unit3 Then
            ' The result takes Me as its type, not v1's type.
            Return New NumberAndUnitValue(Me, v1.Value + v2.Value, v1.Unit1, v1.Unit2, v1.Unit3)
        End If

        Dim converted As Double
        converted = Units.conv(UnitType, v2.Value, v2.Unit1, v2.Unit2, v2.Unit3, v1.Unit1, v1.Unit2, v1.Unit3)
        ' A conversion that yields NaN makes the sum Nothing rather than a NaN value.
        If Double.IsNaN(converted) Then Return Nothing
        Return New NumberAndUnitValue(Me, v1.Value + converted, v1.Unit1, v1.Unit2, v1.Unit3)


    End Function

    Public Overrides Function Compare(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As Integer
        Dim v1 As NumberAndUnitValue
        Dim v2 As NumberAndUnitValue
        v1 = TryCast(Val1, NumberAndUnitValue)
        v2 = TryCast(Val2, NumberAndUnitValue)
        ' Returns -1 when either argument is not a NumberAndUnitValue, whichever side it is
        ' on.
        If v1 Is Nothing OrElse v2 Is Nothing Then Return -1
        ' Values of different unit types are ordered by the unit type numbers themselves, so
        ' mixed unit types still sort.
        If v1.UnitType <> v2.UnitType Then Return v1.UnitType - v2.UnitType
        Dim converted1, converted2 As Double
        converted1 = Double.NaN
        converted2 = Double.NaN
        If v1.Unit1 = v2.Unit1 AndAlso v1.Unit2 = v2.Unit2 AndAlso v1.Unit3 = v2.Unit3 Then
            converted1 = v1.Value
            converted2 = v2.Value
        Else
            converted1 = v1.Value
            ' Only v2 is converted, and the conversion uses this type's UnitType.
            converted2 = Units.conv(UnitType, v2.Value, v2.Unit1, v2.Unit2, v2.Unit3, v1.Unit1, v1.Unit2, v1.Unit3)
        End If

        ' Equality goes through DoubleEquals. The plain less-than test decides the order only
        ' when that reports unequal.
        If DoubleValue.DoubleEquals(converted1, converted2) Then Return 0
        If converted1 < converted2 Then Return -1
        Return 1
    End Function

    Public Overrides Function GetValueType() As System.Type
        Return GetType(NumberAndUnitValue)
    End Function

    Public Overrides ReadOnly Property IsAddable() As Boolean
        Get
            ' Add and Subtract still return Nothing for enum values and for mismatched unit
            ' types.
            Return True 'Still restricted to same units
        End Get
    End Property

    ''' <summary>
    '''   Given a value of this type return true if this is a valid Value for this type.
    ''' </summary>
    ''' <param name="Val"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function IsValidValue(ByVal Val As ASValue, Optional ByVal WarnIfFalse As Boolean = False) As Boolean
        Dim v1 As NumberAndUnitValue
        ' CType throws InvalidCastException if Val is not a NumberAndUnitValue. This method
        ' does not return False for other value types.
        v1 = CType(Val, NumberAndUnitValue)

        ' Enum values skip the number checks. NaN is tested first because every comparison
        ' with NaN is false, so a NaN would otherwise pass the range test below.
        Dim ThisNum As Double = v1.Value
        If Not v1.UnitIsEnum Then
            'Must be numeric value(It is a enum if load case type is included as a factor for instance)
            If Double.IsNaN(ThisNum) Then
                If WarnIfFalse Then ASEnvironment.Msg("The value must be a number.", MsgBoxStyle.Exclamation, "Invalid Value")
                Return False
            End If
            'If it is positive, then it must be positive
            If Positive AndAlso ThisNum <= 0 Then
                ' Positive rejects zero as well as negative numbers.
                If WarnIfFalse Then ASEnvironment.Msg(ASConst.Messages.MustBePositive(ThisNum), MsgBoxStyle.Exclamation, "Invalid Value")
                Return False
            End If
            'Must be within max, min
            If ThisNum > Maximum OrElse ThisNum < Minimum Then
                ' Both limits are inclusive, so a value equal to Minimum or Maximum passes.
                If WarnIfFalse Then ASEnvironment.Msg(ASConst.Messages.OutOfRange(ThisNum, Minimum, Maximum), MsgBoxStyle.Exclamation, "Invalid Value")
                Return False
            End If
        End If

        'verify that we have a continuation when needed
        Dim WasOK As Boolean = True
        ' Unit types not listed here pass the unit check with any units.
        Select Case UnitType
            Case Units.VELOCITY
                If Not Units.IsDistanceUnit(v1.Unit1) OrElse Not Units.IsTimeUnit(v1.Unit2) Then
                    WasOK = False
                End If
            Case Units.ACCEL
                If Not Units.IsDistanceUnit(v1.Unit1) OrElse Not Units.IsTimeUnit(v1.Unit2) OrElse Not Units.IsTimeUnit(v1.Unit3) Then
                    WasOK = False
                End If
            Case Units.DISTANCE
                If Not Units.IsDistanceUnit(v1.Unit1) Then
                    WasOK = False
                End If
            Case Units.TIME, Units.ROTATE
                If Not Units.IsTimeUnit(v1.Unit1) Then
                    WasOK = False
                End If
            Case Units.DIST_TIME_ENUM
                ' For this unit type, an enum value needs no unit, and a numeric value may
                ' carry either a distance or a time unit.
                If Not v1.UnitIsEnum Then
                    If Not Units.IsDistanceUnit(v1.Unit1) AndAlso Not Units.IsTimeUnit(v1.Unit1) Then
                        WasOK = False
                    End If
                End If

        End Select
        ' A unit problem is reported only after the number checks pass, because those return
        ' early.
        If Not WasOK Then
            If WarnIfFalse Then
                ASEnvironment.Msg("The unit value is not valid.", MsgBoxStyle.Exclamation, "Invalid Value")
            End If
        End If
        Return WasOK
    End Function

    Public Overrides Function StringToValue(ByVal Val As String, Optional ByVal WarnIfCantCreate As Boolean = False) As ASValue
        Return Nothing
    End Function

    Default Public Overrides ReadOnly Property EditorDataToASValue(ByVal theED As EditorData, ByVal theFactor As Factor) As ASValue
        Get
            Dim UnitTypes() As Integer
            If UnitType = Units.DIST_TIME_ENUM Then
                'If an enum use the enum, not the value for the type
                Dim theEntry As EnumEntry = GetEnumEntry(theED.Value3)
                If IsNothing(theEntry) = False Then 'Found a match (not all unit types check the enums later if we get here)
                    ' The enum value carries NaN and no units. Setting EnumValue also sets
                    ' UnitIsEnum.
                    Dim retval As NumberAndUnitValue = New NumberAndUnitValue(Me, Double.NaN, -1, -1, -1)
                    retval.EnumValue = theEntry
                    Return retval
                End If
            End If

            ReDim UnitTypes(2)
            UnitTypes(0) = -1
            UnitTypes(1) = -1
            UnitTypes(2) = -1

            ' Rotation unit text is mapped back to a single time unit before lookup, the
            ' reverse of ASValueToEditorData.
            If UnitType = Units.ROTATE Then
                'Assume this is rotate per time unit
                UnitTypes(0) = Units.FromString(ASConst.RotateUnits.ConvertToTimeUnits(theED.Value3))
            Else
                ' Units are split on /, so text like m/s/s fills up to three slots in order.
                ' Missing slots stay -1.
                Dim theunit() As String = theED.Value3.Split("/"c)
                For i As Integer = 0 To theunit.Length - 1
                    If i > 2 Then Exit For 'Ignore extra units
                    UnitTypes(i) = Units.FromString(theunit(i))
                Next
            End If

            Dim DNum As Double
            DNum = Double.NaN
            ' Any non-numeric text, including Infinite, becomes Single.MaxValue, which
            ' ASValueToEditorData shows as Infinite.
            If IsNumeric(theED.Value1) Then
                DNum = CType(theED.Value1, Double)
            Else
                DNum = Single.MaxValue
            End If

            Return New NumberAndUnitValue(Me, DNum, UnitTypes(0), UnitTypes(1), UnitTypes(2))
        End Get
    End Property

    Public Overrides Function Subtract(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As ASValue
        'Need to convert units from Val2 to Val1 and return val1 unless one of them is an enum or either is not a numberandunit value
        Dim v1 As NumberAndUnitValue
        Dim v2 As NumberAndUnitValue
        v1 = TryCast(Val1, NumberAndUnitValue)
        v2 = TryCast(Val2, NumberAndUnitValue)
        If v1 Is Nothing OrElse v2 Is Nothing Then Return Nothing
        If v1.UnitIsEnum OrElse v2.UnitIsEnum Then Return Nothing 'Can't subtract enum values. May want to add some way to see if predefined enums can be added or subtracted.
        If UnitType <> v1.UnitType OrElse v1.UnitType <> v2.UnitType Then Return Nothing
        If v1.Unit1 = v2.Unit1 AndAlso v1.Unit2 = v2.Unit2 AndAlso v1.Unit3 = v2.Unit3 Then
            Return New NumberAndUnitValue(Me, v1.Value - v2.Value, v1.Unit1, v1.Unit2, v1.Unit3)
        End If
        Dim converted As Double
        ' This follows the same rule as Add, but subtracts. For example, v1 = 3 and v2
        ' converting to 0.5 gives 2.5 in v1's units, and a NaN conversion gives Nothing.
        converted = Units.conv(UnitType, v2.Value, v2.Unit1, v2.Unit2, v2.Unit3, v1.Unit1, v1.Unit2, v1.Unit3)
        If Double.IsNaN(converted) Then Return Nothing
        Return New NumberAndUnitValue(Me, v1.Value - converted, v1.Unit1, v1.Unit2, v1.Unit3)

    End Function

    Public Overrides Function Valid() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property ValidEditorDataForType(ByVal theEditdata As EditorData) As Boolean
        Get
            If UnitType = Units.DIST_TIME_ENUM Then
                'Try to get the enum before checking value
                Dim newEnum As EnumEntry = GetEnumEntry(theEditdata.Value3)
                If IsNothing(newEnum) = False Then
                    Return True
                End If
            End If

            Dim theNumval As Double = Double.NaN
            ' Infinite maps to Single.MaxValue, the largest value Maximum allows, so it passes
            ' the range check.
            If theEditdata.Value1 = "Infinite" Then
                theNumval = Single.MaxValue
            ElseIf theEditdata.Value1 = String.Empty OrElse IsNumeric(theEditdata.Value1) = False Then
                ' This warning appears even though the caller gives no warning flag, and the
                ' final check below always warns as well.
                ASEnvironment.Msg("The value must be a number.", MsgBoxStyle.Exclamation, "Invalid Value")
                Return False
            Else
                theNumval = CType(theEditdata.Value1, Double)
            End If
            Dim theUnits() As Integer
            ReDim theUnits(2)
            theUnits(0) = -1
            theUnits(1) = -1
            theUnits(2) = -1
            If UnitType = Units.ROTATE Then
                'Assume we get time per unit inveral
                theUnits(0) = Units.FromString(ASConst.RotateUnits.ConvertToTimeUnits(theEditdata.Value3))
            Else
                Dim theunit() As String = theEditdata.Value3.Split("/"c)
                For i As Integer = 0 To theunit.Length - 1
                    If i > 2 Then Exit For 'Ignore extra units
                    theUnits(i) = Units.FromString(theunit(i))
                Next
            End If
            ' The units are parsed the same way as in EditorDataToASValue, then validated with
            ' warnings on.
            Return IsValidValue(New NumberAndUnitValue(Me, theNumval, theUnits(0), theUnits(1), theUnits(2)), True)
        End Get
    End Property

    Public Overrides Sub ClearAllRefs()
        If IsNothing(m_EnumValues) = False Then
            m_EnumValues.Clear()
            m_EnumValues = Nothing
        End If
    End Sub

    <SkipXMLReadWrite()>
    Public Property EnumValues() As List(Of EnumEntry)
        Get
            Return m_EnumValues
        End Get
        Set(value As List(Of EnumEntry))
            ' This copies into the existing list, so references already held to EnumValues see
            ' the new entries. Passing Nothing makes AddRange throw.
            m_EnumValues.Clear()
            m_EnumValues.AddRange(value)
        End Set
    End Property

    ''' <summary>
    ''' Search The EnumEntries and find if any have this value as the string or displayas value.
    ''' </summary>
    ''' <param name="theVal">Either the entry string or the display as value see if matches any EnumEntries</param>
    ''' <returns>the Enum entry if found. nothing If Not Found</returns>
    ''' <remarks></remarks>
    Public Function GetEnumEntry(ByVal theVal As String) As EnumEntry
        ' Within each entry DisplayAs is matched before Entry, and the first entry in list
        ' order wins.
        For Each anEntry As EnumEntry In m_EnumValues
            If anEntry.DisplayAs = theVal Then Return anEntry
            If anEntry.Entry = theVal Then Return anEntry
        Next
        Return Nothing
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim v As NumberAndUnitType = TryCast(obj, NumberAndUnitType)
        If v Is Nothing Then Return False

        ' Enum lists must match in both length and order, so the same entries in a different
        ' order make the types unequal.
        If m_EnumValues.Count <> v.m_EnumValues.Count Then Return False
        For i As Integer = 0 To m_EnumValues.Count - 1
            If Not m_EnumValues(i).Equals(v.m_EnumValues(i)) Then Return False
        Next
        If _UnitType <> v._UnitType Then Return False
        If _IsPositive <> v._IsPositive Then Return False
        If _MinValue <> v._MinValue Then Return False
        If _MaxValue <> v._MaxValue Then Return False
        Return True
    End Function
End Class
