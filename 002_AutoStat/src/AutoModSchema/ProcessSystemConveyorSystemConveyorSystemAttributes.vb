Option Explicit On
Option Strict On

Imports System

Imports System.Xml.Serialization


Namespace AutoModSchema
''' <summary>
''' Unlike PhotoeyeType this class has no XmlRoot attribute, so it supplies no root element name or
''' namespace of its own and is mapped as an anonymous type.
''' </summary>
<Serializable(),  _
 System.Diagnostics.DebuggerStepThrough(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class ProcessSystemConveyorSystemConveyorSystemAttributes
    Inherits ASEntity
    
    ''' <summary>
    ''' One conveyor-wide value held in the single ConveyorSystemAttributes element, not repeated on
    ''' each section or transfer.
    ''' </summary>
    Private alternate_Time_OutField As Time
    
    ''' <summary>
    ''' The element name is Alternate_Time_Out with its underscores kept, in no namespace.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Alternate_Time_Out() As Time
        Get
            Return Me.alternate_Time_OutField
        End Get
        Set
            ' Accepts any Time without validation.
            Me.alternate_Time_OutField = value
        End Set
    End Property
End Class
End Namespace
