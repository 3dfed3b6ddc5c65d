<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_main
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveDefaultToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PreferencesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PathToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConveyorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PathMoverToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PowerFreeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ASRSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BridgeCraneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btn_Duplicate As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_Shadow As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ComboBox2 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PathWidth As UC_numericupdown

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&File")
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&Open...")
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&Save...")
        Me.SaveDefaultToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Save as &Default")
        Me.PreferencesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&Preferences...")
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("E&xit")
        Me.PathToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&Path")
        Me.ConveyorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Conveyor")
        Me.PathMoverToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Path Mover")
        Me.PowerFreeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Power && Free")
        Me.ASRSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("ASRS")
        Me.BridgeCraneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Bridge Crane")
        Me.btn_Duplicate = New System.Windows.Forms.ToolStripButton("Duplicate")
        Me.btn_Shadow = New System.Windows.Forms.ToolStripButton("Shadow")
        Me.btn_Delete = New System.Windows.Forms.ToolStripButton("Delete")
        Me.ComboBox2 = New System.Windows.Forms.ToolStripComboBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PathWidth = New UC_numericupdown()
        myedittools = New Edittools()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.SaveDefaultToolStripMenuItem, New System.Windows.Forms.ToolStripSeparator(), Me.PreferencesToolStripMenuItem, New System.Windows.Forms.ToolStripSeparator(), Me.ExitToolStripMenuItem})
        Me.SaveToolStripMenuItem.Enabled = False
        Me.ConveyorToolStripMenuItem.Checked = True
        Me.PathToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConveyorToolStripMenuItem, Me.PathMoverToolStripMenuItem, Me.PowerFreeToolStripMenuItem, Me.ASRSToolStripMenuItem, Me.BridgeCraneToolStripMenuItem})
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.PathToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'myedittools
        '
        Me.btn_Duplicate.Enabled = False
        Me.btn_Shadow.Enabled = False
        Me.btn_Delete.Enabled = False
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Items.AddRange(New Object() {"Coarse", "Fine"})
        Me.ComboBox2.ToolTipText = "Detail"
        myedittools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {New System.Windows.Forms.ToolStripSeparator(), Me.btn_Duplicate, Me.btn_Shadow, Me.btn_Delete, New System.Windows.Forms.ToolStripSeparator(), Me.ComboBox2})
        myedittools.Name = "myedittools"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer1.Panel1.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ListView1)
        Me.SplitContainer1.Size = New System.Drawing.Size(700, 560)
        Me.SplitContainer1.SplitterDistance = 360
        '
        'TabControl1
        '
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        '
        'ListView1
        '
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.Name = "ListView1"
        ' add_to_listview fills the columns by their header text.
        For Each header As String In New String() {"Name", "Type", "CellFile", "Visible", "Offset[W][L][H]", "Color[Transp]", "Separate", "Object[W][L][H]", "Interval", "NoHeight", "Grounded", "Floor", "Break", "Move[W][L][H]", "Sides", "Caps"}
            Me.ListView1.Columns.Add(header)
        Next
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Size = New System.Drawing.Size(160, 560)
        Me.Panel1.Controls.Add(mycontrol)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.PathWidth)
        mycontrol.Location = New System.Drawing.Point(4, 4)
        Me.Label1.Location = New System.Drawing.Point(4, 384)
        Me.Label1.Size = New System.Drawing.Size(150, 16)
        Me.Label1.Text = "Path width"
        Me.PathWidth.Location = New System.Drawing.Point(4, 402)
        '
        'frm_main
        '
        Me.ClientSize = New System.Drawing.Size(860, 620)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(myedittools)
        Me.Controls.Add(Me.MenuStrip1)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frm_main"
        Me.Text = "Template Editor"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
