Imports System.IO
Imports ZalvaNexAP.Applications.SimAppsSharedDefs.Common
Imports Dalrinor.ZalvaNexAP.Common

''' <summary>
''' Dialog for opening or creating a model. Name, ID and path are kept in step, and OK is enabled
''' only when enableControls accepts the current name and path.
''' </summary>
Public Class APOpenModelForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' openExistingModel picks the open or create behaviour. controlsEnabled starts False so the
    ''' first edit enables the ID and project controls once.
    ''' </summary>
    Public Sub New(ByVal openExistingModel As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.openDialog = openExistingModel
        Me.controlsEnabled = False
        Me.itsPrevName = String.Empty

    End Sub

#End Region

    Private itsOpenDialogFlag As Boolean
    Private itsControlsEnabled As Boolean
    Private itsPrevName As String
    Private itsOptionDef As String = String.Empty
    Private itsXMD As String = String.Empty
    Private itsXMDX As String = String.Empty

    Public Property prevName() As String
        Get
            Return itsPrevName
        End Get
        Set(ByVal value As String)
            itsPrevName = value
        End Set
    End Property

    Public Property controlsEnabled() As Boolean
        Get
            Return itsControlsEnabled
        End Get
        Set(ByVal value As Boolean)
            itsControlsEnabled = value
        End Set
    End Property

    Public Property openDialog() As Boolean
        Get
            Return itsOpenDialogFlag
        End Get
        Set(ByVal value As Boolean)
            itsOpenDialogFlag = value
        End Set
    End Property

    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click

        Dim anIndex As Integer
        Dim aPath As String = String.Empty
        Const xmdExt As String = ".xmd"
        Const xmdxExt As String = ".xmdx"
        Const asdExt As String = ".asd"

        If Me.openDialog Then
            Me.OpenFileDialog1.Title = "Open Existing ZalvaNex AP Model"

            ' set the initial directory
            If Trim(txtModelPath.Text) <> "" Then
                Me.OpenFileDialog1.InitialDirectory = Trim(txtModelPath.Text)
            ElseIf APEnvironment.lastModelDirectory <> "" Then
                Me.OpenFileDialog1.InitialDirectory = APEnvironment.lastModelDirectory
            Else
                Me.OpenFileDialog1.InitialDirectory = APEnvironment.DefaultAPModelDirectory
            End If

            ' set the file filters
            Me.OpenFileDialog1.Filter = "Model files (*.xmd; *.xmdx; options.def)|*.xmd; *.xmdx; options.def"
            Me.OpenFileDialog1.FilterIndex = 1

            ' display chooser dialog
            If (OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then

                ' Matching uses a lower-cased copy, but substrings are cut from the original name,
                ' so the user's casing is kept. This relies on ToLower not changing the length.
                Dim lowcaseFile As String = OpenFileDialog1.FileName.ToLower()

                ' handle the old SimEvents models first 
                anIndex = lowcaseFile.LastIndexOf(asdExt)
                ' LastIndexOf finds ".asd" anywhere in the name, not only at the end, and this is
                ' checked first. Index 0 counts as not found. A chosen options.def matches no
                ' branch, so aPath stays empty and the form is left unchanged.
                If (anIndex > 0) Then
                    aPath = OpenFileDialog1.FileName.Substring(0, anIndex)

                ElseIf (lowcaseFile.EndsWith(xmdExt)) Then
                    aPath = OpenFileDialog1.FileName.Substring(0, lowcaseFile.Length - xmdExt.Length)

                ElseIf (lowcaseFile.EndsWith(xmdxExt)) Then
                    aPath = OpenFileDialog1.FileName.Substring(0, lowcaseFile.Length - xmdxExt.Length)
                End If
            End If
        Else
            Me.SaveFileDialog1.Title = "Create New ZalvaNex AP Model"

            ' set the initial directory
            If Trim(txtModelPath.Text) <> "" Then
                Me.SaveFileDialog1.InitialDirectory = Trim(txtModelPath.Text)
            ElseIf APEnvironment.lastModelDirectory <> "" Then
                Me.SaveFileDialog1.InitialDirectory = APEnvironment.lastModelDirectory
            Else
                Me.SaveFileDialog1.InitialDirectory = APEnvironment.DefaultAPModelDirectory
            End If

            ' set the file filters
            Me.SaveFileDialog1.Filter = "Model files (*.xmd; *.xmdx; options.def)|*.xmd; *.xmdx; options.def"
            Me.SaveFileDialog1.FilterIndex = 1
            ' No overwrite prompt here; enableControls warns instead when the model's definition
            ' files already exist.
            Me.SaveFileDialog1.OverwritePrompt = False

            If (Me.txtModelName.Text.Trim() = "") Then
                Me.SaveFileDialog1.FileName = "Model1"
            Else
                Me.SaveFileDialog1.FileName = Me.txtModelName.Text
            End If

            ' display chooser dialog
            If (SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then

                Dim lowcaseFile As String = SaveFileDialog1.FileName.ToLower()

                ' handle the old SimEvents models first 
                anIndex = lowcaseFile.LastIndexOf(asdExt)
                If (anIndex > 0) Then
                    aPath = SaveFileDialog1.FileName.Substring(0, anIndex)

                ElseIf (lowcaseFile.EndsWith(xmdExt)) Then
                    aPath = SaveFileDialog1.FileName.Substring(0, lowcaseFile.Length - xmdExt.Length)

                ElseIf (lowcaseFile.EndsWith(xmdxExt)) Then
                    aPath = SaveFileDialog1.FileName.Substring(0, lowcaseFile.Length - xmdxExt.Length)

                Else
                    ' In create mode, a name with none of the known extensions is used whole as
                    ' the base path.
                    aPath = SaveFileDialog1.FileName
                End If
            End If
        End If

        ' if an fname was chosen
        If aPath <> String.Empty Then
            ' A non-ASCII path is rejected before txtModelPath is touched, so the previous path
            ' stays.
            If Not EncodingFormats.IsASCII(aPath) Then
                ZalvaNexAP.issueMessage("The model path name is non-ASCII." & ControlChars.NewLine & _
                    "ZalvaNex AP does not support non-ASCII characters in path and file names.", _
                    MsgBoxStyle.Critical, _
                    CStr(IIf(Me.openDialog, "Unable to Open Model", "Unable to Create Model")), 1009)
                Exit Sub
            End If

            ' Setting the path raises TextChanged, which derives the name and revalidates, so
            ' cmdOK.Enabled below reflects this new path.
            txtModelPath.Text = aPath & asdExt
            ' set the last model UI path so that the next dialog will come up in the right place
            Dim modelName As String = String.Empty
            Dim modelFolder As String = String.Empty
            Dim subfolder As String = String.Empty
            MiscGlobalConstAndMethods.parsePathForModelAndSubFolder(txtModelPath.Text, modelName, modelFolder, subfolder)
            ' Subfolders of three characters or fewer are not remembered.
            If subfolder.Length > 3 Then
                ' When the model sits in a folder of the same name, the parent is remembered
                ' rather than the model's own folder.
                If modelName.ToLower() = modelFolder.ToLower() Then
                    APEnvironment.lastModelDirectory = subfolder
                Else
                    APEnvironment.lastModelDirectory = subfolder & "\" & modelFolder
                End If
            End If


            If cmdOK.Enabled Then cmdOK.Focus()
        End If
    End Sub

    Private itsNameUpdateInProcess As Boolean
    ''' <summary>
    ''' updateModelAndPath writes into the other text box, which raises this event again. The flag
    ''' makes those nested calls return at once.
    ''' </summary>
    Private Sub txtNameOrPath_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtModelPath.TextChanged, txtModelName.TextChanged
        '   Use our semaphore as flag to avoid recursive handling.
        '   We exit if updates are already in process.
        If itsNameUpdateInProcess Then Exit Sub

        itsNameUpdateInProcess = True

        ' Starts False, so edits to the name box favour the name over the path.
        Dim usingPath As Boolean
        ' User changed the name or the path.
        '   Update one or the other so the information is consistent.
        If sender.Name = "txtModelPath" Then
            usingPath = True
            updateModelAndPath(usingPath)
        Else
            updateModelAndPath(usingPath)
        End If

        enableControls()

        ' Recorded after the update so the next name edit can tell whether the ID was still
        ' following the old name.
        Me.prevName = txtModelName.Text
        itsNameUpdateInProcess = False
    End Sub

    ' The usePath flag indicates that updates will favor the path.
    '   We assume that all trimming has already been performed.
    Private Sub updateModelAndPath(ByVal usePath As Boolean)

        Dim name As String

        If usePath Then
            If MiscGlobalConstAndMethods.mightBeAnASDPath(txtModelPath.Text) Then
                ' Determine the New Name.
                name = MiscGlobalConstAndMethods.modelNameFromPath(txtModelPath.Text)

                ' The ID follows the name only while both are equal. Once the user gives a
                ' distinct ID, it is left alone.
                If txtModelName.Text = txtModelID.Text Then
                    txtModelName.Text = name
                    txtModelID.Text = name
                Else
                    txtModelName.Text = name
                End If
            Else
                '   Leave as is, let the global routine handle it for now.
            End If
        Else
            ' Determine the New Path using txtModelName.Text and txtModelPath.Text.

            ' Handle the ID.
            name = txtModelName.Text
            ' txtModelName already holds the new text, so the ID is compared with the name from
            ' before this edit.
            If prevName = txtModelID.Text Then
                txtModelID.Text = name
            End If

            ' Handle the Path.
            If MiscGlobalConstAndMethods.validASDPath(txtModelPath.Text) Then
                ' Replace the model name with the one from txtModelName.Text.
                Dim modelName As String = String.Empty
                Dim modelFolder As String = String.Empty
                Dim subfolder As String = String.Empty
                MiscGlobalConstAndMethods.parsePathForModelAndSubFolder(txtModelPath.Text, modelName, modelFolder, subfolder)
                ' If any part fails to parse, the definition files and txtInfoOptions keep their
                ' earlier values.
                If modelName.Length > 0 AndAlso modelFolder.Length > 0 AndAlso subfolder.Length > 0 Then
                    ' A folder named after the model is renamed along with it; any other folder is
                    ' kept.
                    If modelFolder.ToLower = modelName.ToLower Then
                        ' name is changing so we have to update it.
                        txtModelPath.Text = MiscGlobalConstAndMethods.buildASDPath(subfolder, name, name)
                    Else
                        txtModelPath.Text = MiscGlobalConstAndMethods.buildASDPath(subfolder, modelFolder, name)
                    End If
                Else
                    Exit Sub
                End If
            Else
                ' Text that is not yet a valid ASD path is used as the base folder for a new one.
                txtModelPath.Text = MiscGlobalConstAndMethods.buildASDPath(txtModelPath.Text, name, name)
            End If
        End If

        ' Update itsOptionDef, itsXMD and itsXMDX.
        MiscGlobalConstAndMethods.ModelDefinitionFilesFromPath(txtModelPath.Text, itsOptionDef, itsXMD, itsXMDX)
        txtInfoOptions.Text = itsOptionDef
    End Sub

    Private Sub enableControls()
        If Me.controlsEnabled = False Then
            Me.controlsEnabled = True
            If Me.openDialog Then
                txtModelID.Enabled = True
                cboProject.Enabled = True
            Else
                ' Enable controls for the add new model dialog.
                txtModelID.Enabled = True
                cboProject.Enabled = True
                txtModelPath.ReadOnly = False
            End If
        End If

        '   Validate Name and Path.
        If MiscGlobalConstAndMethods.basePathWithoutASD(txtModelPath.Text).Length > 0 Then
            ' At least a partial path has been specified.

            ' Check for invalid combinations that can't be sorted out automatically.
            '
            Dim msg As String = String.Empty

            ' An exception leaves the OK button and warning as they were.
            Try
                '   Check for invalid chars in Name or Path.
                If Not EncodingFormats.IsASCII(txtModelName.Text) Then
                    msg = "The model name is not valid.  The name must be in ASCII."
                ElseIf Not EncodingFormats.IsASCII(txtModelPath.Text) Then
                    msg = "The model path is not valid.  The path must be in ASCII."
                ElseIf txtModelName.Text.IndexOfAny(CType("\/:*?""<>|", Char())) >= 0 Then   'following the dialogs naming convention
                    msg = "The model name is not valid.  The name can't contain  \ / : * ? "" < > |"
                ElseIf txtModelPath.Text.IndexOfAny(CType("*?""<>|", Char())) >= 0 Then          'following Window Explorer naming convention
                    msg = "The model path is not valid.  The path can't contain  * ? "" < > |"
                ElseIf Not openDialog Then
                    ' Make sure the model definition files don't exist
                    If File.Exists(itsOptionDef) OrElse File.Exists(itsXMD) OrElse File.Exists(itsXMDX) Then
                        msg = "The model already exists.  Please select a different name."
                    End If
                End If

                ' Indicate message problems or enable the OK button.
                '
                If msg <> String.Empty Then
                    cmdOK.Enabled = False
                    lblWarn.Text = msg
                    lblWarn.Visible = True
                    picCaution.Visible = True
                Else
                    lblWarn.Visible = False
                    picCaution.Visible = False
                    If openDialog Then
                        '   If an existing model is open, then we need to make sure a model definition file exists
                        If File.Exists(itsOptionDef) OrElse File.Exists(itsXMD) OrElse File.Exists(itsXMDX) Then
                            cmdOK.Enabled = True
                        Else
                            cmdOK.Enabled = False
                        End If
                    Else
                        cmdOK.Enabled = True
                    End If
                End If

            Catch anException As Exception
                ' in the event of an exception (such as an empty string) do nothing
            End Try
        Else
            ' With no base path there is nothing to validate, so OK is disabled and any warning is
            ' cleared.
            cmdOK.Enabled = False
            lblWarn.Visible = False
            picCaution.Visible = False
        End If

    End Sub

    Private Sub txtInfoOptions_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInfoOptions.KeyPress, txtModelPath.KeyPress, txtModelName.KeyPress, txtModelID.KeyPress
        ' Swallow the Enter key.
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True
        End If
    End Sub


End Class
