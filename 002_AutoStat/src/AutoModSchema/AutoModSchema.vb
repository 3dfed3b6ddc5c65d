' Defines the classes that XmlSerializer reads and writes for AutoMod configuration and response
' documents. AutoModConfiguration is the root of a configuration document. It holds two version
' strings, an optional entity count, run-control settings with repeated Snap entries, and repeated
' ProcessSystem elements. AutoModResponses is the root of a response document, and each of its
' ObjectType entries lists Response entries. The crane and robot classes hold Number, Capacity and
' pick-up and set-down times, and the crane class adds horizontal and vertical Def_ settings. The
' data classes keep each value in a private field behind a plain get/set property, so the XML
' layout comes entirely from the serialization attributes.
Option Explicit On
Option Strict On

Imports System.Xml.Serialization

Namespace AutoModSchema

    ''' <summary>
    ''' AnonymousType makes XmlSerializer treat this class as an element type defined inline under
    ''' its parent rather than as a named schema type. Serializable also allows runtime
    ''' serialization, and DebuggerStepThrough makes the debugger step over its accessors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
    Public Class ProcessSystemBridgeCraneSystemCrane
        Inherits ASEntity

        ''' <summary>
        ''' Number and Capacity are held as String, so the serializer reads and writes their element
        ''' text as given, with no numeric parsing or range check.
        ''' </summary>
        Private numberField As String

        Private capacityField As String

        ''' <summary>
        ''' Set_Down_Time and Pick_Up_Time appear in the same order in the robot class, so code that
        ''' handles both kinds of record can treat these two members alike.
        ''' </summary>
        Private set_Down_TimeField As Time

        Private pick_Up_TimeField As Time

        ''' <summary>
        ''' The Def_Hor_ fields and the Def_Vert_ fields from here down mirror each other field for
        ''' field (Accel, Decel, Vel, Creep, CrDis, FinePos). A change to one axis group normally
        ''' needs the matching change in the other.
        ''' </summary>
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

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Number() As String
            Get
                Return Me.numberField
            End Get
            Set(ByVal value As String)
                Me.numberField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Capacity() As String
            Get
                Return Me.capacityField
            End Get
            Set(ByVal value As String)
                Me.capacityField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Set_Down_Time() As Time
            Get
                ' This property has no XmlElementAttribute, but it still serializes as an element
                ' named Set_Down_Time, because XmlSerializer writes every public read/write
                ' property by default. The same holds for the other Def_ properties here that
                ' carry no attribute.
                Return Me.set_Down_TimeField
            End Get
            Set(ByVal value As Time)
                Me.set_Down_TimeField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Pick_Up_Time() As Time
            Get
                Return Me.pick_Up_TimeField
            End Get
            Set(ByVal value As Time)
                Me.pick_Up_TimeField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Def_Hor_Accel() As Acceleration
            Get
                Return Me.def_Hor_AccelField
            End Get
            Set(ByVal value As Acceleration)
                Me.def_Hor_AccelField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Def_Hor_Decel() As Acceleration
            Get
                Return Me.def_Hor_DecelField
            End Get
            Set(ByVal value As Acceleration)
                Me.def_Hor_DecelField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Def_Hor_Vel() As Velocity
            Get
                Return Me.def_Hor_VelField
            End Get
            Set(ByVal value As Velocity)
                Me.def_Hor_VelField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Def_Hor_Creep() As Velocity
            Get
                Return Me.def_Hor_CreepField
            End Get
            Set(ByVal value As Velocity)
                Me.def_Hor_CreepField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Def_Hor_CrDis() As Distance
            Get
                Return Me.def_Hor_CrDisField
            End Get
            Set(ByVal value As Distance)
                Me.def_Hor_CrDisField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Def_Hor_FinePos() As Time
            Get
                Return Me.def_Hor_FinePosField
            End Get
            Set(ByVal value As Time)
                Me.def_Hor_FinePosField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Def_Vert_Accel() As Acceleration
            Get
                Return Me.def_Vert_AccelField
            End Get
            Set(ByVal value As Acceleration)
                Me.def_Vert_AccelField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Def_Vert_Decel() As Acceleration
            Get
                Return Me.def_Vert_DecelField
            End Get
            Set(ByVal value As Acceleration)
                Me.def_Vert_DecelField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Def_Vert_Vel() As Velocity
            Get
                ' Only this Def_ property states the unqualified form explicitly. Its element name
                ' is still the property name, Def_Vert_Vel.
                Return Me.def_Vert_VelField
            End Get
            Set(ByVal value As Velocity)
                Me.def_Vert_VelField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Def_Vert_Creep() As Velocity
            Get
                Return Me.def_Vert_CreepField
            End Get
            Set(ByVal value As Velocity)
                Me.def_Vert_CreepField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Def_Vert_CrDis() As Distance
            Get
                Return Me.def_Vert_CrDisField
            End Get
            Set(ByVal value As Distance)
                Me.def_Vert_CrDisField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Def_Vert_FinePos() As Time
            Get
                Return Me.def_Vert_FinePosField
            End Get
            Set(ByVal value As Time)
                Me.def_Vert_FinePosField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Robot is a single property, not an array, so an instance of this class holds at most one
    ''' robot. It does not gather repeated elements the way the root gathers ProcessSystem entries.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
         System.SerializableAttribute(), _
         System.Diagnostics.DebuggerStepThroughAttribute(), _
         System.ComponentModel.DesignerCategoryAttribute("code"), _
         System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
    Public Class ProcessSystemRobotSystem
        Inherits ASEntity

        Private robotField As ProcessSystemRobotSystemRobot

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Robot() As ProcessSystemRobotSystemRobot
            Get
                Return Me.robotField
            End Get
            Set(ByVal value As ProcessSystemRobotSystemRobot)
                Me.robotField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Shares Number, Capacity, Set_Down_Time and Pick_Up_Time with the crane class but has none of
    ''' the Def_ settings.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
    Public Class ProcessSystemRobotSystemRobot
        Inherits ASEntity

        Private numberField As String

        Private capacityField As String

        Private set_Down_TimeField As Time

        Private pick_Up_TimeField As Time

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="nonNegativeInteger")> _
        Public Property Number() As String
            Get
                ' The element declares the schema type nonNegativeInteger while the value stays a
                ' String. The crane class's Number has no DataType, so the two Number elements are
                ' described differently to the serializer.
                Return Me.numberField
            End Get
            Set(ByVal value As String)
                Me.numberField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Capacity() As String
            Get
                Return Me.capacityField
            End Get
            Set(ByVal value As String)
                Me.capacityField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Set_Down_Time() As Time
            Get
                Return Me.set_Down_TimeField
            End Get
            Set(ByVal value As Time)
                Me.set_Down_TimeField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Pick_Up_Time() As Time
            Get
                Return Me.pick_Up_TimeField
            End Get
            Set(ByVal value As Time)
                Me.pick_Up_TimeField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
     System.Xml.Serialization.XmlRootAttribute(Namespace:="", IsNullable:=False)> _
    Public Class AutoModConfiguration

        ''' <summary>
        ''' XmlRoot with an empty namespace makes the document element AutoModConfiguration in no
        ''' namespace. IsNullable False means a null root is never written as an xsi:nil element.
        ''' </summary>
        Private autoModVersionField As String

        Private modifVersionField As String

        Private entityCountField As Integer

        ''' <summary>
        ''' This is the companion flag for EntityCount. XmlSerializer writes EntityCount only when
        ''' the flag is True, and it sets the flag to True when it reads the element. This lets a
        ''' stored 0 be told apart from an absent element. For example, EntityCount = 5 with the
        ''' flag False produces no EntityCount element at all.
        ''' </summary>
        Private entityCountFieldSpecified As Boolean

        Private runControlField As AutoModConfigurationRunControl

        ''' <summary>
        ''' Serialized as repeated ProcessSystem elements directly under the root, in array order,
        ''' with no wrapping element. A Nothing array writes none.
        ''' </summary>
        Private processSystemField() As ProcessSystem

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property AutoModVersion() As String
            Get
                Return Me.autoModVersionField
            End Get
            Set(ByVal value As String)
                Me.autoModVersionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property ModifVersion() As String
            Get
                Return Me.modifVersionField
            End Get
            Set(ByVal value As String)
                Me.modifVersionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property EntityCount() As Integer
            Get
                Return Me.entityCountField
            End Get
            Set(ByVal value As Integer)
                Me.entityCountField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property EntityCountSpecified() As Boolean
            Get
                ' XmlIgnore keeps the flag itself out of the XML; its only effect is to decide
                ' whether EntityCount is written.
                Return Me.entityCountFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.entityCountFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property RunControl() As AutoModConfigurationRunControl
            Get
                Return Me.runControlField
            End Get
            Set(ByVal value As AutoModConfigurationRunControl)
                Me.runControlField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("ProcessSystem")> _
        Public Property ProcessSystem() As ProcessSystem()
            Get
                Return Me.processSystemField
            End Get
            Set(ByVal value As ProcessSystem())
                Me.processSystemField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
    Public Class AutoModConfigurationRunControl

        ''' <summary>
        ''' Seed follows the same optional pattern as EntityCount. SeedSpecified must be set True
        ''' before serializing, or the Seed element is left out. Reading &lt;Seed&gt;7&lt;/Seed&gt;
        ''' gives Seed = 7 and SeedSpecified = True.
        ''' </summary>
        Private seedField As Integer

        Private seedFieldSpecified As Boolean

        ''' <summary>
        ''' Each array entry becomes its own Snap element under RunControl, in array order, with no
        ''' wrapper around the group.
        ''' </summary>
        Private snapField() As AutoModConfigurationRunControlSnap

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Seed() As Integer
            Get
                Return Me.seedField
            End Get
            Set(ByVal value As Integer)
                Me.seedField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property SeedSpecified() As Boolean
            Get
                Return Me.seedFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.seedFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Snap", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Snap() As AutoModConfigurationRunControlSnap()
            Get
                Return Me.snapField
            End Get
            Set(ByVal value As AutoModConfigurationRunControlSnap())
                Me.snapField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
    Public Class AutoModConfigurationRunControlSnap

        ''' <summary>
        ''' Duration, Reps and SnapFlags are value types with no Specified companions, so each one
        ''' is written on every serialization, even at its default of zero. Duration is stored next
        ''' to Time_Unit as a separate element.
        ''' </summary>
        Private durationField As Double

        Private time_UnitField As Time_Unit

        Private repsField As Integer

        Private snapFlagsField As Integer

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Duration() As Double
            Get
                Return Me.durationField
            End Get
            Set(ByVal value As Double)
                Me.durationField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Time_Unit() As Time_Unit
            Get
                Return Me.time_UnitField
            End Get
            Set(ByVal value As Time_Unit)
                Me.time_UnitField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Reps() As Integer
            Get
                Return Me.repsField
            End Get
            Set(ByVal value As Integer)
                Me.repsField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property SnapFlags() As Integer
            Get
                Return Me.snapFlagsField
            End Get
            Set(ByVal value As Integer)
                Me.snapFlagsField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A marker attribute with no members. It carries no AttributeUsage attribute, so it takes the
    ''' defaults: it may be applied to any target, once per target, and it is inherited.
    ''' </summary>
    Public Class Infinite
        Inherits Attribute
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
     System.Xml.Serialization.XmlRootAttribute(Namespace:="", IsNullable:=False)> _
    Public Class AutoModResponses

        ''' <summary>
        ''' Root of a response document, with the same no-namespace, non-nullable root settings as
        ''' AutoModConfiguration. Its ObjectType entries repeat directly under the root.
        ''' </summary>
        Private autoModVersionField As String

        Private modifVersionField As String

        Private objectTypeField() As ObjectType

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property AutoModVersion() As String
            Get
                Return Me.autoModVersionField
            End Get
            Set(ByVal value As String)
                Me.autoModVersionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property ModifVersion() As String
            Get
                Return Me.modifVersionField
            End Get
            Set(ByVal value As String)
                Me.modifVersionField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("ObjectType", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property ObjectType() As ObjectType()
            Get
                Return Me.objectTypeField
            End Get
            Set(ByVal value As ObjectType())
                Me.objectTypeField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class ObjectType
        Inherits ASEntity

        ''' <summary>
        ''' Unlike the anonymous classes above, ObjectType and Response carry no AnonymousType
        ''' setting, so XmlSerializer maps them as named XML types. An ObjectType pairs a TableName
        ''' with its list of Response entries.
        ''' </summary>
        Private tableNameField As String

        Private responseField() As Response

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property TableName() As String
            Get
                Return Me.tableNameField
            End Get
            Set(ByVal value As String)
                Me.tableNameField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Response", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Response() As Response()
            Get
                Return Me.responseField
            End Get
            Set(ByVal value As Response())
                Me.responseField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class Response
        Inherits ASEntity

        ''' <summary>
        ''' Field, ColumnName, DataType, StatType and StatBasis are the XML-mapped values of a
        ''' response. The copy constructor below transfers all five of them plus the Type link.
        ''' </summary>
        Private fieldField As String

        Private columnNameField As String

        Private dataTypeField As DataType

        Private statTypeField As StatType

        Private statBasisField As String

        ''' <summary>
        ''' Links a response to an ObjectType. It starts as Nothing and is filled only through the
        ''' Type property or the copy constructor. No XML attribute is declared on it.
        ''' </summary>
        Private m_Type As ObjectType = Nothing

        ''' <summary>
        ''' Must be declared explicitly. Writing the two-argument constructor removes the implicit
        ''' parameterless one, and XmlSerializer needs a public parameterless constructor to create
        ''' instances while reading.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Builds a renamed copy: DisplayName comes from theName, and every other member comes from
        ''' theResponse. Type is assigned by reference, so the copy and the source point at the same
        ''' ObjectType instance. Passing Nothing for theResponse raises NullReferenceException at
        ''' the first member read.
        ''' </summary>
        Public Sub New(ByVal theName As String, ByVal theResponse As Response)
            MyBase.New()
            Me.DisplayName = theName
            Me.Field = theResponse.Field
            Me.ColumnName = theResponse.ColumnName
            Me.DataType = theResponse.DataType
            Me.StatType = theResponse.StatType
            Me.StatBasis = theResponse.StatBasis
            Me.Type = theResponse.Type
        End Sub

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Field() As String
            Get
                Return Me.fieldField
            End Get
            Set(ByVal value As String)
                Me.fieldField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property ColumnName() As String
            Get
                Return Me.columnNameField
            End Get
            Set(ByVal value As String)
                Me.columnNameField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property DataType() As DataType
            Get
                Return Me.dataTypeField
            End Get
            Set(ByVal value As DataType)
                Me.dataTypeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property StatType() As StatType
            Get
                Return Me.statTypeField
            End Get
            Set(ByVal value As StatType)
                Me.statTypeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property StatBasis() As String
            Get
                Return Me.statBasisField
            End Get
            Set(ByVal value As String)
                Me.statBasisField = value
            End Set
        End Property

        ''' <summary>
        ''' The brackets escape the Type keyword so it can be used as a property name.
        ''' </summary>
        Public Property [Type]() As ObjectType
            Get
                Return Me.m_Type
            End Get
            Set(ByVal value As ObjectType)
                Me.m_Type = value
            End Set
        End Property
    End Class

End Namespace
