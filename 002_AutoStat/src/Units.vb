''' <summary>
''' Converts and names measurement units through shared members keyed by integer codes: time units
''' are 0 to 3 and distance units 4 to 11. Each conversion multiplies by a factor looked up as [old,
''' new] in one table for time and another for distance. Velocity, acceleration and rotation rates
''' also divide by time factors. Power-of-two type codes select the conversion or name format, and
''' conv and Unit_convert route a type code to the matching helper, returning NaN when none fits.
''' SnapUnit repeats the four time units with the same values 0 to 3.
''' </summary>
Public Enum SnapUnit
    Seconds
    Minutes
    Hours
    Days
End Enum

Public Class Units

    ''' <summary>
    ''' Unit codes double as indexes into the name arrays, and distance codes minus 4 give the rows
    ''' and columns of the distance and composite tables, so these numbers must keep this order.
    ''' </summary>
    Public Shared SECONDS As Integer = 0
    Public Shared MINUTES As Integer = 1
    Public Shared HOURS As Integer = 2
    Public Shared DAYS As Integer = 3
    Public Shared INCHES As Integer = 4
    Public Shared FEET As Integer = 5
    Public Shared MILES As Integer = 6
    Public Shared MILLIMETERS As Integer = 7
    Public Shared CENTIMETERS As Integer = 8
    Public Shared METERS As Integer = 9
    Public Shared KILOMETERS As Integer = 10
    Public Shared MICROMETERS As Integer = 11

    ''' <summary>
    ''' Counts of each kind of unit; FromString scans codes 0 through NUMDISUNITS + NUMTIMEUNITS -
    ''' 1, which is 11.
    ''' </summary>
    Public Shared NUMTIMEUNITS As Integer = 4
    Public Shared NUMDISUNITS As Integer = 8

    ''' <summary>
    ''' Inclusive bounds read by IsTimeUnit, IsDistanceUnit and conv.
    ''' </summary>
    Public Shared FIRSTTIMEUNIT As Integer = SECONDS
    Public Shared LASTTIMEUNIT As Integer = DAYS
    Public Shared FIRSTDISTANCEUNIT As Integer = INCHES
    Public Shared LASTDISTANCEUNIT As Integer = MICROMETERS

    ''' <summary>
    ''' Type codes are powers of two so they can be Or-combined. For example, TIME Or DISTANCE is 3,
    ''' a value that may be given in either kind of unit, and conv and Unit_convert treat it as a
    ''' separate case.
    ''' </summary>
    Public Shared DISTANCE As Integer = 1
    Public Shared TIME As Integer = 2
    Public Shared VELOCITY As Integer = 4
    Public Shared ACCEL As Integer = 8
    Public Shared ROTATE As Integer = 16
    Public Shared ATEND As Integer = 32
    Public Shared TRAILEDGE As Integer = 64
    Public Shared DEFAULTVAL As Integer = 128
    Public Shared DIST_TIME_ENUM As Integer = 256

    ''' <summary>
    ''' The plural and singular name arrays both have a thirteenth entry at index 12, beyond the
    ''' last unit code. FromString stops at 11, so it never returns 12.
    ''' </summary>
    Private Shared _units_str() As String = {"Seconds", _
                                             "Minutes", _
                                             "Hours", _
                                             "Days", _
                                             "Inches", _
                                             "Feet", _
                                             "Miles", _
                                             "Millimeters", _
                                             "Centimeters", _
                                             "Meters", _
                                             "Kilometers", _
                                             "Micrometers", _
                                               "Nanometers"}
    'Nanometer is not in the Units enum.
    Private Shared _units_str_singular() As String = {"Second", _
                                                      "Minute", _
                                                      "Hour", _
                                                      "Day", _
                                                      "Inch", _
                                                      "Foot", _
                                                      "Mile", _
                                                      "Millimeter", _
                                                      "Centimeter", _
                                                      "Meter", _
                                                      "Kilometer", _
                                                      "Micrometer", _
                                                      "Nanometer"}

    ''' <summary>
    ''' Abbreviations end at index 11, so ToAbrev accepts only codes 0 to 11.
    ''' </summary>
    Private Shared _units_abr() As String = {"sec", _
                                             "min", _
                                             "hr", _
                                             "day", _
                                             "in", _
                                             "ft", _
                                             "mi", _
                                             "mm", _
                                             "cm", _
                                             "m", _
                                             "km", _
                                             "um"}

    ''' <summary>
    ''' Rows are distance codes minus 4 and columns are time codes. FEET (5) with SECONDS (0) is row
    ''' 1, column 0, which gives "ft/sec".
    ''' </summary>
    Private Shared _units_velstr(,) As String = {{"in/sec", "in/min", "in/hr", "in/day"}, _
                                                 {"ft/sec", "ft/min", "ft/hr", "ft/day"}, _
                                                 {"mi/sec", "mi/min", "mi/hr", "mi/day"}, _
                                                 {"mm/sec", "mm/min", "mm/hr", "mm/day"}, _
                                                 {"cm/sec", "cm/min", "cm/hr", "cm/day"}, _
                                                 {"m/sec", "m/min", "m/hr", "m/day"}, _
                                                 {"km/sec", "km/min", "km/hr", "km/day"}, _
                                                 {"um/sec", "um/min", "um/hr", "um/day"}}

    ''' <summary>
    ''' Indexed as [distance - 4, first time, second time]; METERS (9), SECONDS, SECONDS reads [5,
    ''' 0, 0], which gives "m/sec/sec".
    ''' </summary>
    Private Shared _units_accstr(,,) As String = {{{"in/sec/sec", "in/sec/min", "in/sec/hr", "in/sec/day"}, _
                                                   {"in/min/sec", "in/min/min", "in/min/hr", "in/min/day"}, _
                                                   {"in/hr/sec", "in/hr/min", "in/hr/hr", "in/hr/day"}, _
                                                   {"in/day/sec", "in/day/min", "in/day/hr", "in/day/day"}}, _
                                                  {{"ft/sec/sec", "ft/sec/min", "ft/sec/hr", "ft/sec/day"}, _
                                                   {"ft/min/sec", "ft/min/min", "ft/min/hr", "ft/min/day"}, _
                                                   {"ft/hr/sec", "ft/hr/min", "ft/hr/hr", "ft/hr/day"}, _
                                                   {"ft/day/sec", "ft/day/min", "ft/day/hr", "ft/day/day"}}, _
                                                  {{"mi/sec/sec", "mi/sec/min", "mi/sec/hr", "mi/sec/day"}, _
                                                   {"mi/min/sec", "mi/min/min", "mi/min/hr", "mi/min/day"}, _
                                                   {"mi/hr/sec", "mi/hr/min", "mi/hr/hr", "mi/hr/day"}, _
                                                   {"mi/day/sec", "mi/day/min", "mi/day/hr", "mi/day/day"}}, _
                                                  {{"mm/sec/sec", "mm/sec/min", "mm/sec/hr", "mm/sec/day"}, _
                                                   {"mm/min/sec", "mm/min/min", "mm/min/hr", "mm/min/day"}, _
                                                   {"mm/hr/sec", "mm/hr/min", "mm/hr/hr", "mm/hr/day"}, _
                                                   {"mm/day/sec", "mm/day/min", "mm/day/hr", "mm/day/day"}}, _
                                                  {{"cm/sec/sec", "cm/sec/min", "cm/sec/hr", "cm/sec/day"}, _
                                                   {"cm/min/sec", "cm/min/min", "cm/min/hr", "cm/min/day"}, _
                                                   {"cm/hr/sec", "cm/hr/min", "cm/hr/hr", "cm/hr/day"}, _
                                                   {"cm/day/sec", "cm/day/min", "cm/day/hr", "cm/day/day"}}, _
                                                  {{"m/sec/sec", "m/sec/min", "m/sec/hr", "m/sec/day"}, _
                                                   {"m/min/sec", "m/min/min", "m/min/hr", "m/min/day"}, _
                                                   {"m/hr/sec", "m/hr/min", "m/hr/hr", "m/hr/day"}, _
                                                   {"m/day/sec", "m/day/min", "m/day/hr", "m/day/day"}}, _
                                                  {{"km/sec/sec", "km/sec/min", "km/sec/hr", "km/sec/day"}, _
                                                   {"km/min/sec", "km/min/min", "km/min/hr", "km/min/day"}, _
                                                   {"km/hr/sec", "km/hr/min", "km/hr/hr", "km/hr/day"}, _
                                                   {"km/day/sec", "km/day/min", "km/day/hr", "km/day/day"}}, _
                                                  {{"um/sec/sec", "um/sec/min", "um/sec/hr", "um/sec/day"}, _
                                                   {"um/min/sec", "um/min/min", "um/min/hr", "um/min/day"}, _
                                                   {"um/hr/sec", "um/hr/min", "um/hr/hr", "um/hr/day"}, _
                                                   {"um/day/sec", "um/day/min", "um/day/hr", "um/day/day"}}}


    ''' <summary>
    ''' Holds the factor a time amount is multiplied by, indexed [old, new]. Row SECONDS, column
    ''' MINUTES holds 1/60, so 120 seconds becomes 2 minutes; the last entry of row 0 is 1/86400,
    ''' seconds to days.
    ''' </summary>
    Private Shared _timeconversion(,) As Double = {{1, 1 / 60, 1 / 3600, 1.157407407407407E-05}, _
                                                   {60, 1, 1 / 60, 1 / 1440}, _
                                                   {3600, 60, 1, 1 / 24}, _
                                                   {86400, 1440, 24, 1}}

    'in, ft, mi, mm, cm, m, km, um, nm

    Private Shared disconversion(,) As Double = {{1, 0.08333333333333333, 1.578282828282828E-05, 25.4, 2.54, 0.0254, 2.54E-05, 25400}, _
                                                 {12, 1, 0.0001893939393939394, 304.8, 30.48, 0.3048, 0.0003048, 304800}, _
                                                 {63360, 5280, 1, 1609344, 160934.4, 1609.344, 1.609344, 1609344000.0}, _
                                                 {0.03937007874015748, 0.0032808398950131233, 6.21371192237333E-07, 1, 0.1, 0.001, 0.000001, 1000}, _
                                                 {0.3937007874015748, 0.03280839895013123, 6.21371192237333E-06, 10, 1, 0.01, 0.00001, 10000}, _
                                                 {39.37007874015748, 3.2808398950131235, 0.0006213711922373339, 1000, 100, 1, 0.001, 1000000}, _
                                                 {39370.07874015748, 3280.839895013123, 0.621371192237334, 1000000, 100000, 1000, 1, 1000000000}, _
                                                 {3.937007874015748E-05, 3.2808398950131235E-06, 6.21371192237334E-10, 0.001, 0.0001, 0.000001, 0.000000001, 1}, _
                                                 {3.937007874015748E-08, 3.2808398950131237E-09, 6.213711922373339E-13, 0.000001, 0.0000001, 0.000000001, 0.000000000001, 0.001}}

    '
    'Constructor
    '
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Returns the plural name for a code, indexing the array directly, so a code outside its
    ''' bounds raises IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function ToStr(ByVal unit As Integer) As String
        Return _units_str(unit)
    End Function

    Public Shared Function ToStringSingular(ByVal unit As Integer) As String
        Return _units_str_singular(unit)
    End Function

    ''' <summary>
    ''' Returns the abbreviation for a code; only codes 0 to 11 have one.
    ''' </summary>
    Public Shared Function ToAbrev(ByVal unit As Integer) As String
        Return _units_abr(unit)
    End Function

    ''' <summary>
    ''' unit1 must be a distance code and unit2 a time code; subtracting 4 maps INCHES through
    ''' MICROMETERS onto rows 0 to 7.
    ''' </summary>
    Public Shared Function VelToString(ByVal unit1 As Integer, ByVal unit2 As Integer) As String
        Return _units_velstr(unit1 - 4, unit2)
    End Function

    ''' <summary>
    ''' unit1 must be a distance code, and unit2 and unit3 must be time codes.
    ''' </summary>
    Public Shared Function AccToString(ByVal unit1 As Integer, ByVal unit2 As Integer, ByVal unit3 As Integer) As String
        Return _units_accstr(unit1 - 4, unit2, unit3)
    End Function

    ''' <summary>
    ''' Builds a display string for a type code. DISTANCE and TIME return the plural name of unit1,
    ''' and VELOCITY and ACCEL read the composite tables, so ToStr(VELOCITY, MILES, HOURS, 0) gives
    ''' "mi/hr". Any other code, including Or-combined ones, returns Nothing.
    ''' </summary>
    Public Shared Function ToStr(ByVal unitType As Integer, ByVal unit1 As Integer, ByVal unit2 As Integer, ByVal unit3 As Integer) As String
        Select Case unitType

            Case DISTANCE, TIME
                Return ToStr(unit1)

            Case VELOCITY
                Return VelToString(unit1, unit2)

            Case ACCEL
                Return AccToString(unit1, unit2, unit3)
        End Select

        Return Nothing
    End Function

    ''' <summary>
    ''' Converts val between units of the quantity named by typ. The second and third units are read
    ''' only for VELOCITY and ACCEL, and an unrecognised typ returns NaN.
    ''' </summary>
    Public Overloads Shared Function conv(ByVal typ As Integer, ByVal val As Double, ByVal oldunit1 As Integer, ByVal oldunit2 As Integer, ByVal oldunit3 As Integer, _
                           ByVal newunit1 As Integer, ByVal newunit2 As Integer, ByVal newunit3 As Integer) As Double

        Dim isrelative As Boolean = False
        Dim newisrelative As Boolean = False

        Select Case typ

            Case DISTANCE
                Return ConvDis(val, oldunit1, newunit1)

            Case TIME
                Return ConvTime(val, oldunit1, newunit1)

            Case VELOCITY
                Return ConvVel(val, oldunit1, oldunit2, newunit1, newunit2)

            Case ACCEL
                Return ConvAcc(val, oldunit1, oldunit2, oldunit3, newunit1, newunit2, newunit3)

            Case ROTATE
                Return ConvRot(val, oldunit1, newunit1)

            ' Covers combined codes 3, 131 and 227. The old and new units must be of the same
            ' kind, so SECONDS to FEET returns NaN.
            Case TIME Or DISTANCE, TIME Or DISTANCE Or DEFAULTVAL, TIME Or DISTANCE Or ATEND Or TRAILEDGE Or DEFAULTVAL
                isrelative = (oldunit1 >= FIRSTTIMEUNIT And oldunit1 <= LASTTIMEUNIT)
                newisrelative = (newunit1 >= FIRSTTIMEUNIT And newunit1 <= LASTTIMEUNIT)

                If (isrelative <> newisrelative) Then

                    Return Double.NaN

                End If

                ' If both units are time codes, the value converts as time. If neither is, it
                ' converts as distance only when both are distance codes; otherwise it falls
                ' through to NaN.
                If (isrelative) Then
                    Return ConvTime(val, oldunit1, newunit1)
                ElseIf (IsDistanceUnit(oldunit1) AndAlso IsDistanceUnit(newunit1)) Then
                    Return ConvDis(val, oldunit1, newunit1)
                End If

        End Select

        Return Double.NaN

    End Function

    ''' <summary>
    ''' Multiplies by disconversion[old - 4, new - 4]; FEET to INCHES reads [1, 0] = 12, so 2 ft
    ''' gives 24 in. The table has eight columns and its ninth row matches no unit code, so both
    ''' codes must be 4 to 11.
    ''' </summary>
    Public Shared Function ConvDis(ByVal dis As Double, ByVal olddis As Integer, ByVal newdis As Integer) As Double
        Return dis * disconversion(olddis - 4, newdis - 4)
    End Function

    ''' <summary>
    ''' Both codes must be 0 to 3, and the factor comes from _timeconversion[old, new].
    ''' </summary>
    Public Shared Function ConvTime(ByVal time As Double, ByVal oldtime As Integer, ByVal newtime As Integer) As Double
        Return time * _timeconversion(oldtime, newtime)
    End Function

    ''' <summary>
    ''' The distance factor multiplies and the time factor divides because time is in the
    ''' denominator; 60 ft/min to ft/sec is 60 * 1 / 60 = 1.
    ''' </summary>
    Public Shared Function ConvVel(ByVal vel As Double, ByVal olddis As Integer, ByVal oldtime As Integer, ByVal newdis As Integer, ByVal newtime As Integer) As Double
        Return vel * disconversion(olddis - 4, newdis - 4) / _timeconversion(oldtime, newtime)
    End Function

    ''' <summary>
    ''' Divides once for each time unit in the denominator, so 1 m/min/min to m/sec/sec is 1 / 60 /
    ''' 60, about 0.000278.
    ''' </summary>
    Public Shared Function ConvAcc(ByVal accel As Double, ByVal olddis As Integer, ByVal oldtime As Integer, ByVal oldtime2 As Integer, ByVal newdis As Integer, _
                                  ByVal newtime As Integer, ByVal newtime2 As Integer) As Double
        Return accel * disconversion(olddis - 4, newdis - 4) / _timeconversion(oldtime, newtime) / _timeconversion(oldtime2, newtime2)
    End Function

    ''' <summary>
    ''' Treats the value as a per-time rate and changes only its time unit: 360 per minute becomes
    ''' 360 / 60 = 6 per second.
    ''' </summary>
    Public Shared Function ConvRot(ByVal rot As Double, ByVal oldtime As Integer, ByVal newtime As Integer) As Double
        Return rot / _timeconversion(oldtime, newtime)
    End Function

    ''' <summary>
    ''' Routes the same way as conv, except that its combined codes are 3, 131 and 163 (TIME Or
    ''' DISTANCE Or ATEND Or DEFAULTVAL) rather than the set with TRAILEDGE.
    ''' </summary>
    Public Shared Function Unit_convert(ByVal unitType As Integer, ByVal val As Double, ByVal unit1 As Integer, ByVal unit2 As Integer, ByVal unit3 As Integer, _
                        ByVal newunit1 As Integer, ByVal newunit2 As Integer, ByVal newunit3 As Integer) As Double

        Select Case unitType
            Case DISTANCE
                Return ConvDis(val, unit1, newunit1)
            Case TIME
                Return ConvTime(val, unit1, newunit1)
            Case VELOCITY
                Return ConvVel(val, unit1, unit2, newunit1, newunit2)
            Case ACCEL
                Return ConvAcc(val, unit1, unit2, unit3, newunit1, newunit2, newunit3)
            Case ROTATE
                Return ConvRot(val, unit1, newunit1)
            Case TIME Or DISTANCE, TIME Or DISTANCE Or DEFAULTVAL, TIME Or DISTANCE Or ATEND Or DEFAULTVAL
                ' Only unit1 chooses the table here, so newunit1 must be of the same kind because
                ' it indexes the same table. A unit1 that is neither time nor distance returns
                ' NaN.
                If (IsTimeUnit(unit1)) Then
                    Return ConvTime(val, unit1, newunit1)
                Else
                    If (IsDistanceUnit(unit1)) Then
                        Return ConvDis(val, unit1, newunit1)
                    End If
                End If
        End Select

        Return Double.NaN

    End Function

    Public Shared Function IsTimeUnit(ByVal unit As Integer) As Boolean
        Return (unit >= FIRSTTIMEUNIT And unit <= LASTTIMEUNIT)
    End Function

    ''' <summary>
    ''' Accepts codes 4 to 11; index 12 in the name arrays does not count as a distance unit.
    ''' </summary>
    Public Shared Function IsDistanceUnit(ByVal unit As Integer) As Boolean
        Return (unit >= FIRSTDISTANCEUNIT And unit <= LASTDISTANCEUNIT)
    End Function
    

    ''' <summary>
    ''' Returns the first code whose plural name, abbreviation or singular name equals s, comparing
    ''' case-sensitively. "ft" and "Foot" both give 5, while "feet" gives -1; a Nothing s matches no
    ''' entry.
    ''' </summary>
    Public Shared Function FromString(ByVal s As String) As Integer
        Const FIRSTUNIT As Integer = 0

        ' The loop ends at 11, so "Nanometers" at index 12 is never matched.
        For i As Integer = FIRSTUNIT To (NUMDISUNITS + NUMTIMEUNITS - 1)

            If (0 = String.Compare(_units_str(i), s, False) OrElse 0 = String.Compare(_units_abr(i), s, False) OrElse 0 = String.Compare(_units_str_singular(i), s, False)) Then

                Return i

            End If

        Next

        ' -1 means no match, and callers must check for it before using the result as an index.
        Return -1

    End Function
    
End Class
