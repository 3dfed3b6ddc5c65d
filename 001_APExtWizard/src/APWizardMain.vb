' Runs a form that collects a new extension's name, target folder and build options, checks them,
' and then generates the project. The constructor checks that three template files sit beside the
' executable and that the ASI environment variable is set and ASCII, exiting the process
' otherwise. It then derives the userext and custext folders from ASI and loads saved settings.
' ExtensionPath is the single store for the chosen folder: setting it refreshes txtLocation, whose
' change re-runs UpdateOKButton, which enables cmdOK only when ValidExtensionName passes.
' cmdOK_Click repeats the checks and shows a confirmation dialog with this form, and only on OK
' saves settings and builds the extension.
Imports System.IO
Imports ZalvaNexAP.Applications.SimAppsSharedDefs
Imports Dalrinor.ZalvaNexAP.Common

Public Class APWizardMain

    Private m_ExtWizProjectFile As String = String.Empty
    Private m_ExtWizFiltersFile As String = String.Empty
    Private myGccTemplateFile As String = String.Empty
    Private myExtensionPath As String = String.Empty     'full path of the extension, not including the extension name
    ''' <summary>
    ''' Holds the ASI environment variable with forward slashes turned into the platform separator;
    ''' the userext and custext paths below are built from it.
    ''' </summary>
    Private myASI As String = String.Empty
    Private myUserExtPath As String = String.Empty
    Private myCustExtPath As String = String.Empty

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The three template paths are resolved in the folder of the running executable, so the
        ' wizard only starts when installed alongside them.
        m_ExtWizProjectFile = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "APExtWiz2010.Template.xml")
        m_ExtWizFiltersFile = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "APExtWiz2010.Filters.xml")
        myGccTemplateFile = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "APGccTemplate.xml")

        ' All three files are tested before exiting, so one message lists every missing file and
        ' the process then ends with exit code 1.
        If Not File.Exists(m_ExtWizProjectFile) OrElse Not File.Exists(m_ExtWizFiltersFile) OrElse Not File.Exists(myGccTemplateFile) Then
            Dim msg As String = "The following ZalvaNex AP Extension Project Template file(s) are missing:"

            If Not File.Exists(m_ExtWizProjectFile) Then
                msg &= vbCrLf & m_ExtWizProjectFile
            End If

            If Not File.Exists(m_ExtWizFiltersFile) Then
                msg &= vbCrLf & m_ExtWizFiltersFile
            End If

            If Not File.Exists(myGccTemplateFile) Then
                msg &= vbCrLf & myGccTemplateFile
            End If

            MsgBox(msg, vbCritical, "Unable to load the Extension Wizard")
            System.Environment.Exit(1)
            Exit Sub
        End If

        myASI = System.Environment.GetEnvironmentVariable("ASI")
        If IsNothing(myASI) = True Then
            MsgBox("The $ASI Environment Variable is not set.", vbCritical, "Unable to load the Extension Wizard")
            System.Environment.Exit(1)
        End If
        ' Non-ASCII characters in ASI are rejected here because every derived path (userext,
        ' custext and the location shown) would inherit them.
        If Common.EncodingFormats.IsASCII(myASI) = False Then
            MsgBox("The $ASI Environment Variable is non-ASCII." & vbCrLf & _
                "ZalvaNex AP does not support non-ASCII characters in path and file names." & vbCrLf & vbCrLf & _
                "$ASI = """ & myASI & """", MsgBoxStyle.Critical, "Unable to load the Extension Wizard")
            Environment.Exit(1)
            Exit Sub
        End If
        myASI = myASI.Replace(Path.AltDirectorySeparatorChar, Path.DirectorySeparatorChar)
        myUserExtPath = myASI & Path.DirectorySeparatorChar & "userext"
        myCustExtPath = myASI & Path.DirectorySeparatorChar & "custext"

        lblASI.Text = "$ASI = " & myASI

        ' Check if ApMacroFormsDll requires updated
        APEnvironment.ValidateAPMacroFormsDLL(myASI)

        'Read in the user's config settings
        Call WizardConfig_v1003.ReadConfigFile(Me)

        Call txtName.Focus()

    End Sub

    ''' <summary>
    ''' Setting the folder always refreshes txtLocation through SetLocationText, which fires
    ''' txtLocation_TextChanged and re-evaluates the OK button; the stored value stays the full
    ''' path, not the $ASI form shown.
    ''' </summary>
    Public Property ExtensionPath() As String
        Set(ByVal Value As String)
            myExtensionPath = Value
            Me.SetLocationText()
        End Set
        Get
            Return myExtensionPath
        End Get
    End Property

    Public ReadOnly Property ExtWizProjectFile() As String
        Get
            Return m_ExtWizProjectFile
        End Get

    End Property

    Public ReadOnly Property ExtWizFiltersFile() As String
        Get
            Return m_ExtWizFiltersFile
        End Get
    End Property

    Public ReadOnly Property GccTemplateFileName() As String
        Get
            Return myGccTemplateFile
        End Get
    End Property

    Public ReadOnly Property ASIVar() As String
        Get
            Return myASI
        End Get
    End Property

    ''' <summary>
    ''' The status message is cleared first; a name longer than 21 characters is cut back to 21 with
    ''' the caret at the end. Assigning Text here raises this handler again, and that nested pass
    ''' clears the panel, but the outer pass sets the warning afterwards, so it stays visible. A
    ''' 25-character entry keeps its first 21 characters.
    ''' </summary>
    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        Me.statusWizMain.Panels(0).Text = ""
        Me.picCaution.Visible = False
        If Me.txtName.Text.Length > 21 Then
            Me.txtName.Text = Me.txtName.Text.Substring(0, 21)
            Me.txtName.Select(21, 0)
            Me.statusWizMain.Panels(0).Text = "The Extension name may not exceed 21 characters."
            Me.picCaution.Visible = True
        Else
            'do nothing
        End If
        UpdateOKButton()
    End Sub

    Private Sub txtLocation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLocation.TextChanged
        UpdateOKButton()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim vcxprojFile As String
        Dim vcprojFile As String
        Dim extLocation As String = Trim(Me.ExtensionPath)
        Dim extName As String = Trim(txtName.Text)

        vcxprojFile = Path.Combine(Path.Combine(extLocation, extName), extName & ".vcxproj")
        vcprojFile = Path.Combine(Path.Combine(extLocation, extName), extName & ".vcproj")

        ' The name and location are checked again in a fixed order, and the first failing rule
        ' shows its message and stops; nothing is generated unless every check passes.
        If Me.txtName.Text.IndexOfAny("`~!@#$%^&*()_+|-=[]{};':,.\/<>?""".ToCharArray()) >= 0 Then 'check for invalide characters
            MsgBox("The Name is not valid.  The name can't contain any of the following characters: " & vbCrLf & "`~!@#$%^&*()_+|-=[]{};':,.\/<>?""")
        ElseIf Me.txtLocation.Text.IndexOfAny("*?""<>|".ToCharArray) >= 0 Then
            MsgBox("The Location is not valid.  The location can't contain any of the following characters: " & vbCrLf & "*?""<>|")
        ElseIf Me.txtLocation.Text.IndexOfAny(":".ToCharArray) >= 0 AndAlso Me.txtLocation.Text.IndexOfAny(":".ToCharArray) <> 1 Then
            MsgBox("The Location is not valid.  The location can't contain the charater ':' at position " + Me.txtLocation.Text.IndexOfAny(":".ToCharArray).ToString + ".")
        ElseIf IO.File.Exists(vcxprojFile) OrElse IO.File.Exists(vcprojFile) Then
            MsgBox("The Project already exists, please select a different name or location.")
        Else
            ' The confirmation dialog receives this form; settings are saved and the extension
            ' built only when it returns OK, after which the wizard closes.
            Dim frm As New APWizardConfirm(Me)
            Dim result As DialogResult
            result = frm.ShowDialog

            If result = Windows.Forms.DialogResult.OK Then
                Call WizardConfig_v1003.WriteConfigFile(Me)

                Call BuildAndOpenExtension()
                Me.Close()
            End If
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Dim myDialog As New FolderBrowserDialog
        myDialog.RootFolder = System.Environment.SpecialFolder.MyComputer  'Select the root folder to browse
        ' Browsing starts at the current folder when one is already set.
        If Me.ExtensionPath <> "" Then
            myDialog.SelectedPath = ExtensionPath 'Seclect the default directory
        End If

        If myDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            If Common.EncodingFormats.IsASCII(myDialog.SelectedPath) = False Then
                MsgBox("The selected path is non-ASCII." & vbCrLf & _
                "ZalvaNex AP does not support non-ASCII characters in path and file names." & vbCrLf & vbCrLf & _
                "Selected Path = """ & myDialog.SelectedPath & """", MsgBoxStyle.Critical, "Can't use the Selected Path")
                Exit Sub
            End If

            ' A chosen folder that equals the custext or userext path, ignoring case, is mapped
            ' back to the matching checkbox, whose handler keeps the two boxes exclusive. Any
            ' other folder clears both boxes and is stored directly.
            If Me.myASI.Length > 0 Then
                If myDialog.SelectedPath.ToLower = myCustExtPath.ToLower Then
                    Me.chkCustExt.Checked = True
                    Call SetExtensionPath()
                ElseIf myDialog.SelectedPath.ToLower = myUserExtPath.ToLower Then
                    Me.chkUserExt.Checked = True
                    Call SetExtensionPath()
                Else
                    Me.chkCustExt.Checked = False
                    Me.chkUserExt.Checked = False
                    Me.ExtensionPath = myDialog.SelectedPath
                End If
            Else
                Me.ExtensionPath = myDialog.SelectedPath
            End If

        Else
            'do nothing
        End If
    End Sub

    ''' <summary>
    ''' chkMessage can be used only while chkInit is checked.
    ''' </summary>
    Private Sub chkInit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInit.CheckedChanged
        Me.chkMessage.Enabled = Me.chkInit.Checked
    End Sub

    ''' <summary>
    ''' At least one of chkVCProj and chkSUNMake always stays checked, because clearing one checks
    ''' the other. The Win32 and x64 choices are enabled only together with chkVCProj.
    ''' </summary>
    Private Sub chkVCProj_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVCProj.CheckedChanged
        If Me.chkVCProj.Checked = False Then
            Me.chkSUNMake.Checked = True
        End If
        Me.chkWin32.Enabled = Me.chkVCProj.Checked
        Me.chkx64.Enabled = Me.chkVCProj.Checked
    End Sub

    Private Sub chkSUNMake_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSUNMake.CheckedChanged
        If Me.chkSUNMake.Checked = False Then
            Me.chkVCProj.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Checking one of the two ASI folder boxes unchecks the other, and every change recomputes
    ''' ExtensionPath; with both unchecked the path becomes empty, which disables OK.
    ''' </summary>
    Private Sub chkCustExt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCustExt.CheckedChanged
        If Me.chkCustExt.Checked = True Then
            Me.chkUserExt.Checked = False
        End If
        Call SetExtensionPath()
    End Sub

    Private Sub chkUserExt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUserExt.CheckedChanged
        If Me.chkUserExt.Checked = True Then
            Me.chkCustExt.Checked = False
        End If
        Call SetExtensionPath()
    End Sub

    Private Sub chkExpandASI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExpandASI.CheckedChanged
        Call SetLocationText()
    End Sub

    Public Sub SetLocationText()
        Dim displayMyPath As Boolean = False
        If myASI.Length > 0 AndAlso Me.chkExpandASI.Checked = False AndAlso Me.ExtensionPath.ToLower.StartsWith(myASI.ToLower) Then
            displayMyPath = True
        End If
        If displayMyPath = True Then
            Me.txtLocation.Text = "$ASI" & Me.ExtensionPath.Substring(myASI.Length)
        Else
            Me.txtLocation.Text = Me.ExtensionPath
        End If
    End Sub

    Private Sub UpdateOKButton()
        ' OK is enabled only when the name passes ValidExtensionName and the displayed location is
        ' not blank.
        If Me.ValidExtensionName AndAlso Trim(Me.txtLocation.Text) <> "" Then
            Me.cmdOK.Enabled = True
        Else
            Me.cmdOK.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Rules are tried in order, and the first failure writes its reason to the status bar and
    ''' shows the caution icon; an empty name fails without a message. The first character of the
    ''' trimmed text is tested for a digit, so '3d' fails while ' a' passes after trimming. The
    ''' project-exists probe runs only once a location is set.
    ''' </summary>
    Private Function ValidExtensionName() As Boolean
        If Trim(Me.txtName.Text) = "" Then
            Return False
        ElseIf Common.EncodingFormats.IsASCII(Trim(Me.txtName.Text)) = False Then
            Me.statusWizMain.Panels(0).Text = "The name can't contain non-ASCII characters."
            Me.picCaution.Visible = True
            Return False
        ElseIf Me.txtName.Text.IndexOfAny("`~!@#$%^&*()_+|-=[]{};':,.\/<>?""".ToCharArray()) >= 0 Then
            Me.statusWizMain.Panels(0).Text = "The name can't contain any of the following characters: `~!@#$%^&*()_+|-=[]{};':,.\/<>?"""
            Me.picCaution.Visible = True
            Return False
        ElseIf Trim(Me.txtName.Text).Substring(0, 1).IndexOfAny("0123456789".ToCharArray()) >= 0 Then 'first character can't be a number
            Me.statusWizMain.Panels(0).Text = "The name can't start with a number."
            Me.picCaution.Visible = True
            Return False
        Else
            Dim vcxprojFile As String
            Dim vcprojFile As String
            Dim extLocation As String = Trim(Me.ExtensionPath)
            Dim extName As String = Trim(Me.txtName.Text)
            If extLocation <> String.Empty Then
                vcxprojFile = Path.Combine(Path.Combine(extLocation, extName), extName & ".vcxproj")
                vcprojFile = Path.Combine(Path.Combine(extLocation, extName), extName & ".vcproj")
                If File.Exists(vcxprojFile) OrElse File.Exists(vcprojFile) Then
                    Me.statusWizMain.Panels(0).Text = "The Project already exists, please select a different name or location."
                    Me.picCaution.Visible = True
                    Return False
                End If
            End If
            Return True
        End If
    End Function

    ''' <summary>
    ''' The user extension folder takes precedence if both boxes are checked; with neither checked,
    ''' the path is cleared.
    ''' </summary>
    Private Sub SetExtensionPath()
        If Me.chkUserExt.Checked = True Then
            ExtensionPath = myUserExtPath
        ElseIf Me.chkCustExt.Checked = True Then
            ExtensionPath = myCustExtPath
        Else
            ExtensionPath = ""
        End If
    End Sub

    ''' <summary>
    ''' Generation runs first; the VC project is opened only when that output was chosen, and
    ''' otherwise a message reports the folder used.
    ''' </summary>
    Private Sub BuildAndOpenExtension()
        Call APExtensionWriter_v1003.GenerateExtension(Me)

        If Me.chkVCProj.Checked = True Then
            Call APExtensionWriter_v1003.OpenVCProj()
        Else
            MsgBox("The extension """ & Me.txtName.Text & """ has been created in the directory """ & Me.ExtensionPath & """.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "AP Extension Wizard")
        End If
    End Sub

    ''' <summary>
    ''' At least one of chkWin32 and chkx64 always stays checked, because clearing one checks the
    ''' other.
    ''' </summary>
    Private Sub chkWin32_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWin32.CheckedChanged
        If Me.chkWin32.Checked = False Then
            Me.chkx64.Checked = True
        End If
    End Sub

    Private Sub chkx64_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkx64.CheckedChanged
        If Me.chkx64.Checked = False Then
            Me.chkWin32.Checked = True
        End If
    End Sub
End Class
