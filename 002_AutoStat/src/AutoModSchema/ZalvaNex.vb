' Defines the data classes for a process-system description that is read and written as XML.
' ProcessSystemPowerFreeSystem is the main container: it holds one attributes object and flat
' arrays of chains, chain types, stations, station types, transfers, transfer types, motors, motor
' types, carriers, segments and photoeyes. ProcessSystemBridgeCraneSystem and
' ProcessSystemASRSSystem are smaller containers of the same kind. None of the classes contain
' logic; XmlSerializer does all the work by mapping each public property to a child element.
' Optional members are paired with a Boolean Specified flag, which the serializer reads before
' writing and sets when reading. Every class derives from ASEntity, so any public read/write
' members of that base are serialized along with each element.
Option Strict Off
Option Explicit On

Namespace AutoModSchema
''' <summary>
''' The XmlRoot attribute with an empty namespace lets a TransferType be serialized on its own as a
''' document root. AnonymousType True keeps it from being emitted as a named schema type. In this
''' file it also appears as the repeated TransferType element under ProcessSystemPowerFreeSystem.
''' DebuggerStepThrough makes the debugger step over these plain accessors.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Public Class TransferType
    Inherits ASEntity

    ''' <summary>
    ''' Holds the transfer style. The value is written to XML only when transfer_StyleFieldSpecified
    ''' is True, so assigning this field alone leaves the element out of the output.
    ''' </summary>
    Private transfer_StyleField As Transfer_Style

    ''' <summary>
    ''' Presence flag for transfer_StyleField. The serializer sets it True when the element appears
    ''' in the input and checks it before writing. When it is False the style is treated as absent,
    ''' even if the field holds a value.
    ''' </summary>
    Private transfer_StyleFieldSpecified As Boolean

    ''' <summary>
    ''' Written only when transferMoveTime_FieldSpecified is True; otherwise it works like
    ''' transfer_StyleField.
    ''' </summary>
    Private transferMoveTime_Field As TransferMoveTime_

    ''' <summary>
    ''' Presence flag for transferMoveTime_Field. Code that builds objects must set it along with
    ''' the value, or the value is silently dropped on output.
    ''' </summary>
    Private transferMoveTime_FieldSpecified As Boolean

    ''' <summary>
    ''' The field type is Transfer_Speed, but the property that exposes it is TransferSpeed_, and
    ''' the element name comes from the property.
    ''' </summary>
    Private transferSpeed_Field As Transfer_Speed

    ''' <summary>
    ''' Presence flag for transferSpeed_Field. It follows the same set-both-together rule as the
    ''' other Specified flags.
    ''' </summary>
    Private transferSpeed_FieldSpecified As Boolean

    ''' <summary>
    ''' Reference members like this one have no presence flag. A Nothing value is not written, and a
    ''' missing element leaves the field Nothing after reading.
    ''' </summary>
    Private transferTime_Field As Time

    ''' <summary>
    ''' Optional in the same way as transferTime_Field: Nothing here means the element is omitted.
    ''' </summary>
    Private transferVelocity_Field As Velocity

    ''' <summary>
    ''' Stored independently of startTime_Field. Nothing in this class checks how the two times
    ''' relate.
    ''' </summary>
    Private finishTime_Field As Time

    ''' <summary>
    ''' Read and written without any ordering check against finishTime_Field.
    ''' </summary>
    Private startTime_Field As Time

    ''' <summary>
    ''' Backs InductionSpace_, which is the only property in this class without an
    ''' XmlElementAttribute.
    ''' </summary>
    Private inductionSpace_Field As Distance

    ''' <summary>
    ''' The Unqualified form writes the element without a namespace. Because the type's namespace is
    ''' already empty, this makes no difference here. The element name is taken from the property
    ''' name, so renaming the property changes the XML tag.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Transfer_Style() As Transfer_Style
        Get
            Return Me.transfer_StyleField
        End Get
        Set(ByVal value As Transfer_Style)
            Me.transfer_StyleField = value
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps the flag itself out of the XML. The serializer still links the flag to
    ''' Transfer_Style by the property-name-plus-Specified convention, so this name must change
    ''' whenever that property is renamed.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Transfer_StyleSpecified() As Boolean
        Get
            Return Me.transfer_StyleFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.transfer_StyleFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Written as the TransferMoveTime_ element, trailing underscore included, because the name
    ''' comes from the property.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property TransferMoveTime_() As TransferMoveTime_
        Get
            Return Me.transferMoveTime_Field
        End Get
        Set(ByVal value As TransferMoveTime_)
            Me.transferMoveTime_Field = value
        End Set
    End Property

    ''' <summary>
    ''' Must stay named TransferMoveTime_ plus Specified; otherwise the serializer no longer treats
    ''' it as the presence flag and always writes or skips the element.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property TransferMoveTime_Specified() As Boolean
        Get
            Return Me.transferMoveTime_FieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.transferMoveTime_FieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Element name is TransferSpeed_, which differs from the type name Transfer_Speed. Readers of
    ''' the XML see the property spelling.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property TransferSpeed_() As Transfer_Speed
        Get
            Return Me.transferSpeed_Field
        End Get
        Set(ByVal value As Transfer_Speed)
            Me.transferSpeed_Field = value
        End Set
    End Property

    ''' <summary>
    ''' Presence flag matched by name to TransferSpeed_. It is hidden from the XML by XmlIgnore.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property TransferSpeed_Specified() As Boolean
        Get
            Return Me.transferSpeed_FieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.transferSpeed_FieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Written as TransferTime_ when not Nothing. No Specified partner exists, because a Nothing
    ''' reference already marks the member as absent.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property TransferTime_() As Time
        Get
            Return Me.transferTime_Field
        End Get
        Set(ByVal value As Time)
            Me.transferTime_Field = value
        End Set
    End Property

    ''' <summary>
    ''' Written as the TransferVelocity_ element and omitted when Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property TransferVelocity_() As Velocity
        Get
            Return Me.transferVelocity_Field
        End Get
        Set(ByVal value As Velocity)
            Me.transferVelocity_Field = value
        End Set
    End Property

    ''' <summary>
    ''' Shares the Time type with StartTime_ and TransferTime_. Each is a separate element and a
    ''' separate reference.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property FinishTime_() As Time
        Get
            Return Me.finishTime_Field
        End Get
        Set(ByVal value As Time)
            Me.finishTime_Field = value
        End Set
    End Property

    ''' <summary>
    ''' Written as the StartTime_ element. The getter returns the stored reference, so changes made
    ''' through it alter this object's state.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property StartTime_() As Time
        Get
            Return Me.startTime_Field
        End Get
        Set(ByVal value As Time)
            Me.startTime_Field = value
        End Set
    End Property

    ''' <summary>
    ''' Has no XmlElementAttribute, so the default mapping applies: the element is named
    ''' InductionSpace_, after the property, and is omitted when the value is Nothing.
    ''' </summary>
    Public Property InductionSpace_() As Distance
        Get
            Return Me.inductionSpace_Field
        End Get
        Set(ByVal value As Distance)
            Me.inductionSpace_Field = value
        End Set
    End Property
