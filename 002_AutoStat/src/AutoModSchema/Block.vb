' Describes a block entity whose only element of its own is its default capacity; everything else
' comes from ASEntity.
Option Strict Off

Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports AutoStat.AutoModSchema

Namespace AutoModSchema
<Serializable(), _
 DesignerCategoryAttribute("code"), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class Block
    Inherits ASEntity


    Private default_CapacityField As String

    ''' <summary>
    ''' Typed as String because the schema type is nonNegativeInteger: "0" and "12" are valid, "-1"
    ''' is not. A Nothing value writes no element.
    ''' </summary>
    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified, DataType:="nonNegativeInteger"), _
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
