' Shows an about dialog with the product name and the four-part version passed to its constructor,
' plus the user and company it reads at load time from the machine's registered owner and
' organization. Clicking the form, its image panel or most of its labels, clicking the support
' button, or the form losing focus all end in the same close handler. The registry lookup is
' shared, so it can be called without creating the form.
Imports System.Windows.Forms
Imports Microsoft.Win32

Public Class SimGUIAbout

#Region " ReadOnly Constants "

    Public Const TECH_SUPPORT_ADDRESS As String = _
        "http://www.ixrarex.com/services-software/software-support-contacts"
    Public Const REGKEY_REG_ORGANIZATION As String = "RegisteredOrganization"
    Public Const REGKEY_REG_OWNER As String = "RegisteredOwner"
    Public Const REGKEY_CURRENTVERSION As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion"

#End Region

#Region " Class Implementation "

    Public Sub New(ByVal theProduct As String, _
                   ByVal theVersion As Version)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Set the Product & Version strings.
        lblProduct.Text = theProduct
        lblVersion.Text = String.Format("Version {0}.{1}.{2} build {3}", _
            theVersion.Major, _
            theVersion.Minor, _
            theVersion.Build, _
            theVersion.Revision)

    End Sub

#End Region

#Region " Methods "

    Private Sub AboutBox_Load(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles MyBase.Load

        ' These defaults are only placeholders, because GetRegisteredInfo assigns both ByRef
        ' outputs on every path.
        Dim strUser As String = String.Empty
        Dim strCompany As String = String.Empty

        ' Get the current user and program registered company.
        GetRegisteredInfo(strUser, strCompany)

        ' Set the label text.
        lblUser.Text = strUser
        lblCompany.Text = strCompany

    End Sub

    Private Sub btnTechSupport_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) _
                                     Handles btnTechSupport.Click

        ' Whether the address opens or the message box is shown, the form is closed afterwards.
        Try

            ' Open the Tech Support web address.
            Process.Start(TECH_SUPPORT_ADDRESS)

        Catch ex As Exception

            ' Show the error if it occurs.
            MsgBox("Unable to open: " & TECH_SUPPORT_ADDRESS, MsgBoxStyle.Exclamation, lblProduct.Text)

        End Try

        ' Close the form.
        Call AnyWhere_Click(Nothing, Nothing)

    End Sub

    Private Sub AnyWhere_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) _
                               Handles MyBase.Click, _
                                       pnlImage.Click, _
                                       lblLicensedTo.Click, _
                                       lblCompany.Click, _
                                       lblUser.Click, _
                                       lblVersion.Click, _
                                       lblProduct.Click, _
                                       lblLegal.Click

        ' Close the form.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Deactivate fires when another window takes focus, so the dialog dismisses itself instead of
    ''' staying open behind it.
    ''' </summary>
    Private Sub AboutBox_Deactivate(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
                                    Handles MyBase.Deactivate

        ' Close the form.
        Call AnyWhere_Click(Nothing, Nothing)

    End Sub

    Public Shared Sub GetRegisteredInfo(ByRef User As String, ByRef Company As String)

        Try
            ' A missing value falls back to an empty string through the GetValue default. If the
            ' key is missing, OpenSubKey returns Nothing and the call on rk throws, which the
            ' Catch turns into two empty outputs.
            Using rk As RegistryKey = Registry.LocalMachine.OpenSubKey(REGKEY_CURRENTVERSION)
                User = rk.GetValue(REGKEY_REG_OWNER, String.Empty).ToString
                Company = rk.GetValue(REGKEY_REG_ORGANIZATION, String.Empty).ToString
            End Using
        Catch ex As Exception
            User = String.Empty
            Company = String.Empty
        End Try

    End Sub

#End Region

End Class