End Class
End Namespace

Namespace AutoModSchema
''' <summary>
''' Adds no members of its own, so it serializes only what ASEntity exposes. It is root-capable like
''' TransferType and appears as repeated Motor elements under ProcessSystemPowerFreeSystem.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
    System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Public Class Motor
    Inherits ASEntity

End Class
End Namespace


Namespace AutoModSchema
''' <summary>
''' Also adds no members and relies entirely on ASEntity. Motor and MotorType are kept as separate
''' classes so that their XML element names differ.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
    System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Public Class MotorType
    Inherits ASEntity

End Class
End Namespace


Namespace AutoModSchema
''' <summary>
''' Unlike the classes above, it has no XmlRoot attribute. A serializer built directly for it would
''' name the root element after the class. It adds nothing to ASEntity.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ProcessSystemRsrcStates
    Inherits ASEntity
End Class
End Namespace


Namespace AutoModSchema
''' <summary>
''' The aggregate for a power-and-free system. Each collection is a plain array written as a flat
''' run of repeated child elements with no wrapper element. A Nothing array writes no elements. The
''' instance arrays (Chain, Station and others) and the type arrays (ChainType, StationType and
''' others) are kept separately, with no link between them stored in this class.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ProcessSystemPowerFreeSystem
    Inherits ASEntity

    ''' <summary>
    ''' A single optional child. It is omitted from the output when Nothing.
    ''' </summary>
    Private powerAndFreeSystemAttributesField As ProcessSystemPowerFreeSystemPowerAndFreeSystemAttributes

    ''' <summary>
    ''' Photoeye definitions, kept apart from the photoeyeField instances. No cross-reference
    ''' between the two is held here.
    ''' </summary>
    Private photoeyeTypeField() As PhotoeyeType

    ''' <summary>
    ''' Photoeye instances, written as repeated Photoeye elements.
    ''' </summary>
    Private photoeyeField() As Photoeye

    ''' <summary>
    ''' Chain instances use ProcessSystemPowerFreeSystemChain, whose element names end in an
    ''' underscore. ChainType entries use a parallel class without the underscores.
    ''' </summary>
    Private chainField() As ProcessSystemPowerFreeSystemChain

    ''' <summary>
    ''' Chain type entries. Their class mirrors the chain class field for field but writes different
    ''' element names.
    ''' </summary>
    Private chainTypeField() As ProcessSystemPowerFreeSystemChainType

    ''' <summary>
    ''' Station instances. They have the same fields as the stationTypeField entries.
    ''' </summary>
    Private stationField() As ProcessSystemPowerFreeSystemStation

    Private stationTypeField() As ProcessSystemPowerFreeSystemStationType

    ''' <summary>
    ''' Transfer elements deserialize into Transfer, while TransferType elements use the
    ''' TransferType class defined at the top of this file.
    ''' </summary>
    Private transferField() As Transfer

    Private transferTypeField() As TransferType

    ''' <summary>
    ''' Holds Motor entries, which carry only ASEntity data.
    ''' </summary>
    Private motorField() As Motor

    Private motorTypeField() As MotorType

    ''' <summary>
    ''' Carrier entries. Each has only a text Number besides its ASEntity data.
    ''' </summary>
    Private carrierField() As ProcessSystemPowerFreeSystemCarrier

    ''' <summary>
    ''' Segment entries, written as repeated Segment elements.
    ''' </summary>
    Private segmentField() As Segment

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property PowerAndFreeSystemAttributes() As ProcessSystemPowerFreeSystemPowerAndFreeSystemAttributes
        Get
            Return Me.powerAndFreeSystemAttributesField
        End Get
        Set(ByVal value As ProcessSystemPowerFreeSystemPowerAndFreeSystemAttributes)
            Me.powerAndFreeSystemAttributesField = value
        End Set
    End Property

    ''' <summary>
    ''' The element name is given explicitly, so renaming this property would not change the XML.
    ''' The single-object properties elsewhere in this file behave differently, because they take
    ''' their names from the property.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("PhotoeyeType")> _
    Public Property PhotoeyeType() As PhotoeyeType()
        Get
            Return Me.photoeyeTypeField
        End Get
        Set(ByVal value As PhotoeyeType())
            ' Stores the caller's array reference without copying. Later changes the caller makes
            ' to that array are visible through this property.
            Me.photoeyeTypeField = value
        End Set
    End Property

    ''' <summary>
    ''' Has no Form argument, unlike Chain. With an empty namespace both forms produce the same
    ''' unprefixed elements.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Photoeye")> _
    Public Property Photoeye() As Photoeye()
        Get
            Return Me.photoeyeField
        End Get
        Set(ByVal value As Photoeye())
            Me.photoeyeField = value
        End Set
    End Property

    ''' <summary>
    ''' Each array item becomes its own Chain element directly under this system's element. There is
    ''' no surrounding collection element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Chain", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Chain() As ProcessSystemPowerFreeSystemChain()
        Get
            Return Me.chainField
        End Get
        Set(ByVal value As ProcessSystemPowerFreeSystemChain())
            Me.chainField = value
        End Set
    End Property

    ''' <summary>
    ''' Same layout as Chain, but uses the ChainType element name and item class.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ChainType", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property ChainType() As ProcessSystemPowerFreeSystemChainType()
        Get
            Return Me.chainTypeField
        End Get
        Set(ByVal value As ProcessSystemPowerFreeSystemChainType())
            Me.chainTypeField = value
        End Set
    End Property

    ''' <summary>
    ''' Repeated Station elements, read back into an array in document order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Station", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Station() As ProcessSystemPowerFreeSystemStation()
        Get
            Return Me.stationField
        End Get
        Set(ByVal value As ProcessSystemPowerFreeSystemStation())
            Me.stationField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("StationType", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property StationType() As ProcessSystemPowerFreeSystemStationType()
        Get
            Return Me.stationTypeField
        End Get
        Set(ByVal value As ProcessSystemPowerFreeSystemStationType())
            Me.stationTypeField = value
        End Set
    End Property

    ''' <summary>
    ''' The property name matches its element class name, Transfer. The XML element name comes from
    ''' the attribute argument.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Transfer")> _
    Public Property Transfer() As Transfer()
        Get
            Return Me.transferField
        End Get
        Set(ByVal value As Transfer())
            Me.transferField = value
        End Set
    End Property

    ''' <summary>
    ''' Filled from repeated TransferType elements, each deserialized into the TransferType class
    ''' above.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("TransferType")> _
    Public Property TransferType() As TransferType()
        Get
            Return Me.transferTypeField
        End Get
        Set(ByVal value As TransferType())
            Me.transferTypeField = value
        End Set
    End Property

    ''' <summary>
    ''' Each Motor element creates one Motor object, even though the class adds no fields of its
    ''' own.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Motor")> _
    Public Property Motor() As Motor()
        Get
            Return Me.motorField
        End Get
        Set(ByVal value As Motor())
            Me.motorField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("MotorType")> _
    Public Property MotorType() As MotorType()
        Get
            Return Me.motorTypeField
        End Get
        Set(ByVal value As MotorType())
            Me.motorTypeField = value
        End Set
    End Property

    ''' <summary>
    ''' Repeated Carrier elements. An input with none of them leaves this array as it was.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Carrier", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Carrier() As ProcessSystemPowerFreeSystemCarrier()
        Get
            Return Me.carrierField
        End Get
        Set(ByVal value As ProcessSystemPowerFreeSystemCarrier())
            Me.carrierField = value
        End Set
    End Property

    ''' <summary>
    ''' Repeated Segment elements. The contents of the Segment class are defined elsewhere.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Segment")> _
    Public Property Segment() As Segment()
        Get
            Return Me.segmentField
        End Get
        Set(ByVal value As Segment())
            Me.segmentField = value
        End Set
    End Property
End Class
End Namespace


Namespace AutoModSchema
''' <summary>
''' Holds system-wide settings for the power-and-free system, currently just one timeout value.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
System.SerializableAttribute(), _
System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ProcessSystemPowerFreeSystemPowerAndFreeSystemAttributes
    Inherits ASEntity
    ''' <summary>
    ''' An optional Time reference, written as Alternate_Time_Out when not Nothing.
    ''' </summary>
    Private alternate_Time_OutField As Time

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Alternate_Time_Out() As Time
        Get
            Return Me.alternate_Time_OutField
        End Get
        Set(ByVal value As Time)
            Me.alternate_Time_OutField = value
        End Set
    End Property
End Class
End Namespace


Namespace AutoModSchema
''' <summary>
''' A chain instance. Most of its properties end in an underscore and lack an XmlElementAttribute,
''' so its XML uses tags like Velocity_ and StoppingSpace_. ProcessSystemPowerFreeSystemChainType
''' writes the same data as Velocity and StoppingSpace. Code that handles both must expect both
''' spellings.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ProcessSystemPowerFreeSystemChain
    Inherits ASEntity

    ''' <summary>
    ''' Written only when accumulationFieldSpecified is True.
    ''' </summary>
    Private accumulationField As Yes_No_Int

    ''' <summary>
    ''' Presence flag for accumulationField, paired with it by the AccumulationSpecified name.
    ''' </summary>
    Private accumulationFieldSpecified As Boolean

    ''' <summary>
    ''' Kept as raw text. No numeric parsing or range check happens here, so an empty or malformed
    ''' value passes through unchanged.
    ''' </summary>
    Private navigation_FactorField As String

    ''' <summary>
    ''' Unlike Accumulation, this member has no Specified partner, so the serializer has no flag to
    ''' consult for leaving it out.
    ''' </summary>
    Private alignment_RuleField As Align_Rule2

    ''' <summary>
    ''' Backs Velocity_. The underscore spelling reaches the XML tag.
    ''' </summary>
    Private velocity_Field As Velocity

    Private acceleration_Field As Acceleration

    ''' <summary>
    ''' Reuses the Acceleration type for slowing down. Nothing here constrains its sign or
    ''' magnitude.
    ''' </summary>
    Private deceleration_Field As Acceleration

    ''' <summary>
    ''' Stopping, moving and induction spaces are three separate Distance references. None of them
    ''' depends on another in this class.
    ''' </summary>
    Private stoppingSpace_Field As Distance

    Private movingSpace_Field As Distance

    Private inductionSpace_Field As Distance

    ''' <summary>
    ''' Points to the underscore-named interval class. ChainType uses a separate, structurally
    ''' identical class, so the two cannot be assigned to each other.
    ''' </summary>
    Private fixedIntervalSize_Field As ProcessSystemPowerFreeSystemChainFixedIntervalSize_

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Accumulation() As Yes_No_Int
        Get
            Return Me.accumulationField
        End Get
        Set(ByVal value As Yes_No_Int)
            Me.accumulationField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property AccumulationSpecified() As Boolean
        Get
            Return Me.accumulationFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.accumulationFieldSpecified = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Navigation_Factor() As String
        Get
            Return Me.navigation_FactorField
        End Get
        Set(ByVal value As String)
            Me.navigation_FactorField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Alignment_Rule() As Align_Rule2
        Get
            Return Me.alignment_RuleField
        End Get
        Set(ByVal value As Align_Rule2)
            Me.alignment_RuleField = value
        End Set
    End Property

    ''' <summary>
    ''' Has no XmlElementAttribute, so the default mapping writes it as Velocity_ and omits it when
    ''' Nothing.
    ''' </summary>
    Public Property Velocity_() As Velocity
        Get
            Return Me.velocity_Field
        End Get
        Set(ByVal value As Velocity)
            Me.velocity_Field = value
        End Set
    End Property

    Public Property Acceleration_() As Acceleration
        Get
            Return Me.acceleration_Field
        End Get
        Set(ByVal value As Acceleration)
            Me.acceleration_Field = value
        End Set
    End Property

    ''' <summary>
    ''' Serialized as Deceleration_, after the property name.
    ''' </summary>
    Public Property Deceleration_() As Acceleration
        Get
            Return Me.deceleration_Field
        End Get
        Set(ByVal value As Acceleration)
            Me.deceleration_Field = value
        End Set
    End Property

    Public Property StoppingSpace_() As Distance
        Get
            Return Me.stoppingSpace_Field
        End Get
        Set(ByVal value As Distance)
            Me.stoppingSpace_Field = value
        End Set
    End Property

    Public Property MovingSpace_() As Distance
        Get
            Return Me.movingSpace_Field
        End Get
        Set(ByVal value As Distance)
            Me.movingSpace_Field = value
        End Set
    End Property

    ''' <summary>
    ''' InductionSpace_ appears here and in TransferType with the same spelling and type.
    ''' </summary>
    Public Property InductionSpace_() As Distance
        Get
            Return Me.inductionSpace_Field
        End Get
        Set(ByVal value As Distance)
            Me.inductionSpace_Field = value
        End Set
    End Property

    ''' <summary>
    ''' Written as FixedIntervalSize_. Its contents come from the nested class below.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property FixedIntervalSize_() As ProcessSystemPowerFreeSystemChainFixedIntervalSize_
        Get
            Return Me.fixedIntervalSize_Field
        End Get
        Set(ByVal value As ProcessSystemPowerFreeSystemChainFixedIntervalSize_)
            Me.fixedIntervalSize_Field = value
        End Set
    End Property
End Class
End Namespace


Namespace AutoModSchema
''' <summary>
''' Holds both a Distance and an Interval as independent optional references. Nothing here requires
''' either one or prevents both from being set.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ProcessSystemPowerFreeSystemChainFixedIntervalSize_
    Inherits ASEntity
    ''' <summary>
    ''' Distance form of the interval size. It is omitted when Nothing.
    ''' </summary>
    Private distanceField As Distance

    ''' <summary>
    ''' Text form of the interval size: a value with a unit string.
    ''' </summary>
    Private intervalField As ProcessSystemPowerFreeSystemChainFixedIntervalSize_Interval

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Distance() As Distance
        Get
            Return Me.distanceField
        End Get
        Set(ByVal value As Distance)
            Me.distanceField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Interval() As ProcessSystemPowerFreeSystemChainFixedIntervalSize_Interval
        Get
            Return Me.intervalField
        End Get
        Set(ByVal value As ProcessSystemPowerFreeSystemChainFixedIntervalSize_Interval)
            Me.intervalField = value
        End Set
    End Property
End Class
End Namespace


Namespace AutoModSchema
''' <summary>
''' Holds an interval as two strings. Converting Value to a number and interpreting Dist_Unit are
''' both left to whoever reads these objects.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
System.SerializableAttribute(), _
System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ProcessSystemPowerFreeSystemChainFixedIntervalSize_Interval
    Inherits ASEntity

    ''' <summary>
    ''' Numeric text is kept unparsed, so a value like "2.5" stays the string "2.5" through a round
    ''' trip.
    ''' </summary>
    Private valueField As String

    ''' <summary>
    ''' Unit text is not checked against any list here.
    ''' </summary>
    Private dist_UnitField As String

    ''' <summary>
    ''' The setter parameter value has the same name as the property Value. VB names are
    ''' case-insensitive, so inside the setter the parameter hides the property, and it is the
    ''' parameter that gets stored in valueField.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Value() As String
        Get
            Return Me.valueField
        End Get
        Set(ByVal value As String)
            Me.valueField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Dist_Unit() As String
        Get
            Return Me.dist_UnitField
        End Get
        Set(ByVal value As String)
            Me.dist_UnitField = value
        End Set
    End Property
End Class
End Namespace


Namespace AutoModSchema
''' <summary>
''' Mirrors ProcessSystemPowerFreeSystemChain field for field. Its properties have no trailing
''' underscores, so its XML tags are Velocity, Acceleration and so on.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ProcessSystemPowerFreeSystemChainType
    Inherits ASEntity

    ''' <summary>
    ''' Written only when accumulationFieldSpecified is True.
    ''' </summary>
    Private accumulationField As Yes_No_Int

    ''' <summary>
    ''' Presence flag for accumulationField. Callers must set it along with the value.
    ''' </summary>
    Private accumulationFieldSpecified As Boolean

    ''' <summary>
    ''' Raw text with no parsing or validation, the same as in the chain class.
    ''' </summary>
    Private navigation_FactorField As String

    Private alignment_RuleField As Align_Rule2

    ''' <summary>
    ''' Fields here have no underscore before Field, matching property names that are also plain.
    ''' </summary>
    Private velocityField As Velocity

    Private accelerationField As Acceleration

    Private decelerationField As Acceleration

    Private stoppingSpaceField As Distance

    Private movingSpaceField As Distance

    Private inductionSpaceField As Distance

    ''' <summary>
    ''' Refers to the type-side interval class, which is separate from the chain-side
    ''' ProcessSystemPowerFreeSystemChainFixedIntervalSize_.
    ''' </summary>
    Private fixedIntervalSizeField As ProcessSystemPowerFreeSystemChainTypeFixedIntervalSize

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Accumulation() As Yes_No_Int
        Get
            Return Me.accumulationField
        End Get
        Set(ByVal value As Yes_No_Int)
            Me.accumulationField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property AccumulationSpecified() As Boolean
        Get
            Return Me.accumulationFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.accumulationFieldSpecified = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Navigation_Factor() As String
        Get
            Return Me.navigation_FactorField
        End Get
        Set(ByVal value As String)
            Me.navigation_FactorField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Alignment_Rule() As Align_Rule2
        Get
            Return Me.alignment_RuleField
        End Get
        Set(ByVal value As Align_Rule2)
            Me.alignment_RuleField = value
        End Set
    End Property

    ''' <summary>
    ''' The property shares its name and type name, Velocity. The element written is Velocity, with
    ''' no underscore.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Velocity() As Velocity
        Get
            Return Me.velocityField
        End Get
        Set(ByVal value As Velocity)
            Me.velocityField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Acceleration() As Acceleration
        Get
            Return Me.accelerationField
        End Get
        Set(ByVal value As Acceleration)
            Me.accelerationField = value
        End Set
    End Property

    ''' <summary>
    ''' Has no attribute but maps to a Deceleration element all the same, because the name comes
    ''' from the property.
    ''' </summary>
    Public Property Deceleration() As Acceleration
        Get
            Return Me.decelerationField
        End Get
        Set(ByVal value As Acceleration)
            Me.decelerationField = value
        End Set
    End Property

    Public Property StoppingSpace() As Distance
        Get
            Return Me.stoppingSpaceField
        End Get
        Set(ByVal value As Distance)
            Me.stoppingSpaceField = value
        End Set
    End Property

    Public Property MovingSpace() As Distance
        Get
            Return Me.movingSpaceField
        End Get
        Set(ByVal value As Distance)
            Me.movingSpaceField = value
        End Set
    End Property

    Public Property InductionSpace() As Distance
        Get
            Return Me.inductionSpaceField
        End Get
        Set(ByVal value As Distance)
            Me.inductionSpaceField = value
        End Set
    End Property

    ''' <summary>
    ''' Written as FixedIntervalSize, without the trailing underscore used by the chain class.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property FixedIntervalSize() As ProcessSystemPowerFreeSystemChainTypeFixedIntervalSize
        Get
            Return Me.fixedIntervalSizeField
        End Get
        Set(ByVal value As ProcessSystemPowerFreeSystemChainTypeFixedIntervalSize)
            Me.fixedIntervalSizeField = value
        End Set
    End Property
End Class
End Namespace


Namespace AutoModSchema
''' <summary>
''' Same shape as the chain-side interval class: an optional Distance and an optional text Interval,
''' with no rule between them.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ProcessSystemPowerFreeSystemChainTypeFixedIntervalSize
    Inherits ASEntity

    Private distanceField As Distance

    Private intervalField As ProcessSystemPowerFreeSystemChainTypeFixedIntervalSizeInterval

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Distance() As Distance
        Get
            Return Me.distanceField
        End Get
        Set(ByVal value As Distance)
            Me.distanceField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Interval() As ProcessSystemPowerFreeSystemChainTypeFixedIntervalSizeInterval
        Get
            Return Me.intervalField
        End Get
        Set(ByVal value As ProcessSystemPowerFreeSystemChainTypeFixedIntervalSizeInterval)
            Me.intervalField = value
        End Set
    End Property
End Class
End Namespace


Namespace AutoModSchema
''' <summary>
''' The type-side copy of the text interval. Value and Dist_Unit stay unparsed strings.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ProcessSystemPowerFreeSystemChainTypeFixedIntervalSizeInterval
    Inherits ASEntity

    ''' <summary>
    ''' Stored as text. Numeric conversion is left to callers.
    ''' </summary>
    Private valueField As String

    Private dist_UnitField As String

    ''' <summary>
    ''' Here too the setter parameter value hides the same-named property, so valueField receives
    ''' the incoming argument.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Value() As String
        Get
            Return Me.valueField
        End Get
        Set(ByVal value As String)
            Me.valueField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Dist_Unit() As String
        Get
            Return Me.dist_UnitField
        End Get
        Set(ByVal value As String)
            Me.dist_UnitField = value
        End Set
    End Property
End Class
End Namespace


Namespace AutoModSchema
''' <summary>
''' A station instance. It has exactly the same members and mappings as
''' ProcessSystemPowerFreeSystemStationType, so changes to one usually need to be mirrored in the
''' other to keep the two XML shapes aligned.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ProcessSystemPowerFreeSystemStation
    Inherits ASEntity

    ''' <summary>
    ''' Has no Specified partner, so the serializer has no flag to consult for leaving this member
    ''' out.
    ''' </summary>
    Private releaseWhen_Field As ReleaseWhen_

    ''' <summary>
    ''' Written only when align_Load_FieldSpecified is True.
    ''' </summary>
    Private align_Load_Field As Align_Load2

    ''' <summary>
    ''' Presence flag for align_Load_Field. It is tied to it through the Align_Load_Specified
    ''' property name.
    ''' </summary>
    Private align_Load_FieldSpecified As Boolean

    ''' <summary>
    ''' XSD nonNegativeInteger has no fixed-width .NET counterpart, so xsd maps it to a string. The
    ''' digits are kept as text rather than as a number.
    ''' </summary>
    Private capacityField As String

    ''' <summary>
    ''' Another nonNegativeInteger kept as a string. Arithmetic needs an explicit parse by the
    ''' caller.
    ''' </summary>
    Private parking_EnrouteField As String

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property ReleaseWhen_() As ReleaseWhen_
        Get
            Return Me.releaseWhen_Field
        End Get
        Set(ByVal value As ReleaseWhen_)
            Me.releaseWhen_Field = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Align_Load_() As Align_Load2
        Get
            Return Me.align_Load_Field
        End Get
        Set(ByVal value As Align_Load2)
            Me.align_Load_Field = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Align_Load_Specified() As Boolean
        Get
            Return Me.align_Load_FieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.align_Load_FieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' The DataType argument tells the serializer to treat this string as the XSD
    ''' nonNegativeInteger type rather than as plain text.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="nonNegativeInteger")> _
    Public Property Capacity() As String
        Get
            Return Me.capacityField
        End Get
        Set(ByVal value As String)
            Me.capacityField = value
        End Set
    End Property

    ''' <summary>
    ''' Same text-held integer mapping as Capacity.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="nonNegativeInteger")> _
    Public Property Parking_Enroute() As String
        Get
            Return Me.parking_EnrouteField
        End Get
        Set(ByVal value As String)
            Me.parking_EnrouteField = value
        End Set
    End Property
