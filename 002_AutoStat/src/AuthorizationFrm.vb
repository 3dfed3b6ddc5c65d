' Runs a dialog that collects authorization codes for one of two model types and writes them to an
' authorization file. The constructor fills the version label and the machine list, then picks an
' authorization mode; picking a mode fires the mode handler, which lays out the fields. Typing in
' the code boxes updates the check sums and whether OK is enabled. OK writes the file under a name
' built from the version label, sets DialogResult to OK or Abort, and closes the form.
Imports System.IO
Imports System.Windows.Forms
Imports SimApp

Public Class AuthorizationFrm
    Private Const AUTH_AP As String = "Authorize ZalvaNex AP"
    Private Const AUTH_AS As String = "Authorize AutoStat"
    Private Const PASSWORDS As String = "Passwords"
    Private Const PASSWORD1 As String = "Password #1"
    Private Const LICSERV As String = "License Server"
    Private Const PASSWORD As String = "Password"
    Private Const SERVER As String = "server"
    Private Const STUDENT_VERSION As String = "Student Version"
    Private Const STD_PASS As String = "*************"
    Private Const CANTWRITEAUTH As String = "Unable to write the authorization file"
    Private Const CANTLAUNCHMAIL As String = "Cannot launch mail utility for "

    ''' <summary>
    ''' Remembers the model type so AuthFileName can choose the file suffix after the constructor
    ''' returns.
    ''' </summary>
    Private m_Type As ASModel.ModelType = ASModel.ModelType.UNDEFINED

    Public Sub New(ByVal theType As ASModel.ModelType, _
                   ByVal theMachineIDs As List(Of String))
        Me.InitializeComponent()

        Me.m_Type = theType

        If theType = ASModel.ModelType.ZalvaNexAP Then
            Me.Text = AUTH_AP
            Me.lblVersion.Text = SimApp.ZalvaNex.VersionForAuthForm
            Me.EmailSupport.Text = "ZalvaNexap_Support@vendor.example"
        Else
            Me.Text = AUTH_AS
            ' The student mode is offered only for the non-AP model type, so only that type can
            ' write the fixed student line.
            Me.cboAuthType.Items.Add(STUDENT_VERSION)

            Dim FileVers As String = String.Empty
            Dim AssemblyFileVers As String = String.Empty
            ' The version shown here is what AuthFileName later splits into the file name, so the
            ' AP and non-AP types can lead to different files.
            SimGuiVersion.GetApplicationVersion(System.Windows.Forms.Application.ExecutablePath, FileVers, AssemblyFileVers)

            Me.lblVersion.Text = FileVers
            Me.EmailSupport.Text = "AutoMod_Support@vendor.example"
        End If

        If theMachineIDs.Count = 0 Then
            ' Apprentice type build or system could not retrieve machine IDs...
            Me.cboMachine.Visible = False
            Me.lblMachIDNotAvail.Visible = True
            ' Setting the selection fires cboAuthType_SelectedValueChanged, which lays out the
            ' fields for the license server mode before the form is shown.
            Me.cboAuthType.SelectedItem = LICSERV
        Else
            For Each theMachineID As String In theMachineIDs
                Me.cboMachine.Items.Add(theMachineID)
            Next
            Me.cboMachine.Visible = True
            Me.lblMachIDNotAvail.Visible = False
            ' Selects the first ID so the combo box is never blank. A change in selection only
            ' moves focus to the first code box.
            Me.cboMachine.SelectedIndex = 0

            Me.cboAuthType.SelectedItem = PASSWORDS
        End If

        ' No is the result if the dialog closes without a write. WriteAuthorizationFile replaces
        ' it with OK or Abort.
        Me.DialogResult = Windows.Forms.DialogResult.No
    End Sub

    Private Sub txtAuthCode1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAuthCode1.TextChanged
        ' In license server mode the first box holds a server, so no check sum is shown for it.
        ' The second box exists only in password mode, so its handler has no such test.
        If Me.cboAuthType.SelectedItem.ToString = PASSWORDS Then
            Me.txtCkSum1.Text = GenerateCheckSum(Me.txtAuthCode1.Text)
        End If
        Me.SetOKEnabled()
    End Sub

    Private Sub txtAuthCode2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAuthCode2.TextChanged
        Me.txtCkSum2.Text = GenerateCheckSum(Me.txtAuthCode2.Text)
        Me.SetOKEnabled()
    End Sub

    Private Sub cboMachine_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMachine.SelectedValueChanged
        Me.txtAuthCode1.Focus()
    End Sub

    Private Sub cboAuthType_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAuthType.SelectedValueChanged
        If Me.cboAuthType.SelectedItem.ToString = PASSWORDS Then
            ' The label changes before the boxes are cleared. The clearing fires TextChanged, so
            ' SetOKEnabled already sees the new label and turns OK off until both passwords are
            ' typed.
            Me.lblAuthCode1.Text = PASSWORD1

            Me.lblCheckSum.Visible = True
            Me.txtCkSum1.Visible = True
            Me.txtCkSum2.Visible = True

            Me.txtAuthCode1.Enabled = True
            Me.txtAuthCode1.Text = String.Empty
            Me.txtAuthCode2.Text = String.Empty

            Me.lblAuthCode2.Visible = True
            Me.txtAuthCode2.Visible = True
            Me.lblCheckSum.Visible = True

            Me.txtCkSum1.Text = String.Empty
            Me.txtCkSum2.Text = String.Empty
            Me.txtCkSum1.Visible = True
            Me.txtCkSum2.Visible = True
        ElseIf Me.cboAuthType.SelectedItem.ToString = STUDENT_VERSION Then
            Me.lblAuthCode1.Text = PASSWORD
            ' Placeholder text that only makes the box non-empty, so SetOKEnabled turns OK on. It
            ' is never written: the student branch of WriteAuthorizationFile writes a fixed line
            ' instead.
            Me.txtAuthCode1.Text = STD_PASS
            Me.txtAuthCode1.Select(Me.txtAuthCode1.Text.Length, 0)
            Me.txtAuthCode1.Enabled = False
            Me.lblAuthCode2.Visible = False
            Me.txtAuthCode2.Visible = False
            Me.lblCheckSum.Visible = False
            Me.txtCkSum1.Visible = False
            Me.txtCkSum2.Visible = False
        Else
            Me.lblAuthCode1.Text = LICSERV
            Me.txtAuthCode1.Enabled = True
            Me.txtAuthCode1.Text = String.Empty
            Me.lblAuthCode2.Visible = False
            Me.txtAuthCode2.Visible = False
            Me.lblCheckSum.Visible = False
            Me.txtCkSum1.Visible = False
            Me.txtCkSum2.Visible = False
        End If

        Me.txtAuthCode1.Focus()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.WriteAuthorizationFile()

        Me.Close()
    End Sub

    Private Sub SetOKEnabled()
        ' OK is enabled when the first box is not empty and either the second box is filled or the
        ' label shows a mode that needs one box: license server or student password.
        Me.cmdOK.Enabled = If((Me.txtAuthCode1.Text = String.Empty) _
                                   OrElse ((Me.txtAuthCode2.Text = String.Empty) _
                                            AndAlso Me.lblAuthCode1.Text <> LICSERV _
                                            AndAlso Me.lblAuthCode1.Text <> PASSWORD), _
                              False, _
                              True)
    End Sub

    ' The check sum is the position-weighted sum of the character codes, kept below 1000

    Private Function GenerateCheckSum(ByVal ac As String) As String
        ' For example "AB" gives 65 × 1 + 66 × 2 = 197. Taking the remainder after each step keeps
        ' the total from 0 to 999, so it cannot overflow on long codes.
        Dim total As Integer = 0

        For intCodeTest As Integer = 0 To Len(ac) - 1
            total += Asc(ac.Substring(intCodeTest, 1)) * (intCodeTest + 1)
            total = total Mod 1000
        Next intCodeTest

        Return total.ToString
    End Function

    Private Sub EmailSupport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles EmailSupport.LinkClicked
        Try
            ' A mailto address is opened by whatever handler the system has registered for it. If
            ' none can start, the user is told instead.
            Process.Start("mailto:" + Me.EmailSupport.Text)
        Catch ex As System.Exception
            MsgBox(CANTLAUNCHMAIL + Me.EmailSupport.Text, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub WriteAuthorizationFile()
        Dim AuthFile As StreamWriter = Nothing

        ' An empty first box writes nothing and leaves DialogResult at No.
        If Me.txtAuthCode1.Text <> String.Empty Then
            Try
                ' Append is False, so any existing authorization file is replaced rather than
                ' added to.
                AuthFile = New StreamWriter(Me.AuthFileName, False)
                If Me.cboAuthType.SelectedItem.ToString = PASSWORDS Then
                    AuthFile.WriteLine(Me.txtAuthCode1.Text)
                    AuthFile.WriteLine(Me.txtAuthCode2.Text)
                ElseIf Me.cboAuthType.SelectedItem.ToString = STUDENT_VERSION Then
                    AuthFile.WriteLine("instructional")
                Else
                    ' The server form puts a marker line first, followed by the server the user
                    ' entered.
                    AuthFile.WriteLine(SERVER)
                    AuthFile.WriteLine(Me.txtAuthCode1.Text)
                End If

                Me.DialogResult = Windows.Forms.DialogResult.OK
            Catch ex As System.Exception
                MsgBox(CANTWRITEAUTH, MsgBoxStyle.Exclamation, "Write Error")
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            Finally
                Try
                    ' A failure while closing is ignored, so the OK or Abort result chosen above
                    ' stands.
                    If Not IsNothing(AuthFile) Then AuthFile.Close()
                Catch ex As System.Exception
                    ' Nothing more to do...
                End Try
            End Try
        End If
    End Sub


    Private Function AuthFileName() As String
        Dim fileName As String = String.Empty

        ' ZalvaNex AP files take the suffix "90" and all others "50". For example, version "12.3"
        ' gives "ASI.123.50" in the "lib" folder under ASIEnvVar. A version with no dot gives an
        ' empty name, so the StreamWriter cannot open it and the dialog ends with Abort.
        Dim strVers As String = IIf(Me.m_Type = ASModel.ModelType.ZalvaNexAP, "90", "50")

        Dim verSplit As Char() = New Char() {"."c}

        ' The major and minor version numbers determine the authorization file name.
        Dim theVers As String() = Me.lblVersion.Text.Split(verSplit)
        ' Only the first two parts are used, so "8.1.20" for the AP type gives "ASI.81.90".
        If theVers.Count > 1 Then
            fileName = String.Format("ASI.{0}{1}.{2}", theVers(0), theVers(1), strVers)
            Return IO.Path.Combine(IO.Path.Combine(ASEnvironment.ASIEnvVar, "lib"), fileName)
        Else
            Return String.Empty
        End If
    End Function

End Class
