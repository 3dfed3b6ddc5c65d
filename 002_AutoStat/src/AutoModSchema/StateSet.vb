' Holds a named list of states: a nonfactor text element and any number of State strings.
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
Public Class StateSet
    Inherits ASEntity

    Private nonfactorField As String

    Private stateField() As String

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property nonfactor() As String
        Get
            Return Me.nonfactorField
        End Get
        Set(ByVal value As String)
            Me.nonfactorField = value
        End Set
    End Property

    ''' <summary>
    ''' Each string becomes a State element with no wrapper. For example, three strings give three
    ''' State elements, and a Nothing or empty array gives none.
    ''' </summary>
    <XmlElementAttribute("State", Form:=XmlSchemaForm.Unqualified)>  _
    Public Property State() As String()
        Get
            Return Me.stateField
        End Get
        Set(ByVal value As String())
            Me.stateField = value
        End Set
    End Property
End Class

End Namespace
