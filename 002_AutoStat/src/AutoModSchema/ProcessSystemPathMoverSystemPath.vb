' Describes one path in a path-mover system: a travel setting with its Specified flag and an
' optional speed limit held as a nested Velocity element.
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
Public Class ProcessSystemPathMoverSystemPath
    Inherits ASEntity

    Private travelField As Travel

    ''' <summary>
    ''' Travel is written only while this is True, and it is set True on read when a Travel element
    ''' is present.
    ''' </summary>
    Private travelFieldSpecified As Boolean

    ''' <summary>
    ''' A reference to a Velocity object. Nothing writes no Speed_Limit element; otherwise
    ''' Velocity's own members and flags decide its content.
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
