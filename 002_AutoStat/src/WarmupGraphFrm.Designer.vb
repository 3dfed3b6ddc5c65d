<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WarmupGraphFrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim TitleDockable1 As ChartFX.WinForms.TitleDockable = New ChartFX.WinForms.TitleDockable()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WarmupGraphFrm))
        Me.MainMenu = New System.Windows.Forms.MenuStrip()
        Me.RowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResponsesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewResponseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblSnapCount = New System.Windows.Forms.Label()
        Me.lblSnapLength = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkNormalize = New System.Windows.Forms.CheckBox()
        Me.cboTimeUnits = New System.Windows.Forms.ComboBox()
        Me.btnSetWarmupTime = New System.Windows.Forms.Button()
        Me.Chart1 = New ChartFX.WinForms.Chart()
        Me.lstViewResponses = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.NumAvgWindow = New AutoStat.NumUpDownControl()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.NumWarmUpTime = New AutoStat.NumUpDownControl()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CreateNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenu.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RowsToolStripMenuItem, Me.ResponsesToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(772, 24)
        Me.MainMenu.TabIndex = 0
        Me.MainMenu.Text = "MenuStrip1"
        '
        'RowsToolStripMenuItem
        '
        Me.RowsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CloseToolStripMenuItem, Me.CloseAllToolStripMenuItem, Me.ToolStripMenuItem1, Me.CreateNewToolStripMenuItem})
        Me.RowsToolStripMenuItem.Name = "RowsToolStripMenuItem"
        Me.RowsToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.RowsToolStripMenuItem.Text = "File"
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CloseToolStripMenuItem.Text = "Close"
        '
        'CloseAllToolStripMenuItem
        '
        Me.CloseAllToolStripMenuItem.Name = "CloseAllToolStripMenuItem"
        Me.CloseAllToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CloseAllToolStripMenuItem.Text = "Close All"
        '
        'ResponsesToolStripMenuItem
        '
        Me.ResponsesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewResponseToolStripMenuItem})
        Me.ResponsesToolStripMenuItem.Name = "ResponsesToolStripMenuItem"
        Me.ResponsesToolStripMenuItem.Size = New System.Drawing.Size(74, 20)
        Me.ResponsesToolStripMenuItem.Text = "Responses"
        '
        'NewResponseToolStripMenuItem
        '
        Me.NewResponseToolStripMenuItem.Name = "NewResponseToolStripMenuItem"
        Me.NewResponseToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.NewResponseToolStripMenuItem.Text = "New Response"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem1})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'HelpToolStripMenuItem1
        '
        Me.HelpToolStripMenuItem1.Name = "HelpToolStripMenuItem1"
        Me.HelpToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.HelpToolStripMenuItem1.Text = "Help"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Responses"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSnapCount
        '
        Me.lblSnapCount.AutoSize = True
        Me.lblSnapCount.Location = New System.Drawing.Point(3, 13)
        Me.lblSnapCount.Name = "lblSnapCount"
        Me.lblSnapCount.Size = New System.Drawing.Size(78, 13)
        Me.lblSnapCount.TabIndex = 15
        Me.lblSnapCount.Text = "<smap count>"
        '
        'lblSnapLength
        '
        Me.lblSnapLength.AutoSize = True
        Me.lblSnapLength.Location = New System.Drawing.Point(3, 29)
        Me.lblSnapLength.Name = "lblSnapLength"
        Me.lblSnapLength.Size = New System.Drawing.Size(79, 13)
        Me.lblSnapLength.TabIndex = 16
        Me.lblSnapLength.Text = "<snap length>"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 327)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(97, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Averaging Window"
        '
        'chkNormalize
        '
        Me.chkNormalize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkNormalize.AutoSize = True
        Me.chkNormalize.Location = New System.Drawing.Point(6, 369)
        Me.chkNormalize.Name = "chkNormalize"
        Me.chkNormalize.Size = New System.Drawing.Size(106, 17)
        Me.chkNormalize.TabIndex = 19
        Me.chkNormalize.Text = "Normalize Values"
        Me.chkNormalize.UseVisualStyleBackColor = True
        '
        'cboTimeUnits
        '
        Me.cboTimeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTimeUnits.FormattingEnabled = True
        Me.cboTimeUnits.Location = New System.Drawing.Point(103, 3)
        Me.cboTimeUnits.Name = "cboTimeUnits"
        Me.cboTimeUnits.Size = New System.Drawing.Size(89, 21)
        Me.cboTimeUnits.TabIndex = 4
        '
        'btnSetWarmupTime
        '
        Me.btnSetWarmupTime.Location = New System.Drawing.Point(198, 3)
        Me.btnSetWarmupTime.Name = "btnSetWarmupTime"
        Me.btnSetWarmupTime.Size = New System.Drawing.Size(145, 22)
        Me.btnSetWarmupTime.TabIndex = 5
        Me.btnSetWarmupTime.Text = "Set Default Warmup Time"
        Me.btnSetWarmupTime.UseVisualStyleBackColor = True
        '
        'Chart1
        '
        Me.Chart1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Chart1.LegendBox.Dock = CType(3, ChartFX.WinForms.DockArea)
        Me.Chart1.Location = New System.Drawing.Point(0, 0)
        Me.Chart1.Name = "Chart1"
        Me.Chart1.Size = New System.Drawing.Size(644, 364)
        Me.Chart1.TabIndex = 20
        TitleDockable1.Text = "Warmup Graph"
        Me.Chart1.Titles.AddRange(New ChartFX.WinForms.TitleDockable() {TitleDockable1})
        '
        'lstViewResponses
        '
        Me.lstViewResponses.Alignment = System.Windows.Forms.ListViewAlignment.[Default]
        Me.lstViewResponses.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstViewResponses.AutoArrange = False
        Me.lstViewResponses.CheckBoxes = True
        Me.lstViewResponses.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstViewResponses.FullRowSelect = True
        Me.lstViewResponses.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstViewResponses.HideSelection = False
        Me.lstViewResponses.Location = New System.Drawing.Point(3, 66)
        Me.lstViewResponses.MultiSelect = False
        Me.lstViewResponses.Name = "lstViewResponses"
        Me.lstViewResponses.ShowGroups = False
        Me.lstViewResponses.Size = New System.Drawing.Size(120, 258)
        Me.lstViewResponses.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstViewResponses.TabIndex = 23
        Me.lstViewResponses.UseCompatibleStateImageBehavior = False
        Me.lstViewResponses.View = System.Windows.Forms.View.Details
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 24)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lstViewResponses)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.NumAvgWindow)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblSnapCount)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblSnapLength)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkNormalize)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Chart1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Size = New System.Drawing.Size(772, 392)
        Me.SplitContainer1.SplitterDistance = 124
        Me.SplitContainer1.TabIndex = 24
        '
        'NumAvgWindow
        '
        Me.NumAvgWindow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NumAvgWindow.IntegerOnly = True
        Me.NumAvgWindow.Location = New System.Drawing.Point(6, 343)
        Me.NumAvgWindow.Margin = New System.Windows.Forms.Padding(0)
        Me.NumAvgWindow.Maximum = 999999999.0R
        Me.NumAvgWindow.Minimum = 1.0R
        Me.NumAvgWindow.Name = "NumAvgWindow"
        Me.NumAvgWindow.Size = New System.Drawing.Size(95, 21)
        Me.NumAvgWindow.TabIndex = 22
        Me.NumAvgWindow.Value = 1.0R
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Controls.Add(Me.btnSetWarmupTime)
        Me.Panel1.Controls.Add(Me.NumWarmUpTime)
        Me.Panel1.Controls.Add(Me.cboTimeUnits)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 364)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(644, 28)
        Me.Panel1.TabIndex = 0
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(557, 3)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(84, 22)
        Me.btnClose.TabIndex = 22
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'NumWarmUpTime
        '
        Me.NumWarmUpTime.IntegerOnly = False
        Me.NumWarmUpTime.Location = New System.Drawing.Point(0, 3)
        Me.NumWarmUpTime.Margin = New System.Windows.Forms.Padding(0)
        Me.NumWarmUpTime.Maximum = 999999999.0R
        Me.NumWarmUpTime.Minimum = 0.0R
        Me.NumWarmUpTime.Name = "NumWarmUpTime"
        Me.NumWarmUpTime.Size = New System.Drawing.Size(100, 21)
        Me.NumWarmUpTime.TabIndex = 21
        Me.NumWarmUpTime.Value = 0.0R
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(149, 6)
        '
        'CreateNewToolStripMenuItem
        '
        Me.CreateNewToolStripMenuItem.Name = "CreateNewToolStripMenuItem"
        Me.CreateNewToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CreateNewToolStripMenuItem.Text = "Create New"
        '
        'WarmupGraphFrm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(772, 416)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.MainMenu)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MainMenu
        Me.MinimumSize = New System.Drawing.Size(200, 120)
        Me.Name = "WarmupGraphFrm"
        Me.Text = "Graph for {0}"
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents RowsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResponsesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewResponseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSnapCount As System.Windows.Forms.Label
    Friend WithEvents lblSnapLength As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkNormalize As System.Windows.Forms.CheckBox
    Friend WithEvents cboTimeUnits As System.Windows.Forms.ComboBox
    Friend WithEvents btnSetWarmupTime As System.Windows.Forms.Button
    Friend WithEvents Chart1 As ChartFX.WinForms.Chart
    Friend WithEvents NumWarmUpTime As AutoStat.NumUpDownControl
    Friend WithEvents NumAvgWindow As AutoStat.NumUpDownControl
    Friend WithEvents lstViewResponses As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents CloseAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CreateNewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
