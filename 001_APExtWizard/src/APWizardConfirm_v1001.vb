' Builds a read-only summary of what the wizard will generate and shows it in txtDetails for the
' user to confirm. The text comes from the main wizard form's checkboxes and text boxes. The
' constructor stores that form and immediately calls SetDetails, so the main form must already
' hold its final settings; nothing here refreshes the summary later. The OK button sets
' DialogResult to OK and closes, so a caller using ShowDialog receives OK.
Imports System.IO

Public Class APWizardConfirm_v1001
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    Private myMainForm As APWizardMain_v1001

    Public Sub New(ByVal theMainForm As APWizardMain_v1001)
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        myMainForm = theMainForm
        ' SetDetails reads myMainForm, so the assignment above must come first or every field
        ' access would fail on Nothing.
        SetDetails()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    Private Sub SetDetails()
        Dim s As String

        s = "The Extension will support the following platform(s):" & vbCrLf
        ' Check for Windows platforms.
        If myMainForm.chkVCProj.Checked Then
            ' The Windows platforms are listed only when chkVCProj is checked, whatever chkWin32
            ' and chkx64 say.
            If myMainForm.chkWin32.Checked Then s += vbTab & "Win32 (Windows 32 bit)" & vbCrLf
            If myMainForm.chkx64.Checked Then s += vbTab & "x64 (Windows 64 bit)" & vbCrLf
        End If

        ' Check for Sun platforms.
        If myMainForm.chkSUNMake.Checked Then s += vbTab & "SUN (32 bit)" & vbCrLf

        Dim projectText As String = "Project"
        ' For example, with both boxes checked the text reads "Project and MakeFile", with only
        ' chkSUNMake it reads "MakeFile", and with neither it stays "Project".
        If myMainForm.chkVCProj.Checked AndAlso myMainForm.chkSUNMake.Checked Then
            projectText += " and MakeFile"
        ElseIf myMainForm.chkSUNMake.Checked Then
            projectText = "MakeFile"
        End If

        ' Name and location are trimmed before use, so a name of " Foo " yields the folder Foo
        ' under the location and the file names Foo.h, FooUserAttributes.h, Foo.cpp and
        ' FooUserAttributes.cpp.
        s += vbCrLf + "The " + projectText + " will be created at:" + vbCrLf + _
            vbTab + Path.Combine(Trim(myMainForm.txtLocation.Text), Trim(myMainForm.txtName.Text)) & vbCrLf & vbCrLf & _
            "Header files for the Extension (they contain the export sections):" & vbCrLf & _
            vbTab & Trim(myMainForm.txtName.Text) & ".h" & vbCrLf & _
            vbTab & Trim(myMainForm.txtName.Text) & "UserAttributes.h" & vbCrLf & vbCrLf & _
            "Source files for the Extension (they contain the necessary #includes):" & vbCrLf & _
            vbTab & Trim(myMainForm.txtName.Text) & ".cpp" & vbCrLf & _
            vbTab & Trim(myMainForm.txtName.Text) & "UserAttributes.cpp" & vbCrLf & vbCrLf

        Dim log As Boolean = myMainForm.chkInit.Checked
        ' The messages item counts only when its checkbox is both enabled and checked, so a
        ' disabled box that is still ticked is ignored.
        Dim msg As Boolean = (myMainForm.chkMessage.Enabled AndAlso myMainForm.chkMessage.Checked)
        Dim proj As Boolean = myMainForm.chkProjectClass.Checked
        If proj Or log Or msg Then s += "The Extension will include the following items:" & vbCrLf

        If proj Then s += vbTab & "A project class: " & """" & Trim(myMainForm.txtName.Text) & "Proj" & """" & "." & vbCrLf
        If log Then
            s += vbTab & "An init Function: " & """" & "init_" & Trim(myMainForm.txtName.Text) & """" & "." & vbCrLf
            s += vbTab & "A notify Function: " & """" & "notify_" & Trim(myMainForm.txtName.Text) & "AppInit" & """" & "." & vbCrLf
        End If
        If msg Then
            s += vbTab & "A messages object: " & """" & Trim(myMainForm.txtName.Text) & "Msg" & """" & "." & vbCrLf
        End If
        ' This line is appended unconditionally, after any optional items.
        s += vbTab & "A User Attribute Definition Function: " & """" & "userattdef_" & Trim(myMainForm.txtName.Text) & """" & "." & vbCrLf


        txtDetails.Text = s
    End Sub

End Class
