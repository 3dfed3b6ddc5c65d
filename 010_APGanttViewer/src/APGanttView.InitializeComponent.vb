Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Math
Imports Microsoft.VisualBasic

Partial Public Class APGanttView
    Inherits System.Windows.Forms.Form
#Region "Component Designer generated code "

    'Note: the following procedure is required by the Component Designer 
    'It can be modified using the Component Designer.  Do not modify it 
    'using the code editor. 
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(APGanttView))
        Me.imgGanttView = New System.Windows.Forms.ImageList(Me.components)
        Me.dtpGanttEnd = New System.Windows.Forms.DateTimePicker
        Me.dtpGanttStart = New System.Windows.Forms.DateTimePicker
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TrackBar1 = New System.Windows.Forms.TrackBar
        Me.picGanttContainer = New System.Windows.Forms.Panel
        Me.picGantt = New System.Windows.Forms.PictureBox
        Me.picGanttMenu = New System.Windows.Forms.ContextMenu
        Me.mnuGridLin = New System.Windows.Forms.MenuItem
        Me.mnuLeft = New System.Windows.Forms.MenuItem
        Me.mnuRight = New System.Windows.Forms.MenuItem
        Me.mnuBoth = New System.Windows.Forms.MenuItem
        Me.mnuScale = New System.Windows.Forms.MenuItem
        Me.mnuDetails = New System.Windows.Forms.MenuItem
        Me.mnuGanttRelated = New System.Windows.Forms.MenuItem
        Me.mnuHiLiteRelated = New System.Windows.Forms.MenuItem
        Me.VScrollGantt = New System.Windows.Forms.VScrollBar
        Me.HScrollGantt = New System.Windows.Forms.HScrollBar
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.picEntity = New System.Windows.Forms.PictureBox
        Me.picEntityMenu = New System.Windows.Forms.ContextMenu
        Me.entMnuDelete = New System.Windows.Forms.MenuItem
        Me.entMnuReorder = New System.Windows.Forms.MenuItem
        Me.entMnuLockUnlock = New System.Windows.Forms.MenuItem
        Me.HScrollEntity = New System.Windows.Forms.HScrollBar
        Me.statusGanttView = New System.Windows.Forms.StatusBar
        Me.SBPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdScaleMin = New System.Windows.Forms.Button
        Me.cmdResetEnd = New System.Windows.Forms.Button
        Me.cmdResetStart = New System.Windows.Forms.Button
        Me.mnuGanttView = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuExport = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuPrintPreview = New System.Windows.Forms.MenuItem
        Me.mnuPrint = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuEdit = New System.Windows.Forms.MenuItem
        Me.mnuColorEdit = New System.Windows.Forms.MenuItem
        Me.mnuHiLo = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuLegend = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuGridLine1 = New System.Windows.Forms.MenuItem
        Me.mnuLeft1 = New System.Windows.Forms.MenuItem
        Me.mnuRight1 = New System.Windows.Forms.MenuItem
        Me.mnuBoth1 = New System.Windows.Forms.MenuItem
        Me.mnuScale1 = New System.Windows.Forms.MenuItem
        Me.mnuDetails1 = New System.Windows.Forms.MenuItem
        Me.mnuGanttRelated1 = New System.Windows.Forms.MenuItem
        Me.mnuHiLiteRelated1 = New System.Windows.Forms.MenuItem
        Me.mnuTools = New System.Windows.Forms.MenuItem
        Me.mnuOptions = New System.Windows.Forms.MenuItem
        Me.tbGanttMain = New System.Windows.Forms.ToolBar
        Me.cmdPrint = New System.Windows.Forms.ToolBarButton
        Me.cmdGrid = New System.Windows.Forms.ToolBarButton
        Me.cmdSize = New System.Windows.Forms.ToolBarButton
        Me.cmdLegend = New System.Windows.Forms.ToolBarButton
        Me.cboMode = New System.Windows.Forms.ComboBox
        Me.printPreviewDialog = New System.Windows.Forms.PrintPreviewDialog
        Me.printDialog = New System.Windows.Forms.PrintDialog
        Me.lblPlus = New System.Windows.Forms.Label
        Me.lblMinus = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboColorScheme = New System.Windows.Forms.ComboBox
        Me.pnlScale = New System.Windows.Forms.Panel
        Me.theDoc = New System.Drawing.Printing.PrintDocument
        Me.lblStartDate = New System.Windows.Forms.Label
        Me.lblEndDate = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.mnuImageProvider = New Dalrinor.ZalvaNexAP.UI.MenuImageProvider(Me.components)
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picGanttContainer.SuspendLayout()
        CType(Me.picGantt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picGantt.SuspendLayout()
        CType(Me.picEntity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picEntity.SuspendLayout()
        CType(Me.SBPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlScale.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgGanttView
        '
        Me.imgGanttView.ImageStream = CType(resources.GetObject("imgGanttView.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgGanttView.TransparentColor = System.Drawing.Color.Transparent
        Me.imgGanttView.Images.SetKeyName(0, "")
        Me.imgGanttView.Images.SetKeyName(1, "")
        Me.imgGanttView.Images.SetKeyName(2, "")
        Me.imgGanttView.Images.SetKeyName(3, "")
        Me.imgGanttView.Images.SetKeyName(4, "")
        Me.imgGanttView.Images.SetKeyName(5, "")
        Me.imgGanttView.Images.SetKeyName(6, "")
        Me.imgGanttView.Images.SetKeyName(7, "")
        Me.imgGanttView.Images.SetKeyName(8, "")
        Me.imgGanttView.Images.SetKeyName(9, "")
        Me.imgGanttView.Images.SetKeyName(10, "")
        Me.imgGanttView.Images.SetKeyName(11, "")
        '
        'dtpGanttEnd
        '
        Me.dtpGanttEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dtpGanttEnd.CustomFormat = "MM/dd/yyyy hh:mm:ss tt"
        Me.dtpGanttEnd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpGanttEnd.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpGanttEnd.Location = New System.Drawing.Point(76, 115)
        Me.dtpGanttEnd.Name = "dtpGanttEnd"
        Me.dtpGanttEnd.Size = New System.Drawing.Size(168, 21)
        Me.dtpGanttEnd.TabIndex = 8
        '
        'dtpGanttStart
        '
        Me.dtpGanttStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dtpGanttStart.CustomFormat = "MM/dd/yyyy hh:mm:ss tt"
        Me.dtpGanttStart.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpGanttStart.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpGanttStart.Location = New System.Drawing.Point(76, 91)
        Me.dtpGanttStart.Name = "dtpGanttStart"
        Me.dtpGanttStart.Size = New System.Drawing.Size(168, 21)
        Me.dtpGanttStart.TabIndex = 6
        '
        'Label16
        '
        Me.Label16.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(296, 91)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(88, 20)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Min Start Date:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label17
        '
        Me.Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(296, 115)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(88, 20)
        Me.Label17.TabIndex = 35
        Me.Label17.Text = "Max End Date:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(104, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 20)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "Mode:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TrackBar1
        '
        Me.TrackBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrackBar1.Location = New System.Drawing.Point(16, 4)
        Me.TrackBar1.Maximum = 40
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(264, 45)
        Me.TrackBar1.TabIndex = 2
        Me.TrackBar1.Value = 20
        '
        'picGanttContainer
        '
        Me.picGanttContainer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picGanttContainer.Controls.Add(Me.picGantt)
        Me.picGanttContainer.Controls.Add(Me.Splitter1)
        Me.picGanttContainer.Controls.Add(Me.picEntity)
        Me.picGanttContainer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picGanttContainer.Location = New System.Drawing.Point(8, 40)
        Me.picGanttContainer.Name = "picGanttContainer"
        Me.picGanttContainer.Size = New System.Drawing.Size(826, 43)
        Me.picGanttContainer.TabIndex = 3
        '
        'picGantt
        '
        Me.picGantt.AllowDrop = True
        Me.picGantt.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picGantt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picGantt.ContextMenu = Me.picGanttMenu
        Me.picGantt.Controls.Add(Me.VScrollGantt)
        Me.picGantt.Controls.Add(Me.HScrollGantt)
        Me.picGantt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picGantt.Location = New System.Drawing.Point(123, 0)
        Me.picGantt.Name = "picGantt"
        Me.picGantt.Size = New System.Drawing.Size(703, 43)
        Me.picGantt.TabIndex = 4
        Me.picGantt.TabStop = False
        '
        'picGanttMenu
        '
        Me.picGanttMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuGridLin, Me.mnuScale, Me.mnuDetails, Me.mnuGanttRelated, Me.mnuHiLiteRelated})
        '
        'mnuGridLin
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuGridLin, -1)
        Me.mnuGridLin.Index = 0
        Me.mnuGridLin.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLeft, Me.mnuRight, Me.mnuBoth})
        Me.mnuGridLin.OwnerDraw = True
        Me.mnuGridLin.Text = "&User Grid Line..."
        '
        'mnuLeft
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuLeft, -1)
        Me.mnuLeft.Index = 0
        Me.mnuLeft.OwnerDraw = True
        Me.mnuLeft.Shortcut = System.Windows.Forms.Shortcut.CtrlL
        Me.mnuLeft.Text = "&Left"
        '
        'mnuRight
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuRight, -1)
        Me.mnuRight.Index = 1
        Me.mnuRight.OwnerDraw = True
        Me.mnuRight.Shortcut = System.Windows.Forms.Shortcut.CtrlR
        Me.mnuRight.Text = "&Right"
        '
        'mnuBoth
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuBoth, -1)
        Me.mnuBoth.Index = 2
        Me.mnuBoth.OwnerDraw = True
        Me.mnuBoth.Shortcut = System.Windows.Forms.Shortcut.CtrlB
        Me.mnuBoth.Text = "&Both"
        '
        'mnuScale
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuScale, -1)
        Me.mnuScale.Index = 1
        Me.mnuScale.OwnerDraw = True
        Me.mnuScale.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnuScale.Text = "&Scale to Selection"
        '
        'mnuDetails
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuDetails, 6)
        Me.mnuDetails.Index = 2
        Me.mnuDetails.OwnerDraw = True
        Me.mnuDetails.Shortcut = System.Windows.Forms.Shortcut.CtrlD
        Me.mnuDetails.Text = "&Details"
        '
        'mnuGanttRelated
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuGanttRelated, 11)
        Me.mnuGanttRelated.Index = 3
        Me.mnuGanttRelated.OwnerDraw = True
        Me.mnuGanttRelated.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.mnuGanttRelated.Text = "&Chart Related Entities"
        '
        'mnuHiLiteRelated
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuHiLiteRelated, -1)
        Me.mnuHiLiteRelated.Index = 4
        Me.mnuHiLiteRelated.OwnerDraw = True
        Me.mnuHiLiteRelated.Shortcut = System.Windows.Forms.Shortcut.CtrlH
        Me.mnuHiLiteRelated.Text = "&Highlight Related Entities"
        '
        'VScrollGantt
        '
        Me.VScrollGantt.Dock = System.Windows.Forms.DockStyle.Right
        Me.VScrollGantt.Location = New System.Drawing.Point(686, 0)
        Me.VScrollGantt.Name = "VScrollGantt"
        Me.VScrollGantt.Size = New System.Drawing.Size(13, 26)
        Me.VScrollGantt.TabIndex = 5
        Me.VScrollGantt.Visible = False
        '
        'HScrollGantt
        '
        Me.HScrollGantt.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.HScrollGantt.Location = New System.Drawing.Point(0, 26)
        Me.HScrollGantt.Name = "HScrollGantt"
        Me.HScrollGantt.Size = New System.Drawing.Size(699, 13)
        Me.HScrollGantt.TabIndex = 0
        Me.HScrollGantt.Visible = False
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.SystemColors.Control
        Me.Splitter1.Location = New System.Drawing.Point(120, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 43)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'picEntity
        '
        Me.picEntity.AllowDrop = True
        Me.picEntity.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picEntity.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picEntity.ContextMenu = Me.picEntityMenu
        Me.picEntity.Controls.Add(Me.HScrollEntity)
        Me.picEntity.Dock = System.Windows.Forms.DockStyle.Left
        Me.picEntity.Location = New System.Drawing.Point(0, 0)
        Me.picEntity.Name = "picEntity"
        Me.picEntity.Size = New System.Drawing.Size(120, 43)
        Me.picEntity.TabIndex = 0
        Me.picEntity.TabStop = False
        '
        'picEntityMenu
        '
        Me.picEntityMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.entMnuDelete, Me.entMnuReorder, Me.entMnuLockUnlock})
        '
        'entMnuDelete
        '
        Me.mnuImageProvider.SetImageIndex(Me.entMnuDelete, 4)
        Me.entMnuDelete.Index = 0
        Me.entMnuDelete.OwnerDraw = True
        Me.entMnuDelete.Text = "&Delete"
        '
        'entMnuReorder
        '
        Me.mnuImageProvider.SetImageIndex(Me.entMnuReorder, -1)
        Me.entMnuReorder.Index = 1
        Me.entMnuReorder.OwnerDraw = True
        Me.entMnuReorder.Text = "&Reorder"
        '
        'entMnuLockUnlock
        '
        Me.mnuImageProvider.SetImageIndex(Me.entMnuLockUnlock, -1)
        Me.entMnuLockUnlock.Index = 2
        Me.entMnuLockUnlock.OwnerDraw = True
        Me.entMnuLockUnlock.Text = "&Lock"
        '
        'HScrollEntity
        '
        Me.HScrollEntity.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.HScrollEntity.Location = New System.Drawing.Point(0, 26)
        Me.HScrollEntity.Name = "HScrollEntity"
        Me.HScrollEntity.Size = New System.Drawing.Size(116, 13)
        Me.HScrollEntity.TabIndex = 41
        Me.HScrollEntity.Visible = False
        '
        'statusGanttView
        '
        Me.statusGanttView.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.statusGanttView.Location = New System.Drawing.Point(0, 142)
        Me.statusGanttView.Name = "statusGanttView"
        Me.statusGanttView.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.SBPanel1})
        Me.statusGanttView.ShowPanels = True
        Me.statusGanttView.Size = New System.Drawing.Size(842, 22)
        Me.statusGanttView.TabIndex = 41
        '
        'SBPanel1
        '
        Me.SBPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.SBPanel1.Name = "SBPanel1"
        Me.SBPanel1.Width = 825
        '
        'ToolTip1
        '
        Me.ToolTip1.ShowAlways = True
        '
        'cmdScaleMin
        '
        Me.cmdScaleMin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdScaleMin.Location = New System.Drawing.Point(496, 4)
        Me.cmdScaleMin.Name = "cmdScaleMin"
        Me.cmdScaleMin.Size = New System.Drawing.Size(48, 21)
        Me.cmdScaleMin.TabIndex = 0
        Me.cmdScaleMin.Text = "Scale"
        Me.ToolTip1.SetToolTip(Me.cmdScaleMin, "Set Scale to Minimum.")
        '
        'cmdResetEnd
        '
        Me.cmdResetEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdResetEnd.Location = New System.Drawing.Point(244, 115)
        Me.cmdResetEnd.Name = "cmdResetEnd"
        Me.cmdResetEnd.Size = New System.Drawing.Size(44, 21)
        Me.cmdResetEnd.TabIndex = 51
        Me.cmdResetEnd.Text = "Reset"
        Me.ToolTip1.SetToolTip(Me.cmdResetEnd, "Reset gantt end to maximum")
        '
        'cmdResetStart
        '
        Me.cmdResetStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdResetStart.Location = New System.Drawing.Point(244, 91)
        Me.cmdResetStart.Name = "cmdResetStart"
        Me.cmdResetStart.Size = New System.Drawing.Size(44, 21)
        Me.cmdResetStart.TabIndex = 50
        Me.cmdResetStart.Text = "Reset"
        Me.ToolTip1.SetToolTip(Me.cmdResetStart, "Reset gantt start to minimum")
        '
        'mnuGanttView
        '
        Me.mnuGanttView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.mnuEdit, Me.MenuItem2, Me.mnuTools})
        '
        'MenuItem1
        '
        Me.mnuImageProvider.SetImageIndex(Me.MenuItem1, -1)
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuExport, Me.MenuItem4, Me.mnuPrintPreview, Me.mnuPrint, Me.MenuItem6, Me.mnuExit})
        Me.MenuItem1.OwnerDraw = True
        Me.MenuItem1.Text = "&File"
        '
        'mnuExport
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuExport, -1)
        Me.mnuExport.Index = 0
        Me.mnuExport.OwnerDraw = True
        Me.mnuExport.Text = "&Export"
        '
        'MenuItem4
        '
        Me.mnuImageProvider.SetImageIndex(Me.MenuItem4, -1)
        Me.MenuItem4.Index = 1
        Me.MenuItem4.OwnerDraw = True
        Me.MenuItem4.Text = "-"
        '
        'mnuPrintPreview
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuPrintPreview, -1)
        Me.mnuPrintPreview.Index = 2
        Me.mnuPrintPreview.OwnerDraw = True
        Me.mnuPrintPreview.Text = "Print Pre&view"
        '
        'mnuPrint
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuPrint, 0)
        Me.mnuPrint.Index = 3
        Me.mnuPrint.OwnerDraw = True
        Me.mnuPrint.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        Me.mnuPrint.Text = "&Print..."
        '
        'MenuItem6
        '
        Me.mnuImageProvider.SetImageIndex(Me.MenuItem6, -1)
        Me.MenuItem6.Index = 4
        Me.MenuItem6.OwnerDraw = True
        Me.MenuItem6.Text = "-"
        '
        'mnuExit
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuExit, -1)
        Me.mnuExit.Index = 5
        Me.mnuExit.OwnerDraw = True
        Me.mnuExit.Shortcut = System.Windows.Forms.Shortcut.CtrlQ
        Me.mnuExit.Text = "E&xit"
        '
        'mnuEdit
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuEdit, -1)
        Me.mnuEdit.Index = 1
        Me.mnuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuColorEdit, Me.mnuHiLo})
        Me.mnuEdit.OwnerDraw = True
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuColorEdit
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuColorEdit, 7)
        Me.mnuColorEdit.Index = 0
        Me.mnuColorEdit.OwnerDraw = True
        Me.mnuColorEdit.Text = "&Color Scheme"
        '
        'mnuHiLo
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuHiLo, 1)
        Me.mnuHiLo.Index = 1
        Me.mnuHiLo.OwnerDraw = True
        Me.mnuHiLo.Text = "&High Low Values"
        '
        'MenuItem2
        '
        Me.mnuImageProvider.SetImageIndex(Me.MenuItem2, -1)
        Me.MenuItem2.Index = 2
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLegend, Me.MenuItem3, Me.mnuGridLine1, Me.mnuScale1, Me.mnuDetails1, Me.mnuGanttRelated1, Me.mnuHiLiteRelated1})
        Me.MenuItem2.OwnerDraw = True
        Me.MenuItem2.Text = "&View"
        '
        'mnuLegend
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuLegend, 10)
        Me.mnuLegend.Index = 0
        Me.mnuLegend.OwnerDraw = True
        Me.mnuLegend.Text = "&Legend"
        '
        'MenuItem3
        '
        Me.mnuImageProvider.SetImageIndex(Me.MenuItem3, -1)
        Me.MenuItem3.Index = 1
        Me.MenuItem3.OwnerDraw = True
        Me.MenuItem3.Text = "-"
        '
        'mnuGridLine1
        '
        Me.mnuGridLine1.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuGridLine1, -1)
        Me.mnuGridLine1.Index = 2
        Me.mnuGridLine1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLeft1, Me.mnuRight1, Me.mnuBoth1})
        Me.mnuGridLine1.OwnerDraw = True
        Me.mnuGridLine1.Text = "&User Grid Line..."
        '
        'mnuLeft1
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuLeft1, -1)
        Me.mnuLeft1.Index = 0
        Me.mnuLeft1.OwnerDraw = True
        Me.mnuLeft1.Shortcut = System.Windows.Forms.Shortcut.CtrlL
        Me.mnuLeft1.Text = "&Left"
        '
        'mnuRight1
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuRight1, -1)
        Me.mnuRight1.Index = 1
        Me.mnuRight1.OwnerDraw = True
        Me.mnuRight1.Shortcut = System.Windows.Forms.Shortcut.CtrlR
        Me.mnuRight1.Text = "&Right"
        '
        'mnuBoth1
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuBoth1, -1)
        Me.mnuBoth1.Index = 2
        Me.mnuBoth1.OwnerDraw = True
        Me.mnuBoth1.Shortcut = System.Windows.Forms.Shortcut.CtrlB
        Me.mnuBoth1.Text = "&Both"
        '
        'mnuScale1
        '
        Me.mnuScale1.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuScale1, -1)
        Me.mnuScale1.Index = 3
        Me.mnuScale1.OwnerDraw = True
        Me.mnuScale1.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnuScale1.Text = "&Scale To Selection"
        '
        'mnuDetails1
        '
        Me.mnuDetails1.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuDetails1, 6)
        Me.mnuDetails1.Index = 4
        Me.mnuDetails1.OwnerDraw = True
        Me.mnuDetails1.Shortcut = System.Windows.Forms.Shortcut.CtrlD
        Me.mnuDetails1.Text = "&Details"
        '
        'mnuGanttRelated1
        '
        Me.mnuGanttRelated1.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuGanttRelated1, -1)
        Me.mnuGanttRelated1.Index = 5
        Me.mnuGanttRelated1.OwnerDraw = True
        Me.mnuGanttRelated1.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.mnuGanttRelated1.Text = "&Chart Related Entities"
        '
        'mnuHiLiteRelated1
        '
        Me.mnuHiLiteRelated1.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuHiLiteRelated1, -1)
        Me.mnuHiLiteRelated1.Index = 6
        Me.mnuHiLiteRelated1.OwnerDraw = True
        Me.mnuHiLiteRelated1.Shortcut = System.Windows.Forms.Shortcut.CtrlH
        Me.mnuHiLiteRelated1.Text = "&Highlight Related Entities"
        '
        'mnuTools
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuTools, -1)
        Me.mnuTools.Index = 3
        Me.mnuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOptions})
        Me.mnuTools.OwnerDraw = True
        Me.mnuTools.Text = "&Tools"
        '
        'mnuOptions
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuOptions, -1)
        Me.mnuOptions.Index = 0
        Me.mnuOptions.OwnerDraw = True
        Me.mnuOptions.Text = "&Options..."
        '
        'tbGanttMain
        '
        Me.tbGanttMain.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tbGanttMain.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.cmdPrint, Me.cmdGrid, Me.cmdSize, Me.cmdLegend})
        Me.tbGanttMain.DropDownArrows = True
        Me.tbGanttMain.ImageList = Me.imgGanttView
        Me.tbGanttMain.Location = New System.Drawing.Point(0, 0)
        Me.tbGanttMain.Name = "tbGanttMain"
        Me.tbGanttMain.ShowToolTips = True
        Me.tbGanttMain.Size = New System.Drawing.Size(842, 28)
        Me.tbGanttMain.TabIndex = 42
        '
        'cmdPrint
        '
        Me.cmdPrint.ImageIndex = 0
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Tag = "cmdPrint"
        Me.cmdPrint.ToolTipText = "Print Gantt"
        '
        'cmdGrid
        '
        Me.cmdGrid.ImageIndex = 8
        Me.cmdGrid.Name = "cmdGrid"
        Me.cmdGrid.Tag = "cmdGrid"
        Me.cmdGrid.ToolTipText = "View Grid Options"
        '
        'cmdSize
        '
        Me.cmdSize.ImageIndex = 9
        Me.cmdSize.Name = "cmdSize"
        Me.cmdSize.Tag = "cmdSize"
        Me.cmdSize.ToolTipText = "View Size Options"
        '
        'cmdLegend
        '
        Me.cmdLegend.ImageIndex = 10
        Me.cmdLegend.Name = "cmdLegend"
        Me.cmdLegend.Tag = "cmdLegend"
        Me.cmdLegend.ToolTipText = "View Color Legend"
        '
        'cboMode
        '
        Me.cboMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMode.Enabled = False
        Me.cboMode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMode.Location = New System.Drawing.Point(146, 4)
        Me.cboMode.Name = "cboMode"
        Me.cboMode.Size = New System.Drawing.Size(88, 21)
        Me.cboMode.Sorted = True
        Me.cboMode.TabIndex = 10
        '
        'printPreviewDialog
        '
        Me.printPreviewDialog.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.printPreviewDialog.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.printPreviewDialog.ClientSize = New System.Drawing.Size(400, 300)
        Me.printPreviewDialog.Enabled = True
        Me.mnuImageProvider.SetForceMenuOwnerDrawEvents(Me.printPreviewDialog, False)
        Me.printPreviewDialog.Icon = CType(resources.GetObject("printPreviewDialog.Icon"), System.Drawing.Icon)
        Me.printPreviewDialog.Name = "printPreviewDialog"
        Me.printPreviewDialog.Visible = False
        '
        'printDialog
        '
        '
        'lblPlus
        '
        Me.lblPlus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPlus.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlus.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPlus.Location = New System.Drawing.Point(280, 12)
        Me.lblPlus.Name = "lblPlus"
        Me.lblPlus.Size = New System.Drawing.Size(8, 16)
        Me.lblPlus.TabIndex = 47
        Me.lblPlus.Text = "+"
        Me.lblPlus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMinus
        '
        Me.lblMinus.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMinus.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblMinus.Location = New System.Drawing.Point(8, 12)
        Me.lblMinus.Name = "lblMinus"
        Me.lblMinus.Size = New System.Drawing.Size(8, 16)
        Me.lblMinus.TabIndex = 48
        Me.lblMinus.Text = "-"
        Me.lblMinus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(240, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 20)
        Me.Label3.TabIndex = 49
        Me.Label3.Text = "Color Scheme:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboColorScheme
        '
        Me.cboColorScheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColorScheme.Enabled = False
        Me.cboColorScheme.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboColorScheme.Location = New System.Drawing.Point(318, 4)
        Me.cboColorScheme.Name = "cboColorScheme"
        Me.cboColorScheme.Size = New System.Drawing.Size(168, 21)
        Me.cboColorScheme.Sorted = True
        Me.cboColorScheme.TabIndex = 11
        '
        'pnlScale
        '
        Me.pnlScale.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlScale.Controls.Add(Me.lblPlus)
        Me.pnlScale.Controls.Add(Me.lblMinus)
        Me.pnlScale.Controls.Add(Me.TrackBar1)
        Me.pnlScale.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlScale.Location = New System.Drawing.Point(544, 0)
        Me.pnlScale.Name = "pnlScale"
        Me.pnlScale.Size = New System.Drawing.Size(296, 38)
        Me.pnlScale.TabIndex = 1
        '
        'theDoc
        '
        '
        'lblStartDate
        '
        Me.lblStartDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblStartDate.Location = New System.Drawing.Point(384, 91)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(172, 20)
        Me.lblStartDate.TabIndex = 52
        Me.lblStartDate.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblEndDate
        '
        Me.lblEndDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblEndDate.Location = New System.Drawing.Point(384, 115)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(172, 20)
        Me.lblEndDate.TabIndex = 53
        Me.lblEndDate.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 115)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 20)
        Me.Label2.TabIndex = 55
        Me.Label2.Text = "Gantt End:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 91)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(68, 20)
        Me.Label4.TabIndex = 54
        Me.Label4.Text = "Gantt Start:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'mnuImageProvider
        '
        Me.mnuImageProvider.ImageList = Me.imgGanttView
        '
        'APGanttView
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(842, 164)
        Me.Controls.Add(Me.dtpGanttEnd)
        Me.Controls.Add(Me.dtpGanttStart)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblEndDate)
        Me.Controls.Add(Me.lblStartDate)
        Me.Controls.Add(Me.cmdResetEnd)
        Me.Controls.Add(Me.cmdResetStart)
        Me.Controls.Add(Me.picGanttContainer)
        Me.Controls.Add(Me.pnlScale)
        Me.Controls.Add(Me.cboColorScheme)
        Me.Controls.Add(Me.cmdScaleMin)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboMode)
        Me.Controls.Add(Me.statusGanttView)
        Me.Controls.Add(Me.tbGanttMain)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuImageProvider.SetForceMenuOwnerDrawEvents(Me, False)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.mnuGanttView
        Me.Name = "APGanttView"
        Me.Text = "Gantt View"
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picGanttContainer.ResumeLayout(False)
        CType(Me.picGantt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picGantt.ResumeLayout(False)
        CType(Me.picEntity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picEntity.ResumeLayout(False)
        CType(Me.SBPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlScale.ResumeLayout(False)
        Me.pnlScale.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
