' Holds a distance as a value, a distance unit and a multiplier for XML serialization. Each member
' has a companion Specified flag that decides whether the serializer writes it and records whether
' it was present on read. Leaving a flag False drops that element even when its field holds a
' nonzero value.
Option Strict Off

Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports AutoStat.AutoModSchema

Namespace AutoModSchema
''' <summary>
''' When a Distance is the document root, the root element is StoppingSpace_ in no namespace; when
''' nested, the owning property names the element.
''' </summary>
<Serializable(),  _
 DesignerCategoryAttribute("code"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
System.Diagnostics.DebuggerStepThroughAttribute(),  _
 XmlRootAttribute("StoppingSpace_", [Namespace]:="", IsNullable:=False)>  _
Public Class Distance
    Inherits ASEntity

    Private valueField As Double

    ''' <summary>
    ''' Must be True for Value to be written. Example: Value = 3.5 with this False produces no Value
    ''' element.
    ''' </summary>
    Private valueFieldSpecified As Boolean

    Private dist_UnitField As Dist_Unit

    Private dist_UnitFieldSpecified As Boolean

    ''' <summary>
    ''' Has the same default of 0 as Value and is written only when MultiplierSpecified is True.
    ''' </summary>
    Private multiplierField As Double

    Private multiplierFieldSpecified As Boolean

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Value() As Double
        Get
            Return Me.valueField
        End Get
        Set(ByVal value As Double)
            ' value resolves to the parameter, not to the Value property, because the parameter
            ' hides the case-insensitive property name.
            Me.valueField = value
        End Set
    End Property

    <XmlIgnoreAttribute()>  _
    Public Property ValueSpecified() As Boolean
        Get
            Return Me.valueFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.valueFieldSpecified = value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Dist_Unit() As Dist_Unit
        Get
            Return Me.dist_UnitField
        End Get
        Set(ByVal value As Dist_Unit)
            Me.dist_UnitField = value
        End Set
    End Property

    <XmlIgnoreAttribute()>  _
    Public Property Dist_UnitSpecified() As Boolean
        Get
            Return Me.dist_UnitFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.dist_UnitFieldSpecified = value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Multiplier() As Double
        Get
            Return Me.multiplierField
        End Get
        Set(ByVal value As Double)
            Me.multiplierField = value
        End Set
    End Property

    <XmlIgnoreAttribute()>  _
    Public Property MultiplierSpecified() As Boolean
        Get
            Return Me.multiplierFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.multiplierFieldSpecified = value
        End Set
    End Property
End Class
End Namespace
