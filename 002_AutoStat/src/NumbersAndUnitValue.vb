'---------------------------------------------------------
' Purpose: Holds the information required for representing
'          a value with a Number and 2 or 3 units
'          ie. m/s/s
'          (Each value has 2 numbers though)
' Key Properties:
'   Value1 - A double representing the value's raw number
'   Value2 - A double representing the value as converted to
'            one of its units
'   Unit1 and 2 - The first and second units
'---------------------------------------------------------
Public Class NumbersAndUnitValue
    Inherits ASValue

    '----------------------------------------------------------
    ' Private members
    '----------------------------------------------------------
    Private _Val1 As Double
    Private _Val2 As Double
    ''' <summary>
    ''' -1 marks an unused unit slot; the shorter constructors fill trailing slots with it.
    ''' </summary>
    Private _Unit1 As Integer
    Private _Unit2 As Integer
    Private _Unit3 As Integer

    '----------------------------------------------------------
    ' Method: Standard constructor
    '----------------------------------------------------------
    Public Sub New()
        ' Units stay at 0 here, not -1, so ToString_enUS and ToUserString treat such a value as
        ' having three units until they are set.
        MyBase.New(New NumbersAndUnitType) 'Create a dummy type
    End Sub

    '----------------------------------------------------------
    ' Method: Alternate constructor
    '----------------------------------------------------------
    Public Sub New(ByVal thisType As ASType, ByVal val1 As Double, ByVal val2 As Double, _
                    ByVal unit1 As Integer, ByVal f As Boolean)
        Me.New(thisType, val1, val2, unit1, -1, -1, f)
    End Sub
    Public Sub New(ByVal thisType As ASType, ByVal val1 As Double, ByVal val2 As Double, _
                    ByVal unit1 As Integer, ByVal unit2 As Integer, ByVal f As Boolean)
        Me.New(thisType, val1, val2, unit1, unit2, -1, f)
    End Sub
    Public Sub New(ByVal thisType As ASType, ByVal val1 As Double, ByVal val2 As Double, _
                    ByVal unit1 As Integer, ByVal unit2 As Integer, ByVal unit3 As Integer, ByVal f As Boolean)
        MyBase.New(thisType)
        _Val1 = val1
        _Val2 = val2
        _Unit1 = unit1
        _Unit2 = unit2
        _Unit3 = unit3
    End Sub

    '----------------------------------------------------------
    ' Properties
    '----------------------------------------------------------
    Public Property Value1() As Double
        Get
            Return _Val1
        End Get
        Set(ByVal Value As Double)
            _Val1 = Value
        End Set
    End Property
    Public Property Value2() As Double
        Get
            Return _Val2
        End Get
        Set(ByVal Value As Double)
            _Val2 = Value
        End Set
    End Property
    Public Property Unit1() As Integer
        Get
            Return _Unit1
        End Get
        Set(ByVal Value As Integer)
            _Unit1 = Value
        End Set
    End Property
    Public Property Unit2() As Integer
        Get
            Return _Unit2
        End Get
        Set(ByVal value As Integer)
            _Unit2 = value
        End Set
    End Property
    Public Property Unit3() As Integer
        Get
            Return _Unit3
        End Get
        Set(ByVal value As Integer)
            _Unit3 = value
        End Set
    End Property

    Public ReadOnly Property UnitType() As Integer
        Get
            ' Throws if the type is not a NumbersAndUnitType, or is Nothing after ClearAllRefs.
            Return CType(m_ASType, NumbersAndUnitType).UnitType
        End Get
    End Property

    Public ReadOnly Property NumUnits() As Integer
        Get
            Dim MyType As NumbersAndUnitType = CType(Me.Type, NumbersAndUnitType)
            Return MyType.NumUnits()
        End Get
    End Property

    '----------------------------------------------------------
    ' Purpose: These tweaks are to make .NET happy for containers
    '----------------------------------------------------------
    Public Overrides Function GetHashCode() As Integer
        '----------------------------------------------------------
        ' Create an expandable hash function
        ' to avoid repeating a previous value
        '----------------------------------------------------------
        ' The numbers are left out because Equals compares them within a tolerance.
        Dim hash As Double = 0.0
        ' Units are weighted 10, 20 and 30 so swapping slots changes the hash: Unit1 1 with Unit2
        ' 2 adds 50, the reverse adds 40. An unused slot of -1 subtracts its weight.
        hash += 10.0 * Me.Unit1
        hash += 20.0 * Me.Unit2
        hash += 30.0 * Me.Unit3

        Return hash.GetHashCode()
    End Function
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim other As NumbersAndUnitValue = TryCast(obj, NumbersAndUnitValue)
        If other Is Nothing Then
            Return False
        End If
        If Not Me.Type.Equals(other.Type) Then
            Return False
        End If
        ' Numbers match within DoubleEquals tolerance; units must match exactly.
        If Not DoubleValue.DoubleEquals(Me.Value1, other.Value1) OrElse _
            Not DoubleValue.DoubleEquals(Me.Value2, other.Value2) OrElse _
            Me.Unit1 <> other.Unit1 OrElse _
            Me.Unit2 <> other.Unit2 OrElse _
            Me.Unit3 <> other.Unit3 Then
            Return False
        End If
        Return True
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns the value as a string in English US
    '----------------------------------------------------------
    Public Overrides Function ToString_enUS() As String
        ' Numbers use en-US formatting whatever the current culture, and SeparatorText is left
        ' out, unlike ToUserString.
        If Me.Unit2 = -1 Then
            Return Value1.ToString(ASEnvironment.EnUSCI.NumberFormat) & " " & _
                    Value2.ToString(ASEnvironment.EnUSCI.NumberFormat) & " " & _
                    Units.ToStr(Me.Unit1)
        Else
            If Me.Unit3 = -1 Then
                Return Value1.ToString(ASEnvironment.EnUSCI.NumberFormat) & " " & _
                        Value2.ToString(ASEnvironment.EnUSCI.NumberFormat) & " " & _
                        Units.ToStr(Me.Unit1) & " " & _
                        Units.ToStr(Me.Unit2)
            Else
                Return Value1.ToString(ASEnvironment.EnUSCI.NumberFormat) & " " & _
                        Value2.ToString(ASEnvironment.EnUSCI.NumberFormat) & " " & _
                        Units.ToStr(Me.Unit1) & " " & _
                        Units.ToStr(Me.Unit2) & " " & _
                        Units.ToStr(Me.Unit3)
            End If
        End If
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns whether this value has the same numbers
    '          of units as the passed value.
    '----------------------------------------------------------
    Public Function SameUnits(ByVal val As NumbersAndUnitValue) As Boolean
        ' Only the slots NumUnits says are in use are compared. Example: two velocities compare
        ' Unit1 and Unit2 and ignore Unit3; with NumUnits -1 nothing is compared and the answer is
        ' True.
        If NumUnits <> val.NumUnits Then Return False
        If NumUnits >= 1 AndAlso Unit1 <> val.Unit1 Then Return False
        If NumUnits >= 2 AndAlso Unit2 <> val.Unit2 Then Return False
        If NumUnits >= 3 AndAlso Unit3 <> val.Unit3 Then Return False
        Return True
    End Function

    '----------------------------------------------------------
    ' Purpose: Reads itself from an XMLNode object
    '----------------------------------------------------------
    Public Overrides Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean
        Return ASEnvironment.XML.ReadASValueFromXML(Me, aNode)
    End Function

    '----------------------------------------------------------
    ' Purpose: Writes itself with the XmlTextWriter object
    '----------------------------------------------------------
    Public Overrides Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
        Return ASEnvironment.XML.WriteASValueToXML(Me, OutFile)
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns the interpolated value from
    '          start to end (by the ratio specified)
    '----------------------------------------------------------
    Public Overrides Function Interpolate(ByVal Val1 As ASValue, ByVal Val2 As ASValue, ByVal Ratio As Double) As ASValue
        ' Both arguments must be NumbersAndUnitValue, as there is no Nothing check before use. The
        ' result keeps v1's type and units.
        Dim v1 As NumbersAndUnitValue = TryCast(Val1, NumbersAndUnitValue)
        Dim v2 As NumbersAndUnitValue = TryCast(Val2, NumbersAndUnitValue)
        Dim mytype As NumbersAndUnitType = CType(v1.Type, NumbersAndUnitType)

        ' Value1 is interpolated as stored; only v2's Value2 is converted, the reverse of Add and
        ' Subtract. Ratio is not clamped, so values outside 0 to 1 extrapolate. Example with
        ' matching units: v1 (0, 10), v2 (4, 20), Ratio 0.25 gives (1, 12.5).
        Dim v1_num1 As Double = v1.Value1
        Dim v2_num1 As Double = v2.Value1
        Dim v1_num2 As Double = v1.Value2
        Dim v2_num2 As Double = v2.Value2

        '----------------------------------------------------------
        ' Need to look at all of the units.  
        ' If they work out to be the same, then there is no
        ' conversion needed.
        '----------------------------------------------------------
        If Not v1.SameUnits(v2) Then
            '----------------------------------------------------------
            ' Convert the second values to the first
            ' We interpolate only on the basic units
            '----------------------------------------------------------
            v2_num2 = Units.conv(mytype.UnitType, v2_num2, v2.Unit1, v2.Unit2, v2.Unit3, v1.Unit1, v1.Unit2, v1.Unit3)
        End If

        '----------------------------------------------------------
        ' Return the new ASValue with Unit1 being with base units
        ' and the Unit2 being with more general units.
        '----------------------------------------------------------
        Return New NumbersAndUnitValue(v1.Type, _
                                    (1 - Ratio) * v1_num1 + Ratio * v2_num1, _
                                    (1 - Ratio) * v1_num2 + Ratio * v2_num2, _
                                    v1.Unit1, v1.Unit2, v1.Unit3, True)
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns an array of doubles from the ASValue
    ' Notes  : We may want to do data validation on the list
    '----------------------------------------------------------
    Public Overrides Function ToDoubleArray(ByVal theList As System.Collections.Generic.List(Of AutoStat.ASValue), ByVal IncrementHint As AutoStat.ASValue) As Double()
        ' Nothing for a missing or empty list.
        If IsNothing(theList) OrElse _
            theList.Count = 0 Then
            Return Nothing
        End If
        Dim theArr(theList.Count - 1) As Double
        '----------------------------------------------------------
        ' This allows ONE VALUE to be always maximized or minimized
        '----------------------------------------------------------
        Dim FirstVal As NumbersAndUnitValue = TryCast(theList(0), NumbersAndUnitValue)
        If theList.Count = 1 Then
            If FirstVal Is Nothing Then
                Return Nothing
            Else
                theArr(0) = FirstVal.Value1
                Return theArr
            End If
        End If

        '----------------------------------------------------------
        ' Convert the unit values of the list to this value's units
        ' and check whether they all stay the same.
        '----------------------------------------------------------
        Dim MyType As NumbersAndUnitType = CType(Me.Type, NumbersAndUnitType)
        Dim myUnitType As Integer = MyType.UnitType
        Dim isMonotonic As Boolean = True
        ' Every element must be a NumbersAndUnitValue. Value2 is converted into this value's
        ' units, not the first element's. isMonotonic stays True only when each converted Value2
        ' exactly equals the one before it.
        For ii As Integer = 0 To theList.Count - 1
            Dim cur As NumbersAndUnitValue = TryCast(theList(ii), NumbersAndUnitValue)
            theArr(ii) = Units.Unit_convert(myUnitType, cur.Value2, cur.Unit1, cur.Unit2, cur.Unit3, Me.Unit1, Me.Unit2, Me.Unit3)
            If ii > 0 AndAlso theArr(ii) <> theArr(ii - 1) Then
                isMonotonic = False
            End If
        Next

        '----------------------------------------------------------
        ' Numbers and units has 2 values.
        ' Check whether theList.Value1 stays the same.
        '----------------------------------------------------------
        Dim isOnlyVal1Monotonic As Boolean = True
        Dim Val1 As Double = FirstVal.Value1
        For ii As Integer = 1 To theList.Count - 1
            Dim cur As NumbersAndUnitValue = TryCast(theList(ii), NumbersAndUnitValue)
            If Val1 <> cur.Value1 Then
                isOnlyVal1Monotonic = False
                Exit For
            End If
        Next

        ' Outcomes: all Value1 equal gives the converted Value2s; Value1 varying with Value2
        ' constant gives the raw Value1s; both varying gives Nothing. Example: (1, 5), (1, 7)
        ' gives 5, 7 after conversion; (1, 5), (2, 5) gives 1, 2; (1, 5), (2, 7) gives Nothing.
        If isOnlyVal1Monotonic Then
            Return theArr
        End If
        If Not isOnlyVal1Monotonic AndAlso Not isMonotonic Then
            Return Nothing 'Not valid
        End If

        '----------------------------------------------------------
        ' Assign the numbers to the array
        '----------------------------------------------------------
        For ii As Integer = 0 To theList.Count - 1
            Dim cur As NumbersAndUnitValue = TryCast(theList(ii), NumbersAndUnitValue)
            ' Value1 is taken as stored, without unit conversion.
            theArr(ii) = cur.Value1
        Next
        Return theArr
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns a user-friendly string representation
    '          of this object
    '----------------------------------------------------------
    Public Overrides Function ToUserString(Optional ByVal Maxlen As Integer = 10000) As String
        ' Uses the current culture, unlike ToString_enUS. A Nothing separator concatenates as
        ' empty, leaving two spaces between the numbers. Maxlen cuts without an ellipsis and must
        ' not be negative, or Substring throws.
        Dim mytype As NumbersAndUnitType = CType(Type, NumbersAndUnitType)
        Dim val As String = Value1.ToString() & " " & mytype.SeparatorText & " " & Value2.ToString()
        If Me.Unit2 = -1 Then
            val &= " " & Units.ToStr(Me.Unit1)
        ElseIf Unit3 = -1 Then
            val &= " " & Units.VelToString(Me.Unit1, Me.Unit2)
        Else
            val &= " " & Units.AccToString(Me.Unit1, Me.Unit2, Me.Unit3)
        End If
        If val.Length > Maxlen Then val = val.Substring(0, Maxlen)
        Return val
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns if the Value object is fully instantiated
    '----------------------------------------------------------
    Public Overrides Function Valid() As Boolean
        Return Type.IsValidValue(Me, False)
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns if the Value object is fully instantiated with warning
    '----------------------------------------------------------
    Public Overrides Function ValidateWithWarning() As Boolean
        Return Type.IsValidValue(Me, True)
    End Function

    '----------------------------------------------------------
    ' Purpose: Returns the EditorData for the numbers
    '          and unit data.
    ' Notes  : A datum point (EditorData) will contain 4 fields:
    '           Field1 represents the first number
    '           Field2 represents the second number
    '           Field3 represents the separator text
    '           Field4 represents the unit info, 
    '               which is in the general form of:
    '               unit1/unit2/unit3
    '          So a time or distance has 1 unit, a velocity 
    '          has two and an acceleration has 3.
    '----------------------------------------------------------
    Public Overrides ReadOnly Property ASValueToEditorData() As EditorData
        Get

            Dim value As String = String.Empty
            ' NaN becomes an empty field, which ValidEditorDataForType then rejects. Numbers are
            ' written in the current culture, matching the CDbl that reads them back.
            If Not Double.IsNaN(Value1) Then
                value = Value1.ToString()
            End If
            Dim secondValue As String = String.Empty
            If Not Double.IsNaN(Value2) Then
                secondValue = Value2.ToString()
            End If


            '----------------------------------------------------------
            ' Get the Unit values in an EditorData format
            '----------------------------------------------------------
            Dim unitStr As String = String.Empty
            ' Written in the slash form that EditorDataToASValue splits; for ROTATE the string is
            ' then mapped out of time units, reversing the ConvertToTimeUnits done there. A lone
            ' negative Unit1 gives an empty unit string.
            If Me.Unit2 = -1 Then
                If Me.Unit1 >= 0 Then
                    unitStr = Units.ToAbrev(Me.Unit1)
                End If
            Else
                If Unit3 = -1 Then
                    unitStr = Units.VelToString(Me.Unit1, Me.Unit2)
                Else
                    unitStr = Units.AccToString(Me.Unit1, Me.Unit2, Me.Unit3)
                End If
            End If

            '----------------------------------------------------------
            ' Correct the units if rotate
            '----------------------------------------------------------
            If UnitType = Units.ROTATE Then unitStr = ASConst.RotateUnits.ConvertFromTimeUnits(unitStr)

            '----------------------------------------------------------
            ' Create and return the new EditorData
            '----------------------------------------------------------
            Return New EditorData(value, _
                                  secondValue, _
                                  CType(Me.m_ASType, NumbersAndUnitType).SeparatorText, _
                                  unitStr, _
                                  String.Empty, _
                                  False, _
                                  GetType(AutoStat.NumbersAndUnitType).ToString)
        End Get
    End Property


    '----------------------------------------------------------
    ' Purpose: Clears any object references
    '----------------------------------------------------------
    Public Overrides Sub ClearAllRefs()
        ' The type object may be shared, since Add, Subtract and Interpolate hand one type to
        ' every result; clearing here reaches a type other values still hold. Afterwards UnitType
        ' and NumUnits throw.
        If Not IsNothing(m_ASType) Then
            m_ASType.ClearAllRefs()
            m_ASType = Nothing
        End If
    End Sub

End Class