End Class
End Namespace


Namespace AutoModSchema
''' <summary>
''' Type-side counterpart of the station class, with identical fields and element names.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ProcessSystemPowerFreeSystemStationType
    Inherits ASEntity

    ''' <summary>
    ''' Like the station class, it has no presence flag.
    ''' </summary>
    Private releaseWhen_Field As ReleaseWhen_

    Private align_Load_Field As Align_Load2

    Private align_Load_FieldSpecified As Boolean

    ''' <summary>
    ''' A nonNegativeInteger held as text, as in the station class.
    ''' </summary>
    Private capacityField As String

    Private parking_EnrouteField As String

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property ReleaseWhen_() As ReleaseWhen_
        Get
            Return Me.releaseWhen_Field
        End Get
        Set(ByVal value As ReleaseWhen_)
            Me.releaseWhen_Field = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Align_Load_() As Align_Load2
        Get
            Return Me.align_Load_Field
        End Get
        Set(ByVal value As Align_Load2)
            Me.align_Load_Field = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Align_Load_Specified() As Boolean
        Get
            Return Me.align_Load_FieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.align_Load_FieldSpecified = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="nonNegativeInteger")> _
    Public Property Capacity() As String
        Get
            Return Me.capacityField
        End Get
        Set(ByVal value As String)
            Me.capacityField = value
        End Set
    End Property

    ''' <summary>
    ''' Serialized as Parking_Enroute with the nonNegativeInteger data type.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="nonNegativeInteger")> _
    Public Property Parking_Enroute() As String
        Get
            Return Me.parking_EnrouteField
        End Get
        Set(ByVal value As String)
            Me.parking_EnrouteField = value
        End Set
    End Property
