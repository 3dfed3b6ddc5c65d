Option Explicit On
Option Strict On
#Region "Imports"
#End Region

''' <summary>
'''    Namespace that encompases all classes and modules that are part of the AutoStat program.
''' </summary>
''' <remarks></remarks>
''' <summary>
'''    This class is the type of distribution values.
''' </summary>
''' <remarks></remarks>
Public Class DistributionType

    Inherits ASType
    '/// private properties.
    Private _IsDefaultAllowed As Boolean = True, _IsPositive As Boolean = True, m_HasTimeUnits As Boolean = False

    ''' <summary>
    ''' The position in this list is the numeric distribution type; for example, Normal is 2 and
    ''' Default is 8. Inserting or reordering entries changes the meaning of every existing
    ''' DistType number.
    ''' </summary>
    Private Shared _DistTypes As _
     New List(Of String)
    ''' <summary>
    ''' Keyed by the index into _DistTypes. Each entry holds the parameter names for that type,
    ''' and the array length is the parameter count.
    ''' </summary>
    Private Shared _ParamNames As _
     New Dictionary(Of Integer, String())

    Public Sub New()

    End Sub

    ''' <summary>
    ''' These two flags and HasTimeUnits are all that Equals compares. They therefore decide
    ''' whether Add and Subtract accept values.
    ''' </summary>
    Public Sub New(ByVal defaultAllowed As Boolean, ByVal positiveValues As Boolean)
        _IsDefaultAllowed = defaultAllowed
        _IsPositive = positiveValues
    End Sub

    ''' <summary>
    ''' The list must be filled before the name lookups below, because GetDistType searches it.
    ''' Each name must be present, or -1 would be used as a key. LogNormal and Weibull go into
    ''' the dictionary in a different order from the list; lookups are by key, so that order
    ''' does not matter.
    ''' </summary>
    Shared Sub New()
        _DistTypes.Add("Constant")
        _DistTypes.Add("Uniform")
        _DistTypes.Add("Normal")
        _DistTypes.Add("Triangular")
        _DistTypes.Add("Exponential")
        _DistTypes.Add("Gamma")
        _DistTypes.Add("LogNormal")
        _DistTypes.Add("Weibull")
        _DistTypes.Add("Default")

        Dim type As Integer = GetDistType("Constant")
        Dim names As String() = {"Mean"}
        _ParamNames.Add(type, names)
        type = GetDistType("Uniform")
        names = New String() {"Mean", "Offset"}
        _ParamNames.Add(type, names)
        type = GetDistType("Normal")
        names = New String() {"Mean", "Std Deviation"}
        _ParamNames.Add(type, names)
        type = GetDistType("Triangular")
        names = New String() {"Minimum", "Peak", "Maximum"}
        _ParamNames.Add(type, names)
        type = GetDistType("Exponential")
        names = New String() {"Mean"}
        _ParamNames.Add(type, names)
        type = GetDistType("Gamma")
        names = New String() {"Alpha", "Beta"}
        _ParamNames.Add(type, names)
        type = GetDistType("Weibull")
        names = New String() {"Alpha", "Beta"}
        _ParamNames.Add(type, names)
        type = GetDistType("LogNormal")
        names = New String() {"mu", "sigma"}
        _ParamNames.Add(type, names)
        type = GetDistType("Default")
        ' Default takes no parameters, so validation and comparison ignore all three Param
        ' values for it.
        names = {}
        _ParamNames.Add(type, names)
    End Sub

    ''' <summary>
    ''' Whether the default distribution is allowed
    ''' </summary>
    ''' <value></value>
    ''' <returns>True if the default distribution is allowed</returns>
    ''' <remarks></remarks>
    Public Property DefaultAllowed() As Boolean
        Get
            Return _IsDefaultAllowed
        End Get

        Set(ByVal value As Boolean)
            _IsDefaultAllowed = value
        End Set
    End Property
    Public Property IsPositive() As Boolean
        Get
            Return _IsPositive
        End Get

        Set(ByVal value As Boolean)
            _IsPositive = value
        End Set
    End Property

    Public Property HasTimeUnits() As Boolean
        Get
            Return m_HasTimeUnits
        End Get
        Set(ByVal value As Boolean)
            m_HasTimeUnits = value
        End Set
    End Property

    ''' <summary>
    ''' ElementAt throws ArgumentOutOfRangeException for an index outside 0 to 8, including -1
    ''' from GetDistType.
    ''' </summary>
    Public Shared Function GetDistTypeName(ByVal typ As Integer) As String
        Dim lst As List(Of String) = GetDistTypeNames()
        Return lst.ElementAt(typ)

    End Function


    Public Shared Function GetDistTypeNames() As List(Of String)

        ' Returns the shared list itself, not a copy. Changing it changes every lookup in this
        ' class.
        Return _DistTypes
    End Function


    Public Shared Function GetDistType(ByVal name As String) As Integer

        For idx As Integer = 0 To _DistTypes.Count - 1
            ' Matching is ordinal and case-sensitive, so "normal" gives -1.
            If _DistTypes(idx).Equals(name) Then Return idx
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Return an array of String which contains all parameter names
    ''' </summary>
    ''' <param name="type"></param>
    ''' <returns></returns>
    Public Shared Function getParameterNames(ByVal type As Integer) As String()
        Static sa As String() = _
        {String.Empty}


        ' Relies on every index from 0 to Count - 1 having an entry. Any index at or above
        ' Count gets the one-element array holding an empty name, so GetNumParameters reports
        ' 1 for it.
        If type < _ParamNames.Count Then
            Return _ParamNames(type)
        Else
            Return sa
        End If
    End Function

    ''' <summary>
    ''' Get parameter count
    ''' </summary>
    ''' <param name="type"></param>
    ''' <returns></returns>
    Public Shared Function GetNumParameters(ByVal type As Integer) As Integer
        Return getParameterNames(type).Length
    End Function

#Region "Save Items"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Reads the object from XML
    ''' </summary>
    ''' <param name="aNode">The XML node to save the data to.</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean

        Return (ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode))

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Writes the object to XML
    ''' </summary>
    ''' <param name="OutFile">The file to save the object to.</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean

        Return (ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, True))

    End Function
#End Region

#Region "Functions"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Adds two DistributionValues together, however since you cannot add two
    ''' Distribution together this will only return a value if the two DistributionValues
    ''' have the same DistributionType and Unit.
    ''' Else - This function doesn't do anything, 
    ''' it just returns nothing.
    ''' </summary>
    ''' <param name="Val1">The value to add to.</param>
    ''' <param name="Val2">The value by which to add.</param>
    ''' <returns>The sum, or Nothing.</returns>
    ''' <remarks></remarks>
    Public Overrides Function Add(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As ASValue

        Dim NewVal1 As DistributionValue = TryCast(Val1, DistributionValue)
        Dim NewVal2 As DistributionValue = TryCast(Val2, DistributionValue)

        ' Both values must be DistributionValue; anything else gives Nothing.
        If (NewVal1 Is Nothing) Or (NewVal2 Is Nothing) Then Return Nothing
        '-----
        ' Make sure the types all agree before we do any operations on them.
        '-----
        If Not NewVal1.Type.Equals(Me) OrElse _
           Not NewVal2.Type.Equals(Me) Then
            '--Invalid types, can't calculate
            Return Nothing
        End If
        ' The type test above goes through Equals, which compares only the three flags. A
        ' different DistributionType instance with the same settings is therefore accepted.
        ' Distribution type and unit must also match.
        If NewVal1.DistType <> NewVal2.DistType Then Return Nothing
        If NewVal1.Unit <> NewVal2.Unit Then Return Nothing


        ' All three parameters are summed, including ones the type does not use. For example,
        ' Normal(10, 2) plus Normal(5, 1) gives Normal(15, 3).
        Return New DistributionValue(Me, NewVal1.DistType, NewVal1.Unit, NewVal1.Param1 + NewVal2.Param1, _
                                                                         NewVal1.Param2 + NewVal2.Param2, _
                                                                         NewVal1.Param3 + NewVal2.Param3)
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Compares the DistributionValue objects by distribution type, unit and then parameters
    ''' </summary>
    ''' <param name="Val1">The first value to add.</param>
    ''' <param name="Val2">The second value to add.</param>
    ''' <returns>An integer indicating which is greater than the other.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function Compare(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As Integer
        Dim numParam As Integer

        '-----
        ' Convert the ASValues to Distribution
        '-----
        Dim d1 As DistributionValue = TryCast(Val1, DistributionValue)
        Dim d2 As DistributionValue = TryCast(Val2, DistributionValue)

        ' If either argument is not a DistributionValue, the result is -1, whichever side it
        ' is on.
        If (d1 Is Nothing) Or (d2 Is Nothing) Then Return -1

        '-----
        ' Compare the each property
        '-----
        If d1.DistType <> d2.DistType Then Return d1.DistType - d2.DistType

        ' Order is distribution type first, then unit, then parameters. The differences give
        ' the sign; for example, Normal (2) against Uniform (1) returns 1.
        If d1.Unit <> d2.Unit Then Return d1.Unit - d2.Unit

        ' Only the parameters this type uses are compared. Two Constant values with Mean 5
        ' compare 0 whatever Param2 and Param3 hold.
        numParam = GetNumParameters(d1.DistType)
        If numParam >= 1 Then
            If d1.Param1 > d2.Param1 Then Return 1
            If d1.Param1 < d2.Param1 Then Return -1
        End If
        If numParam >= 2 Then
            If d1.Param2 > d2.Param2 Then Return 1
            If d1.Param2 < d2.Param2 Then Return -1
        End If
        If numParam >= 3 Then
            If d1.Param3 > d2.Param3 Then Return 1
            If d1.Param3 < d2.Param3 Then Return -1
        End If

        Return 0
        ' They're equal.
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns the class type of the values that are created from this type.
    ''' </summary>
    ''' <returns>The System.Type of the values of this class</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function GetValueType() As Type

        Return (GetType(DistributionValue))

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns true or false depending on if this ASType is capable of 
    ''' adding values together.  DistributionType can.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Returns true</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides ReadOnly Property IsAddable() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns true or false depending on if the value passed in to this function
    ''' is valid or not.
    ''' </summary>
    ''' <param name="Val">The data to check for validity.</param>
    ''' <param name="WarnIfFalse">When True, a warning message box will be shown if the value is not valid.</param>
    ''' <returns>Returns True if valid, otherwise False.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function IsValidValue(ByVal Val As ASValue, Optional ByVal WarnIfFalse As Boolean = False) As Boolean

        ' Val must be a DistributionValue, or the cast throws. The type range is checked first
        ' because GetNumParameters and getParameterNames index by it.
        Dim val2 As DistributionValue = CType(Val, DistributionValue)
        '-----
        ' Check for valid type.
        '-----
        If val2.DistType < 0 OrElse _
              val2.DistType >= _DistTypes.Count Then
            If WarnIfFalse Then _
                            ASEnvironment.Msg("The distribution type is unknown.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Invalid Value")
            Return False
        End If
        If Not _IsDefaultAllowed AndAlso val2.DistType = GetDistType("Default") Then
            If WarnIfFalse Then _
                            ASEnvironment.Msg("The default distribution is not allowed.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Invalid Value")
            Return False
        End If
        '-----
        ' Check values.
        '-----
        For i As Integer = 0 To GetNumParameters(val2.DistType) - 1
            ' NaN is rejected, and a negative value when IsPositive is set; infinities pass.
            If Double.IsNaN(val2.AllParms(i)) OrElse (_IsPositive AndAlso val2.AllParms(i) < 0) Then
                If WarnIfFalse Then _
                     ASEnvironment.Msg(ASConst.Messages.InvalidDistParm(getParameterNames(val2.DistType)(i)), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Invalid Value")
                Return False
            End If
        Next

        ' The unit is checked only when this type is marked as holding time units.
        If Me.HasTimeUnits = True AndAlso Units.IsTimeUnit(val2.Unit) = False Then
            If WarnIfFalse Then ASEnvironment.Msg("The unit value is not valid.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Invalid Value")
            Return False
        End If

        Return True
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Converts the string to a value of this type
    ''' </summary>
    ''' <param name="Val">The String to convert.</param>
    ''' <param name="WarnIfCantCreate">When True, a warning message box will be shown if 
    ''' an object is not created.</param>
    ''' <returns>An ASValue if succeed, Nothing if fail.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function StringToValue(ByVal Val As String, Optional ByVal WarnIfCantCreate As Boolean = False) As ASValue
        ' FromString is not given this type, and IsValidValue is not called on the result.
        Dim V As DistributionValue = DistributionValue.FromString(Val)

        If Not IsNothing(V) Then
            Return V

        ElseIf WarnIfCantCreate = True Then
            '//Cannot Create Objects
            ASEnvironment.Msg(("Unable to create a distribution from """ & Val & """"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Invalid Value")
        End If
        Return Nothing
    End Function

    Default Public Overrides ReadOnly Property EditorDataToASValue(ByVal theED As EditorData, ByVal theFactor As Factor) As ASValue
        Get
            ' The EditorData slots are passed in the order Value1, Value3, Value4, Value5,
            ' Value2. Keep this order in step with the code that fills those slots.
            Return New DistributionValue(Me, theED.Value1, _
                   theED.Value3, theED.Value4, theED.Value5, theED.Value2)
        End Get
    End Property

    ''' <summary>
    '''    Subtracts one DistributionValue from another. This only returns a value
    '''    if the two DistributionValues have the same DistributionType and Unit,
    '''    otherwise it returns nothing.
    ''' </summary>
    ''' <param name="Val1">The value to subtract from.</param>
    ''' <param name="Val2">The value by which to subtract.</param>
    ''' <returns>The difference, or Nothing</returns>
    ''' <remarks></remarks>
    Public Overrides Function Subtract(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As ASValue
        Dim NewVal1 As DistributionValue = TryCast(Val1, DistributionValue)
        Dim NewVal2 As DistributionValue = TryCast(Val2, DistributionValue)
        '-----
        ' Make sure the objects are the correct type.
        '-----
        If (NewVal1 Is Nothing) Or (NewVal2 Is Nothing) Then Return Nothing

        '-----
        ' Make sure the types all agree before we do any operations on them.
        '-----
        If Not NewVal1.Type.Equals(Me) OrElse _
           Not NewVal2.Type.Equals(Me) Then
            '--Invalid types, can't calculate
            Return Nothing
        End If
        ' Same rules as Add: both values are DistributionValue, type settings are equal, and
        ' distribution type and unit match. For example, Normal(10, 2) minus Normal(5, 1)
        ' gives Normal(5, 1). No validation is applied to the difference.
        If NewVal1.DistType <> NewVal2.DistType _
           OrElse NewVal1.Unit <> NewVal2.Unit Then
            Return Nothing
        End If

        '-----
        ' Subtract the values.
        '-----
        Return New DistributionValue(Me, NewVal1.DistType, NewVal1.Unit, _
            NewVal1.Param1 - NewVal2.Param1, NewVal1.Param2 - NewVal2.Param2, _
            NewVal1.Param3 - NewVal2.Param3)
    End Function

    ''' <summary>
    '''    This function returns true if the DistributionValue is valid, false if it is not
    '''   because this is always true, it always returns true.
    ''' </summary>
    ''' <returns>Returns True</returns>
    ''' <remarks></remarks>
    Public Overrides Function Valid() As Boolean

        Return True

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This function returns true if the EditorData theDist is valid, false if it is not
    ''' because this is always true, it always returns true.
    ''' </summary>
    ''' <returns>Returns True</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides ReadOnly Property ValidEditorDataForType(ByVal theEditdata As EditorData) As Boolean
        Get
            Return True
        End Get
    End Property

#End Region
#Region "Comparison Functions"
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Only the three flags are compared, so every DistributionType with the same settings
        ' is equal to this one.
        Dim CastedType As DistributionType = TryCast(obj, DistributionType)

        If CastedType Is Nothing Then Return False

        If _IsDefaultAllowed <> CastedType._IsDefaultAllowed OrElse _
           _IsPositive <> CastedType._IsPositive OrElse _
           m_HasTimeUnits <> CastedType.m_HasTimeUnits _
           Then Return False

        Return True
    End Function

#End Region

    Public Overrides Sub ClearAllRefs()

    End Sub

End Class
