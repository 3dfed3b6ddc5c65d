' Backs the main form of the extension wizard, which gathers a name, a target folder and build
' options and then generates an extension project. The constructor locates the two template files
' beside the executable, reads and normalizes the ASI environment variable, and derives the
' userext and custext folders from it. It ends the process on any failed check. ExtensionPath
' holds the real target folder, while txtLocation shows it, optionally with the ASI prefix
' abbreviated to "$ASI". OK validates the inputs, asks for confirmation, saves the configuration
' and then generates the extension. The Load handler can instead run only the project-upgrade
' dialog.
Imports System.IO
Imports System.Xml
Imports System.Text
Imports Dalrinor.ZalvaNexAP.Common
Imports ZalvaNexAP.Applications.SimAppsSharedDefs.Common

Public Class APWizardMain_v1001

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()
    myExtTemplateFile = Path.Combine(Path.GetDirectoryName(Windows.Forms.Application.ExecutablePath), "APExtWiz2005.Template.xml")
    myGccTemplateFile = Path.Combine(Path.GetDirectoryName(Windows.Forms.Application.ExecutablePath), "APGccTemplate.xml")

    ' Both templates are required. The message lists each missing file on its own line before the
    ' process exits with code 1.
    If Not (File.Exists(myExtTemplateFile) AndAlso File.Exists(myGccTemplateFile)) Then
      Dim errMsg As String = "The following ZalvaNex AP Extension Project Template file(s) are missing:"
      If Not File.Exists(myExtTemplateFile) Then
        errMsg &= ControlChars.NewLine & myExtTemplateFile
      End If
      If Not File.Exists(myGccTemplateFile) Then
        errMsg &= ControlChars.NewLine & myGccTemplateFile
      End If
      MsgBox(errMsg, MsgBoxStyle.Critical, "Unable to load the Extension Wizard")
      Environment.Exit(1)
      Return
    End If

    ' Make sure that the $ASI environment variable is set.
    myASI = Environment.GetEnvironmentVariable("ASI")
    If IsNothing(myASI) Then
      MsgBox("The $ASI Environment Variable is not set.", MsgBoxStyle.Critical, "Unable to load the Extension Wizard")
      Environment.Exit(1)
    End If

    ' Make sure that $ASI is ASCII
    If (Not EncodingFormats.IsASCII(myASI)) Then
      MsgBox("The $ASI Environment Variable is non-ASCII." & ControlChars.NewLine & "ZalvaNex AP does not support non-ASCII characters in path and file names." & ControlChars.NewLine & ControlChars.NewLine & "$ASI = " & """" & myASI & """", MsgBoxStyle.Critical, "Unable to load the Extension Wizard")
      Environment.Exit(1)
      Return
    End If

    ' Turns alternate separators into the primary one, so later case-insensitive comparisons
    ' against folder-dialog paths match. For example, "C:/ap" becomes "C:\ap" on Windows.
    myASI = myASI.Replace(Path.AltDirectorySeparatorChar, Path.DirectorySeparatorChar)
    myUserExtPath = myASI & Path.DirectorySeparatorChar & "userext"
    myCustExtPath = myASI & Path.DirectorySeparatorChar & "custext"

    lblASI.Text = "$ASI = " & myASI

    APEnvironment.ValidateAPMacroFormsDLL(myASI)

    ' Runs after myASI and the derived userext and custext folders are set, since it is handed
    ' this form.
    WizardConfig_v1001.ReadConfigFile(Me)
    txtName.Focus()
  End Sub 'New

#Region "Member Variables"
    Private myExtTemplateFile As String = String.Empty
    Private myGccTemplateFile As String = String.Empty
    ''' <summary>
    ''' The true target folder. txtLocation may show a "$ASI"-abbreviated form of it, so code that
    ''' needs the real path reads this value and not the text box.
    ''' </summary>
    Private myExtensionPath As String = String.Empty
  Private myASI As String = String.Empty
  Private myUserExtPath As String = String.Empty
  Private myCustExtPath As String = String.Empty
#End Region

#Region "Public Properities"

  ''' <summary>
  ''' Setting the path also refreshes txtLocation, which in turn re-evaluates the OK button through
  ''' txtLocation_TextChanged.
  ''' </summary>
  Public Property ExtensionPath() As String
    Get
      Return myExtensionPath
    End Get
    Set(ByVal Value As String)
      myExtensionPath = Value
      SetLocationText()
    End Set
  End Property

    ''' <summary>
    ''' Exposes the template paths and the ASI value resolved in the constructor to code that is
    ''' handed this form.
    ''' </summary>
    Public ReadOnly Property ExtTemplateFileName() As String
        Get
            Return myExtTemplateFile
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

#End Region

#Region "Event Handlers"

  Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
    statusWizMain.Panels(0).Text = ""
    picCaution.Visible = False

    ' Assigning Text below re-enters this handler, which clears the status panel. The caution
    ' message is therefore set after the truncation so that it survives.
    If (txtName.Text.Length > 21) Then
      txtName.Text = txtName.Text.Substring(0, 21)
      ' Assigning Text moves the caret to the start, so this puts it back at the end of the 21
      ' kept characters.
      txtName.Select(21, 0)
      statusWizMain.Panels(0).Text = "The Extension name may not exceed 21 characters."
      picCaution.Visible = True
    End If

    UpdateOKButton()

  End Sub

  Private Sub txtLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLocation.TextChanged
    UpdateOKButton()
  End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Dim destLocation As String = Trim(ExtensionPath)
        Dim destName As String = Trim(txtName.Text)
        ' For example, location "C:\ext" and name "Foo" give "C:\ext\Foo\Foo.vcproj". Note that
        ' the location comes from ExtensionPath, not from the displayed text.
        Dim vcProjFile As String = Path.Combine(Path.Combine(destLocation, destName), destName & ".vcproj")

        If txtName.Text.IndexOfAny(CType("`~!@#$%^&*()_+|-=[]{};':,.\/<>?""", Char())) >= 0 Then
            MsgBox("The Name is not valid.  The name can't contain any of the following characters: " & ControlChars.NewLine & "`~!@#$%^&*()_+|-=[]{};':,.\/<>?""", MsgBoxStyle.OkOnly, Nothing)
            Return
        End If

        If txtLocation.Text.IndexOfAny(CType("*?""<>|", Char())) >= 0 Then
            MsgBox("The Location is not valid.  The location can't contain any of the following characters: " & ControlChars.NewLine & "*?""<>|", MsgBoxStyle.OkOnly, Nothing)
            Return
        End If

        ' A colon is accepted only as the second character, as after a drive letter. "C:\ext"
        ' passes, while "ab:c" is rejected with position 2.
        If txtLocation.Text.IndexOfAny(CType(":", Char())) >= 0 AndAlso txtLocation.Text.IndexOfAny(CType(":", Char())) <> 1 Then
            MsgBox("The Location is not valid.  The location can't contain the charater ':' at position " & txtLocation.Text.IndexOfAny(CType(":", Char())).ToString & ".", MsgBoxStyle.OkOnly, Nothing)
            Return
        End If

        If File.Exists(vcProjFile) Then
            MsgBox("The Project already exists, please select a different name or location.", MsgBoxStyle.OkOnly, Nothing)
            Return
        End If

        Dim wizardConfirm As New APWizardConfirm_v1001(Me)
        ' If the confirmation is cancelled, the form stays open for further edits. On OK, the
        ' configuration is written before generation, and the wizard then closes.
        If wizardConfirm.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' configuration is OK, save it
            WizardConfig_v1001.WriteConfigFile(Me)

            ' start the extension build process
            BuildAndOpenExtension()
            Me.Close()
            Return

        End If

    End Sub

  Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
    Me.Close()
  End Sub

  Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
    Dim selPath As New FolderBrowserDialog

    selPath.RootFolder = Environment.SpecialFolder.MyComputer
    If ExtensionPath <> "" Then
      selPath.SelectedPath = ExtensionPath
    End If
    If selPath.ShowDialog = Windows.Forms.DialogResult.OK Then
      If (Not EncodingFormats.IsASCII(selPath.SelectedPath)) Then
        MsgBox("The selected path is non-ASCII." & ControlChars.NewLine & "ZalvaNex AP does not support non-ASCII characters in path and file names." & ControlChars.NewLine & ControlChars.NewLine & "Selected Path = " & """" & selPath.SelectedPath & """", MsgBoxStyle.Critical, "Can't use the Selected Path")
        Return
      End If
      ' When the chosen folder matches custext or userext (ignoring case), the matching checkbox
      ' is ticked. SetExtensionPath is also called directly, because no CheckedChanged event fires
      ' if the box was already ticked.
      If (myASI.Length > 0) Then
        If selPath.SelectedPath.ToLower = myCustExtPath.ToLower Then
          chkCustExt.Checked = True
          SetExtensionPath()
        ElseIf selPath.SelectedPath.ToLower = myUserExtPath.ToLower Then
          chkUserExt.Checked = True
          SetExtensionPath()
        Else
          ' Both boxes are cleared first because their handlers reset ExtensionPath to empty.
          ' Assigning the chosen folder afterwards keeps it from being overwritten.
          chkCustExt.Checked = False
          chkUserExt.Checked = False
          ExtensionPath = selPath.SelectedPath
        End If
      Else
        ExtensionPath = selPath.SelectedPath
      End If
    End If
  End Sub

  Private Sub chkInit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkInit.CheckedChanged
    chkMessage.Enabled = chkInit.Checked
  End Sub

  ''' <summary>
  ''' This handler and chkSUNMake's force the other box on when one is cleared, so at least one
  ''' build type stays selected. The platform choices apply only to the Visual C++ project.
  ''' </summary>
  Private Sub chkVCProj_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVCProj.CheckedChanged
    If (Not chkVCProj.Checked) Then
      chkSUNMake.Checked = True
    End If
    chkWin32.Enabled = chkVCProj.Checked
    chkx64.Enabled = chkVCProj.Checked
  End Sub

  Private Sub chkSUNMake_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSUNMake.CheckedChanged
    If (Not chkSUNMake.Checked) Then
      chkVCProj.Checked = True
    End If
  End Sub

  ''' <summary>
  ''' Unchecking chkUserExt raises its own handler, which also calls SetExtensionPath. The final
  ''' call here settles the path from whichever box ends up ticked, or empties it when neither is.
  ''' </summary>
  Private Sub chkCustExt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCustExt.CheckedChanged
    If chkCustExt.Checked Then
      chkUserExt.Checked = False
    End If
    SetExtensionPath()
  End Sub

  Private Sub chkUserExt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUserExt.CheckedChanged
    If chkUserExt.Checked Then
      chkCustExt.Checked = False
    End If
    SetExtensionPath()
  End Sub

  Private Sub chkExpandASI_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkExpandASI.CheckedChanged
    SetLocationText()
  End Sub

#End Region

#Region "Private Methods"

    Public Sub SetLocationText()
        If (myASI.Length > 0) AndAlso Not chkExpandASI.Checked AndAlso ExtensionPath.ToLower.StartsWith(myASI.ToLower) Then
            txtLocation.Text = "$ASI" & ExtensionPath.Substring(myASI.Length)
        Else
            txtLocation.Text = ExtensionPath
        End If
    End Sub

  Private Sub UpdateOKButton()
    ' OK needs a valid name and a non-blank location. ValidExtensionName may post a caution
    ' message while it is checked.
    If (ValidExtensionName() AndAlso Trim(txtLocation.Text) <> "") Then
      cmdOK.Enabled = True
    Else
      cmdOK.Enabled = False
    End If
  End Sub

    ''' <summary>
    ''' The checks run in order and stop at the first failure, each one setting its own status
    ''' message. The empty-name test must come first, so the first-character test always has a
    ''' character to take.
    ''' </summary>
    Private Function ValidExtensionName() As Boolean
        If Trim(txtName.Text) = "" Then
            Return False
        ElseIf (Not EncodingFormats.IsASCII(Trim(txtName.Text))) Then
            statusWizMain.Panels(0).Text = "The name can't contain non-ASCII characters."
            picCaution.Visible = True
            Return False
        ElseIf txtName.Text.IndexOfAny(CType("`~!@#$%^&*()_+|-=[]{};':,.\/<>?""", Char())) >= 0 Then
            statusWizMain.Panels(0).Text = "The name can't contain any of the following characters: `~!@#$%^&*()_+|-=[]{};':,.\/<>?"""
            picCaution.Visible = True
            Return False
        ElseIf Trim(txtName.Text).Substring(0, 1).IndexOfAny(CType("0123456789", Char())) >= 0 Then
            statusWizMain.Panels(0).Text = "The name can't start with a number."
            picCaution.Visible = True
            Return False
        Else
            Return True
        End If
    End Function

  ''' <summary>
  ''' User extensions win if both boxes were somehow ticked. With neither ticked, the path is
  ''' cleared, which also empties txtLocation.
  ''' </summary>
  Private Sub SetExtensionPath()
    If chkUserExt.Checked Then
      ExtensionPath = myUserExtPath
    ElseIf chkCustExt.Checked Then
      ExtensionPath = myCustExtPath
    Else
      ExtensionPath = String.Empty
    End If
  End Sub

    Private Sub BuildAndOpenExtension()
        ' Generation always happens. The project is then opened only if a Visual C++ project was
        ' requested, otherwise a message reports the target folder.
        APExtensionWriter_v1001.GenerateExtension(Me)
        If chkVCProj.Checked Then
            APExtensionWriter_v1001.OpenVCProj()
        Else
            MsgBox("The extension " & """" & txtName.Text & """" & " has been created in the directory " & """" & ExtensionPath & """" & ".", MsgBoxStyle.Information, "AP Extension Wizard")
        End If
    End Sub


#End Region

    ''' <summary>
    ''' This handler and chkx64's keep at least one target platform ticked by forcing the other on
    ''' when one is cleared.
    ''' </summary>
    Private Sub chkWin32_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWin32.CheckedChanged
        If Not chkWin32.Checked Then
            chkx64.Checked = True
        End If
    End Sub

    Private Sub chkx64_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkx64.CheckedChanged
        If Not chkx64.Checked Then
            chkWin32.Checked = True
        End If
    End Sub

    Private Sub APWizardMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' check for the "UpgradeVCProjMode" parameter
        Dim upgradeVCProjMode As Boolean = False
        ' The argument must match exactly and is case-sensitive. The executable path in the first
        ' element never matches it.
        For Each arg As String In Environment.GetCommandLineArgs
            If arg = "UpgradeVCProjMode" Then
                upgradeVCProjMode = True
                Exit For
            End If
        Next

        ' The constructor has already run its checks and read the configuration by now. In upgrade
        ' mode the wizard is hidden, and it closes as soon as the upgrade dialog returns, so it is
        ' never shown.
        If upgradeVCProjMode Then
            Me.Visible = False
            Dim apUpgradeDlg As New APUpgradeVCProj_v1001
            apUpgradeDlg.ShowDialog()
            Me.Close()               ' close myself
        End If

    End Sub
End Class
