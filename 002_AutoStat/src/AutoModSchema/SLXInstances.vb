' Defines the classes that XmlSerializer maps to and from a process-system XML document, with
' ProcessSystem as the root element. ProcessSystem holds arrays of child objects, such as load
' types, processes, queues and resources, and holds further ProcessSystem objects, so one instance
' can describe a whole tree. LoadType holds optional scale values and a list of LoadTypeCreation
' entries, and each entry can point to a Distribution. SRM holds capacity, timing and motion
' values. All of these classes inherit ASEntity. Every optional value-type member is paired with
' an ignored Boolean XxxSpecified property, which XmlSerializer reads on writing and sets on
' reading to tell an absent element from a default value.
Imports System.Xml.Serialization

Namespace AutoModSchema

''' <summary>
''' Root element with no namespace; IsNullable False means a Nothing root is not written as an empty
''' nil element, and AnonymousType keeps the type from being exposed as a named schema type.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")> _
<System.SerializableAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)> _
<System.Xml.Serialization.XmlRootAttribute(Namespace:="", IsNullable:=False)> _
Public Class ProcessSystem
    Inherits ASEntity

    ''' <summary>
    ''' Stays Nothing until a caller assigns it or until at least one LoadType element is read, so
    ''' code that walks these arrays must check for Nothing before reading Length.
    ''' </summary>
    Private loadTypeField() As LoadType

    Private processField() As Process

    Private queueField() As Queue

    Private counterField() As Counter

    Private tableField() As Table

    Private orderListField() As OrderList

    Private resourceField() As Resource

    Private stateMonitorField() As StateMonitor

    Private variableField() As Variable

    Private pathMoverSystemField() As ProcessSystemPathMoverSystem

    Private conveyorSystemField() As ProcessSystemConveyorSystem

    Private rsrcStatesField() As ProcessSystemRsrcStates

    Private blockField() As Block

    Private powerFreeSystemField() As ProcessSystemPowerFreeSystem

    Private aSRSSystemField() As ProcessSystemASRSSystem

    ''' <summary>
    ''' Unlike every sibling field, this one is a single object rather than an array, so at most one
    ''' BridgeCraneSystem instance is held.
    ''' </summary>
    Private bridgeCraneSystemField As ProcessSystemBridgeCraneSystem

    Private robotSystemField() As ProcessSystemRobotSystem

    ''' <summary>
    ''' Holds nested process systems of this same class, which lets the object graph be read and
    ''' written as a tree.
    ''' </summary>
    Private processSystem1Field() As ProcessSystem

    ''' <summary>
    ''' XmlElement on an array property writes each item as a separate sibling LoadType element
    ''' directly under ProcessSystem, with no wrapper element; a Nothing array writes nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("LoadType", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property LoadType() As LoadType()
        Get
            ' Returns the stored array reference itself, so a caller that changes an item changes
            ' this instance.
            Return Me.loadTypeField
        End Get
        Set(ByVal value As LoadType())
            Me.loadTypeField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("Process", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Process() As Process()
        Get
            Return Me.processField
        End Get
        Set(ByVal value As Process())
            Me.processField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("Queue", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Queue() As Queue()
        Get
            Return Me.queueField
        End Get
        Set(ByVal value As Queue())
            Me.queueField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("Counter", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Counter() As Counter()
        Get
            Return Me.counterField
        End Get
        Set(ByVal value As Counter())
            Me.counterField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("Table", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Table() As Table()
        Get
            Return Me.tableField
        End Get
        Set(ByVal value As Table())
            Me.tableField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("OrderList", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property OrderList() As OrderList()
        Get
            Return Me.orderListField
        End Get
        Set(ByVal value As OrderList())
            Me.orderListField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("Resource", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Resource() As Resource()
        Get
            Return Me.resourceField
        End Get
        Set(ByVal value As Resource())
            Me.resourceField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("StateMonitor", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property StateMonitor() As StateMonitor()
        Get
            Return Me.stateMonitorField
        End Get
        Set(ByVal value As StateMonitor())
            Me.stateMonitorField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("Variable", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Variable() As Variable()
        Get
            Return Me.variableField
        End Get
        Set(ByVal value As Variable())
            Me.variableField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("PathMoverSystem", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property PathMoverSystem() As ProcessSystemPathMoverSystem()
        Get
            Return Me.pathMoverSystemField
        End Get
        Set(ByVal value As ProcessSystemPathMoverSystem())
            Me.pathMoverSystemField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("ConveyorSystem", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property ConveyorSystem() As ProcessSystemConveyorSystem()
        Get
            Return Me.conveyorSystemField
        End Get
        Set(ByVal value As ProcessSystemConveyorSystem())
            Me.conveyorSystemField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("RsrcStates", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property RsrcStates() As ProcessSystemRsrcStates()
        Get
            Return Me.rsrcStatesField
        End Get
        Set(ByVal value As ProcessSystemRsrcStates())
            Me.rsrcStatesField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("Block", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Block() As Block()
        Get
            Return Me.blockField
        End Get
        Set(ByVal value As Block())
            Me.blockField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("PowerFreeSystem", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property PowerFreeSystem() As ProcessSystemPowerFreeSystem()
        Get
            Return Me.powerFreeSystemField
        End Get
        Set(ByVal value As ProcessSystemPowerFreeSystem())
            Me.powerFreeSystemField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("ASRSSystem", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property ASRSSystem() As ProcessSystemASRSSystem()
        Get
            Return Me.aSRSSystemField
        End Get
        Set(ByVal value As ProcessSystemASRSSystem())
            Me.aSRSSystemField = value
        End Set
    End Property

    ''' <summary>
    ''' With no name given, the element name is taken from the property name, BridgeCraneSystem.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property BridgeCraneSystem() As ProcessSystemBridgeCraneSystem
        Get
            Return Me.bridgeCraneSystemField
        End Get
        Set(ByVal value As ProcessSystemBridgeCraneSystem)
            Me.bridgeCraneSystemField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("RobotSystem", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property RobotSystem() As ProcessSystemRobotSystem()
        Get
            Return Me.robotSystemField
        End Get
        Set(ByVal value As ProcessSystemRobotSystem())
            Me.robotSystemField = value
        End Set
    End Property

    ''' <summary>
    ''' Maps ProcessSystem child elements onto ProcessSystem1; reading a document fills this array
    ''' recursively, one object per nested element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ProcessSystem")> _
    Public Property ProcessSystem1() As ProcessSystem()
        Get
            Return Me.processSystem1Field
        End Get
        Set(ByVal value As ProcessSystem())
            Me.processSystem1Field = value
        End Set
    End Property
End Class

''' <summary>
''' Appears in the XML as the LoadType elements under ProcessSystem; it has no XmlRoot, so it is
''' only read or written as part of a ProcessSystem.
''' </summary>
<System.Serializable()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")> _
Public Class LoadType
    Inherits ASEntity

    Private scale_XField As Double

    ''' <summary>
    ''' Paired with Scale_X: because a Double defaults to 0, this flag is the only way to tell an
    ''' absent Scale_X from an explicit 0.
    ''' </summary>
    Private scale_XFieldSpecified As Boolean

    Private scale_YField As Double

    Private scale_YFieldSpecified As Boolean

    Private scale_ZField As Double

    Private scale_ZFieldSpecified As Boolean

    Private creationField() As LoadTypeCreation

    ''' <summary>
    ''' Written only when Scale_XSpecified is True; for example, setting Scale_X to 2.5 while
    ''' leaving the flag False writes no Scale_X element at all.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Scale_X() As Double
        Get
            Return Me.scale_XField
        End Get
        Set(ByVal value As Double)
            Me.scale_XField = value
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps the flag out of the XML; XmlSerializer sets it to True when Scale_X is read,
    ''' and leaves it False when the element is missing.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Scale_XSpecified() As Boolean
        Get
            Return Me.scale_XFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.scale_XFieldSpecified = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Scale_Y() As Double
        Get
            Return Me.scale_YField
        End Get
        Set(ByVal value As Double)
            Me.scale_YField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Scale_YSpecified() As Boolean
        Get
            Return Me.scale_YFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.scale_YFieldSpecified = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Scale_Z() As Double
        Get
            Return Me.scale_ZField
        End Get
        Set(ByVal value As Double)
            Me.scale_ZField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Scale_ZSpecified() As Boolean
        Get
            Return Me.scale_ZFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.scale_ZFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Each LoadTypeCreation is written as its own Creation element under LoadType, so one load
    ''' type can have several creation entries.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Creation", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Creation() As LoadTypeCreation()
        Get
            Return Me.creationField
        End Get
        Set(ByVal value As LoadTypeCreation())
            Me.creationField = value
        End Set
    End Property
End Class

''' <summary>
''' Anonymous type used only inside LoadType as a Creation element; its Type, Arg1 to Arg3 and
''' Time_Unit members match those of Distribution, and First_One_At adds a nested Distribution.
''' </summary>
<System.Serializable()> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")> _
Public Class LoadTypeCreation
    Inherits ASEntity

    ''' <summary>
    ''' Defaults to 0 when the element is absent; Generation_Limit_Specified tells an absent limit
    ''' from a limit of 0.
    ''' </summary>
    Private generation_Limit_Field As Integer

    Private generation_Limit_FieldSpecified As Boolean

    Private splitField As String

    Private typeField As String

    Private arg1Field As String

    Private arg2Field As String

    Private arg3Field As String

    Private time_UnitField As Time_Unit

    Private time_UnitFieldSpecified As Boolean

    Private first_One_AtField As Distribution

    ''' <summary>
    ''' Apart from its XML mapping, this property also carries the Infinite attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    <Infinite()> _
    Public Property Generation_Limit_() As Integer
        Get
            Return Me.generation_Limit_Field
        End Get
        Set(ByVal value As Integer)
            Me.generation_Limit_Field = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Generation_Limit_Specified() As Boolean
        Get
            Return Me.generation_Limit_FieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.generation_Limit_FieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' The XML type is positiveInteger, but the value is kept as String, which has no fixed numeric
    ''' range; a Nothing value writes no element, so no Specified flag is needed.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="positiveInteger")> _
    Public Property Split() As String
        Get
            Return Me.splitField
        End Get
        Set(ByVal value As String)
            Me.splitField = value
        End Set
    End Property

    ''' <summary>
    ''' Reference-type members such as this one are left out of the XML when Nothing, and are left
    ''' as Nothing when their element is missing on reading.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Type() As String
        Get
            Return Me.typeField
        End Get
        Set(ByVal value As String)
            Me.typeField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Arg1() As String
        Get
            Return Me.arg1Field
        End Get
        Set(ByVal value As String)
            Me.arg1Field = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Arg2() As String
        Get
            Return Me.arg2Field
        End Get
        Set(ByVal value As String)
            Me.arg2Field = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Arg3() As String
        Get
            Return Me.arg3Field
        End Get
        Set(ByVal value As String)
            Me.arg3Field = value
        End Set
    End Property

    ''' <summary>
    ''' An enum field defaults to its first member, so Time_UnitSpecified, not this value, shows
    ''' whether a time unit was actually given.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Time_Unit() As Time_Unit
        Get
            Return Me.time_UnitField
        End Get
        Set(ByVal value As Time_Unit)
            Me.time_UnitField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Time_UnitSpecified() As Boolean
        Get
            Return Me.time_UnitFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.time_UnitFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Holds a full Distribution object, written as a nested element with its own Type, Arg1 to
    ''' Arg3 and Time_Unit children.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property First_One_At() As Distribution
        Get
            Return Me.first_One_AtField
        End Get
        Set(ByVal value As Distribution)
            Me.first_One_AtField = value
        End Set
    End Property
End Class

''' <summary>
''' Named type reused wherever a distribution is stored, as in LoadTypeCreation.First_One_At; it
''' holds a type string, up to three string arguments and an optional time unit.
''' </summary>
<System.Serializable()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class Distribution
    Inherits ASEntity

    Private typeField As String

    Private arg1Field As String

    Private arg2Field As String

    Private arg3Field As String

    ''' <summary>
    ''' Holds a usable time unit only when time_UnitFieldSpecified is True.
    ''' </summary>
    Private time_UnitField As Time_Unit

    Private time_UnitFieldSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Type() As String
        Get
            Return Me.typeField
        End Get
        Set(ByVal value As String)
            Me.typeField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Arg1() As String
        Get
            Return Me.arg1Field
        End Get
        Set(ByVal value As String)
            Me.arg1Field = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Arg2() As String
        Get
            Return Me.arg2Field
        End Get
        Set(ByVal value As String)
            Me.arg2Field = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Arg3() As String
        Get
            Return Me.arg3Field
        End Get
        Set(ByVal value As String)
            Me.arg3Field = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Time_Unit() As Time_Unit
        Get
            Return Me.time_UnitField
        End Get
        Set(ByVal value As Time_Unit)
            Me.time_UnitField = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set to True together with Time_Unit, or the time unit is dropped when the object is
    ''' written.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Time_UnitSpecified() As Boolean
        Get
            Return Me.time_UnitFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.time_UnitFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' Carries capacity, pick-up and set-down times, and one horizontal and one vertical set of motion
''' values. The two sets match member for member, with the same Acceleration, Velocity, Distance and
''' Time types.
''' </summary>
<System.Serializable()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class SRM
    Inherits ASEntity

    ''' <summary>
    ''' Kept as String, so any capacity text is stored unchanged, and a Nothing value writes no
    ''' element.
    ''' </summary>
    Private capacityField As String

    Private set_Down_TimeField As Time

    Private pick_Up_TimeField As Time

    Private def_Hor_AccelField As Acceleration

    Private def_Hor_DecelField As Acceleration

    Private def_Hor_VelField As Velocity

    Private def_Hor_CreepField As Velocity

    Private def_Hor_CrDisField As Distance

    Private def_Hor_FinePosField As Time

    Private def_Vert_AccelField As Acceleration

    Private def_Vert_DecelField As Acceleration

    Private def_Vert_VelField As Velocity

    Private def_Vert_CreepField As Velocity

    Private def_Vert_CrDisField As Distance

    Private def_Vert_FinePosField As Time

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Capacity() As String
        Get
            Return Me.capacityField
        End Get
        Set(ByVal value As String)
            Me.capacityField = value
        End Set
    End Property

    ''' <summary>
    ''' Without an XmlElement attribute, XmlSerializer still writes this public read/write property
    ''' as an element named after the property, and skips it when Nothing.
    ''' </summary>
    Public Property Set_Down_Time() As Time
        Get
            Return Me.set_Down_TimeField
        End Get
        Set(ByVal value As Time)
            Me.set_Down_TimeField = value
        End Set
    End Property

    Public Property Pick_Up_Time() As Time
        Get
            Return Me.pick_Up_TimeField
        End Get
        Set(ByVal value As Time)
            Me.pick_Up_TimeField = value
        End Set
    End Property

    ''' <summary>
    ''' The Def_Hor members hold the horizontal values, and each has a matching Def_Vert member with
    ''' the same type for the vertical set.
    ''' </summary>
    Public Property Def_Hor_Accel() As Acceleration
        Get
            Return Me.def_Hor_AccelField
        End Get
        Set(ByVal value As Acceleration)
            Me.def_Hor_AccelField = value
        End Set
    End Property

    Public Property Def_Hor_Decel() As Acceleration
        Get
            Return Me.def_Hor_DecelField
        End Get
        Set(ByVal value As Acceleration)
            Me.def_Hor_DecelField = value
        End Set
    End Property

    Public Property Def_Hor_Vel() As Velocity
        Get
            Return Me.def_Hor_VelField
        End Get
        Set(ByVal value As Velocity)
            Me.def_Hor_VelField = value
        End Set
    End Property

    Public Property Def_Hor_Creep() As Velocity
        Get
            Return Me.def_Hor_CreepField
        End Get
        Set(ByVal value As Velocity)
            Me.def_Hor_CreepField = value
        End Set
    End Property

    Public Property Def_Hor_CrDis() As Distance
        Get
            Return Me.def_Hor_CrDisField
        End Get
        Set(ByVal value As Distance)
            Me.def_Hor_CrDisField = value
        End Set
    End Property

    Public Property Def_Hor_FinePos() As Time
        Get
            Return Me.def_Hor_FinePosField
        End Get
        Set(ByVal value As Time)
            Me.def_Hor_FinePosField = value
        End Set
    End Property

    ''' <summary>
    ''' Of all the Def_Hor and Def_Vert members, only this one has an explicit XmlElement attribute
    ''' with an unqualified form.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Def_Vert_Accel() As Acceleration
        Get
            Return Me.def_Vert_AccelField
        End Get
        Set(ByVal value As Acceleration)
            Me.def_Vert_AccelField = value
        End Set
    End Property

    Public Property Def_Vert_Decel() As Acceleration
        Get
            Return Me.def_Vert_DecelField
        End Get
        Set(ByVal value As Acceleration)
            Me.def_Vert_DecelField = value
        End Set
    End Property

    Public Property Def_Vert_Vel() As Velocity
        Get
            Return Me.def_Vert_VelField
        End Get
        Set(ByVal value As Velocity)
            Me.def_Vert_VelField = value
        End Set
    End Property

    Public Property Def_Vert_Creep() As Velocity
        Get
            Return Me.def_Vert_CreepField
        End Get
        Set(ByVal value As Velocity)
            Me.def_Vert_CreepField = value
        End Set
    End Property

    Public Property Def_Vert_CrDis() As Distance
        Get
            Return Me.def_Vert_CrDisField
        End Get
        Set(ByVal value As Distance)
            Me.def_Vert_CrDisField = value
        End Set
    End Property

    ''' <summary>
    ''' Closes the vertical set with a Time value, matching Def_Hor_FinePos in the horizontal set.
    ''' </summary>
    Public Property Def_Vert_FinePos() As Time
        Get
            Return Me.def_Vert_FinePosField
        End Get
        Set(ByVal value As Time)
            Me.def_Vert_FinePosField = value
        End Set
    End Property
End Class

End Namespace
