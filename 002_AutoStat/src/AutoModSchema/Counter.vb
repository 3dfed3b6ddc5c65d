' Describes a counter entity that adds one element, its default capacity, to what ASEntity
' supplies.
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
Public Class Counter
    Inherits ASEntity

    Private default_CapacityField As String

    ''' <summary>
    ''' positiveInteger excludes zero: "1" is valid but "0" is not, unlike Block's
    ''' nonNegativeInteger capacity.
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
