' Holds one optional setting, Alternate_Type, for a path-mover transfer; XmlSerializer writes it
' only when Alternate_TypeSpecified is True.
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
Public Class ProcessSystemPathMoverSystem_Transfer
    Inherits ASEntity
    
    Private alternate_TypeField As ProcessSystemPathMoverSystem_TransferAlternate_Type
    
    Private alternate_TypeFieldSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Alternate_Type() As ProcessSystemPathMoverSystem_TransferAlternate_Type
        Get
            Return Me.alternate_TypeField
        End Get
        Set
            Me.alternate_TypeField = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlSerializer sets this to True when an Alternate_Type element is read. Code that assigns
    ''' Alternate_Type must set it too; otherwise the object serializes with no Alternate_Type
    ''' child.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property Alternate_TypeSpecified() As Boolean
        Get
            Return Me.alternate_TypeFieldSpecified
        End Get
        Set
            Me.alternate_TypeFieldSpecified = value
        End Set
    End Property
End Class
End Namespace
