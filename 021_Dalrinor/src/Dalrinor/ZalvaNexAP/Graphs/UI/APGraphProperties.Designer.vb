Imports Dalrinor.ZalvaNexAP.UI

Namespace Dalrinor.ZalvaNexAP.Graphs.UI

Partial Class APGraphProperties
   Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If (disposing) Then
         If Not (components Is Nothing) Then
            components.Dispose()
         End If
         pnlPreview.Controls.Clear()
      End If
      Watch(itsOptions, False)
      UnhookHandlersForEditing()
      itsChart.Graph = Nothing
      MyBase.Dispose(disposing)
   End Sub

   Private components As System.ComponentModel.IContainer

   Private WithEvents ilGraphModifyOptions As System.Windows.Forms.ImageList
   Private WithEvents pnlPreview As System.Windows.Forms.Panel
   Private WithEvents splitHorizontal As System.Windows.Forms.Splitter
   Private WithEvents pnlCommitChanges As System.Windows.Forms.Panel
   Private WithEvents btnCancel As System.Windows.Forms.Button
   Private WithEvents btnOK As System.Windows.Forms.Button
   Private WithEvents lblName As System.Windows.Forms.Label
   Private WithEvents txtName As System.Windows.Forms.TextBox
   Private WithEvents txtDescription As System.Windows.Forms.TextBox
   Private WithEvents lblDescription As System.Windows.Forms.Label
   Private WithEvents tbcProperties As System.Windows.Forms.TabControl
   Private WithEvents tbStatistitcs As System.Windows.Forms.TabPage
   Private WithEvents tbLabels As System.Windows.Forms.TabPage
   Private WithEvents pnlGraphDetails As System.Windows.Forms.Panel
   Private WithEvents itsStatsEditor As StatisticsGroupEditor
   Private WithEvents grpTimeLabels As System.Windows.Forms.GroupBox
   Private WithEvents cbxTimeLblDateFormat As DateTimeFormatComboBox
   Private WithEvents numTimeLblModelSecsDecimals As System.Windows.Forms.NumericUpDown
   Private WithEvents lblTimeLblModelSecsDecimals As System.Windows.Forms.Label
   Private WithEvents lblTimeLblDateFormat As System.Windows.Forms.Label
   Private WithEvents radTimeLblModelSeconds As System.Windows.Forms.RadioButton
   Private WithEvents radTimeLblDate As System.Windows.Forms.RadioButton
   Private WithEvents radTimeLblDuration As System.Windows.Forms.RadioButton
   Private WithEvents radTimeLblCounter As System.Windows.Forms.RadioButton
   Private WithEvents tbGeneral As System.Windows.Forms.TabPage
   Private WithEvents tbSampling As System.Windows.Forms.TabPage
   Private WithEvents lblSamplingDetailsLbl As System.Windows.Forms.Label
   Private WithEvents lblSamplingDetails As System.Windows.Forms.TextBox
   Private WithEvents radSamplingEvent As System.Windows.Forms.RadioButton
   Private WithEvents radSamplingInterval As System.Windows.Forms.RadioButton
   Private WithEvents lblSamplingIntervalTime As System.Windows.Forms.Label
   Private WithEvents cbxSamplingIntervalUnit As DateTimeUnitComboBox
   Private WithEvents txtSamplingIntervalAmt As System.Windows.Forms.TextBox
   Private WithEvents lbxSamplingEventNotification As NotificationTypeListBox
   Private WithEvents cbxTimeLblCounterUnit As DateTimeUnitComboBox
   Private WithEvents lblTimeLblCounterUnit As System.Windows.Forms.Label
   Private WithEvents txtStepAmount As System.Windows.Forms.TextBox
   Private WithEvents grpStep As System.Windows.Forms.GroupBox
   Private WithEvents lblStepAmount As System.Windows.Forms.Label
   Private WithEvents lblStepUnit As System.Windows.Forms.Label
   Private WithEvents grpValueLabels As System.Windows.Forms.GroupBox
   Private WithEvents cbxValueLblFormat As ValueLabelFormatComboBox
   Private WithEvents cbxStepUnit As LabelStepUnitComboBox
   Private WithEvents chkUseNameAsTitle As System.Windows.Forms.CheckBox
   Private WithEvents lblValueLblFormat As System.Windows.Forms.Label
   Private WithEvents grpRuntimeOptions As System.Windows.Forms.GroupBox
   Private WithEvents chkRuntime As System.Windows.Forms.CheckBox
   Private WithEvents numRefresh As System.Windows.Forms.NumericUpDown
   Private WithEvents lblRefresh As System.Windows.Forms.Label
   Private WithEvents lblRefreshUnits As System.Windows.Forms.Label
   Private WithEvents btnApply As System.Windows.Forms.Button
   Private WithEvents itsNumericUpDownValidatorProvider As NumericUpDownValidatorProvider

   ''' <exclude />
   <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container()
      Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(APGraphProperties))
      Me.splitHorizontal = New System.Windows.Forms.Splitter
      Me.ilGraphModifyOptions = New System.Windows.Forms.ImageList(Me.components)
      Me.pnlPreview = New System.Windows.Forms.Panel
      Me.pnlGraphDetails = New System.Windows.Forms.Panel
      Me.tbcProperties = New System.Windows.Forms.TabControl
      Me.tbGeneral = New System.Windows.Forms.TabPage
      Me.grpRuntimeOptions = New System.Windows.Forms.GroupBox
      Me.lblRefreshUnits = New System.Windows.Forms.Label
      Me.lblRefresh = New System.Windows.Forms.Label
      Me.numRefresh = New System.Windows.Forms.NumericUpDown
      Me.chkRuntime = New System.Windows.Forms.CheckBox
      Me.chkUseNameAsTitle = New System.Windows.Forms.CheckBox
      Me.txtDescription = New System.Windows.Forms.TextBox
      Me.lblDescription = New System.Windows.Forms.Label
      Me.txtName = New System.Windows.Forms.TextBox
      Me.lblName = New System.Windows.Forms.Label
      Me.tbSampling = New System.Windows.Forms.TabPage
      Me.lbxSamplingEventNotification = New NotificationTypeListBox(Me.components)
      Me.lblSamplingDetailsLbl = New System.Windows.Forms.Label
      Me.lblSamplingDetails = New System.Windows.Forms.TextBox
      Me.radSamplingEvent = New System.Windows.Forms.RadioButton
      Me.radSamplingInterval = New System.Windows.Forms.RadioButton
      Me.lblSamplingIntervalTime = New System.Windows.Forms.Label
      Me.cbxSamplingIntervalUnit = New DateTimeUnitComboBox
      Me.txtSamplingIntervalAmt = New System.Windows.Forms.TextBox
      Me.tbStatistitcs = New System.Windows.Forms.TabPage
      Me.itsStatsEditor = New StatisticsGroupEditor
      Me.tbLabels = New System.Windows.Forms.TabPage
      Me.grpValueLabels = New System.Windows.Forms.GroupBox
      Me.cbxValueLblFormat = New ValueLabelFormatComboBox
      Me.lblValueLblFormat = New System.Windows.Forms.Label
      Me.grpStep = New System.Windows.Forms.GroupBox
      Me.cbxStepUnit = New LabelStepUnitComboBox
      Me.lblStepUnit = New System.Windows.Forms.Label
      Me.txtStepAmount = New System.Windows.Forms.TextBox
      Me.lblStepAmount = New System.Windows.Forms.Label
      Me.grpTimeLabels = New System.Windows.Forms.GroupBox
      Me.lblTimeLblCounterUnit = New System.Windows.Forms.Label
      Me.cbxTimeLblDateFormat = New DateTimeFormatComboBox
      Me.numTimeLblModelSecsDecimals = New System.Windows.Forms.NumericUpDown
      Me.lblTimeLblModelSecsDecimals = New System.Windows.Forms.Label
      Me.lblTimeLblDateFormat = New System.Windows.Forms.Label
      Me.radTimeLblModelSeconds = New System.Windows.Forms.RadioButton
      Me.radTimeLblDate = New System.Windows.Forms.RadioButton
      Me.radTimeLblDuration = New System.Windows.Forms.RadioButton
      Me.radTimeLblCounter = New System.Windows.Forms.RadioButton
      Me.cbxTimeLblCounterUnit = New DateTimeUnitComboBox
      Me.pnlCommitChanges = New System.Windows.Forms.Panel
      Me.btnApply = New System.Windows.Forms.Button
      Me.btnCancel = New System.Windows.Forms.Button
      Me.btnOK = New System.Windows.Forms.Button
      Me.itsNumericUpDownValidatorProvider = New Dalrinor.ZalvaNexAP.UI.NumericUpDownValidatorProvider(Me.components)
      Me.pnlGraphDetails.SuspendLayout()
      Me.tbcProperties.SuspendLayout()
      Me.tbGeneral.SuspendLayout()
      Me.grpRuntimeOptions.SuspendLayout()
      CType(Me.numRefresh, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.tbSampling.SuspendLayout()
      Me.tbStatistitcs.SuspendLayout()
      Me.tbLabels.SuspendLayout()
      Me.grpValueLabels.SuspendLayout()
      Me.grpStep.SuspendLayout()
      Me.grpTimeLabels.SuspendLayout()
      CType(Me.numTimeLblModelSecsDecimals, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.pnlCommitChanges.SuspendLayout()
      Me.SuspendLayout()
      '
      'splitHorizontal
      '
      Me.splitHorizontal.Dock = System.Windows.Forms.DockStyle.Bottom
      Me.splitHorizontal.Location = New System.Drawing.Point(0, 314)
      Me.splitHorizontal.Name = "splitHorizontal"
      Me.splitHorizontal.Size = New System.Drawing.Size(600, 3)
      Me.splitHorizontal.TabIndex = 1
      Me.splitHorizontal.TabStop = False
      '
      'ilGraphModifyOptions
      '
      Me.ilGraphModifyOptions.ImageSize = New System.Drawing.Size(16, 16)
      Me.ilGraphModifyOptions.ImageStream = CType(resources.GetObject("ilGraphModifyOptions.ImageStream"), System.Windows.Forms.ImageListStreamer)
      Me.ilGraphModifyOptions.TransparentColor = System.Drawing.Color.Transparent
      '
      'pnlPreview
      '
      Me.pnlPreview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
      Me.pnlPreview.Dock = System.Windows.Forms.DockStyle.Fill
      Me.pnlPreview.Location = New System.Drawing.Point(0, 0)
      Me.pnlPreview.Name = "pnlPreview"
      Me.pnlPreview.Size = New System.Drawing.Size(600, 314)
      Me.pnlPreview.TabIndex = 12
      '
      'pnlGraphDetails
      '
      Me.pnlGraphDetails.Controls.Add(Me.tbcProperties)
      Me.pnlGraphDetails.Controls.Add(Me.pnlCommitChanges)
      Me.pnlGraphDetails.Dock = System.Windows.Forms.DockStyle.Bottom
      Me.pnlGraphDetails.Location = New System.Drawing.Point(0, 317)
      Me.pnlGraphDetails.Name = "pnlGraphDetails"
      Me.pnlGraphDetails.Size = New System.Drawing.Size(600, 264)
      Me.pnlGraphDetails.TabIndex = 16
      '
      'tbcProperties
      '
      Me.tbcProperties.Controls.Add(Me.tbGeneral)
      Me.tbcProperties.Controls.Add(Me.tbSampling)
      Me.tbcProperties.Controls.Add(Me.tbStatistitcs)
      Me.tbcProperties.Controls.Add(Me.tbLabels)
      Me.tbcProperties.Dock = System.Windows.Forms.DockStyle.Fill
      Me.tbcProperties.ItemSize = New System.Drawing.Size(42, 18)
      Me.tbcProperties.Location = New System.Drawing.Point(0, 0)
      Me.tbcProperties.Multiline = True
      Me.tbcProperties.Name = "tbcProperties"
      Me.tbcProperties.SelectedIndex = 0
      Me.tbcProperties.ShowToolTips = True
      Me.tbcProperties.Size = New System.Drawing.Size(600, 224)
      Me.tbcProperties.TabIndex = 1
      '
      'tbGeneral
      '
      Me.tbGeneral.AutoScroll = True
      Me.tbGeneral.AutoScrollMinSize = New System.Drawing.Size(500, 160)
      Me.tbGeneral.Controls.Add(Me.grpRuntimeOptions)
      Me.tbGeneral.Controls.Add(Me.chkUseNameAsTitle)
      Me.tbGeneral.Controls.Add(Me.txtDescription)
      Me.tbGeneral.Controls.Add(Me.lblDescription)
      Me.tbGeneral.Controls.Add(Me.txtName)
      Me.tbGeneral.Controls.Add(Me.lblName)
      Me.tbGeneral.Location = New System.Drawing.Point(4, 22)
      Me.tbGeneral.Name = "tbGeneral"
      Me.tbGeneral.Size = New System.Drawing.Size(592, 198)
      Me.tbGeneral.TabIndex = 0
      Me.tbGeneral.Text = "General"
      Me.tbGeneral.ToolTipText = "General Details about the graph"
      '
      'grpRuntimeOptions
      '
      Me.grpRuntimeOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.grpRuntimeOptions.Controls.Add(Me.lblRefreshUnits)
      Me.grpRuntimeOptions.Controls.Add(Me.lblRefresh)
      Me.grpRuntimeOptions.Controls.Add(Me.numRefresh)
      Me.grpRuntimeOptions.Controls.Add(Me.chkRuntime)
      Me.grpRuntimeOptions.Location = New System.Drawing.Point(408, 56)
      Me.grpRuntimeOptions.Name = "grpRuntimeOptions"
      Me.grpRuntimeOptions.Size = New System.Drawing.Size(176, 80)
      Me.grpRuntimeOptions.TabIndex = 5
      Me.grpRuntimeOptions.TabStop = False
      Me.grpRuntimeOptions.Text = "Runtime Graph Options"
      '
      'lblRefreshUnits
      '
      Me.lblRefreshUnits.Anchor = System.Windows.Forms.AnchorStyles.None
      Me.lblRefreshUnits.AutoSize = True
      Me.lblRefreshUnits.Enabled = False
      Me.lblRefreshUnits.Location = New System.Drawing.Point(114, 48)
      Me.lblRefreshUnits.Name = "lblRefreshUnits"
      Me.lblRefreshUnits.Size = New System.Drawing.Size(53, 17)
      Me.lblRefreshUnits.TabIndex = 3
      Me.lblRefreshUnits.Text = "second(s)"
      '
      'lblRefresh
      '
      Me.lblRefresh.Anchor = System.Windows.Forms.AnchorStyles.None
      Me.lblRefresh.AutoSize = True
      Me.lblRefresh.Enabled = False
      Me.lblRefresh.Location = New System.Drawing.Point(12, 49)
      Me.lblRefresh.Name = "lblRefresh"
      Me.lblRefresh.Size = New System.Drawing.Size(42, 17)
      Me.lblRefresh.TabIndex = 1
      Me.lblRefresh.Text = "Refresh"
      '
      'numRefresh
      '
      Me.numRefresh.Anchor = System.Windows.Forms.AnchorStyles.None
      Me.numRefresh.Enabled = False
      Me.itsNumericUpDownValidatorProvider.SetForceValidation(Me.numRefresh, True)
      Me.numRefresh.Location = New System.Drawing.Point(56, 47)
      Me.numRefresh.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
      Me.numRefresh.Name = "numRefresh"
      Me.numRefresh.Size = New System.Drawing.Size(56, 21)
      Me.numRefresh.TabIndex = 2
      Me.numRefresh.Value = New Decimal(New Integer() {1, 0, 0, 0})
      '
      'chkRuntime
      '
      Me.chkRuntime.Anchor = System.Windows.Forms.AnchorStyles.None
      Me.chkRuntime.Location = New System.Drawing.Point(12, 19)
      Me.chkRuntime.Name = "chkRuntime"
      Me.chkRuntime.Size = New System.Drawing.Size(152, 24)
      Me.chkRuntime.TabIndex = 0
      Me.chkRuntime.Text = "Display at Model Runtime"
      '
      'chkUseNameAsTitle
      '
      Me.chkUseNameAsTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.chkUseNameAsTitle.Location = New System.Drawing.Point(408, 24)
      Me.chkUseNameAsTitle.Name = "chkUseNameAsTitle"
      Me.chkUseNameAsTitle.Size = New System.Drawing.Size(120, 24)
      Me.chkUseNameAsTitle.TabIndex = 4
      Me.chkUseNameAsTitle.Text = "Use Name as Title"
      '
      'txtDescription
      '
      Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                  Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
      Me.txtDescription.Location = New System.Drawing.Point(8, 72)
      Me.txtDescription.Multiline = True
      Me.txtDescription.Name = "txtDescription"
      Me.txtDescription.Size = New System.Drawing.Size(384, 115)
      Me.txtDescription.TabIndex = 3
      Me.txtDescription.Text = ""
      '
      'lblDescription
      '
      Me.lblDescription.AutoSize = True
      Me.lblDescription.Location = New System.Drawing.Point(8, 56)
      Me.lblDescription.Name = "lblDescription"
      Me.lblDescription.Size = New System.Drawing.Size(64, 17)
      Me.lblDescription.TabIndex = 2
      Me.lblDescription.Text = "Description:"
      '
      'txtName
      '
      Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.txtName.Location = New System.Drawing.Point(8, 24)
      Me.txtName.MaxLength = 100
      Me.txtName.Name = "txtName"
      Me.txtName.Size = New System.Drawing.Size(384, 21)
      Me.txtName.TabIndex = 1
      Me.txtName.Text = ""
      '
      'lblName
      '
      Me.lblName.AutoSize = True
      Me.lblName.Location = New System.Drawing.Point(8, 8)
      Me.lblName.Name = "lblName"
      Me.lblName.Size = New System.Drawing.Size(37, 17)
      Me.lblName.TabIndex = 0
      Me.lblName.Text = "Name:"
      '
      'tbSampling
      '
      Me.tbSampling.AutoScroll = True
      Me.tbSampling.AutoScrollMinSize = New System.Drawing.Size(500, 110)
      Me.tbSampling.Controls.Add(Me.lbxSamplingEventNotification)
      Me.tbSampling.Controls.Add(Me.lblSamplingDetailsLbl)
      Me.tbSampling.Controls.Add(Me.lblSamplingDetails)
      Me.tbSampling.Controls.Add(Me.radSamplingEvent)
      Me.tbSampling.Controls.Add(Me.radSamplingInterval)
      Me.tbSampling.Controls.Add(Me.lblSamplingIntervalTime)
      Me.tbSampling.Controls.Add(Me.cbxSamplingIntervalUnit)
      Me.tbSampling.Controls.Add(Me.txtSamplingIntervalAmt)
      Me.tbSampling.Location = New System.Drawing.Point(4, 22)
      Me.tbSampling.Name = "tbSampling"
      Me.tbSampling.Size = New System.Drawing.Size(592, 198)
      Me.tbSampling.TabIndex = 3
      Me.tbSampling.Text = "Sampling"
      '
      'lbxSamplingEventNotification
      '
      Me.lbxSamplingEventNotification.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
      Me.lbxSamplingEventNotification.DisplayMember = "ShortName"
      Me.lbxSamplingEventNotification.Enabled = False
      Me.lbxSamplingEventNotification.EntityType = Nothing
      Me.lbxSamplingEventNotification.Location = New System.Drawing.Point(32, 78)
      Me.lbxSamplingEventNotification.Name = "lbxSamplingEventNotification"
      Me.lbxSamplingEventNotification.NameType = Dalrinor.ZalvaNexAP.Common.NameType.Abbreviated
      Me.lbxSamplingEventNotification.Size = New System.Drawing.Size(264, 108)
      Me.lbxSamplingEventNotification.TabIndex = 5
      Me.lbxSamplingEventNotification.ValueMember = "ShortName"
      '
      'lblSamplingDetailsLbl
      '
      Me.lblSamplingDetailsLbl.AutoSize = True
      Me.lblSamplingDetailsLbl.Location = New System.Drawing.Point(304, 8)
      Me.lblSamplingDetailsLbl.Name = "lblSamplingDetailsLbl"
      Me.lblSamplingDetailsLbl.Size = New System.Drawing.Size(42, 17)
      Me.lblSamplingDetailsLbl.TabIndex = 6
      Me.lblSamplingDetailsLbl.Text = "Details:"
      '
      'lblSamplingDetails
      '
      Me.lblSamplingDetails.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                  Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right)
      Me.lblSamplingDetails.Location = New System.Drawing.Point(304, 24)
      Me.lblSamplingDetails.Multiline = True
      Me.lblSamplingDetails.Name = "lblSamplingDetails"
      Me.lblSamplingDetails.ReadOnly = True
      Me.lblSamplingDetails.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
      Me.lblSamplingDetails.Size = New System.Drawing.Size(280, 163)
      Me.lblSamplingDetails.TabIndex = 7
      Me.lblSamplingDetails.Text = ""
      '
      'radSamplingEvent
      '
      Me.radSamplingEvent.Location = New System.Drawing.Point(8, 56)
      Me.radSamplingEvent.Name = "radSamplingEvent"
      Me.radSamplingEvent.Size = New System.Drawing.Size(56, 16)
      Me.radSamplingEvent.TabIndex = 4
      Me.radSamplingEvent.Text = "Event"
      '
      'radSamplingInterval
      '
      Me.radSamplingInterval.Checked = True
      Me.radSamplingInterval.Location = New System.Drawing.Point(8, 8)
      Me.radSamplingInterval.Name = "radSamplingInterval"
      Me.radSamplingInterval.Size = New System.Drawing.Size(64, 16)
      Me.radSamplingInterval.TabIndex = 0
      Me.radSamplingInterval.TabStop = True
      Me.radSamplingInterval.Text = "Interval"
      '
      'lblSamplingIntervalTime
      '
      Me.lblSamplingIntervalTime.AutoSize = True
      Me.lblSamplingIntervalTime.Location = New System.Drawing.Point(32, 31)
      Me.lblSamplingIntervalTime.Name = "lblSamplingIntervalTime"
      Me.lblSamplingIntervalTime.Size = New System.Drawing.Size(32, 17)
      Me.lblSamplingIntervalTime.TabIndex = 1
      Me.lblSamplingIntervalTime.Text = "Every"
      '
      'cbxSamplingIntervalUnit
      '
      Me.cbxSamplingIntervalUnit.DateTimeUnit = Dalrinor.ZalvaNexAP.UI.DateTimeUnitType.TimeUnit
      Me.cbxSamplingIntervalUnit.Location = New System.Drawing.Point(104, 29)
      Me.cbxSamplingIntervalUnit.Name = "cbxSamplingIntervalUnit"
      Me.cbxSamplingIntervalUnit.Size = New System.Drawing.Size(80, 21)
      Me.cbxSamplingIntervalUnit.TabIndex = 3
      '
      'txtSamplingIntervalAmt
      '
      Me.txtSamplingIntervalAmt.AutoSize = False
      Me.txtSamplingIntervalAmt.Location = New System.Drawing.Point(64, 29)
      Me.txtSamplingIntervalAmt.Name = "txtSamplingIntervalAmt"
      Me.txtSamplingIntervalAmt.Size = New System.Drawing.Size(40, 21)
      Me.txtSamplingIntervalAmt.TabIndex = 2
      Me.txtSamplingIntervalAmt.Text = "1"
      Me.txtSamplingIntervalAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
      '
      'tbStatistitcs
      '
      Me.tbStatistitcs.Controls.Add(Me.itsStatsEditor)
      Me.tbStatistitcs.Location = New System.Drawing.Point(4, 22)
      Me.tbStatistitcs.Name = "tbStatistitcs"
      Me.tbStatistitcs.Size = New System.Drawing.Size(592, 198)
      Me.tbStatistitcs.TabIndex = 1
      Me.tbStatistitcs.Text = "Statistics"
      Me.tbStatistitcs.ToolTipText = "Statistics from entities in the model that should be tracked"
      Me.tbStatistitcs.Visible = False
      '
      'itsStatsEditor
      '
      Me.itsStatsEditor.AllOption = "(all)"
      Me.itsStatsEditor.AutoScroll = True
      Me.itsStatsEditor.AutoScrollMinSize = New System.Drawing.Size(592, 198)
      Me.itsStatsEditor.DisplayType = Dalrinor.ZalvaNexAP.Common.NameType.LongName
      Me.itsStatsEditor.Dock = System.Windows.Forms.DockStyle.Fill
      Me.itsStatsEditor.Enabled = False
      Me.itsStatsEditor.Location = New System.Drawing.Point(0, 0)
      Me.itsStatsEditor.Model = Nothing
      Me.itsStatsEditor.Name = "itsStatsEditor"
      Me.itsStatsEditor.Size = New System.Drawing.Size(592, 198)
      Me.itsStatsEditor.StatisticGroupCollection = Nothing
      Me.itsStatsEditor.TabIndex = 0
      '
      'tbLabels
      '
      Me.tbLabels.AutoScroll = True
      Me.tbLabels.AutoScrollMinSize = New System.Drawing.Size(543, 171)
      Me.tbLabels.Controls.Add(Me.grpValueLabels)
      Me.tbLabels.Controls.Add(Me.grpStep)
      Me.tbLabels.Controls.Add(Me.grpTimeLabels)
      Me.tbLabels.Location = New System.Drawing.Point(4, 22)
      Me.tbLabels.Name = "tbLabels"
      Me.tbLabels.Size = New System.Drawing.Size(592, 198)
      Me.tbLabels.TabIndex = 2
      Me.tbLabels.Text = "Labels"
      Me.tbLabels.ToolTipText = "How often the data in the graph should be polled and what labels should be used i" & _
          "n the graph"
      Me.tbLabels.Visible = False
      '
      'grpValueLabels
      '
      Me.grpValueLabels.Anchor = (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
      Me.grpValueLabels.Controls.Add(Me.cbxValueLblFormat)
      Me.grpValueLabels.Controls.Add(Me.lblValueLblFormat)
      Me.grpValueLabels.Location = New System.Drawing.Point(346, 19)
      Me.grpValueLabels.Name = "grpValueLabels"
      Me.grpValueLabels.Size = New System.Drawing.Size(241, 54)
      Me.grpValueLabels.TabIndex = 1
      Me.grpValueLabels.TabStop = False
      Me.grpValueLabels.Text = "Value Labels"
      '
      'cbxValueLblFormat
      '
      Me.cbxValueLblFormat.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
      Me.cbxValueLblFormat.Location = New System.Drawing.Point(64, 23)
      Me.cbxValueLblFormat.Name = "cbxValueLblFormat"
      Me.cbxValueLblFormat.SelectedMask = "{EntityName}"
      Me.cbxValueLblFormat.Size = New System.Drawing.Size(162, 21)
      Me.cbxValueLblFormat.TabIndex = 1
      '
      'lblValueLblFormat
      '
      Me.lblValueLblFormat.AutoSize = True
      Me.lblValueLblFormat.Location = New System.Drawing.Point(16, 24)
      Me.lblValueLblFormat.Name = "lblValueLblFormat"
      Me.lblValueLblFormat.Size = New System.Drawing.Size(44, 17)
      Me.lblValueLblFormat.TabIndex = 0
      Me.lblValueLblFormat.Text = "Format:"
      '
      'grpStep
      '
      Me.grpStep.Anchor = System.Windows.Forms.AnchorStyles.Left
      Me.grpStep.Controls.Add(Me.cbxStepUnit)
      Me.grpStep.Controls.Add(Me.lblStepUnit)
      Me.grpStep.Controls.Add(Me.txtStepAmount)
      Me.grpStep.Controls.Add(Me.lblStepAmount)
      Me.grpStep.Location = New System.Drawing.Point(347, 78)
      Me.grpStep.Name = "grpStep"
      Me.grpStep.Size = New System.Drawing.Size(165, 80)
      Me.grpStep.TabIndex = 2
      Me.grpStep.TabStop = False
      Me.grpStep.Text = "Step"
      '
      'cbxStepUnit
      '
      Me.cbxStepUnit.Location = New System.Drawing.Point(64, 48)
      Me.cbxStepUnit.Name = "cbxStepUnit"
      Me.cbxStepUnit.Plural = True
      Me.cbxStepUnit.SelectedUnit = Dalrinor.ZalvaNexAP.Graphs.LabelStepUnit.Sample
      Me.cbxStepUnit.Size = New System.Drawing.Size(80, 21)
      Me.cbxStepUnit.TabIndex = 3
      '
      'lblStepUnit
      '
      Me.lblStepUnit.AutoSize = True
      Me.lblStepUnit.Location = New System.Drawing.Point(16, 48)
      Me.lblStepUnit.Name = "lblStepUnit"
      Me.lblStepUnit.Size = New System.Drawing.Size(28, 17)
      Me.lblStepUnit.TabIndex = 2
      Me.lblStepUnit.Text = "Unit:"
      '
      'txtStepAmount
      '
      Me.txtStepAmount.Location = New System.Drawing.Point(64, 24)
      Me.txtStepAmount.Name = "txtStepAmount"
      Me.txtStepAmount.Size = New System.Drawing.Size(80, 21)
      Me.txtStepAmount.TabIndex = 1
      Me.txtStepAmount.Text = "Auto"
      '
      'lblStepAmount
      '
      Me.lblStepAmount.AutoSize = True
      Me.lblStepAmount.Location = New System.Drawing.Point(16, 24)
      Me.lblStepAmount.Name = "lblStepAmount"
      Me.lblStepAmount.Size = New System.Drawing.Size(47, 17)
      Me.lblStepAmount.TabIndex = 0
      Me.lblStepAmount.Text = "Amount:"
      '
      'grpTimeLabels
      '
      Me.grpTimeLabels.Anchor = System.Windows.Forms.AnchorStyles.Left
      Me.grpTimeLabels.Controls.Add(Me.lblTimeLblCounterUnit)
      Me.grpTimeLabels.Controls.Add(Me.cbxTimeLblDateFormat)
      Me.grpTimeLabels.Controls.Add(Me.numTimeLblModelSecsDecimals)
      Me.grpTimeLabels.Controls.Add(Me.lblTimeLblModelSecsDecimals)
      Me.grpTimeLabels.Controls.Add(Me.lblTimeLblDateFormat)
      Me.grpTimeLabels.Controls.Add(Me.radTimeLblModelSeconds)
      Me.grpTimeLabels.Controls.Add(Me.radTimeLblDate)
      Me.grpTimeLabels.Controls.Add(Me.radTimeLblDuration)
      Me.grpTimeLabels.Controls.Add(Me.radTimeLblCounter)
      Me.grpTimeLabels.Controls.Add(Me.cbxTimeLblCounterUnit)
      Me.grpTimeLabels.Location = New System.Drawing.Point(5, 19)
      Me.grpTimeLabels.Name = "grpTimeLabels"
      Me.grpTimeLabels.Size = New System.Drawing.Size(336, 160)
      Me.grpTimeLabels.TabIndex = 0
      Me.grpTimeLabels.TabStop = False
      Me.grpTimeLabels.Text = "Time Labels"
      '
      'lblTimeLblCounterUnit
      '
      Me.lblTimeLblCounterUnit.Anchor = System.Windows.Forms.AnchorStyles.None
      Me.lblTimeLblCounterUnit.AutoSize = True
      Me.lblTimeLblCounterUnit.Enabled = False
      Me.lblTimeLblCounterUnit.Location = New System.Drawing.Point(40, 116)
      Me.lblTimeLblCounterUnit.Name = "lblTimeLblCounterUnit"
      Me.lblTimeLblCounterUnit.Size = New System.Drawing.Size(28, 17)
      Me.lblTimeLblCounterUnit.TabIndex = 7
      Me.lblTimeLblCounterUnit.Text = "Unit:"
      '
      'cbxTimeLblDateFormat
      '
      Me.cbxTimeLblDateFormat.Anchor = System.Windows.Forms.AnchorStyles.None
      Me.cbxTimeLblDateFormat.Enabled = False
      Me.cbxTimeLblDateFormat.Location = New System.Drawing.Point(96, 40)
      Me.cbxTimeLblDateFormat.Name = "cbxTimeLblDateFormat"
      Me.cbxTimeLblDateFormat.SelectedMask = "d"
      Me.cbxTimeLblDateFormat.Size = New System.Drawing.Size(224, 21)
      Me.cbxTimeLblDateFormat.TabIndex = 2
      '
      'numTimeLblModelSecsDecimals
      '
      Me.numTimeLblModelSecsDecimals.Anchor = System.Windows.Forms.AnchorStyles.None
      Me.itsNumericUpDownValidatorProvider.SetForceValidation(Me.numTimeLblModelSecsDecimals, True)
      Me.numTimeLblModelSecsDecimals.Location = New System.Drawing.Point(96, 79)
      Me.numTimeLblModelSecsDecimals.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
      Me.numTimeLblModelSecsDecimals.Name = "numTimeLblModelSecsDecimals"
      Me.numTimeLblModelSecsDecimals.Size = New System.Drawing.Size(64, 21)
      Me.numTimeLblModelSecsDecimals.TabIndex = 5
      Me.numTimeLblModelSecsDecimals.Value = New Decimal(New Integer() {2, 0, 0, 0})
      '
      'lblTimeLblModelSecsDecimals
      '
      Me.lblTimeLblModelSecsDecimals.Anchor = System.Windows.Forms.AnchorStyles.None
      Me.lblTimeLblModelSecsDecimals.AutoSize = True
      Me.lblTimeLblModelSecsDecimals.Enabled = False
      Me.lblTimeLblModelSecsDecimals.Location = New System.Drawing.Point(40, 81)
      Me.lblTimeLblModelSecsDecimals.Name = "lblTimeLblModelSecsDecimals"
      Me.lblTimeLblModelSecsDecimals.Size = New System.Drawing.Size(53, 17)
      Me.lblTimeLblModelSecsDecimals.TabIndex = 4
      Me.lblTimeLblModelSecsDecimals.Text = "Decimals:"
      '
      'lblTimeLblDateFormat
      '
      Me.lblTimeLblDateFormat.Anchor = System.Windows.Forms.AnchorStyles.None
      Me.lblTimeLblDateFormat.AutoSize = True
      Me.lblTimeLblDateFormat.Location = New System.Drawing.Point(40, 42)
      Me.lblTimeLblDateFormat.Name = "lblTimeLblDateFormat"
      Me.lblTimeLblDateFormat.Size = New System.Drawing.Size(44, 17)
      Me.lblTimeLblDateFormat.TabIndex = 1
      Me.lblTimeLblDateFormat.Text = "Format:"
      '
      'radTimeLblModelSeconds
      '
      Me.radTimeLblModelSeconds.Anchor = System.Windows.Forms.AnchorStyles.None
      Me.radTimeLblModelSeconds.Location = New System.Drawing.Point(16, 62)
      Me.radTimeLblModelSeconds.Name = "radTimeLblModelSeconds"
      Me.radTimeLblModelSeconds.Size = New System.Drawing.Size(100, 16)
      Me.radTimeLblModelSeconds.TabIndex = 3
      Me.radTimeLblModelSeconds.Tag = Dalrinor.ZalvaNexAP.Graphs.TimeLabelFormat.ModelSeconds
      Me.radTimeLblModelSeconds.Text = "Model Seconds"
      '
      'radTimeLblDate
      '
      Me.radTimeLblDate.Anchor = System.Windows.Forms.AnchorStyles.None
      Me.radTimeLblDate.Location = New System.Drawing.Point(16, 25)
      Me.radTimeLblDate.Name = "radTimeLblDate"
      Me.radTimeLblDate.Size = New System.Drawing.Size(88, 16)
      Me.radTimeLblDate.TabIndex = 0
      Me.radTimeLblDate.TabStop = True
      Me.radTimeLblDate.Tag = Dalrinor.ZalvaNexAP.Graphs.TimeLabelFormat.DateTime
      Me.radTimeLblDate.Text = "Date / Time"
      '
      'radTimeLblDuration
      '
      Me.radTimeLblDuration.Anchor = System.Windows.Forms.AnchorStyles.None
      Me.radTimeLblDuration.Checked = True
      Me.radTimeLblDuration.Location = New System.Drawing.Point(16, 136)
      Me.radTimeLblDuration.Name = "radTimeLblDuration"
      Me.radTimeLblDuration.Size = New System.Drawing.Size(96, 16)
      Me.radTimeLblDuration.TabIndex = 9
      Me.radTimeLblDuration.TabStop = True
      Me.radTimeLblDuration.Tag = Dalrinor.ZalvaNexAP.Graphs.TimeLabelFormat.Duration
      Me.radTimeLblDuration.Text = "Duration"
      '
      'radTimeLblCounter
      '
      Me.radTimeLblCounter.Anchor = System.Windows.Forms.AnchorStyles.None
      Me.radTimeLblCounter.Location = New System.Drawing.Point(16, 99)
      Me.radTimeLblCounter.Name = "radTimeLblCounter"
      Me.radTimeLblCounter.Size = New System.Drawing.Size(64, 16)
      Me.radTimeLblCounter.TabIndex = 6
      Me.radTimeLblCounter.Tag = Dalrinor.ZalvaNexAP.Graphs.TimeLabelFormat.Counter
      Me.radTimeLblCounter.Text = "Counter"
      '
      'cbxTimeLblCounterUnit
      '
      Me.cbxTimeLblCounterUnit.Anchor = System.Windows.Forms.AnchorStyles.None
      Me.cbxTimeLblCounterUnit.DateTimeUnit = Dalrinor.ZalvaNexAP.UI.DateTimeUnitType.All
      Me.cbxTimeLblCounterUnit.Location = New System.Drawing.Point(96, 113)
      Me.cbxTimeLblCounterUnit.Name = "cbxTimeLblCounterUnit"
      Me.cbxTimeLblCounterUnit.Size = New System.Drawing.Size(72, 21)
      Me.cbxTimeLblCounterUnit.TabIndex = 8
      '
      'pnlCommitChanges
      '
      Me.pnlCommitChanges.Controls.Add(Me.btnApply)
      Me.pnlCommitChanges.Controls.Add(Me.btnCancel)
      Me.pnlCommitChanges.Controls.Add(Me.btnOK)
      Me.pnlCommitChanges.Dock = System.Windows.Forms.DockStyle.Bottom
      Me.pnlCommitChanges.Location = New System.Drawing.Point(0, 224)
      Me.pnlCommitChanges.Name = "pnlCommitChanges"
      Me.pnlCommitChanges.Size = New System.Drawing.Size(600, 40)
      Me.pnlCommitChanges.TabIndex = 19
      '
      'btnApply
      '
      Me.btnApply.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
      Me.btnApply.Enabled = False
      Me.btnApply.Location = New System.Drawing.Point(512, 8)
      Me.btnApply.Name = "btnApply"
      Me.btnApply.TabIndex = 2
      Me.btnApply.Text = "Apply"
      '
      'btnCancel
      '
      Me.btnCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
      Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.btnCancel.Location = New System.Drawing.Point(432, 8)
      Me.btnCancel.Name = "btnCancel"
      Me.btnCancel.TabIndex = 1
      Me.btnCancel.Text = "Cancel"
      '
      'btnOK
      '
      Me.btnOK.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
      Me.btnOK.Location = New System.Drawing.Point(352, 8)
      Me.btnOK.Name = "btnOK"
      Me.btnOK.TabIndex = 0
      Me.btnOK.Text = "OK"
      '
      'APGraphProperties
      '
      Me.AcceptButton = Me.btnOK
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
      Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
      Me.CancelButton = Me.btnCancel
      Me.ClientSize = New System.Drawing.Size(600, 581)
      Me.Controls.Add(Me.pnlPreview)
      Me.Controls.Add(Me.splitHorizontal)
      Me.Controls.Add(Me.pnlGraphDetails)
      Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "APGraphProperties"
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
      Me.Text = "Properties"
      Me.pnlGraphDetails.ResumeLayout(False)
      Me.tbcProperties.ResumeLayout(False)
      Me.tbGeneral.ResumeLayout(False)
      Me.grpRuntimeOptions.ResumeLayout(False)
      CType(Me.numRefresh, System.ComponentModel.ISupportInitialize).EndInit()
      Me.tbSampling.ResumeLayout(False)
      Me.tbStatistitcs.ResumeLayout(False)
      Me.tbLabels.ResumeLayout(False)
      Me.grpValueLabels.ResumeLayout(False)
      Me.grpStep.ResumeLayout(False)
      Me.grpTimeLabels.ResumeLayout(False)
      CType(Me.numTimeLblModelSecsDecimals, System.ComponentModel.ISupportInitialize).EndInit()
      Me.pnlCommitChanges.ResumeLayout(False)
      Me.ResumeLayout(False)

   End Sub

#End Region

End Class

End Namespace
