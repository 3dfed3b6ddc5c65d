' Describes one control point of a path-mover system: its capacity, an en-route parking count and
' a release setting. The two counts are carried as schema integer strings.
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
Public Class ProcessSystemPathMoverSystemControl_Point
    Inherits ASEntity

    ''' <summary>
    ''' nonNegativeInteger, so "0" is allowed. A Nothing value writes no Capacity element.
    ''' </summary>
    Private capacityField As String

    ''' <summary>
    ''' Uses the same nonNegativeInteger rules as Capacity. For example, "0" and "3" are valid and
    ''' "-2" is not.
    ''' </summary>
    Private parking_EnrouteField As String

    Private release_AtField As ProcessSystemPathMoverSystemControl_PointRelease_At


    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, DataType:="nonNegativeInteger"), _
    Infinite()> Public Property Capacity() As String
        Get
            Return Me.capacityField
        End Get
        Set(ByVal value As String)
            Me.capacityField = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, DataType:="nonNegativeInteger"), _
    Infinite()> Public Property Parking_Enroute() As String
        Get
            Return Me.parking_EnrouteField
        End Get
        Set(ByVal value As String)
            Me.parking_EnrouteField = Value
        End Set
    End Property

    ''' <summary>
    ''' Has no companion Specified flag, so whether Release_At is written depends only on the
    ''' serializer's handling of the value itself.
    ''' </summary>
    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Release_At() As ProcessSystemPathMoverSystemControl_PointRelease_At
        Get
            Return Me.release_AtField
        End Get
        Set(ByVal value As ProcessSystemPathMoverSystemControl_PointRelease_At)
            Me.release_AtField = value
        End Set
    End Property


   
End Class
End Namespace
