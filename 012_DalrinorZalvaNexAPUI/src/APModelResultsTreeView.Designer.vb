Partial Class APModelResultsTreeView

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Private WithEvents itsImageList As System.Windows.Forms.ImageList
	Private WithEvents itsMenuImageProvider As MenuImageProvider
	Private WithEvents itsResultsContextMenu As System.Windows.Forms.ContextMenu
	Private WithEvents itsFolderContextMenu As System.Windows.Forms.ContextMenu
	Private WithEvents itsSeperator1Menu As System.Windows.Forms.MenuItem
	Private WithEvents itsOpenReportsMenu As System.Windows.Forms.MenuItem
	Private WithEvents itsOpenMessageFileMenu As System.Windows.Forms.MenuItem
	Private WithEvents itsOpenGraphsMenu As System.Windows.Forms.MenuItem
	Private WithEvents itsOpenGanttMenu As System.Windows.Forms.MenuItem
	Private WithEvents itsToggleNodeMenu As System.Windows.Forms.MenuItem
	Private WithEvents itsSeperator2Menu As System.Windows.Forms.MenuItem
	Private WithEvents itsRefreshMenu As System.Windows.Forms.MenuItem
	Friend WithEvents mnuAPCompare As System.Windows.Forms.MenuItem
	Friend WithEvents mnuLeft As System.Windows.Forms.MenuItem
	Friend WithEvents mnuRight As System.Windows.Forms.MenuItem

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(APModelResultsTreeView))
		Me.itsImageList = New System.Windows.Forms.ImageList(Me.components)
		Me.itsMenuImageProvider = New Dalrinor.ZalvaNexAP.UI.MenuImageProvider(Me.components)
		Me.itsSeperator1Menu = New System.Windows.Forms.MenuItem
		Me.itsOpenReportsMenu = New System.Windows.Forms.MenuItem
		Me.itsOpenMessageFileMenu = New System.Windows.Forms.MenuItem
		Me.itsOpenGraphsMenu = New System.Windows.Forms.MenuItem
		Me.itsOpenGanttMenu = New System.Windows.Forms.MenuItem
		Me.itsToggleNodeMenu = New System.Windows.Forms.MenuItem
		Me.itsSeperator2Menu = New System.Windows.Forms.MenuItem
		Me.itsRefreshMenu = New System.Windows.Forms.MenuItem
		Me.itsResultsContextMenu = New System.Windows.Forms.ContextMenu
		Me.itsFolderContextMenu = New System.Windows.Forms.ContextMenu
		Me.mnuAPCompare = New System.Windows.Forms.MenuItem
		Me.mnuLeft = New System.Windows.Forms.MenuItem
		Me.mnuRight = New System.Windows.Forms.MenuItem
		'
		'itsImageList
		'
		Me.itsImageList.ImageSize = New System.Drawing.Size(16, 16)
		Me.itsImageList.ImageStream = CType(resources.GetObject("itsImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.itsImageList.TransparentColor = System.Drawing.Color.Transparent
		'
		'itsMenuImageProvider
		'
		Me.itsMenuImageProvider.ImageList = Me.itsImageList
		Me.itsMenuImageProvider.SetImageIndex(Me.itsSeperator1Menu, -1)
		'
		'itsSeperator1Menu
		'
		Me.itsSeperator1Menu.Index = 0
		Me.itsSeperator1Menu.MergeOrder = 4
		Me.itsSeperator1Menu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
		Me.itsSeperator1Menu.OwnerDraw = True
		Me.itsSeperator1Menu.Text = "-"
		'
		'itsOpenReportsMenu
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.itsOpenReportsMenu, 10)
		Me.itsOpenReportsMenu.Index = 1
		Me.itsOpenReportsMenu.MergeOrder = 5
		Me.itsOpenReportsMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
		Me.itsOpenReportsMenu.OwnerDraw = True
		Me.itsOpenReportsMenu.Text = "&Reports"
		'
		'itsOpenMessageFileMenu
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.itsOpenMessageFileMenu, 11)
		Me.itsOpenMessageFileMenu.Index = 2
		Me.itsOpenMessageFileMenu.MergeOrder = 6
		Me.itsOpenMessageFileMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
		Me.itsOpenMessageFileMenu.OwnerDraw = True
		Me.itsOpenMessageFileMenu.Text = "&Message File"
		'
		'itsOpenGraphsMenu
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.itsOpenGraphsMenu, 12)
		Me.itsOpenGraphsMenu.Index = 4
		Me.itsOpenGraphsMenu.MergeOrder = 7
		Me.itsOpenGraphsMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
		Me.itsOpenGraphsMenu.OwnerDraw = True
		Me.itsOpenGraphsMenu.Text = "&Graphs"
		'
		'itsOpenGanttMenu
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.itsOpenGanttMenu, 13)
		Me.itsOpenGanttMenu.Index = 5
		Me.itsOpenGanttMenu.MergeOrder = 8
		Me.itsOpenGanttMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
		Me.itsOpenGanttMenu.OwnerDraw = True
		Me.itsOpenGanttMenu.Text = "Gan&tt"
		'
		'itsToggleNodeMenu
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.itsToggleNodeMenu, -1)
		Me.itsToggleNodeMenu.Index = 0
		Me.itsToggleNodeMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
		Me.itsToggleNodeMenu.OwnerDraw = True
		Me.itsToggleNodeMenu.Text = "Expand"
		'
		'itsSeperator2Menu
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.itsSeperator2Menu, -1)
		Me.itsSeperator2Menu.Index = 1
		Me.itsSeperator2Menu.MergeOrder = 10
		Me.itsSeperator2Menu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
		Me.itsSeperator2Menu.OwnerDraw = True
		Me.itsSeperator2Menu.Text = "-"
		'
		'itsRefreshMenu
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.itsRefreshMenu, -1)
		Me.itsRefreshMenu.Index = 2
		Me.itsRefreshMenu.MergeOrder = 11
		Me.itsRefreshMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
		Me.itsRefreshMenu.OwnerDraw = True
		Me.itsRefreshMenu.Text = "R&efresh"
		'
		'itsResultsContextMenu
		'
		Me.itsResultsContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itsSeperator1Menu, Me.itsOpenReportsMenu, Me.itsOpenMessageFileMenu, Me.mnuAPCompare, Me.itsOpenGraphsMenu, Me.itsOpenGanttMenu})
		'
		'itsFolderContextMenu
		'
		Me.itsFolderContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itsToggleNodeMenu, Me.itsSeperator2Menu, Me.itsRefreshMenu})
		'
		'mnuAPCompare
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.mnuAPCompare, -1)
		Me.mnuAPCompare.Index = 3
		Me.mnuAPCompare.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLeft, Me.mnuRight})
		Me.mnuAPCompare.Text = "Sim&Compare..."
		'
		'mnuLeft
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.mnuLeft, -1)
		Me.mnuLeft.Index = 0
		Me.mnuLeft.Text = "&Left"
		'
		'mnuRight
		'
		Me.itsMenuImageProvider.SetImageIndex(Me.mnuRight, -1)
		Me.mnuRight.Index = 1
		Me.mnuRight.Text = "&Right"
		'
		'APModelResultsTreeView
		'
		Me.Name = "APModelResultsTreeView"
		Me.Size = New System.Drawing.Size(150, 130)

	End Sub

End Class
