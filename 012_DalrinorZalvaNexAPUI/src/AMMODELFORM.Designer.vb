Partial Public Class AMModelForm
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents tabDetails As System.Windows.Forms.TabPage
	Friend WithEvents tabResults As System.Windows.Forms.TabPage
	Friend WithEvents txtDescription As System.Windows.Forms.TextBox
	Friend WithEvents lblDescription As System.Windows.Forms.Label
	Friend WithEvents lblID As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents txtArcVersion As System.Windows.Forms.TextBox
	Friend WithEvents txtModelDir As System.Windows.Forms.TextBox
	Friend WithEvents txtModelArc As System.Windows.Forms.TextBox
	Friend WithEvents txtID As System.Windows.Forms.TextBox
	Friend WithEvents txtDirVersion As System.Windows.Forms.TextBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents btnImport As System.Windows.Forms.Button
	Friend WithEvents btnEdit As System.Windows.Forms.Button
	Friend WithEvents tabModel As System.Windows.Forms.TabControl
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents txtRunName As System.Windows.Forms.TextBox
	Friend WithEvents chkNoInteraction As System.Windows.Forms.CheckBox
	Friend WithEvents chkNoWindow As System.Windows.Forms.CheckBox
	Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents pnlButtons As System.Windows.Forms.Panel
	Friend WithEvents pnlRuns As System.Windows.Forms.Panel
	Friend WithEvents pnlDataFiles As System.Windows.Forms.Panel
	Friend WithEvents btnAutoView As System.Windows.Forms.Button
	Friend WithEvents btnMessage As System.Windows.Forms.Button
	Friend WithEvents btnReports As System.Windows.Forms.Button
	Friend WithEvents itsModelResultTreeView As APModelResultsTreeView
	Friend WithEvents itsModelResultsView As APModelResultsListView
	Friend WithEvents lblAutoModVersion As System.Windows.Forms.Label
	Friend WithEvents txtAutoModVersion As System.Windows.Forms.TextBox
	Friend WithEvents mnuAutoMod As System.Windows.Forms.ContextMenu
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents btnRun As System.Windows.Forms.Button
	Friend WithEvents mnuAutoModVersion As System.Windows.Forms.MenuItem
	Friend WithEvents btnBuild As System.Windows.Forms.Button
	Friend WithEvents grpRunStatus As System.Windows.Forms.GroupBox
	Friend WithEvents lblStatus As System.Windows.Forms.Label
	Friend WithEvents txtAutoModVersion2 As System.Windows.Forms.TextBox
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents txtID2 As System.Windows.Forms.TextBox
	Friend WithEvents txtAvwVersion As System.Windows.Forms.TextBox
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents btnGantts As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(AMModelForm))
		Me.tabModel = New System.Windows.Forms.TabControl()
		Me.tabDetails = New System.Windows.Forms.TabPage()
		Me.btnBuild = New System.Windows.Forms.Button()
		Me.txtAutoModVersion = New System.Windows.Forms.TextBox()
		Me.mnuAutoMod = New System.Windows.Forms.ContextMenu()
		Me.mnuAutoModVersion = New System.Windows.Forms.MenuItem()
		Me.lblAutoModVersion = New System.Windows.Forms.Label()
		Me.btnRun = New System.Windows.Forms.Button()
		Me.grpRunStatus = New System.Windows.Forms.GroupBox()
		Me.txtRunName = New System.Windows.Forms.TextBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.chkNoInteraction = New System.Windows.Forms.CheckBox()
		Me.chkNoWindow = New System.Windows.Forms.CheckBox()
		Me.lblStatus = New System.Windows.Forms.Label()
		Me.txtID = New System.Windows.Forms.TextBox()
		Me.txtModelArc = New System.Windows.Forms.TextBox()
		Me.txtModelDir = New System.Windows.Forms.TextBox()
		Me.txtDirVersion = New System.Windows.Forms.TextBox()
		Me.txtArcVersion = New System.Windows.Forms.TextBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.lblID = New System.Windows.Forms.Label()
		Me.txtDescription = New System.Windows.Forms.TextBox()
		Me.lblDescription = New System.Windows.Forms.Label()
		Me.btnEdit = New System.Windows.Forms.Button()
		Me.btnImport = New System.Windows.Forms.Button()
		Me.tabResults = New System.Windows.Forms.TabPage()
		Me.pnlDataFiles = New System.Windows.Forms.Panel()
		Me.itsModelResultsView = New Dalrinor.ZalvaNexAP.UI.APModelResultsListView()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.Splitter1 = New System.Windows.Forms.Splitter()
		Me.pnlRuns = New System.Windows.Forms.Panel()
		Me.itsModelResultTreeView = New Dalrinor.ZalvaNexAP.UI.APModelResultsTreeView()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.pnlButtons = New System.Windows.Forms.Panel()
		Me.btnGantts = New System.Windows.Forms.Button()
		Me.txtAutoModVersion2 = New System.Windows.Forms.TextBox()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.txtID2 = New System.Windows.Forms.TextBox()
		Me.txtAvwVersion = New System.Windows.Forms.TextBox()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.btnReports = New System.Windows.Forms.Button()
		Me.btnMessage = New System.Windows.Forms.Button()
		Me.btnAutoView = New System.Windows.Forms.Button()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.tabModel.SuspendLayout()
		Me.tabDetails.SuspendLayout()
		Me.grpRunStatus.SuspendLayout()
		Me.tabResults.SuspendLayout()
		Me.pnlDataFiles.SuspendLayout()
		Me.pnlRuns.SuspendLayout()
		Me.pnlButtons.SuspendLayout()
		Me.SuspendLayout()
		'
		'tabModel
		'
		Me.tabModel.Controls.Add(Me.tabDetails)
		Me.tabModel.Controls.Add(Me.tabResults)
		Me.tabModel.Dock = System.Windows.Forms.DockStyle.Fill
		Me.tabModel.Location = New System.Drawing.Point(0, 0)
		Me.tabModel.Name = "tabModel"
		Me.tabModel.SelectedIndex = 0
		Me.tabModel.Size = New System.Drawing.Size(416, 350)
		Me.tabModel.TabIndex = 0
		'
		'tabDetails
		'
		Me.tabDetails.Controls.Add(Me.btnBuild)
		Me.tabDetails.Controls.Add(Me.txtAutoModVersion)
		Me.tabDetails.Controls.Add(Me.lblAutoModVersion)
		Me.tabDetails.Controls.Add(Me.btnRun)
		Me.tabDetails.Controls.Add(Me.grpRunStatus)
		Me.tabDetails.Controls.Add(Me.txtID)
		Me.tabDetails.Controls.Add(Me.txtModelArc)
		Me.tabDetails.Controls.Add(Me.txtModelDir)
		Me.tabDetails.Controls.Add(Me.txtDirVersion)
		Me.tabDetails.Controls.Add(Me.txtArcVersion)
		Me.tabDetails.Controls.Add(Me.Label1)
		Me.tabDetails.Controls.Add(Me.Label5)
		Me.tabDetails.Controls.Add(Me.Label3)
		Me.tabDetails.Controls.Add(Me.Label2)
		Me.tabDetails.Controls.Add(Me.lblID)
		Me.tabDetails.Controls.Add(Me.txtDescription)
		Me.tabDetails.Controls.Add(Me.lblDescription)
		Me.tabDetails.Controls.Add(Me.btnEdit)
		Me.tabDetails.Controls.Add(Me.btnImport)
		Me.tabDetails.Location = New System.Drawing.Point(4, 22)
		Me.tabDetails.Name = "tabDetails"
		Me.tabDetails.Size = New System.Drawing.Size(408, 324)
		Me.tabDetails.TabIndex = 0
		Me.tabDetails.Text = "Details"
		'
		'btnBuild
		'
		Me.btnBuild.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnBuild.Location = New System.Drawing.Point(244, 295)
		Me.btnBuild.Name = "btnBuild"
		Me.btnBuild.TabIndex = 5
		Me.btnBuild.Text = "Build"
		'
		'txtAutoModVersion
		'
		Me.txtAutoModVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtAutoModVersion.ContextMenu = Me.mnuAutoMod
		Me.txtAutoModVersion.Location = New System.Drawing.Point(276, 24)
		Me.txtAutoModVersion.Name = "txtAutoModVersion"
		Me.txtAutoModVersion.ReadOnly = True
		Me.txtAutoModVersion.Size = New System.Drawing.Size(120, 21)
		Me.txtAutoModVersion.TabIndex = 76
		Me.txtAutoModVersion.TabStop = False
		Me.txtAutoModVersion.Text = ""
		Me.ToolTip1.SetToolTip(Me.txtAutoModVersion, "Right click to change the AutoMod selection.")
		'
		'mnuAutoMod
		'
		Me.mnuAutoMod.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAutoModVersion})
		'
		'mnuAutoModVersion
		'
		Me.mnuAutoModVersion.Index = 0
		Me.mnuAutoModVersion.Text = "Select AutoMod Version"
		'
		'lblAutoModVersion
		'
		Me.lblAutoModVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblAutoModVersion.Location = New System.Drawing.Point(276, 8)
		Me.lblAutoModVersion.Name = "lblAutoModVersion"
		Me.lblAutoModVersion.TabIndex = 75
		Me.lblAutoModVersion.Text = "AutoMod Version"
		'
		'btnRun
		'
		Me.btnRun.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnRun.Location = New System.Drawing.Point(324, 295)
		Me.btnRun.Name = "btnRun"
		Me.btnRun.TabIndex = 6
		Me.btnRun.Text = "Run"
		'
		'grpRunStatus
		'
		Me.grpRunStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
		 Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.grpRunStatus.Controls.Add(Me.txtRunName)
		Me.grpRunStatus.Controls.Add(Me.Label4)
		Me.grpRunStatus.Controls.Add(Me.chkNoInteraction)
		Me.grpRunStatus.Controls.Add(Me.chkNoWindow)
		Me.grpRunStatus.Controls.Add(Me.lblStatus)
		Me.grpRunStatus.Location = New System.Drawing.Point(8, 224)
		Me.grpRunStatus.Name = "grpRunStatus"
		Me.grpRunStatus.Size = New System.Drawing.Size(388, 64)
		Me.grpRunStatus.TabIndex = 2
		Me.grpRunStatus.TabStop = False
		Me.grpRunStatus.Text = "Run Options"
		'
		'txtRunName
		'
		Me.txtRunName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
		 Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtRunName.Location = New System.Drawing.Point(208, 16)
		Me.txtRunName.Name = "txtRunName"
		Me.txtRunName.Size = New System.Drawing.Size(168, 21)
		Me.txtRunName.TabIndex = 2
		Me.txtRunName.Text = ""
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(152, 16)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(72, 23)
		Me.Label4.TabIndex = 77
		Me.Label4.Text = "Run Name"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'chkNoInteraction
		'
		Me.chkNoInteraction.Location = New System.Drawing.Point(8, 32)
		Me.chkNoInteraction.Name = "chkNoInteraction"
		Me.chkNoInteraction.Size = New System.Drawing.Size(144, 24)
		Me.chkNoInteraction.TabIndex = 1
		Me.chkNoInteraction.Text = "Run Without Interaction"
		'
		'chkNoWindow
		'
		Me.chkNoWindow.Location = New System.Drawing.Point(8, 16)
		Me.chkNoWindow.Name = "chkNoWindow"
		Me.chkNoWindow.Size = New System.Drawing.Size(112, 24)
		Me.chkNoWindow.TabIndex = 0
		Me.chkNoWindow.Text = "Run Windowless"
		'
		'lblStatus
		'
		Me.lblStatus.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
		 Or System.Windows.Forms.AnchorStyles.Left) _
		 Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStatus.Location = New System.Drawing.Point(160, 35)
		Me.lblStatus.Name = "lblStatus"
		Me.lblStatus.Size = New System.Drawing.Size(216, 20)
		Me.lblStatus.TabIndex = 78
		Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.BottomRight
		'
		'txtID
		'
		Me.txtID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
		 Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtID.Location = New System.Drawing.Point(8, 24)
		Me.txtID.Name = "txtID"
		Me.txtID.Size = New System.Drawing.Size(260, 21)
		Me.txtID.TabIndex = 0
		Me.txtID.Text = ""
		'
		'txtModelArc
		'
		Me.txtModelArc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
		 Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtModelArc.Location = New System.Drawing.Point(8, 64)
		Me.txtModelArc.Name = "txtModelArc"
		Me.txtModelArc.ReadOnly = True
		Me.txtModelArc.Size = New System.Drawing.Size(260, 21)
		Me.txtModelArc.TabIndex = 69
		Me.txtModelArc.TabStop = False
		Me.txtModelArc.Text = ""
		'
		'txtModelDir
		'
		Me.txtModelDir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
		 Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtModelDir.Location = New System.Drawing.Point(8, 104)
		Me.txtModelDir.Name = "txtModelDir"
		Me.txtModelDir.ReadOnly = True
		Me.txtModelDir.Size = New System.Drawing.Size(260, 21)
		Me.txtModelDir.TabIndex = 68
		Me.txtModelDir.TabStop = False
		Me.txtModelDir.Text = ""
		'
		'txtDirVersion
		'
		Me.txtDirVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtDirVersion.Location = New System.Drawing.Point(276, 104)
		Me.txtDirVersion.Name = "txtDirVersion"
		Me.txtDirVersion.ReadOnly = True
		Me.txtDirVersion.Size = New System.Drawing.Size(120, 21)
		Me.txtDirVersion.TabIndex = 72
		Me.txtDirVersion.TabStop = False
		Me.txtDirVersion.Text = ""
		'
		'txtArcVersion
		'
		Me.txtArcVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtArcVersion.Location = New System.Drawing.Point(276, 64)
		Me.txtArcVersion.Name = "txtArcVersion"
		Me.txtArcVersion.ReadOnly = True
		Me.txtArcVersion.Size = New System.Drawing.Size(120, 21)
		Me.txtArcVersion.TabIndex = 66
		Me.txtArcVersion.TabStop = False
		Me.txtArcVersion.Text = ""
		'
		'Label1
		'
		Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label1.Location = New System.Drawing.Point(276, 88)
		Me.Label1.Name = "Label1"
		Me.Label1.TabIndex = 71
		Me.Label1.Text = "Version (.dir)"
		'
		'Label5
		'
		Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label5.Location = New System.Drawing.Point(276, 48)
		Me.Label5.Name = "Label5"
		Me.Label5.TabIndex = 65
		Me.Label5.Text = "Version (.arc)"
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(8, 88)
		Me.Label3.Name = "Label3"
		Me.Label3.TabIndex = 63
		Me.Label3.Text = "Model .dir"
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(8, 48)
		Me.Label2.Name = "Label2"
		Me.Label2.TabIndex = 62
		Me.Label2.Text = "Model .arc"
		'
		'lblID
		'
		Me.lblID.Location = New System.Drawing.Point(8, 8)
		Me.lblID.Name = "lblID"
		Me.lblID.TabIndex = 61
		Me.lblID.Text = "ID"
		'
		'txtDescription
		'
		Me.txtDescription.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
		 Or System.Windows.Forms.AnchorStyles.Left) _
		 Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtDescription.Location = New System.Drawing.Point(8, 144)
		Me.txtDescription.Multiline = True
		Me.txtDescription.Name = "txtDescription"
		Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtDescription.Size = New System.Drawing.Size(388, 71)
		Me.txtDescription.TabIndex = 1
		Me.txtDescription.Text = ""
		'
		'lblDescription
		'
		Me.lblDescription.Location = New System.Drawing.Point(8, 128)
		Me.lblDescription.Name = "lblDescription"
		Me.lblDescription.Size = New System.Drawing.Size(100, 16)
		Me.lblDescription.TabIndex = 54
		Me.lblDescription.Text = "Model Description:"
		Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.BottomLeft
		'
		'btnEdit
		'
		Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnEdit.Location = New System.Drawing.Point(84, 295)
		Me.btnEdit.Name = "btnEdit"
		Me.btnEdit.TabIndex = 3
		Me.btnEdit.Text = "Edit"
		'
		'btnImport
		'
		Me.btnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnImport.Location = New System.Drawing.Point(164, 295)
		Me.btnImport.Name = "btnImport"
		Me.btnImport.TabIndex = 4
		Me.btnImport.Text = "Import"
		'
		'tabResults
		'
		Me.tabResults.Controls.Add(Me.pnlDataFiles)
		Me.tabResults.Controls.Add(Me.Splitter1)
		Me.tabResults.Controls.Add(Me.pnlRuns)
		Me.tabResults.Controls.Add(Me.pnlButtons)
		Me.tabResults.Location = New System.Drawing.Point(4, 22)
		Me.tabResults.Name = "tabResults"
		Me.tabResults.Size = New System.Drawing.Size(408, 324)
		Me.tabResults.TabIndex = 2
		Me.tabResults.Text = "Results"
		'
		'pnlDataFiles
		'
		Me.pnlDataFiles.Controls.Add(Me.itsModelResultsView)
		Me.pnlDataFiles.Controls.Add(Me.Label6)
		Me.pnlDataFiles.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlDataFiles.Location = New System.Drawing.Point(203, 0)
		Me.pnlDataFiles.Name = "pnlDataFiles"
		Me.pnlDataFiles.Size = New System.Drawing.Size(205, 244)
		Me.pnlDataFiles.TabIndex = 3
		'
		'itsModelResultsView
		'
		Me.itsModelResultsView.AllowDrop = True
		Me.itsModelResultsView.AllowParentFolderSelection = False
		Me.itsModelResultsView.DisplayDateColumn = True
		Me.itsModelResultsView.DisplayNameColumn = True
		Me.itsModelResultsView.DisplaySizeColumn = True
		Me.itsModelResultsView.DisplayTypeColumn = True
		Me.itsModelResultsView.Dock = System.Windows.Forms.DockStyle.Fill
		Me.itsModelResultsView.HideSelection = False
		Me.itsModelResultsView.LabelWrap = False
		Me.itsModelResultsView.Location = New System.Drawing.Point(0, 16)
		Me.itsModelResultsView.Model = Nothing
		Me.itsModelResultsView.Name = "itsModelResultsView"
		Me.itsModelResultsView.Path = ""
		Me.itsModelResultsView.ResultsFilter = Nothing
		Me.itsModelResultsView.Size = New System.Drawing.Size(205, 228)
		Me.itsModelResultsView.TabIndex = 9
		Me.itsModelResultsView.TabStop = False
		Me.itsModelResultsView.View = System.Windows.Forms.View.Details
		'
		'Label6
		'
		Me.Label6.Dock = System.Windows.Forms.DockStyle.Top
		Me.Label6.Location = New System.Drawing.Point(0, 0)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(205, 16)
		Me.Label6.TabIndex = 0
		Me.Label6.Text = "Output Data Files:"
		'
		'Splitter1
		'
		Me.Splitter1.Location = New System.Drawing.Point(200, 0)
		Me.Splitter1.Name = "Splitter1"
		Me.Splitter1.Size = New System.Drawing.Size(3, 244)
		Me.Splitter1.TabIndex = 2
		Me.Splitter1.TabStop = False
		'
		'pnlRuns
		'
		Me.pnlRuns.Controls.Add(Me.itsModelResultTreeView)
		Me.pnlRuns.Controls.Add(Me.Label7)
		Me.pnlRuns.Dock = System.Windows.Forms.DockStyle.Left
		Me.pnlRuns.Location = New System.Drawing.Point(0, 0)
		Me.pnlRuns.Name = "pnlRuns"
		Me.pnlRuns.Size = New System.Drawing.Size(200, 244)
		Me.pnlRuns.TabIndex = 1
		'
		'itsModelResultTreeView
		'
		Me.itsModelResultTreeView.Dock = System.Windows.Forms.DockStyle.Fill
		Me.itsModelResultTreeView.FullRowSelect = True
		Me.itsModelResultTreeView.HideSelection = False
		Me.itsModelResultTreeView.ListView = Nothing
		Me.itsModelResultTreeView.Location = New System.Drawing.Point(0, 16)
		Me.itsModelResultTreeView.Model = Nothing
		Me.itsModelResultTreeView.Name = "itsModelResultTreeView"
		Me.itsModelResultTreeView.SelectedNode = Nothing
		Me.itsModelResultTreeView.SelectedPath = ""
		Me.itsModelResultTreeView.SelectedResultsNode = Nothing
		Me.itsModelResultTreeView.Size = New System.Drawing.Size(200, 228)
		Me.itsModelResultTreeView.TabIndex = 13
		Me.itsModelResultTreeView.TabStop = False
		'
		'Label7
		'
		Me.Label7.Dock = System.Windows.Forms.DockStyle.Top
		Me.Label7.Location = New System.Drawing.Point(0, 0)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(200, 16)
		Me.Label7.TabIndex = 0
		Me.Label7.Text = "Available Runs:"
		'
		'pnlButtons
		'
		Me.pnlButtons.Controls.Add(Me.btnGantts)
		Me.pnlButtons.Controls.Add(Me.txtAutoModVersion2)
		Me.pnlButtons.Controls.Add(Me.Label8)
		Me.pnlButtons.Controls.Add(Me.txtID2)
		Me.pnlButtons.Controls.Add(Me.txtAvwVersion)
		Me.pnlButtons.Controls.Add(Me.Label9)
		Me.pnlButtons.Controls.Add(Me.Label10)
		Me.pnlButtons.Controls.Add(Me.btnReports)
		Me.pnlButtons.Controls.Add(Me.btnMessage)
		Me.pnlButtons.Controls.Add(Me.btnAutoView)
		Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.pnlButtons.Location = New System.Drawing.Point(0, 244)
		Me.pnlButtons.Name = "pnlButtons"
		Me.pnlButtons.Size = New System.Drawing.Size(408, 80)
		Me.pnlButtons.TabIndex = 0
		'
		'btnGantts
		'
		Me.btnGantts.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnGantts.Enabled = False
		Me.btnGantts.Location = New System.Drawing.Point(84, 52)
		Me.btnGantts.Name = "btnGantts"
		Me.btnGantts.TabIndex = 83
		Me.btnGantts.Text = "Gan&tt"
		'
		'txtAutoModVersion2
		'
		Me.txtAutoModVersion2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtAutoModVersion2.ContextMenu = Me.mnuAutoMod
		Me.txtAutoModVersion2.Location = New System.Drawing.Point(280, 24)
		Me.txtAutoModVersion2.Name = "txtAutoModVersion2"
		Me.txtAutoModVersion2.ReadOnly = True
		Me.txtAutoModVersion2.Size = New System.Drawing.Size(120, 21)
		Me.txtAutoModVersion2.TabIndex = 82
		Me.txtAutoModVersion2.TabStop = False
		Me.txtAutoModVersion2.Text = ""
		Me.ToolTip1.SetToolTip(Me.txtAutoModVersion2, "Right click to change the AutoMod selection.")
		'
		'Label8
		'
		Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label8.Location = New System.Drawing.Point(280, 8)
		Me.Label8.Name = "Label8"
		Me.Label8.TabIndex = 81
		Me.Label8.Text = "AutoMod Version"
		'
		'txtID2
		'
		Me.txtID2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
		 Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtID2.Location = New System.Drawing.Point(4, 24)
		Me.txtID2.Name = "txtID2"
		Me.txtID2.Size = New System.Drawing.Size(148, 21)
		Me.txtID2.TabIndex = 77
		Me.txtID2.Text = ""
		'
		'txtAvwVersion
		'
		Me.txtAvwVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtAvwVersion.Location = New System.Drawing.Point(156, 24)
		Me.txtAvwVersion.Name = "txtAvwVersion"
		Me.txtAvwVersion.ReadOnly = True
		Me.txtAvwVersion.Size = New System.Drawing.Size(120, 21)
		Me.txtAvwVersion.TabIndex = 80
		Me.txtAvwVersion.TabStop = False
		Me.txtAvwVersion.Text = ""
		'
		'Label9
		'
		Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label9.Location = New System.Drawing.Point(156, 8)
		Me.Label9.Name = "Label9"
		Me.Label9.TabIndex = 79
		Me.Label9.Text = "Version (.avw)"
		'
		'Label10
		'
		Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.Label10.Location = New System.Drawing.Point(4, 8)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(22, 23)
		Me.Label10.TabIndex = 78
		Me.Label10.Text = "ID"
		'
		'btnReports
		'
		Me.btnReports.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnReports.Enabled = False
		Me.btnReports.Location = New System.Drawing.Point(324, 52)
		Me.btnReports.Name = "btnReports"
		Me.btnReports.TabIndex = 2
		Me.btnReports.Text = "Reports"
		'
		'btnMessage
		'
		Me.btnMessage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnMessage.Location = New System.Drawing.Point(244, 52)
		Me.btnMessage.Name = "btnMessage"
		Me.btnMessage.TabIndex = 1
		Me.btnMessage.Text = "Message"
		'
		'btnAutoView
		'
		Me.btnAutoView.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnAutoView.Enabled = False
		Me.btnAutoView.Location = New System.Drawing.Point(164, 52)
		Me.btnAutoView.Name = "btnAutoView"
		Me.btnAutoView.TabIndex = 0
		Me.btnAutoView.Text = "Auto View"
		'
		'AMModelForm
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
		Me.ClientSize = New System.Drawing.Size(416, 350)
		Me.Controls.Add(Me.tabModel)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MinimumSize = New System.Drawing.Size(424, 384)
		Me.Name = "AMModelForm"
		Me.Text = "AMModelForm"
		Me.tabModel.ResumeLayout(False)
		Me.tabDetails.ResumeLayout(False)
		Me.grpRunStatus.ResumeLayout(False)
		Me.tabResults.ResumeLayout(False)
		Me.pnlDataFiles.ResumeLayout(False)
		Me.pnlRuns.ResumeLayout(False)
		Me.pnlButtons.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
