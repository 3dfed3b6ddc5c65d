' Holds the settings shared by a kind of conveyor section. It has the same fields as
' ProcessSystemConveyorSystemSection, but its element names lack the trailing underscore, for
' example FixedIntervalSize instead of FixedIntervalSize_. XmlSerializer maps each public property
' to a child element. Accumulation and Alignment_Rule are written only when their Specified flags
' are True. The two classes are unrelated beyond the ASEntity base, so moving values between a
' section and its type has to go property by property.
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
Public Class ProcessSystemConveyorSystemSectionType
    Inherits ASEntity
    
    Private fixedIntervalSizeField As Distance
    
    ''' <summary>
    ''' Paired with accumulationFieldSpecified, which records whether the element was present.
    ''' </summary>
    Private accumulationField As Yes_No_Int
    
    Private accumulationFieldSpecified As Boolean
    
    Private navigation_FactorField As String
    
    Private alignment_RuleField As Align_Rule1
    
    Private alignment_RuleFieldSpecified As Boolean
    
    Private velocityField As Velocity
    
    Private accelerationField As Acceleration
    
    Private decelerationField As Acceleration
    
    Private stoppingSpaceField As Distance
    
    Private movingSpaceField As Distance
    
    Private inductionSpaceField As Distance
    
    ''' <summary>
    ''' Renaming any property here renames its XML element, which changes what existing files bind
    ''' to.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property FixedIntervalSize() As Distance
        Get
            Return Me.fixedIntervalSizeField
        End Get
        Set
            Me.fixedIntervalSizeField = value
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
    ''' XmlSerializer sets this to True when Accumulation is read. When saving, Accumulation is
    ''' written only if this is True, so setting the value without the flag loses it.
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
    ''' Same rule as AccumulationSpecified, applied to Alignment_Rule; XmlIgnore keeps the flag out
    ''' of the XML.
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
    ''' Velocity and Acceleration carry an explicit unqualified form. Deceleration and the space
    ''' properties below have no attribute and fall back to XmlSerializer's defaults, with the
    ''' element name equal to the property name.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Velocity() As Velocity
        Get
            Return Me.velocityField
        End Get
        Set
            Me.velocityField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Acceleration() As Acceleration
        Get
            Return Me.accelerationField
        End Get
        Set
            Me.accelerationField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Shares the Acceleration type with the Acceleration property; only the element name tells
    ''' them apart in the XML.
    ''' </summary>
    Public Property Deceleration() As Acceleration
        Get
            Return Me.decelerationField
        End Get
        Set
            Me.decelerationField = value
        End Set
    End Property
    
    Public Property StoppingSpace() As Distance
        Get
            Return Me.stoppingSpaceField
        End Get
        Set
            Me.stoppingSpaceField = value
        End Set
    End Property
    
    Public Property MovingSpace() As Distance
        Get
            Return Me.movingSpaceField
        End Get
        Set
            Me.movingSpaceField = value
        End Set
    End Property
    
    Public Property InductionSpace() As Distance
        Get
            Return Me.inductionSpaceField
        End Get
        Set
            Me.inductionSpaceField = value
        End Set
    End Property
End Class
End Namespace
