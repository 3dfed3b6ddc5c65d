' Describes a process entity that adds a single default traffic limit element to ASEntity's
' content.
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
Public Class Process
    Inherits ASEntity


    Private default_Traffic_LimitField As String

    ''' <summary>
    ''' A String because the schema type is positiveInteger: "1" or "40" fit, "0" does not. A
    ''' Nothing value writes no element.
    ''' </summary>
    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, DataType:="positiveInteger"), _
    Infinite()> Public Property Default_Traffic_Limit() As String
        Get
            Return Me.default_Traffic_LimitField
        End Get
        Set(ByVal value As String)
            Me.default_Traffic_LimitField = Value
        End Set
    End Property
End Class

End Namespace
