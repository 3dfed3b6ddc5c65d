' Holds system-wide settings for a path mover: four speed limits by path kind, an alternate
' time-out and three blocking and claiming behaviours. Velocity and Time members are nested
' objects that are left out when Nothing. The three behaviour members each pair with a Specified
' flag. The serializer writes a behaviour only when its flag is True and sets the flag when it
' reads one.
Option Strict Off

Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports AutoStat.AutoModSchema

Namespace AutoModSchema
<Serializable(),  _
 DesignerCategoryAttribute("code"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
System.Diagnostics.DebuggerStepThroughAttribute(),  _
 XmlTypeAttribute(AnonymousType:=True)>  _
Public Class ProcessSystemPathMoverSystemPathMoverSystemAttributes
    Inherits ASEntity

    ''' <summary>
    ''' This and the other three speed-limit fields share the Velocity type but are written under
    ''' separate element names, one per path kind.
    ''' </summary>
    Private normal_Path_Speed_LimitField As Velocity

    Private curve_Path_Speed_LimitField As Velocity

    Private spur_Path_Speed_LimitField As Velocity

    Private crab_Path_Speed_LimitField As Velocity

    ''' <summary>
    ''' A nested Time element. Its own Value, Multiplier and Time_Unit flags decide which of its
    ''' children appear.
    ''' </summary>
    Private alternate_Time_OutField As Time

    Private claim_BlockField As Claim_Block_Int

    ''' <summary>
    ''' Must be set True together with Claim_Block, or no Claim_Block element is written.
    ''' </summary>
    Private claim_BlockFieldSpecified As Boolean

    Private release_BlockField As Release_Block_Int

    ''' <summary>
    ''' Controls Release_Block the same way. A document with a Release_Block element sets this True
    ''' on read.
    ''' </summary>
    Private release_BlockFieldSpecified As Boolean

    Private fail_To_Claim_Next_PointField As Claim_Point_Int

    ''' <summary>
    ''' Guards Fail_To_Claim_Next_Point. False leaves the element out regardless of the field's
    ''' value.
    ''' </summary>
    Private fail_To_Claim_Next_PointFieldSpecified As Boolean

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Normal_Path_Speed_Limit() As Velocity
        Get
            Return Me.normal_Path_Speed_LimitField
        End Get
        Set(ByVal value As Velocity)
            Me.normal_Path_Speed_LimitField = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Curve_Path_Speed_Limit() As Velocity
        Get
            Return Me.curve_Path_Speed_LimitField
        End Get
        Set(ByVal value As Velocity)
            Me.curve_Path_Speed_LimitField = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Spur_Path_Speed_Limit() As Velocity
        Get
            Return Me.spur_Path_Speed_LimitField
        End Get
        Set(ByVal value As Velocity)
            Me.spur_Path_Speed_LimitField = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Crab_Path_Speed_Limit() As Velocity
        Get
            Return Me.crab_Path_Speed_LimitField
        End Get
        Set(ByVal value As Velocity)
            Me.crab_Path_Speed_LimitField = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Alternate_Time_Out() As Time
        Get
            Return Me.alternate_Time_OutField
        End Get
        Set(ByVal value As Time)
            Me.alternate_Time_OutField = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Claim_Block() As Claim_Block_Int
        Get
            Return Me.claim_BlockField
        End Get
        Set(ByVal value As Claim_Block_Int)
            Me.claim_BlockField = Value
        End Set
    End Property

    <XmlIgnoreAttribute()>  _
    Public Property Claim_BlockSpecified() As Boolean
        Get
            Return Me.claim_BlockFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.claim_BlockFieldSpecified = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Release_Block() As Release_Block_Int
        Get
            Return Me.release_BlockField
        End Get
        Set(ByVal value As Release_Block_Int)
            Me.release_BlockField = Value
        End Set
    End Property

    <XmlIgnoreAttribute()>  _
    Public Property Release_BlockSpecified() As Boolean
        Get
            Return Me.release_BlockFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.release_BlockFieldSpecified = Value
        End Set
    End Property

    <XmlElementAttribute(Form:=XmlSchemaForm.Unqualified)>  _
    Public Property Fail_To_Claim_Next_Point() As Claim_Point_Int
        Get
            Return Me.fail_To_Claim_Next_PointField
        End Get
        Set(ByVal value As Claim_Point_Int)
            Me.fail_To_Claim_Next_PointField = Value
        End Set
    End Property

    <XmlIgnoreAttribute()>  _
    Public Property Fail_To_Claim_Next_PointSpecified() As Boolean
        Get
            Return Me.fail_To_Claim_Next_PointFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.fail_To_Claim_Next_PointFieldSpecified = Value
        End Set
    End Property
End Class

End Namespace
