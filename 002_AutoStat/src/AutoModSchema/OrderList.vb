' Describes an ordering rule with a sort key, a first-position setting and a tie-break choice,
' each serialized as an unqualified element. Each of these three members has a Specified flag that
' controls whether it is written and reports whether it was read, so setting only the value leaves
' the element out.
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
Public Class OrderList
    Inherits ASEntity

  
    Private sortByField As Sort_By

    ''' <summary>
    ''' Guards SortBy. False omits the SortBy element on write, whatever sortByField holds, and
    ''' reading a SortBy element sets it True.
    ''' </summary>
    Private sortByFieldSpecified As Boolean

    Private is_FirstField As Is_First

    ''' <summary>
    ''' Guards Is_First in the same way. Both the field and the flag must be set for the element to
    ''' be written.
    ''' </summary>
    Private is_FirstFieldSpecified As Boolean

    Private tie_BreakField As Tie_Break

    ''' <summary>
    ''' Guards Tie_Break. Until it is True, the tie-break element is neither written nor reported as
    ''' present.
    ''' </summary>
    Private tie_BreakFieldSpecified As Boolean

   

    ''' <summary>
    ''' The element name is taken from the property name, so renaming this property changes the XML
    ''' it reads and writes.
    ''' </summary>
    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property SortBy() As Sort_By
        Get
            Return Me.sortByField
        End Get
        Set(ByVal value As Sort_By)
            Me.sortByField = Value
        End Set
    End Property

    <XmlIgnoreAttribute()>  _
    Public Property SortBySpecified() As Boolean
        Get
            Return Me.sortByFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.sortByFieldSpecified = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Is_First() As Is_First
        Get
            Return Me.is_FirstField
        End Get
        Set(ByVal value As Is_First)
            Me.is_FirstField = Value
        End Set
    End Property

    <XmlIgnoreAttribute()>  _
    Public Property Is_FirstSpecified() As Boolean
        Get
            Return Me.is_FirstFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.is_FirstFieldSpecified = Value
        End Set
    End Property


    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Tie_Break() As Tie_Break
        Get
            Return Me.tie_BreakField
        End Get
        Set(ByVal value As Tie_Break)
            Me.tie_BreakField = Value
        End Set
    End Property

    <XmlIgnoreAttribute()>  _
    Public Property Tie_BreakSpecified() As Boolean
        Get
            Return Me.tie_BreakFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.tie_BreakFieldSpecified = Value
        End Set
    End Property

   
End Class
End Namespace
