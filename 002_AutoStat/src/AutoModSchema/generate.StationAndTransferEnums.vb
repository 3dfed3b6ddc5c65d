' Declares serializable enums produced by the xsd tool for the AutoModSchema namespace. None of
' them has an XmlEnum attribute, so each value is written to and read from XML as its member name.
Namespace AutoModSchema
<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable()> _
Public Enum ReleaseWhen_
    RELEASE_NO_RESTRICTION
    RELEASE_PHOTOEYE_CLEAR
    RELEASE_DOWNSTREAM_PHOTOEYE_CLEAR
End Enum

<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable()> _
Public Enum TransferMoveTime_
    TRAN_MOVE_TIME
    TRAN_MOVE_SPEED
    TRAN_MOVE_SECTION
End Enum

<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable()> _
Public Enum Align_Load1
    ALIGN_LEADING_EDGE
    ALIGN_TRAILING_EDGE
    ALIGN_CENTER
    ALIGN_ORIGIN
End Enum

''' <summary>
''' Starts with the same four members in the same order as Align_Load1, so those share underlying
''' values 0 to 3. It then adds two more members.
''' </summary>
<System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.3038"), _
 Serializable()> _
Public Enum Align_Load2
    ALIGN_LEADING_EDGE
    ALIGN_TRAILING_EDGE
    ALIGN_CENTER
    ALIGN_ORIGIN
    ALIGN_LEADING_PAP
    ALIGN_TRAILING_PAP
End Enum
End Namespace
