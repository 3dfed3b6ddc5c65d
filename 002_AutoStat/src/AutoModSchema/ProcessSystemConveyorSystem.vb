' Gathers one conveyor system's settings and all its parts into a single XML element: an
' attributes block, plus repeated child elements for photoeyes, sections, stations, transfers and
' motors, each alongside its type definitions. XmlSerializer fills the arrays while reading and
' walks them while writing, so the shape of the XML follows these properties directly. Instance
' lists (Photoeye, Section, Station, Transfer, Motor) and type lists (PhotoeyeType, SectionType,
' StationType, TransferType, MotorType) are kept in separate arrays, with nothing in this class
' linking an instance to its type.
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
Public Class ProcessSystemConveyorSystem
    Inherits ASEntity
    
    ''' <summary>
    ''' A single child element rather than a list, written under the name ConveyorSystemAttributes.
    ''' </summary>
    Private conveyorSystemAttributesField As ProcessSystemConveyorSystemConveyorSystemAttributes
    
    ''' <summary>
    ''' The arrays here are plain references: each getter hands out the stored array itself, so
    ''' changes made through a returned array show up in this object, and a setter stores the
    ''' caller's array rather than a copy.
    ''' </summary>
    Private photoeyeField() As Photoeye
    
    Private photoeyeTypeField() As PhotoeyeType
    
    Private sectionField() As ProcessSystemConveyorSystemSection
    
    Private sectionTypeField() As ProcessSystemConveyorSystemSectionType
    
    Private stationTypeField() As StationType
    
    Private stationField() As Station
    
    Private transferField() As Transfer
    
    Private transferTypeField() As TransferType
    
    Private motorField() As Motor
    
    Private motorTypeField() As MotorType
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property ConveyorSystemAttributes() As ProcessSystemConveyorSystemConveyorSystemAttributes
        Get
            Return Me.conveyorSystemAttributesField
        End Get
        Set
            Me.conveyorSystemAttributesField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Each item becomes its own Photoeye element directly under this one, with no wrapping list
    ''' element; a Nothing array writes no Photoeye elements at all.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Photoeye")>  _
    Public Property Photoeye() As Photoeye()
        Get
            Return Me.photoeyeField
        End Get
        Set
            Me.photoeyeField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("PhotoeyeType")>  _
    Public Property PhotoeyeType() As PhotoeyeType()
        Get
            Return Me.photoeyeTypeField
        End Get
        Set
            Me.photoeyeTypeField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Section and SectionType carry an explicit unqualified form, unlike the other lists here, and
    ''' use the nested ProcessSystemConveyorSystemSection classes rather than shared top-level
    ''' types.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Section", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Section() As ProcessSystemConveyorSystemSection()
        Get
            Return Me.sectionField
        End Get
        Set
            Me.sectionField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("SectionType", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property SectionType() As ProcessSystemConveyorSystemSectionType()
        Get
            Return Me.sectionTypeField
        End Get
        Set
            Me.sectionTypeField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("StationType")>  _
    Public Property StationType() As StationType()
        Get
            Return Me.stationTypeField
        End Get
        Set
            Me.stationTypeField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Station items are written as repeated Station elements; each one holds the same members as a
    ''' StationType entry but must be matched to it by the caller.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Station")>  _
    Public Property Station() As Station()
        Get
            Return Me.stationField
        End Get
        Set
            Me.stationField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("Transfer")>  _
    Public Property Transfer() As Transfer()
        Get
            Return Me.transferField
        End Get
        Set
            Me.transferField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("TransferType")>  _
    Public Property TransferType() As TransferType()
        Get
            Return Me.transferTypeField
        End Get
        Set
            Me.transferTypeField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("Motor")>  _
    Public Property Motor() As Motor()
        Get
            Return Me.motorField
        End Get
        Set
            Me.motorField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("MotorType")>  _
    Public Property MotorType() As MotorType()
        Get
            Return Me.motorTypeField
        End Get
        Set
            Me.motorTypeField = value
        End Set
    End Property
End Class
End Namespace
