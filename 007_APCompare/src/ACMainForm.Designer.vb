<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ACMainForm
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ACMainForm))
        Me.ACTabMain = New System.Windows.Forms.TabControl
        Me.ACTabContextMenu = New System.Windows.Forms.ContextMenu
        Me.mnuCloseTab2 = New System.Windows.Forms.MenuItem
        Me.ACMainMenu = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuNew = New System.Windows.Forms.MenuItem
        Me.mnuDirCompare = New System.Windows.Forms.MenuItem
        Me.mnuFileCompare = New System.Windows.Forms.MenuItem
        Me.mnuNewColorScheme = New System.Windows.Forms.MenuItem
        Me.mnuOpen = New System.Windows.Forms.MenuItem
        Me.mnuOpenLeft = New System.Windows.Forms.MenuItem
        Me.mnuOpenRight = New System.Windows.Forms.MenuItem
        Me.mnuOpenColorScheme = New System.Windows.Forms.MenuItem
        Me.mnuClose = New System.Windows.Forms.MenuItem
        Me.mnuCloseCompare = New System.Windows.Forms.MenuItem
        Me.mnuCloseColorScheme = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuView = New System.Windows.Forms.MenuItem
        Me.mnuOverview = New System.Windows.Forms.MenuItem
        Me.mnuLegend = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuCombinedView = New System.Windows.Forms.MenuItem
        Me.mnuSideBySideView = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.mnuSingleHeader = New System.Windows.Forms.MenuItem
        Me.mnuDualHeader = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuNumThresholds = New System.Windows.Forms.MenuItem
        Me.mnuTools = New System.Windows.Forms.MenuItem
        Me.mnuChangeFileType = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuColorSchemeEditor = New System.Windows.Forms.MenuItem
        Me.mnuFileSchemaEditor = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuOptions = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuBrowseWeb = New System.Windows.Forms.MenuItem
        Me.mnuAPCompareHelp = New System.Windows.Forms.MenuItem
        Me.MenuItem18 = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.ACImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ACToolBar = New System.Windows.Forms.ToolBar
        Me.cmdDirCompare = New System.Windows.Forms.ToolBarButton
        Me.cmdFileCompare = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton
        Me.cmdCompare = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton2 = New System.Windows.Forms.ToolBarButton
        Me.cmdNormalized = New System.Windows.Forms.ToolBarButton
        Me.cmdNonNormalized = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton3 = New System.Windows.Forms.ToolBarButton
        Me.cmdCombinedView = New System.Windows.Forms.ToolBarButton
        Me.cmdSxSView = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton4 = New System.Windows.Forms.ToolBarButton
        Me.cmdColMinMax = New System.Windows.Forms.ToolBarButton
        Me.cmdMaxCellRange = New System.Windows.Forms.ToolBarButton
        Me.MyStatusBar = New System.Windows.Forms.StatusBar
        Me.StatusPicture = New System.Windows.Forms.StatusBarPanel
        Me.StatusMessage = New System.Windows.Forms.StatusBarPanel
        Me.cmdCloseTab = New System.Windows.Forms.Button
        Me.picCaution = New System.Windows.Forms.PictureBox
        Me.mnuImageProvider = New Dalrinor.ZalvaNexAP.UI.MenuImageProvider(Me.components)
        Me.lblReadError = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cboColorScheme = New System.Windows.Forms.ComboBox
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        CType(Me.StatusPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusMessage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ACTabMain
        '
        Me.ACTabMain.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.ACTabMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ACTabMain.ContextMenu = Me.ACTabContextMenu
        Me.ACTabMain.Location = New System.Drawing.Point(0, 32)
        Me.ACTabMain.Name = "ACTabMain"
        Me.ACTabMain.SelectedIndex = 0
        Me.ACTabMain.ShowToolTips = True
        Me.ACTabMain.Size = New System.Drawing.Size(792, 456)
        Me.ACTabMain.TabIndex = 0
        Me.ACTabMain.TabStop = False
        '
        'ACTabContextMenu
        '
        Me.ACTabContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCloseTab2})
        '
        'mnuCloseTab2
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuCloseTab2, -1)
        Me.mnuCloseTab2.Index = 0
        Me.mnuCloseTab2.OwnerDraw = True
        Me.mnuCloseTab2.Text = "&Close Compare"
        '
        'ACMainMenu
        '
        Me.ACMainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuView, Me.mnuTools, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuFile, -1)
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNew, Me.mnuOpen, Me.mnuClose, Me.MenuItem8, Me.mnuExit})
        Me.mnuFile.OwnerDraw = True
        Me.mnuFile.Text = "&File"
        '
        'mnuNew
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuNew, 12)
        Me.mnuNew.Index = 0
        Me.mnuNew.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDirCompare, Me.mnuFileCompare, Me.mnuNewColorScheme})
        Me.mnuNew.OwnerDraw = True
        Me.mnuNew.Text = "&New..."
        '
        'mnuDirCompare
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuDirCompare, 0)
        Me.mnuDirCompare.Index = 0
        Me.mnuDirCompare.OwnerDraw = True
        Me.mnuDirCompare.Text = "&Directory Compare"
        '
        'mnuFileCompare
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuFileCompare, 1)
        Me.mnuFileCompare.Index = 1
        Me.mnuFileCompare.OwnerDraw = True
        Me.mnuFileCompare.Text = "&File Compare"
        '
        'mnuNewColorScheme
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuNewColorScheme, 16)
        Me.mnuNewColorScheme.Index = 2
        Me.mnuNewColorScheme.OwnerDraw = True
        Me.mnuNewColorScheme.Text = "&Color Scheme"
        '
        'mnuOpen
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuOpen, 11)
        Me.mnuOpen.Index = 1
        Me.mnuOpen.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOpenLeft, Me.mnuOpenRight, Me.mnuOpenColorScheme})
        Me.mnuOpen.OwnerDraw = True
        Me.mnuOpen.Text = "&Open..."
        '
        'mnuOpenLeft
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuOpenLeft, -1)
        Me.mnuOpenLeft.Index = 0
        Me.mnuOpenLeft.OwnerDraw = True
        Me.mnuOpenLeft.Text = "&Left "
        '
        'mnuOpenRight
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuOpenRight, -1)
        Me.mnuOpenRight.Index = 1
        Me.mnuOpenRight.OwnerDraw = True
        Me.mnuOpenRight.Text = "&Right"
        '
        'mnuOpenColorScheme
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuOpenColorScheme, 17)
        Me.mnuOpenColorScheme.Index = 2
        Me.mnuOpenColorScheme.OwnerDraw = True
        Me.mnuOpenColorScheme.Text = "&Color Scheme"
        '
        'mnuClose
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuClose, -1)
        Me.mnuClose.Index = 2
        Me.mnuClose.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCloseCompare, Me.mnuCloseColorScheme})
        Me.mnuClose.OwnerDraw = True
        Me.mnuClose.Text = "&Close..."
        '
        'mnuCloseCompare
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuCloseCompare, -1)
        Me.mnuCloseCompare.Index = 0
        Me.mnuCloseCompare.OwnerDraw = True
        Me.mnuCloseCompare.Text = "&Compare"
        '
        'mnuCloseColorScheme
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuCloseColorScheme, -1)
        Me.mnuCloseColorScheme.Index = 1
        Me.mnuCloseColorScheme.OwnerDraw = True
        Me.mnuCloseColorScheme.Text = "Color &Scheme"
        '
        'MenuItem8
        '
        Me.mnuImageProvider.SetImageIndex(Me.MenuItem8, -1)
        Me.MenuItem8.Index = 3
        Me.MenuItem8.OwnerDraw = True
        Me.MenuItem8.Text = "-"
        '
        'mnuExit
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuExit, -1)
        Me.mnuExit.Index = 4
        Me.mnuExit.OwnerDraw = True
        Me.mnuExit.Text = "E&xit"
        '
        'mnuView
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuView, -1)
        Me.mnuView.Index = 1
        Me.mnuView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOverview, Me.mnuLegend, Me.MenuItem1, Me.mnuCombinedView, Me.mnuSideBySideView, Me.MenuItem13, Me.mnuSingleHeader, Me.mnuDualHeader, Me.MenuItem3, Me.mnuNumThresholds})
        Me.mnuView.OwnerDraw = True
        Me.mnuView.Text = "&View"
        '
        'mnuOverview
        '
        Me.mnuOverview.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuOverview, -1)
        Me.mnuOverview.Index = 0
        Me.mnuOverview.OwnerDraw = True
        Me.mnuOverview.Text = "&Overview"
        '
        'mnuLegend
        '
        Me.mnuLegend.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuLegend, 10)
        Me.mnuLegend.Index = 1
        Me.mnuLegend.OwnerDraw = True
        Me.mnuLegend.Text = "&Legend"
        '
        'MenuItem1
        '
        Me.mnuImageProvider.SetImageIndex(Me.MenuItem1, -1)
        Me.MenuItem1.Index = 2
        Me.MenuItem1.OwnerDraw = True
        Me.MenuItem1.Text = "-"
        '
        'mnuCombinedView
        '
        Me.mnuCombinedView.Checked = True
        Me.mnuImageProvider.SetImageIndex(Me.mnuCombinedView, -1)
        Me.mnuCombinedView.Index = 3
        Me.mnuCombinedView.OwnerDraw = True
        Me.mnuCombinedView.Text = "&Combined View"
        '
        'mnuSideBySideView
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuSideBySideView, -1)
        Me.mnuSideBySideView.Index = 4
        Me.mnuSideBySideView.OwnerDraw = True
        Me.mnuSideBySideView.Text = "&Side by side View"
        '
        'MenuItem13
        '
        Me.mnuImageProvider.SetImageIndex(Me.MenuItem13, -1)
        Me.MenuItem13.Index = 5
        Me.MenuItem13.OwnerDraw = True
        Me.MenuItem13.Text = "-"
        '
        'mnuSingleHeader
        '
        Me.mnuSingleHeader.Checked = True
        Me.mnuImageProvider.SetImageIndex(Me.mnuSingleHeader, -1)
        Me.mnuSingleHeader.Index = 6
        Me.mnuSingleHeader.OwnerDraw = True
        Me.mnuSingleHeader.Text = "Single &Header"
        '
        'mnuDualHeader
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuDualHeader, -1)
        Me.mnuDualHeader.Index = 7
        Me.mnuDualHeader.OwnerDraw = True
        Me.mnuDualHeader.Text = "&Dual Header"
        '
        'MenuItem3
        '
        Me.mnuImageProvider.SetImageIndex(Me.MenuItem3, -1)
        Me.MenuItem3.Index = 8
        Me.MenuItem3.OwnerDraw = True
        Me.MenuItem3.Text = "-"
        '
        'mnuNumThresholds
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuNumThresholds, -1)
        Me.mnuNumThresholds.Index = 9
        Me.mnuNumThresholds.OwnerDraw = True
        Me.mnuNumThresholds.Text = "&Use Numeric Thresholds"
        '
        'mnuTools
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuTools, -1)
        Me.mnuTools.Index = 2
        Me.mnuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuChangeFileType, Me.MenuItem5, Me.mnuColorSchemeEditor, Me.mnuFileSchemaEditor, Me.MenuItem2, Me.mnuOptions})
        Me.mnuTools.OwnerDraw = True
        Me.mnuTools.Text = "&Tools"
        '
        'mnuChangeFileType
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuChangeFileType, -1)
        Me.mnuChangeFileType.Index = 0
        Me.mnuChangeFileType.OwnerDraw = True
        Me.mnuChangeFileType.Text = "&Change File Type"
        '
        'MenuItem5
        '
        Me.mnuImageProvider.SetImageIndex(Me.MenuItem5, -1)
        Me.MenuItem5.Index = 1
        Me.MenuItem5.OwnerDraw = True
        Me.MenuItem5.Text = "-"
        '
        'mnuColorSchemeEditor
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuColorSchemeEditor, 16)
        Me.mnuColorSchemeEditor.Index = 2
        Me.mnuColorSchemeEditor.OwnerDraw = True
        Me.mnuColorSchemeEditor.Text = "Color &Scheme Editor"
        '
        'mnuFileSchemaEditor
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuFileSchemaEditor, -1)
        Me.mnuFileSchemaEditor.Index = 3
        Me.mnuFileSchemaEditor.OwnerDraw = True
        Me.mnuFileSchemaEditor.Text = "&File Schema Editor"
        '
        'MenuItem2
        '
        Me.mnuImageProvider.SetImageIndex(Me.MenuItem2, -1)
        Me.MenuItem2.Index = 4
        Me.MenuItem2.OwnerDraw = True
        Me.MenuItem2.Text = "-"
        '
        'mnuOptions
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuOptions, -1)
        Me.mnuOptions.Index = 5
        Me.mnuOptions.OwnerDraw = True
        Me.mnuOptions.Text = "&Options..."
        '
        'mnuHelp
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuHelp, -1)
        Me.mnuHelp.Index = 3
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuBrowseWeb, Me.mnuAPCompareHelp, Me.MenuItem18, Me.mnuAbout})
        Me.mnuHelp.OwnerDraw = True
        Me.mnuHelp.Text = "&Help"
        '
        'mnuBrowseWeb
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuBrowseWeb, 3)
        Me.mnuBrowseWeb.Index = 0
        Me.mnuBrowseWeb.OwnerDraw = True
        Me.mnuBrowseWeb.Text = "&Browse Contoso Web Site"
        '
        'mnuAPCompareHelp
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuAPCompareHelp, 4)
        Me.mnuAPCompareHelp.Index = 1
        Me.mnuAPCompareHelp.OwnerDraw = True
        Me.mnuAPCompareHelp.Text = "SimCompare &Help"
        '
        'MenuItem18
        '
        Me.mnuImageProvider.SetImageIndex(Me.MenuItem18, -1)
        Me.MenuItem18.Index = 2
        Me.MenuItem18.OwnerDraw = True
        Me.MenuItem18.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuAbout, -1)
        Me.mnuAbout.Index = 3
        Me.mnuAbout.OwnerDraw = True
        Me.mnuAbout.Text = "&About SimCompare"
        '
        'ACImageList
        '
        Me.ACImageList.ImageSize = New System.Drawing.Size(16, 16)
        Me.ACImageList.ImageStream = CType(resources.GetObject("ACImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ACImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'ACToolBar
        '
        Me.ACToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ACToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.cmdDirCompare, Me.cmdFileCompare, Me.ToolBarButton1, Me.cmdCompare, Me.ToolBarButton2, Me.cmdNormalized, Me.cmdNonNormalized, Me.ToolBarButton3, Me.cmdCombinedView, Me.cmdSxSView, Me.ToolBarButton4, Me.cmdColMinMax, Me.cmdMaxCellRange})
        Me.ACToolBar.ButtonSize = New System.Drawing.Size(23, 22)
        Me.ACToolBar.DropDownArrows = True
        Me.ACToolBar.ImageList = Me.ACImageList
        Me.ACToolBar.Location = New System.Drawing.Point(0, 0)
        Me.ACToolBar.Name = "ACToolBar"
        Me.ACToolBar.ShowToolTips = True
        Me.ACToolBar.Size = New System.Drawing.Size(792, 28)
        Me.ACToolBar.TabIndex = 1
        '
        'cmdDirCompare
        '
        Me.cmdDirCompare.ImageIndex = 0
        Me.cmdDirCompare.ToolTipText = "New Directory Compare"
        '
        'cmdFileCompare
        '
        Me.cmdFileCompare.ImageIndex = 1
        Me.cmdFileCompare.ToolTipText = "New File Compare"
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'cmdCompare
        '
        Me.cmdCompare.Enabled = False
        Me.cmdCompare.ImageIndex = 2
        Me.cmdCompare.ToolTipText = "Compare"
        '
        'ToolBarButton2
        '
        Me.ToolBarButton2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'cmdNormalized
        '
        Me.cmdNormalized.Enabled = False
        Me.cmdNormalized.ImageIndex = 5
        Me.cmdNormalized.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.cmdNormalized.ToolTipText = "Normalized Compare"
        '
        'cmdNonNormalized
        '
        Me.cmdNonNormalized.Enabled = False
        Me.cmdNonNormalized.ImageIndex = 6
        Me.cmdNonNormalized.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.cmdNonNormalized.ToolTipText = "Non-normalized Compare"
        '
        'ToolBarButton3
        '
        Me.ToolBarButton3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'cmdCombinedView
        '
        Me.cmdCombinedView.Enabled = False
        Me.cmdCombinedView.ImageIndex = 7
        Me.cmdCombinedView.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.cmdCombinedView.ToolTipText = "Combined Display"
        '
        'cmdSxSView
        '
        Me.cmdSxSView.Enabled = False
        Me.cmdSxSView.ImageIndex = 8
        Me.cmdSxSView.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.cmdSxSView.ToolTipText = "Side by Side Display"
        '
        'ToolBarButton4
        '
        Me.ToolBarButton4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'cmdColMinMax
        '
        Me.cmdColMinMax.Enabled = False
        Me.cmdColMinMax.ImageIndex = 15
        Me.cmdColMinMax.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.cmdColMinMax.ToolTipText = "Standard Numeric Differences"
        '
        'cmdMaxCellRange
        '
        Me.cmdMaxCellRange.Enabled = False
        Me.cmdMaxCellRange.ImageIndex = 14
        Me.cmdMaxCellRange.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.cmdMaxCellRange.ToolTipText = "Amplified Numeric Differences"
        '
        'MyStatusBar
        '
        Me.MyStatusBar.Location = New System.Drawing.Point(0, 488)
        Me.MyStatusBar.Name = "MyStatusBar"
        Me.MyStatusBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusPicture, Me.StatusMessage})
        Me.MyStatusBar.ShowPanels = True
        Me.MyStatusBar.Size = New System.Drawing.Size(792, 22)
        Me.MyStatusBar.TabIndex = 2
        Me.MyStatusBar.Text = "StatusBar1"
        '
        'StatusPicture
        '
        Me.StatusPicture.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.StatusPicture.Width = 22
        '
        'StatusMessage
        '
        Me.StatusMessage.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusMessage.Width = 754
        '
        'cmdCloseTab
        '
        Me.cmdCloseTab.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCloseTab.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCloseTab.Location = New System.Drawing.Point(776, 16)
        Me.cmdCloseTab.Name = "cmdCloseTab"
        Me.cmdCloseTab.Size = New System.Drawing.Size(16, 16)
        Me.cmdCloseTab.TabIndex = 60
        Me.cmdCloseTab.TabStop = False
        Me.cmdCloseTab.Text = "X"
        Me.cmdCloseTab.Visible = False
        '
        'picCaution
        '
        Me.picCaution.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picCaution.Image = CType(resources.GetObject("picCaution.Image"), System.Drawing.Image)
        Me.picCaution.Location = New System.Drawing.Point(4, 492)
        Me.picCaution.Name = "picCaution"
        Me.picCaution.Size = New System.Drawing.Size(16, 16)
        Me.picCaution.TabIndex = 61
        Me.picCaution.TabStop = False
        '
        'mnuImageProvider
        '
        Me.mnuImageProvider.ImageList = Me.ACImageList
        '
        'lblReadError
        '
        Me.lblReadError.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblReadError.BackColor = System.Drawing.Color.White
        Me.lblReadError.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblReadError.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReadError.ForeColor = System.Drawing.Color.Red
        Me.lblReadError.Location = New System.Drawing.Point(60, 120)
        Me.lblReadError.Name = "lblReadError"
        Me.lblReadError.Size = New System.Drawing.Size(672, 92)
        Me.lblReadError.TabIndex = 62
        Me.lblReadError.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblReadError.Visible = False
        '
        'cboColorScheme
        '
        Me.cboColorScheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColorScheme.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboColorScheme.Location = New System.Drawing.Point(244, 4)
        Me.cboColorScheme.Name = "cboColorScheme"
        Me.cboColorScheme.Size = New System.Drawing.Size(224, 21)
        Me.cboColorScheme.Sorted = True
        Me.cboColorScheme.TabIndex = 63
        Me.ToolTip1.SetToolTip(Me.cboColorScheme, "Select Color Scheme")
        '
        'ACMainForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(792, 510)
        Me.Controls.Add(Me.cboColorScheme)
        Me.Controls.Add(Me.lblReadError)
        Me.Controls.Add(Me.picCaution)
        Me.Controls.Add(Me.cmdCloseTab)
        Me.Controls.Add(Me.MyStatusBar)
        Me.Controls.Add(Me.ACToolBar)
        Me.Controls.Add(Me.ACTabMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuImageProvider.SetForceMenuOwnerDrawEvents(Me, False)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.ACMainMenu
        Me.Name = "ACMainForm"
        Me.Text = "Contoso SimCompare"
        CType(Me.StatusPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusMessage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents ACMainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents ACImageList As System.Windows.Forms.ImageList
    Friend WithEvents ACToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents cmdDirCompare As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdFileCompare As System.Windows.Forms.ToolBarButton
    Friend WithEvents MyStatusBar As System.Windows.Forms.StatusBar
    Friend WithEvents StatusMessage As System.Windows.Forms.StatusBarPanel
    Friend WithEvents cmdCloseTab As System.Windows.Forms.Button
    Friend WithEvents StatusPicture As System.Windows.Forms.StatusBarPanel
    Friend WithEvents picCaution As System.Windows.Forms.PictureBox
    Friend WithEvents ACTabMain As System.Windows.Forms.TabControl
    Friend WithEvents cmdCompare As System.Windows.Forms.ToolBarButton
    Friend WithEvents ACTabContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDirCompare As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileCompare As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuView As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCombinedView As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSideBySideView As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSingleHeader As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDualHeader As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBrowseWeb As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAPCompareHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCloseTab2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeFileType As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileSchemaEditor As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImageProvider As Dalrinor.ZalvaNexAP.UI.MenuImageProvider
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOverview As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdNormalized As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdCombinedView As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdNonNormalized As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdSxSView As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenLeft As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenRight As System.Windows.Forms.MenuItem
    Friend WithEvents lblReadError As System.Windows.Forms.Label
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNumThresholds As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdColMinMax As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdMaxCellRange As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuLegend As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cboColorScheme As System.Windows.Forms.ComboBox
    Friend WithEvents mnuColorSchemeEditor As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewColorScheme As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenColorScheme As System.Windows.Forms.MenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuClose As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCloseCompare As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCloseColorScheme As System.Windows.Forms.MenuItem
End Class
