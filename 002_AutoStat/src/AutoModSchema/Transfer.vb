' Describes a conveyor transfer: its style, how its move time and speed are chosen, and the times,
' velocity and induction space that go with them. All of these are child elements of one XML
' element that can be a document root. Three settings, Transfer_Style, TransferMoveTime_ and
' TransferSpeed_, each come with a Specified flag that XmlSerializer reads and writes in step with
' the value. The remaining members have no such flag. Nothing in this class checks that the chosen
' style or speed setting agrees with which times or velocity are filled in.
Option Explicit On
Option Strict On

Imports System

Imports System.Xml.Serialization


Namespace AutoModSchema
<Serializable(),  _
 System.Diagnostics.DebuggerStepThrough(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
 System.Xml.Serialization.XmlRootAttribute(Namespace:="", IsNullable:=false)>  _
Public Class Transfer
    Inherits ASEntity
    
    ''' <summary>
    ''' Each of the three flagged settings is stored as a value plus a Boolean, because the value
    ''' alone cannot show whether the element was present.
    ''' </summary>
    Private transfer_StyleField As Transfer_Style
    
    Private transfer_StyleFieldSpecified As Boolean
    
    Private transferMoveTime_Field As TransferMoveTime_
    
    Private transferMoveTime_FieldSpecified As Boolean
    
    Private transferSpeed_Field As Transfer_Speed
    
    Private transferSpeed_FieldSpecified As Boolean
    
    Private transferTime_Field As Time
    
    Private transferVelocity_Field As Velocity
    
    Private finishTime_Field As Time
    
    Private startTime_Field As Time
    
    Private inductionSpace_Field As Distance
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Transfer_Style() As Transfer_Style
        Get
            Return Me.transfer_StyleField
        End Get
        Set
            Me.transfer_StyleField = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlSerializer writes Transfer_Style only while this is True and sets it to True on reading
    ''' the element; XmlIgnore keeps the flag out of the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property Transfer_StyleSpecified() As Boolean
        Get
            Return Me.transfer_StyleFieldSpecified
        End Get
        Set
            Me.transfer_StyleFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' The TransferMoveTime_ element name keeps its trailing underscore from the property name. A
    ''' value set here without setting TransferMoveTime_Specified is not saved.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property TransferMoveTime_() As TransferMoveTime_
        Get
            Return Me.transferMoveTime_Field
        End Get
        Set
            Me.transferMoveTime_Field = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same rule as Transfer_StyleSpecified, applied to TransferMoveTime_.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property TransferMoveTime_Specified() As Boolean
        Get
            Return Me.transferMoveTime_FieldSpecified
        End Get
        Set
            Me.transferMoveTime_FieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' The property name TransferSpeed_ differs from its type name, Transfer_Speed; the element is
    ''' named after the property, not the type.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property TransferSpeed_() As Transfer_Speed
        Get
            Return Me.transferSpeed_Field
        End Get
        Set
            Me.transferSpeed_Field = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same rule as Transfer_StyleSpecified, applied to TransferSpeed_.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property TransferSpeed_Specified() As Boolean
        Get
            Return Me.transferSpeed_FieldSpecified
        End Get
        Set
            Me.transferSpeed_FieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' TransferTime_, FinishTime_ and StartTime_ all use the Time type with no Specified flags, so
    ''' in the XML they are told apart only by element name.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property TransferTime_() As Time
        Get
            Return Me.transferTime_Field
        End Get
        Set
            Me.transferTime_Field = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property TransferVelocity_() As Velocity
        Get
            Return Me.transferVelocity_Field
        End Get
        Set
            Me.transferVelocity_Field = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property FinishTime_() As Time
        Get
            Return Me.finishTime_Field
        End Get
        Set
            Me.finishTime_Field = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property StartTime_() As Time
        Get
            Return Me.startTime_Field
        End Get
        Set
            Me.startTime_Field = value
        End Set
    End Property
    
    ''' <summary>
    ''' The only member here without an XmlElement attribute; XmlSerializer still writes it as an
    ''' element named InductionSpace_.
    ''' </summary>
    Public Property InductionSpace_() As Distance
        Get
            Return Me.inductionSpace_Field
        End Get
        Set
            Me.inductionSpace_Field = value
        End Set
    End Property
End Class
End Namespace