End Class
End Namespace


Namespace AutoModSchema
''' <summary>
''' A carrier entry whose only own field is a text Number.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ProcessSystemPowerFreeSystemCarrier
    Inherits ASEntity

    ''' <summary>
    ''' Kept as text. A count or identifier placed here is not parsed or range-checked.
    ''' </summary>
    Private numberField As String

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Number() As String
        Get
            Return Me.numberField
        End Get
        Set(ByVal value As String)
            Me.numberField = value
        End Set
    End Property
End Class
End Namespace


Namespace AutoModSchema
''' <summary>
''' Holds a single SRM child rather than an array, so at most one is kept per ASRS system element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ProcessSystemASRSSystem
    Inherits ASEntity

    ''' <summary>
    ''' Written as the SRM element and omitted when Nothing.
    ''' </summary>
    Private sRMField As SRM

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property SRM() As SRM
        Get
            Return Me.sRMField
        End Get
        Set(ByVal value As SRM)
            Me.sRMField = value
        End Set
    End Property
End Class
End Namespace


Namespace AutoModSchema
''' <summary>
''' Container for a bridge crane system: one attributes object plus a flat array of cranes, in the
''' same repeated-element style as the power-and-free container.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ProcessSystemBridgeCraneSystem
    Inherits ASEntity

    ''' <summary>
    ''' Optional settings object for the crane system.
    ''' </summary>
    Private bridgeCraneSystemAttributesField As ProcessSystemBridgeCraneSystemBridgeCraneSystemAttributes

    ''' <summary>
    ''' Crane entries, each written as its own Crane element.
    ''' </summary>
    Private craneField() As ProcessSystemBridgeCraneSystemCrane

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property BridgeCraneSystemAttributes() As ProcessSystemBridgeCraneSystemBridgeCraneSystemAttributes
        Get
            Return Me.bridgeCraneSystemAttributesField
        End Get
        Set(ByVal value As ProcessSystemBridgeCraneSystemBridgeCraneSystemAttributes)
            Me.bridgeCraneSystemAttributesField = value
        End Set
    End Property

    ''' <summary>
    ''' The element name is given explicitly, so renaming the property would leave the XML tag
    ''' unchanged.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Crane", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Crane() As ProcessSystemBridgeCraneSystemCrane()
        Get
            Return Me.craneField
        End Get
        Set(ByVal value As ProcessSystemBridgeCraneSystemCrane())
            Me.craneField = value
        End Set
    End Property
End Class
End Namespace


Namespace AutoModSchema
''' <summary>
''' Settings shared by a crane system. At present it holds only an en-route parking limit.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
System.SerializableAttribute(), _
System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ProcessSystemBridgeCraneSystemBridgeCraneSystemAttributes
    Inherits ASEntity

    ''' <summary>
    ''' A limit held as text under the nonNegativeInteger mapping. No bound is enforced here.
    ''' </summary>
    Private parking_Enroute_LimitField As String

    ''' <summary>
    ''' Uses the same string-for-nonNegativeInteger mapping as the station Capacity fields.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="nonNegativeInteger")> _
    Public Property Parking_Enroute_Limit() As String
        Get
            Return Me.parking_Enroute_LimitField
        End Get
        Set(ByVal value As String)
            Me.parking_Enroute_LimitField = value
        End Set
    End Property
End Class
End Namespace
