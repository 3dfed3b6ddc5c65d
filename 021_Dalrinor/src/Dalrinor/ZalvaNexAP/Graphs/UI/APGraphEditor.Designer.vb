Namespace Dalrinor.ZalvaNexAP.Graphs.UI

	Partial Class APGraphEditor
		Inherits System.Windows.Forms.UserControl

		'Form overrides dispose to clean up the component list.
		Protected Overrides Sub Dispose(ByVal disposing As Boolean)
			If disposing Then
				If Not (components Is Nothing) Then
					components.Dispose()
				End If

				Me.pnlChartDisplay.Controls.Clear()
			End If

			Me.Watch(itsOptions, False)
			Me.Watch(itsGraphItem, False)

			MyBase.Dispose(disposing)
		End Sub

		'Required by the Windows Form Designer
		Private components As System.ComponentModel.IContainer

		'NOTE: The following procedure is required by the Windows Form Designer
		'It can be modified using the Windows Form Designer.  
		'Do not modify it using the code editor.
		Private WithEvents ilGraphModifyOptions As System.Windows.Forms.ImageList
		Private WithEvents pnlPreview As System.Windows.Forms.Panel
		Private WithEvents pnlChartDisplay As System.Windows.Forms.Panel
		Private WithEvents lblNoPreviewAvailable As System.Windows.Forms.Label
		Private WithEvents splitHorizontal As System.Windows.Forms.Splitter
		Private WithEvents splitVertical As System.Windows.Forms.Splitter
		Private WithEvents cmnuGraphOptions As System.Windows.Forms.ContextMenu
		Private WithEvents mnuGraphDelete As System.Windows.Forms.MenuItem
		Private WithEvents mnuGraphRename As System.Windows.Forms.MenuItem
		Private WithEvents itsMenuImageProvider As Dalrinor.ZalvaNexAP.UI.MenuImageProvider
		Private WithEvents mnuSeparator3 As System.Windows.Forms.MenuItem
		Private WithEvents mnuGraphDuplicate As System.Windows.Forms.MenuItem
		Private WithEvents itsToolBarFunctionProvider As Dalrinor.ZalvaNexAP.UI.ToolBarFunctionProvider
		Private WithEvents mnuSeparator4 As System.Windows.Forms.MenuItem
		Private WithEvents itsGraphListsPanel As System.Windows.Forms.Panel
		Private WithEvents itsMainGraphListPanel As System.Windows.Forms.Panel
		Private WithEvents lvGraphs As APGraphListView
		Private WithEvents itsGraphOptionsToolbar As Dalrinor.ZalvaNexAP.UI.FlatToolBar
		Private WithEvents tbbNew As System.Windows.Forms.ToolBarButton
		Private WithEvents tbbProperties As System.Windows.Forms.ToolBarButton
		Private WithEvents tbbDelete As System.Windows.Forms.ToolBarButton
		Private WithEvents tbbSeparator1 As System.Windows.Forms.ToolBarButton
		Private WithEvents tbbSaveAsGlobal As System.Windows.Forms.ToolBarButton
		Private WithEvents tbbRestore As System.Windows.Forms.ToolBarButton
		Private WithEvents tbbSeparator2 As System.Windows.Forms.ToolBarButton
		Private WithEvents tbbViews As System.Windows.Forms.ToolBarButton
		Private WithEvents itsBackedGraphsPanel As System.Windows.Forms.Panel
		Private WithEvents itsGraphListSplitter As System.Windows.Forms.Splitter
		Private WithEvents itsBackedGraphsToolbar As Dalrinor.ZalvaNexAP.UI.FlatToolBar
		Private WithEvents mnuGraphProperties As System.Windows.Forms.MenuItem
		Private WithEvents itsGraphBackupPropertiesToolBarBtn As System.Windows.Forms.ToolBarButton
		Private WithEvents itsGraphBackupRemoveToolBarBtn As System.Windows.Forms.ToolBarButton
		Private WithEvents itsGraphBackupSeparatorToolBarBtn1 As System.Windows.Forms.ToolBarButton
		Private WithEvents itsGraphBackupRestoreToolBarBtn As System.Windows.Forms.ToolBarButton
		Private WithEvents itsGraphBackupSeparatorToolBarBtn2 As System.Windows.Forms.ToolBarButton
		Private WithEvents itsBackupGraphViewToolBarBtn As System.Windows.Forms.ToolBarButton
		Private WithEvents txtProperties As System.Windows.Forms.RichTextBox
		Private WithEvents lvGraphBackups As APGraphListView
		Private WithEvents cmnuReadOnlyGraphOptions As System.Windows.Forms.ContextMenu
		Private WithEvents mnuSeparator As System.Windows.Forms.MenuItem
		Private WithEvents mnuGraphNew As System.Windows.Forms.MenuItem
		Private WithEvents mnuGraphRestore As System.Windows.Forms.MenuItem
		Private WithEvents cmnuOptions As System.Windows.Forms.ContextMenu
		Private WithEvents mnuROGraphDuplicate As System.Windows.Forms.MenuItem
		Private WithEvents mnuROGraphRemove As System.Windows.Forms.MenuItem
		Private WithEvents mnuROGraphRename As System.Windows.Forms.MenuItem
		Private WithEvents mnuSeparator5 As System.Windows.Forms.MenuItem
		Private WithEvents mnuROGraphProperties As System.Windows.Forms.MenuItem
		Private WithEvents mnuGraphSaveAsGlobal As System.Windows.Forms.MenuItem
		Private WithEvents mnuSeparator2 As System.Windows.Forms.MenuItem
		Private WithEvents mnuSeparator1 As System.Windows.Forms.MenuItem
		Private WithEvents cmnuReadOnlyOptions As System.Windows.Forms.ContextMenu
		Private WithEvents mnuSeparator6 As System.Windows.Forms.MenuItem
		Private WithEvents mnuROGraphNew As System.Windows.Forms.MenuItem
		Private WithEvents mnuROGraphRestore As System.Windows.Forms.MenuItem
		Private WithEvents lblBackedupGraphHeader As System.Windows.Forms.Label
		Private WithEvents lblGraphsHeader As System.Windows.Forms.Label
		Private WithEvents lblCheckForRuntimeGraph As System.Windows.Forms.Label
		Private WithEvents pnlEditor As System.Windows.Forms.Panel
		Private WithEvents picGraph5 As System.Windows.Forms.PictureBox
		Private WithEvents picGraph4 As System.Windows.Forms.PictureBox
		Private WithEvents picGraph3 As System.Windows.Forms.PictureBox
		Private WithEvents picGraph2 As System.Windows.Forms.PictureBox
		Private WithEvents picGraph1 As System.Windows.Forms.PictureBox
		Private WithEvents lblGraphMessage As System.Windows.Forms.Label
		Private WithEvents picGraph8 As System.Windows.Forms.PictureBox
		Private WithEvents picGraph7 As System.Windows.Forms.PictureBox
		Private WithEvents picGraph6 As System.Windows.Forms.PictureBox
		Private WithEvents picGraph9 As System.Windows.Forms.PictureBox
		Private WithEvents pnlLoadingGraphDetails As System.Windows.Forms.Panel
		<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
			Me.components = New System.ComponentModel.Container
			Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(APGraphEditor))
			Me.splitHorizontal = New System.Windows.Forms.Splitter
			Me.splitVertical = New System.Windows.Forms.Splitter
			Me.ilGraphModifyOptions = New System.Windows.Forms.ImageList(Me.components)
			Me.pnlPreview = New System.Windows.Forms.Panel
			Me.lblNoPreviewAvailable = New System.Windows.Forms.Label
			Me.pnlChartDisplay = New System.Windows.Forms.Panel
			Me.cmnuGraphOptions = New System.Windows.Forms.ContextMenu
			Me.mnuGraphDuplicate = New System.Windows.Forms.MenuItem
			Me.mnuSeparator1 = New System.Windows.Forms.MenuItem
			Me.mnuGraphSaveAsGlobal = New System.Windows.Forms.MenuItem
			Me.mnuSeparator2 = New System.Windows.Forms.MenuItem
			Me.mnuGraphDelete = New System.Windows.Forms.MenuItem
			Me.mnuGraphRename = New System.Windows.Forms.MenuItem
			Me.mnuSeparator4 = New System.Windows.Forms.MenuItem
			Me.mnuGraphProperties = New System.Windows.Forms.MenuItem
			Me.cmnuReadOnlyGraphOptions = New System.Windows.Forms.ContextMenu
			Me.mnuROGraphDuplicate = New System.Windows.Forms.MenuItem
			Me.mnuSeparator3 = New System.Windows.Forms.MenuItem
			Me.mnuROGraphRemove = New System.Windows.Forms.MenuItem
			Me.mnuROGraphRename = New System.Windows.Forms.MenuItem
			Me.mnuSeparator5 = New System.Windows.Forms.MenuItem
			Me.mnuROGraphProperties = New System.Windows.Forms.MenuItem
			Me.itsMenuImageProvider = New Dalrinor.ZalvaNexAP.UI.MenuImageProvider(Me.components)
			Me.mnuSeparator = New System.Windows.Forms.MenuItem
			Me.mnuGraphNew = New System.Windows.Forms.MenuItem
			Me.mnuGraphRestore = New System.Windows.Forms.MenuItem
			Me.mnuSeparator6 = New System.Windows.Forms.MenuItem
			Me.mnuROGraphNew = New System.Windows.Forms.MenuItem
			Me.mnuROGraphRestore = New System.Windows.Forms.MenuItem
			Me.itsToolBarFunctionProvider = New Dalrinor.ZalvaNexAP.UI.ToolBarFunctionProvider(Me.components)
			Me.tbbNew = New System.Windows.Forms.ToolBarButton
			Me.tbbProperties = New System.Windows.Forms.ToolBarButton
			Me.tbbDelete = New System.Windows.Forms.ToolBarButton
			Me.tbbSeparator1 = New System.Windows.Forms.ToolBarButton
			Me.tbbRestore = New System.Windows.Forms.ToolBarButton
			Me.tbbSeparator2 = New System.Windows.Forms.ToolBarButton
			Me.tbbViews = New System.Windows.Forms.ToolBarButton
			Me.itsGraphBackupPropertiesToolBarBtn = New System.Windows.Forms.ToolBarButton
			Me.itsGraphBackupRemoveToolBarBtn = New System.Windows.Forms.ToolBarButton
			Me.itsGraphBackupSeparatorToolBarBtn1 = New System.Windows.Forms.ToolBarButton
			Me.itsGraphBackupRestoreToolBarBtn = New System.Windows.Forms.ToolBarButton
			Me.itsGraphBackupSeparatorToolBarBtn2 = New System.Windows.Forms.ToolBarButton
			Me.itsBackupGraphViewToolBarBtn = New System.Windows.Forms.ToolBarButton
			Me.tbbSaveAsGlobal = New System.Windows.Forms.ToolBarButton
			Me.itsGraphOptionsToolbar = New Dalrinor.ZalvaNexAP.UI.FlatToolBar
			Me.itsBackedGraphsToolbar = New Dalrinor.ZalvaNexAP.UI.FlatToolBar
			Me.itsGraphListsPanel = New System.Windows.Forms.Panel
			Me.itsMainGraphListPanel = New System.Windows.Forms.Panel
			Me.lvGraphs = New Dalrinor.ZalvaNexAP.Graphs.UI.APGraphListView
			Me.lblGraphsHeader = New System.Windows.Forms.Label
			Me.itsGraphListSplitter = New System.Windows.Forms.Splitter
			Me.itsBackedGraphsPanel = New System.Windows.Forms.Panel
			Me.lvGraphBackups = New Dalrinor.ZalvaNexAP.Graphs.UI.APGraphListView
			Me.lblBackedupGraphHeader = New System.Windows.Forms.Label
			Me.lblCheckForRuntimeGraph = New System.Windows.Forms.Label
			Me.txtProperties = New System.Windows.Forms.RichTextBox
			Me.cmnuOptions = New System.Windows.Forms.ContextMenu
			Me.cmnuReadOnlyOptions = New System.Windows.Forms.ContextMenu
			Me.pnlEditor = New System.Windows.Forms.Panel
			Me.picGraph5 = New System.Windows.Forms.PictureBox
			Me.picGraph4 = New System.Windows.Forms.PictureBox
			Me.picGraph3 = New System.Windows.Forms.PictureBox
			Me.picGraph2 = New System.Windows.Forms.PictureBox
			Me.picGraph1 = New System.Windows.Forms.PictureBox
			Me.lblGraphMessage = New System.Windows.Forms.Label
			Me.picGraph8 = New System.Windows.Forms.PictureBox
			Me.picGraph7 = New System.Windows.Forms.PictureBox
			Me.picGraph6 = New System.Windows.Forms.PictureBox
			Me.picGraph9 = New System.Windows.Forms.PictureBox
			Me.pnlLoadingGraphDetails = New System.Windows.Forms.Panel
			Me.pnlPreview.SuspendLayout()
			Me.itsGraphListsPanel.SuspendLayout()
			Me.itsMainGraphListPanel.SuspendLayout()
			Me.itsBackedGraphsPanel.SuspendLayout()
			Me.pnlEditor.SuspendLayout()
			Me.pnlLoadingGraphDetails.SuspendLayout()
			Me.SuspendLayout()
			'
			'splitHorizontal
			'
			Me.splitHorizontal.Dock = System.Windows.Forms.DockStyle.Bottom
			Me.splitHorizontal.Location = New System.Drawing.Point(163, 301)
			Me.splitHorizontal.Name = "splitHorizontal"
			Me.splitHorizontal.Size = New System.Drawing.Size(437, 3)
			Me.splitHorizontal.TabIndex = 1
			Me.splitHorizontal.TabStop = False
			'
			'splitVertical
			'
			Me.splitVertical.Location = New System.Drawing.Point(160, 0)
			Me.splitVertical.MinExtra = 160
			Me.splitVertical.MinSize = 160
			Me.splitVertical.Name = "splitVertical"
			Me.splitVertical.Size = New System.Drawing.Size(3, 480)
			Me.splitVertical.TabIndex = 6
			Me.splitVertical.TabStop = False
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
			Me.pnlPreview.Controls.Add(Me.lblNoPreviewAvailable)
			Me.pnlPreview.Controls.Add(Me.pnlChartDisplay)
			Me.pnlPreview.Dock = System.Windows.Forms.DockStyle.Fill
			Me.pnlPreview.Location = New System.Drawing.Point(163, 0)
			Me.pnlPreview.Name = "pnlPreview"
			Me.pnlPreview.Size = New System.Drawing.Size(437, 301)
			Me.pnlPreview.TabIndex = 12
			'
			'lblNoPreviewAvailable
			'
			Me.lblNoPreviewAvailable.Dock = System.Windows.Forms.DockStyle.Fill
			Me.lblNoPreviewAvailable.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
			Me.lblNoPreviewAvailable.Location = New System.Drawing.Point(0, 0)
			Me.lblNoPreviewAvailable.Name = "lblNoPreviewAvailable"
			Me.lblNoPreviewAvailable.Size = New System.Drawing.Size(433, 297)
			Me.lblNoPreviewAvailable.TabIndex = 13
			Me.lblNoPreviewAvailable.Text = "No Preview Available"
			Me.lblNoPreviewAvailable.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
			'
			'pnlChartDisplay
			'
			Me.pnlChartDisplay.Dock = System.Windows.Forms.DockStyle.Fill
			Me.pnlChartDisplay.Location = New System.Drawing.Point(0, 0)
			Me.pnlChartDisplay.Name = "pnlChartDisplay"
			Me.pnlChartDisplay.Size = New System.Drawing.Size(433, 297)
			Me.pnlChartDisplay.TabIndex = 12
			'
			'cmnuGraphOptions
			'
			Me.cmnuGraphOptions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuGraphDuplicate, Me.mnuSeparator1, Me.mnuGraphSaveAsGlobal, Me.mnuSeparator2, Me.mnuGraphDelete, Me.mnuGraphRename, Me.mnuSeparator4, Me.mnuGraphProperties})
			'
			'mnuGraphDuplicate
			'
			Me.itsMenuImageProvider.SetImageIndex(Me.mnuGraphDuplicate, 7)
			Me.mnuGraphDuplicate.Index = 0
			Me.mnuGraphDuplicate.MergeType = System.Windows.Forms.MenuMerge.MergeItems
			Me.mnuGraphDuplicate.OwnerDraw = True
			Me.mnuGraphDuplicate.Text = "D&uplicate"
			'
			'mnuSeparator1
			'
			Me.itsMenuImageProvider.SetImageIndex(Me.mnuSeparator1, -1)
			Me.mnuSeparator1.Index = 1
			Me.mnuSeparator1.OwnerDraw = True
			Me.mnuSeparator1.Text = "-"
			Me.mnuSeparator1.Visible = False
			'
			'mnuGraphSaveAsGlobal
			'
			Me.itsMenuImageProvider.SetImageIndex(Me.mnuGraphSaveAsGlobal, 9)
			Me.mnuGraphSaveAsGlobal.Index = 2
			Me.mnuGraphSaveAsGlobal.OwnerDraw = True
			Me.mnuGraphSaveAsGlobal.Text = "Save &As Global"
			Me.mnuGraphSaveAsGlobal.Visible = False
			'
			'mnuSeparator2
			'
			Me.itsMenuImageProvider.SetImageIndex(Me.mnuSeparator2, -1)
			Me.mnuSeparator2.Index = 3
			Me.mnuSeparator2.OwnerDraw = True
			Me.mnuSeparator2.Text = "-"
			'
			'mnuGraphDelete
			'
			Me.itsMenuImageProvider.SetImageIndex(Me.mnuGraphDelete, 2)
			Me.mnuGraphDelete.Index = 4
			Me.mnuGraphDelete.MergeOrder = 7
			Me.mnuGraphDelete.MergeType = System.Windows.Forms.MenuMerge.MergeItems
			Me.mnuGraphDelete.OwnerDraw = True
			Me.mnuGraphDelete.Text = "&Delete"
			'
			'mnuGraphRename
			'
			Me.itsMenuImageProvider.SetImageIndex(Me.mnuGraphRename, -1)
			Me.mnuGraphRename.Index = 5
			Me.mnuGraphRename.MergeOrder = 8
			Me.mnuGraphRename.MergeType = System.Windows.Forms.MenuMerge.MergeItems
			Me.mnuGraphRename.OwnerDraw = True
			Me.mnuGraphRename.Text = "Rena&me"
			'
			'mnuSeparator4
			'
			Me.itsMenuImageProvider.SetImageIndex(Me.mnuSeparator4, -1)
			Me.mnuSeparator4.Index = 6
			Me.mnuSeparator4.MergeOrder = 9
			Me.mnuSeparator4.MergeType = System.Windows.Forms.MenuMerge.MergeItems
			Me.mnuSeparator4.OwnerDraw = True
			Me.mnuSeparator4.Text = "-"
			'
			'mnuGraphProperties
			'
			Me.itsMenuImageProvider.SetImageIndex(Me.mnuGraphProperties, 6)
			Me.mnuGraphProperties.Index = 7
			Me.mnuGraphProperties.MergeOrder = 10
			Me.mnuGraphProperties.MergeType = System.Windows.Forms.MenuMerge.MergeItems
			Me.mnuGraphProperties.OwnerDraw = True
			Me.mnuGraphProperties.Text = "P&roperties"
			'
			'cmnuReadOnlyGraphOptions
			'
			Me.cmnuReadOnlyGraphOptions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuROGraphDuplicate, Me.mnuSeparator3, Me.mnuROGraphRemove, Me.mnuROGraphRename, Me.mnuSeparator5, Me.mnuROGraphProperties})
			'
			'mnuROGraphDuplicate
			'
			Me.itsMenuImageProvider.SetImageIndex(Me.mnuROGraphDuplicate, 7)
			Me.mnuROGraphDuplicate.Index = 0
			Me.mnuROGraphDuplicate.OwnerDraw = True
			Me.mnuROGraphDuplicate.Text = "D&uplicate"
			'
			'mnuSeparator3
			'
			Me.itsMenuImageProvider.SetImageIndex(Me.mnuSeparator3, -1)
			Me.mnuSeparator3.Index = 1
			Me.mnuSeparator3.MergeOrder = 3
			Me.mnuSeparator3.MergeType = System.Windows.Forms.MenuMerge.MergeItems
			Me.mnuSeparator3.OwnerDraw = True
			Me.mnuSeparator3.Text = "-"
			'
			'mnuROGraphRemove
			'
			Me.itsMenuImageProvider.SetImageIndex(Me.mnuROGraphRemove, 2)
			Me.mnuROGraphRemove.Index = 2
			Me.mnuROGraphRemove.OwnerDraw = True
			Me.mnuROGraphRemove.Text = "Remo&ve"
			'
			'mnuROGraphRename
			'
			Me.mnuROGraphRename.Enabled = False
			Me.itsMenuImageProvider.SetImageIndex(Me.mnuROGraphRename, -1)
			Me.mnuROGraphRename.Index = 3
			Me.mnuROGraphRename.OwnerDraw = True
			Me.mnuROGraphRename.Text = "Rena&me"
			'
			'mnuSeparator5
			'
			Me.itsMenuImageProvider.SetImageIndex(Me.mnuSeparator5, -1)
			Me.mnuSeparator5.Index = 4
			Me.mnuSeparator5.OwnerDraw = True
			Me.mnuSeparator5.Text = "-"
			'
			'mnuROGraphProperties
			'
			Me.itsMenuImageProvider.SetImageIndex(Me.mnuROGraphProperties, 6)
			Me.mnuROGraphProperties.Index = 5
			Me.mnuROGraphProperties.OwnerDraw = True
			Me.mnuROGraphProperties.Text = "P&roperties"
			'
			'itsMenuImageProvider
			'
			Me.itsMenuImageProvider.ImageList = Me.ilGraphModifyOptions
			'
			'mnuSeparator
			'
			Me.itsMenuImageProvider.SetImageIndex(Me.mnuSeparator, -1)
			Me.mnuSeparator.Index = 0
			Me.mnuSeparator.MergeOrder = 6
			Me.mnuSeparator.OwnerDraw = True
			Me.mnuSeparator.Text = "-"
			'
			'mnuGraphNew
			'
			Me.itsMenuImageProvider.SetImageIndex(Me.mnuGraphNew, 0)
			Me.mnuGraphNew.Index = 1
			Me.mnuGraphNew.MergeOrder = 7
			Me.mnuGraphNew.OwnerDraw = True
			Me.mnuGraphNew.Text = "&New"
			'
			'mnuGraphRestore
			'
			Me.itsMenuImageProvider.SetImageIndex(Me.mnuGraphRestore, 5)
			Me.mnuGraphRestore.Index = 2
			Me.mnuGraphRestore.MergeOrder = 8
			Me.mnuGraphRestore.OwnerDraw = True
			Me.mnuGraphRestore.Text = "&Restore Graphs"
			'
			'mnuSeparator6
			'
			Me.itsMenuImageProvider.SetImageIndex(Me.mnuSeparator6, -1)
			Me.mnuSeparator6.Index = 0
			Me.mnuSeparator6.MergeOrder = 6
			Me.mnuSeparator6.OwnerDraw = True
			Me.mnuSeparator6.Text = "-"
			'
			'mnuROGraphNew
			'
			Me.mnuROGraphNew.Enabled = False
			Me.itsMenuImageProvider.SetImageIndex(Me.mnuROGraphNew, 0)
			Me.mnuROGraphNew.Index = 1
			Me.mnuROGraphNew.MergeOrder = 7
			Me.mnuROGraphNew.OwnerDraw = True
			Me.mnuROGraphNew.Text = "&New"
			'
			'mnuROGraphRestore
			'
			Me.itsMenuImageProvider.SetImageIndex(Me.mnuROGraphRestore, 5)
			Me.mnuROGraphRestore.Index = 2
			Me.mnuROGraphRestore.MergeOrder = 8
			Me.mnuROGraphRestore.OwnerDraw = True
			Me.mnuROGraphRestore.Text = "&Restore Graphs"
			'
			'tbbNew
			'
			Me.tbbNew.ImageIndex = 0
			Me.itsToolBarFunctionProvider.SetMenuFunction(Me.tbbNew, Me.mnuGraphNew)
			Me.tbbNew.Tag = "New"
			Me.tbbNew.ToolTipText = "Create a New Graph"
			'
			'tbbProperties
			'
			Me.tbbProperties.Enabled = False
			Me.tbbProperties.ImageIndex = 6
			Me.itsToolBarFunctionProvider.SetMenuFunction(Me.tbbProperties, Me.mnuGraphProperties)
			Me.tbbProperties.Tag = "Edit"
			Me.tbbProperties.ToolTipText = "Edit the Selected Graph's Details"
			'
			'tbbDelete
			'
			Me.tbbDelete.Enabled = False
			Me.tbbDelete.ImageIndex = 2
			Me.itsToolBarFunctionProvider.SetMenuFunction(Me.tbbDelete, Me.mnuGraphDelete)
			Me.tbbDelete.Tag = "Delete"
			Me.tbbDelete.ToolTipText = "Delete the Selected Graph(s)"
			'
			'tbbSeparator1
			'
			Me.itsToolBarFunctionProvider.SetMenuFunction(Me.tbbSeparator1, Nothing)
			Me.tbbSeparator1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
			'
			'tbbRestore
			'
			Me.tbbRestore.ImageIndex = 5
			Me.itsToolBarFunctionProvider.SetMenuFunction(Me.tbbRestore, Me.mnuGraphRestore)
			Me.tbbRestore.Tag = "Restore"
			Me.tbbRestore.ToolTipText = "Restore Graphs to Default State"
			Me.tbbRestore.Visible = False
			'
			'tbbSeparator2
			'
			Me.itsToolBarFunctionProvider.SetMenuFunction(Me.tbbSeparator2, Nothing)
			Me.tbbSeparator2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
			'
			'tbbViews
			'
			Me.tbbViews.ImageIndex = 8
			Me.itsToolBarFunctionProvider.SetMenuFunction(Me.tbbViews, Nothing)
			Me.tbbViews.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
			Me.tbbViews.ToolTipText = "Views"
			'
			'itsGraphBackupPropertiesToolBarBtn
			'
			Me.itsGraphBackupPropertiesToolBarBtn.Enabled = False
			Me.itsGraphBackupPropertiesToolBarBtn.ImageIndex = 6
			Me.itsToolBarFunctionProvider.SetMenuFunction(Me.itsGraphBackupPropertiesToolBarBtn, Me.mnuROGraphProperties)
			Me.itsGraphBackupPropertiesToolBarBtn.Tag = "Properties"
			Me.itsGraphBackupPropertiesToolBarBtn.ToolTipText = "Properties"
			'
			'itsGraphBackupRemoveToolBarBtn
			'
			Me.itsGraphBackupRemoveToolBarBtn.Enabled = False
			Me.itsGraphBackupRemoveToolBarBtn.ImageIndex = 2
			Me.itsToolBarFunctionProvider.SetMenuFunction(Me.itsGraphBackupRemoveToolBarBtn, Me.mnuROGraphRemove)
			Me.itsGraphBackupRemoveToolBarBtn.Tag = "Delete"
			Me.itsGraphBackupRemoveToolBarBtn.ToolTipText = "Remove (or Exclude) the Selected Graph(s) from the Displayed Graphs"
			'
			'itsGraphBackupSeparatorToolBarBtn1
			'
			Me.itsToolBarFunctionProvider.SetMenuFunction(Me.itsGraphBackupSeparatorToolBarBtn1, Nothing)
			Me.itsGraphBackupSeparatorToolBarBtn1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
			'
			'itsGraphBackupRestoreToolBarBtn
			'
			Me.itsGraphBackupRestoreToolBarBtn.ImageIndex = 5
			Me.itsToolBarFunctionProvider.SetMenuFunction(Me.itsGraphBackupRestoreToolBarBtn, Me.mnuROGraphRestore)
			Me.itsGraphBackupRestoreToolBarBtn.Tag = "Restore"
			Me.itsGraphBackupRestoreToolBarBtn.ToolTipText = "Restore Excluded Graphs"
			'
			'itsGraphBackupSeparatorToolBarBtn2
			'
			Me.itsToolBarFunctionProvider.SetMenuFunction(Me.itsGraphBackupSeparatorToolBarBtn2, Nothing)
			Me.itsGraphBackupSeparatorToolBarBtn2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
			'
			'itsBackupGraphViewToolBarBtn
			'
			Me.itsBackupGraphViewToolBarBtn.ImageIndex = 8
			Me.itsToolBarFunctionProvider.SetMenuFunction(Me.itsBackupGraphViewToolBarBtn, Nothing)
			Me.itsBackupGraphViewToolBarBtn.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
			Me.itsBackupGraphViewToolBarBtn.ToolTipText = "Views"
			'
			'tbbSaveAsGlobal
			'
			Me.tbbSaveAsGlobal.ImageIndex = 9
			Me.itsToolBarFunctionProvider.SetMenuFunction(Me.tbbSaveAsGlobal, Me.mnuGraphSaveAsGlobal)
			Me.tbbSaveAsGlobal.ToolTipText = "Save Model Specific Graph as a Global Graph"
			'
			'itsGraphOptionsToolbar
			'
			Me.itsGraphOptionsToolbar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbNew, Me.tbbProperties, Me.tbbDelete, Me.tbbSeparator1, Me.tbbSaveAsGlobal, Me.tbbRestore, Me.tbbSeparator2, Me.tbbViews})
			Me.itsGraphOptionsToolbar.ButtonSize = New System.Drawing.Size(23, 22)
			Me.itsGraphOptionsToolbar.DropDownArrows = True
			Me.itsGraphOptionsToolbar.DropDownAsOne = True
			Me.itsToolBarFunctionProvider.SetExtendToolBar(Me.itsGraphOptionsToolbar, True)
			Me.itsGraphOptionsToolbar.ImageList = Me.ilGraphModifyOptions
			Me.itsGraphOptionsToolbar.Location = New System.Drawing.Point(0, 16)
			Me.itsGraphOptionsToolbar.Name = "itsGraphOptionsToolbar"
			Me.itsGraphOptionsToolbar.ShowToolTips = True
			Me.itsGraphOptionsToolbar.Size = New System.Drawing.Size(160, 26)
			Me.itsGraphOptionsToolbar.TabIndex = 1
			Me.itsGraphOptionsToolbar.TabStop = True
			Me.itsGraphOptionsToolbar.Wrappable = False
			'
			'itsBackedGraphsToolbar
			'
			Me.itsBackedGraphsToolbar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.itsGraphBackupPropertiesToolBarBtn, Me.itsGraphBackupRemoveToolBarBtn, Me.itsGraphBackupSeparatorToolBarBtn1, Me.itsGraphBackupRestoreToolBarBtn, Me.itsGraphBackupSeparatorToolBarBtn2, Me.itsBackupGraphViewToolBarBtn})
			Me.itsBackedGraphsToolbar.ButtonSize = New System.Drawing.Size(23, 22)
			Me.itsBackedGraphsToolbar.DropDownArrows = True
			Me.itsBackedGraphsToolbar.DropDownAsOne = True
			Me.itsToolBarFunctionProvider.SetExtendToolBar(Me.itsBackedGraphsToolbar, True)
			Me.itsBackedGraphsToolbar.ImageList = Me.ilGraphModifyOptions
			Me.itsBackedGraphsToolbar.Location = New System.Drawing.Point(0, 16)
			Me.itsBackedGraphsToolbar.Name = "itsBackedGraphsToolbar"
			Me.itsBackedGraphsToolbar.ShowToolTips = True
			Me.itsBackedGraphsToolbar.Size = New System.Drawing.Size(160, 26)
			Me.itsBackedGraphsToolbar.TabIndex = 3
			Me.itsBackedGraphsToolbar.TabStop = True
			Me.itsBackedGraphsToolbar.Wrappable = False
			'
			'itsGraphListsPanel
			'
			Me.itsGraphListsPanel.AutoScroll = True
			Me.itsGraphListsPanel.AutoScrollMinSize = New System.Drawing.Size(144, 0)
			Me.itsGraphListsPanel.Controls.Add(Me.itsMainGraphListPanel)
			Me.itsGraphListsPanel.Controls.Add(Me.itsGraphListSplitter)
			Me.itsGraphListsPanel.Controls.Add(Me.itsBackedGraphsPanel)
			Me.itsGraphListsPanel.Controls.Add(Me.lblCheckForRuntimeGraph)
			Me.itsGraphListsPanel.Dock = System.Windows.Forms.DockStyle.Left
			Me.itsGraphListsPanel.Location = New System.Drawing.Point(0, 0)
			Me.itsGraphListsPanel.Name = "itsGraphListsPanel"
			Me.itsGraphListsPanel.Size = New System.Drawing.Size(160, 480)
			Me.itsGraphListsPanel.TabIndex = 18
			'
			'itsMainGraphListPanel
			'
			Me.itsMainGraphListPanel.Controls.Add(Me.lvGraphs)
			Me.itsMainGraphListPanel.Controls.Add(Me.itsGraphOptionsToolbar)
			Me.itsMainGraphListPanel.Controls.Add(Me.lblGraphsHeader)
			Me.itsMainGraphListPanel.Dock = System.Windows.Forms.DockStyle.Fill
			Me.itsMainGraphListPanel.Location = New System.Drawing.Point(0, 243)
			Me.itsMainGraphListPanel.Name = "itsMainGraphListPanel"
			Me.itsMainGraphListPanel.Size = New System.Drawing.Size(160, 214)
			Me.itsMainGraphListPanel.TabIndex = 11
			'
			'lvGraphs
			'
			Me.lvGraphs.DescriptionWidth = 200
			Me.lvGraphs.Dock = System.Windows.Forms.DockStyle.Fill
			Me.lvGraphs.Graphs = Nothing
			Me.lvGraphs.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
			Me.lvGraphs.HideSelection = False
			Me.lvGraphs.LabelEdit = True
			Me.lvGraphs.Location = New System.Drawing.Point(0, 42)
			Me.lvGraphs.Name = "lvGraphs"
			Me.lvGraphs.NameWidth = 110
			Me.lvGraphs.Size = New System.Drawing.Size(160, 172)
			Me.lvGraphs.TabIndex = 0
			Me.lvGraphs.ToBeCheckedList = Nothing
			Me.lvGraphs.View = System.Windows.Forms.View.List
			'
			'lblGraphsHeader
			'
			Me.lblGraphsHeader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
			Me.lblGraphsHeader.Dock = System.Windows.Forms.DockStyle.Top
			Me.lblGraphsHeader.Location = New System.Drawing.Point(0, 0)
			Me.lblGraphsHeader.Name = "lblGraphsHeader"
			Me.lblGraphsHeader.Size = New System.Drawing.Size(160, 16)
			Me.lblGraphsHeader.TabIndex = 16
			Me.lblGraphsHeader.Text = "Editable Graphs"
			'
			'itsGraphListSplitter
			'
			Me.itsGraphListSplitter.Dock = System.Windows.Forms.DockStyle.Top
			Me.itsGraphListSplitter.Location = New System.Drawing.Point(0, 240)
			Me.itsGraphListSplitter.Name = "itsGraphListSplitter"
			Me.itsGraphListSplitter.Size = New System.Drawing.Size(160, 3)
			Me.itsGraphListSplitter.TabIndex = 13
			Me.itsGraphListSplitter.TabStop = False
			'
			'itsBackedGraphsPanel
			'
			Me.itsBackedGraphsPanel.Controls.Add(Me.lvGraphBackups)
			Me.itsBackedGraphsPanel.Controls.Add(Me.itsBackedGraphsToolbar)
			Me.itsBackedGraphsPanel.Controls.Add(Me.lblBackedupGraphHeader)
			Me.itsBackedGraphsPanel.Dock = System.Windows.Forms.DockStyle.Top
			Me.itsBackedGraphsPanel.Location = New System.Drawing.Point(0, 0)
			Me.itsBackedGraphsPanel.Name = "itsBackedGraphsPanel"
			Me.itsBackedGraphsPanel.Size = New System.Drawing.Size(160, 240)
			Me.itsBackedGraphsPanel.TabIndex = 12
			'
			'lvGraphBackups
			'
			Me.lvGraphBackups.DescriptionWidth = 200
			Me.lvGraphBackups.Dock = System.Windows.Forms.DockStyle.Fill
			Me.lvGraphBackups.Graphs = Nothing
			Me.lvGraphBackups.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
			Me.lvGraphBackups.HideSelection = False
			Me.lvGraphBackups.Location = New System.Drawing.Point(0, 42)
			Me.lvGraphBackups.Name = "lvGraphBackups"
			Me.lvGraphBackups.NameWidth = 110
			Me.lvGraphBackups.Size = New System.Drawing.Size(160, 198)
			Me.lvGraphBackups.TabIndex = 2
			Me.lvGraphBackups.ToBeCheckedList = Nothing
			Me.lvGraphBackups.View = System.Windows.Forms.View.List
			'
			'lblBackedupGraphHeader
			'
			Me.lblBackedupGraphHeader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
			Me.lblBackedupGraphHeader.Dock = System.Windows.Forms.DockStyle.Top
			Me.lblBackedupGraphHeader.Location = New System.Drawing.Point(0, 0)
			Me.lblBackedupGraphHeader.Name = "lblBackedupGraphHeader"
			Me.lblBackedupGraphHeader.Size = New System.Drawing.Size(160, 16)
			Me.lblBackedupGraphHeader.TabIndex = 15
			Me.lblBackedupGraphHeader.Text = "Readonly Graphs"
			'
			'lblCheckForRuntimeGraph
			'
			Me.lblCheckForRuntimeGraph.Dock = System.Windows.Forms.DockStyle.Bottom
			Me.lblCheckForRuntimeGraph.Image = CType(resources.GetObject("lblCheckForRuntimeGraph.Image"), System.Drawing.Image)
			Me.lblCheckForRuntimeGraph.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
			Me.lblCheckForRuntimeGraph.Location = New System.Drawing.Point(0, 457)
			Me.lblCheckForRuntimeGraph.Name = "lblCheckForRuntimeGraph"
			Me.lblCheckForRuntimeGraph.Size = New System.Drawing.Size(160, 23)
			Me.lblCheckForRuntimeGraph.TabIndex = 16
			Me.lblCheckForRuntimeGraph.Text = "      = Create Graph at Runtime"
			Me.lblCheckForRuntimeGraph.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
			'
			'txtProperties
			'
			Me.txtProperties.BackColor = System.Drawing.SystemColors.Control
			Me.txtProperties.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
			Me.txtProperties.DetectUrls = False
			Me.txtProperties.Dock = System.Windows.Forms.DockStyle.Bottom
			Me.txtProperties.Location = New System.Drawing.Point(163, 304)
			Me.txtProperties.Name = "txtProperties"
			Me.txtProperties.ReadOnly = True
			Me.txtProperties.Size = New System.Drawing.Size(437, 176)
			Me.txtProperties.TabIndex = 19
			Me.txtProperties.Text = ""
			'
			'cmnuOptions
			'
			Me.cmnuOptions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSeparator, Me.mnuGraphNew, Me.mnuGraphRestore})
			'
			'cmnuReadOnlyOptions
			'
			Me.cmnuReadOnlyOptions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSeparator6, Me.mnuROGraphNew, Me.mnuROGraphRestore})
			'
			'pnlEditor
			'
			Me.pnlEditor.Controls.Add(Me.pnlPreview)
			Me.pnlEditor.Controls.Add(Me.splitHorizontal)
			Me.pnlEditor.Controls.Add(Me.txtProperties)
			Me.pnlEditor.Controls.Add(Me.splitVertical)
			Me.pnlEditor.Controls.Add(Me.itsGraphListsPanel)
			Me.pnlEditor.Dock = System.Windows.Forms.DockStyle.Fill
			Me.pnlEditor.Location = New System.Drawing.Point(0, 0)
			Me.pnlEditor.Name = "pnlEditor"
			Me.pnlEditor.Size = New System.Drawing.Size(600, 480)
			Me.pnlEditor.TabIndex = 20
			Me.pnlEditor.Visible = False
			'
			'picGraph5
			'
			Me.picGraph5.Anchor = System.Windows.Forms.AnchorStyles.None
			Me.picGraph5.Image = CType(resources.GetObject("picGraph5.Image"), System.Drawing.Image)
			Me.picGraph5.Location = New System.Drawing.Point(292, 244)
			Me.picGraph5.Name = "picGraph5"
			Me.picGraph5.Size = New System.Drawing.Size(16, 16)
			Me.picGraph5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
			Me.picGraph5.TabIndex = 12
			Me.picGraph5.TabStop = False
			Me.picGraph5.Visible = False
			'
			'picGraph4
			'
			Me.picGraph4.Anchor = System.Windows.Forms.AnchorStyles.None
			Me.picGraph4.Image = CType(resources.GetObject("picGraph4.Image"), System.Drawing.Image)
			Me.picGraph4.Location = New System.Drawing.Point(268, 244)
			Me.picGraph4.Name = "picGraph4"
			Me.picGraph4.Size = New System.Drawing.Size(16, 16)
			Me.picGraph4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
			Me.picGraph4.TabIndex = 11
			Me.picGraph4.TabStop = False
			Me.picGraph4.Visible = False
			'
			'picGraph3
			'
			Me.picGraph3.Anchor = System.Windows.Forms.AnchorStyles.None
			Me.picGraph3.Image = CType(resources.GetObject("picGraph3.Image"), System.Drawing.Image)
			Me.picGraph3.Location = New System.Drawing.Point(244, 244)
			Me.picGraph3.Name = "picGraph3"
			Me.picGraph3.Size = New System.Drawing.Size(16, 16)
			Me.picGraph3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
			Me.picGraph3.TabIndex = 10
			Me.picGraph3.TabStop = False
			Me.picGraph3.Visible = False
			'
			'picGraph2
			'
			Me.picGraph2.Anchor = System.Windows.Forms.AnchorStyles.None
			Me.picGraph2.Image = CType(resources.GetObject("picGraph2.Image"), System.Drawing.Image)
			Me.picGraph2.Location = New System.Drawing.Point(220, 244)
			Me.picGraph2.Name = "picGraph2"
			Me.picGraph2.Size = New System.Drawing.Size(16, 16)
			Me.picGraph2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
			Me.picGraph2.TabIndex = 9
			Me.picGraph2.TabStop = False
			Me.picGraph2.Visible = False
			'
			'picGraph1
			'
			Me.picGraph1.Anchor = System.Windows.Forms.AnchorStyles.None
			Me.picGraph1.Image = CType(resources.GetObject("picGraph1.Image"), System.Drawing.Image)
			Me.picGraph1.Location = New System.Drawing.Point(196, 244)
			Me.picGraph1.Name = "picGraph1"
			Me.picGraph1.Size = New System.Drawing.Size(16, 16)
			Me.picGraph1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
			Me.picGraph1.TabIndex = 8
			Me.picGraph1.TabStop = False
			Me.picGraph1.Visible = False
			'
			'lblGraphMessage
			'
			Me.lblGraphMessage.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
			Me.lblGraphMessage.BackColor = System.Drawing.Color.Transparent
			Me.lblGraphMessage.Location = New System.Drawing.Point(8, 220)
			Me.lblGraphMessage.Name = "lblGraphMessage"
			Me.lblGraphMessage.Size = New System.Drawing.Size(584, 16)
			Me.lblGraphMessage.TabIndex = 7
			Me.lblGraphMessage.Text = "Loading graph details..."
			Me.lblGraphMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
			'
			'picGraph8
			'
			Me.picGraph8.Anchor = System.Windows.Forms.AnchorStyles.None
			Me.picGraph8.Image = CType(resources.GetObject("picGraph8.Image"), System.Drawing.Image)
			Me.picGraph8.Location = New System.Drawing.Point(364, 244)
			Me.picGraph8.Name = "picGraph8"
			Me.picGraph8.Size = New System.Drawing.Size(16, 16)
			Me.picGraph8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
			Me.picGraph8.TabIndex = 15
			Me.picGraph8.TabStop = False
			Me.picGraph8.Visible = False
			'
			'picGraph7
			'
			Me.picGraph7.Anchor = System.Windows.Forms.AnchorStyles.None
			Me.picGraph7.Image = CType(resources.GetObject("picGraph7.Image"), System.Drawing.Image)
			Me.picGraph7.Location = New System.Drawing.Point(340, 244)
			Me.picGraph7.Name = "picGraph7"
			Me.picGraph7.Size = New System.Drawing.Size(16, 16)
			Me.picGraph7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
			Me.picGraph7.TabIndex = 14
			Me.picGraph7.TabStop = False
			Me.picGraph7.Visible = False
			'
			'picGraph6
			'
			Me.picGraph6.Anchor = System.Windows.Forms.AnchorStyles.None
			Me.picGraph6.Image = CType(resources.GetObject("picGraph6.Image"), System.Drawing.Image)
			Me.picGraph6.Location = New System.Drawing.Point(316, 244)
			Me.picGraph6.Name = "picGraph6"
			Me.picGraph6.Size = New System.Drawing.Size(16, 16)
			Me.picGraph6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
			Me.picGraph6.TabIndex = 13
			Me.picGraph6.TabStop = False
			Me.picGraph6.Visible = False
			'
			'picGraph9
			'
			Me.picGraph9.Anchor = System.Windows.Forms.AnchorStyles.None
			Me.picGraph9.Image = CType(resources.GetObject("picGraph9.Image"), System.Drawing.Image)
			Me.picGraph9.Location = New System.Drawing.Point(388, 244)
			Me.picGraph9.Name = "picGraph9"
			Me.picGraph9.Size = New System.Drawing.Size(16, 16)
			Me.picGraph9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
			Me.picGraph9.TabIndex = 16
			Me.picGraph9.TabStop = False
			Me.picGraph9.Visible = False
			'
			'pnlLoadingGraphDetails
			'
			Me.pnlLoadingGraphDetails.Controls.Add(Me.picGraph1)
			Me.pnlLoadingGraphDetails.Controls.Add(Me.lblGraphMessage)
			Me.pnlLoadingGraphDetails.Controls.Add(Me.picGraph6)
			Me.pnlLoadingGraphDetails.Controls.Add(Me.picGraph2)
			Me.pnlLoadingGraphDetails.Controls.Add(Me.picGraph3)
			Me.pnlLoadingGraphDetails.Controls.Add(Me.picGraph4)
			Me.pnlLoadingGraphDetails.Controls.Add(Me.picGraph5)
			Me.pnlLoadingGraphDetails.Controls.Add(Me.picGraph9)
			Me.pnlLoadingGraphDetails.Controls.Add(Me.picGraph8)
			Me.pnlLoadingGraphDetails.Controls.Add(Me.picGraph7)
			Me.pnlLoadingGraphDetails.Cursor = System.Windows.Forms.Cursors.WaitCursor
			Me.pnlLoadingGraphDetails.Dock = System.Windows.Forms.DockStyle.Fill
			Me.pnlLoadingGraphDetails.Location = New System.Drawing.Point(0, 0)
			Me.pnlLoadingGraphDetails.Name = "pnlLoadingGraphDetails"
			Me.pnlLoadingGraphDetails.Size = New System.Drawing.Size(600, 480)
			Me.pnlLoadingGraphDetails.TabIndex = 0
			'
			'APGraphEditor
			'
			Me.Controls.Add(Me.pnlLoadingGraphDetails)
			Me.Controls.Add(Me.pnlEditor)
			Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
			Me.Name = "APGraphEditor"
			Me.Size = New System.Drawing.Size(600, 480)
			Me.pnlPreview.ResumeLayout(False)
			Me.itsGraphListsPanel.ResumeLayout(False)
			Me.itsMainGraphListPanel.ResumeLayout(False)
			Me.itsBackedGraphsPanel.ResumeLayout(False)
			Me.pnlEditor.ResumeLayout(False)
			Me.pnlLoadingGraphDetails.ResumeLayout(False)
			Me.ResumeLayout(False)

		End Sub

	End Class
End Namespace
