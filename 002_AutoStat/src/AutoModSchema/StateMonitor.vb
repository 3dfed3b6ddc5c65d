' Describes a state monitor whose only element of its own is a nested StateSet.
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
Public Class StateMonitor
    Inherits ASEntity

    Private stateSetField As StateSet

    ''' <summary>
    ''' Nothing writes no StateSet element; otherwise the set's nonfactor and State elements are
    ''' written inside it.
    ''' </summary>
    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property StateSet() As StateSet
        Get
            Return Me.stateSetField
        End Get
        Set(ByVal value As StateSet)
            Me.stateSetField = value
        End Set
    End Property
End Class
End Namespace
