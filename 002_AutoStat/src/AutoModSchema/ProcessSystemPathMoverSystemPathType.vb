' Describes a path type with the same shape as a path: a flagged travel setting and an optional
' Velocity speed limit. Its instances are stored separately under the parent's PathType elements.
Option Strict Off

Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports AutoStat.AutoModSchema

Namespace AutoModSchema

<Serializable(),  _
 DesignerCategoryAttribute("code"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
System.Diagnostics.DebuggerStepThroughAttribute(),  _
 XmlTypeAttribute(AnonymousType:=True)>  _
Public Class ProcessSystemPathMoverSystemPathType
    Inherits ASEntity

    Private travelField As Travel

    ''' <summary>
    ''' Must be True for Travel to be written, and it becomes True when a Travel element is read.
    ''' </summary>
    Private travelFieldSpecified As Boolean

    ''' <summary>
    ''' Nothing writes no Speed_Limit element. A Velocity writes only the members whose flags are
    ''' set.
    ''' </summary>
    Private speed_LimitField As Velocity

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Travel() As Travel
        Get
            Return Me.travelField
        End Get
        Set(ByVal value As Travel)
            Me.travelField = Value
        End Set
    End Property

    <XmlIgnoreAttribute()>  _
    Public Property TravelSpecified() As Boolean
        Get
            Return Me.travelFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.travelFieldSpecified = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Speed_Limit() As Velocity
        Get
            Return Me.speed_LimitField
        End Get
        Set(ByVal value As Velocity)
            Me.speed_LimitField = Value
        End Set
    End Property

  
   
End Class

End Namespace
