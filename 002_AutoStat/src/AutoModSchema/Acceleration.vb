' Holds an acceleration as a multiplier, a numeric value, a distance unit and a list of time
' units, and maps each to an unqualified child element for XmlSerializer. Each Double or unit
' member is paired with a Boolean Specified flag. The serializer checks that flag before writing
' the member and sets it when it reads the element. Callers must therefore set both the value and
' its flag for the element to appear.
Option Strict Off

Option Explicit On

Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports AutoStat.AutoModSchema

Namespace AutoModSchema
''' <summary>
''' Used only when an Acceleration is the document root, which is then named Acceleration_ with no
''' namespace. When nested, the element name comes from the owning property instead.
''' </summary>
<Serializable(), _
 DesignerCategoryAttribute("code"), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
System.Diagnostics.DebuggerStepThroughAttribute(), _
 XmlRootAttribute("Acceleration_", [Namespace]:="", IsNullable:=False)> _
Public Class Acceleration
    Inherits ASEntity
    Private multiplierField As Double

    ''' <summary>
    ''' Guards Multiplier. Example: Multiplier = 2.0 with this flag False writes no Multiplier
    ''' element, and reading a document that has the element sets the flag True.
    ''' </summary>
    Private multiplierFieldSpecified As Boolean

    Private valueField As Double

    Private valueFieldSpecified As Boolean

    Private dist_UnitField As Dist_Unit

    Private dist_UnitFieldSpecified As Boolean

    ''' <summary>
    ''' Each array item is written as its own Time_Unit element with no wrapper. A Nothing item is
    ''' written with xsi:nil="true" because the element is marked nullable. A Nothing or empty array
    ''' writes no Time_Unit elements.
    ''' </summary>
    Private time_UnitField() As System.Nullable(Of Time_Unit)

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
            ' Here value is the setter parameter, which hides the property of the same name
            ' because Visual Basic ignores case.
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
    Public Property Dist_Unit() As Dist_Unit
        Get
            Return Me.dist_UnitField
        End Get
        Set(ByVal value As Dist_Unit)
            Me.dist_UnitField = value
        End Set
    End Property

    <XmlIgnoreAttribute()> _
    Public Property Dist_UnitSpecified() As Boolean
        Get
            Return Me.dist_UnitFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.dist_UnitFieldSpecified = value
        End Set
    End Property

    <XmlElementAttribute("Time_Unit", Form:=XmlSchemaForm.Unqualified, IsNullable:=True)> _
    Public Property Time_Unit() As System.Nullable(Of Time_Unit)()
        Get
            Return Me.time_UnitField
        End Get
        Set(ByVal value As System.Nullable(Of Time_Unit)())
            Me.time_UnitField = value
        End Set
    End Property
End Class

End Namespace
