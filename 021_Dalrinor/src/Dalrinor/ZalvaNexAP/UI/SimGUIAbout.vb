Imports Dalrinor.ZalvaNexAP.Common
Namespace Dalrinor.ZalvaNexAP.UI
''' <summary>
''' Class that implements the about box of the application.
'''  </summary>
Partial Public Class SimGUIAbout
    ''' <summary>
    ''' Constructor
    ''' Call InitializeComponent method to initialize the designer
    ''' Displays the Product and Version
    '''  </summary>
    Public Sub New(ByVal theProduct As String, ByVal theVersion As Version)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Set the product 
        lblProduct.Text = theProduct

        ' Set information in the About box
        lblVersion.Text = String.Format("Version {0}.{1}.{2} build {3}", theVersion.Major, theVersion.Minor, theVersion.Build, theVersion.Revision)

    End Sub
    ''' <summary>
    ''' Get the registered info and displays it
    ''' </summary>
    Private Sub AboutBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim user As String = String.Empty
        Dim company As String = String.Empty
        Common.APEnvironment.GetRegisteredInfo(user, company)
        ' Both labels are always overwritten, so the designer's placeholder text never stays
        ' visible.
        lblUser.Text = user
        lblCompany.Text = company
    End Sub
    ''' <summary>
    ''' If system info icon is clicked call the SystemInfoFrm and display
    ''' close the about box
    ''' </summary>
    Private Sub btnSysInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSysInfo.Click
        SystemInfoFrm.ShowSystemInfoFrm()
        ' Both arguments are Nothing because the handler ignores them.
        Call AnyWhere_Click(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' If tech support icon is clicked open the tech support page using the default browser
    ''' close the about box
    ''' </summary>
    Private Sub btnTechSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTechSupport.Click
        Try
            System.Diagnostics.Process.Start("http://www.support.example/services-software/software-support-contacts")
        Catch ex As Exception
            ' The product name shown in the box is the message caption.
            MsgBox("Unable to open: http://www.support.example/services-software/software-support-contacts", MsgBoxStyle.Exclamation, lblProduct.Text)
        End Try
        ' The box closes whether or not the browser could be started.
        Call AnyWhere_Click(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' close the about box
    ''' </summary>
    Private Sub AnyWhere_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click, pnlImage.Click, _
        lblLegal.Click, lblLicensedTo.Click, lblUser.Click, lblCompany.Click, lblVersion.Click, _
        lblProduct.Click
        ' Every label, the panel and the form route here, but the buttons do not, so their own
        ' handlers run first and then close.
        Close()
    End Sub
    ''' <summary>
    ''' close the about box
    ''' </summary>
    Private Sub AboutBox_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ' Losing focus to any other window closes the box, just as a click does.
        Call AnyWhere_Click(Nothing, Nothing)
    End Sub
End Class
End Namespace
