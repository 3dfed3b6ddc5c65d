' Collects a model path, name, ID and project, either to open an existing model or to create a new
' one, with the mode fixed by the constructor flag. The browse button fills the path box from an
' open or save dialog. Any edit to the path or name box runs through txtNameOrPath_TextChanged,
' which syncs the other box in updateModelAndPath and then revalidates in EnableControls, which
' sets the OK button and warning label. Callers read the trimmed values through the read-only
' properties once the dialog closes.
Option Explicit On 

Imports Dalrinor.ZalvaNexAP.Common
Imports ZalvaNexAP.Applications.SimAppsSharedDefs.Common

Partial Public Class AMOpenModelForm

    ''' <summary>
    ''' OK always starts disabled, and ID and project stay disabled until the first text change runs
    ''' EnableControls. In open mode the name is read-only so it comes only from the path; in create
    ''' mode the path starts at the default directory and is read-only until the first edit.
    ''' </summary>
    Public Sub New(ByVal theOpenExistingModelFlag As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Must be set before the path text is assigned below, because that assignment can raise
        ' TextChanged, whose handler reads this flag in EnableControls.
        MyOpenDialogFlag = theOpenExistingModelFlag

        txtModelID.Text = String.Empty

        If theOpenExistingModelFlag Then
            Me.Text = "Open Existing AutoMod Model"
            txtModelPath.Text = String.Empty
            txtModelName.ReadOnly = True
            txtModelID.Enabled = False
            cboProject.Enabled = False
            cmdOK.Enabled = False
            txtModelPath.Select()
        Else
            Me.Text = "Create New AutoMod Model"
            txtModelPath.Text = AMEnvironment.DefaultAMModelDirectory
            ' Setting a non-empty default path can raise TextChanged, which enables these controls
            ' and clears ReadOnly, so these lines restore the starting state afterwards.
            txtModelID.Enabled = False
            cboProject.Enabled = False
            txtModelPath.ReadOnly = True
            cmdOK.Enabled = False
            txtModelName.Select()
        End If

        ' Final reset, so any warning or enabled OK left by an event raised during construction is
        ' cleared.
        cmdOK.Enabled = False
        lblWarn.Visible = False
        picCaution.Visible = False

    End Sub

    Private MyOpenDialogFlag As Boolean
    ''' <summary>
    ''' Name text as of the previous change event; updateModelAndPath compares it with the ID to
    ''' decide whether the ID still follows the name.
    ''' </summary>
    Private MyPrevName As String = String.Empty

    Public ReadOnly Property ModelPath() As String
        Get
            Return Trim(txtModelPath.Text)
        End Get
    End Property

    Public ReadOnly Property ModelName() As String
        Get
            Return Trim(txtModelName.Text)
        End Get
    End Property

    Public ReadOnly Property ModelID() As String
        Get
            Return Trim(txtModelID.Text)
        End Get
    End Property

    Public ReadOnly Property Project() As String
        Get
            Return Trim(cboProject.Text)
        End Get
    End Property

    ''' <summary>
    ''' Open mode accepts only a file that passes the path validity check. Create mode turns the
    ''' chosen file name into a model path. Cancel or an invalid pick returns with the path box
    ''' unchanged.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click

        Dim ModelPath As String = String.Empty
        Dim tempPath As String = String.Empty

        If MyOpenDialogFlag Then
            OpenFileDialog1.Title = "Open Existing AutoMod Model"
            ' The initial directory is the current path box text, else the last used model
            ' directory, else the default model directory.
            If Trim(txtModelPath.Text) <> String.Empty Then
                OpenFileDialog1.InitialDirectory = Trim(txtModelPath.Text)
            Else
                If APEnvironment.lastModelDirectory <> String.Empty Then
                    OpenFileDialog1.InitialDirectory = APEnvironment.lastModelDirectory
                Else
                    OpenFileDialog1.InitialDirectory = AMEnvironment.DefaultAMModelDirectory
                End If
            End If
            OpenFileDialog1.Filter = "Model files (*.mod; model.amo)|*.mod; model.amo"

            OpenFileDialog1.FilterIndex = 1
            If OpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                If AMPath.ValidAutoModPath(OpenFileDialog1.FileName) Then
                    ModelPath = OpenFileDialog1.FileName
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        Else
            SaveFileDialog1.Title = "Create New AutoMod Model"
            If Trim(txtModelPath.Text) <> String.Empty Then
                SaveFileDialog1.InitialDirectory = Trim(txtModelPath.Text)
            Else
                If APEnvironment.lastModelDirectory <> String.Empty Then
                    SaveFileDialog1.InitialDirectory = APEnvironment.lastModelDirectory
                Else
                    SaveFileDialog1.InitialDirectory = AMEnvironment.DefaultAMModelDirectory
                End If
            End If
            SaveFileDialog1.Filter = "Model files (*.mod)|*.mod"

            SaveFileDialog1.FilterIndex = 1
            ' No overwrite prompt here; an existing model is instead reported by EnableControls as
            ' a warning with OK disabled.
            SaveFileDialog1.OverwritePrompt = False
            If txtModelName.Text.Trim = String.Empty Then
                SaveFileDialog1.FileName = "Model1"
            Else
                SaveFileDialog1.FileName = txtModelName.Text
            End If

            If SaveFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ModelPath = AMPath.GenerateNewModelAutoModDirPath(SaveFileDialog1.FileName)
            Else
                Exit Sub
            End If
        End If

        If ModelPath <> String.Empty Then
            ' A non-ASCII path is reported with message id 1009 and a mode-specific title, and the
            ' path box is not updated.
            If Not EncodingFormats.IsASCII(ModelPath) Then
                issueMessage("The model path name is non-ASCII." & vbNewLine & _
                             "ZalvaNex AP does not support non-ASCII characters in path and file names.", _
                             MsgBoxStyle.Critical, IIf(MyOpenDialogFlag, "Unable to Open Model", "Unable to Create Model"), 1009)
            Else
                ' This assignment raises TextChanged, which re-derives the name and revalidates,
                ' so the cmdOK.Enabled test below reflects the new path.
                txtModelPath.Text = ModelPath
                ' Only directories longer than three characters are kept as the preference: a bare
                ' root such as "C:\" (length 3) is skipped, while "C:\Models" (length 9) is
                ' stored.
                tempPath = IO.Path.GetDirectoryName(AMPath.GetBasePath(ModelPath))

                'Keep User Preference
                If tempPath.Length > 3 Then APEnvironment.lastModelDirectory = tempPath

                If cmdOK.Enabled Then cmdOK.Focus()
            End If
        End If
    End Sub

    Private Sub txtNameOrPath_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtModelName.TextChanged, txtModelPath.TextChanged
        ' updateModelAndPath writes to the other box, which raises this handler again; Busy makes
        ' that nested call return at once, so there is no loop and only the outer call runs
        ' EnableControls.
        Static Busy As Boolean
        If Busy Then Return
        Busy = True

        If sender.Name = "txtModelPath" Then
            updateModelAndPath(True)
        Else
            updateModelAndPath(False)
        End If
        EnableControls()
        ' Recorded after syncing, so the next name edit compares the ID against the name as it was
        ' before that edit.
        MyPrevName = txtModelName.Text

        Busy = False
    End Sub

    Private Sub updateModelAndPath(ByVal UsePath As Boolean)
        Dim modelName As String

        If UsePath Then
            If AMPath.ValidAutoModPath(txtModelPath.Text) Then
                modelName = AMPath.GetModelName(txtModelPath.Text)
                ' A name equal to the ID means the ID is following the name: with both "Line1" and
                ' a new path naming "Line2", both become "Line2", but with ID "L1" only the name
                ' changes.
                If txtModelName.Text = txtModelID.Text Then
                    txtModelName.Text = modelName
                    txtModelID.Text = modelName
                Else
                    txtModelName.Text = modelName
                End If
            End If
        Else
            modelName = txtModelName.Text
            ' Compares with MyPrevName because the name box already holds the new text: previous
            ' "Model1" with ID "Model1", typed to "Model12", sets the ID to "Model12".
            If MyPrevName = txtModelID.Text Then
                txtModelID.Text = modelName
            End If
            ' An empty path stays empty; otherwise it is rebuilt around the new name.
            If txtModelPath.Text <> String.Empty Then
                txtModelPath.Text = AMPath.BuildModelPath(txtModelPath.Text, modelName)
            End If
        End If

    End Sub

    Private Sub txtInfoOptions_KeyPress(ByVal sender As Object, _
                                        ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                                        Handles txtModelPath.KeyPress, txtModelName.KeyPress, txtModelID.KeyPress
        ' Swallows Enter in the three text boxes.
        If e.KeyChar = Chr(Keys.Enter) Then e.Handled = True
    End Sub

    Private Sub EnableControls()
        If MyOpenDialogFlag Then
            txtModelID.Enabled = True
            cboProject.Enabled = True
        Else
            txtModelID.Enabled = True
            cboProject.Enabled = True
            txtModelPath.ReadOnly = False
        End If
        ' The checks run in order and the first failure sets the message; the existing-model check
        ' runs only in create mode and only after all format checks pass.
        If txtModelPath.Text <> String.Empty Then
            Try
                Dim errMsg As String = String.Empty
                If Not AMPath.ValidAutoModPath(txtModelPath.Text) Then
                    errMsg = "The selected path is not a valid path to an AutoMod Model."
                ElseIf Not EncodingFormats.IsASCII(txtModelName.Text) Then
                    errMsg = "The model name is not valid.  The name must be in ASCII."
                ElseIf Not EncodingFormats.IsASCII(txtModelPath.Text) Then
                    errMsg = "The model path is not valid.  The path must be in ASCII."
                ElseIf txtModelName.Text.IndexOfAny("\/:*?""<>|".ToCharArray) >= 0 Then
                    errMsg = "The model name is not valid.  The name can't contain" & _
                             "  \ / : * ? "" < > |"
                ElseIf txtModelPath.Text.IndexOfAny("*?""<>|".ToCharArray) >= 0 Then
                    errMsg = "The model path is not valid.  The path can't contain" & _
                             "  * ? "" < > |"
                ElseIf Not MyOpenDialogFlag Then
                    ' Either the AMO or the MOD file already existing blocks creation.
                    If System.IO.File.Exists(AMPath.GetAMOFileName(txtModelPath.Text)) OrElse _
                       System.IO.File.Exists(AMPath.GetMODFileName(txtModelPath.Text)) Then
                        errMsg = "The model already exists.  Please select a different name."
                    End If
                End If

                If errMsg <> String.Empty Then
                    cmdOK.Enabled = False

                    lblWarn.Text = errMsg
                    lblWarn.Visible = True
                    picCaution.Visible = True
                Else
                    lblWarn.Visible = False
                    picCaution.Visible = False

                    ' Open mode needs at least one of the two model files to exist before OK is
                    ' enabled; if neither does, OK stays off with no warning shown.
                    If MyOpenDialogFlag Then
                        If System.IO.File.Exists(AMPath.GetAMOFileName(txtModelPath.Text)) OrElse _
                           System.IO.File.Exists(AMPath.GetMODFileName(txtModelPath.Text)) Then
                            cmdOK.Enabled = True
                        Else
                            cmdOK.Enabled = False
                        End If
                    Else
                        cmdOK.Enabled = True
                    End If
                End If

            Catch ex As Exception

            End Try
        Else
            ' An empty path disables OK and hides the warning without any message.
            cmdOK.Enabled = False
            lblWarn.Visible = False
            picCaution.Visible = False
        End If
    End Sub

End Class
