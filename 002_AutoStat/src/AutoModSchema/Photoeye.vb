' Holds a photoeye's two timeout settings as one XML element on top of its ASEntity base.
' XmlSerializer reads and writes the element through the public properties. The XmlRoot setting
' lets a Photoeye stand as a document's root element in the empty namespace.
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
Public Class Photoeye
    Inherits ASEntity
    
    Private blockTimeoutField As Time
    
    Private clearTimeoutField As Time
    
    ''' <summary>
    ''' The element name comes from the property name, so renaming BlockTimeout or ClearTimeout
    ''' renames the XML element and existing files stop binding to it.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property BlockTimeout() As Time
        Get
            Return Me.blockTimeoutField
        End Get
        Set
            Me.blockTimeoutField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property ClearTimeout() As Time
        Get
            Return Me.clearTimeoutField
        End Get
        Set
            Me.clearTimeoutField = value
        End Set
    End Property
End Class
End Namespace
