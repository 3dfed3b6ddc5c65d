'---------------------------------------------------------
' Purpose: Holds the information required for representing
'          a value with a Number and 2 or 3 units
'          ie. m/s/s
'          (Each value has 2 numbers though)
' Key Properties:
'   UnitType - a Units.Units enumeration that defines
'              what types of units are in this instance
'              of the value.
'---------------------------------------------------------
Public Class NumbersAndUnitType
    Inherits ASType

    ''' <summary>
    ''' Selects which unit checks IsValidValue applies and how many units NumUnits reports; it is
    ''' also passed to Units.conv for every conversion.
    ''' </summary>
    Private _UnitType As Integer    'a Units.Units enumeration
    Private _SeparatorText As String
    ''' <summary>
    ''' Limits sit at the Single range though stored as Double, so a number beyond about 3.4E38
    ''' fails IsValidValue. The same pair bounds both Value1 and Value2.
    ''' </summary>
    Private _Min As Double = Single.MinValue
    Private _Max As Double = Single.MaxValue

    Sub New(ByVal unittype As Integer, ByVal separatorText As String)
        _UnitType = unittype
        _SeparatorText = separatorText
    End Sub
    ''' <summary>
    ''' Leaves UnitType at 0 and SeparatorText at Nothing; the parameterless NumbersAndUnitValue
    ''' constructor builds its type this way.
    ''' </summary>
    Sub New()
    End Sub

    Public Property UnitType() As Integer
        Get
            Return _UnitType
        End Get
        Set(ByVal Value As Integer)
            _UnitType = Value
        End Set
    End Property


    Public Property Minimum() As Double
        Get
            Return _Min
        End Get
        Set(ByVal Value As Double)
            _Min = Value
        End Set
    End Property


    Public Property Maximum() As Double
        Get
            Return _Max
        End Get
        Set(ByVal Value As Double)
            _Max = Value
        End Set
    End Property

    'Each type can have a text in between the 2 values it represents.
    'The temperature type with 2 ranges needs to display the text "to" between those values.
    'AND, the Critical value of a Normal distribution can display "Value is New Type" value.
    Public Property SeparatorText() As String
        Get
            Return _SeparatorText
        End Get
        Set(ByVal value As String)
            _SeparatorText = value
        End Set
    End Property

    'Returns how many units are involved in this type.
    Public ReadOnly Property NumUnits() As Integer
        Get
            ' Any other UnitType gives -1, which SameUnits treats as a match with no unit slots
            ' compared.
            Select Case UnitType
                ' DIST_TIME_ENUM counts as one unit, yet IsValidValue has no unit check for it.
                Case AutoStat.Units.TIME, AutoStat.Units.DISTANCE, AutoStat.Units.ROTATE, AutoStat.Units.DIST_TIME_ENUM
                    Return 1
                Case AutoStat.Units.VELOCITY
                    Return 2
                Case AutoStat.Units.ACCEL
                    Return 3
            End Select
            Return -1
        End Get
    End Property

    '----------------------------------------------------------
    ' Purpose: Determines if the first value passed in is between
    '          the two values passed in.
    '----------------------------------------------------------
    Public Overrides Function Between(ByVal oval As ASValue, ByVal ofirst As ASValue, ByVal olast As ASValue) As Boolean
        ' Works in two dimensions: Value2 is checked as stored, Value1 only after first and last
        ' are converted into val's units.
        Dim lastval, firstval, tempval As Double
        Dim inbetween, firstinbetween As Boolean
        Dim firstnumber As Double = Double.NaN
        Dim firstunit As Double = Double.NaN
        Dim lastunit As Double = Double.NaN
        ' A missing or non-NumbersAndUnitValue argument makes the answer False rather than
        ' throwing.
        Dim val As NumbersAndUnitValue = TryCast(oval, NumbersAndUnitValue)
        Dim first As NumbersAndUnitValue = TryCast(ofirst, NumbersAndUnitValue)
        Dim last As NumbersAndUnitValue = TryCast(olast, NumbersAndUnitValue)
        If val Is Nothing OrElse _
            first Is Nothing OrElse _
            last Is Nothing Then
            Return False
        End If

        '.Value1 is the number value
        '.Value2 is the unit value

        '----------------------------------------------------------
        ' Verify the first and last are proper number(s).
        '  Even the interpolation values can have 1 number
        '  and 2 units.
        '----------------------------------------------------------

        '1.  Convert the .Value2's into doubles to determine
        '    if their numbers are in the proper place in the 
        '    number line (first temporarily set to 0 and last is equal to 1).
        '----------------------------------------------------------
        lastval = last.Value2
        ' Value2 is compared as stored, with no unit conversion, and both bounds are inclusive
        ' within DoubleEquals tolerance. Example: first 1, last 3, val 3 passes this step.
        firstval = first.Value2
        tempval = val.Value2
        If tempval < firstval AndAlso Not DoubleValue.DoubleEquals(tempval, firstval) Then Return False
        If tempval > lastval AndAlso Not DoubleValue.DoubleEquals(tempval, lastval) Then Return False

        '2.  Now let's turn the val and last into "first" units.
        '----------------------------------------------------------

        firstnumber = val.Value1 'First is always arbitrarily 0 so this is the first number
        'Now let's convert the firstunit and lastunit to the first unit (unit1)
        'First let's check if they are all the same
        If val.Unit1 = first.Unit1 AndAlso _
            val.Unit2 = first.Unit2 AndAlso _
            val.Unit3 = first.Unit3 Then
            ' Identical units skip conv, so the endpoint is used exactly.
            firstunit = first.Value1
        Else
            'They are not all the same so we need to convert first's units to oval's units.
            firstunit = AutoStat.Units.conv(UnitType, _
                                            first.Value1, first.Unit1, first.Unit2, first.Unit3, _
                                            val.Unit1, val.Unit2, val.Unit3)
        End If
        ' After this, firstnumber, firstunit and lastunit are all in val's units.
        If val.Unit1 = last.Unit1 AndAlso _
            val.Unit2 = last.Unit2 AndAlso _
            val.Unit3 = last.Unit3 Then
            lastunit = last.Value1
        Else
            lastunit = AutoStat.Units.conv(UnitType, _
                                           last.Value1, last.Unit1, last.Unit2, last.Unit3, _
                                           val.Unit1, val.Unit2, val.Unit3)
        End If

        'Now see if the number lies on the number line between the first and last numbers
        If firstnumber < firstunit AndAlso Not DoubleValue.DoubleEquals(firstnumber, firstunit) Then Return False
        ' Inclusive check here; the strict check comes below.
        If firstnumber > lastunit AndAlso Not DoubleValue.DoubleEquals(firstnumber, lastunit) Then Return False

        ' If they're all the same (last and first), then they're not between.
        ' Since we already compared the first to the last, we only have to compare
        ' one of the numbers
        If firstunit = lastunit AndAlso firstval = lastval Then
            ' Exact equality, unlike the tolerant checks around it, so endpoints that differ only
            ' by rounding carry on to the next step.
            Return False
        End If

        '----------------------------------------------------------
        ' OK, we've confirmed that this first and last value can be
        ' "between" if val is between them.....So let's see if val is
        ' between them.
        '----------------------------------------------------------
        inbetween = (firstnumber > firstunit AndAlso Not DoubleValue.DoubleEquals(firstnumber, firstunit) AndAlso _
                     firstnumber < lastunit AndAlso Not DoubleValue.DoubleEquals(firstnumber, lastunit))

        ' Strict on both ends: a Value2 equal to either endpoint is not inside.
        firstinbetween = (tempval > firstval AndAlso Not DoubleValue.DoubleEquals(tempval, firstval) AndAlso _
                          tempval < lastval AndAlso Not DoubleValue.DoubleEquals(tempval, lastval))

        '------------------------------------------------------------------------
        ' Since we verified in the first section of this function that
        ' the first and last are consecutive in order, then potentially
        ' the value OR one of the unit values could be inbetween, but
        ' NOT both.
        ' So at this point, if inbetween (the number is 2) is false, and
        ' firstinbetween (the units) are false...then it's false
        ' OR if inbetween is true AND firstinbetween is true...it's false.
        '------------------------------------------------------------------------
        If (Not inbetween AndAlso Not DoubleValue.DoubleEquals(firstunit, lastunit)) OrElse _
            (Not firstinbetween AndAlso Not DoubleValue.DoubleEquals(firstval, lastval)) Then
            ' Rule kept: a dimension whose endpoints are equal within tolerance is ignored, and
            ' every other dimension must hold val strictly inside. Example: first (1, 2), last (3,
            ' 2), val (2, 2) gives True; val (1, 2) gives False because its Value1 sits on an
            ' endpoint; first (1, 2), last (3, 4), val (2, 3) gives True.
            Return False
        End If
        Return True
    End Function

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
    ' Purpose: Adds the two value objects together
    '----------------------------------------------------------
    Public Overrides Function Add(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As ASValue
        ' The result carries v1's units and this type. Nothing when either argument is not a
        ' NumbersAndUnitValue. Example with matching units: (2, 5) + (3, 1) = (5, 6).
        Dim norm_num As Double
        Dim v1 As NumbersAndUnitValue = TryCast(Val1, NumbersAndUnitValue)
        Dim v2 As NumbersAndUnitValue = TryCast(Val2, NumbersAndUnitValue)
        If v1 Is Nothing OrElse v2 Is Nothing Then
            Return Nothing
        End If
        If v1.Unit1 = v2.Unit1 AndAlso _
            v1.Unit2 = v2.Unit2 AndAlso _
            v1.Unit3 = v2.Unit3 Then
            Return New NumbersAndUnitValue(Me, v1.Value1 + v2.Value1, v1.Value2 + v2.Value2, v1.Unit1, v1.Unit2, v1.Unit3, True)
        End If

        ' Only v2's Value1 is converted into v1's units; Value2 is summed as stored.
        norm_num = AutoStat.Units.conv(UnitType, _
                                        v2.Value1, v2.Unit1, v2.Unit2, v2.Unit3, _
                                        v1.Unit1, v1.Unit2, v1.Unit3)
        ' A NaN from conv gives Nothing instead of a NaN-valued result.
        If Double.IsNaN(norm_num) Then
            Return Nothing
        End If
        Return New NumbersAndUnitValue(Me, v1.Value1 + norm_num, v1.Value2 + v2.Value2, v1.Unit1, v1.Unit2, v1.Unit3, True)
    End Function


    '----------------------------------------------------------
    ' Purpose: Compares the two value objects sent to it
    '----------------------------------------------------------
    Public Overrides Function [Compare](ByVal Val1 As ASValue, ByVal Val2 As ASValue) As Integer
        ' Value2 decides first, with exact comparisons. Value1 is compared only when Value2 is
        ' exactly equal, after converting v2 into v1's units, and then within DoubleEquals
        ' tolerance. Example: (5, 1) against (0, 2) gives -1 whatever the units.
        Dim v1 As NumbersAndUnitValue = TryCast(Val1, NumbersAndUnitValue)
        Dim v2 As NumbersAndUnitValue = TryCast(Val2, NumbersAndUnitValue)
        If v1 Is Nothing OrElse v2 Is Nothing Then
            ' Returned for either argument order when a type does not match.
            Return -1
        End If

        Dim num1 As Double = v1.Value2
        Dim num2 As Double = v2.Value2
        If num1 < num2 Then
            Return -1
        End If
        If num1 > num2 Then
            Return 1
        End If

        Dim norm_num1 As Double = Double.NaN
        Dim norm_num2 As Double = Double.NaN
        If v1.Unit1 = v2.Unit1 AndAlso _
            v1.Unit2 = v2.Unit2 AndAlso _
            v1.Unit3 = v2.Unit3 Then
            norm_num1 = v1.Value1
            norm_num2 = v2.Value1
        Else
            norm_num1 = v1.Value1

            norm_num2 = AutoStat.Units.conv(UnitType, _
                                            v2.Value1, _
                                            v2.Unit1, _
                                            v2.Unit2, _
                                            v2.Unit3, _
                                            v1.Unit1, _
                                            v1.Unit2, _
                                            v1.Unit3)
        End If

        If DoubleValue.DoubleEquals(norm_num1, norm_num2) Then Return 0
        If norm_num1 < norm_num2 Then Return -1
        Return 1
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns the Type of Value that this class can
    '          instantiate.
    '----------------------------------------------------------
    Public Overrides Function GetValueType() As System.Type
        Return GetType(NumbersAndUnitValue)
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns whether this type allows addition or not.
    '----------------------------------------------------------
    Public Overrides ReadOnly Property IsAddable() As Boolean
        Get
            Return True
        End Get
    End Property

    '----------------------------------------------------------
    ' Purpose: Validates a value against this Type
    ' Inputs : Val (a value to validate)
    '          WarnIfFalse (optional paramater that tells the
    '          type to send an error message if the value is
    '          invalid)
    ' Returns: Whether the value is valid or not
    '----------------------------------------------------------
    Public Overrides Function IsValidValue(ByVal Val As ASValue, Optional ByVal WarnIfFalse As Boolean = False) As Boolean
        ' Val must be a NumbersAndUnitValue: CType throws for other types, and Nothing fails on
        ' the next line.
        Dim MyVal As NumbersAndUnitValue = CType(Val, NumbersAndUnitValue)
        Dim nval As Double = MyVal.Value1
        ' Checked before the range, since every comparison with NaN is False and NaN would slip
        ' through the range test.
        If Double.IsNaN(nval) Then
            If WarnIfFalse Then ASEnvironment.Msg("The value must be a number.", MsgBoxStyle.Exclamation, "Invalid Value")
            Return False
        End If
        If nval > Maximum OrElse nval < Minimum Then
            If WarnIfFalse Then ASEnvironment.Msg(ASConst.Messages.OutOfRange(nval, Minimum, Maximum), _
                                                  MsgBoxStyle.Exclamation, "Invalid Value")
            Return False
        End If

        Dim uval As Double = MyVal.Value2
        If Double.IsNaN(uval) Then
            If WarnIfFalse Then ASEnvironment.Msg("The value must be a number.", MsgBoxStyle.Exclamation, "Invalid Value")
            Return False
        End If
        If uval > Maximum OrElse uval < Minimum Then
            If WarnIfFalse Then ASEnvironment.Msg(ASConst.Messages.OutOfRange(uval, Minimum, Maximum), _
                                                  MsgBoxStyle.Exclamation, "Invalid Value")
            Return False
        End If

        Dim good As Boolean = True
        ' ROTATE is checked as a time unit because editor input maps rotate units to time units on
        ' the way in. Only the slots a type uses are checked; DIST_TIME_ENUM and any other type
        ' pass.
        Select Case UnitType
            Case AutoStat.Units.VELOCITY
                If Not AutoStat.Units.IsDistanceUnit(MyVal.Unit1) OrElse _
                    Not AutoStat.Units.IsTimeUnit(MyVal.Unit2) Then
                    good = False
                End If
            Case AutoStat.Units.ACCEL
                If Not AutoStat.Units.IsDistanceUnit(MyVal.Unit1) OrElse _
                    Not AutoStat.Units.IsTimeUnit(MyVal.Unit2) OrElse _
                    Not AutoStat.Units.IsTimeUnit(MyVal.Unit3) Then
                    good = False
                End If
            Case AutoStat.Units.DISTANCE
                If Not AutoStat.Units.IsDistanceUnit(MyVal.Unit1) Then
                    good = False
                End If
            Case AutoStat.Units.TIME, AutoStat.Units.ROTATE
                If Not AutoStat.Units.IsTimeUnit(MyVal.Unit1) Then
                    good = False
                End If
        End Select

        ' NaN and range failures have already returned with their own messages, so one call shows
        ' at most one message.
        If Not good Then
            If WarnIfFalse Then ASEnvironment.Msg("The unit value is not valid.", MsgBoxStyle.Exclamation, "Invalid Value")
        End If
        Return good
    End Function

    '----------------------------------------------------------
    ' Purpose: Inputs a string value and returns the ASValue
    '          that it represents.
    '----------------------------------------------------------
    Public Overrides Function StringToValue(ByVal Val As String, Optional ByVal WarnIfCantCreate As Boolean = False) As ASValue
        Return Nothing
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns the ASValue that these two datum points
    '          were trying to represent.
    '----------------------------------------------------------
    Default Public Overrides ReadOnly Property EditorDataToASValue(ByVal theED As EditorData, ByVal theFactor As Factor) As ASValue
        Get
            '----------------------------------------------------------
            ' Set the units values as the most basic units
            '----------------------------------------------------------
            Dim theUnits(2) As Integer
            ' -1 marks an unused slot. ToString_enUS, ToUserString and ASValueToEditorData decide
            ' how many units to show by testing Unit2 and Unit3 against -1.
            theUnits(0) = -1 : theUnits(1) = -1 : theUnits(2) = -1

            '----------------------------------------------------------
            ' Read the units from the EditorData format, which are
            ' separated by forward slashes.
            '----------------------------------------------------------
            If UnitType = AutoStat.Units.ROTATE Then
                ' A rotate value holds one unit, stored as its time-unit equivalent;
                ' ASValueToEditorData converts it back.
                theUnits(0) = AutoStat.Units.FromString(ASConst.RotateUnits.ConvertToTimeUnits(theED.Value4))
            Else
                ' Value4 must not be Nothing. Example: "m/s" fills two slots and leaves the third
                ' at -1, and a fourth part is ignored. Value1 and Value2 then go through CDbl,
                ' which uses the current culture and throws on non-numeric text;
                ' ValidEditorDataForType is the check that screens them.
                Dim strs() As String = theED.Value4.Split("/"c)
                For ii As Integer = 0 To strs.Length - 1
                    If ii > 2 Then Exit For 'Never more than 3 units
                    theUnits(ii) = AutoStat.Units.FromString(strs(ii))
                Next
            End If

            '----------------------------------------------------------
            ' Create and return the new ASValue
            '----------------------------------------------------------
            Return New NumbersAndUnitValue(Me, _
                                           CDbl(theED.Value1), _
                                           CDbl(theED.Value2), _
                                           theUnits(0), _
                                           theUnits(1), _
                                           theUnits(2), _
                                           True)
        End Get

    End Property


    '----------------------------------------------------------
    ' Purpose: Subtracts the two NumbersAndUnits value object
    '----------------------------------------------------------
    Public Overrides Function Subtract(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As ASValue
        ' Same rule as Add: v2's Value1 is converted into v1's units, Value2 is subtracted as
        ' stored, and the result keeps v1's units. Example with matching units: (5, 6) - (3, 1) =
        ' (2, 5).
        Dim norm_num As Double
        Dim v1 As NumbersAndUnitValue = TryCast(Val1, NumbersAndUnitValue)
        Dim v2 As NumbersAndUnitValue = TryCast(Val2, NumbersAndUnitValue)
        If v1 Is Nothing OrElse v2 Is Nothing Then
            Return Nothing
        End If
        If v1.Unit1 = v2.Unit1 AndAlso _
            v1.Unit2 = v2.Unit2 AndAlso _
            v1.Unit3 = v2.Unit3 Then
            Return New NumbersAndUnitValue(Me, v1.Value1 - v2.Value1, v1.Value2 - v2.Value2, v1.Unit1, v1.Unit2, v1.Unit3, True)
        End If

        norm_num = AutoStat.Units.conv(UnitType, _
                                        v2.Value1, v2.Unit1, v2.Unit2, v2.Unit3, _
                                        v1.Unit1, v1.Unit2, v1.Unit3)
        If Double.IsNaN(norm_num) Then
            Return Nothing
        End If
        Return New NumbersAndUnitValue(Me, v1.Value1 - norm_num, v1.Value2 - v2.Value2, v1.Unit1, v1.Unit2, v1.Unit3, True)
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns if the Value object is fully instantiated
    '----------------------------------------------------------
    Public Overrides Function Valid() As Boolean
        ' Type-level check only; the numbers and units of a value are checked by IsValidValue.
        Return True
    End Function

    '----------------------------------------------------------
    ' Purpose: Used for comparing valid editordata to
    '          the current ASType.
    '----------------------------------------------------------
    Public Overrides ReadOnly Property ValidEditorDataForType(ByVal theEditdata As EditorData) As Boolean
        Get
            ' Missing or non-numeric numbers always show a message, but the final IsValidValue
            ' call passes False, so range and unit failures return False silently.
            Dim num1 As Double = Double.NaN
            Dim num2 As Double = Double.NaN
            ' VB string equality treats Nothing as empty, so a Nothing field is caught here too.
            If theEditdata.Value1 = String.Empty OrElse _
                Not IsNumeric(theEditdata.Value1) Then
                ASEnvironment.Msg("The value must be a number.", MsgBoxStyle.Exclamation, "Invalid Value")
                Return False
            Else
                num1 = CDbl(theEditdata.Value1)
            End If
            If theEditdata.Value2 = String.Empty OrElse _
                Not IsNumeric(theEditdata.Value2) Then
                ASEnvironment.Msg("The value must be a number.", MsgBoxStyle.Exclamation, "Invalid Value")
                Return False
            Else
                num2 = CDbl(theEditdata.Value2)
            End If

            '----------------------------------------------------------
            ' Set the units values as the most basic units
            '----------------------------------------------------------
            Dim theUnits(2) As Integer
            theUnits(0) = -1 : theUnits(1) = -1 : theUnits(2) = -1

            '----------------------------------------------------------
            ' Read the units from the EditorData format, which are
            ' separated by forward slashes.
            '----------------------------------------------------------
            If UnitType = AutoStat.Units.ROTATE Then
                ' Unit parsing matches EditorDataToASValue; the two must stay in step or a value
                ' could validate differently from how it is built.
                theUnits(0) = AutoStat.Units.FromString(ASConst.RotateUnits.ConvertToTimeUnits(theEditdata.Value4))
            Else
                Dim strs() As String = theEditdata.Value4.Split("/"c)
                For ii As Integer = 0 To strs.Length - 1
                    If ii > 2 Then Exit For 'Never more than 3 units
                    theUnits(ii) = AutoStat.Units.FromString(strs(ii))
                Next
            End If

            '----------------------------------------------------------
            ' Is the new Types critical value among these valid values?
            '----------------------------------------------------------
            Return IsValidValue(New NumbersAndUnitValue(Me, num1, num2, theUnits(0), theUnits(1), theUnits(2), True), False)
        End Get
    End Property

    '----------------------------------------------------------
    ' Purpose: Clears any object references
    '----------------------------------------------------------
    Public Overrides Sub ClearAllRefs()

    End Sub

End Class
