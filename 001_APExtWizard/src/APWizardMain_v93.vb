#Region "Imports statements"

Option Strict On
Option Explicit On

Imports System.Xml
Imports System.Environment
Imports System.IO
Imports Dalrinor.ZalvaNexAP.Common
Imports ZalvaNexAP.Applications.SimAppsSharedDefs

Imports Microsoft.Win32

#End Region

''' <summary>
''' APExt Wizard Main Form
''' </summary>
Public Class APWizardMain_v93

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        myExtTemplateFile = IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "APExtTemplate.xml")
        myGccTemplateFile = IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "APGccTemplate.xml")
        ' Both template files are checked before reporting, so one message lists every missing
        ' file.
        If Not System.IO.File.Exists(myExtTemplateFile) OrElse Not System.IO.File.Exists(myGccTemplateFile) Then
            Dim msg As String = "The following ZalvaNex AP Extension Project Template file(s) are missing:"
            If Not System.IO.File.Exists(myExtTemplateFile) Then
                msg = msg & vbCrLf & myExtTemplateFile
            End If
            If Not System.IO.File.Exists(myGccTemplateFile) Then
                msg = msg & vbCrLf & myGccTemplateFile
            End If

            MsgBox(msg, MsgBoxStyle.Critical, "Unable to load the Extension Wizard")

            ' Returning here leaves $ASI and the extension paths empty. main sees ReturnValue = 1
            ' and never shows the form.
            ReturnValue = 1
            Return
        End If

        'Check for $ASI
        myASI = GetEnvironmentVariable("ASI")
        If IsNothing(myASI) Then
            MsgBox("The $ASI Environment Variable is not set.", MsgBoxStyle.Critical, "Unable to load the Extension Wizard")
            ReturnValue = 1
            Return
        ElseIf Not Common.EncodingFormats.IsASCII(myASI) Then
            MsgBox("The $ASI Environment Variable is non-ASCII." & _
                   vbCrLf & "ZalvaNex AP does not support non-ASCII characters in path and file names." & vbCrLf & vbCrLf & _
                   "$ASI = """ & myASI & """", _
                   MsgBoxStyle.Critical, "Unable to load the Extension Wizard")
            ReturnValue = 1
            Return
        End If

        'Set myASI to match the Separator Character
        myASI = myASI.Replace(IO.Path.AltDirectorySeparatorChar, IO.Path.DirectorySeparatorChar)

        'Determine location of APExtensions directories and if there is an extensions directory in either of the standard locations
        myUserExtPath = myASI & IO.Path.DirectorySeparatorChar & "userext"
        myCustExtPath = myASI & IO.Path.DirectorySeparatorChar & "custext"

        lblASI.Text = "$ASI = " & myASI

        'Check for the correct APMacrosForms.dll
        Dalrinor.ZalvaNexAP.Common.APEnvironment.ValidateAPMacroFormsDLL(myASI)

        'Get the previously used location path for this machine
        WizardConfig_v93.ReadConfigFile(Me)

        txtName.Focus()

    End Sub

    'Member variables
    Private Shared myReturnValue As Int32 = 0
    Private myExtTemplateFile As String = String.Empty
    Private myGccTemplateFile As String = String.Empty
    Private myExtensionPath As String = String.Empty
    Private myASI As String = String.Empty
    Private myUserExtPath As String = String.Empty
    Private myCustExtPath As String = String.Empty

    ''' <summary>
    ''' Main function for the APExtensionWizard.
    ''' </summary>
    Public Overloads Shared Function main(ByVal CmdArgs() As String) As Int32

        'Run the form
        Dim WizFrm As APWizardMain_v93
        WizFrm = New APWizardMain_v93
        ' The constructor cannot cancel its own creation, so it reports a fatal startup error
        ' through the shared ReturnValue. Checking it here keeps a half-initialised form from ever
        ' being run.
        If ReturnValue = 1 Then
            Return ReturnValue
        End If

        Application.Run(WizFrm)

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Extension path
    ''' </summary>
    ''' <remarks>Setting the extension path updates the location textbox</remarks>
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
    ''' Return value
    ''' </summary>
    Public Shared Property ReturnValue() As Int32
        Get
            Return myReturnValue
        End Get
        Set(ByVal Value As Int32)
            myReturnValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Name of the extension template file
    ''' </summary>
    Public ReadOnly Property ExtTemplateFileName() As String
        Get
            Return myExtTemplateFile
        End Get
    End Property

    ''' <summary>
    ''' Name of the GCC template file
    ''' </summary>
    Public ReadOnly Property GccTemplateFileName() As String
        Get
            Return myGccTemplateFile
        End Get
    End Property

    ''' <summary>
    ''' Value of the $ASI variable
    ''' </summary>
    Public ReadOnly Property ASIVar() As String
        Get
            Return myASI
        End Get
    End Property

    ''' <summary>
    ''' Check the Extension Name
    ''' </summary>
    ''' <remarks>Update status and Ok buttons</remarks>
    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        ' The status is reset on every edit. ValidExtensionName sets it again if the name is still
        ' invalid.
        statusWizMain.Panels(0).Text = ""

        picCaution.Visible = False

        ' Setting Text below raises TextChanged again, and that nested pass clears the status. The
        ' message is set only after it returns, so it stays visible. At 21 characters the nested
        ' pass does not truncate again.
        If txtName.Text.Length > 21 Then
            txtName.Text = txtName.Text.Substring(0, 21)
            ' Assigning Text moves the caret to the start, so it is put back at the end.
            txtName.Select(21, 0)
            statusWizMain.Panels(0).Text = "The Extension name may not exceed 21 characters."
            picCaution.Visible = True
        End If

        UpdateOKButton()

    End Sub

    ''' <summary>
    ''' Location text changed and update ok button
    ''' </summary>
    Private Sub txtLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLocation.TextChanged
        UpdateOKButton()
    End Sub

    ''' <summary>
    ''' OK button pressed
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim ExtLocation As String
        ' Example: location "C:\AP\custext" and name "Foo" give "C:\AP\custext\Foo\Foo.vcproj".
        ExtLocation = Path.Combine(Path.Combine(Trim(ExtensionPath), Trim(txtName.Text)), Trim(txtName.Text) & ".vcproj")

        If txtName.Text.IndexOfAny("`~!@#$%^&*()_+|-=[]{};':,.\/<>?""".ToCharArray()) >= 0 Then
            MsgBox("The Name is not valid.  The name can't contain any of the following characters: " & vbCrLf & _
                   "`~!@#$%^&*()_+|-=[]{};':,.\/<>?""", MsgBoxStyle.OkOnly)
            Exit Sub
        ElseIf txtLocation.Text.IndexOfAny("*?""<>|".ToCharArray()) >= 0 Then
            MsgBox("The Location is not valid.  The location can't contain any of the following characters: " & vbCrLf & _
                   "*?""<>|", MsgBoxStyle.OkOnly)
            Exit Sub
        ElseIf txtLocation.Text.IndexOfAny(":".ToCharArray()) >= 0 AndAlso txtLocation.Text.IndexOfAny(":".ToCharArray()) <> 1 Then
            MsgBox("The Location is not valid.  The location can't contain the charater ':' at position " & txtLocation.Text.IndexOfAny(":".ToCharArray()).ToString & ".", MsgBoxStyle.OkOnly)
            Exit Sub
        ElseIf IO.File.Exists(ExtLocation) Then
            MsgBox("The Project already exists, please select a different name or location.", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        'Display the confirmation dialog (Yes, No, Cancel)
        Dim ConfirmFrm As APWizardConfirm_v93
        ConfirmFrm = New APWizardConfirm_v93(Me)
        ' Settings are saved only after the user confirms, and before the project is generated.
        If ConfirmFrm.ShowDialog() = DialogResult.OK Then
            'Build the extension and save the configuration settings
            WizardConfig_v93.WriteConfigFile(Me)
            BuildAndOpenExtension()
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Browse button
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Dim Browser As New FolderBrowserDialog
        ' SelectedPath is only honoured when it lies under this root.
        Browser.RootFolder = SpecialFolder.MyComputer

        If ExtensionPath <> "" Then
            Browser.SelectedPath = ExtensionPath
        End If

        If Browser.ShowDialog() = DialogResult.OK Then
            If Not Common.EncodingFormats.IsASCII(Browser.SelectedPath) Then
                MsgBox("The selected path is non-ASCII." & _
                       vbCrLf & "ZalvaNex AP does not support non-ASCII characters in path and file names." & vbCrLf & vbCrLf & _
                       "Selected Path = """ & Browser.SelectedPath & """", _
                       MsgBoxStyle.Critical, "Can't use the Selected Path")
                Exit Sub

            ElseIf myASI.Length > 0 Then
                'See if the seleted path is CustExt or UserExt

                If Browser.SelectedPath.ToLower() = myCustExtPath.ToLower() Then
                    ' If this box is already checked, no CheckedChanged fires. The explicit
                    ' SetExtensionPath call still updates the path.
                    chkCustExt.Checked = True
                    SetExtensionPath()
                ElseIf Browser.SelectedPath.ToLower() = myUserExtPath.ToLower() Then
                    chkUserExt.Checked = True
                    SetExtensionPath()
                Else
                    ' Unchecking raises the handlers, which clear ExtensionPath. The browsed path
                    ' must be assigned after these lines, or it is lost.
                    chkCustExt.Checked = False
                    chkUserExt.Checked = False

                    ExtensionPath = Browser.SelectedPath
                End If
            Else
                ExtensionPath = Browser.SelectedPath
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checkbox changed
    ''' </summary>
    ''' <remarks>Update the messages checkbox</remarks>
    Private Sub chkInit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInit.CheckedChanged
        ' The messages file option can only be changed while the init function is selected.
        chkMessage.Enabled = chkInit.Checked
    End Sub

    ''' <summary>
    ''' Checkbox changed
    ''' </summary>
    ''' <remarks>Update the makefile checkbox </remarks>
    Private Sub chkVCProj_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVCProj.CheckedChanged
        ' This handler and chkSUNMake_CheckedChanged together keep at least one build file type
        ' selected. Unchecking one checks the other.
        If Not chkVCProj.Checked Then
            chkSUNMake.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Checkbox changed
    ''' </summary>
    ''' <remarks>Update the project checkbox</remarks>
    Private Sub chkSUNMake_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSUNMake.CheckedChanged
        If Not chkSUNMake.Checked Then
            chkVCProj.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Checkbox changed
    ''' </summary>
    ''' <remarks>Update the extension path</remarks>
    Private Sub chkCustExt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCustExt.CheckedChanged
        'Limit to one box checked
        If chkCustExt.Checked Then
            ' Unchecking the other box raises its handler, which also calls SetExtensionPath. With
            ' neither box checked the path becomes empty.
            chkUserExt.Checked = False
        End If

        SetExtensionPath()
    End Sub

    ''' <summary>
    ''' Checkbox changed
    ''' </summary>
    ''' <remarks>Update the extension path</remarks>
    Private Sub chkUserExt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUserExt.CheckedChanged
        'Limit to one box checked
        If chkUserExt.Checked Then
            chkCustExt.Checked = False
        End If

        SetExtensionPath()
    End Sub

    ''' <summary>
    ''' Checkbox changed
    ''' </summary>
    ''' <remarks>Update the location textbox</remarks>
    Private Sub chkExpandASI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExpandASI.CheckedChanged
        SetLocationText()
    End Sub

    ''' <summary>
    ''' Set the location text box
    ''' </summary>
    ''' <remarks>Replace the ASI path if the flag is set</remarks>
    Public Sub SetLocationText()
        If myASI.Length > 0 AndAlso _
           Not chkExpandASI.Checked AndAlso _
           ExtensionPath.ToLower.StartsWith(myASI.ToLower) Then

            ' This shows the path relative to $ASI when expansion is off. Example: $ASI "C:\AP"
            ' and path "c:\ap\custext" give "$ASI\custext".
            txtLocation.Text = "$ASI" & ExtensionPath.Substring(myASI.Length)

        Else
            txtLocation.Text = ExtensionPath

        End If

    End Sub

    ''' <summary>
    ''' Update the OK button
    ''' </summary>
    Private Sub UpdateOKButton()
        ' The location is empty until a standard folder is ticked or a folder is browsed to, so OK
        ' stays disabled until then.
        If ValidExtensionName() AndAlso _
           Trim(txtLocation.Text) <> "" Then
            cmdOK.Enabled = True
        Else
            cmdOK.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Check if the extension name is valid
    ''' </summary>
    Private Function ValidExtensionName() As Boolean
        If Trim(txtName.Text) = "" Then
            Return False

        ElseIf Not Common.EncodingFormats.IsASCII(Trim(txtName.Text)) Then
            statusWizMain.Panels(0).Text = "The name can't contain non-ASCII characters."
            picCaution.Visible = True
            Return False

        ElseIf txtName.Text.IndexOfAny("`~!@#$%^&*()_+|-=[]{};':,.\/<>?""".ToCharArray()) >= 0 Then
            statusWizMain.Panels(0).Text = "The name can't contain any of the following characters: `~!@#$%^&*()_+|-=[]{};':,.\/<>?"""
            picCaution.Visible = True
            Return False

        ElseIf Trim(txtName.Text).Substring(0, 1).IndexOfAny("0123456789".ToCharArray()) >= 0 Then
            statusWizMain.Panels(0).Text = "The name can't start with a number."
            picCaution.Visible = True
            Return False

        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Set the path out of the location
    ''' </summary>
    Private Sub SetExtensionPath()
        ' UserExt is tested first, but the checkbox handlers never leave both boxes checked.
        If chkUserExt.Checked Then
            ExtensionPath = myUserExtPath

        ElseIf chkCustExt.Checked Then
            ExtensionPath = myCustExtPath

        Else
            ExtensionPath = String.Empty

        End If

    End Sub

    ''' <summary>
    ''' Build the extension and open the .vcproj file in VS2005
    ''' </summary>
    Private Sub BuildAndOpenExtension()
        APExtensionWriter_v93.GenerateExtension(Me)

        ' The project is opened only when a Visual Studio project was generated. Otherwise the
        ' user is told where the files went.
        If chkVCProj.Checked Then
            APExtensionWriter_v93.OpenVCProj()

        Else
            MsgBox("The extension """ & txtName.Text & _
                   """ has been created in the directory """ & ExtensionPath & """.", _
                   MsgBoxStyle.Information, _
                   "AP Extension Wizard")

        End If

    End Sub

End Class
