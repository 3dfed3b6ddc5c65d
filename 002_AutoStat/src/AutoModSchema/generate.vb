' Declares serializable enums produced by the xsd tool for the schema. Four of them have the same
' shape and use XmlEnum to map their two members to the XML strings "0" and "-1". The other three
' are anonymous schema types whose members serialize under their own names.
Imports System.Xml.Serialization

Namespace AutoModSchema
<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable()> _
Public Enum Yes_No_Int
    ''' <summary>
    ''' XmlEnum makes Item0 read and write as "0" and Item1 as "-1", while the underlying enum
    ''' values stay 0 and 1.
    ''' </summary>
    <XmlEnum("0")> _
    Item0
    <XmlEnum("-1")> _
    Item1
End Enum

<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable()> _
Public Enum Claim_Point_Int
    <XmlEnum("0")> _
    Item0
    <XmlEnum("-1")> _
    Item1
End Enum

<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable()> _
Public Enum Release_Block_Int
    <XmlEnum("0")> _
    Item0
    <XmlEnum("-1")> _
    Item1
End Enum

<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable()> _
Public Enum Claim_Block_Int
    <XmlEnum("0")> _
    Item0
    <XmlEnum("-1")> _
    Item1
End Enum

''' <summary>
''' AnonymousType marks this enum as coming from an anonymous schema type rather than a named one.
''' </summary>
<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable(), _
 XmlType(AnonymousType:=True)> _
Public Enum ProcessSystemPathMoverSystemControlPointTypeRelease_AtValue
    AtEnd
    Trailing
End Enum

<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable(), _
 XmlType(AnonymousType:=True)> _
Public Enum ProcessSystemPathMoverSystemControl_PointRelease_AtValue
    AtEnd
    Trailing
End Enum

<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable(), _
 XmlType(AnonymousType:=True)> _
Public Enum ProcessSystemPathMoverSystem_TransferAlternate_Type
    None
    ''' <summary>
    ''' The brackets let the keyword Default serve as a member name; it still serializes as
    ''' "Default".
    ''' </summary>
    [Default]
    Branch
    Round_Robin
End Enum

End Namespace
