Partial Class APSchedMain
    Inherits System.Windows.Forms.Form

    ' Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents mnuGanttMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents statusGanttMain As System.Windows.Forms.StatusBar
    Friend WithEvents tabGanttMain As System.Windows.Forms.TabControl
    Friend WithEvents cmdFind As System.Windows.Forms.Button
    Friend WithEvents txtFind As System.Windows.Forms.TextBox
    Friend WithEvents imgGanttMain As System.Windows.Forms.ImageList
    Friend WithEvents grpSelections As System.Windows.Forms.GroupBox
    Friend WithEvents lstSelected As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstSelectedMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents lstSelMnuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImageProvider As Dalrinor.ZalvaNexAP.UI.MenuImageProvider
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdRemove As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveAll As System.Windows.Forms.Button
    Friend WithEvents cmdAddAll As System.Windows.Forms.Button
    Friend WithEvents chkQuickSelect As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents grpEntities As System.Windows.Forms.GroupBox
    Friend WithEvents tabMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents tabMenuSort As System.Windows.Forms.MenuItem
    Friend WithEvents tabMenuDefOrder As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSchedMgr As System.Windows.Forms.MenuItem
    Friend WithEvents cmdGenerate As System.Windows.Forms.Button
    Friend WithEvents cmdView As System.Windows.Forms.Button
    Friend WithEvents SBPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents chkCombinedFile As System.Windows.Forms.CheckBox
    Friend WithEvents cmdGenerateAll As System.Windows.Forms.Button

    'Required for Windows Form Designer support
    Private components As System.ComponentModel.IContainer

    '/ <summary>
    '/ Required method for Designer support - do not modify
    '/ the contents of this method with the code editor.
    '/ </summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(APSchedMain))
        Me.mnuGanttMain = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuOpen = New System.Windows.Forms.MenuItem
        Me.mnuClose = New System.Windows.Forms.MenuItem
        Me.mnuSep1 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuSchedMgr = New System.Windows.Forms.MenuItem
        Me.mnuSep2 = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.statusGanttMain = New System.Windows.Forms.StatusBar
        Me.SBPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.grpEntities = New System.Windows.Forms.GroupBox
        Me.tabGanttMain = New System.Windows.Forms.TabControl
        Me.tabMenu = New System.Windows.Forms.ContextMenu
        Me.tabMenuSort = New System.Windows.Forms.MenuItem
        Me.tabMenuDefOrder = New System.Windows.Forms.MenuItem
        Me.cmdFind = New System.Windows.Forms.Button
        Me.txtFind = New System.Windows.Forms.TextBox
        Me.lstSelectedMenu = New System.Windows.Forms.ContextMenu
        Me.lstSelMnuDelete = New System.Windows.Forms.MenuItem
        Me.grpSelections = New System.Windows.Forms.GroupBox
        Me.chkCombinedFile = New System.Windows.Forms.CheckBox
        Me.lstSelected = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.cmdView = New System.Windows.Forms.Button
        Me.cmdGenerate = New System.Windows.Forms.Button
        Me.imgGanttMain = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuImageProvider = New Dalrinor.ZalvaNexAP.UI.MenuImageProvider(Me.components)
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.cmdAddAll = New System.Windows.Forms.Button
        Me.cmdRemoveAll = New System.Windows.Forms.Button
        Me.chkQuickSelect = New System.Windows.Forms.CheckBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdGenerateAll = New System.Windows.Forms.Button
        Me.lblFileName = New System.Windows.Forms.Label
        Me.txtFileName = New System.Windows.Forms.TextBox
        CType(Me.SBPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpEntities.SuspendLayout()
        Me.grpSelections.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuGanttMain
        '
        Me.mnuGanttMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuHelp})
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
        Me.mnuOpen.OwnerDraw = True
        Me.mnuOpen.Text = "&Open..."
        '
        'mnuClose
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuClose, -1)
        Me.mnuClose.Index = 1
        Me.mnuClose.OwnerDraw = True
        Me.mnuClose.Text = "&Close"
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
        'mnuHelp
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuHelp, -1)
        Me.mnuHelp.Index = 1
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSchedMgr, Me.mnuSep2, Me.mnuAbout})
        Me.mnuHelp.OwnerDraw = True
        Me.mnuHelp.Text = "&Help"
        '
        'mnuSchedMgr
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuSchedMgr, -1)
        Me.mnuSchedMgr.Index = 0
        Me.mnuSchedMgr.OwnerDraw = True
        Me.mnuSchedMgr.Shortcut = System.Windows.Forms.Shortcut.CtrlH
        Me.mnuSchedMgr.Text = "&Schedule Manager"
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
        Me.mnuAbout.Text = "&About Schedule Manager"
        '
        'statusGanttMain
        '
        Me.statusGanttMain.Location = New System.Drawing.Point(0, 467)
        Me.statusGanttMain.Name = "statusGanttMain"
        Me.statusGanttMain.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.SBPanel1})
        Me.statusGanttMain.ShowPanels = True
        Me.statusGanttMain.Size = New System.Drawing.Size(584, 22)
        Me.statusGanttMain.TabIndex = 1
        '
        'SBPanel1
        '
        Me.SBPanel1.MinWidth = 1000
        Me.SBPanel1.Width = 1000
        '
        'grpEntities
        '
        Me.grpEntities.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpEntities.Controls.Add(Me.tabGanttMain)
        Me.grpEntities.Controls.Add(Me.cmdFind)
        Me.grpEntities.Controls.Add(Me.txtFind)
        Me.grpEntities.Location = New System.Drawing.Point(8, 40)
        Me.grpEntities.Name = "grpEntities"
        Me.grpEntities.Size = New System.Drawing.Size(256, 424)
        Me.grpEntities.TabIndex = 0
        Me.grpEntities.TabStop = False
        Me.grpEntities.Text = "Defined Entities"
        '
        'tabGanttMain
        '
        Me.tabGanttMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabGanttMain.ContextMenu = Me.tabMenu
        Me.tabGanttMain.Location = New System.Drawing.Point(8, 16)
        Me.tabGanttMain.Name = "tabGanttMain"
        Me.tabGanttMain.SelectedIndex = 0
        Me.tabGanttMain.Size = New System.Drawing.Size(240, 368)
        Me.tabGanttMain.TabIndex = 4
        Me.tabGanttMain.TabStop = False
        '
        'tabMenu
        '
        Me.tabMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.tabMenuSort, Me.tabMenuDefOrder})
        '
        'tabMenuSort
        '
        Me.mnuImageProvider.SetImageIndex(Me.tabMenuSort, 1)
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
        'cmdFind
        '
        Me.cmdFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdFind.Enabled = False
        Me.cmdFind.Location = New System.Drawing.Point(8, 392)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(40, 20)
        Me.cmdFind.TabIndex = 2
        Me.cmdFind.Text = "Find"
        '
        'txtFind
        '
        Me.txtFind.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFind.Location = New System.Drawing.Point(48, 392)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(200, 21)
        Me.txtFind.TabIndex = 1
        Me.txtFind.Text = ""
        '
        'lstSelectedMenu
        '
        Me.lstSelectedMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.lstSelMnuDelete})
        '
        'lstSelMnuDelete
        '
        Me.mnuImageProvider.SetImageIndex(Me.lstSelMnuDelete, 2)
        Me.lstSelMnuDelete.Index = 0
        Me.lstSelMnuDelete.OwnerDraw = True
        Me.lstSelMnuDelete.Text = "&Delete"
        '
        'grpSelections
        '
        Me.grpSelections.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpSelections.Controls.Add(Me.chkCombinedFile)
        Me.grpSelections.Controls.Add(Me.lstSelected)
        Me.grpSelections.Location = New System.Drawing.Point(320, 40)
        Me.grpSelections.Name = "grpSelections"
        Me.grpSelections.Size = New System.Drawing.Size(256, 392)
        Me.grpSelections.TabIndex = 7
        Me.grpSelections.TabStop = False
        Me.grpSelections.Text = "Selected Entities"
        '
        'chkCombinedFile
        '
        Me.chkCombinedFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkCombinedFile.Enabled = False
        Me.chkCombinedFile.Location = New System.Drawing.Point(8, 360)
        Me.chkCombinedFile.Name = "chkCombinedFile"
        Me.chkCombinedFile.TabIndex = 14
        Me.chkCombinedFile.TabStop = False
        Me.chkCombinedFile.Text = "Combined File"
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
        Me.lstSelected.FullRowSelect = True
        Me.lstSelected.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstSelected.HideSelection = False
        Me.lstSelected.Location = New System.Drawing.Point(8, 24)
        Me.lstSelected.Name = "lstSelected"
        Me.lstSelected.Size = New System.Drawing.Size(240, 328)
        Me.lstSelected.TabIndex = 0
        Me.lstSelected.TabStop = False
        Me.lstSelected.View = System.Windows.Forms.View.Details
        '
        'cmdView
        '
        Me.cmdView.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdView.Enabled = False
        Me.cmdView.Location = New System.Drawing.Point(320, 440)
        Me.cmdView.Name = "cmdView"
        Me.cmdView.Size = New System.Drawing.Size(80, 23)
        Me.cmdView.TabIndex = 8
        Me.cmdView.Text = "View"
        Me.ToolTip1.SetToolTip(Me.cmdView, "Generate and view sched file.")
        '
        'cmdGenerate
        '
        Me.cmdGenerate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGenerate.Enabled = False
        Me.cmdGenerate.Location = New System.Drawing.Point(408, 440)
        Me.cmdGenerate.Name = "cmdGenerate"
        Me.cmdGenerate.Size = New System.Drawing.Size(80, 23)
        Me.cmdGenerate.TabIndex = 9
        Me.cmdGenerate.Text = "Generate"
        Me.ToolTip1.SetToolTip(Me.cmdGenerate, "Generate sched file(s) for selected entities.")
        '
        'imgGanttMain
        '
        Me.imgGanttMain.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgGanttMain.ImageStream = CType(resources.GetObject("imgGanttMain.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgGanttMain.TransparentColor = System.Drawing.Color.Transparent
        '
        'mnuImageProvider
        '
        Me.mnuImageProvider.ImageList = Me.imgGanttMain
        '
        'cmdAdd
        '
        Me.cmdAdd.Enabled = False
        Me.cmdAdd.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdd.Location = New System.Drawing.Point(272, 112)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(40, 23)
        Me.cmdAdd.TabIndex = 3
        Me.cmdAdd.Text = ">"
        '
        'cmdRemove
        '
        Me.cmdRemove.Enabled = False
        Me.cmdRemove.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemove.Location = New System.Drawing.Point(272, 144)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(40, 23)
        Me.cmdRemove.TabIndex = 4
        Me.cmdRemove.Text = "<"
        '
        'cmdAddAll
        '
        Me.cmdAddAll.Enabled = False
        Me.cmdAddAll.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddAll.Location = New System.Drawing.Point(272, 216)
        Me.cmdAddAll.Name = "cmdAddAll"
        Me.cmdAddAll.Size = New System.Drawing.Size(40, 23)
        Me.cmdAddAll.TabIndex = 5
        Me.cmdAddAll.Text = ">>"
        '
        'cmdRemoveAll
        '
        Me.cmdRemoveAll.Enabled = False
        Me.cmdRemoveAll.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemoveAll.Location = New System.Drawing.Point(272, 248)
        Me.cmdRemoveAll.Name = "cmdRemoveAll"
        Me.cmdRemoveAll.Size = New System.Drawing.Size(40, 23)
        Me.cmdRemoveAll.TabIndex = 6
        Me.cmdRemoveAll.Text = "<<"
        '
        'chkQuickSelect
        '
        Me.chkQuickSelect.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkQuickSelect.Checked = True
        Me.chkQuickSelect.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkQuickSelect.Location = New System.Drawing.Point(272, 56)
        Me.chkQuickSelect.Name = "chkQuickSelect"
        Me.chkQuickSelect.Size = New System.Drawing.Size(40, 48)
        Me.chkQuickSelect.TabIndex = 11
        Me.chkQuickSelect.TabStop = False
        Me.chkQuickSelect.Text = "Quick Select"
        Me.chkQuickSelect.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip1.SetToolTip(Me.chkQuickSelect, "Entity Selections are immediately added to Selected Entities list.")
        '
        'cmdGenerateAll
        '
        Me.cmdGenerateAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGenerateAll.Enabled = False
        Me.cmdGenerateAll.Location = New System.Drawing.Point(496, 440)
        Me.cmdGenerateAll.Name = "cmdGenerateAll"
        Me.cmdGenerateAll.Size = New System.Drawing.Size(80, 23)
        Me.cmdGenerateAll.TabIndex = 18
        Me.cmdGenerateAll.Text = "Generate All"
        Me.ToolTip1.SetToolTip(Me.cmdGenerateAll, "Generate sched files for all defined entities.")
        '
        'lblFileName
        '
        Me.lblFileName.Location = New System.Drawing.Point(8, 8)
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
        Me.txtFileName.Location = New System.Drawing.Point(64, 8)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.ReadOnly = True
        Me.txtFileName.Size = New System.Drawing.Size(512, 21)
        Me.txtFileName.TabIndex = 17
        Me.txtFileName.TabStop = False
        Me.txtFileName.Text = ""
        '
        'APSchedMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(584, 489)
        Me.Controls.Add(Me.cmdGenerateAll)
        Me.Controls.Add(Me.txtFileName)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.chkQuickSelect)
        Me.Controls.Add(Me.cmdRemoveAll)
        Me.Controls.Add(Me.cmdAddAll)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.grpSelections)
        Me.Controls.Add(Me.grpEntities)
        Me.Controls.Add(Me.statusGanttMain)
        Me.Controls.Add(Me.cmdView)
        Me.Controls.Add(Me.cmdGenerate)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuImageProvider.SetForceMenuOwnerDrawEvents(Me, False)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mnuGanttMain
        Me.MinimumSize = New System.Drawing.Size(440, 398)
        Me.Name = "APSchedMain"
        Me.Text = "Schedule Manager"
        CType(Me.SBPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpEntities.ResumeLayout(False)
        Me.grpSelections.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
