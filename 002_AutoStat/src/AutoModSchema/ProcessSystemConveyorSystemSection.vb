' Describes one conveyor section's movement and spacing settings as an XML element that
' XmlSerializer reads and writes through its public properties. Two settings, Accumulation and
' Alignment_Rule, each pair with a Specified flag that decides whether their element appears at
' all. Most element names end in an underscore because they come straight from the property names.
' As a result they differ from the matching names in ProcessSystemConveyorSystemSectionType even
' where the settings line up.
Option Explicit On
Option Strict On

Imports System

Imports System.Xml.Serialization


Namespace AutoModSchema
<Serializable(),  _
 System.Diagnostics.DebuggerStepThrough(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class ProcessSystemConveyorSystemSection
    Inherits ASEntity
    
    Private fixedIntervalSize_Field As Distance
    
    ''' <summary>
    ''' Paired with accumulationFieldSpecified, because the value alone cannot tell "not given"
    ''' apart from its default.
    ''' </summary>
    Private accumulationField As Yes_No_Int
    
    Private accumulationFieldSpecified As Boolean
    
    Private navigation_FactorField As String
    
    Private alignment_RuleField As Align_Rule1
    
    Private alignment_RuleFieldSpecified As Boolean
    
    Private velocity_Field As Velocity
    
    Private acceleration_Field As Acceleration
    
    Private deceleration_Field As Acceleration
    
    Private stoppingSpace_Field As Distance
    
    Private movingSpace_Field As Distance
    
    Private inductionSpace_Field As Distance
    
    ''' <summary>
    ''' The element is named FixedIntervalSize_, underscore included, taken from the property name.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property FixedIntervalSize_() As Distance
        Get
            Return Me.fixedIntervalSize_Field
        End Get
        Set
            Me.fixedIntervalSize_Field = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Accumulation() As Yes_No_Int
        Get
            Return Me.accumulationField
        End Get
        Set
            Me.accumulationField = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlSerializer sets this to True when it reads an Accumulation element and writes
    ''' Accumulation only while it is True. Code that assigns Accumulation must also set this flag,
    ''' or the value is dropped on save. XmlIgnore keeps the flag itself out of the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property AccumulationSpecified() As Boolean
        Get
            Return Me.accumulationFieldSpecified
        End Get
        Set
            Me.accumulationFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' Kept as free text; nothing here checks its format.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Navigation_Factor() As String
        Get
            Return Me.navigation_FactorField
        End Get
        Set
            Me.navigation_FactorField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Alignment_Rule() As Align_Rule1
        Get
            Return Me.alignment_RuleField
        End Get
        Set
            Me.alignment_RuleField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same rule as AccumulationSpecified, applied to Alignment_Rule.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property Alignment_RuleSpecified() As Boolean
        Get
            Return Me.alignment_RuleFieldSpecified
        End Get
        Set
            Me.alignment_RuleFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' This property has no XmlElement attribute, yet XmlSerializer still writes it as an element
    ''' named Velocity_. The same holds for the other movement and space properties below.
    ''' </summary>
    Public Property Velocity_() As Velocity
        Get
            Return Me.velocity_Field
        End Get
        Set
            Me.velocity_Field = value
        End Set
    End Property
    
    Public Property Acceleration_() As Acceleration
        Get
            Return Me.acceleration_Field
        End Get
        Set
            Me.acceleration_Field = value
        End Set
    End Property
    
    ''' <summary>
    ''' Uses the Acceleration type, like Acceleration_, so in the XML the two are told apart only by
    ''' element name.
    ''' </summary>
    Public Property Deceleration_() As Acceleration
        Get
            Return Me.deceleration_Field
        End Get
        Set
            Me.deceleration_Field = value
        End Set
    End Property
    
    Public Property StoppingSpace_() As Distance
        Get
            Return Me.stoppingSpace_Field
        End Get
        Set
            Me.stoppingSpace_Field = value
        End Set
    End Property
    
    Public Property MovingSpace_() As Distance
        Get
            Return Me.movingSpace_Field
        End Get
        Set
            Me.movingSpace_Field = value
        End Set
    End Property
    
    Public Property InductionSpace_() As Distance
        Get
            Return Me.inductionSpace_Field
        End Get
        Set
            Me.inductionSpace_Field = value
        End Set
    End Property
End Class
End Namespace
