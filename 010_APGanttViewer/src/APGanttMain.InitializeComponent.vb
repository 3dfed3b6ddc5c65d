Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports Dalrinor.ZalvaNexAP.UI

''' <summary>
''' Form to create a gantt chart
''' </summary>
Partial Public Class APGanttMain
    Inherits System.Windows.Forms.Form

#Region "Designer Generated Code"

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(APGanttMain))
        Me.mnuGanttMain = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuOpen = New System.Windows.Forms.MenuItem
        Me.mnuOpenGantt = New System.Windows.Forms.MenuItem
        Me.mnuOpenColor = New System.Windows.Forms.MenuItem
        Me.mnuClose = New System.Windows.Forms.MenuItem
        Me.mnuCloseGantt = New System.Windows.Forms.MenuItem
        Me.mnuCloseColor = New System.Windows.Forms.MenuItem
        Me.mnuSep1 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.munEdit = New System.Windows.Forms.MenuItem
        Me.mnuEditColorScheme = New System.Windows.Forms.MenuItem
        Me.mnuEditHiLo = New System.Windows.Forms.MenuItem
        Me.mnuTools = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuCreateDefCS = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuTrimCS = New System.Windows.Forms.MenuItem
        Me.mnuTrimAllCS = New System.Windows.Forms.MenuItem
        Me.mnuSchedMgr = New System.Windows.Forms.MenuItem
        Me.mnuSaveGanttDetails = New System.Windows.Forms.MenuItem
        Me.mnuOptions = New System.Windows.Forms.MenuItem
        Me.mnuWindow = New System.Windows.Forms.MenuItem
        Me.mnuGV1 = New System.Windows.Forms.MenuItem
        Me.mnuGV2 = New System.Windows.Forms.MenuItem
        Me.mnuGV3 = New System.Windows.Forms.MenuItem
        Me.mnuGV4 = New System.Windows.Forms.MenuItem
        Me.mnuGV5 = New System.Windows.Forms.MenuItem
        Me.mnuGV6 = New System.Windows.Forms.MenuItem
        Me.mnuGV7 = New System.Windows.Forms.MenuItem
        Me.mnuGV8 = New System.Windows.Forms.MenuItem
        Me.mnuGV9 = New System.Windows.Forms.MenuItem
        Me.mnuWindows = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuAPGantt = New System.Windows.Forms.MenuItem
        Me.mnuSep2 = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.statusGanttMain = New System.Windows.Forms.StatusBar
        Me.SBPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboRuns = New System.Windows.Forms.ComboBox
        Me.grpEntities = New System.Windows.Forms.GroupBox
        Me.btnFindAll = New System.Windows.Forms.Button
        Me.tabGanttMain = New System.Windows.Forms.TabControl
        Me.tabMenu = New System.Windows.Forms.ContextMenu
        Me.tabMenuSort = New System.Windows.Forms.MenuItem
        Me.tabMenuDefOrder = New System.Windows.Forms.MenuItem
        Me.btnFindNext = New System.Windows.Forms.Button
        Me.txtFind = New System.Windows.Forms.TextBox
        Me.lstSelectedMenu = New System.Windows.Forms.ContextMenu
        Me.lstSelMnuSort = New System.Windows.Forms.MenuItem
        Me.lstSelMnuDelete = New System.Windows.Forms.MenuItem
        Me.grpSelections = New System.Windows.Forms.GroupBox
        Me.lblInvalidDates = New System.Windows.Forms.Label
        Me.grpGanttDates = New System.Windows.Forms.GroupBox
        Me.cmdResetEnd = New System.Windows.Forms.Button
        Me.cmdResetStart = New System.Windows.Forms.Button
        Me.dtpGanttEnd = New System.Windows.Forms.DateTimePicker
        Me.dtpGanttStart = New System.Windows.Forms.DateTimePicker
        Me.cmdDraw = New System.Windows.Forms.Button
        Me.lstSelected = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.cmdUp = New System.Windows.Forms.Button
        Me.cmdDown = New System.Windows.Forms.Button
        Me.imgGanttMain = New System.Windows.Forms.ImageList(Me.components)
        Me.tbGanttMain = New System.Windows.Forms.ToolBar
        Me.cmdOpen = New System.Windows.Forms.ToolBarButton
        Me.cmdOpenCS = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton
        Me.cmdColor = New System.Windows.Forms.ToolBarButton
        Me.cmdGrid = New System.Windows.Forms.ToolBarButton
        Me.cmdSize = New System.Windows.Forms.ToolBarButton
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.cmdAddAll = New System.Windows.Forms.Button
        Me.cmdRemoveAll = New System.Windows.Forms.Button
        Me.chkQuickSelect = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cboColorScheme = New System.Windows.Forms.ComboBox
        Me.cboMode = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnPrev = New System.Windows.Forms.Button
        Me.lblFileName = New System.Windows.Forms.Label
        Me.txtFileName = New System.Windows.Forms.TextBox
        Me.mnuImageProvider = New Dalrinor.ZalvaNexAP.UI.MenuImageProvider(Me.components)
        CType(Me.SBPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpEntities.SuspendLayout()
        Me.grpSelections.SuspendLayout()
        Me.grpGanttDates.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuGanttMain
        '
        Me.mnuGanttMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.munEdit, Me.mnuTools, Me.mnuWindow, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuFile, -1)
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOpen, Me.mnuClose, Me.mnuSep1, Me.mnuExit})
        Me.mnuFile.OwnerDraw = True
        Me.mnuFile.Text = "&File"
        '
        'mnuOpen
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuOpen, 0)
        Me.mnuOpen.Index = 0
        Me.mnuOpen.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOpenGantt, Me.mnuOpenColor})
        Me.mnuOpen.OwnerDraw = True
        Me.mnuOpen.Text = "&Open..."
        '
        'mnuOpenGantt
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuOpenGantt, 8)
        Me.mnuOpenGantt.Index = 0
        Me.mnuOpenGantt.OwnerDraw = True
        Me.mnuOpenGantt.Text = "&Gantt File"
        '
        'mnuOpenColor
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuOpenColor, 9)
        Me.mnuOpenColor.Index = 1
        Me.mnuOpenColor.OwnerDraw = True
        Me.mnuOpenColor.Text = "&Color Scheme"
        '
        'mnuClose
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuClose, -1)
        Me.mnuClose.Index = 1
        Me.mnuClose.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCloseGantt, Me.mnuCloseColor})
        Me.mnuClose.OwnerDraw = True
        Me.mnuClose.Text = "&Close..."
        '
        'mnuCloseGantt
        '
        Me.mnuCloseGantt.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuCloseGantt, -1)
        Me.mnuCloseGantt.Index = 0
        Me.mnuCloseGantt.OwnerDraw = True
        Me.mnuCloseGantt.Text = "&Gantt File"
        '
        'mnuCloseColor
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuCloseColor, -1)
        Me.mnuCloseColor.Index = 1
        Me.mnuCloseColor.OwnerDraw = True
        Me.mnuCloseColor.Text = "&Color Scheme"
        '
        'mnuSep1
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuSep1, -1)
        Me.mnuSep1.Index = 2
        Me.mnuSep1.OwnerDraw = True
        Me.mnuSep1.Text = "-"
        '
        'mnuExit
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuExit, -1)
        Me.mnuExit.Index = 3
        Me.mnuExit.OwnerDraw = True
        Me.mnuExit.Shortcut = System.Windows.Forms.Shortcut.CtrlQ
        Me.mnuExit.Text = "E&xit"
        '
        'munEdit
        '
        Me.mnuImageProvider.SetImageIndex(Me.munEdit, -1)
        Me.munEdit.Index = 1
        Me.munEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEditColorScheme, Me.mnuEditHiLo})
        Me.munEdit.OwnerDraw = True
        Me.munEdit.Text = "&Edit"
        '
        'mnuEditColorScheme
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuEditColorScheme, 4)
        Me.mnuEditColorScheme.Index = 0
        Me.mnuEditColorScheme.OwnerDraw = True
        Me.mnuEditColorScheme.Text = "&Color Scheme"
        '
        'mnuEditHiLo
        '
        Me.mnuEditHiLo.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuEditHiLo, 7)
        Me.mnuEditHiLo.Index = 1
        Me.mnuEditHiLo.OwnerDraw = True
        Me.mnuEditHiLo.Text = "&High Low Values"
        '
        'mnuTools
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuTools, -1)
        Me.mnuTools.Index = 2
        Me.mnuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.mnuSchedMgr, Me.mnuSaveGanttDetails, Me.mnuOptions})
        Me.mnuTools.OwnerDraw = True
        Me.mnuTools.Text = "&Tools"
        '
        'MenuItem1
        '
        Me.mnuImageProvider.SetImageIndex(Me.MenuItem1, -1)
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCreateDefCS, Me.MenuItem2, Me.mnuTrimCS, Me.mnuTrimAllCS})
        Me.MenuItem1.OwnerDraw = True
        Me.MenuItem1.Text = "&Color Schemes"
        '
        'mnuCreateDefCS
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuCreateDefCS, -1)
        Me.mnuCreateDefCS.Index = 0
        Me.mnuCreateDefCS.OwnerDraw = True
        Me.mnuCreateDefCS.Text = "&Create Default Color Schemes"
        '
        'MenuItem2
        '
        Me.mnuImageProvider.SetImageIndex(Me.MenuItem2, -1)
        Me.MenuItem2.Index = 1
        Me.MenuItem2.OwnerDraw = True
        Me.MenuItem2.Text = "-"
        '
        'mnuTrimCS
        '
        Me.mnuTrimCS.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuTrimCS, -1)
        Me.mnuTrimCS.Index = 2
        Me.mnuTrimCS.OwnerDraw = True
        Me.mnuTrimCS.Text = "&Remove Unused Items From Scheme"
        '
        'mnuTrimAllCS
        '
        Me.mnuTrimAllCS.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuTrimAllCS, -1)
        Me.mnuTrimAllCS.Index = 3
        Me.mnuTrimAllCS.OwnerDraw = True
        Me.mnuTrimAllCS.Text = "Remove Unused Items From &All Schemes"
        '
        'mnuSchedMgr
        '
        Me.mnuSchedMgr.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuSchedMgr, -1)
        Me.mnuSchedMgr.Index = 1
        Me.mnuSchedMgr.OwnerDraw = True
        Me.mnuSchedMgr.Text = "&Launch Schedule Manager"
        '
        'mnuSaveGanttDetails
        '
        Me.mnuSaveGanttDetails.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuSaveGanttDetails, -1)
        Me.mnuSaveGanttDetails.Index = 2
        Me.mnuSaveGanttDetails.OwnerDraw = True
        Me.mnuSaveGanttDetails.Text = "&Save Gantt Details"
        '
        'mnuOptions
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuOptions, -1)
        Me.mnuOptions.Index = 3
        Me.mnuOptions.OwnerDraw = True
        Me.mnuOptions.Text = "&Options..."
        '
        'mnuWindow
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuWindow, -1)
        Me.mnuWindow.Index = 3
        Me.mnuWindow.MdiList = True
        Me.mnuWindow.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuGV1, Me.mnuGV2, Me.mnuGV3, Me.mnuGV4, Me.mnuGV5, Me.mnuGV6, Me.mnuGV7, Me.mnuGV8, Me.mnuGV9, Me.mnuWindows})
        Me.mnuWindow.OwnerDraw = True
        Me.mnuWindow.Text = "&Window"
        '
        'mnuGV1
        '
        Me.mnuGV1.Checked = True
        Me.mnuImageProvider.SetImageIndex(Me.mnuGV1, -1)
        Me.mnuGV1.Index = 0
        Me.mnuGV1.OwnerDraw = True
        Me.mnuGV1.Text = "&1"
        Me.mnuGV1.Visible = False
        '
        'mnuGV2
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuGV2, -1)
        Me.mnuGV2.Index = 1
        Me.mnuGV2.OwnerDraw = True
        Me.mnuGV2.Text = "&2"
        Me.mnuGV2.Visible = False
        '
        'mnuGV3
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuGV3, -1)
        Me.mnuGV3.Index = 2
        Me.mnuGV3.OwnerDraw = True
        Me.mnuGV3.Text = "&3"
        Me.mnuGV3.Visible = False
        '
        'mnuGV4
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuGV4, -1)
        Me.mnuGV4.Index = 3
        Me.mnuGV4.OwnerDraw = True
        Me.mnuGV4.Text = "&4"
        Me.mnuGV4.Visible = False
        '
        'mnuGV5
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuGV5, -1)
        Me.mnuGV5.Index = 4
        Me.mnuGV5.OwnerDraw = True
        Me.mnuGV5.Text = "&5"
        Me.mnuGV5.Visible = False
        '
        'mnuGV6
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuGV6, -1)
        Me.mnuGV6.Index = 5
        Me.mnuGV6.OwnerDraw = True
        Me.mnuGV6.Text = "&6"
        Me.mnuGV6.Visible = False
        '
        'mnuGV7
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuGV7, -1)
        Me.mnuGV7.Index = 6
        Me.mnuGV7.OwnerDraw = True
        Me.mnuGV7.Text = "&7"
        Me.mnuGV7.Visible = False
        '
        'mnuGV8
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuGV8, -1)
        Me.mnuGV8.Index = 7
        Me.mnuGV8.OwnerDraw = True
        Me.mnuGV8.Text = "&8"
        Me.mnuGV8.Visible = False
        '
        'mnuGV9
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuGV9, -1)
        Me.mnuGV9.Index = 8
        Me.mnuGV9.OwnerDraw = True
        Me.mnuGV9.Text = "&9"
        Me.mnuGV9.Visible = False
        '
        'mnuWindows
        '
        Me.mnuWindows.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuWindows, -1)
        Me.mnuWindows.Index = 9
        Me.mnuWindows.OwnerDraw = True
        Me.mnuWindows.Text = "&Windows..."
        '
        'mnuHelp
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuHelp, -1)
        Me.mnuHelp.Index = 4
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAPGantt, Me.mnuSep2, Me.mnuAbout})
        Me.mnuHelp.OwnerDraw = True
        Me.mnuHelp.Text = "&Help"
        '
        'mnuAPGantt
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuAPGantt, -1)
        Me.mnuAPGantt.Index = 0
        Me.mnuAPGantt.OwnerDraw = True
        Me.mnuAPGantt.Shortcut = System.Windows.Forms.Shortcut.CtrlH
        Me.mnuAPGantt.Text = "Sim&GanttViewer"
        '
        'mnuSep2
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuSep2, -1)
        Me.mnuSep2.Index = 1
        Me.mnuSep2.OwnerDraw = True
        Me.mnuSep2.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuAbout, -1)
        Me.mnuAbout.Index = 2
        Me.mnuAbout.OwnerDraw = True
        Me.mnuAbout.Text = "&About SimGanttViewer"
        '
        'statusGanttMain
        '
        Me.statusGanttMain.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.statusGanttMain.Location = New System.Drawing.Point(0, 418)
        Me.statusGanttMain.Name = "statusGanttMain"
        Me.statusGanttMain.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.SBPanel1})
        Me.statusGanttMain.ShowPanels = True
        Me.statusGanttMain.Size = New System.Drawing.Size(584, 22)
        Me.statusGanttMain.TabIndex = 1
        '
        'SBPanel1
        '
        Me.SBPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.SBPanel1.Name = "SBPanel1"
        Me.SBPanel1.Width = 567
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Run:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cboRuns
        '
        Me.cboRuns.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboRuns.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRuns.Enabled = False
        Me.cboRuns.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRuns.Location = New System.Drawing.Point(8, 40)
        Me.cboRuns.Name = "cboRuns"
        Me.cboRuns.Size = New System.Drawing.Size(256, 21)
        Me.cboRuns.Sorted = True
        Me.cboRuns.TabIndex = 0
        '
        'grpEntities
        '
        Me.grpEntities.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpEntities.Controls.Add(Me.btnFindAll)
        Me.grpEntities.Controls.Add(Me.tabGanttMain)
        Me.grpEntities.Controls.Add(Me.btnFindNext)
        Me.grpEntities.Controls.Add(Me.txtFind)
        Me.grpEntities.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpEntities.Location = New System.Drawing.Point(8, 96)
        Me.grpEntities.Name = "grpEntities"
        Me.grpEntities.Size = New System.Drawing.Size(256, 319)
        Me.grpEntities.TabIndex = 3
        Me.grpEntities.TabStop = False
        Me.grpEntities.Text = "Defined Entities"
        '
        'btnFindAll
        '
        Me.btnFindAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFindAll.Enabled = False
        Me.btnFindAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFindAll.Location = New System.Drawing.Point(183, 287)
        Me.btnFindAll.Name = "btnFindAll"
        Me.btnFindAll.Size = New System.Drawing.Size(65, 23)
        Me.btnFindAll.TabIndex = 6
        Me.btnFindAll.Text = "Find All"
        '
        'tabGanttMain
        '
        Me.tabGanttMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabGanttMain.ContextMenu = Me.tabMenu
        Me.tabGanttMain.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabGanttMain.Location = New System.Drawing.Point(8, 17)
        Me.tabGanttMain.Name = "tabGanttMain"
        Me.tabGanttMain.SelectedIndex = 0
        Me.tabGanttMain.Size = New System.Drawing.Size(240, 262)
        Me.tabGanttMain.TabIndex = 4
        Me.tabGanttMain.TabStop = False
        '
        'tabMenu
        '
        Me.tabMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.tabMenuSort, Me.tabMenuDefOrder})
        '
        'tabMenuSort
        '
        Me.mnuImageProvider.SetImageIndex(Me.tabMenuSort, 10)
        Me.tabMenuSort.Index = 0
        Me.tabMenuSort.OwnerDraw = True
        Me.tabMenuSort.Text = "&Sort"
        '
        'tabMenuDefOrder
        '
        Me.mnuImageProvider.SetImageIndex(Me.tabMenuDefOrder, -1)
        Me.tabMenuDefOrder.Index = 1
        Me.tabMenuDefOrder.OwnerDraw = True
        Me.tabMenuDefOrder.Text = "&Defined Order"
        '
        'btnFindNext
        '
        Me.btnFindNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFindNext.Enabled = False
        Me.btnFindNext.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFindNext.Location = New System.Drawing.Point(112, 287)
        Me.btnFindNext.Name = "btnFindNext"
        Me.btnFindNext.Size = New System.Drawing.Size(65, 23)
        Me.btnFindNext.TabIndex = 5
        Me.btnFindNext.Text = "Find Next"
        '
        'txtFind
        '
        Me.txtFind.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFind.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFind.Location = New System.Drawing.Point(8, 287)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.ReadOnly = True
        Me.txtFind.Size = New System.Drawing.Size(98, 21)
        Me.txtFind.TabIndex = 4
        '
        'lstSelectedMenu
        '
        Me.lstSelectedMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.lstSelMnuSort, Me.lstSelMnuDelete})
        '
        'lstSelMnuSort
        '
        Me.mnuImageProvider.SetImageIndex(Me.lstSelMnuSort, 10)
        Me.lstSelMnuSort.Index = 0
        Me.lstSelMnuSort.OwnerDraw = True
        Me.lstSelMnuSort.Text = "&Sort"
        '
        'lstSelMnuDelete
        '
        Me.mnuImageProvider.SetImageIndex(Me.lstSelMnuDelete, 2)
        Me.lstSelMnuDelete.Index = 1
        Me.lstSelMnuDelete.OwnerDraw = True
        Me.lstSelMnuDelete.Text = "&Delete"
        '
        'grpSelections
        '
        Me.grpSelections.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpSelections.Controls.Add(Me.lblInvalidDates)
        Me.grpSelections.Controls.Add(Me.grpGanttDates)
        Me.grpSelections.Controls.Add(Me.cmdDraw)
        Me.grpSelections.Controls.Add(Me.lstSelected)
        Me.grpSelections.Controls.Add(Me.cmdUp)
        Me.grpSelections.Controls.Add(Me.cmdDown)
        Me.grpSelections.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpSelections.Location = New System.Drawing.Point(320, 96)
        Me.grpSelections.Name = "grpSelections"
        Me.grpSelections.Size = New System.Drawing.Size(256, 319)
        Me.grpSelections.TabIndex = 10
        Me.grpSelections.TabStop = False
        Me.grpSelections.Text = "Gantt Selections"
        '
        'lblInvalidDates
        '
        Me.lblInvalidDates.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInvalidDates.BackColor = System.Drawing.Color.White
        Me.lblInvalidDates.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblInvalidDates.ForeColor = System.Drawing.Color.Red
        Me.lblInvalidDates.Location = New System.Drawing.Point(8, 287)
        Me.lblInvalidDates.Name = "lblInvalidDates"
        Me.lblInvalidDates.Size = New System.Drawing.Size(152, 23)
        Me.lblInvalidDates.TabIndex = 15
        Me.lblInvalidDates.Text = "Invalid Gantt Dates"
        Me.lblInvalidDates.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblInvalidDates, "The gantt start date must be less than the gantt end date")
        Me.lblInvalidDates.Visible = False
        '
        'grpGanttDates
        '
        Me.grpGanttDates.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpGanttDates.Controls.Add(Me.cmdResetEnd)
        Me.grpGanttDates.Controls.Add(Me.cmdResetStart)
        Me.grpGanttDates.Controls.Add(Me.dtpGanttEnd)
        Me.grpGanttDates.Controls.Add(Me.dtpGanttStart)
        Me.grpGanttDates.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpGanttDates.Location = New System.Drawing.Point(8, 207)
        Me.grpGanttDates.Name = "grpGanttDates"
        Me.grpGanttDates.Size = New System.Drawing.Size(240, 72)
        Me.grpGanttDates.TabIndex = 11
        Me.grpGanttDates.TabStop = False
        Me.grpGanttDates.Text = "Selected Dates"
        '
        'cmdResetEnd
        '
        Me.cmdResetEnd.Enabled = False
        Me.cmdResetEnd.Location = New System.Drawing.Point(8, 40)
        Me.cmdResetEnd.Name = "cmdResetEnd"
        Me.cmdResetEnd.Size = New System.Drawing.Size(50, 21)
        Me.cmdResetEnd.TabIndex = 15
        Me.cmdResetEnd.Text = "End"
        Me.ToolTip1.SetToolTip(Me.cmdResetEnd, "Reset end to simulation end")
        '
        'cmdResetStart
        '
        Me.cmdResetStart.Enabled = False
        Me.cmdResetStart.Location = New System.Drawing.Point(8, 16)
        Me.cmdResetStart.Name = "cmdResetStart"
        Me.cmdResetStart.Size = New System.Drawing.Size(50, 21)
        Me.cmdResetStart.TabIndex = 14
        Me.cmdResetStart.Text = "Start"
        Me.ToolTip1.SetToolTip(Me.cmdResetStart, "Reset start to simulation start")
        '
        'dtpGanttEnd
        '
        Me.dtpGanttEnd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpGanttEnd.CustomFormat = "MM/dd/yyyy hh:mm:ss tt"
        Me.dtpGanttEnd.Enabled = False
        Me.dtpGanttEnd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpGanttEnd.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpGanttEnd.Location = New System.Drawing.Point(64, 41)
        Me.dtpGanttEnd.Name = "dtpGanttEnd"
        Me.dtpGanttEnd.Size = New System.Drawing.Size(168, 21)
        Me.dtpGanttEnd.TabIndex = 13
        '
        'dtpGanttStart
        '
        Me.dtpGanttStart.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpGanttStart.CustomFormat = "MM/dd/yyyy hh:mm:ss tt"
        Me.dtpGanttStart.Enabled = False
        Me.dtpGanttStart.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpGanttStart.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpGanttStart.Location = New System.Drawing.Point(64, 16)
        Me.dtpGanttStart.Name = "dtpGanttStart"
        Me.dtpGanttStart.Size = New System.Drawing.Size(168, 21)
        Me.dtpGanttStart.TabIndex = 12
        '
        'cmdDraw
        '
        Me.cmdDraw.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDraw.Enabled = False
        Me.cmdDraw.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDraw.Location = New System.Drawing.Point(168, 287)
        Me.cmdDraw.Name = "cmdDraw"
        Me.cmdDraw.Size = New System.Drawing.Size(75, 23)
        Me.cmdDraw.TabIndex = 14
        Me.cmdDraw.Text = "&Draw"
        '
        'lstSelected
        '
        Me.lstSelected.AllowDrop = True
        Me.lstSelected.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstSelected.AutoArrange = False
        Me.lstSelected.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstSelected.ContextMenu = Me.lstSelectedMenu
        Me.lstSelected.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSelected.FullRowSelect = True
        Me.lstSelected.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstSelected.HideSelection = False
        Me.lstSelected.LabelWrap = False
        Me.lstSelected.Location = New System.Drawing.Point(8, 17)
        Me.lstSelected.Name = "lstSelected"
        Me.lstSelected.Size = New System.Drawing.Size(216, 182)
        Me.lstSelected.TabIndex = 0
        Me.lstSelected.TabStop = False
        Me.lstSelected.UseCompatibleStateImageBehavior = False
        Me.lstSelected.View = System.Windows.Forms.View.Details
        '
        'cmdUp
        '
        Me.cmdUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUp.Enabled = False
        Me.cmdUp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUp.Image = CType(resources.GetObject("cmdUp.Image"), System.Drawing.Image)
        Me.cmdUp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdUp.Location = New System.Drawing.Point(232, 17)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.Size = New System.Drawing.Size(18, 16)
        Me.cmdUp.TabIndex = 11
        Me.cmdUp.TabStop = False
        '
        'cmdDown
        '
        Me.cmdDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDown.Enabled = False
        Me.cmdDown.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDown.Image = CType(resources.GetObject("cmdDown.Image"), System.Drawing.Image)
        Me.cmdDown.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdDown.Location = New System.Drawing.Point(232, 33)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.Size = New System.Drawing.Size(18, 16)
        Me.cmdDown.TabIndex = 12
        Me.cmdDown.TabStop = False
        '
        'imgGanttMain
        '
        Me.imgGanttMain.ImageStream = CType(resources.GetObject("imgGanttMain.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgGanttMain.TransparentColor = System.Drawing.Color.Transparent
        Me.imgGanttMain.Images.SetKeyName(0, "")
        Me.imgGanttMain.Images.SetKeyName(1, "")
        Me.imgGanttMain.Images.SetKeyName(2, "")
        Me.imgGanttMain.Images.SetKeyName(3, "")
        Me.imgGanttMain.Images.SetKeyName(4, "")
        Me.imgGanttMain.Images.SetKeyName(5, "")
        Me.imgGanttMain.Images.SetKeyName(6, "")
        Me.imgGanttMain.Images.SetKeyName(7, "")
        Me.imgGanttMain.Images.SetKeyName(8, "")
        Me.imgGanttMain.Images.SetKeyName(9, "")
        Me.imgGanttMain.Images.SetKeyName(10, "")
        '
        'tbGanttMain
        '
        Me.tbGanttMain.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tbGanttMain.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.cmdOpen, Me.cmdOpenCS, Me.ToolBarButton1, Me.cmdColor, Me.cmdGrid, Me.cmdSize})
        Me.tbGanttMain.ButtonSize = New System.Drawing.Size(23, 22)
        Me.tbGanttMain.DropDownArrows = True
        Me.tbGanttMain.ImageList = Me.imgGanttMain
        Me.tbGanttMain.Location = New System.Drawing.Point(0, 0)
        Me.tbGanttMain.Name = "tbGanttMain"
        Me.tbGanttMain.ShowToolTips = True
        Me.tbGanttMain.Size = New System.Drawing.Size(584, 28)
        Me.tbGanttMain.TabIndex = 6
        '
        'cmdOpen
        '
        Me.cmdOpen.ImageIndex = 8
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Tag = "cmdOpen"
        Me.cmdOpen.ToolTipText = "Open a Gantt File"
        '
        'cmdOpenCS
        '
        Me.cmdOpenCS.ImageIndex = 9
        Me.cmdOpenCS.Name = "cmdOpenCS"
        Me.cmdOpenCS.Tag = "cmdOpenCS"
        Me.cmdOpenCS.ToolTipText = "Open a Color Scheme"
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.Name = "ToolBarButton1"
        Me.ToolBarButton1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'cmdColor
        '
        Me.cmdColor.ImageIndex = 4
        Me.cmdColor.Name = "cmdColor"
        Me.cmdColor.Tag = "cmdColor"
        Me.cmdColor.ToolTipText = "Open Color Scheme Editor"
        '
        'cmdGrid
        '
        Me.cmdGrid.ImageIndex = 5
        Me.cmdGrid.Name = "cmdGrid"
        Me.cmdGrid.Tag = "cmdGrid"
        Me.cmdGrid.ToolTipText = "View Grid Options"
        '
        'cmdSize
        '
        Me.cmdSize.ImageIndex = 6
        Me.cmdSize.Name = "cmdSize"
        Me.cmdSize.Tag = "cmdSize"
        Me.cmdSize.ToolTipText = "View Size Options"
        '
        'cmdAdd
        '
        Me.cmdAdd.Enabled = False
        Me.cmdAdd.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdd.Location = New System.Drawing.Point(272, 162)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(40, 23)
        Me.cmdAdd.TabIndex = 6
        Me.cmdAdd.Text = ">"
        '
        'cmdRemove
        '
        Me.cmdRemove.Enabled = False
        Me.cmdRemove.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemove.Location = New System.Drawing.Point(272, 188)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(40, 23)
        Me.cmdRemove.TabIndex = 7
        Me.cmdRemove.Text = "<"
        '
        'cmdAddAll
        '
        Me.cmdAddAll.Enabled = False
        Me.cmdAddAll.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddAll.Location = New System.Drawing.Point(272, 224)
        Me.cmdAddAll.Name = "cmdAddAll"
        Me.cmdAddAll.Size = New System.Drawing.Size(40, 23)
        Me.cmdAddAll.TabIndex = 8
        Me.cmdAddAll.Text = ">>"
        '
        'cmdRemoveAll
        '
        Me.cmdRemoveAll.Enabled = False
        Me.cmdRemoveAll.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemoveAll.Location = New System.Drawing.Point(272, 250)
        Me.cmdRemoveAll.Name = "cmdRemoveAll"
        Me.cmdRemoveAll.Size = New System.Drawing.Size(40, 23)
        Me.cmdRemoveAll.TabIndex = 9
        Me.cmdRemoveAll.Text = "<<"
        '
        'chkQuickSelect
        '
        Me.chkQuickSelect.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkQuickSelect.Checked = True
        Me.chkQuickSelect.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkQuickSelect.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkQuickSelect.Location = New System.Drawing.Point(268, 112)
        Me.chkQuickSelect.Name = "chkQuickSelect"
        Me.chkQuickSelect.Size = New System.Drawing.Size(48, 48)
        Me.chkQuickSelect.TabIndex = 11
        Me.chkQuickSelect.TabStop = False
        Me.chkQuickSelect.Text = "Quick Select"
        Me.chkQuickSelect.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip1.SetToolTip(Me.chkQuickSelect, "Entity Selections are immediately added to Gantt Selections.")
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(272, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 16)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Mode:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cboColorScheme
        '
        Me.cboColorScheme.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboColorScheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColorScheme.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboColorScheme.Location = New System.Drawing.Point(400, 40)
        Me.cboColorScheme.Name = "cboColorScheme"
        Me.cboColorScheme.Size = New System.Drawing.Size(176, 21)
        Me.cboColorScheme.Sorted = True
        Me.cboColorScheme.TabIndex = 2
        '
        'cboMode
        '
        Me.cboMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMode.Enabled = False
        Me.cboMode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMode.Location = New System.Drawing.Point(272, 40)
        Me.cboMode.Name = "cboMode"
        Me.cboMode.Size = New System.Drawing.Size(120, 21)
        Me.cboMode.Sorted = True
        Me.cboMode.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(400, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 16)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Color Scheme:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'btnPrev
        '
        Me.btnPrev.Enabled = False
        Me.btnPrev.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnPrev.Location = New System.Drawing.Point(272, 286)
        Me.btnPrev.Name = "btnPrev"
        Me.btnPrev.Size = New System.Drawing.Size(40, 39)
        Me.btnPrev.TabIndex = 18
        Me.btnPrev.Text = "Prev Ents"
        Me.ToolTip1.SetToolTip(Me.btnPrev, "Sets the Gantt Selections to the Previous Saved Entities")
        '
        'lblFileName
        '
        Me.lblFileName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(8, 64)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(56, 20)
        Me.lblFileName.TabIndex = 16
        Me.lblFileName.Text = "Filename:"
        Me.lblFileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFileName
        '
        Me.txtFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFileName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileName.Location = New System.Drawing.Point(64, 64)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.ReadOnly = True
        Me.txtFileName.Size = New System.Drawing.Size(512, 21)
        Me.txtFileName.TabIndex = 17
        Me.txtFileName.TabStop = False
        '
        'mnuImageProvider
        '
        Me.mnuImageProvider.ImageList = Me.imgGanttMain
        '
        'APGanttMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(584, 440)
        Me.Controls.Add(Me.btnPrev)
        Me.Controls.Add(Me.grpEntities)
        Me.Controls.Add(Me.grpSelections)
        Me.Controls.Add(Me.txtFileName)
        Me.Controls.Add(Me.chkQuickSelect)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.cboMode)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cboColorScheme)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboRuns)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdRemoveAll)
        Me.Controls.Add(Me.cmdAddAll)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.statusGanttMain)
        Me.Controls.Add(Me.tbGanttMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuImageProvider.SetForceMenuOwnerDrawEvents(Me, False)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mnuGanttMain
        Me.MinimumSize = New System.Drawing.Size(440, 400)
        Me.Name = "APGanttMain"
        Me.Text = "Applied SimGanttViewer"
        CType(Me.SBPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpEntities.ResumeLayout(False)
        Me.grpEntities.PerformLayout()
        Me.grpSelections.ResumeLayout(False)
        Me.grpGanttDates.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class 'END class definition
