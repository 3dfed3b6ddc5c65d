Partial Class AnalysisFrm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AnalysisFrm))
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblRunControl = New System.Windows.Forms.Label
        Me.cboRunControl = New System.Windows.Forms.ComboBox
        Me.lblWarmupMessage = New System.Windows.Forms.Label
        Me.chkCRN = New System.Windows.Forms.CheckBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.FactorsToVaryTab = New System.Windows.Forms.TabPage
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.lstViewVaryFactors = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.pnlResolution = New System.Windows.Forms.Panel
        Me.lblResolution = New System.Windows.Forms.Label
        Me.cboResolution = New System.Windows.Forms.ComboBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btnNewFactor1 = New System.Windows.Forms.Button
        Me.FactorEditorPanel = New System.Windows.Forms.Panel
        Me.HighLowFactorEditor1 = New AutoStat.HighLowFactorEditor
        Me.ValueFactorEditor1 = New AutoStat.ValueFactorEditor
        Me.BeginEndIncrementFactorEditor1 = New AutoStat.BeginEndIncrementFactorEditor
        Me.VaryFactorInfo = New AutoStat.FactorInfo
        Me.pnlSetValuesUsing = New System.Windows.Forms.Panel
        Me.cboSetUsing = New System.Windows.Forms.ComboBox
        Me.lblSetUsing = New System.Windows.Forms.Label
        Me.pnlResolutionMsg = New System.Windows.Forms.Panel
        Me.lblResolutionMessage = New System.Windows.Forms.Label
        Me.RunControlSetupTab = New System.Windows.Forms.TabPage
        Me.numSnapCount = New AutoStat.NumUpDownControl
        Me.numSnapLength = New AutoStat.NumUpDownControl
        Me.cboTimeUnits = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.FitnessFunctionTab = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.txtFFRName = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.cboHiLo = New System.Windows.Forms.ComboBox
        Me.btnDeleteTerm = New System.Windows.Forms.Button
        Me.btnDuplicateTerm = New System.Windows.Forms.Button
        Me.btnAppendTerm = New System.Windows.Forms.Button
        Me.btnInsertTerm = New System.Windows.Forms.Button
        Me.btnNewResponse = New System.Windows.Forms.Button
        Me.btnNewFactor3 = New System.Windows.Forms.Button
        Me.dgvResponse = New System.Windows.Forms.DataGridView
        Me.colType = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.colName = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.colCoefficient = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colDirection = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.OptionsTab = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.numMaxGen = New AutoStat.NumUpDownControl
        Me.numGenPer = New AutoStat.NumUpDownControl
        Me.numGenCnt = New AutoStat.NumUpDownControl
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.chkDoAnalysis = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblOffSpring = New System.Windows.Forms.Label
        Me.numParCnt = New AutoStat.NumUpDownControl
        Me.numMaxRep = New AutoStat.NumUpDownControl
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.ConstantFactorsTab = New System.Windows.Forms.TabPage
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.lstViewConstFactors = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnNewFactor2 = New System.Windows.Forms.Button
        Me.SingleValueFactorEditor1 = New AutoStat.SingleValueFactorEditor
        Me.ConstFactorInfo = New AutoStat.FactorInfo
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnOKNew = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOKRun = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ValidationStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.numReplications = New AutoStat.NumUpDownControl
        Me.TabControl1.SuspendLayout()
        Me.FactorsToVaryTab.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.pnlResolution.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.FactorEditorPanel.SuspendLayout()
        Me.pnlSetValuesUsing.SuspendLayout()
        Me.pnlResolutionMsg.SuspendLayout()
        Me.RunControlSetupTab.SuspendLayout()
        Me.FitnessFunctionTab.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.dgvResponse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OptionsTab.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.ConstantFactorsTab.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Name"
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(44, 6)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(410, 21)
        Me.txtName.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(117, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Number of Replications"
        '
        'lblRunControl
        '
        Me.lblRunControl.AutoSize = True
        Me.lblRunControl.Location = New System.Drawing.Point(4, 65)
        Me.lblRunControl.Name = "lblRunControl"
        Me.lblRunControl.Size = New System.Drawing.Size(64, 13)
        Me.lblRunControl.TabIndex = 4
        Me.lblRunControl.Text = "Run Control"
        '
        'cboRunControl
        '
        Me.cboRunControl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRunControl.FormattingEnabled = True
        Me.cboRunControl.Location = New System.Drawing.Point(74, 62)
        Me.cboRunControl.Name = "cboRunControl"
        Me.cboRunControl.Size = New System.Drawing.Size(141, 21)
        Me.cboRunControl.TabIndex = 3
        '
        'lblWarmupMessage
        '
        Me.lblWarmupMessage.AutoSize = True
        Me.lblWarmupMessage.Location = New System.Drawing.Point(41, 96)
        Me.lblWarmupMessage.Name = "lblWarmupMessage"
        Me.lblWarmupMessage.Size = New System.Drawing.Size(115, 13)
        Me.lblWarmupMessage.TabIndex = 6
        Me.lblWarmupMessage.Text = "<lblWarmupMessage>"
        '
        'chkCRN
        '
        Me.chkCRN.AutoSize = True
        Me.chkCRN.Enabled = False
        Me.chkCRN.Location = New System.Drawing.Point(12, 125)
        Me.chkCRN.Name = "chkCRN"
        Me.chkCRN.Size = New System.Drawing.Size(175, 17)
        Me.chkCRN.TabIndex = 4
        Me.chkCRN.Text = "Use Common Random Numbers"
        Me.chkCRN.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.FactorsToVaryTab)
        Me.TabControl1.Controls.Add(Me.RunControlSetupTab)
        Me.TabControl1.Controls.Add(Me.FitnessFunctionTab)
        Me.TabControl1.Controls.Add(Me.OptionsTab)
        Me.TabControl1.Controls.Add(Me.ConstantFactorsTab)
        Me.TabControl1.Location = New System.Drawing.Point(3, 148)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(455, 404)
        Me.TabControl1.TabIndex = 5
        '
        'FactorsToVaryTab
        '
        Me.FactorsToVaryTab.BackColor = System.Drawing.SystemColors.Control
        Me.FactorsToVaryTab.Controls.Add(Me.SplitContainer2)
        Me.FactorsToVaryTab.Location = New System.Drawing.Point(4, 22)
        Me.FactorsToVaryTab.Name = "FactorsToVaryTab"
        Me.FactorsToVaryTab.Padding = New System.Windows.Forms.Padding(3)
        Me.FactorsToVaryTab.Size = New System.Drawing.Size(447, 378)
        Me.FactorsToVaryTab.TabIndex = 0
        Me.FactorsToVaryTab.Text = "Factors to Vary"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.lstViewVaryFactors)
        Me.SplitContainer2.Panel1.Controls.Add(Me.pnlResolution)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Panel2)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.FactorEditorPanel)
        Me.SplitContainer2.Panel2.Controls.Add(Me.pnlSetValuesUsing)
        Me.SplitContainer2.Panel2.Controls.Add(Me.pnlResolutionMsg)
        Me.SplitContainer2.Size = New System.Drawing.Size(441, 372)
        Me.SplitContainer2.SplitterDistance = 205
        Me.SplitContainer2.TabIndex = 0
        '
        'lstViewVaryFactors
        '
        Me.lstViewVaryFactors.Alignment = System.Windows.Forms.ListViewAlignment.[Default]
        Me.lstViewVaryFactors.AutoArrange = False
        Me.lstViewVaryFactors.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstViewVaryFactors.CheckBoxes = True
        Me.lstViewVaryFactors.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3})
        Me.lstViewVaryFactors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstViewVaryFactors.FullRowSelect = True
        Me.lstViewVaryFactors.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstViewVaryFactors.HideSelection = False
        Me.lstViewVaryFactors.Location = New System.Drawing.Point(0, 30)
        Me.lstViewVaryFactors.MultiSelect = False
        Me.lstViewVaryFactors.Name = "lstViewVaryFactors"
        Me.lstViewVaryFactors.ShowGroups = False
        Me.lstViewVaryFactors.Size = New System.Drawing.Size(205, 312)
        Me.lstViewVaryFactors.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstViewVaryFactors.TabIndex = 1
        Me.lstViewVaryFactors.UseCompatibleStateImageBehavior = False
        Me.lstViewVaryFactors.View = System.Windows.Forms.View.Details
        '
        'pnlResolution
        '
        Me.pnlResolution.Controls.Add(Me.lblResolution)
        Me.pnlResolution.Controls.Add(Me.cboResolution)
        Me.pnlResolution.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlResolution.Location = New System.Drawing.Point(0, 0)
        Me.pnlResolution.Name = "pnlResolution"
        Me.pnlResolution.Size = New System.Drawing.Size(205, 30)
        Me.pnlResolution.TabIndex = 4
        '
        'lblResolution
        '
        Me.lblResolution.AutoSize = True
        Me.lblResolution.Location = New System.Drawing.Point(3, 6)
        Me.lblResolution.Name = "lblResolution"
        Me.lblResolution.Size = New System.Drawing.Size(57, 13)
        Me.lblResolution.TabIndex = 0
        Me.lblResolution.Text = "Resolution"
        '
        'cboResolution
        '
        Me.cboResolution.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboResolution.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboResolution.FormattingEnabled = True
        Me.cboResolution.Location = New System.Drawing.Point(66, 3)
        Me.cboResolution.Name = "cboResolution"
        Me.cboResolution.Size = New System.Drawing.Size(136, 21)
        Me.cboResolution.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnNewFactor1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 342)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(205, 30)
        Me.Panel2.TabIndex = 3
        '
        'btnNewFactor1
        '
        Me.btnNewFactor1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNewFactor1.Location = New System.Drawing.Point(3, 4)
        Me.btnNewFactor1.Name = "btnNewFactor1"
        Me.btnNewFactor1.Size = New System.Drawing.Size(82, 23)
        Me.btnNewFactor1.TabIndex = 1
        Me.btnNewFactor1.Text = "New Factor"
        Me.btnNewFactor1.UseVisualStyleBackColor = True
        '
        'FactorEditorPanel
        '
        Me.FactorEditorPanel.Controls.Add(Me.HighLowFactorEditor1)
        Me.FactorEditorPanel.Controls.Add(Me.ValueFactorEditor1)
        Me.FactorEditorPanel.Controls.Add(Me.BeginEndIncrementFactorEditor1)
        Me.FactorEditorPanel.Controls.Add(Me.VaryFactorInfo)
        Me.FactorEditorPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FactorEditorPanel.Location = New System.Drawing.Point(0, 60)
        Me.FactorEditorPanel.Name = "FactorEditorPanel"
        Me.FactorEditorPanel.Size = New System.Drawing.Size(232, 312)
        Me.FactorEditorPanel.TabIndex = 4
        '
        'HighLowFactorEditor1
        '
        Me.HighLowFactorEditor1.CheckBoxDescription = ""
        Me.HighLowFactorEditor1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HighLowFactorEditor1.IsActiveEditor = False
        Me.HighLowFactorEditor1.Location = New System.Drawing.Point(137, 202)
        Me.HighLowFactorEditor1.Name = "HighLowFactorEditor1"
        Me.HighLowFactorEditor1.Size = New System.Drawing.Size(68, 42)
        Me.HighLowFactorEditor1.TabIndex = 1
        '
        'ValueFactorEditor1
        '
        Me.ValueFactorEditor1.CheckBoxDescription = ""
        Me.ValueFactorEditor1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValueFactorEditor1.IsActiveEditor = False
        Me.ValueFactorEditor1.Location = New System.Drawing.Point(29, 168)
        Me.ValueFactorEditor1.Name = "ValueFactorEditor1"
        Me.ValueFactorEditor1.Size = New System.Drawing.Size(68, 55)
        Me.ValueFactorEditor1.TabIndex = 0
        '
        'BeginEndIncrementFactorEditor1
        '
        Me.BeginEndIncrementFactorEditor1.CheckBoxDescription = ""
        Me.BeginEndIncrementFactorEditor1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BeginEndIncrementFactorEditor1.IsActiveEditor = False
        Me.BeginEndIncrementFactorEditor1.Location = New System.Drawing.Point(82, 87)
        Me.BeginEndIncrementFactorEditor1.Name = "BeginEndIncrementFactorEditor1"
        Me.BeginEndIncrementFactorEditor1.Size = New System.Drawing.Size(62, 55)
        Me.BeginEndIncrementFactorEditor1.TabIndex = 2
        '
        'VaryFactorInfo
        '
        Me.VaryFactorInfo.ActiveEditor = Nothing
        Me.VaryFactorInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.VaryFactorInfo.FactorEditorData = Nothing
        Me.VaryFactorInfo.IsComboFactor = False
        Me.VaryFactorInfo.Location = New System.Drawing.Point(0, 0)
        Me.VaryFactorInfo.Name = "VaryFactorInfo"
        Me.VaryFactorInfo.PrevFactor = Nothing
        Me.VaryFactorInfo.Size = New System.Drawing.Size(232, 81)
        Me.VaryFactorInfo.TabIndex = 3
        '
        'pnlSetValuesUsing
        '
        Me.pnlSetValuesUsing.Controls.Add(Me.cboSetUsing)
        Me.pnlSetValuesUsing.Controls.Add(Me.lblSetUsing)
        Me.pnlSetValuesUsing.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSetValuesUsing.Location = New System.Drawing.Point(0, 30)
        Me.pnlSetValuesUsing.Name = "pnlSetValuesUsing"
        Me.pnlSetValuesUsing.Size = New System.Drawing.Size(232, 30)
        Me.pnlSetValuesUsing.TabIndex = 6
        '
        'cboSetUsing
        '
        Me.cboSetUsing.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSetUsing.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSetUsing.FormattingEnabled = True
        Me.cboSetUsing.Location = New System.Drawing.Point(60, 3)
        Me.cboSetUsing.Name = "cboSetUsing"
        Me.cboSetUsing.Size = New System.Drawing.Size(169, 21)
        Me.cboSetUsing.TabIndex = 3
        '
        'lblSetUsing
        '
        Me.lblSetUsing.AutoSize = True
        Me.lblSetUsing.Location = New System.Drawing.Point(3, 6)
        Me.lblSetUsing.Name = "lblSetUsing"
        Me.lblSetUsing.Size = New System.Drawing.Size(51, 13)
        Me.lblSetUsing.TabIndex = 4
        Me.lblSetUsing.Text = "Set using"
        '
        'pnlResolutionMsg
        '
        Me.pnlResolutionMsg.Controls.Add(Me.lblResolutionMessage)
        Me.pnlResolutionMsg.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlResolutionMsg.Location = New System.Drawing.Point(0, 0)
        Me.pnlResolutionMsg.Name = "pnlResolutionMsg"
        Me.pnlResolutionMsg.Size = New System.Drawing.Size(232, 30)
        Me.pnlResolutionMsg.TabIndex = 5
        '
        'lblResolutionMessage
        '
        Me.lblResolutionMessage.AutoSize = True
        Me.lblResolutionMessage.Location = New System.Drawing.Point(3, 3)
        Me.lblResolutionMessage.Name = "lblResolutionMessage"
        Me.lblResolutionMessage.Size = New System.Drawing.Size(125, 13)
        Me.lblResolutionMessage.TabIndex = 1
        Me.lblResolutionMessage.Text = "<lblResolutionMessage>"
        '
        'RunControlSetupTab
        '
        Me.RunControlSetupTab.BackColor = System.Drawing.SystemColors.Control
        Me.RunControlSetupTab.Controls.Add(Me.numSnapCount)
        Me.RunControlSetupTab.Controls.Add(Me.numSnapLength)
        Me.RunControlSetupTab.Controls.Add(Me.cboTimeUnits)
        Me.RunControlSetupTab.Controls.Add(Me.Label4)
        Me.RunControlSetupTab.Controls.Add(Me.Label3)
        Me.RunControlSetupTab.Location = New System.Drawing.Point(4, 22)
        Me.RunControlSetupTab.Name = "RunControlSetupTab"
        Me.RunControlSetupTab.Size = New System.Drawing.Size(447, 378)
        Me.RunControlSetupTab.TabIndex = 4
        Me.RunControlSetupTab.Text = "Run Control Setup"
        '
        'numSnapCount
        '
        Me.numSnapCount.IntegerOnly = True
        Me.numSnapCount.Location = New System.Drawing.Point(109, 6)
        Me.numSnapCount.Margin = New System.Windows.Forms.Padding(0)
        Me.numSnapCount.Maximum = 999999999.0R
        Me.numSnapCount.Minimum = 1.0R
        Me.numSnapCount.Name = "numSnapCount"
        Me.numSnapCount.Size = New System.Drawing.Size(100, 21)
        Me.numSnapCount.TabIndex = 4
        Me.numSnapCount.Value = 1.0R
        '
        'numSnapLength
        '
        Me.numSnapLength.IntegerOnly = False
        Me.numSnapLength.Location = New System.Drawing.Point(109, 34)
        Me.numSnapLength.Margin = New System.Windows.Forms.Padding(0)
        Me.numSnapLength.Maximum = 999999999.0R
        Me.numSnapLength.Minimum = 1.0E-08R
        Me.numSnapLength.Name = "numSnapLength"
        Me.numSnapLength.Size = New System.Drawing.Size(100, 21)
        Me.numSnapLength.TabIndex = 3
        Me.numSnapLength.Value = 1.0R
        '
        'cboTimeUnits
        '
        Me.cboTimeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTimeUnits.FormattingEnabled = True
        Me.cboTimeUnits.Location = New System.Drawing.Point(215, 34)
        Me.cboTimeUnits.Name = "cboTimeUnits"
        Me.cboTimeUnits.Size = New System.Drawing.Size(91, 21)
        Me.cboTimeUnits.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Snap Length"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Number of Snaps"
        '
        'FitnessFunctionTab
        '
        Me.FitnessFunctionTab.BackColor = System.Drawing.SystemColors.Control
        Me.FitnessFunctionTab.Controls.Add(Me.GroupBox4)
        Me.FitnessFunctionTab.Controls.Add(Me.btnDeleteTerm)
        Me.FitnessFunctionTab.Controls.Add(Me.btnDuplicateTerm)
        Me.FitnessFunctionTab.Controls.Add(Me.btnAppendTerm)
        Me.FitnessFunctionTab.Controls.Add(Me.btnInsertTerm)
        Me.FitnessFunctionTab.Controls.Add(Me.btnNewResponse)
        Me.FitnessFunctionTab.Controls.Add(Me.btnNewFactor3)
        Me.FitnessFunctionTab.Controls.Add(Me.dgvResponse)
        Me.FitnessFunctionTab.Location = New System.Drawing.Point(4, 22)
        Me.FitnessFunctionTab.Name = "FitnessFunctionTab"
        Me.FitnessFunctionTab.Size = New System.Drawing.Size(447, 378)
        Me.FitnessFunctionTab.TabIndex = 2
        Me.FitnessFunctionTab.Text = "Fitness Function"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.txtFFRName)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.cboHiLo)
        Me.GroupBox4.Location = New System.Drawing.Point(5, 284)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(437, 74)
        Me.GroupBox4.TabIndex = 7
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Fitness Function Response Setup"
        '
        'txtFFRName
        '
        Me.txtFFRName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFFRName.Location = New System.Drawing.Point(177, 14)
        Me.txtFFRName.Name = "txtFFRName"
        Me.txtFFRName.Size = New System.Drawing.Size(254, 21)
        Me.txtFFRName.TabIndex = 0
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 17)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(165, 13)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "Fitness Function Response Name"
        '
        'cboHiLo
        '
        Me.cboHiLo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboHiLo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHiLo.FormattingEnabled = True
        Me.cboHiLo.Location = New System.Drawing.Point(177, 41)
        Me.cboHiLo.Name = "cboHiLo"
        Me.cboHiLo.Size = New System.Drawing.Size(254, 21)
        Me.cboHiLo.TabIndex = 1
        '
        'btnDeleteTerm
        '
        Me.btnDeleteTerm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteTerm.Location = New System.Drawing.Point(342, 226)
        Me.btnDeleteTerm.Name = "btnDeleteTerm"
        Me.btnDeleteTerm.Size = New System.Drawing.Size(100, 23)
        Me.btnDeleteTerm.TabIndex = 4
        Me.btnDeleteTerm.Text = "Delete Term"
        Me.btnDeleteTerm.UseVisualStyleBackColor = True
        '
        'btnDuplicateTerm
        '
        Me.btnDuplicateTerm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDuplicateTerm.Location = New System.Drawing.Point(236, 226)
        Me.btnDuplicateTerm.Name = "btnDuplicateTerm"
        Me.btnDuplicateTerm.Size = New System.Drawing.Size(100, 23)
        Me.btnDuplicateTerm.TabIndex = 3
        Me.btnDuplicateTerm.Text = "Duplicate Term"
        Me.btnDuplicateTerm.UseVisualStyleBackColor = True
        '
        'btnAppendTerm
        '
        Me.btnAppendTerm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAppendTerm.Location = New System.Drawing.Point(130, 226)
        Me.btnAppendTerm.Name = "btnAppendTerm"
        Me.btnAppendTerm.Size = New System.Drawing.Size(100, 23)
        Me.btnAppendTerm.TabIndex = 2
        Me.btnAppendTerm.Text = "Append Term"
        Me.btnAppendTerm.UseVisualStyleBackColor = True
        '
        'btnInsertTerm
        '
        Me.btnInsertTerm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInsertTerm.Location = New System.Drawing.Point(24, 226)
        Me.btnInsertTerm.Name = "btnInsertTerm"
        Me.btnInsertTerm.Size = New System.Drawing.Size(100, 23)
        Me.btnInsertTerm.TabIndex = 1
        Me.btnInsertTerm.Text = "Insert Term"
        Me.btnInsertTerm.UseVisualStyleBackColor = True
        '
        'btnNewResponse
        '
        Me.btnNewResponse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNewResponse.Location = New System.Drawing.Point(342, 255)
        Me.btnNewResponse.Name = "btnNewResponse"
        Me.btnNewResponse.Size = New System.Drawing.Size(100, 23)
        Me.btnNewResponse.TabIndex = 6
        Me.btnNewResponse.Text = "New Response"
        Me.btnNewResponse.UseVisualStyleBackColor = True
        '
        'btnNewFactor3
        '
        Me.btnNewFactor3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNewFactor3.Location = New System.Drawing.Point(236, 255)
        Me.btnNewFactor3.Name = "btnNewFactor3"
        Me.btnNewFactor3.Size = New System.Drawing.Size(100, 23)
        Me.btnNewFactor3.TabIndex = 5
        Me.btnNewFactor3.Text = "New Factor"
        Me.btnNewFactor3.UseVisualStyleBackColor = True
        '
        'dgvResponse
        '
        Me.dgvResponse.AllowUserToAddRows = False
        Me.dgvResponse.AllowUserToDeleteRows = False
        Me.dgvResponse.AllowUserToResizeRows = False
        Me.dgvResponse.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvResponse.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvResponse.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvResponse.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvResponse.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colType, Me.colName, Me.colCoefficient, Me.colDirection})
        Me.dgvResponse.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvResponse.Location = New System.Drawing.Point(5, 3)
        Me.dgvResponse.Name = "dgvResponse"
        Me.dgvResponse.RowHeadersVisible = False
        Me.dgvResponse.RowHeadersWidth = 20
        Me.dgvResponse.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvResponse.Size = New System.Drawing.Size(437, 217)
        Me.dgvResponse.TabIndex = 0
        '
        'colType
        '
        Me.colType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colType.HeaderText = "Type"
        Me.colType.Items.AddRange(New Object() {"Response", "Factor"})
        Me.colType.Name = "colType"
        Me.colType.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colType.Width = 37
        '
        'colName
        '
        Me.colName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        Me.colName.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colName.Width = 40
        '
        'colCoefficient
        '
        Me.colCoefficient.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colCoefficient.HeaderText = "Coefficient"
        Me.colCoefficient.Name = "colCoefficient"
        Me.colCoefficient.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colCoefficient.Width = 65
        '
        'colDirection
        '
        Me.colDirection.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colDirection.HeaderText = "Direction"
        Me.colDirection.Items.AddRange(New Object() {"Maximize", "Minimize"})
        Me.colDirection.Name = "colDirection"
        Me.colDirection.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colDirection.Width = 55
        '
        'OptionsTab
        '
        Me.OptionsTab.BackColor = System.Drawing.SystemColors.Control
        Me.OptionsTab.Controls.Add(Me.GroupBox2)
        Me.OptionsTab.Controls.Add(Me.GroupBox3)
        Me.OptionsTab.Controls.Add(Me.GroupBox1)
        Me.OptionsTab.Location = New System.Drawing.Point(4, 22)
        Me.OptionsTab.Name = "OptionsTab"
        Me.OptionsTab.Size = New System.Drawing.Size(447, 378)
        Me.OptionsTab.TabIndex = 3
        Me.OptionsTab.Text = "Options"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.numMaxGen)
        Me.GroupBox2.Controls.Add(Me.numGenPer)
        Me.GroupBox2.Controls.Add(Me.numGenCnt)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Location = New System.Drawing.Point(7, 121)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(437, 147)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Terminate Criteria"
        '
        'numMaxGen
        '
        Me.numMaxGen.IntegerOnly = True
        Me.numMaxGen.Location = New System.Drawing.Point(170, 113)
        Me.numMaxGen.Margin = New System.Windows.Forms.Padding(0)
        Me.numMaxGen.Maximum = 999999999.0R
        Me.numMaxGen.Minimum = 1.0R
        Me.numMaxGen.Name = "numMaxGen"
        Me.numMaxGen.Size = New System.Drawing.Size(57, 21)
        Me.numMaxGen.TabIndex = 16
        Me.numMaxGen.Value = 1.0R
        '
        'numGenPer
        '
        Me.numGenPer.IntegerOnly = True
        Me.numGenPer.Location = New System.Drawing.Point(3, 83)
        Me.numGenPer.Margin = New System.Windows.Forms.Padding(0)
        Me.numGenPer.Maximum = 999999999.0R
        Me.numGenPer.Minimum = 1.0R
        Me.numGenPer.Name = "numGenPer"
        Me.numGenPer.Size = New System.Drawing.Size(57, 21)
        Me.numGenPer.TabIndex = 15
        Me.numGenPer.Value = 1.0R
        '
        'numGenCnt
        '
        Me.numGenCnt.IntegerOnly = True
        Me.numGenCnt.Location = New System.Drawing.Point(3, 53)
        Me.numGenCnt.Margin = New System.Windows.Forms.Padding(0)
        Me.numGenCnt.Maximum = 999999999.0R
        Me.numGenCnt.Minimum = 2.0R
        Me.numGenCnt.Name = "numGenCnt"
        Me.numGenCnt.Size = New System.Drawing.Size(57, 21)
        Me.numGenCnt.TabIndex = 14
        Me.numGenCnt.Value = 2.0R
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 26)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(167, 13)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Terminate the optimization when:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(63, 56)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(151, 13)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "generations result in less than"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(63, 86)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(113, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "percent improvement."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 116)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(163, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Maximum number of generations"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.chkDoAnalysis)
        Me.GroupBox3.Location = New System.Drawing.Point(7, 274)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(437, 40)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Execution Options"
        '
        'chkDoAnalysis
        '
        Me.chkDoAnalysis.AutoSize = True
        Me.chkDoAnalysis.Location = New System.Drawing.Point(6, 17)
        Me.chkDoAnalysis.Name = "chkDoAnalysis"
        Me.chkDoAnalysis.Size = New System.Drawing.Size(282, 17)
        Me.chkDoAnalysis.TabIndex = 1
        Me.chkDoAnalysis.Text = "Do this analysis when executing runs for all analyses."
        Me.chkDoAnalysis.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.lblOffSpring)
        Me.GroupBox1.Controls.Add(Me.numParCnt)
        Me.GroupBox1.Controls.Add(Me.numMaxRep)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(437, 112)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Optimization Parameters"
        '
        'lblOffSpring
        '
        Me.lblOffSpring.AutoSize = True
        Me.lblOffSpring.Location = New System.Drawing.Point(3, 86)
        Me.lblOffSpring.Name = "lblOffSpring"
        Me.lblOffSpring.Size = New System.Drawing.Size(228, 13)
        Me.lblOffSpring.TabIndex = 14
        Me.lblOffSpring.Text = "There will be {0} offspring in each generation."
        '
        'numParCnt
        '
        Me.numParCnt.IntegerOnly = True
        Me.numParCnt.Location = New System.Drawing.Point(209, 53)
        Me.numParCnt.Margin = New System.Windows.Forms.Padding(0)
        Me.numParCnt.Maximum = 10.0R
        Me.numParCnt.Minimum = 2.0R
        Me.numParCnt.Name = "numParCnt"
        Me.numParCnt.Size = New System.Drawing.Size(57, 21)
        Me.numParCnt.TabIndex = 13
        Me.numParCnt.Value = 2.0R
        '
        'numMaxRep
        '
        Me.numMaxRep.IntegerOnly = True
        Me.numMaxRep.Location = New System.Drawing.Point(209, 23)
        Me.numMaxRep.Margin = New System.Windows.Forms.Padding(0)
        Me.numMaxRep.Maximum = 999999999.0R
        Me.numMaxRep.Minimum = 1.0R
        Me.numMaxRep.Name = "numMaxRep"
        Me.numMaxRep.Size = New System.Drawing.Size(57, 21)
        Me.numMaxRep.TabIndex = 12
        Me.numMaxRep.Value = 1.0R
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(3, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(200, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Maximum replications per solution"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(3, 56)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(200, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Number of parents in each generation"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ConstantFactorsTab
        '
        Me.ConstantFactorsTab.BackColor = System.Drawing.SystemColors.Control
        Me.ConstantFactorsTab.Controls.Add(Me.SplitContainer1)
        Me.ConstantFactorsTab.Location = New System.Drawing.Point(4, 22)
        Me.ConstantFactorsTab.Name = "ConstantFactorsTab"
        Me.ConstantFactorsTab.Padding = New System.Windows.Forms.Padding(3)
        Me.ConstantFactorsTab.Size = New System.Drawing.Size(447, 378)
        Me.ConstantFactorsTab.TabIndex = 1
        Me.ConstantFactorsTab.Text = "Constant Factors"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lstViewConstFactors)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SingleValueFactorEditor1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ConstFactorInfo)
        Me.SplitContainer1.Size = New System.Drawing.Size(441, 372)
        Me.SplitContainer1.SplitterDistance = 210
        Me.SplitContainer1.TabIndex = 0
        '
        'lstViewConstFactors
        '
        Me.lstViewConstFactors.Alignment = System.Windows.Forms.ListViewAlignment.[Default]
        Me.lstViewConstFactors.AutoArrange = False
        Me.lstViewConstFactors.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstViewConstFactors.CheckBoxes = True
        Me.lstViewConstFactors.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstViewConstFactors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstViewConstFactors.FullRowSelect = True
        Me.lstViewConstFactors.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstViewConstFactors.HideSelection = False
        Me.lstViewConstFactors.Location = New System.Drawing.Point(0, 0)
        Me.lstViewConstFactors.MultiSelect = False
        Me.lstViewConstFactors.Name = "lstViewConstFactors"
        Me.lstViewConstFactors.ShowGroups = False
        Me.lstViewConstFactors.Size = New System.Drawing.Size(210, 342)
        Me.lstViewConstFactors.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstViewConstFactors.TabIndex = 0
        Me.lstViewConstFactors.UseCompatibleStateImageBehavior = False
        Me.lstViewConstFactors.View = System.Windows.Forms.View.Details
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnNewFactor2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 342)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(210, 30)
        Me.Panel1.TabIndex = 2
        '
        'btnNewFactor2
        '
        Me.btnNewFactor2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNewFactor2.Location = New System.Drawing.Point(3, 4)
        Me.btnNewFactor2.Name = "btnNewFactor2"
        Me.btnNewFactor2.Size = New System.Drawing.Size(82, 23)
        Me.btnNewFactor2.TabIndex = 1
        Me.btnNewFactor2.Text = "New Factor"
        Me.btnNewFactor2.UseVisualStyleBackColor = True
        '
        'SingleValueFactorEditor1
        '
        Me.SingleValueFactorEditor1.CheckBoxDescription = ""
        Me.SingleValueFactorEditor1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SingleValueFactorEditor1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SingleValueFactorEditor1.IsActiveEditor = False
        Me.SingleValueFactorEditor1.Location = New System.Drawing.Point(0, 81)
        Me.SingleValueFactorEditor1.Name = "SingleValueFactorEditor1"
        Me.SingleValueFactorEditor1.Size = New System.Drawing.Size(227, 291)
        Me.SingleValueFactorEditor1.TabIndex = 2
        '
        'ConstFactorInfo
        '
        Me.ConstFactorInfo.ActiveEditor = Nothing
        Me.ConstFactorInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.ConstFactorInfo.FactorEditorData = Nothing
        Me.ConstFactorInfo.IsComboFactor = False
        Me.ConstFactorInfo.Location = New System.Drawing.Point(0, 0)
        Me.ConstFactorInfo.Name = "ConstFactorInfo"
        Me.ConstFactorInfo.PrevFactor = Nothing
        Me.ConstFactorInfo.Size = New System.Drawing.Size(227, 81)
        Me.ConstFactorInfo.TabIndex = 3
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(59, 558)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(36, 23)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnOKNew
        '
        Me.btnOKNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOKNew.Location = New System.Drawing.Point(101, 558)
        Me.btnOKNew.Name = "btnOKNew"
        Me.btnOKNew.Size = New System.Drawing.Size(75, 23)
        Me.btnOKNew.TabIndex = 7
        Me.btnOKNew.Text = "OK, New"
        Me.btnOKNew.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(182, 558)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOKRun
        '
        Me.btnOKRun.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOKRun.Location = New System.Drawing.Point(263, 558)
        Me.btnOKRun.Name = "btnOKRun"
        Me.btnOKRun.Size = New System.Drawing.Size(114, 23)
        Me.btnOKRun.TabIndex = 9
        Me.btnOKRun.Text = "OK, Do These Runs"
        Me.btnOKRun.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Location = New System.Drawing.Point(383, 558)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 23)
        Me.btnHelp.TabIndex = 10
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ValidationStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 584)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(461, 22)
        Me.StatusStrip1.TabIndex = 12
        '
        'ValidationStatus
        '
        Me.ValidationStatus.Name = "ValidationStatus"
        Me.ValidationStatus.Size = New System.Drawing.Size(0, 17)
        '
        'numReplications
        '
        Me.numReplications.IntegerOnly = True
        Me.numReplications.Location = New System.Drawing.Point(127, 35)
        Me.numReplications.Margin = New System.Windows.Forms.Padding(0)
        Me.numReplications.Maximum = 999999999.0R
        Me.numReplications.Minimum = 1.0R
        Me.numReplications.Name = "numReplications"
        Me.numReplications.Size = New System.Drawing.Size(88, 21)
        Me.numReplications.TabIndex = 11
        Me.numReplications.Value = 1.0R
        '
        'AnalysisFrm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(461, 606)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.numReplications)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnOKNew)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOKRun)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.chkCRN)
        Me.Controls.Add(Me.lblWarmupMessage)
        Me.Controls.Add(Me.cboRunControl)
        Me.Controls.Add(Me.lblRunControl)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "AnalysisFrm"
        Me.Text = "Factorial DOE Analysis"
        Me.TabControl1.ResumeLayout(False)
        Me.FactorsToVaryTab.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.pnlResolution.ResumeLayout(False)
        Me.pnlResolution.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.FactorEditorPanel.ResumeLayout(False)
        Me.pnlSetValuesUsing.ResumeLayout(False)
        Me.pnlSetValuesUsing.PerformLayout()
        Me.pnlResolutionMsg.ResumeLayout(False)
        Me.pnlResolutionMsg.PerformLayout()
        Me.RunControlSetupTab.ResumeLayout(False)
        Me.RunControlSetupTab.PerformLayout()
        Me.FitnessFunctionTab.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.dgvResponse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OptionsTab.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ConstantFactorsTab.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
