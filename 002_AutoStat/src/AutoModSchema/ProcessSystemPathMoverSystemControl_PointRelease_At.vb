' Holds the release setting of a single control point, with the same three child elements as the
' control point type's release rule: Distance, Value and Time. The layout matches
' ProcessSystemPathMoverSystemControlPointTypeRelease_At, but Value uses its own type. An instance
' of one class therefore cannot be assigned to the other, and values must be copied member by
' member. Nothing here ties the three members together; any mix may be set.
Option Explicit On
Option Strict On

Imports System

Imports System.Xml.Serialization


Namespace AutoModSchema
<Serializable(),  _
 System.Diagnostics.DebuggerStepThrough(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class ProcessSystemPathMoverSystemControl_PointRelease_At
    Inherits ASEntity
    
    Private distanceField As Distance
    
    Private valueField As ProcessSystemPathMoverSystemControl_PointRelease_AtValue
    
    Private valueFieldSpecified As Boolean
    
    Private timeField As Time
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Distance() As Distance
        Get
            Return Me.distanceField
        End Get
        Set
            Me.distanceField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Value() As ProcessSystemPathMoverSystemControl_PointRelease_AtValue
        Get
            Return Me.valueField
        End Get
        Set
            Me.valueField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Value is written only while this flag is True, and reading a Value element sets it True.
    ''' Assigning Value without setting this flag drops it on save.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ValueSpecified() As Boolean
        Get
            Return Me.valueFieldSpecified
        End Get
        Set
            Me.valueFieldSpecified = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Time() As Time
        Get
            Return Me.timeField
        End Get
        Set
            Me.timeField = value
        End Set
    End Property
End Class
End Namespace
