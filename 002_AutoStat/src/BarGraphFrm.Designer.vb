<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BarGraphFrm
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BarGraphFrm))
    Me.lstViewResponses = New System.Windows.Forms.ListView()
    Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
    Me.MainMenu = New System.Windows.Forms.MenuStrip()
    Me.RowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.CloseAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ResponsesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.NewResponseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.HelpToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
    Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
    Me.Chart1 = New ChartFX.WinForms.Chart()
    Me.CreateNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
    Me.MainMenu.SuspendLayout()
    Me.SplitContainer1.Panel1.SuspendLayout()
    Me.SplitContainer1.Panel2.SuspendLayout()
    Me.SplitContainer1.SuspendLayout()
    CType(Me.Chart1,System.ComponentModel.ISupportInitialize).BeginInit
    Me.SuspendLayout
    '
    'lstViewResponses
    '
    Me.lstViewResponses.AccessibleRole = System.Windows.Forms.AccessibleRole.None
    Me.lstViewResponses.CheckBoxes = true
    Me.lstViewResponses.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
    Me.lstViewResponses.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lstViewResponses.FullRowSelect = true
    Me.lstViewResponses.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
    Me.lstViewResponses.Location = New System.Drawing.Point(0, 0)
    Me.lstViewResponses.MultiSelect = false
    Me.lstViewResponses.Name = "lstViewResponses"
    Me.lstViewResponses.Size = New System.Drawing.Size(124, 392)
    Me.lstViewResponses.TabIndex = 1
    Me.lstViewResponses.UseCompatibleStateImageBehavior = false
    Me.lstViewResponses.View = System.Windows.Forms.View.Details
    '
    'ColumnHeader1
    '
    Me.ColumnHeader1.Text = "Responses"
    Me.ColumnHeader1.Width = 80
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
    'SplitContainer1
    '
    Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.SplitContainer1.Location = New System.Drawing.Point(0, 24)
    Me.SplitContainer1.Name = "SplitContainer1"
    '
    'SplitContainer1.Panel1
    '
    Me.SplitContainer1.Panel1.Controls.Add(Me.lstViewResponses)
    '
    'SplitContainer1.Panel2
    '
    Me.SplitContainer1.Panel2.Controls.Add(Me.Chart1)
    Me.SplitContainer1.Size = New System.Drawing.Size(772, 392)
    Me.SplitContainer1.SplitterDistance = 124
    Me.SplitContainer1.TabIndex = 8
    '
    'Chart1
    '
    Me.Chart1.AllSeries.Gallery = ChartFX.WinForms.Gallery.Bar
    Me.Chart1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Chart1.LegendBox.Dock = CType(3, ChartFX.WinForms.DockArea)
    Me.Chart1.Location = New System.Drawing.Point(0, 0)
    Me.Chart1.Name = "Chart1"
    Me.Chart1.Size = New System.Drawing.Size(644, 392)
    Me.Chart1.TabIndex = 21
    TitleDockable1.Text = ""
    Me.Chart1.Titles.AddRange(New ChartFX.WinForms.TitleDockable() {TitleDockable1})
    Me.Chart1.View3D.Enabled = true
    '
    'CreateNewToolStripMenuItem
    '
    Me.CreateNewToolStripMenuItem.Name = "CreateNewToolStripMenuItem"
    Me.CreateNewToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
    Me.CreateNewToolStripMenuItem.Text = "Create New"
    '
    'ToolStripMenuItem1
    '
    Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
    Me.ToolStripMenuItem1.Size = New System.Drawing.Size(149, 6)
    '
    'BarGraphFrm
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.ClientSize = New System.Drawing.Size(772, 416)
    Me.Controls.Add(Me.SplitContainer1)
    Me.Controls.Add(Me.MainMenu)
    Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
    Me.MainMenuStrip = Me.MainMenu
    Me.MinimumSize = New System.Drawing.Size(200, 120)
    Me.Name = "BarGraphFrm"
    Me.Text = "{0}"
    Me.MainMenu.ResumeLayout(false)
    Me.MainMenu.PerformLayout
    Me.SplitContainer1.Panel1.ResumeLayout(false)
    Me.SplitContainer1.Panel2.ResumeLayout(false)
    Me.SplitContainer1.Panel2.PerformLayout
    Me.SplitContainer1.ResumeLayout(false)
    CType(Me.Chart1,System.ComponentModel.ISupportInitialize).EndInit
    Me.ResumeLayout(false)
    Me.PerformLayout

End Sub
  Friend WithEvents lstViewResponses As System.Windows.Forms.ListView
  Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
  Friend WithEvents RowsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ResponsesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents NewResponseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents HelpToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
  Private WithEvents Chart1 As ChartFX.WinForms.Chart
  Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
  Friend WithEvents CloseAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents CreateNewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
