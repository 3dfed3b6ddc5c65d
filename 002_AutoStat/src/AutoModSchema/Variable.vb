' Describes a variable as two text elements, a type and an initial value, each left out when
' Nothing.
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
Public Class Variable
    Inherits ASEntity

    ''' <summary>
    ''' Kept as free text. Nothing here parses or checks it against a list of type names.
    ''' </summary>
    Private typeField As String

    Private initial_ValueField As String

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Type() As String
        Get
            Return Me.typeField
        End Get
        Set(ByVal value As String)
            Me.typeField = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as a string whatever the declared type is, so a numeric initial value round-trips as
    ''' its text.
    ''' </summary>
    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Initial_Value() As String
        Get
            Return Me.initial_ValueField
        End Get
        Set(ByVal value As String)
            Me.initial_ValueField = value
        End Set
    End Property
End Class

End Namespace
