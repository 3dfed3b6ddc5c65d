Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The editor's user settings: the last save folder, the view and floor colours, the spinner
    ''' unit factor and the outline colour name of each path style.
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean
        Private Shared addedHandlerLockObject As New Object

        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
#If _MyType = "WindowsForms" Then
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' Mono's settings provider writes a setting that was read but never set as an empty value;
        ''' setting each one to what it holds before the save keeps the defaults for the next start.
        ''' </summary>
        Public Overrides Sub Save()
            For Each v As Global.System.Configuration.SettingsPropertyValue In Me.PropertyValues
                Me(v.Name) = v.PropertyValue
            Next
            MyBase.Save()
        End Sub

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property dtrSaveDirectory() As String
            Get
                Return CType(Me("dtrSaveDirectory"), String)
            End Get
            Set(ByVal value As String)
                Me("dtrSaveDirectory") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("White")> _
        Public Property dtrBackColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("dtrBackColor"), Global.System.Drawing.Color)
            End Get
            Set(ByVal value As Global.System.Drawing.Color)
                Me("dtrBackColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("DarkGray")> _
        Public Property dtrFloorColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("dtrFloorColor"), Global.System.Drawing.Color)
            End Get
            Set(ByVal value As Global.System.Drawing.Color)
                Me("dtrFloorColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property dtrUnits() As Double
            Get
                Return CType(Me("dtrUnits"), Double)
            End Get
            Set(ByVal value As Double)
                Me("dtrUnits") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Orange")> _
        Public Property dtrConveyorColor() As String
            Get
                Return CType(Me("dtrConveyorColor"), String)
            End Get
            Set(ByVal value As String)
                Me("dtrConveyorColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Purple")> _
        Public Property dtrPathMoverColor() As String
            Get
                Return CType(Me("dtrPathMoverColor"), String)
            End Get
            Set(ByVal value As String)
                Me("dtrPathMoverColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Yellow")> _
        Public Property dtrPowerandFreeColor() As String
            Get
                Return CType(Me("dtrPowerandFreeColor"), String)
            End Get
            Set(ByVal value As String)
                Me("dtrPowerandFreeColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("LtBlue")> _
        Public Property dtrASRSColor() As String
            Get
                Return CType(Me("dtrASRSColor"), String)
            End Get
            Set(ByVal value As String)
                Me("dtrASRSColor") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Blue")> _
        Public Property dtrBridgeCraneColor() As String
            Get
                Return CType(Me("dtrBridgeCraneColor"), String)
            End Get
            Set(ByVal value As String)
                Me("dtrBridgeCraneColor") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.My.MySettings
            Get
                Return Global.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
