Option Explicit On
Option Strict On

Imports System

Imports System.Xml.Serialization


Namespace AutoModSchema
''' <summary>
''' Default motion settings for the vehicles of a path-mover system. Forward, reverse and crab
''' speeds are kept as separate elements.
''' </summary>
<Serializable(),  _
 System.Diagnostics.DebuggerStepThrough(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class ProcessSystemPathMoverSystemVehicle
    Inherits ASEntity
    
    ''' <summary>
    ''' Kept as text marked nonNegativeInteger. Nothing here parses or range-checks it.
    ''' </summary>
    Private numberField As String
    
    ''' <summary>
    ''' Def_Accel and Def_Decel share the Acceleration type, so only the element name tells them
    ''' apart in the XML, and the compiler will not catch one being assigned to the other.
    ''' </summary>
    Private def_AccelField As Acceleration
    
    ''' <summary>
    ''' Nothing here checks Def_Decel against Def_Accel, or the velocities against each other. Any
    ''' rule between them has to be kept by the code that fills these values.
    ''' </summary>
    Private def_DecelField As Acceleration
    
    ''' <summary>
    ''' Rotation has its own RotationVelocity type, separate from the Velocity type used by the
    ''' seven linear speed fields below.
    ''' </summary>
    Private def_RotationField As RotationVelocity
    
    Private def_Stop_DisField As Distance
    
    Private def_Brake_DisField As Distance
    
    ''' <summary>
    ''' Each direction has three independent speeds: plain, curve and spur. None is derived from
    ''' another, so setting Def_Forward_Vel leaves the curve and spur values unchanged.
    ''' </summary>
    Private def_Forward_VelField As Velocity
    
    Private def_Forward_CurveField As Velocity
    
    Private def_Forward_SpurField As Velocity
    
    ''' <summary>
    ''' The reverse speeds mirror the forward trio in a separate set of fields, and nothing copies
    ''' forward values into them.
    ''' </summary>
    Private def_Reverse_VelField As Velocity
    
    Private def_Reverse_CurveField As Velocity
    
    Private def_Reverse_SpurField As Velocity
    
    ''' <summary>
    ''' Crab motion has only this one speed, with no curve or spur counterpart.
    ''' </summary>
    Private def_Crab_VelField As Velocity
    
    ''' <summary>
    ''' Element names match the property names exactly, so renaming a property changes the XML it
    ''' reads and writes.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="nonNegativeInteger")>  _
    Public Property Number() As String
        Get
            ' Returns the stored text, so callers comparing vehicle counts must parse it first:
            ' compared as strings, "12" sorts before "9" because "1" precedes "9".
            Return Me.numberField
        End Get
        Set
            ' The nonNegativeInteger DataType applies to the XML mapping, not to this setter,
            ' which accepts any string.
            Me.numberField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Def_Accel() As Acceleration
        Get
            Return Me.def_AccelField
        End Get
        Set
            ' Stores the value as given; no sign or magnitude check is made.
            Me.def_AccelField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Def_Decel() As Acceleration
        Get
            Return Me.def_DecelField
        End Get
        Set
            Me.def_DecelField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Def_Rotation() As RotationVelocity
        Get
            ' Returns the stored rotation value, or the field's default if neither the XML nor a
            ' caller set it.
            Return Me.def_RotationField
        End Get
        Set
            Me.def_RotationField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Stop and brake distances are stored independently, and no ordering between them is checked.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Def_Stop_Dis() As Distance
        Get
            Return Me.def_Stop_DisField
        End Get
        Set
            Me.def_Stop_DisField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Def_Brake_Dis() As Distance
        Get
            ' Brake distance is read independently of Def_Decel, and nothing here computes one
            ' from the other.
            Return Me.def_Brake_DisField
        End Get
        Set
            Me.def_Brake_DisField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Def_Forward_Vel() As Velocity
        Get
            ' Returns the forward speed exactly as stored; no unit conversion happens in this
            ' class.
            Return Me.def_Forward_VelField
        End Get
        Set
            Me.def_Forward_VelField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Def_Forward_Curve() As Velocity
        Get
            ' Curve speed is its own element, so a missing Def_Forward_Curve element leaves this
            ' field at its default rather than falling back to Def_Forward_Vel.
            Return Me.def_Forward_CurveField
        End Get
        Set
            Me.def_Forward_CurveField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Def_Forward_Spur() As Velocity
        Get
            Return Me.def_Forward_SpurField
        End Get
        Set
            Me.def_Forward_SpurField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Def_Reverse_Vel() As Velocity
        Get
            Return Me.def_Reverse_VelField
        End Get
        Set
            ' Stores the reverse speed with no check against Def_Forward_Vel.
            Me.def_Reverse_VelField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Def_Reverse_Curve() As Velocity
        Get
            Return Me.def_Reverse_CurveField
        End Get
        Set
            Me.def_Reverse_CurveField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Def_Reverse_Spur() As Velocity
        Get
            ' The reverse spur speed is returned as stored, independent of Def_Forward_Spur.
            Return Me.def_Reverse_SpurField
        End Get
        Set
            Me.def_Reverse_SpurField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Def_Crab_Vel() As Velocity
        Get
            Return Me.def_Crab_VelField
        End Get
        Set
            ' Like every other setter here it only stores the value, so any validation has to
            ' happen before or after serialization.
            Me.def_Crab_VelField = value
        End Set
    End Property
End Class
End Namespace
