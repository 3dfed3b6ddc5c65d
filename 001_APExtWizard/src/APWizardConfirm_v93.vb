' Builds a read-only summary of the project path, generated files and optional items from the main
' wizard form's settings, and shows it in txtDetails. The constructor saves the main form and then
' calls SetDetails once, so the settings must be final before this dialog is created. The OK
' button returns DialogResult.OK and closes the dialog.
Imports System.IO

Public Class APWizardConfirm_v93
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    Private myMainForm As APWizardMain_v93

    Public Sub New(ByVal theMainForm As APWizardMain_v93)
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        myMainForm = theMainForm
        ' myMainForm must be assigned before this call because SetDetails reads every value from
        ' it.
        SetDetails()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    Private Sub SetDetails()
        Dim s As String

        ' The trimmed name is joined to the trimmed location with Path.Combine and also prefixes
        ' each listed file, so a name of "Foo" gives Foo.h, FooUserAttributes.h, Foo.cpp and
        ' FooUserAttributes.cpp.
        s = "Project will be created at:" & vbCrLf & vbTab & Path.Combine(Trim(myMainForm.txtLocation.Text), Trim(myMainForm.txtName.Text)) & vbCrLf & vbCrLf & _
            "Header files for the Project (they contain the export sections):" & vbCrLf & _
            vbTab & Trim(myMainForm.txtName.Text) & ".h" & vbCrLf & _
            vbTab & Trim(myMainForm.txtName.Text) & "UserAttributes.h" & vbCrLf & vbCrLf & _
            "Source files for the Project (they contain the necessary #includes):" & vbCrLf & _
            vbTab & Trim(myMainForm.txtName.Text) & ".cpp" & vbCrLf & _
            vbTab & Trim(myMainForm.txtName.Text) & "UserAttributes.cpp" & vbCrLf & vbCrLf

        Dim log As Boolean = myMainForm.chkInit.Checked
        ' A checked but disabled messages box is ignored.
        Dim msg As Boolean = (myMainForm.chkMessage.Enabled AndAlso myMainForm.chkMessage.Checked)
        Dim proj As Boolean = myMainForm.chkProjectClass.Checked

        ' The heading appears only when at least one optional item is selected.
        If proj Or log Or msg Then s += "The Project will include the following items:" & vbCrLf

        If proj Then s += "" & vbTab & "A project class: " & """" & Trim(myMainForm.txtName.Text) & "Proj" & """" & "." & vbCrLf
        If log Then
            s += vbTab & "An init Function: " & """" & "init_" & Trim(myMainForm.txtName.Text) & """" & "." & vbCrLf
            s += vbTab & "A notify Function: " & """" & "notify_" & Trim(myMainForm.txtName.Text) & "AppInit" & """" & "." & vbCrLf
        End If
        If msg Then
            s += vbTab & "A messages object: " & """" & Trim(myMainForm.txtName.Text) & "Msg" & """" & "." & vbCrLf
        End If
        ' Added whatever the checkboxes say.
        s += vbTab & "A User Attribute Definition Function: " & """" & "userattdef_" & Trim(myMainForm.txtName.Text) & """" & "." & vbCrLf


        txtDetails.Text = s
    End Sub

End Class
