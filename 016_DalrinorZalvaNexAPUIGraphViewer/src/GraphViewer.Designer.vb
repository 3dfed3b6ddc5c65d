Partial Class GraphViewer
    Inherits System.Windows.Forms.Form

#Region " GUI items "
    'the menu bar
    Private WithEvents itsMainMenu As System.Windows.Forms.MainMenu

    'File menu items
    Private WithEvents itsFileMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsFileOpenMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsFileCloseMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsFileSaveMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsImageList As System.Windows.Forms.ImageList
    Private WithEvents itsMenuImageProvider As MenuImageProvider
    Private WithEvents itsToolBar As FlatToolBar
    Private WithEvents itsOpenToolBarButton As System.Windows.Forms.ToolBarButton
    Private WithEvents itsSaveButton As System.Windows.Forms.ToolBarButton
    Private WithEvents itsSaveAllToolBarButton As System.Windows.Forms.ToolBarButton
    Private WithEvents itsWindowMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsHelpMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsHelpAboutMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsMenuSeparator1 As System.Windows.Forms.MenuItem
    Private WithEvents itsFileSaveAsMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsFileSaveAllMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsMenuSeparator3 As System.Windows.Forms.MenuItem
    Private WithEvents itsFilePageSetupMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsMenuSeparator2 As System.Windows.Forms.MenuItem
    Private WithEvents itsFilePrintPreviewMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsFilePrintMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsFileExitMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsSeparatorToolBarButton1 As System.Windows.Forms.ToolBarButton
    Private WithEvents itsPrintToolBarButton As System.Windows.Forms.ToolBarButton
    Private WithEvents itsPrintPreviewToolBarButton As System.Windows.Forms.ToolBarButton
    Private WithEvents itsSeparatorToolBarButton2 As System.Windows.Forms.ToolBarButton
    Private WithEvents itsCopyImageToolBarButton As System.Windows.Forms.ToolBarButton
    Private WithEvents itsCopyDataToolBarButton As System.Windows.Forms.ToolBarButton
    Private WithEvents itsStatusBar As System.Windows.Forms.StatusBar
    Private WithEvents itsMenuListProvider As MenuListProvider
    Private WithEvents itsOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Private WithEvents itsSaveFileDialog As System.Windows.Forms.SaveFileDialog
    Private WithEvents itsToolBarFunctionProvider As ToolBarFunctionProvider
    Private WithEvents itsEditMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsEditUndoMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsEditSeparator1 As System.Windows.Forms.MenuItem
    Private WithEvents itsEditCopyBitmap As System.Windows.Forms.MenuItem
    Private WithEvents itsEditCopyMetafile As System.Windows.Forms.MenuItem
    Private WithEvents itsEditCopyText As System.Windows.Forms.MenuItem
    Friend WithEvents itsFilePrintOneMenu As System.Windows.Forms.MenuItem

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose( _
        ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim GraphViewer_BaseResourceManager As New System.Resources.ResourceManager(GetType(GraphViewer))
        Me.itsMainMenu = New System.Windows.Forms.MainMenu
        Me.itsFileMenu = New System.Windows.Forms.MenuItem
        Me.itsFileOpenMenu = New System.Windows.Forms.MenuItem
        Me.itsFileCloseMenu = New System.Windows.Forms.MenuItem
        Me.itsMenuSeparator1 = New System.Windows.Forms.MenuItem
        Me.itsFileSaveMenu = New System.Windows.Forms.MenuItem
        Me.itsFileSaveAsMenu = New System.Windows.Forms.MenuItem
        Me.itsFileSaveAllMenu = New System.Windows.Forms.MenuItem
        Me.itsMenuSeparator2 = New System.Windows.Forms.MenuItem
        Me.itsFilePageSetupMenu = New System.Windows.Forms.MenuItem
        Me.itsFilePrintPreviewMenu = New System.Windows.Forms.MenuItem
        Me.itsFilePrintOneMenu = New System.Windows.Forms.MenuItem
        Me.itsFilePrintMenu = New System.Windows.Forms.MenuItem
        Me.itsMenuSeparator3 = New System.Windows.Forms.MenuItem
        Me.itsFileExitMenu = New System.Windows.Forms.MenuItem
        Me.itsEditMenu = New System.Windows.Forms.MenuItem
        Me.itsEditUndoMenu = New System.Windows.Forms.MenuItem
        Me.itsEditSeparator1 = New System.Windows.Forms.MenuItem
        Me.itsEditCopyBitmap = New System.Windows.Forms.MenuItem
        Me.itsEditCopyMetafile = New System.Windows.Forms.MenuItem
        Me.itsEditCopyText = New System.Windows.Forms.MenuItem
        Me.itsWindowMenu = New System.Windows.Forms.MenuItem
        Me.itsHelpMenu = New System.Windows.Forms.MenuItem
        Me.itsHelpAboutMenu = New System.Windows.Forms.MenuItem
        Me.itsImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.itsMenuImageProvider = New Dalrinor.ZalvaNexAP.UI.MenuImageProvider(Me.components)
        Me.itsToolBar = New Dalrinor.ZalvaNexAP.UI.FlatToolBar
        Me.itsOpenToolBarButton = New System.Windows.Forms.ToolBarButton
        Me.itsSaveButton = New System.Windows.Forms.ToolBarButton
        Me.itsSaveAllToolBarButton = New System.Windows.Forms.ToolBarButton
        Me.itsSeparatorToolBarButton1 = New System.Windows.Forms.ToolBarButton
        Me.itsPrintToolBarButton = New System.Windows.Forms.ToolBarButton
        Me.itsPrintPreviewToolBarButton = New System.Windows.Forms.ToolBarButton
        Me.itsSeparatorToolBarButton2 = New System.Windows.Forms.ToolBarButton
        Me.itsCopyImageToolBarButton = New System.Windows.Forms.ToolBarButton
        Me.itsCopyDataToolBarButton = New System.Windows.Forms.ToolBarButton
        Me.itsStatusBar = New System.Windows.Forms.StatusBar
        Me.itsMenuListProvider = New Dalrinor.ZalvaNexAP.UI.MenuListProvider(Me.components)
        Me.itsOpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.itsSaveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.itsToolBarFunctionProvider = New Dalrinor.ZalvaNexAP.UI.ToolBarFunctionProvider(Me.components)
        Me.SuspendLayout()
        '
        'itsMainMenu
        '
        Me.itsMainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itsFileMenu, Me.itsEditMenu, Me.itsWindowMenu, Me.itsHelpMenu})
        '
        'itsFileMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsFileMenu, -1)
        Me.itsFileMenu.Index = 0
        Me.itsMenuListProvider.SetMdiList(Me.itsFileMenu, False)
        Me.itsFileMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itsFileOpenMenu, Me.itsFileCloseMenu, Me.itsMenuSeparator1, Me.itsFileSaveMenu, Me.itsFileSaveAsMenu, Me.itsFileSaveAllMenu, Me.itsMenuSeparator2, Me.itsFilePageSetupMenu, Me.itsFilePrintPreviewMenu, Me.itsFilePrintOneMenu, Me.itsFilePrintMenu, Me.itsMenuSeparator3, Me.itsFileExitMenu})
        Me.itsFileMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.itsFileMenu.OwnerDraw = True
        Me.itsFileMenu.Text = "&File"
        '
        'itsFileOpenMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsFileOpenMenu, 0)
        Me.itsFileOpenMenu.Index = 0
        Me.itsMenuListProvider.SetMdiList(Me.itsFileOpenMenu, False)
        Me.itsFileOpenMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.itsFileOpenMenu.OwnerDraw = True
        Me.itsFileOpenMenu.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.itsFileOpenMenu.Text = "&Open"
        '
        'itsFileCloseMenu
        '
        Me.itsFileCloseMenu.Enabled = False
        Me.itsMenuImageProvider.SetImageIndex(Me.itsFileCloseMenu, -1)
        Me.itsFileCloseMenu.Index = 1
        Me.itsMenuListProvider.SetMdiList(Me.itsFileCloseMenu, False)
        Me.itsFileCloseMenu.MergeOrder = 1
        Me.itsFileCloseMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.itsFileCloseMenu.OwnerDraw = True
        Me.itsFileCloseMenu.Text = "&Close"
        '
        'itsMenuSeparator1
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsMenuSeparator1, -1)
        Me.itsMenuSeparator1.Index = 2
        Me.itsMenuListProvider.SetMdiList(Me.itsMenuSeparator1, False)
        Me.itsMenuSeparator1.MergeOrder = 2
        Me.itsMenuSeparator1.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.itsMenuSeparator1.OwnerDraw = True
        Me.itsMenuSeparator1.Text = "-"
        '
        'itsFileSaveMenu
        '
        Me.itsFileSaveMenu.Enabled = False
        Me.itsMenuImageProvider.SetImageIndex(Me.itsFileSaveMenu, 1)
        Me.itsFileSaveMenu.Index = 3
        Me.itsMenuListProvider.SetMdiList(Me.itsFileSaveMenu, False)
        Me.itsFileSaveMenu.MergeOrder = 3
        Me.itsFileSaveMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.itsFileSaveMenu.OwnerDraw = True
        Me.itsFileSaveMenu.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.itsFileSaveMenu.Text = "&Save"
        '
        'itsFileSaveAsMenu
        '
        Me.itsFileSaveAsMenu.Enabled = False
        Me.itsMenuImageProvider.SetImageIndex(Me.itsFileSaveAsMenu, -1)
        Me.itsFileSaveAsMenu.Index = 4
        Me.itsMenuListProvider.SetMdiList(Me.itsFileSaveAsMenu, False)
        Me.itsFileSaveAsMenu.MergeOrder = 4
        Me.itsFileSaveAsMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.itsFileSaveAsMenu.OwnerDraw = True
        Me.itsFileSaveAsMenu.Text = "Save &As"
        '
        'itsFileSaveAllMenu
        '
        Me.itsFileSaveAllMenu.Enabled = False
        Me.itsMenuImageProvider.SetImageIndex(Me.itsFileSaveAllMenu, 2)
        Me.itsFileSaveAllMenu.Index = 5
        Me.itsMenuListProvider.SetMdiList(Me.itsFileSaveAllMenu, False)
        Me.itsFileSaveAllMenu.MergeOrder = 5
        Me.itsFileSaveAllMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.itsFileSaveAllMenu.OwnerDraw = True
        Me.itsFileSaveAllMenu.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftS
        Me.itsFileSaveAllMenu.Text = "Save A&ll"
        '
        'itsMenuSeparator2
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsMenuSeparator2, -1)
        Me.itsMenuSeparator2.Index = 6
        Me.itsMenuListProvider.SetMdiList(Me.itsMenuSeparator2, False)
        Me.itsMenuSeparator2.MergeOrder = 6
        Me.itsMenuSeparator2.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.itsMenuSeparator2.OwnerDraw = True
        Me.itsMenuSeparator2.Text = "-"
        '
        'itsFilePageSetupMenu
        '
        Me.itsFilePageSetupMenu.Enabled = False
        Me.itsMenuImageProvider.SetImageIndex(Me.itsFilePageSetupMenu, -1)
        Me.itsFilePageSetupMenu.Index = 7
        Me.itsMenuListProvider.SetMdiList(Me.itsFilePageSetupMenu, False)
        Me.itsFilePageSetupMenu.MergeOrder = 7
        Me.itsFilePageSetupMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.itsFilePageSetupMenu.OwnerDraw = True
        Me.itsFilePageSetupMenu.Text = "Page Set&up..."
        '
        'itsFilePrintPreviewMenu
        '
        Me.itsFilePrintPreviewMenu.Enabled = False
        Me.itsMenuImageProvider.SetImageIndex(Me.itsFilePrintPreviewMenu, 4)
        Me.itsFilePrintPreviewMenu.Index = 8
        Me.itsMenuListProvider.SetMdiList(Me.itsFilePrintPreviewMenu, False)
        Me.itsFilePrintPreviewMenu.MergeOrder = 8
        Me.itsFilePrintPreviewMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.itsFilePrintPreviewMenu.OwnerDraw = True
        Me.itsFilePrintPreviewMenu.Text = "Print Pre&view"
        '
        'itsFilePrintOneMenu
        '
        Me.itsFilePrintOneMenu.Enabled = False
        Me.itsMenuImageProvider.SetImageIndex(Me.itsFilePrintOneMenu, -1)
        Me.itsFilePrintOneMenu.Index = 9
        Me.itsMenuListProvider.SetMdiList(Me.itsFilePrintOneMenu, False)
        Me.itsFilePrintOneMenu.OwnerDraw = True
        Me.itsFilePrintOneMenu.Text = "-Print One Copy-"
        Me.itsFilePrintOneMenu.Visible = False
        '
        'itsFilePrintMenu
        '
        Me.itsFilePrintMenu.Enabled = False
        Me.itsMenuImageProvider.SetImageIndex(Me.itsFilePrintMenu, 3)
        Me.itsFilePrintMenu.Index = 10
        Me.itsMenuListProvider.SetMdiList(Me.itsFilePrintMenu, False)
        Me.itsFilePrintMenu.MergeOrder = 9
        Me.itsFilePrintMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.itsFilePrintMenu.OwnerDraw = True
        Me.itsFilePrintMenu.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        Me.itsFilePrintMenu.Text = "&Print..."
        '
        'itsMenuSeparator3
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsMenuSeparator3, -1)
        Me.itsMenuSeparator3.Index = 11
        Me.itsMenuListProvider.SetMdiList(Me.itsMenuSeparator3, False)
        Me.itsMenuSeparator3.MergeOrder = 11
        Me.itsMenuSeparator3.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.itsMenuSeparator3.OwnerDraw = True
        Me.itsMenuSeparator3.Text = "-"
        '
        'itsFileExitMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsFileExitMenu, -1)
        Me.itsFileExitMenu.Index = 12
        Me.itsMenuListProvider.SetMdiList(Me.itsFileExitMenu, False)
        Me.itsFileExitMenu.MergeOrder = 12
        Me.itsFileExitMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.itsFileExitMenu.OwnerDraw = True
        Me.itsFileExitMenu.Text = "E&xit"
        '
        'itsEditMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsEditMenu, -1)
        Me.itsEditMenu.Index = 1
        Me.itsMenuListProvider.SetMdiList(Me.itsEditMenu, False)
        Me.itsEditMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itsEditUndoMenu, Me.itsEditSeparator1, Me.itsEditCopyBitmap, Me.itsEditCopyMetafile, Me.itsEditCopyText})
        Me.itsEditMenu.MergeOrder = 1
        Me.itsEditMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.itsEditMenu.OwnerDraw = True
        Me.itsEditMenu.Text = "&Edit"
        '
        'itsEditUndoMenu
        '
        Me.itsEditUndoMenu.Enabled = False
        Me.itsMenuImageProvider.SetImageIndex(Me.itsEditUndoMenu, 8)
        Me.itsEditUndoMenu.Index = 0
        Me.itsMenuListProvider.SetMdiList(Me.itsEditUndoMenu, False)
        Me.itsEditUndoMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.itsEditUndoMenu.OwnerDraw = True
        Me.itsEditUndoMenu.Text = "&Undo Changes"
        '
        'itsEditSeparator1
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsEditSeparator1, -1)
        Me.itsEditSeparator1.Index = 1
        Me.itsMenuListProvider.SetMdiList(Me.itsEditSeparator1, False)
        Me.itsEditSeparator1.MergeOrder = 1
        Me.itsEditSeparator1.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.itsEditSeparator1.OwnerDraw = True
        Me.itsEditSeparator1.Text = "-"
        '
        'itsEditCopyBitmap
        '
        Me.itsEditCopyBitmap.Enabled = False
        Me.itsMenuImageProvider.SetImageIndex(Me.itsEditCopyBitmap, 6)
        Me.itsEditCopyBitmap.Index = 2
        Me.itsMenuListProvider.SetMdiList(Me.itsEditCopyBitmap, False)
        Me.itsEditCopyBitmap.MergeOrder = 2
        Me.itsEditCopyBitmap.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.itsEditCopyBitmap.OwnerDraw = True
        Me.itsEditCopyBitmap.Text = "&Copy As A Bitmap"
        '
        'itsEditCopyMetafile
        '
        Me.itsEditCopyMetafile.Enabled = False
        Me.itsMenuImageProvider.SetImageIndex(Me.itsEditCopyMetafile, -1)
        Me.itsEditCopyMetafile.Index = 3
        Me.itsMenuListProvider.SetMdiList(Me.itsEditCopyMetafile, False)
        Me.itsEditCopyMetafile.MergeOrder = 3
        Me.itsEditCopyMetafile.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.itsEditCopyMetafile.OwnerDraw = True
        Me.itsEditCopyMetafile.Text = "Copy As A &Metafile"
        '
        'itsEditCopyText
        '
        Me.itsEditCopyText.Enabled = False
        Me.itsMenuImageProvider.SetImageIndex(Me.itsEditCopyText, 7)
        Me.itsEditCopyText.Index = 4
        Me.itsMenuListProvider.SetMdiList(Me.itsEditCopyText, False)
        Me.itsEditCopyText.MergeOrder = 4
        Me.itsEditCopyText.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.itsEditCopyText.OwnerDraw = True
        Me.itsEditCopyText.Text = "Copy As &Text (data only)"
        '
        'itsWindowMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsWindowMenu, -1)
        Me.itsWindowMenu.Index = 2
        Me.itsMenuListProvider.SetMdiList(Me.itsWindowMenu, True)
        Me.itsWindowMenu.MergeOrder = 7
        Me.itsWindowMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.itsWindowMenu.OwnerDraw = True
        Me.itsWindowMenu.Text = "&Window"
        '
        'itsHelpMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsHelpMenu, -1)
        Me.itsHelpMenu.Index = 3
        Me.itsMenuListProvider.SetMdiList(Me.itsHelpMenu, False)
        Me.itsHelpMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itsHelpAboutMenu})
        Me.itsHelpMenu.MergeOrder = 8
        Me.itsHelpMenu.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.itsHelpMenu.OwnerDraw = True
        Me.itsHelpMenu.Text = "&Help"
        '
        'itsHelpAboutMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsHelpAboutMenu, -1)
        Me.itsHelpAboutMenu.Index = 0
        Me.itsMenuListProvider.SetMdiList(Me.itsHelpAboutMenu, False)
        Me.itsHelpAboutMenu.OwnerDraw = True
        Me.itsHelpAboutMenu.Text = "&About Graph Viewer..."
        '
        'itsImageList
        '
        Me.itsImageList.ImageSize = New System.Drawing.Size(16, 16)
        Me.itsImageList.ImageStream = CType(GraphViewer_BaseResourceManager.GetObject("itsImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.itsImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'itsMenuImageProvider
        '
        Me.itsMenuImageProvider.ImageList = Me.itsImageList
        '
        'itsToolBar
        '
        Me.itsToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.itsOpenToolBarButton, Me.itsSaveButton, Me.itsSaveAllToolBarButton, Me.itsSeparatorToolBarButton1, Me.itsPrintToolBarButton, Me.itsPrintPreviewToolBarButton, Me.itsSeparatorToolBarButton2, Me.itsCopyImageToolBarButton, Me.itsCopyDataToolBarButton})
        Me.itsToolBar.ButtonSize = New System.Drawing.Size(23, 22)
        Me.itsToolBar.DropDownArrows = True
        Me.itsToolBarFunctionProvider.SetExtendToolBar(Me.itsToolBar, True)
        Me.itsToolBar.ImageList = Me.itsImageList
        Me.itsToolBar.Location = New System.Drawing.Point(0, 0)
        Me.itsToolBar.Name = "itsToolBar"
        Me.itsToolBar.ShowToolTips = True
        Me.itsToolBar.Size = New System.Drawing.Size(648, 26)
        Me.itsToolBar.TabIndex = 1
        '
        'itsOpenToolBarButton
        '
        Me.itsOpenToolBarButton.ImageIndex = 0
        Me.itsToolBarFunctionProvider.SetMenuFunction(Me.itsOpenToolBarButton, Me.itsFileOpenMenu)
        Me.itsOpenToolBarButton.ToolTipText = "Open a graph"
        '
        'itsSaveButton
        '
        Me.itsSaveButton.Enabled = False
        Me.itsSaveButton.ImageIndex = 1
        Me.itsToolBarFunctionProvider.SetMenuFunction(Me.itsSaveButton, Me.itsFileSaveMenu)
        Me.itsSaveButton.Tag = "Save {0}"
        Me.itsSaveButton.ToolTipText = "Save Current Graph"
        '
        'itsSaveAllToolBarButton
        '
        Me.itsSaveAllToolBarButton.Enabled = False
        Me.itsSaveAllToolBarButton.ImageIndex = 2
        Me.itsToolBarFunctionProvider.SetMenuFunction(Me.itsSaveAllToolBarButton, Me.itsFileSaveAllMenu)
        Me.itsSaveAllToolBarButton.ToolTipText = "Save All"
        '
        'itsSeparatorToolBarButton1
        '
        Me.itsToolBarFunctionProvider.SetMenuFunction(Me.itsSeparatorToolBarButton1, Nothing)
        Me.itsSeparatorToolBarButton1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'itsPrintToolBarButton
        '
        Me.itsPrintToolBarButton.Enabled = False
        Me.itsPrintToolBarButton.ImageIndex = 3
        Me.itsToolBarFunctionProvider.SetMenuFunction(Me.itsPrintToolBarButton, Me.itsFilePrintOneMenu)
        Me.itsPrintToolBarButton.ToolTipText = "Print"
        '
        'itsPrintPreviewToolBarButton
        '
        Me.itsPrintPreviewToolBarButton.Enabled = False
        Me.itsPrintPreviewToolBarButton.ImageIndex = 4
        Me.itsToolBarFunctionProvider.SetMenuFunction(Me.itsPrintPreviewToolBarButton, Me.itsFilePrintPreviewMenu)
        Me.itsPrintPreviewToolBarButton.ToolTipText = "Print Preview"
        '
        'itsSeparatorToolBarButton2
        '
        Me.itsToolBarFunctionProvider.SetMenuFunction(Me.itsSeparatorToolBarButton2, Nothing)
        Me.itsSeparatorToolBarButton2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'itsCopyImageToolBarButton
        '
        Me.itsCopyImageToolBarButton.Enabled = False
        Me.itsCopyImageToolBarButton.ImageIndex = 6
        Me.itsToolBarFunctionProvider.SetMenuFunction(Me.itsCopyImageToolBarButton, Me.itsEditCopyBitmap)
        Me.itsCopyImageToolBarButton.ToolTipText = "Copy As A Bitmap"
        '
        'itsCopyDataToolBarButton
        '
        Me.itsCopyDataToolBarButton.Enabled = False
        Me.itsCopyDataToolBarButton.ImageIndex = 7
        Me.itsToolBarFunctionProvider.SetMenuFunction(Me.itsCopyDataToolBarButton, Me.itsEditCopyText)
        Me.itsCopyDataToolBarButton.ToolTipText = "Copy As Text (data only)"
        '
        'itsStatusBar
        '
        Me.itsStatusBar.Location = New System.Drawing.Point(0, 443)
        Me.itsStatusBar.Name = "itsStatusBar"
        Me.itsStatusBar.Size = New System.Drawing.Size(648, 22)
        Me.itsStatusBar.TabIndex = 3
        Me.itsStatusBar.Text = "Ready"
        '
        'itsMenuListProvider
        '
        Me.itsMenuListProvider.MDIListForm = Me
        Me.itsMenuListProvider.UseDetailsInMdiChildDialog = True
        '
        'itsOpenFileDialog
        '
        Me.itsOpenFileDialog.Multiselect = True
        Me.itsOpenFileDialog.Title = "Open"
        '
        'GraphViewer
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(648, 465)
        Me.Controls.Add(Me.itsStatusBar)
        Me.Controls.Add(Me.itsToolBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.itsMenuImageProvider.SetForceMenuOwnerDrawEvents(Me, True)
        Me.Icon = CType(GraphViewer_BaseResourceManager.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Menu = Me.itsMainMenu
        Me.Name = "GraphViewer"
        Me.Text = "ZalvaNex AP Graph Viewer"
        Me.ResumeLayout(False)

    End Sub

#End Region

#End Region

End Class
