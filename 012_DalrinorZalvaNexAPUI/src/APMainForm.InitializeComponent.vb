Option Strict Off
Option Explicit On 

Imports Dalrinor.UI
Imports Dalrinor.Utilities.PMServer
Imports Dalrinor.Utilities.FileSystem

Imports Dalrinor.Utilities.Licensing
Imports Dalrinor.ZalvaNexAP.Utilities

Imports System.Windows.Forms
Imports System.ComponentModel

Partial Public Class APMainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New Global.System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(APMainForm))
        Me.MainToolBar = New System.Windows.Forms.ToolBar
        Me.cmdNewProject = New System.Windows.Forms.ToolBarButton
        Me.cmdOpenProject = New System.Windows.Forms.ToolBarButton
        Me.cmdSaveProject = New System.Windows.Forms.ToolBarButton
        Me.cmdSaveAllProjects = New System.Windows.Forms.ToolBarButton
        Me.Separator1 = New System.Windows.Forms.ToolBarButton
        Me.cmdNewModel = New System.Windows.Forms.ToolBarButton
        Me.cmdOpenModel = New System.Windows.Forms.ToolBarButton
        Me.Separator2 = New System.Windows.Forms.ToolBarButton
        Me.cmdEditModel = New System.Windows.Forms.ToolBarButton
        Me.cmdImportModel = New System.Windows.Forms.ToolBarButton
        Me.Separator3 = New System.Windows.Forms.ToolBarButton
        Me.btnCreateAMModel = New System.Windows.Forms.ToolBarButton
        Me.btnOpenAMModel = New System.Windows.Forms.ToolBarButton
        Me.Separator4 = New System.Windows.Forms.ToolBarButton
        Me.btnEditAMModel = New System.Windows.Forms.ToolBarButton
        Me.btnImportAMModel = New System.Windows.Forms.ToolBarButton
        Me.Separator5 = New System.Windows.Forms.ToolBarButton
        Me.cmdRunModel = New System.Windows.Forms.ToolBarButton
        Me.MainImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.TreeRightClick = New System.Windows.Forms.ContextMenu
        Me.mnuTreeNewProj = New System.Windows.Forms.MenuItem
        Me.mnuTreeOpenProj = New System.Windows.Forms.MenuItem
        Me.mnuTree_Bar1 = New System.Windows.Forms.MenuItem
        Me.mnuTreeExpand = New System.Windows.Forms.MenuItem
        Me.mnuTreeCollapse = New System.Windows.Forms.MenuItem
        Me.MainMenu = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuNew = New System.Windows.Forms.MenuItem
        Me.mnuNewProject = New System.Windows.Forms.MenuItem
        Me.mnuNewFolder = New System.Windows.Forms.MenuItem
        Me.mnuNewModel = New System.Windows.Forms.MenuItem
        Me.mnuNewAMModel = New System.Windows.Forms.MenuItem
        Me.mnuOpen = New System.Windows.Forms.MenuItem
        Me.mnuOpenProject = New System.Windows.Forms.MenuItem
        Me.mnuOpenModel = New System.Windows.Forms.MenuItem
        Me.mnuOpenAMModel = New System.Windows.Forms.MenuItem
        Me.mnuClose = New System.Windows.Forms.MenuItem
        Me.mnuFile_Bar1 = New System.Windows.Forms.MenuItem
        Me.mnuSave = New System.Windows.Forms.MenuItem
        Me.mnuSaveAs = New System.Windows.Forms.MenuItem
        Me.mnuSaveAll = New System.Windows.Forms.MenuItem
        Me.mnuFile_Bar2 = New System.Windows.Forms.MenuItem
        Me.mnuRUS = New System.Windows.Forms.MenuItem
        Me.mnuAuthorize = New System.Windows.Forms.MenuItem
        Me.mnuFile_Bar4 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuModel = New System.Windows.Forms.MenuItem
        Me.mnuModelRun = New System.Windows.Forms.MenuItem
        Me.mnuModelAutoStat = New System.Windows.Forms.MenuItem
        Me.mnuModel_Bar1 = New System.Windows.Forms.MenuItem
        Me.mnuModelEdit = New System.Windows.Forms.MenuItem
        Me.mnuAMModelEdit = New System.Windows.Forms.MenuItem
        Me.mnuModelQuickEdit = New System.Windows.Forms.MenuItem
        Me.mnuModelImport = New System.Windows.Forms.MenuItem
        Me.mnuAMModelImport = New System.Windows.Forms.MenuItem
        Me.mnuModelSelImport = New System.Windows.Forms.MenuItem
        Me.mnuModel_Bar2 = New System.Windows.Forms.MenuItem
        Me.mnuModelNewModel = New System.Windows.Forms.MenuItem
        Me.mnuModelOpenModel = New System.Windows.Forms.MenuItem
        Me.mnuModel_Bar3 = New System.Windows.Forms.MenuItem
        Me.mnuModelNewAMModel = New System.Windows.Forms.MenuItem
        Me.mnuModelOpenAMModel = New System.Windows.Forms.MenuItem
        Me.mnuModelSep1 = New System.Windows.Forms.MenuItem
        Me.mnuModelRemove = New System.Windows.Forms.MenuItem
        Me.mnuGraphs = New System.Windows.Forms.MenuItem
        Me.mnuGraphViewer = New System.Windows.Forms.MenuItem
        Me.mnuGraphEditor = New System.Windows.Forms.MenuItem
        Me.mnuGraphsModel = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuAPControls = New System.Windows.Forms.MenuItem
        Me.mnuAMControls = New System.Windows.Forms.MenuItem
        Me.mnuTools = New System.Windows.Forms.MenuItem
        Me.mnuToolsAutoStat = New System.Windows.Forms.MenuItem
        Me.mnuWizard = New System.Windows.Forms.MenuItem
        Me.mnuUpgradeProj = New System.Windows.Forms.MenuItem
        Me.mnuAPCompare = New System.Windows.Forms.MenuItem
        Me.mnuSimGanttViewer = New System.Windows.Forms.MenuItem
        Me.mnuTool_Bar1 = New System.Windows.Forms.MenuItem
        Me.mnuModelSearch = New System.Windows.Forms.MenuItem
        Me.mnuAutoModVersionSearch = New System.Windows.Forms.MenuItem
        Me.mnuTool_Bar2 = New System.Windows.Forms.MenuItem
        Me.mnuToolsOptions = New System.Windows.Forms.MenuItem
        Me.mnuUtilities = New System.Windows.Forms.MenuItem
        Me.mnuACE = New System.Windows.Forms.MenuItem
        Me.mnuAMEdit = New System.Windows.Forms.MenuItem
        Me.mnuASIConfig = New System.Windows.Forms.MenuItem
        Me.mnuPathEdit = New System.Windows.Forms.MenuItem
        Me.mnuAutoView = New System.Windows.Forms.MenuItem
        Me.mnuGraphicsTool = New System.Windows.Forms.MenuItem
        Me.mnuGraphEdit = New System.Windows.Forms.MenuItem
        Me.mnuDTrace = New System.Windows.Forms.MenuItem
        Me.mnuModelZip = New System.Windows.Forms.MenuItem
        Me.mnuOPC = New System.Windows.Forms.MenuItem
        Me.mnuProcServ = New System.Windows.Forms.MenuItem
        Me.mnuTxt2HTML = New System.Windows.Forms.MenuItem
        Me.mnuWindow = New System.Windows.Forms.MenuItem
        Me.mnuUseSingleWindow = New System.Windows.Forms.MenuItem
        Me.mnuCloseInactiveModelWindows = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuBrowseWeb = New System.Windows.Forms.MenuItem
        Me.mnuBrowseAutoMod = New System.Windows.Forms.MenuItem
        Me.mnuHelp_Bar1 = New System.Windows.Forms.MenuItem
        Me.mnuRelNotes = New System.Windows.Forms.MenuItem
        Me.mnuAPHelp = New System.Windows.Forms.MenuItem
        Me.mnuFrameworkHelp = New System.Windows.Forms.MenuItem
        Me.mnuHelp_Bar2 = New System.Windows.Forms.MenuItem
        Me.mnuAMHelp = New System.Windows.Forms.MenuItem
        Me.mnuAMDoc = New System.Windows.Forms.MenuItem
        Me.mnuAMSep = New System.Windows.Forms.MenuItem
        Me.mnuAboutAP = New System.Windows.Forms.MenuItem
        Me.MainTreeView = New System.Windows.Forms.TreeView
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ModelRightClick = New System.Windows.Forms.ContextMenu
        Me.mnuRCModelRun = New System.Windows.Forms.MenuItem
        Me.mnuRCModelAutoStat = New System.Windows.Forms.MenuItem
        Me.mnuRCAPCompare = New System.Windows.Forms.MenuItem
        Me.mnuRCLeft = New System.Windows.Forms.MenuItem
        Me.mnuRCRight = New System.Windows.Forms.MenuItem
        Me.mnuRCModel_Bar1 = New System.Windows.Forms.MenuItem
        Me.mnuRCModelEdit = New System.Windows.Forms.MenuItem
        Me.mnuRCAMEdit = New System.Windows.Forms.MenuItem
        Me.mnuRCAMImport = New System.Windows.Forms.MenuItem
        Me.mnuRCModelImport = New System.Windows.Forms.MenuItem
        Me.mnuRCModel_Bar2 = New System.Windows.Forms.MenuItem
        Me.mnuRCModelRename = New System.Windows.Forms.MenuItem
        Me.mnuRCModelRemove = New System.Windows.Forms.MenuItem
        Me.mnuRCModel_Bar3 = New System.Windows.Forms.MenuItem
        Me.mnuRCModelProperties = New System.Windows.Forms.MenuItem
        Me.FolderRightClick = New System.Windows.Forms.ContextMenu
        Me.mnuFoldNewModel = New System.Windows.Forms.MenuItem
        Me.mnuFoldExistModel = New System.Windows.Forms.MenuItem
        Me.mnuFldSep1 = New System.Windows.Forms.MenuItem
        Me.mnuFldNewAMModel = New System.Windows.Forms.MenuItem
        Me.mnuFldOpenAMModel = New System.Windows.Forms.MenuItem
        Me.mnuFold_Bar1 = New System.Windows.Forms.MenuItem
        Me.mnuFoldAddFolder = New System.Windows.Forms.MenuItem
        Me.mnuFoldRename = New System.Windows.Forms.MenuItem
        Me.mnuFoldDelete = New System.Windows.Forms.MenuItem
        Me.ProjectRightClick = New System.Windows.Forms.ContextMenu
        Me.mnuProjAddNewModel = New System.Windows.Forms.MenuItem
        Me.mnuProjAddExistModel = New System.Windows.Forms.MenuItem
        Me.mnuProgSep1 = New System.Windows.Forms.MenuItem
        Me.mnuProjNewAMModel = New System.Windows.Forms.MenuItem
        Me.mnuProjOpenAMModel = New System.Windows.Forms.MenuItem
        Me.mnuProj_Bar1 = New System.Windows.Forms.MenuItem
        Me.mnuProjAddFolder = New System.Windows.Forms.MenuItem
        Me.mnuProjRename = New System.Windows.Forms.MenuItem
        Me.mnuProjClose = New System.Windows.Forms.MenuItem
        Me.mainProgressBar = New System.Windows.Forms.ProgressBar
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.mainStatusBar = New System.Windows.Forms.StatusBar
        Me.mnuImageProvider = New Dalrinor.ZalvaNexAP.UI.MenuImageProvider(Me.components)
        Me.MainMenuListProvider = New Dalrinor.ZalvaNexAP.UI.MenuListProvider(Me.components)
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainToolBar
        '
        Me.MainToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.MainToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.cmdNewProject, Me.cmdOpenProject, Me.cmdSaveProject, Me.cmdSaveAllProjects, Me.Separator1, Me.cmdNewModel, Me.cmdOpenModel, Me.Separator2, Me.cmdEditModel, Me.cmdImportModel, Me.Separator3, Me.btnCreateAMModel, Me.btnOpenAMModel, Me.Separator4, Me.btnEditAMModel, Me.btnImportAMModel, Me.Separator5, Me.cmdRunModel})
        Me.MainToolBar.ButtonSize = New System.Drawing.Size(23, 22)
        Me.MainToolBar.DropDownArrows = True
        Me.MainToolBar.ImageList = Me.MainImageList
        Me.MainToolBar.Location = New System.Drawing.Point(0, 0)
        Me.MainToolBar.Name = "MainToolBar"
        Me.MainToolBar.ShowToolTips = True
        Me.MainToolBar.Size = New System.Drawing.Size(872, 28)
        Me.MainToolBar.TabIndex = 0
        '
        'cmdNewProject
        '
        Me.cmdNewProject.ImageIndex = 1
        Me.cmdNewProject.Name = "cmdNewProject"
        Me.cmdNewProject.Tag = "NewProject"
        Me.cmdNewProject.ToolTipText = "Create a New Project"
        '
        'cmdOpenProject
        '
        Me.cmdOpenProject.ImageIndex = 2
        Me.cmdOpenProject.Name = "cmdOpenProject"
        Me.cmdOpenProject.Tag = "OpenProject"
        Me.cmdOpenProject.ToolTipText = "Open Existing Project"
        '
        'cmdSaveProject
        '
        Me.cmdSaveProject.ImageIndex = 15
        Me.cmdSaveProject.Name = "cmdSaveProject"
        Me.cmdSaveProject.Tag = "SaveProject"
        Me.cmdSaveProject.ToolTipText = "Save the Active Project"
        '
        'cmdSaveAllProjects
        '
        Me.cmdSaveAllProjects.ImageIndex = 16
        Me.cmdSaveAllProjects.Name = "cmdSaveAllProjects"
        Me.cmdSaveAllProjects.Tag = "SaveAllProjects"
        Me.cmdSaveAllProjects.ToolTipText = "Save all Projects"
        '
        'Separator1
        '
        Me.Separator1.Name = "Separator1"
        Me.Separator1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'cmdNewModel
        '
        Me.cmdNewModel.ImageIndex = 4
        Me.cmdNewModel.Name = "cmdNewModel"
        Me.cmdNewModel.Tag = "NewModel"
        Me.cmdNewModel.ToolTipText = "Create a New ZalvaNex AP Model"
        '
        'cmdOpenModel
        '
        Me.cmdOpenModel.ImageIndex = 5
        Me.cmdOpenModel.Name = "cmdOpenModel"
        Me.cmdOpenModel.Tag = "OpenModel"
        Me.cmdOpenModel.ToolTipText = "Open an Existing ZalvaNex AP Model"
        '
        'Separator2
        '
        Me.Separator2.Name = "Separator2"
        Me.Separator2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'cmdEditModel
        '
        Me.cmdEditModel.Enabled = False
        Me.cmdEditModel.ImageIndex = 8
        Me.cmdEditModel.Name = "cmdEditModel"
        Me.cmdEditModel.Tag = "EditModel"
        Me.cmdEditModel.ToolTipText = "Edit Selected ZalvaNex AP Model"
        '
        'cmdImportModel
        '
        Me.cmdImportModel.Enabled = False
        Me.cmdImportModel.ImageIndex = 9
        Me.cmdImportModel.Name = "cmdImportModel"
        Me.cmdImportModel.Tag = "ImportModel"
        Me.cmdImportModel.ToolTipText = "Import Selected ZalvaNex AP Model"
        '
        'Separator3
        '
        Me.Separator3.Name = "Separator3"
        Me.Separator3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'btnCreateAMModel
        '
        Me.btnCreateAMModel.ImageIndex = 30
        Me.btnCreateAMModel.Name = "btnCreateAMModel"
        Me.btnCreateAMModel.ToolTipText = "Create a New AutoMod Model"
        '
        'btnOpenAMModel
        '
        Me.btnOpenAMModel.ImageIndex = 31
        Me.btnOpenAMModel.Name = "btnOpenAMModel"
        Me.btnOpenAMModel.ToolTipText = "Open an Existing AutoMod Model"
        '
        'Separator4
        '
        Me.Separator4.Name = "Separator4"
        Me.Separator4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'btnEditAMModel
        '
        Me.btnEditAMModel.Enabled = False
        Me.btnEditAMModel.ImageIndex = 28
        Me.btnEditAMModel.Name = "btnEditAMModel"
        Me.btnEditAMModel.ToolTipText = "Edit Selected AutoMod Model"
        '
        'btnImportAMModel
        '
        Me.btnImportAMModel.Enabled = False
        Me.btnImportAMModel.ImageIndex = 29
        Me.btnImportAMModel.Name = "btnImportAMModel"
        Me.btnImportAMModel.ToolTipText = "Import Selected AutoMod Model"
        '
        'Separator5
        '
        Me.Separator5.Name = "Separator5"
        Me.Separator5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'cmdRunModel
        '
        Me.cmdRunModel.Enabled = False
        Me.cmdRunModel.ImageIndex = 12
        Me.cmdRunModel.Name = "cmdRunModel"
        Me.cmdRunModel.Tag = "RunModel"
        Me.cmdRunModel.ToolTipText = "Run Selected Model"
        '
        'MainImageList
        '
        Me.MainImageList.ImageStream = CType(resources.GetObject("MainImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.MainImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.MainImageList.Images.SetKeyName(0, "")
        Me.MainImageList.Images.SetKeyName(1, "")
        Me.MainImageList.Images.SetKeyName(2, "")
        Me.MainImageList.Images.SetKeyName(3, "")
        Me.MainImageList.Images.SetKeyName(4, "")
        Me.MainImageList.Images.SetKeyName(5, "")
        Me.MainImageList.Images.SetKeyName(6, "")
        Me.MainImageList.Images.SetKeyName(7, "")
        Me.MainImageList.Images.SetKeyName(8, "")
        Me.MainImageList.Images.SetKeyName(9, "")
        Me.MainImageList.Images.SetKeyName(10, "")
        Me.MainImageList.Images.SetKeyName(11, "")
        Me.MainImageList.Images.SetKeyName(12, "")
        Me.MainImageList.Images.SetKeyName(13, "")
        Me.MainImageList.Images.SetKeyName(14, "")
        Me.MainImageList.Images.SetKeyName(15, "")
        Me.MainImageList.Images.SetKeyName(16, "")
        Me.MainImageList.Images.SetKeyName(17, "")
        Me.MainImageList.Images.SetKeyName(18, "")
        Me.MainImageList.Images.SetKeyName(19, "")
        Me.MainImageList.Images.SetKeyName(20, "")
        Me.MainImageList.Images.SetKeyName(21, "")
        Me.MainImageList.Images.SetKeyName(22, "")
        Me.MainImageList.Images.SetKeyName(23, "")
        Me.MainImageList.Images.SetKeyName(24, "")
        Me.MainImageList.Images.SetKeyName(25, "")
        Me.MainImageList.Images.SetKeyName(26, "")
        Me.MainImageList.Images.SetKeyName(27, "")
        Me.MainImageList.Images.SetKeyName(28, "")
        Me.MainImageList.Images.SetKeyName(29, "")
        Me.MainImageList.Images.SetKeyName(30, "")
        Me.MainImageList.Images.SetKeyName(31, "")
        Me.MainImageList.Images.SetKeyName(32, "")
        Me.MainImageList.Images.SetKeyName(33, "")
        Me.MainImageList.Images.SetKeyName(34, "")
        Me.MainImageList.Images.SetKeyName(35, "")
        Me.MainImageList.Images.SetKeyName(36, "")
        Me.MainImageList.Images.SetKeyName(37, "am2.ico")
        Me.MainImageList.Images.SetKeyName(38, "")
        Me.MainImageList.Images.SetKeyName(39, "")
        Me.MainImageList.Images.SetKeyName(40, "")
        Me.MainImageList.Images.SetKeyName(41, "")
        Me.MainImageList.Images.SetKeyName(42, "")
        Me.MainImageList.Images.SetKeyName(43, "")
        Me.MainImageList.Images.SetKeyName(44, "")
        Me.MainImageList.Images.SetKeyName(45, "")
        Me.MainImageList.Images.SetKeyName(46, "")
        Me.MainImageList.Images.SetKeyName(47, "Belt-conveyer.ico")
        '
        'TreeRightClick
        '
        Me.TreeRightClick.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTreeNewProj, Me.mnuTreeOpenProj, Me.mnuTree_Bar1, Me.mnuTreeExpand, Me.mnuTreeCollapse})
        '
        'mnuTreeNewProj
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuTreeNewProj, 1)
        Me.mnuTreeNewProj.Index = 0
        Me.MainMenuListProvider.SetMdiList(Me.mnuTreeNewProj, False)
        Me.mnuTreeNewProj.OwnerDraw = True
        Me.mnuTreeNewProj.Text = "New Project"
        '
        'mnuTreeOpenProj
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuTreeOpenProj, 2)
        Me.mnuTreeOpenProj.Index = 1
        Me.MainMenuListProvider.SetMdiList(Me.mnuTreeOpenProj, False)
        Me.mnuTreeOpenProj.OwnerDraw = True
        Me.mnuTreeOpenProj.Text = "Open Project"
        '
        'mnuTree_Bar1
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuTree_Bar1, -1)
        Me.mnuTree_Bar1.Index = 2
        Me.MainMenuListProvider.SetMdiList(Me.mnuTree_Bar1, False)
        Me.mnuTree_Bar1.OwnerDraw = True
        Me.mnuTree_Bar1.Text = "-"
        '
        'mnuTreeExpand
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuTreeExpand, -1)
        Me.mnuTreeExpand.Index = 3
        Me.MainMenuListProvider.SetMdiList(Me.mnuTreeExpand, False)
        Me.mnuTreeExpand.OwnerDraw = True
        Me.mnuTreeExpand.Text = "Expand All"
        '
        'mnuTreeCollapse
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuTreeCollapse, -1)
        Me.mnuTreeCollapse.Index = 4
        Me.MainMenuListProvider.SetMdiList(Me.mnuTreeCollapse, False)
        Me.mnuTreeCollapse.OwnerDraw = True
        Me.mnuTreeCollapse.Text = "Collapse All"
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuModel, Me.mnuGraphs, Me.MenuItem1, Me.mnuTools, Me.mnuUtilities, Me.mnuWindow, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuFile, -1)
        Me.mnuFile.Index = 0
        Me.MainMenuListProvider.SetMdiList(Me.mnuFile, False)
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNew, Me.mnuOpen, Me.mnuClose, Me.mnuFile_Bar1, Me.mnuSave, Me.mnuSaveAs, Me.mnuSaveAll, Me.mnuFile_Bar2, Me.mnuRUS, Me.mnuAuthorize, Me.mnuFile_Bar4, Me.mnuExit})
        Me.mnuFile.OwnerDraw = True
        Me.mnuFile.Text = "&File"
        '
        'mnuNew
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuNew, -1)
        Me.mnuNew.Index = 0
        Me.MainMenuListProvider.SetMdiList(Me.mnuNew, False)
        Me.mnuNew.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNewProject, Me.mnuNewFolder, Me.mnuNewModel, Me.mnuNewAMModel})
        Me.mnuNew.OwnerDraw = True
        Me.mnuNew.Text = "&New"
        '
        'mnuNewProject
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuNewProject, 1)
        Me.mnuNewProject.Index = 0
        Me.MainMenuListProvider.SetMdiList(Me.mnuNewProject, False)
        Me.mnuNewProject.OwnerDraw = True
        Me.mnuNewProject.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftN
        Me.mnuNewProject.Text = "&Project"
        '
        'mnuNewFolder
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuNewFolder, 23)
        Me.mnuNewFolder.Index = 1
        Me.MainMenuListProvider.SetMdiList(Me.mnuNewFolder, False)
        Me.mnuNewFolder.OwnerDraw = True
        Me.mnuNewFolder.Text = "&Folder"
        '
        'mnuNewModel
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuNewModel, 4)
        Me.mnuNewModel.Index = 2
        Me.MainMenuListProvider.SetMdiList(Me.mnuNewModel, False)
        Me.mnuNewModel.OwnerDraw = True
        Me.mnuNewModel.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.mnuNewModel.Text = "&ZalvaNex AP Model"
        '
        'mnuNewAMModel
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuNewAMModel, 30)
        Me.mnuNewAMModel.Index = 3
        Me.MainMenuListProvider.SetMdiList(Me.mnuNewAMModel, False)
        Me.mnuNewAMModel.OwnerDraw = True
        Me.mnuNewAMModel.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftM
        Me.mnuNewAMModel.Text = "Auto&Mod Model"
        '
        'mnuOpen
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuOpen, -1)
        Me.mnuOpen.Index = 1
        Me.MainMenuListProvider.SetMdiList(Me.mnuOpen, False)
        Me.mnuOpen.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOpenProject, Me.mnuOpenModel, Me.mnuOpenAMModel})
        Me.mnuOpen.OwnerDraw = True
        Me.mnuOpen.Text = "&Open"
        '
        'mnuOpenProject
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuOpenProject, 2)
        Me.mnuOpenProject.Index = 0
        Me.MainMenuListProvider.SetMdiList(Me.mnuOpenProject, False)
        Me.mnuOpenProject.OwnerDraw = True
        Me.mnuOpenProject.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftO
        Me.mnuOpenProject.Text = "&Project"
        '
        'mnuOpenModel
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuOpenModel, 5)
        Me.mnuOpenModel.Index = 1
        Me.MainMenuListProvider.SetMdiList(Me.mnuOpenModel, False)
        Me.mnuOpenModel.OwnerDraw = True
        Me.mnuOpenModel.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuOpenModel.Text = "&ZalvaNex AP Model"
        '
        'mnuOpenAMModel
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuOpenAMModel, 31)
        Me.mnuOpenAMModel.Index = 2
        Me.MainMenuListProvider.SetMdiList(Me.mnuOpenAMModel, False)
        Me.mnuOpenAMModel.OwnerDraw = True
        Me.mnuOpenAMModel.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        Me.mnuOpenAMModel.Text = "Auto&Mod Model"
        '
        'mnuClose
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuClose, -1)
        Me.mnuClose.Index = 2
        Me.MainMenuListProvider.SetMdiList(Me.mnuClose, False)
        Me.mnuClose.OwnerDraw = True
        Me.mnuClose.Text = "&Close Project"
        '
        'mnuFile_Bar1
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuFile_Bar1, -1)
        Me.mnuFile_Bar1.Index = 3
        Me.MainMenuListProvider.SetMdiList(Me.mnuFile_Bar1, False)
        Me.mnuFile_Bar1.OwnerDraw = True
        Me.mnuFile_Bar1.Text = "-"
        '
        'mnuSave
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuSave, 15)
        Me.mnuSave.Index = 4
        Me.MainMenuListProvider.SetMdiList(Me.mnuSave, False)
        Me.mnuSave.OwnerDraw = True
        Me.mnuSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnuSave.Text = "&Save"
        '
        'mnuSaveAs
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuSaveAs, -1)
        Me.mnuSaveAs.Index = 5
        Me.MainMenuListProvider.SetMdiList(Me.mnuSaveAs, False)
        Me.mnuSaveAs.OwnerDraw = True
        Me.mnuSaveAs.Text = "Save &As"
        '
        'mnuSaveAll
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuSaveAll, 16)
        Me.mnuSaveAll.Index = 6
        Me.MainMenuListProvider.SetMdiList(Me.mnuSaveAll, False)
        Me.mnuSaveAll.OwnerDraw = True
        Me.mnuSaveAll.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftS
        Me.mnuSaveAll.Text = "Save A&ll"
        '
        'mnuFile_Bar2
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuFile_Bar2, -1)
        Me.mnuFile_Bar2.Index = 7
        Me.MainMenuListProvider.SetMdiList(Me.mnuFile_Bar2, False)
        Me.mnuFile_Bar2.OwnerDraw = True
        Me.mnuFile_Bar2.Text = "-"
        '
        'mnuRUS
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuRUS, -1)
        Me.mnuRUS.Index = 8
        Me.MainMenuListProvider.SetMdiList(Me.mnuRUS, False)
        Me.mnuRUS.OwnerDraw = True
        Me.mnuRUS.Text = "Software &Key Setup"
        '
        'mnuAuthorize
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuAuthorize, -1)
        Me.mnuAuthorize.Index = 9
        Me.MainMenuListProvider.SetMdiList(Me.mnuAuthorize, False)
        Me.mnuAuthorize.OwnerDraw = True
        Me.mnuAuthorize.Text = "A&uthorize ZalvaNex AP"
        '
        'mnuFile_Bar4
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuFile_Bar4, -1)
        Me.mnuFile_Bar4.Index = 10
        Me.MainMenuListProvider.SetMdiList(Me.mnuFile_Bar4, False)
        Me.mnuFile_Bar4.OwnerDraw = True
        Me.mnuFile_Bar4.Text = "-"
        '
        'mnuExit
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuExit, -1)
        Me.mnuExit.Index = 11
        Me.MainMenuListProvider.SetMdiList(Me.mnuExit, False)
        Me.mnuExit.OwnerDraw = True
        Me.mnuExit.Shortcut = System.Windows.Forms.Shortcut.CtrlQ
        Me.mnuExit.Text = "E&xit"
        '
        'mnuModel
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuModel, -1)
        Me.mnuModel.Index = 1
        Me.MainMenuListProvider.SetMdiList(Me.mnuModel, False)
        Me.mnuModel.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuModelRun, Me.mnuModelAutoStat, Me.mnuModel_Bar1, Me.mnuModelEdit, Me.mnuAMModelEdit, Me.mnuModelQuickEdit, Me.mnuModelImport, Me.mnuAMModelImport, Me.mnuModelSelImport, Me.mnuModel_Bar2, Me.mnuModelNewModel, Me.mnuModelOpenModel, Me.mnuModel_Bar3, Me.mnuModelNewAMModel, Me.mnuModelOpenAMModel, Me.mnuModelSep1, Me.mnuModelRemove})
        Me.mnuModel.OwnerDraw = True
        Me.mnuModel.Text = "&Model"
        '
        'mnuModelRun
        '
        Me.mnuModelRun.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuModelRun, 12)
        Me.mnuModelRun.Index = 0
        Me.MainMenuListProvider.SetMdiList(Me.mnuModelRun, False)
        Me.mnuModelRun.OwnerDraw = True
        Me.mnuModelRun.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.mnuModelRun.Text = "&Run"
        '
        'mnuModelAutoStat
        '
        Me.mnuModelAutoStat.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuModelAutoStat, 14)
        Me.mnuModelAutoStat.Index = 1
        Me.MainMenuListProvider.SetMdiList(Me.mnuModelAutoStat, False)
        Me.mnuModelAutoStat.OwnerDraw = True
        Me.mnuModelAutoStat.Text = "&AutoStat"
        '
        'mnuModel_Bar1
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuModel_Bar1, -1)
        Me.mnuModel_Bar1.Index = 2
        Me.MainMenuListProvider.SetMdiList(Me.mnuModel_Bar1, False)
        Me.mnuModel_Bar1.OwnerDraw = True
        Me.mnuModel_Bar1.Text = "-"
        '
        'mnuModelEdit
        '
        Me.mnuModelEdit.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuModelEdit, 8)
        Me.mnuModelEdit.Index = 3
        Me.MainMenuListProvider.SetMdiList(Me.mnuModelEdit, False)
        Me.mnuModelEdit.OwnerDraw = True
        Me.mnuModelEdit.Shortcut = System.Windows.Forms.Shortcut.CtrlE
        Me.mnuModelEdit.Text = "&Edit"
        '
        'mnuAMModelEdit
        '
        Me.mnuAMModelEdit.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuAMModelEdit, 28)
        Me.mnuAMModelEdit.Index = 4
        Me.MainMenuListProvider.SetMdiList(Me.mnuAMModelEdit, False)
        Me.mnuAMModelEdit.OwnerDraw = True
        Me.mnuAMModelEdit.Text = "&Edit"
        '
        'mnuModelQuickEdit
        '
        Me.mnuModelQuickEdit.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuModelQuickEdit, -1)
        Me.mnuModelQuickEdit.Index = 5
        Me.MainMenuListProvider.SetMdiList(Me.mnuModelQuickEdit, False)
        Me.mnuModelQuickEdit.OwnerDraw = True
        Me.mnuModelQuickEdit.Text = "&Quick Edit"
        '
        'mnuModelImport
        '
        Me.mnuModelImport.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuModelImport, 9)
        Me.mnuModelImport.Index = 6
        Me.MainMenuListProvider.SetMdiList(Me.mnuModelImport, False)
        Me.mnuModelImport.OwnerDraw = True
        Me.mnuModelImport.Shortcut = System.Windows.Forms.Shortcut.CtrlI
        Me.mnuModelImport.Text = "&Import"
        '
        'mnuAMModelImport
        '
        Me.mnuAMModelImport.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuAMModelImport, 29)
        Me.mnuAMModelImport.Index = 7
        Me.MainMenuListProvider.SetMdiList(Me.mnuAMModelImport, False)
        Me.mnuAMModelImport.OwnerDraw = True
        Me.mnuAMModelImport.Text = "&Import"
        '
        'mnuModelSelImport
        '
        Me.mnuModelSelImport.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuModelSelImport, -1)
        Me.mnuModelSelImport.Index = 8
        Me.MainMenuListProvider.SetMdiList(Me.mnuModelSelImport, False)
        Me.mnuModelSelImport.OwnerDraw = True
        Me.mnuModelSelImport.Text = "&Selective Import"
        '
        'mnuModel_Bar2
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuModel_Bar2, -1)
        Me.mnuModel_Bar2.Index = 9
        Me.MainMenuListProvider.SetMdiList(Me.mnuModel_Bar2, False)
        Me.mnuModel_Bar2.OwnerDraw = True
        Me.mnuModel_Bar2.Text = "-"
        '
        'mnuModelNewModel
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuModelNewModel, 4)
        Me.mnuModelNewModel.Index = 10
        Me.MainMenuListProvider.SetMdiList(Me.mnuModelNewModel, False)
        Me.mnuModelNewModel.OwnerDraw = True
        Me.mnuModelNewModel.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.mnuModelNewModel.Text = "&New ZalvaNex AP Model"
        '
        'mnuModelOpenModel
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuModelOpenModel, 5)
        Me.mnuModelOpenModel.Index = 11
        Me.MainMenuListProvider.SetMdiList(Me.mnuModelOpenModel, False)
        Me.mnuModelOpenModel.OwnerDraw = True
        Me.mnuModelOpenModel.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuModelOpenModel.Text = "&Open ZalvaNex AP Model"
        '
        'mnuModel_Bar3
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuModel_Bar3, -1)
        Me.mnuModel_Bar3.Index = 12
        Me.MainMenuListProvider.SetMdiList(Me.mnuModel_Bar3, False)
        Me.mnuModel_Bar3.OwnerDraw = True
        Me.mnuModel_Bar3.Text = "-"
        '
        'mnuModelNewAMModel
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuModelNewAMModel, 30)
        Me.mnuModelNewAMModel.Index = 13
        Me.MainMenuListProvider.SetMdiList(Me.mnuModelNewAMModel, False)
        Me.mnuModelNewAMModel.OwnerDraw = True
        Me.mnuModelNewAMModel.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftM
        Me.mnuModelNewAMModel.Text = "Ne&w AutoMod Model"
        '
        'mnuModelOpenAMModel
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuModelOpenAMModel, 31)
        Me.mnuModelOpenAMModel.Index = 14
        Me.MainMenuListProvider.SetMdiList(Me.mnuModelOpenAMModel, False)
        Me.mnuModelOpenAMModel.OwnerDraw = True
        Me.mnuModelOpenAMModel.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        Me.mnuModelOpenAMModel.Text = "Open Au&toMod Model"
        '
        'mnuModelSep1
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuModelSep1, -1)
        Me.mnuModelSep1.Index = 15
        Me.MainMenuListProvider.SetMdiList(Me.mnuModelSep1, False)
        Me.mnuModelSep1.OwnerDraw = True
        Me.mnuModelSep1.Text = "-"
        '
        'mnuModelRemove
        '
        Me.mnuModelRemove.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuModelRemove, 13)
        Me.mnuModelRemove.Index = 16
        Me.MainMenuListProvider.SetMdiList(Me.mnuModelRemove, False)
        Me.mnuModelRemove.OwnerDraw = True
        Me.mnuModelRemove.Text = "Re&move"
        '
        'mnuGraphs
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuGraphs, -1)
        Me.mnuGraphs.Index = 2
        Me.MainMenuListProvider.SetMdiList(Me.mnuGraphs, False)
        Me.mnuGraphs.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuGraphViewer, Me.mnuGraphEditor, Me.mnuGraphsModel})
        Me.mnuGraphs.OwnerDraw = True
        Me.mnuGraphs.Text = "&Graphs"
        '
        'mnuGraphViewer
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuGraphViewer, 25)
        Me.mnuGraphViewer.Index = 0
        Me.MainMenuListProvider.SetMdiList(Me.mnuGraphViewer, False)
        Me.mnuGraphViewer.OwnerDraw = True
        Me.mnuGraphViewer.Text = "&Viewer"
        '
        'mnuGraphEditor
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuGraphEditor, -1)
        Me.mnuGraphEditor.Index = 1
        Me.MainMenuListProvider.SetMdiList(Me.mnuGraphEditor, False)
        Me.mnuGraphEditor.OwnerDraw = True
        Me.mnuGraphEditor.Text = "&Global Graphs"
        '
        'mnuGraphsModel
        '
        Me.mnuGraphsModel.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuGraphsModel, -1)
        Me.mnuGraphsModel.Index = 2
        Me.MainMenuListProvider.SetMdiList(Me.mnuGraphsModel, False)
        Me.mnuGraphsModel.OwnerDraw = True
        Me.mnuGraphsModel.Text = "&Model Graphs"
        '
        'MenuItem1
        '
        Me.mnuImageProvider.SetImageIndex(Me.MenuItem1, -1)
        Me.MenuItem1.Index = 3
        Me.MainMenuListProvider.SetMdiList(Me.MenuItem1, False)
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAPControls, Me.mnuAMControls})
        Me.MenuItem1.OwnerDraw = True
        Me.MenuItem1.Text = "&View"
        '
        'mnuAPControls
        '
        Me.mnuAPControls.Checked = True
        Me.mnuImageProvider.SetImageIndex(Me.mnuAPControls, -1)
        Me.mnuAPControls.Index = 0
        Me.MainMenuListProvider.SetMdiList(Me.mnuAPControls, False)
        Me.mnuAPControls.OwnerDraw = True
        Me.mnuAPControls.Text = "&ZalvaNex AP Controls"
        '
        'mnuAMControls
        '
        Me.mnuAMControls.Checked = True
        Me.mnuImageProvider.SetImageIndex(Me.mnuAMControls, -1)
        Me.mnuAMControls.Index = 1
        Me.MainMenuListProvider.SetMdiList(Me.mnuAMControls, False)
        Me.mnuAMControls.OwnerDraw = True
        Me.mnuAMControls.Text = "Auto&Mod Controls"
        '
        'mnuTools
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuTools, -1)
        Me.mnuTools.Index = 4
        Me.MainMenuListProvider.SetMdiList(Me.mnuTools, False)
        Me.mnuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuToolsAutoStat, Me.mnuWizard, Me.mnuUpgradeProj, Me.mnuAPCompare, Me.mnuSimGanttViewer, Me.mnuTool_Bar1, Me.mnuModelSearch, Me.mnuAutoModVersionSearch, Me.mnuTool_Bar2, Me.mnuToolsOptions})
        Me.mnuTools.OwnerDraw = True
        Me.mnuTools.Text = "&Tools"
        '
        'mnuToolsAutoStat
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuToolsAutoStat, 14)
        Me.mnuToolsAutoStat.Index = 0
        Me.MainMenuListProvider.SetMdiList(Me.mnuToolsAutoStat, False)
        Me.mnuToolsAutoStat.OwnerDraw = True
        Me.mnuToolsAutoStat.Text = "&AutoStat for ZalvaNex AP"
        '
        'mnuWizard
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuWizard, 26)
        Me.mnuWizard.Index = 1
        Me.MainMenuListProvider.SetMdiList(Me.mnuWizard, False)
        Me.mnuWizard.OwnerDraw = True
        Me.mnuWizard.Text = "AP &Extension Wizard"
        '
        'mnuUpgradeProj
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuUpgradeProj, 26)
        Me.mnuUpgradeProj.Index = 2
        Me.MainMenuListProvider.SetMdiList(Me.mnuUpgradeProj, False)
        Me.mnuUpgradeProj.OwnerDraw = True
        Me.mnuUpgradeProj.Text = "AP Extension &Upgrade Wizard"
        '
        'mnuAPCompare
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuAPCompare, 27)
        Me.mnuAPCompare.Index = 3
        Me.MainMenuListProvider.SetMdiList(Me.mnuAPCompare, False)
        Me.mnuAPCompare.OwnerDraw = True
        Me.mnuAPCompare.Text = "Sim&Compare"
        '
        'mnuSimGanttViewer
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuSimGanttViewer, 46)
        Me.mnuSimGanttViewer.Index = 4
        Me.MainMenuListProvider.SetMdiList(Me.mnuSimGanttViewer, False)
        Me.mnuSimGanttViewer.OwnerDraw = True
        Me.mnuSimGanttViewer.Text = "Sim&GanttViewer"
        '
        'mnuTool_Bar1
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuTool_Bar1, -1)
        Me.mnuTool_Bar1.Index = 5
        Me.MainMenuListProvider.SetMdiList(Me.mnuTool_Bar1, False)
        Me.mnuTool_Bar1.OwnerDraw = True
        Me.mnuTool_Bar1.Text = "-"
        '
        'mnuModelSearch
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuModelSearch, 44)
        Me.mnuModelSearch.Index = 6
        Me.MainMenuListProvider.SetMdiList(Me.mnuModelSearch, False)
        Me.mnuModelSearch.OwnerDraw = True
        Me.mnuModelSearch.Text = "&Find Model"
        '
        'mnuAutoModVersionSearch
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuAutoModVersionSearch, -1)
        Me.mnuAutoModVersionSearch.Index = 7
        Me.MainMenuListProvider.SetMdiList(Me.mnuAutoModVersionSearch, False)
        Me.mnuAutoModVersionSearch.OwnerDraw = True
        Me.mnuAutoModVersionSearch.Text = "&Manage AutoMod Installations"
        '
        'mnuTool_Bar2
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuTool_Bar2, -1)
        Me.mnuTool_Bar2.Index = 8
        Me.MainMenuListProvider.SetMdiList(Me.mnuTool_Bar2, False)
        Me.mnuTool_Bar2.OwnerDraw = True
        Me.mnuTool_Bar2.Text = "-"
        '
        'mnuToolsOptions
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuToolsOptions, -1)
        Me.mnuToolsOptions.Index = 9
        Me.MainMenuListProvider.SetMdiList(Me.mnuToolsOptions, False)
        Me.mnuToolsOptions.OwnerDraw = True
        Me.mnuToolsOptions.Text = "&Options..."
        '
        'mnuUtilities
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuUtilities, -1)
        Me.mnuUtilities.Index = 5
        Me.MainMenuListProvider.SetMdiList(Me.mnuUtilities, False)
        Me.mnuUtilities.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuACE, Me.mnuAMEdit, Me.mnuASIConfig, Me.mnuPathEdit, Me.mnuAutoView, Me.mnuGraphicsTool, Me.mnuGraphEdit, Me.mnuDTrace, Me.mnuModelZip, Me.mnuOPC, Me.mnuProcServ, Me.mnuTxt2HTML})
        Me.mnuUtilities.OwnerDraw = True
        Me.mnuUtilities.Text = "&Utilities"
        '
        'mnuACE
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuACE, 36)
        Me.mnuACE.Index = 0
        Me.MainMenuListProvider.SetMdiList(Me.mnuACE, False)
        Me.mnuACE.OwnerDraw = True
        Me.mnuACE.Text = "&ACE"
        '
        'mnuAMEdit
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuAMEdit, 37)
        Me.mnuAMEdit.Index = 1
        Me.MainMenuListProvider.SetMdiList(Me.mnuAMEdit, False)
        Me.mnuAMEdit.OwnerDraw = True
        Me.mnuAMEdit.Text = "AM&Edit"
        '
        'mnuASIConfig
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuASIConfig, 38)
        Me.mnuASIConfig.Index = 2
        Me.MainMenuListProvider.SetMdiList(Me.mnuASIConfig, False)
        Me.mnuASIConfig.OwnerDraw = True
        Me.mnuASIConfig.Text = "AutoMod &Configuration Editor"
        '
        'mnuPathEdit
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuPathEdit, 37)
        Me.mnuPathEdit.Index = 3
        Me.MainMenuListProvider.SetMdiList(Me.mnuPathEdit, False)
        Me.mnuPathEdit.OwnerDraw = True
        Me.mnuPathEdit.Text = "Auto&Mod Path Editor"
        '
        'mnuAutoView
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuAutoView, 45)
        Me.mnuAutoView.Index = 4
        Me.MainMenuListProvider.SetMdiList(Me.mnuAutoView, False)
        Me.mnuAutoView.OwnerDraw = True
        Me.mnuAutoView.Text = "Auto&View"
        '
        'mnuGraphicsTool
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuGraphicsTool, 37)
        Me.mnuGraphicsTool.Index = 5
        Me.MainMenuListProvider.SetMdiList(Me.mnuGraphicsTool, False)
        Me.mnuGraphicsTool.OwnerDraw = True
        Me.mnuGraphicsTool.Text = "&Graphics Configuration Tool"
        '
        'mnuGraphEdit
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuGraphEdit, 47)
        Me.mnuGraphEdit.Index = 6
        Me.MainMenuListProvider.SetMdiList(Me.mnuGraphEdit, False)
        Me.mnuGraphEdit.OwnerDraw = True
        Me.mnuGraphEdit.Text = "G&raphics Template Editor"
        '
        'mnuDTrace
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuDTrace, 39)
        Me.mnuDTrace.Index = 7
        Me.MainMenuListProvider.SetMdiList(Me.mnuDTrace, False)
        Me.mnuDTrace.OwnerDraw = True
        Me.mnuDTrace.Text = "Legacy &DTrace"
        '
        'mnuModelZip
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuModelZip, 40)
        Me.mnuModelZip.Index = 8
        Me.MainMenuListProvider.SetMdiList(Me.mnuModelZip, False)
        Me.mnuModelZip.OwnerDraw = True
        Me.mnuModelZip.Text = "Model &Zip"
        '
        'mnuOPC
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuOPC, 41)
        Me.mnuOPC.Index = 9
        Me.MainMenuListProvider.SetMdiList(Me.mnuOPC, False)
        Me.mnuOPC.OwnerDraw = True
        Me.mnuOPC.Text = "&OPC Utility"
        '
        'mnuProcServ
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuProcServ, 43)
        Me.mnuProcServ.Index = 10
        Me.MainMenuListProvider.SetMdiList(Me.mnuProcServ, False)
        Me.mnuProcServ.OwnerDraw = True
        Me.mnuProcServ.Text = "&Process Server"
        '
        'mnuTxt2HTML
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuTxt2HTML, 42)
        Me.mnuTxt2HTML.Index = 11
        Me.MainMenuListProvider.SetMdiList(Me.mnuTxt2HTML, False)
        Me.mnuTxt2HTML.OwnerDraw = True
        Me.mnuTxt2HTML.Text = "&Text to HTML"
        '
        'mnuWindow
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuWindow, -1)
        Me.mnuWindow.Index = 6
        Me.MainMenuListProvider.SetMdiList(Me.mnuWindow, True)
        Me.mnuWindow.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuUseSingleWindow, Me.mnuCloseInactiveModelWindows})
        Me.mnuWindow.OwnerDraw = True
        Me.mnuWindow.Text = "&Window"
        '
        'mnuUseSingleWindow
        '
        Me.mnuUseSingleWindow.Checked = True
        Me.mnuImageProvider.SetImageIndex(Me.mnuUseSingleWindow, -1)
        Me.mnuUseSingleWindow.Index = 0
        Me.MainMenuListProvider.SetMdiList(Me.mnuUseSingleWindow, False)
        Me.mnuUseSingleWindow.OwnerDraw = True
        Me.mnuUseSingleWindow.Text = "&Use Single Model Window"
        '
        'mnuCloseInactiveModelWindows
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuCloseInactiveModelWindows, -1)
        Me.mnuCloseInactiveModelWindows.Index = 1
        Me.MainMenuListProvider.SetMdiList(Me.mnuCloseInactiveModelWindows, False)
        Me.mnuCloseInactiveModelWindows.OwnerDraw = True
        Me.mnuCloseInactiveModelWindows.Text = "&Close Inactive Model Windows"
        '
        'mnuHelp
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuHelp, -1)
        Me.mnuHelp.Index = 7
        Me.MainMenuListProvider.SetMdiList(Me.mnuHelp, False)
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuBrowseWeb, Me.mnuBrowseAutoMod, Me.mnuHelp_Bar1, Me.mnuRelNotes, Me.mnuAPHelp, Me.mnuFrameworkHelp, Me.mnuHelp_Bar2, Me.mnuAMHelp, Me.mnuAMDoc, Me.mnuAMSep, Me.mnuAboutAP})
        Me.mnuHelp.OwnerDraw = True
        Me.mnuHelp.Text = "&Help"
        '
        'mnuBrowseWeb
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuBrowseWeb, 21)
        Me.mnuBrowseWeb.Index = 0
        Me.MainMenuListProvider.SetMdiList(Me.mnuBrowseWeb, False)
        Me.mnuBrowseWeb.OwnerDraw = True
        Me.mnuBrowseWeb.Text = "&Browse Fabrikam Web Site"
        '
        'mnuBrowseAutoMod
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuBrowseAutoMod, -1)
        Me.mnuBrowseAutoMod.Index = 1
        Me.MainMenuListProvider.SetMdiList(Me.mnuBrowseAutoMod, False)
        Me.mnuBrowseAutoMod.OwnerDraw = True
        Me.mnuBrowseAutoMod.Text = "Browse AutoMod &Web Site"
        '
        'mnuHelp_Bar1
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuHelp_Bar1, -1)
        Me.mnuHelp_Bar1.Index = 2
        Me.MainMenuListProvider.SetMdiList(Me.mnuHelp_Bar1, False)
        Me.mnuHelp_Bar1.OwnerDraw = True
        Me.mnuHelp_Bar1.Text = "-"
        '
        'mnuRelNotes
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuRelNotes, -1)
        Me.mnuRelNotes.Index = 3
        Me.MainMenuListProvider.SetMdiList(Me.mnuRelNotes, False)
        Me.mnuRelNotes.OwnerDraw = True
        Me.mnuRelNotes.Text = "ZalvaNex AP &Release Notes"
        '
        'mnuAPHelp
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuAPHelp, 18)
        Me.mnuAPHelp.Index = 4
        Me.MainMenuListProvider.SetMdiList(Me.mnuAPHelp, False)
        Me.mnuAPHelp.OwnerDraw = True
        Me.mnuAPHelp.Text = "ZalvaNex AP &Help"
        '
        'mnuFrameworkHelp
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuFrameworkHelp, 18)
        Me.mnuFrameworkHelp.Index = 5
        Me.MainMenuListProvider.SetMdiList(Me.mnuFrameworkHelp, False)
        Me.mnuFrameworkHelp.OwnerDraw = True
        Me.mnuFrameworkHelp.Text = "&Framework Help"
        '
        'mnuHelp_Bar2
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuHelp_Bar2, -1)
        Me.mnuHelp_Bar2.Index = 6
        Me.MainMenuListProvider.SetMdiList(Me.mnuHelp_Bar2, False)
        Me.mnuHelp_Bar2.OwnerDraw = True
        Me.mnuHelp_Bar2.Text = "-"
        '
        'mnuAMHelp
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuAMHelp, 18)
        Me.mnuAMHelp.Index = 7
        Me.MainMenuListProvider.SetMdiList(Me.mnuAMHelp, False)
        Me.mnuAMHelp.OwnerDraw = True
        Me.mnuAMHelp.Text = "Auto&Mod Help"
        '
        'mnuAMDoc
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuAMDoc, -1)
        Me.mnuAMDoc.Index = 8
        Me.MainMenuListProvider.SetMdiList(Me.mnuAMDoc, False)
        Me.mnuAMDoc.OwnerDraw = True
        Me.mnuAMDoc.Text = "AutoMod &Documentation"
        '
        'mnuAMSep
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuAMSep, -1)
        Me.mnuAMSep.Index = 9
        Me.MainMenuListProvider.SetMdiList(Me.mnuAMSep, False)
        Me.mnuAMSep.OwnerDraw = True
        Me.mnuAMSep.Text = "-"
        '
        'mnuAboutAP
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuAboutAP, -1)
        Me.mnuAboutAP.Index = 10
        Me.MainMenuListProvider.SetMdiList(Me.mnuAboutAP, False)
        Me.mnuAboutAP.OwnerDraw = True
        Me.mnuAboutAP.Text = "&About SimController..."
        '
        'MainTreeView
        '
        Me.MainTreeView.AllowDrop = True
        Me.MainTreeView.ContextMenu = Me.TreeRightClick
        Me.MainTreeView.Dock = System.Windows.Forms.DockStyle.Left
        Me.MainTreeView.HideSelection = False
        Me.MainTreeView.ImageIndex = 4
        Me.MainTreeView.ImageList = Me.MainImageList
        Me.MainTreeView.ImeMode = System.Windows.Forms.ImeMode.[NoControl]
        Me.MainTreeView.LabelEdit = True
        Me.MainTreeView.Location = New System.Drawing.Point(0, 28)
        Me.MainTreeView.Name = "MainTreeView"
        Me.MainTreeView.SelectedImageIndex = 3
        Me.MainTreeView.Size = New System.Drawing.Size(240, 482)
        Me.MainTreeView.TabIndex = 3
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(240, 28)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 482)
        Me.Splitter1.TabIndex = 5
        Me.Splitter1.TabStop = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "Project files (*.spj; *.apj)|*.spj; *apj|All files (*.*)|*.*"
        '
        'ModelRightClick
        '
        Me.ModelRightClick.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRCModelRun, Me.mnuRCModelAutoStat, Me.mnuRCAPCompare, Me.mnuRCModel_Bar1, Me.mnuRCModelEdit, Me.mnuRCAMEdit, Me.mnuRCAMImport, Me.mnuRCModelImport, Me.mnuRCModel_Bar2, Me.mnuRCModelRename, Me.mnuRCModelRemove, Me.mnuRCModel_Bar3, Me.mnuRCModelProperties})
        '
        'mnuRCModelRun
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuRCModelRun, 12)
        Me.mnuRCModelRun.Index = 0
        Me.MainMenuListProvider.SetMdiList(Me.mnuRCModelRun, False)
        Me.mnuRCModelRun.OwnerDraw = True
        Me.mnuRCModelRun.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.mnuRCModelRun.Text = "Run"
        '
        'mnuRCModelAutoStat
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuRCModelAutoStat, 14)
        Me.mnuRCModelAutoStat.Index = 1
        Me.MainMenuListProvider.SetMdiList(Me.mnuRCModelAutoStat, False)
        Me.mnuRCModelAutoStat.OwnerDraw = True
        Me.mnuRCModelAutoStat.Text = "AutoStat"
        '
        'mnuRCAPCompare
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuRCAPCompare, -1)
        Me.mnuRCAPCompare.Index = 2
        Me.MainMenuListProvider.SetMdiList(Me.mnuRCAPCompare, False)
        Me.mnuRCAPCompare.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRCLeft, Me.mnuRCRight})
        Me.mnuRCAPCompare.OwnerDraw = True
        Me.mnuRCAPCompare.Text = "Sim&Compare..."
        '
        'mnuRCLeft
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuRCLeft, -1)
        Me.mnuRCLeft.Index = 0
        Me.MainMenuListProvider.SetMdiList(Me.mnuRCLeft, False)
        Me.mnuRCLeft.OwnerDraw = True
        Me.mnuRCLeft.Text = "&Left"
        '
        'mnuRCRight
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuRCRight, -1)
        Me.mnuRCRight.Index = 1
        Me.MainMenuListProvider.SetMdiList(Me.mnuRCRight, False)
        Me.mnuRCRight.OwnerDraw = True
        Me.mnuRCRight.Text = "&Rignt"
        '
        'mnuRCModel_Bar1
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuRCModel_Bar1, -1)
        Me.mnuRCModel_Bar1.Index = 3
        Me.MainMenuListProvider.SetMdiList(Me.mnuRCModel_Bar1, False)
        Me.mnuRCModel_Bar1.OwnerDraw = True
        Me.mnuRCModel_Bar1.Text = "-"
        '
        'mnuRCModelEdit
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuRCModelEdit, 8)
        Me.mnuRCModelEdit.Index = 4
        Me.MainMenuListProvider.SetMdiList(Me.mnuRCModelEdit, False)
        Me.mnuRCModelEdit.OwnerDraw = True
        Me.mnuRCModelEdit.Shortcut = System.Windows.Forms.Shortcut.CtrlE
        Me.mnuRCModelEdit.Text = "Edit"
        '
        'mnuRCAMEdit
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuRCAMEdit, 28)
        Me.mnuRCAMEdit.Index = 5
        Me.MainMenuListProvider.SetMdiList(Me.mnuRCAMEdit, False)
        Me.mnuRCAMEdit.OwnerDraw = True
        Me.mnuRCAMEdit.Text = "Edit"
        '
        'mnuRCAMImport
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuRCAMImport, 29)
        Me.mnuRCAMImport.Index = 6
        Me.MainMenuListProvider.SetMdiList(Me.mnuRCAMImport, False)
        Me.mnuRCAMImport.OwnerDraw = True
        Me.mnuRCAMImport.Text = "Import"
        '
        'mnuRCModelImport
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuRCModelImport, 9)
        Me.mnuRCModelImport.Index = 7
        Me.MainMenuListProvider.SetMdiList(Me.mnuRCModelImport, False)
        Me.mnuRCModelImport.OwnerDraw = True
        Me.mnuRCModelImport.Shortcut = System.Windows.Forms.Shortcut.CtrlI
        Me.mnuRCModelImport.Text = "Import"
        '
        'mnuRCModel_Bar2
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuRCModel_Bar2, -1)
        Me.mnuRCModel_Bar2.Index = 8
        Me.MainMenuListProvider.SetMdiList(Me.mnuRCModel_Bar2, False)
        Me.mnuRCModel_Bar2.OwnerDraw = True
        Me.mnuRCModel_Bar2.Text = "-"
        '
        'mnuRCModelRename
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuRCModelRename, -1)
        Me.mnuRCModelRename.Index = 9
        Me.MainMenuListProvider.SetMdiList(Me.mnuRCModelRename, False)
        Me.mnuRCModelRename.OwnerDraw = True
        Me.mnuRCModelRename.Text = "Rename"
        '
        'mnuRCModelRemove
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuRCModelRemove, 13)
        Me.mnuRCModelRemove.Index = 10
        Me.MainMenuListProvider.SetMdiList(Me.mnuRCModelRemove, False)
        Me.mnuRCModelRemove.OwnerDraw = True
        Me.mnuRCModelRemove.Text = "Remove"
        '
        'mnuRCModel_Bar3
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuRCModel_Bar3, -1)
        Me.mnuRCModel_Bar3.Index = 11
        Me.MainMenuListProvider.SetMdiList(Me.mnuRCModel_Bar3, False)
        Me.mnuRCModel_Bar3.OwnerDraw = True
        Me.mnuRCModel_Bar3.Text = "-"
        '
        'mnuRCModelProperties
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuRCModelProperties, 22)
        Me.mnuRCModelProperties.Index = 12
        Me.MainMenuListProvider.SetMdiList(Me.mnuRCModelProperties, False)
        Me.mnuRCModelProperties.OwnerDraw = True
        Me.mnuRCModelProperties.Text = "Properties"
        '
        'FolderRightClick
        '
        Me.FolderRightClick.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFoldNewModel, Me.mnuFoldExistModel, Me.mnuFldSep1, Me.mnuFldNewAMModel, Me.mnuFldOpenAMModel, Me.mnuFold_Bar1, Me.mnuFoldAddFolder, Me.mnuFoldRename, Me.mnuFoldDelete})
        '
        'mnuFoldNewModel
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuFoldNewModel, 4)
        Me.mnuFoldNewModel.Index = 0
        Me.MainMenuListProvider.SetMdiList(Me.mnuFoldNewModel, False)
        Me.mnuFoldNewModel.OwnerDraw = True
        Me.mnuFoldNewModel.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.mnuFoldNewModel.Text = "New ZalvaNex AP Model"
        '
        'mnuFoldExistModel
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuFoldExistModel, 5)
        Me.mnuFoldExistModel.Index = 1
        Me.MainMenuListProvider.SetMdiList(Me.mnuFoldExistModel, False)
        Me.mnuFoldExistModel.OwnerDraw = True
        Me.mnuFoldExistModel.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuFoldExistModel.Text = "Open ZalvaNex AP  Model"
        '
        'mnuFldSep1
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuFldSep1, -1)
        Me.mnuFldSep1.Index = 2
        Me.MainMenuListProvider.SetMdiList(Me.mnuFldSep1, False)
        Me.mnuFldSep1.OwnerDraw = True
        Me.mnuFldSep1.Text = "-"
        '
        'mnuFldNewAMModel
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuFldNewAMModel, -1)
        Me.mnuFldNewAMModel.Index = 3
        Me.MainMenuListProvider.SetMdiList(Me.mnuFldNewAMModel, False)
        Me.mnuFldNewAMModel.OwnerDraw = True
        Me.mnuFldNewAMModel.Text = "New AutoMod Model"
        '
        'mnuFldOpenAMModel
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuFldOpenAMModel, -1)
        Me.mnuFldOpenAMModel.Index = 4
        Me.MainMenuListProvider.SetMdiList(Me.mnuFldOpenAMModel, False)
        Me.mnuFldOpenAMModel.OwnerDraw = True
        Me.mnuFldOpenAMModel.Text = "Open AutoMod Model"
        '
        'mnuFold_Bar1
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuFold_Bar1, -1)
        Me.mnuFold_Bar1.Index = 5
        Me.MainMenuListProvider.SetMdiList(Me.mnuFold_Bar1, False)
        Me.mnuFold_Bar1.OwnerDraw = True
        Me.mnuFold_Bar1.Text = "-"
        '
        'mnuFoldAddFolder
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuFoldAddFolder, 23)
        Me.mnuFoldAddFolder.Index = 6
        Me.MainMenuListProvider.SetMdiList(Me.mnuFoldAddFolder, False)
        Me.mnuFoldAddFolder.OwnerDraw = True
        Me.mnuFoldAddFolder.Text = "New Folder"
        '
        'mnuFoldRename
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuFoldRename, -1)
        Me.mnuFoldRename.Index = 7
        Me.MainMenuListProvider.SetMdiList(Me.mnuFoldRename, False)
        Me.mnuFoldRename.OwnerDraw = True
        Me.mnuFoldRename.Text = "Rename"
        '
        'mnuFoldDelete
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuFoldDelete, 13)
        Me.mnuFoldDelete.Index = 8
        Me.MainMenuListProvider.SetMdiList(Me.mnuFoldDelete, False)
        Me.mnuFoldDelete.OwnerDraw = True
        Me.mnuFoldDelete.Text = "Delete"
        '
        'ProjectRightClick
        '
        Me.ProjectRightClick.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuProjAddNewModel, Me.mnuProjAddExistModel, Me.mnuProgSep1, Me.mnuProjNewAMModel, Me.mnuProjOpenAMModel, Me.mnuProj_Bar1, Me.mnuProjAddFolder, Me.mnuProjRename, Me.mnuProjClose})
        '
        'mnuProjAddNewModel
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuProjAddNewModel, 4)
        Me.mnuProjAddNewModel.Index = 0
        Me.MainMenuListProvider.SetMdiList(Me.mnuProjAddNewModel, False)
        Me.mnuProjAddNewModel.OwnerDraw = True
        Me.mnuProjAddNewModel.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.mnuProjAddNewModel.Text = "New ZalvaNex AP Model"
        '
        'mnuProjAddExistModel
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuProjAddExistModel, 5)
        Me.mnuProjAddExistModel.Index = 1
        Me.MainMenuListProvider.SetMdiList(Me.mnuProjAddExistModel, False)
        Me.mnuProjAddExistModel.OwnerDraw = True
        Me.mnuProjAddExistModel.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuProjAddExistModel.Text = "Open ZalvaNex AP  Model"
        '
        'mnuProgSep1
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuProgSep1, -1)
        Me.mnuProgSep1.Index = 2
        Me.MainMenuListProvider.SetMdiList(Me.mnuProgSep1, False)
        Me.mnuProgSep1.OwnerDraw = True
        Me.mnuProgSep1.Text = "-"
        '
        'mnuProjNewAMModel
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuProjNewAMModel, -1)
        Me.mnuProjNewAMModel.Index = 3
        Me.MainMenuListProvider.SetMdiList(Me.mnuProjNewAMModel, False)
        Me.mnuProjNewAMModel.OwnerDraw = True
        Me.mnuProjNewAMModel.Text = "New AutoMod Model"
        '
        'mnuProjOpenAMModel
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuProjOpenAMModel, -1)
        Me.mnuProjOpenAMModel.Index = 4
        Me.MainMenuListProvider.SetMdiList(Me.mnuProjOpenAMModel, False)
        Me.mnuProjOpenAMModel.OwnerDraw = True
        Me.mnuProjOpenAMModel.Text = "Open AutoMod Model"
        '
        'mnuProj_Bar1
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuProj_Bar1, -1)
        Me.mnuProj_Bar1.Index = 5
        Me.MainMenuListProvider.SetMdiList(Me.mnuProj_Bar1, False)
        Me.mnuProj_Bar1.OwnerDraw = True
        Me.mnuProj_Bar1.Text = "-"
        '
        'mnuProjAddFolder
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuProjAddFolder, 23)
        Me.mnuProjAddFolder.Index = 6
        Me.MainMenuListProvider.SetMdiList(Me.mnuProjAddFolder, False)
        Me.mnuProjAddFolder.OwnerDraw = True
        Me.mnuProjAddFolder.Text = "New Folder"
        '
        'mnuProjRename
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuProjRename, -1)
        Me.mnuProjRename.Index = 7
        Me.MainMenuListProvider.SetMdiList(Me.mnuProjRename, False)
        Me.mnuProjRename.OwnerDraw = True
        Me.mnuProjRename.Text = "Rename"
        '
        'mnuProjClose
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuProjClose, -1)
        Me.mnuProjClose.Index = 8
        Me.MainMenuListProvider.SetMdiList(Me.mnuProjClose, False)
        Me.mnuProjClose.OwnerDraw = True
        Me.mnuProjClose.Text = "Close"
        '
        'mainProgressBar
        '
        Me.mainProgressBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.mainProgressBar.Location = New System.Drawing.Point(104, 515)
        Me.mainProgressBar.Name = "mainProgressBar"
        Me.mainProgressBar.Size = New System.Drawing.Size(300, 15)
        Me.mainProgressBar.TabIndex = 14
        Me.mainProgressBar.Visible = False
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.StatusBarPanel1.MinWidth = 100
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        '
        'mainStatusBar
        '
        Me.mainStatusBar.Location = New System.Drawing.Point(0, 510)
        Me.mainStatusBar.Name = "mainStatusBar"
        Me.mainStatusBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1})
        Me.mainStatusBar.ShowPanels = True
        Me.mainStatusBar.Size = New System.Drawing.Size(872, 22)
        Me.mainStatusBar.TabIndex = 12
        '
        'mnuImageProvider
        '
        Me.mnuImageProvider.ImageList = Me.MainImageList
        '
        'MainMenuListProvider
        '
        Me.MainMenuListProvider.MDIListForm = Me
        Me.MainMenuListProvider.UseDetailsInMdiChildDialog = False
        '
        'APMainForm
        '
        Me.AllowDrop = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(872, 532)
        Me.Controls.Add(Me.mainProgressBar)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.MainTreeView)
        Me.Controls.Add(Me.mainStatusBar)
        Me.Controls.Add(Me.MainToolBar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuImageProvider.SetForceMenuOwnerDrawEvents(Me, False)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Menu = Me.MainMenu
        Me.Name = "APMainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Fabrikam SimController"
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
