' Describes a kind of path-mover control point: its capacity, a parking figure and a nested
' release rule. All three are child elements that XmlSerializer reads and writes through the
' properties.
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
Public Class ProcessSystemPathMoverSystemControlPointType
    Inherits ASEntity
    
    Private capacityField As String
    
    Private parking_EnrouteField As String
    
    Private release_AtField As ProcessSystemPathMoverSystemControlPointTypeRelease_At
    
    ''' <summary>
    ''' Held as a String because of the nonNegativeInteger data type, so callers must parse it.
    ''' Nothing here checks that it is a whole number of zero or more; the same holds for
    ''' Parking_Enroute.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="nonNegativeInteger")>  _
    Public Property Capacity() As String
        Get
            Return Me.capacityField
        End Get
        Set
            Me.capacityField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="nonNegativeInteger")>  _
    Public Property Parking_Enroute() As String
        Get
            Return Me.parking_EnrouteField
        End Get
        Set
            Me.parking_EnrouteField = value
        End Set
    End Property
    
    ''' <summary>
    ''' A nested element whose own Distance, Value and Time children are laid out by
    ''' ProcessSystemPathMoverSystemControlPointTypeRelease_At.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Release_At() As ProcessSystemPathMoverSystemControlPointTypeRelease_At
        Get
            Return Me.release_AtField
        End Get
        Set
            Me.release_AtField = value
        End Set
    End Property
End Class
End Namespace
