Namespace AutoModSchema
''' <summary>
''' Enum members count up from 0 in the order declared, so TRAN_DOUBLE is 0 and TRAN_SINGLE is 1. A
''' Transfer_Style field that is never set holds TRAN_DOUBLE.
''' </summary>
<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable()> _
Public Enum Transfer_Style
    TRAN_DOUBLE
    TRAN_SINGLE
End Enum

<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable()> _
Public Enum Transfer_Speed
    Proportional
    LoadOrigin
    FromSection
    ToSection
    SlowerSection
    FasterSection
End Enum

<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable()> _
Public Enum Sort_By
    Entry_Time
    Priority
    Load_Attribute
    UNKNOWN
End Enum

<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable()> _
Public Enum Tie_Break
    First_in_first_out
    First_in_last_out
    UNKNOWN
End Enum

<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable()> _
Public Enum Is_First
    Lowest
    Highest
    UNKNOWN
End Enum

<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable()> _
Public Enum Align_Rule1
    Center
    Origin
    Leading_Edge
    Centered_In_Interval
    Trailing_Edge
End Enum

''' <summary>
''' Same names as Align_Rule1 but in a different order: Center is 4 here and 0 there. Convert by
''' name, not by number.
''' </summary>
<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable()> _
Public Enum Align_Rule2
    Leading_Edge
    Trailing_Edge
    Origin
    Centered_In_Interval
    Center
    Leading_PAP
    Trailing_PAP
End Enum

<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable()> _
Public Enum Time_Unit
    Seconds
    Minutes
    Hours
    Days
End Enum

<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable()> _
Public Enum Dist_Unit
    Inches
    Feet
    Miles
    Micrometers
    Millimeters
    Centimeters
    Meters
    Kilometers
End Enum

<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable()> _
Public Enum StatType
    Total
    Current
    Average
    Continuous
    Discrete
    Attribute
    Other
    Maximum
    Minimum
    Final
    TotalWait
End Enum

<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable()> _
Public Enum Travel
    Normal
    Crab
End Enum

<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable()> _
Public Enum DataType
    [integer]
    [String]
    infiniteInteger
    [Double]
End Enum
End Namespace
