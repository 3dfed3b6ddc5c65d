' Holds a time span as a multiplier, a value and a time unit, each guarded by a Specified flag.
' The serializer writes each member only while its flag is True and sets the flag when it reads
' the matching element.
Option Strict Off

Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports AutoStat.AutoModSchema

Namespace AutoModSchema
''' <summary>
''' When a Time is the document root, the root element is Set_Down_Time with no namespace; when
''' nested, the owning property names it.
''' </summary>
<Serializable(),  _
 DesignerCategoryAttribute("code"), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
System.Diagnostics.DebuggerStepThroughAttribute(),  _
 XmlRootAttribute("Set_Down_Time", [Namespace]:="", IsNullable:=False)>  _
Public Class Time
    Inherits ASEntity


    Private multiplierField As Double

    ''' <summary>
    ''' Multiplier is written only when this is True, so a nonzero multiplier with this False is
    ''' dropped.
    ''' </summary>
    Private multiplierFieldSpecified As Boolean

    Private valueField As Double

    ''' <summary>
    ''' Example: Value = 30 with this False writes no Value element. Reading one sets this True.
    ''' </summary>
    Private valueFieldSpecified As Boolean

    Private time_UnitField As Time_Unit

    ''' <summary>
    ''' Guards Time_Unit in the same way as the other two flags.
    ''' </summary>
    Private time_UnitFieldSpecified As Boolean

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)> _
    Public Property Multiplier() As Double
        Get
            Return Me.multiplierField
        End Get
        Set(ByVal value As Double)
            Me.multiplierField = value
        End Set
    End Property

    <XmlIgnoreAttribute()> _
    Public Property MultiplierSpecified() As Boolean
        Get
            Return Me.multiplierFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.multiplierFieldSpecified = value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)> _
    Public Property Value() As Double
        Get
            Return Me.valueField
        End Get
        Set(ByVal value As Double)
            ' Here value is the setter parameter, which hides the same-named property because
            ' Visual Basic ignores case.
            Me.valueField = value
        End Set
    End Property

    <XmlIgnoreAttribute()> _
    Public Property ValueSpecified() As Boolean
        Get
            Return Me.valueFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.valueFieldSpecified = value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)> _
    Public Property Time_Unit() As Time_Unit
        Get
            Return Me.time_UnitField
        End Get
        Set(ByVal value As Time_Unit)
            Me.time_UnitField = value
        End Set
    End Property

    <XmlIgnoreAttribute()> _
    Public Property Time_UnitSpecified() As Boolean
        Get
            Return Me.time_UnitFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.time_UnitFieldSpecified = value
        End Set
    End Property
End Class
End Namespace
