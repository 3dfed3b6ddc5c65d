<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModelPropertiesFrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ModelPropertiesFrm))
        Me.chkRandom = New System.Windows.Forms.CheckBox()
        Me.chkWarmup = New System.Windows.Forms.CheckBox()
        Me.chkCRN = New System.Windows.Forms.CheckBox()
        Me.chkStopLongRuns = New System.Windows.Forms.CheckBox()
        Me.chkAutoSave = New System.Windows.Forms.CheckBox()
        Me.lblWarmup = New System.Windows.Forms.Label()
        Me.lblSampleTime = New System.Windows.Forms.Label()
        Me.lblSeed = New System.Windows.Forms.Label()
        Me.lblMaxRunLength = New System.Windows.Forms.Label()
        Me.lblErrorLimit = New System.Windows.Forms.Label()
        Me.lblAutoSave = New System.Windows.Forms.Label()
        Me.lblRptViewer = New System.Windows.Forms.Label()
        Me.txtRptViewer = New System.Windows.Forms.TextBox()
        Me.cboAutoSave = New System.Windows.Forms.ComboBox()
        Me.cboWarmup = New System.Windows.Forms.ComboBox()
        Me.cboMaxRunLength = New System.Windows.Forms.ComboBox()
        Me.cboSample = New System.Windows.Forms.ComboBox()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnBrouwse = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.numAutoSave = New AutoStat.NumUpDownControl()
        Me.numErrorLimit = New AutoStat.NumUpDownControl()
        Me.numMaxRunLength = New AutoStat.NumUpDownControl()
        Me.numSeed = New AutoStat.NumUpDownControl()
        Me.numSample = New AutoStat.NumUpDownControl()
        Me.numWarmup = New AutoStat.NumUpDownControl()
        Me.chkRepeat = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'chkRandom
        '
        Me.chkRandom.AutoSize = True
        Me.chkRandom.Location = New System.Drawing.Point(11, 12)
        Me.chkRandom.Name = "chkRandom"
        Me.chkRandom.Size = New System.Drawing.Size(124, 17)
        Me.chkRandom.TabIndex = 0
        Me.chkRandom.TabStop = False
        Me.chkRandom.Text = "The model is random"
        Me.chkRandom.UseVisualStyleBackColor = True
        '
        'chkWarmup
        '
        Me.chkWarmup.AutoSize = True
        Me.chkWarmup.Location = New System.Drawing.Point(11, 35)
        Me.chkWarmup.Name = "chkWarmup"
        Me.chkWarmup.Size = New System.Drawing.Size(181, 17)
        Me.chkWarmup.TabIndex = 1
        Me.chkWarmup.Text = "The model takes time to warmup"
        Me.chkWarmup.UseVisualStyleBackColor = True
        '
        'chkCRN
        '
        Me.chkCRN.AutoSize = True
        Me.chkCRN.Location = New System.Drawing.Point(10, 122)
        Me.chkCRN.Name = "chkCRN"
        Me.chkCRN.Size = New System.Drawing.Size(175, 17)
        Me.chkCRN.TabIndex = 6
        Me.chkCRN.Text = "Use Common Random Numbers"
        Me.chkCRN.UseVisualStyleBackColor = True
        '
        'chkStopLongRuns
        '
        Me.chkStopLongRuns.AutoSize = True
        Me.chkStopLongRuns.Location = New System.Drawing.Point(11, 182)
        Me.chkStopLongRuns.Name = "chkStopLongRuns"
        Me.chkStopLongRuns.Size = New System.Drawing.Size(241, 17)
        Me.chkStopLongRuns.TabIndex = 8
        Me.chkStopLongRuns.Text = "Stop runs that appear to be running too long"
        Me.chkStopLongRuns.UseVisualStyleBackColor = True
        '
        'chkAutoSave
        '
        Me.chkAutoSave.AutoSize = True
        Me.chkAutoSave.Location = New System.Drawing.Point(11, 292)
        Me.chkAutoSave.Name = "chkAutoSave"
        Me.chkAutoSave.Size = New System.Drawing.Size(174, 17)
        Me.chkAutoSave.TabIndex = 12
        Me.chkAutoSave.Text = "AutoSave while executing runs"
        Me.chkAutoSave.UseVisualStyleBackColor = True
        '
        'lblWarmup
        '
        Me.lblWarmup.AutoSize = True
        Me.lblWarmup.Location = New System.Drawing.Point(8, 65)
        Me.lblWarmup.Name = "lblWarmup"
        Me.lblWarmup.Size = New System.Drawing.Size(106, 13)
        Me.lblWarmup.TabIndex = 20
        Me.lblWarmup.Text = "Default warmup time"
        '
        'lblSampleTime
        '
        Me.lblSampleTime.AutoSize = True
        Me.lblSampleTime.Location = New System.Drawing.Point(8, 92)
        Me.lblSampleTime.Name = "lblSampleTime"
        Me.lblSampleTime.Size = New System.Drawing.Size(101, 13)
        Me.lblSampleTime.TabIndex = 21
        Me.lblSampleTime.Text = "Default sample time"
        '
        'lblSeed
        '
        Me.lblSeed.AutoSize = True
        Me.lblSeed.Location = New System.Drawing.Point(8, 152)
        Me.lblSeed.Name = "lblSeed"
        Me.lblSeed.Size = New System.Drawing.Size(81, 13)
        Me.lblSeed.TabIndex = 22
        Me.lblSeed.Text = "Seed increment"
        '
        'lblMaxRunLength
        '
        Me.lblMaxRunLength.AutoSize = True
        Me.lblMaxRunLength.Location = New System.Drawing.Point(8, 212)
        Me.lblMaxRunLength.Name = "lblMaxRunLength"
        Me.lblMaxRunLength.Size = New System.Drawing.Size(167, 13)
        Me.lblMaxRunLength.TabIndex = 23
        Me.lblMaxRunLength.Text = "Maximum real time a run can take"
        '
        'lblErrorLimit
        '
        Me.lblErrorLimit.AutoSize = True
        Me.lblErrorLimit.Location = New System.Drawing.Point(8, 239)
        Me.lblErrorLimit.Name = "lblErrorLimit"
        Me.lblErrorLimit.Size = New System.Drawing.Size(74, 13)
        Me.lblErrorLimit.TabIndex = 24
        Me.lblErrorLimit.Text = "Error Run limit"
        '
        'lblAutoSave
        '
        Me.lblAutoSave.AutoSize = True
        Me.lblAutoSave.Location = New System.Drawing.Point(8, 322)
        Me.lblAutoSave.Name = "lblAutoSave"
        Me.lblAutoSave.Size = New System.Drawing.Size(129, 13)
        Me.lblAutoSave.TabIndex = 25
        Me.lblAutoSave.Text = "Time between AutoSaves"
        '
        'lblRptViewer
        '
        Me.lblRptViewer.AutoSize = True
        Me.lblRptViewer.Location = New System.Drawing.Point(8, 349)
        Me.lblRptViewer.Name = "lblRptViewer"
        Me.lblRptViewer.Size = New System.Drawing.Size(103, 13)
        Me.lblRptViewer.TabIndex = 26
        Me.lblRptViewer.Text = "Message File Viewer"
        '
        'txtRptViewer
        '
        Me.txtRptViewer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRptViewer.Location = New System.Drawing.Point(128, 346)
        Me.txtRptViewer.Name = "txtRptViewer"
        Me.txtRptViewer.Size = New System.Drawing.Size(128, 21)
        Me.txtRptViewer.TabIndex = 15
        '
        'cboAutoSave
        '
        Me.cboAutoSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAutoSave.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAutoSave.FormattingEnabled = True
        Me.cboAutoSave.Location = New System.Drawing.Point(262, 319)
        Me.cboAutoSave.Name = "cboAutoSave"
        Me.cboAutoSave.Size = New System.Drawing.Size(75, 21)
        Me.cboAutoSave.TabIndex = 14
        '
        'cboWarmup
        '
        Me.cboWarmup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboWarmup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWarmup.FormattingEnabled = True
        Me.cboWarmup.Location = New System.Drawing.Point(262, 62)
        Me.cboWarmup.Name = "cboWarmup"
        Me.cboWarmup.Size = New System.Drawing.Size(75, 21)
        Me.cboWarmup.TabIndex = 3
        '
        'cboMaxRunLength
        '
        Me.cboMaxRunLength.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMaxRunLength.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMaxRunLength.FormattingEnabled = True
        Me.cboMaxRunLength.Location = New System.Drawing.Point(262, 209)
        Me.cboMaxRunLength.Name = "cboMaxRunLength"
        Me.cboMaxRunLength.Size = New System.Drawing.Size(75, 21)
        Me.cboMaxRunLength.TabIndex = 10
        '
        'cboSample
        '
        Me.cboSample.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSample.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSample.FormattingEnabled = True
        Me.cboSample.Location = New System.Drawing.Point(262, 89)
        Me.cboSample.Name = "cboSample"
        Me.cboSample.Size = New System.Drawing.Size(75, 21)
        Me.cboSample.TabIndex = 5
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Location = New System.Drawing.Point(262, 374)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 23)
        Me.btnHelp.TabIndex = 19
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(100, 374)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 17
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnBrouwse
        '
        Me.btnBrouwse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrouwse.Location = New System.Drawing.Point(262, 346)
        Me.btnBrouwse.Name = "btnBrouwse"
        Me.btnBrouwse.Size = New System.Drawing.Size(75, 23)
        Me.btnBrouwse.TabIndex = 16
        Me.btnBrouwse.Text = "Browse..."
        Me.btnBrouwse.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(181, 374)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 18
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'numAutoSave
        '
        Me.numAutoSave.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numAutoSave.IntegerOnly = False
        Me.numAutoSave.Location = New System.Drawing.Point(182, 319)
        Me.numAutoSave.Margin = New System.Windows.Forms.Padding(0)
        Me.numAutoSave.Maximum = 999999999.0R
        Me.numAutoSave.Minimum = 1.0R
        Me.numAutoSave.Name = "numAutoSave"
        Me.numAutoSave.Size = New System.Drawing.Size(75, 21)
        Me.numAutoSave.TabIndex = 13
        Me.numAutoSave.Value = 1.0R
        '
        'numErrorLimit
        '
        Me.numErrorLimit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numErrorLimit.IntegerOnly = True
        Me.numErrorLimit.Location = New System.Drawing.Point(181, 236)
        Me.numErrorLimit.Margin = New System.Windows.Forms.Padding(0)
        Me.numErrorLimit.Maximum = 999999999.0R
        Me.numErrorLimit.Minimum = 1.0R
        Me.numErrorLimit.Name = "numErrorLimit"
        Me.numErrorLimit.Size = New System.Drawing.Size(75, 21)
        Me.numErrorLimit.TabIndex = 11
        Me.numErrorLimit.Value = 5.0R
        '
        'numMaxRunLength
        '
        Me.numMaxRunLength.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numMaxRunLength.IntegerOnly = False
        Me.numMaxRunLength.Location = New System.Drawing.Point(181, 209)
        Me.numMaxRunLength.Margin = New System.Windows.Forms.Padding(0)
        Me.numMaxRunLength.Maximum = 999999999.0R
        Me.numMaxRunLength.Minimum = 0R
        Me.numMaxRunLength.Name = "numMaxRunLength"
        Me.numMaxRunLength.Size = New System.Drawing.Size(75, 21)
        Me.numMaxRunLength.TabIndex = 9
        Me.numMaxRunLength.Value = 0R
        '
        'numSeed
        '
        Me.numSeed.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numSeed.IntegerOnly = True
        Me.numSeed.Location = New System.Drawing.Point(181, 149)
        Me.numSeed.Margin = New System.Windows.Forms.Padding(0)
        Me.numSeed.Maximum = 999999999.0R
        Me.numSeed.Minimum = 1.0R
        Me.numSeed.Name = "numSeed"
        Me.numSeed.Size = New System.Drawing.Size(75, 21)
        Me.numSeed.TabIndex = 7
        Me.numSeed.Value = 1.0R
        '
        'numSample
        '
        Me.numSample.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numSample.IntegerOnly = False
        Me.numSample.Location = New System.Drawing.Point(181, 89)
        Me.numSample.Margin = New System.Windows.Forms.Padding(0)
        Me.numSample.Maximum = 999999999.0R
        Me.numSample.Minimum = 1.0E-7R
        Me.numSample.Name = "numSample"
        Me.numSample.Size = New System.Drawing.Size(75, 21)
        Me.numSample.TabIndex = 4
        Me.numSample.Value = 1.0E-7R
        '
        'numWarmup
        '
        Me.numWarmup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numWarmup.IntegerOnly = False
        Me.numWarmup.Location = New System.Drawing.Point(181, 62)
        Me.numWarmup.Margin = New System.Windows.Forms.Padding(0)
        Me.numWarmup.Maximum = 999999999.0R
        Me.numWarmup.Minimum = 0R
        Me.numWarmup.Name = "numWarmup"
        Me.numWarmup.Size = New System.Drawing.Size(75, 21)
        Me.numWarmup.TabIndex = 2
        Me.numWarmup.Value = 0R
        '
        'chkRepeat
        '
        Me.chkRepeat.AutoSize = True
        Me.chkRepeat.Location = New System.Drawing.Point(11, 269)
        Me.chkRepeat.Name = "chkRepeat"
        Me.chkRepeat.Size = New System.Drawing.Size(115, 17)
        Me.chkRepeat.TabIndex = 27
        Me.chkRepeat.Text = "Repeat Error Runs"
        Me.chkRepeat.UseVisualStyleBackColor = True
        '
        'ModelPropertiesFrm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(346, 405)
        Me.Controls.Add(Me.chkRepeat)
        Me.Controls.Add(Me.numAutoSave)
        Me.Controls.Add(Me.numErrorLimit)
        Me.Controls.Add(Me.numMaxRunLength)
        Me.Controls.Add(Me.numSeed)
        Me.Controls.Add(Me.numSample)
        Me.Controls.Add(Me.numWarmup)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnBrouwse)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.cboSample)
        Me.Controls.Add(Me.cboMaxRunLength)
        Me.Controls.Add(Me.cboWarmup)
        Me.Controls.Add(Me.cboAutoSave)
        Me.Controls.Add(Me.txtRptViewer)
        Me.Controls.Add(Me.lblRptViewer)
        Me.Controls.Add(Me.lblAutoSave)
        Me.Controls.Add(Me.lblErrorLimit)
        Me.Controls.Add(Me.lblMaxRunLength)
        Me.Controls.Add(Me.lblSeed)
        Me.Controls.Add(Me.lblSampleTime)
        Me.Controls.Add(Me.lblWarmup)
        Me.Controls.Add(Me.chkAutoSave)
        Me.Controls.Add(Me.chkStopLongRuns)
        Me.Controls.Add(Me.chkCRN)
        Me.Controls.Add(Me.chkWarmup)
        Me.Controls.Add(Me.chkRandom)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(362, 443)
        Me.Name = "ModelPropertiesFrm"
        Me.Text = "Model Properties"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkRandom As System.Windows.Forms.CheckBox
    Friend WithEvents chkWarmup As System.Windows.Forms.CheckBox
    Friend WithEvents chkCRN As System.Windows.Forms.CheckBox
    Friend WithEvents chkStopLongRuns As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoSave As System.Windows.Forms.CheckBox
    Friend WithEvents lblWarmup As System.Windows.Forms.Label
    Friend WithEvents lblSampleTime As System.Windows.Forms.Label
    Friend WithEvents lblSeed As System.Windows.Forms.Label
    Friend WithEvents lblMaxRunLength As System.Windows.Forms.Label
    Friend WithEvents lblErrorLimit As System.Windows.Forms.Label
    Friend WithEvents lblAutoSave As System.Windows.Forms.Label
    Friend WithEvents lblRptViewer As System.Windows.Forms.Label
    Friend WithEvents txtRptViewer As System.Windows.Forms.TextBox
    Friend WithEvents cboAutoSave As System.Windows.Forms.ComboBox
    Friend WithEvents cboWarmup As System.Windows.Forms.ComboBox
    Friend WithEvents cboMaxRunLength As System.Windows.Forms.ComboBox
    Friend WithEvents cboSample As System.Windows.Forms.ComboBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnBrouwse As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents numWarmup As AutoStat.NumUpDownControl
    Friend WithEvents numSample As AutoStat.NumUpDownControl
    Friend WithEvents numSeed As AutoStat.NumUpDownControl
    Friend WithEvents numMaxRunLength As AutoStat.NumUpDownControl
    Friend WithEvents numErrorLimit As AutoStat.NumUpDownControl
    Friend WithEvents numAutoSave As AutoStat.NumUpDownControl
    Friend WithEvents chkRepeat As System.Windows.Forms.CheckBox
End Class
