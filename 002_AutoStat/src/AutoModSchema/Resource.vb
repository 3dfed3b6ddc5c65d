' Describes a resource with a default capacity, a default time held as a Distribution element and
' a nested StateSet. Each nested object is written only when it is not Nothing.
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
Public Class Resource
    Inherits ASEntity


    Private default_CapacityField As String

    Private default_TimeField As Distribution

    Private stateSetField As StateSet

    ''' <summary>
    ''' nonNegativeInteger, so unlike Queue's capacity, "0" is within the schema.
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

    ''' <summary>
    ''' A nested Distribution object. A Nothing value writes no Default_Time element.
    ''' </summary>
    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)> _
    Public Property Default_Time() As Distribution
        Get
            Return Me.default_TimeField
        End Get
        Set(ByVal value As Distribution)
            Me.default_TimeField = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds a StateSet whose State list is written as repeated State elements inside this one.
    ''' </summary>
    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property StateSet() As StateSet
        Get
            Return Me.stateSetField
        End Get
        Set(ByVal value As StateSet)
            Me.stateSetField = Value
        End Set
    End Property
End Class
End Namespace
