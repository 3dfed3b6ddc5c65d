' Holds a station type's release rule, load alignment and capacity as an XML element that can be a
' document root in the empty namespace. XmlSerializer maps each property to a child element named
' after it. Align_Load_ is written only when Align_Load_Specified is True.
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
Public Class StationType
    Inherits ASEntity
    
    Private releaseWhen_Field As ReleaseWhen_
    
    Private align_Load_Field As Align_Load1
    
    Private align_Load_FieldSpecified As Boolean
    
    Private capacityField As String
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property ReleaseWhen_() As ReleaseWhen_
        Get
            Return Me.releaseWhen_Field
        End Get
        Set
            Me.releaseWhen_Field = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Align_Load_() As Align_Load1
        Get
            Return Me.align_Load_Field
        End Get
        Set
            Me.align_Load_Field = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlSerializer sets this to True when Align_Load_ is read; a value assigned without setting
    ''' this flag is not saved.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property Align_Load_Specified() As Boolean
        Get
            Return Me.align_Load_FieldSpecified
        End Get
        Set
            Me.align_Load_FieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' Capacity is kept as text for a nonNegativeInteger element and carries no Infinite attribute,
    ''' unlike Station.Capacity. Any check on its range has to come from the caller.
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
End Class
End Namespace
