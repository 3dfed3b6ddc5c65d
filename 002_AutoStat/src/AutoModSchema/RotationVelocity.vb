' Holds a rotational speed as a multiplier, a text adder, a distance unit kept as plain text and a
' time unit. Only Multiplier and Time_Unit have Specified flags; the two strings are left out when
' Nothing.
Option Strict Off

Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports AutoStat.AutoModSchema

Namespace AutoModSchema
<Serializable(),  _
 DesignerCategoryAttribute("code"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class RotationVelocity
    Inherits ASEntity

    Private multiplierField As Double

    Private multiplierFieldSpecified As Boolean

    ''' <summary>
    ''' Stored as free text, not a number, so any string round-trips unchanged.
    ''' </summary>
    Private adderStrField As String

    ''' <summary>
    ''' A String here, while Velocity uses a Dist_Unit typed member, so this element accepts any
    ''' text.
    ''' </summary>
    Private dist_UnitField As String

    Private time_UnitField As Time_Unit

    ''' <summary>
    ''' Time_Unit is written only while this is True, and it is set True when the element is read.
    ''' </summary>
    Private time_UnitFieldSpecified As Boolean

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Multiplier() As Double
        Get
            Return Me.multiplierField
        End Get
        Set(ByVal value As Double)
            Me.multiplierField = value
        End Set
    End Property

    ''' <summary>
    ''' Must be True for Multiplier to be written. Example: Multiplier = 1.5 with this False
    ''' produces no Multiplier element.
    ''' </summary>
    <XmlIgnoreAttribute()>  _
    Public Property MultiplierSpecified() As Boolean
        Get
            Return Me.multiplierFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.multiplierFieldSpecified = value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property AdderStr() As String
        Get
            Return Me.adderStrField
        End Get
        Set(ByVal value As String)
            Me.adderStrField = value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Dist_Unit() As String
        Get
            Return Me.dist_UnitField
        End Get
        Set(ByVal value As String)
            Me.dist_UnitField = value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Time_Unit() As Time_Unit
        Get
            Return Me.time_UnitField
        End Get
        Set(ByVal value As Time_Unit)
            Me.time_UnitField = value
        End Set
    End Property

    <XmlIgnoreAttribute()>  _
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
