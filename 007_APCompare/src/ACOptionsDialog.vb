' An options dialog that edits the shared ACEnvironment.GlobalOptions object in place. Each
' control handler writes its new value straight into GlobalOptions and enables cmdApply. OK and
' Apply then pass GlobalOptions and SavedGlobalOptions to ACGlobalOptions.UpdateCompareOptions and
' disable cmdApply again. InitializeView copies the options into the controls and sets Initialized
' only at the end, so the CheckedChanged handlers ignore the events raised while the form is being
' filled. Restore resets the options to factory values and reruns InitializeView to show them.
Imports ZalvaNexAP.Applications.Compare

Public Class ACOptionsDialog
    Inherits System.Windows.Forms.Form
    'Constructors--------------------------------------------------------
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'initialize check boxes with environment options.
        chkSingleColumn.Checked = ACEnvironment.GlobalOptions.SingleHeader
        InitializeView()

    End Sub
    'Member definitions---------------------------------------------------
    Private MyFontDialog As New FontDialog
    ''' <summary>
    ''' Gate for the CheckedChanged handlers. It stays False until InitializeView finishes and is
    ''' never reset, so later calls from Restore run with the handlers active.
    ''' </summary>
    Private Initialized As Boolean = False
    'Form controls methods---------------------------------------------
    Private Sub FontButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHeaderFont.Click, cmdDataFont.Click
        With ACEnvironment.GlobalOptions
            MyFontDialog.ShowColor = False
            MyFontDialog.Font = IIf(sender Is cmdHeaderFont, .HeaderFont, .DataFont)
            If MyFontDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                If sender Is cmdHeaderFont Then .HeaderFont = MyFontDialog.Font Else .DataFont = MyFontDialog.Font
                ' Refresh the sample labels so the chosen font is previewed at once.
                SetLabelFonts()
                cmdApply.Enabled = True
            End If
        End With
    End Sub

    Private Sub chkSingleColumn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSingleColumn.CheckedChanged
        If Initialized Then
            ACEnvironment.GlobalOptions.SingleHeader = chkSingleColumn.Checked
            ResetControlsForView()
            cmdApply.Enabled = True
        End If
    End Sub

    Private Sub chkLockKey_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLockKey.CheckedChanged
        If Initialized Then
            ACEnvironment.GlobalOptions.LockedKeyColumn = chkLockKey.Checked
            cmdApply.Enabled = True
        End If
    End Sub

    Private Sub chkUseNumericThresholds_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseNumericThresholds.CheckedChanged
        If Initialized Then
            ACEnvironment.GlobalOptions.UseNumericThresholds = chkUseNumericThresholds.Checked
            ' The amplified-differences choice only matters with numeric thresholds, so it is
            ' enabled only while they are on.
            chkAmpDiffs.Enabled = chkUseNumericThresholds.Checked
            cmdApply.Enabled = True
        End If
    End Sub

    Private Sub chkAmpDiffs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAmpDiffs.CheckedChanged
        If Initialized Then
            ' Checked maps to AmplifiedNumericRangeType and unchecked to
            ' UnamplifiedNumericRangeType.
            If chkAmpDiffs.Checked Then
                ACEnvironment.GlobalOptions.DefaultNumericRangeType = NumericRangeType.AmplifiedNumericRangeType
            Else
                ACEnvironment.GlobalOptions.DefaultNumericRangeType = NumericRangeType.UnamplifiedNumericRangeType
            End If
            cmdApply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' OK and Apply both land here. The options were already changed in place, so this only passes
    ''' the current and saved sets on and disables Apply until the next change.
    ''' </summary>
    Private Sub cmdOK_Apply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click, cmdApply.Click
        'Apply new options to compare options.
        ACGlobalOptions.UpdateCompareOptions(ACEnvironment.GlobalOptions, ACEnvironment.SavedGlobalOptions)
        'Set button enabled status.
        cmdApply.Enabled = False
    End Sub

    Private Sub rdoSideBySide_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoSideBySide.CheckedChanged
        If Initialized Then
            ' This reads the Combined button rather than the sender, so the stored value is True
            ' only when the combined view is selected.
            ACEnvironment.GlobalOptions.CombinedFiles = rdoCombined.Checked
            ResetControlsForView()
            cmdApply.Enabled = True
        End If
    End Sub
    Private Sub ResetControlsForView()
        ' The single header column option applies only to the combined view, so it is disabled in
        ' side-by-side mode.
        chkSingleColumn.Enabled = rdoCombined.Checked
    End Sub

    Private Sub cmdRestore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRestore.Click
        ACEnvironment.GlobalOptions.RestoreFactoryDefaults()
        cmdApply.Enabled = True
        ' Initialized is already True here, so the CheckedChanged handlers run while the controls
        ' are refilled and write the same restored values back.
        InitializeView()
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        ' Open the browser at the directory currently shown. On OK, both the option and the text
        ' box take the new path.
        FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.MyComputer
        FolderBrowserDialog1.SelectedPath = txtCSDirectory.Text
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ACEnvironment.GlobalOptions.DefaultColorSchemeDirectory = FolderBrowserDialog1.SelectedPath
            txtCSDirectory.Text = FolderBrowserDialog1.SelectedPath
            cmdApply.Enabled = True
        End If
    End Sub
    'Form methods------------------------------------------------
    Private Sub InitializeView()
        rdoCombined.Checked = ACEnvironment.GlobalOptions.CombinedFiles
        ' Side-by-side is set as the opposite of Combined, so exactly one of the two is checked.
        rdoSideBySide.Checked = Not rdoCombined.Checked
        chkLockKey.Checked = ACEnvironment.GlobalOptions.LockedKeyColumn
        chkSingleColumn.Checked = ACEnvironment.GlobalOptions.SingleHeader
        chkUseNumericThresholds.Checked = ACEnvironment.GlobalOptions.UseNumericThresholds
        chkAmpDiffs.Checked = (ACEnvironment.GlobalOptions.DefaultNumericRangeType = NumericRangeType.AmplifiedNumericRangeType)
        chkAmpDiffs.Enabled = chkUseNumericThresholds.Checked
        txtCSDirectory.Text = ACEnvironment.GlobalOptions.DefaultColorSchemeDirectory
        ResetControlsForView()
        SetLabelFonts()
        Initialized = True
    End Sub
    Private Sub SetLabelFonts()
        lblHeaderSample.Font = ACEnvironment.GlobalOptions.HeaderFont
        lblDataSample.Font = ACEnvironment.GlobalOptions.DataFont
    End Sub
End Class
