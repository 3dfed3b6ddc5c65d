' Builds the confirmation dialog that summarizes what the wizard is about to generate. The summary
' is read straight from the controls of the main wizard form. The constructor stores that form,
' then calls SetDetails once, so the text reflects the main form at construction and is not
' refreshed later. SetDetails assembles the platforms, the output path, the file names and the
' optional items into one string. cmdOK returns DialogResult.OK, which lets a caller that opened
' this form with ShowDialog tell a confirmation apart from a plain close. System.IO is imported
' for Path.Combine.
Imports System.IO

Public Class APWizardConfirm

    ''' <summary>
    ''' theMainForm must not be Nothing, because SetDetails reads its controls at once. myMainForm
    ''' must be assigned before SetDetails is called.
    ''' </summary>
    Public Sub New(ByVal theMainForm As APWizardMain)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        myMainForm = theMainForm
        SetDetails()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private myMainForm As APWizardMain

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub SetDetails()
        Dim userText As String
        Dim bInit, bMessage, bProjectClass As Boolean

        userText = "The Extension will support the following platform(s):" & vbCrLf

        ' Win32 and x64 are listed only when chkVCProj is checked; otherwise their boxes are
        ' ignored.
        If myMainForm.chkVCProj.Checked Then
            If myMainForm.chkWin32.Checked Then
                userText = userText & vbTab & "Win32 (Windows 32 bit)" & vbCrLf
            End If
            If myMainForm.chkx64.Checked Then
                userText = userText & vbTab & "x64 (Windows 64 bit)" & vbCrLf
            End If
        End If

        If myMainForm.chkSUNMake.Checked Then
            userText = userText & vbTab & "SUN (32 bit)" & vbCrLf
        End If

        Dim sProjMake As String

        ' With both chkVCProj and chkSUNMake checked this gives "Project and MakeFile". With only
        ' chkSUNMake checked it gives "MakeFile". In every other case it stays "Project".
        sProjMake = "Project"
        If myMainForm.chkVCProj.Checked AndAlso myMainForm.chkSUNMake.Checked Then
            sProjMake &= " and MakeFile"
        ElseIf myMainForm.chkSUNMake.Checked Then
            sProjMake = "MakeFile"
        End If

        ' Location and name are trimmed before joining; for example "C:\Work " and " MyExt" give
        ' C:\Work\MyExt. The name is trimmed again for each file name, so typed spaces never show
        ' in the listed names.
        userText = userText & vbCrLf & _
            "The " & sProjMake & " will be created at:" & vbCrLf & vbTab & _
            Path.Combine(Trim(myMainForm.txtLocation.Text), Trim(myMainForm.txtName.Text)) & vbCrLf & vbCrLf & _
            "Header files for the Extension (they contain the export sections):" & vbCrLf & _
            vbTab & Trim(myMainForm.txtName.Text) & ".h" & vbCrLf & vbTab & Trim(myMainForm.txtName.Text) & "UserAttributes.h" & vbCrLf & vbCrLf & _
            "Source files for the Extension (they contain the necessary #includes):" & vbCrLf & vbTab & _
            Trim(myMainForm.txtName.Text) & ".cpp" & vbCrLf & vbTab & Trim(myMainForm.txtName.Text) & "UserAttributes.cpp" & vbCrLf & vbCrLf

        bInit = myMainForm.chkInit.Checked
        ' A checked but disabled message box counts as not chosen.
        bMessage = myMainForm.chkMessage.Enabled AndAlso myMainForm.chkMessage.Checked
        bProjectClass = myMainForm.chkProjectClass.Checked

        ' The heading appears only when at least one of the three options is on.
        If bInit OrElse bMessage OrElse bProjectClass Then
            userText = userText & "The Extension will include the following items:" & vbCrLf
        End If

        If bProjectClass Then
            userText = userText & vbTab & "A project class: """ & Trim(myMainForm.txtName.Text) & "Proj""." & vbCrLf
        End If

        If bInit Then
            userText = userText & vbTab & "An init Function: ""init_" & Trim(myMainForm.txtName.Text) & """." & vbCrLf
            userText = userText & vbTab & "A notify Function: ""notify_" & Trim(myMainForm.txtName.Text) & "AppInit""." & vbCrLf
        End If

        If bMessage Then
            userText = userText & vbTab & "A messages object: """ & Trim(myMainForm.txtName.Text) & "Msg""." & vbCrLf
        End If

        ' This line is added whether or not any option is on.
        userText = userText & vbTab & "A User Attribute Definition Function: ""userattdef_" & Trim(myMainForm.txtName.Text) & """." & vbCrLf

        ' The summary is assigned in one step, after the whole string is built.
        txtDetails.Text = userText

    End Sub

End Class
