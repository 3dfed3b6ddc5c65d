' Groups the parts of a path-mover system into one XML element: a single attributes block plus
' repeated paths, path types, control points, transfers, vehicles and segments. Each array
' property maps to a run of sibling elements with no wrapper. A Nothing array writes nothing, and
' each item is serialized through its own class.
Option Strict Off

Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports AutoStat.AutoModSchema

Namespace AutoModSchema
''' <summary>
''' Marked as an anonymous schema type, so the type has no name of its own in the schema and is
''' reached only through its parent element.
''' </summary>
<Serializable(),  _
 DesignerCategoryAttribute("code"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
System.Diagnostics.DebuggerStepThroughAttribute(),  _
 XmlTypeAttribute(AnonymousType:=True)>  _
Public Class ProcessSystemPathMoverSystem
    Inherits ASEntity

    ''' <summary>
    ''' One nested element. When this field is Nothing, no PathMoverSystemAttributes element is
    ''' written.
    ''' </summary>
    Private pathMoverSystemAttributesField As ProcessSystemPathMoverSystemPathMoverSystemAttributes

    ''' <summary>
    ''' An unwrapped array: three paths are written as three consecutive Path elements directly
    ''' under this element.
    ''' </summary>
    Private pathField() As ProcessSystemPathMoverSystemPath

    Private pathTypeField() As ProcessSystemPathMoverSystemPathType

    Private control_PointField() As ProcessSystemPathMoverSystemControl_Point

    Private controlPointTypeField() As ProcessSystemPathMoverSystemControlPointType

    ''' <summary>
    ''' The element name _Transfer is given explicitly and matches the property name, leading
    ''' underscore included.
    ''' </summary>
    Private _TransferField() As ProcessSystemPathMoverSystem_Transfer

    Private vehicleField() As ProcessSystemPathMoverSystemVehicle

    ''' <summary>
    ''' Its attribute names the element but leaves out the Unqualified form that the sibling members
    ''' set, so the serializer applies its default form to Segment elements.
    ''' </summary>
    Private segmentField() As Segment

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property PathMoverSystemAttributes() As ProcessSystemPathMoverSystemPathMoverSystemAttributes
        Get
            Return Me.pathMoverSystemAttributesField
        End Get
        Set(ByVal value As ProcessSystemPathMoverSystemPathMoverSystemAttributes)
            Me.pathMoverSystemAttributesField = Value
        End Set
    End Property

    <XmlElementAttribute("Path", Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Path() As ProcessSystemPathMoverSystemPath()
        Get
            Return Me.pathField
        End Get
        Set(ByVal value As ProcessSystemPathMoverSystemPath())
            Me.pathField = Value
        End Set
    End Property

    <XmlElementAttribute("PathType", Form:=XmlSchemaForm.Unqualified)>  _
    Public Property PathType() As ProcessSystemPathMoverSystemPathType()
        Get
            Return Me.pathTypeField
        End Get
        Set(ByVal value As ProcessSystemPathMoverSystemPathType())
            Me.pathTypeField = Value
        End Set
    End Property

    <XmlElementAttribute("Control_Point", Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Control_Point() As ProcessSystemPathMoverSystemControl_Point()
        Get
            Return Me.control_PointField
        End Get
        Set(ByVal value As ProcessSystemPathMoverSystemControl_Point())
            Me.control_PointField = Value
        End Set
    End Property

    <XmlElementAttribute("ControlPointType", Form:=XmlSchemaForm.Unqualified)>  _
    Public Property ControlPointType() As ProcessSystemPathMoverSystemControlPointType()
        Get
            Return Me.controlPointTypeField
        End Get
        Set(ByVal value As ProcessSystemPathMoverSystemControlPointType())
            Me.controlPointTypeField = Value
        End Set
    End Property

    <XmlElementAttribute("_Transfer", Form:=XmlSchemaForm.Unqualified)>  _
    Public Property _Transfer() As ProcessSystemPathMoverSystem_Transfer()
        Get
            Return Me._TransferField
        End Get
        Set(ByVal value As ProcessSystemPathMoverSystem_Transfer())
            Me._TransferField = Value
        End Set
    End Property

    <XmlElementAttribute("Vehicle", Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Vehicle() As ProcessSystemPathMoverSystemVehicle()
        Get
            Return Me.vehicleField
        End Get
        Set(ByVal value As ProcessSystemPathMoverSystemVehicle())
            Me.vehicleField = Value
        End Set
    End Property

    <XmlElementAttribute("Segment")>  _
    Public Property Segment() As Segment()
        Get
            Return Me.segmentField
        End Get
        Set(ByVal value As Segment())
            Me.segmentField = Value
        End Set
    End Property
End Class

End Namespace
