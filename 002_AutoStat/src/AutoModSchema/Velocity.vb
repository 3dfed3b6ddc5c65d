' Holds a speed as a multiplier, a text adder, a distance unit and a time unit. It is used as a
' nested element by path and path-mover attribute settings. Multiplier and both units are written
' only while their Specified flags are True. The adder string is left out only when it is Nothing.
Option Strict Off

Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports AutoStat.AutoModSchema

Namespace AutoModSchema
''' <summary>
''' Used only when a Velocity is the document root, which is named Velocity_ with no namespace. As a
''' Speed_Limit child, the property name is used instead.
''' </summary>
<Serializable(), _
 DesignerCategoryAttribute("code"), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
System.Diagnostics.DebuggerStepThroughAttribute(), _
 XmlRootAttribute("Velocity_", [Namespace]:="", IsNullable:=False)> _
Public Class Velocity
    Inherits ASEntity


    Private multiplierField As Double

    Private multiplierFieldSpecified As Boolean

    ''' <summary>
    ''' Free text with no Specified flag. An empty string still writes an empty AdderStr element;
    ''' only Nothing omits it.
    ''' </summary>
    Private adderStrField As String

    Private dist_UnitField As Dist_Unit

    ''' <summary>
    ''' Guards Dist_Unit. Both the unit and this flag must be set for the element to appear.
    ''' </summary>
    Private dist_UnitFieldSpecified As Boolean

    Private time_UnitField As Time_Unit

    Private time_UnitFieldSpecified As Boolean

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)> _
    Public Property Multiplier() As Double
        Get
            Return Me.multiplierField
        End Get
        Set(ByVal value As Double)
            ' Value refers to the setter parameter, since Visual Basic matches it to value
            ' regardless of case.
            Me.multiplierField = Value
        End Set
    End Property

    <XmlIgnoreAttribute()> _
    Public Property MultiplierSpecified() As Boolean
        Get
            Return Me.multiplierFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.multiplierFieldSpecified = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)> _
    Public Property AdderStr() As String
        Get
            Return Me.adderStrField
        End Get
        Set(ByVal value As String)
            Me.adderStrField = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)> _
    Public Property Dist_Unit() As Dist_Unit
        Get
            Return Me.dist_UnitField
        End Get
        Set(ByVal value As Dist_Unit)
            Me.dist_UnitField = Value
        End Set
    End Property

    <XmlIgnoreAttribute()> _
    Public Property Dist_UnitSpecified() As Boolean
        Get
            Return Me.dist_UnitFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.dist_UnitFieldSpecified = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)> _
    Public Property Time_Unit() As Time_Unit
        Get
            Return Me.time_UnitField
        End Get
        Set(ByVal value As Time_Unit)
            Me.time_UnitField = Value
        End Set
    End Property

    <XmlIgnoreAttribute()> _
    Public Property Time_UnitSpecified() As Boolean
        Get
            Return Me.time_UnitFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.time_UnitFieldSpecified = Value
        End Set
    End Property
End Class
End Namespace
