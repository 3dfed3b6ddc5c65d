' Splash form that shows a product title, version, build number, registered user and organization,
' and a status message. Both constructors fill the labels and wire every nested child control's
' clicks to the form's click handler. Clicks, double-clicks, key presses and timer ticks all go to
' AutoHideSplashScreen, which closes the form only while AutoHide is true. Both constructors set
' AutoHide to False, so callers must enable it or call HideSplashScreen themselves.
Imports Dalrinor.ZalvaNexAP.Common

Namespace Dalrinor.ZalvaNexAP.UI
    Public Class SimGUISplash

#Region " itsTitle "

        ''' <summary>
        ''' Starts True, but both constructors reset it to False.
        ''' </summary>
        Private itsAutoHideFlag As Boolean = True

#End Region 'property members

#Region " Constructors "

        Public Sub New()
            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            UpdateUserInformation()
            ' Clicks on child labels do not raise the form's own Click event, so each child is
            ' hooked separately. Without this, clicking on text would not dismiss the form.
            HookChildClicks(Me)
            Title() = "ZalvaNex AP"
            SetVersionInformation()
            AutoHide() = False
            Message = "Initializing..."

        End Sub
        Public Sub New(ByVal theProductTitle As String, ByVal theVersion As Version, Optional ByVal theInitialMessage As String = "Initializing...")
            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            UpdateUserInformation()
            HookChildClicks(Me)
            Title() = theProductTitle
            lblVersion.Text = String.Format("V{0}.{1}.{2}", theVersion.Major, theVersion.Minor, theVersion.Build)
            lblBuildNumber.Text = theVersion.Revision.ToString()
            AutoHide = False
            Message = theInitialMessage
        End Sub

#End Region 'Constructors

#Region " Methods "

        Public Sub HideSplashScreen()
            ' Close is skipped when the form is not visible, so calling this again after the form
            ' is hidden does nothing.
            If (Visible) Then
                Close()
            End If
        End Sub

        Private Sub AutoHideSplashScreen()
            If (itsAutoHideFlag) Then
                HideSplashScreen()
            End If
        End Sub

        ''' <summary>
        ''' The service pack number fills the third version field.
        ''' </summary>
        Private Sub SetVersionInformation()
            lblVersion.Text = String.Format("V{0}.{1}.{2}", APBuildInfo.MajorNumber, APBuildInfo.MinorNumber, APBuildInfo.ServicePackNumber)
            lblBuildNumber.Text = APBuildInfo.BuildNumber.ToString()
        End Sub

        Private Sub UpdateUserInformation()
            Dim aUser As String = String.Empty
            Dim aOrg As String = String.Empty
            APEnvironment.GetRegisteredInfo(aUser, aOrg)
            lblUser.Text = aUser
            lblCompany.Text = aOrg
        End Sub

        ''' <summary>
        ''' Walks the control tree depth first. Only controls present at construction are hooked.
        ''' </summary>
        Private Sub HookChildClicks(ByVal theParent As System.Windows.Forms.Control)
            For Each aChild As System.Windows.Forms.Control In theParent.Controls
                AddHandler aChild.Click, AddressOf SimGUISplash_Click
                AddHandler aChild.DoubleClick, AddressOf SimGUISplash_Click
                HookChildClicks(aChild)
            Next
        End Sub

#End Region 'Methods

#Region " Properties "

        Public Property Title() As String
            Get
                Return lblTitle.Text
            End Get
            Set(ByVal Value As String)
                lblTitle.Text = Value
            End Set
        End Property

        Public Property Message() As String
            Get
                Return lblMessage.Text
            End Get
            Set(ByVal Value As String)
                lblMessage.Text = Value
                ' Forces an immediate repaint so a new message appears even while the UI thread is
                ' busy with startup work.
                Me.Refresh()
            End Set
        End Property

        Public Property AutoHide() As Boolean
            Get
                Return itsAutoHideFlag
            End Get
            Set(ByVal Value As Boolean)
                itsAutoHideFlag = Value
            End Set
        End Property

        ''' <summary>
        ''' Exposed so callers can set the interval and start it. Each tick tries to auto-hide.
        ''' </summary>
        Public ReadOnly Property Timer() As System.Windows.Forms.Timer
            Get
                Return itsTimer
            End Get
        End Property

#End Region 'Properties

#Region " Control Event Handlers "


        Private Sub SimGUISplash_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click, Me.DoubleClick
            AutoHideSplashScreen()
        End Sub

        Private Sub itsTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsTimer.Tick
            AutoHideSplashScreen()
        End Sub

        ''' <summary>
        ''' Any key press tries to auto-hide.
        ''' </summary>
        Private Sub SimGUISplash_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
            AutoHideSplashScreen()
        End Sub

        Private Sub SimGUISplash_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
            Me.Refresh()
        End Sub

#End Region 'Control Event Handlers

    End Class 'SimGUISplash
End Namespace
