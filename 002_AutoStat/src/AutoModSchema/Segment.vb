' Holds a segment's capacity and its set-down and pick-up times as an XML element that can also
' stand as a document root in the empty namespace.
Option Explicit On
Option Strict On

Imports System

Imports System.Xml.Serialization


Namespace AutoModSchema
<Serializable(),  _
 System.Diagnostics.DebuggerStepThrough(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
 System.Xml.Serialization.XmlRootAttribute(Namespace:="", IsNullable:=false)>  _
Public Class Segment
    Inherits ASEntity
    
    Private capacityField As String
    
    Private set_Down_TimeField As Time
    
    Private pick_Up_TimeField As Time
    
    ''' <summary>
    ''' Capacity is text because of the nonNegativeInteger data type; parse it before doing
    ''' arithmetic, as nothing here checks its range.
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
    
    ''' <summary>
    ''' This property has no XmlElement attribute, so XmlSerializer uses the property name,
    ''' Set_Down_Time, as the element name; Pick_Up_Time works the same way.
    ''' </summary>
    Public Property Set_Down_Time() As Time
        Get
            Return Me.set_Down_TimeField
        End Get
        Set
            Me.set_Down_TimeField = value
        End Set
    End Property
    
    Public Property Pick_Up_Time() As Time
        Get
            Return Me.pick_Up_TimeField
        End Get
        Set
            Me.pick_Up_TimeField = value
        End Set
    End Property
End Class
End Namespace
