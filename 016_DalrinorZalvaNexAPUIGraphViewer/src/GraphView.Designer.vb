Partial Class GraphView
	Inherits System.Windows.Forms.Form

	#Region " Windows Form Designer generated code "

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(GraphView))
		Me.itsMainMenu = New System.Windows.Forms.MainMenu
		Me.itsEditMenu = New System.Windows.Forms.MenuItem
		Me.itsEditUndoMenu = New System.Windows.Forms.MenuItem
		Me.itsEditSeparator1 = New System.Windows.Forms.MenuItem
		Me.itsEditCopyBitmapMenu = New System.Windows.Forms.MenuItem
		Me.itsEditCopyMetafileMenu = New System.Windows.Forms.MenuItem
		Me.itsEditCopyTextMenu = New System.Windows.Forms.MenuItem
		Me.itsViewMenu = New System.Windows.Forms.MenuItem
		Me.itsView3DMenu = New System.Windows.Forms.MenuItem
		Me.itsViewClusteredMenu = New System.Windows.Forms.MenuItem
		Me.itsViewPointLabelsMenu = New System.Windows.Forms.MenuItem
		Me.itsViewAntiAliasingMenu = New System.Windows.Forms.MenuItem
		Me.itsToolsMenu = New System.Windows.Forms.MenuItem
		Me.itsToolsValuesLegendMenu = New System.Windows.Forms.MenuItem
		Me.itsToolsSeriesLegendMenu = New System.Windows.Forms.MenuItem
		Me.itsMenuSeparator1 = New System.Windows.Forms.MenuItem
		Me.itsToolsToolbarMenu = New System.Windows.Forms.MenuItem
		Me.itsChart = New Dalrinor.ZalvaNexAP.Graphs.UI.APChart
		Me.itsMenuImageProvider = New MenuImageProvider(Me.components)
		Me.itsImageList = New System.Windows.Forms.ImageList(Me.components)
		Me.SuspendLayout()
		'
		'itsMainMenu
		'
		Me.itsMainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itsEditMenu, Me.itsViewMenu, Me.itsToolsMenu})
		'
		'itsEditMenu
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.itsEditMenu, -1)
		Me.itsEditMenu.Index = 0
		Me.itsEditMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itsEditUndoMenu, Me.itsEditSeparator1, Me.itsEditCopyBitmapMenu, Me.itsEditCopyMetafileMenu, Me.itsEditCopyTextMenu})
		Me.itsEditMenu.MergeOrder = 1
		Me.itsEditMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
		Me.itsEditMenu.OwnerDraw = True
		Me.itsEditMenu.Text = "&Edit"
		'
		'itsEditUndoMenu
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.itsEditUndoMenu, 8)
		Me.itsEditUndoMenu.Index = 0
		Me.itsEditUndoMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
		Me.itsEditUndoMenu.OwnerDraw = True
		Me.itsEditUndoMenu.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
		Me.itsEditUndoMenu.Text = "&Undo Changes"
		'
		'itsEditSeparator1
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.itsEditSeparator1, -1)
		Me.itsEditSeparator1.Index = 1
		Me.itsEditSeparator1.MergeOrder = 1
		Me.itsEditSeparator1.MergeType = System.Windows.Forms.MenuMerge.MergeItems
		Me.itsEditSeparator1.OwnerDraw = True
		Me.itsEditSeparator1.Text = "-"
		'
		'itsEditCopyBitmapMenu
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.itsEditCopyBitmapMenu, 3)
		Me.itsEditCopyBitmapMenu.Index = 2
		Me.itsEditCopyBitmapMenu.MergeOrder = 2
		Me.itsEditCopyBitmapMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
		Me.itsEditCopyBitmapMenu.OwnerDraw = True
		Me.itsEditCopyBitmapMenu.Shortcut = System.Windows.Forms.Shortcut.CtrlC
		Me.itsEditCopyBitmapMenu.Text = "&Copy As A Bitmap"
		'
		'itsEditCopyMetafileMenu
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.itsEditCopyMetafileMenu, -1)
		Me.itsEditCopyMetafileMenu.Index = 3
		Me.itsEditCopyMetafileMenu.MergeOrder = 3
		Me.itsEditCopyMetafileMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
		Me.itsEditCopyMetafileMenu.OwnerDraw = True
		Me.itsEditCopyMetafileMenu.Text = "Copy As A &Metafile"
		'
		'itsEditCopyTextMenu
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.itsEditCopyTextMenu, 6)
		Me.itsEditCopyTextMenu.Index = 4
		Me.itsEditCopyTextMenu.MergeOrder = 4
		Me.itsEditCopyTextMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
		Me.itsEditCopyTextMenu.OwnerDraw = True
		Me.itsEditCopyTextMenu.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftC
		Me.itsEditCopyTextMenu.Text = "Copy As &Text (data only)"
		'
		'itsViewMenu
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.itsViewMenu, -1)
		Me.itsViewMenu.Index = 1
		Me.itsViewMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itsView3DMenu, Me.itsViewClusteredMenu, Me.itsViewPointLabelsMenu, Me.itsViewAntiAliasingMenu})
		Me.itsViewMenu.MergeOrder = 2
		Me.itsViewMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
		Me.itsViewMenu.OwnerDraw = True
		Me.itsViewMenu.Text = "&View"
		'
		'itsView3DMenu
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.itsView3DMenu, 0)
		Me.itsView3DMenu.Index = 0
		Me.itsView3DMenu.OwnerDraw = True
		Me.itsView3DMenu.Text = "&3D/2D"
		'
		'itsViewClusteredMenu
		'
		Me.itsViewClusteredMenu.DefaultItem = True
		Me.itsMenuImageProvider.SetImageIndex(Me.itsViewClusteredMenu, 2)
		Me.itsViewClusteredMenu.Index = 1
		Me.itsViewClusteredMenu.OwnerDraw = True
		Me.itsViewClusteredMenu.Text = "&Clustered (Z-Axis)"
		'
		'itsViewPointLabelsMenu
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.itsViewPointLabelsMenu, 7)
		Me.itsViewPointLabelsMenu.Index = 2
		Me.itsViewPointLabelsMenu.OwnerDraw = True
		Me.itsViewPointLabelsMenu.Text = "&Point Labels"
		'
		'itsViewAntiAliasingMenu
		'
		Me.itsViewAntiAliasingMenu.Checked = True
		Me.itsMenuImageProvider.SetImageIndex(Me.itsViewAntiAliasingMenu, 1)
		Me.itsViewAntiAliasingMenu.Index = 3
		Me.itsViewAntiAliasingMenu.OwnerDraw = True
		Me.itsViewAntiAliasingMenu.Text = "&Anti-Aliasing"
		'
		'itsToolsMenu
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.itsToolsMenu, -1)
		Me.itsToolsMenu.Index = 2
		Me.itsToolsMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itsToolsValuesLegendMenu, Me.itsToolsSeriesLegendMenu, Me.itsMenuSeparator1, Me.itsToolsToolbarMenu})
		Me.itsToolsMenu.MergeOrder = 3
		Me.itsToolsMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
		Me.itsToolsMenu.OwnerDraw = True
		Me.itsToolsMenu.Text = "&Tools"
		'
		'itsToolsValuesLegendMenu
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.itsToolsValuesLegendMenu, 5)
		Me.itsToolsValuesLegendMenu.Index = 0
		Me.itsToolsValuesLegendMenu.OwnerDraw = True
		Me.itsToolsValuesLegendMenu.Text = "&Values Legend"
		'
		'itsToolsSeriesLegendMenu
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.itsToolsSeriesLegendMenu, 4)
		Me.itsToolsSeriesLegendMenu.Index = 1
		Me.itsToolsSeriesLegendMenu.OwnerDraw = True
		Me.itsToolsSeriesLegendMenu.Text = "&Series Legend"
		'
		'itsMenuSeparator1
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.itsMenuSeparator1, -1)
		Me.itsMenuSeparator1.Index = 2
		Me.itsMenuSeparator1.OwnerDraw = True
		Me.itsMenuSeparator1.Text = "-"
		'
		'itsToolsToolbarMenu
		'
		Me.itsToolsToolbarMenu.Checked = True
		Me.itsMenuImageProvider.SetImageIndex(Me.itsToolsToolbarMenu, -1)
		Me.itsToolsToolbarMenu.Index = 3
		Me.itsToolsToolbarMenu.OwnerDraw = True
		Me.itsToolsToolbarMenu.Text = "&Toolbar"
		'
		'itsChart
		'
		Me.itsChart.ChartType = Dalrinor.ZalvaNexAP.Graphs.ChartType.Lines
		Me.itsChart.CleanOnlyDisplay = False
		Me.itsChart.ClockTime = -1
		Me.itsChart.Cluster = False
		Me.itsChart.Cursor = System.Windows.Forms.Cursors.Default
		Me.itsChart.DataSource = Nothing
		Me.itsChart.Dirty = False
		Me.itsChart.Dock = System.Windows.Forms.DockStyle.Fill
		Me.itsChart.Graph = Nothing
		Me.itsChart.Legend = False
		Me.itsChart.Location = New System.Drawing.Point(0, 0)
		Me.itsChart.Name = "itsChart"
		Me.itsChart.PointLabels = False
		Me.itsChart.ReadOnly = False
		Me.itsChart.RunLength = 7
		Me.itsChart.Sample = False
		Me.itsChart.SeriesLegend = False
		Me.itsChart.Show3D = False
		Me.itsChart.Size = New System.Drawing.Size(512, 373)
		Me.itsChart.Smooth = True
		Me.itsChart.Start = New Date(2004, 1, 1, 0, 0, 0, 0)
		Me.itsChart.TabIndex = 0
		Me.itsChart.Title = ""
		Me.itsChart.ToolBar = True
		'
		'itsMenuImageProvider
		'
		Me.itsMenuImageProvider.ImageList = Me.itsImageList
		'
		'itsImageList
		'
		Me.itsImageList.ImageSize = New System.Drawing.Size(16, 16)
		Me.itsImageList.ImageStream = CType(resources.GetObject("itsImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.itsImageList.TransparentColor = System.Drawing.Color.Transparent
		'
		'GraphView
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
		Me.ClientSize = New System.Drawing.Size(512, 373)
		Me.Controls.Add(Me.itsChart)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.itsMenuImageProvider.SetForceMenuOwnerDrawEvents(Me, False)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Menu = Me.itsMainMenu
		Me.Name = "GraphView"
		Me.Tag = "{0}"
		Me.Text = "GraphView"
		Me.ResumeLayout(False)

	End Sub

	#End Region

	Private WithEvents itsMainMenu As System.Windows.Forms.MainMenu
	Private WithEvents itsView3DMenu As System.Windows.Forms.MenuItem
	Private WithEvents itsViewMenu As System.Windows.Forms.MenuItem
	Private WithEvents itsViewClusteredMenu As System.Windows.Forms.MenuItem
	Private WithEvents itsToolsMenu As System.Windows.Forms.MenuItem
	Private WithEvents itsToolsValuesLegendMenu As System.Windows.Forms.MenuItem
	Private WithEvents itsToolsSeriesLegendMenu As System.Windows.Forms.MenuItem
	Private WithEvents itsMenuSeparator1 As System.Windows.Forms.MenuItem
	Private WithEvents itsToolsToolbarMenu As System.Windows.Forms.MenuItem
	Private WithEvents itsViewPointLabelsMenu As System.Windows.Forms.MenuItem
	Private WithEvents itsViewAntiAliasingMenu As System.Windows.Forms.MenuItem
	Private WithEvents itsChart As Dalrinor.ZalvaNexAP.Graphs.UI.APChart
	Private WithEvents itsMenuImageProvider As MenuImageProvider
	Private WithEvents itsImageList As System.Windows.Forms.ImageList
	Private WithEvents itsEditMenu As System.Windows.Forms.MenuItem
	Private WithEvents itsEditUndoMenu As System.Windows.Forms.MenuItem
	Private WithEvents itsEditSeparator1 As System.Windows.Forms.MenuItem
	Private WithEvents itsEditCopyBitmapMenu As System.Windows.Forms.MenuItem
	Private WithEvents itsEditCopyMetafileMenu As System.Windows.Forms.MenuItem
	Private WithEvents itsEditCopyTextMenu As System.Windows.Forms.MenuItem

End Class
