' Describes a queue with a free-text nonfactor element and a default capacity, on top of
' ASEntity's content.
Option Strict Off

Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports AutoStat.AutoModSchema

Namespace AutoModSchema
<Serializable(),  _
 DesignerCategoryAttribute("code"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class Queue
    Inherits ASEntity

    Private nonfactorField As String

    Private default_CapacityField As String

    ''' <summary>
    ''' The element name is taken from this property name exactly, lowercase nonfactor, so a rename
    ''' changes the XML.
    ''' </summary>
    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property nonfactor() As String
        Get
            Return Me.nonfactorField
        End Get
        Set(ByVal value As String)
            Me.nonfactorField = Value
        End Set
    End Property

    ''' <summary>
    ''' positiveInteger, so "1" is the smallest valid value and "0" is outside the schema. Nothing
    ''' writes no element.
    ''' </summary>
    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, DataType:="positiveInteger"), _
    Infinite()> Public Property Default_Capacity() As String
        Get
            Return Me.default_CapacityField
        End Get
        Set(ByVal value As String)
            Me.default_CapacityField = Value
        End Set
    End Property
End Class
End Namespace
