<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AutoStatFrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MainMenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CloseMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RecentSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.ExitSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.ExitMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ModelMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.PropertiesMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SetupWizardMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AutoModAuditMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ResponseAuditMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ParallelSetupMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MainTabControl = New System.Windows.Forms.TabControl
        Me.FactorsTabPage = New System.Windows.Forms.TabPage
        Me.FactorsTab = New AutoStatGUI.FactorsTabUserControl
        Me.ResponsesTabPage = New System.Windows.Forms.TabPage
        Me.ResponsesTab = New AutoStatGUI.ResponsesTabUserControl
        Me.AnalysisTabPage = New System.Windows.Forms.TabPage
        Me.AnalysisTab = New AutoStatGUI.AnalysisTabUserControl
        Me.RunsTabPage = New System.Windows.Forms.TabPage
        Me.RunsTab = New AutoStatGUI.RunsTabUserControl
        Me.OpenModelDialog = New System.Windows.Forms.OpenFileDialog
        Me.MainMenuStrip1.SuspendLayout()
        Me.MainTabControl.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenuStrip1
        '
        Me.MainMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.ModelMenu})
        Me.MainMenuStrip1.Name = "MainMenuStrip1"
        Me.MainMenuStrip1.Text = "MainMenuStrip1"
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenMenuItem, Me.SaveMenuItem, Me.CloseMenuItem, Me.RecentSeparator, Me.ExitSeparator, Me.ExitMenuItem})
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.Text = "&File"
        '
        'OpenMenuItem
        '
        Me.OpenMenuItem.Name = "OpenMenuItem"
        Me.OpenMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenMenuItem.Text = "&Open Model..."
        '
        'SaveMenuItem
        '
        Me.SaveMenuItem.Name = "SaveMenuItem"
        Me.SaveMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveMenuItem.Text = "&Save"
        '
        'CloseMenuItem
        '
        Me.CloseMenuItem.Name = "CloseMenuItem"
        Me.CloseMenuItem.Text = "&Close Model"
        '
        'ExitMenuItem
        '
        Me.ExitMenuItem.Name = "ExitMenuItem"
        Me.ExitMenuItem.Text = "E&xit"
        '
        'ModelMenu
        '
        Me.ModelMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PropertiesMenuItem, Me.SetupWizardMenuItem, Me.AutoModAuditMenuItem, Me.ResponseAuditMenuItem, Me.ParallelSetupMenuItem})
        Me.ModelMenu.Name = "ModelMenu"
        Me.ModelMenu.Text = "&Model"
        '
        'PropertiesMenuItem
        '
        Me.PropertiesMenuItem.Name = "PropertiesMenuItem"
        Me.PropertiesMenuItem.Text = "&Properties..."
        '
        'SetupWizardMenuItem
        '
        Me.SetupWizardMenuItem.Name = "SetupWizardMenuItem"
        Me.SetupWizardMenuItem.Text = "Setup &Wizard..."
        '
        'AutoModAuditMenuItem
        '
        Me.AutoModAuditMenuItem.Name = "AutoModAuditMenuItem"
        Me.AutoModAuditMenuItem.Text = "&AutoMod Audit Setup..."
        '
        'ResponseAuditMenuItem
        '
        Me.ResponseAuditMenuItem.Name = "ResponseAuditMenuItem"
        Me.ResponseAuditMenuItem.Text = "&Response Audit Setup..."
        '
        'ParallelSetupMenuItem
        '
        Me.ParallelSetupMenuItem.Name = "ParallelSetupMenuItem"
        Me.ParallelSetupMenuItem.Text = "Parallel &Execution Setup..."
        '
        'MainTabControl
        '
        Me.MainTabControl.Controls.Add(Me.FactorsTabPage)
        Me.MainTabControl.Controls.Add(Me.ResponsesTabPage)
        Me.MainTabControl.Controls.Add(Me.AnalysisTabPage)
        Me.MainTabControl.Controls.Add(Me.RunsTabPage)
        Me.MainTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTabControl.Name = "MainTabControl"
        Me.MainTabControl.SelectedIndex = 0
        '
        'FactorsTabPage
        '
        Me.FactorsTabPage.Controls.Add(Me.FactorsTab)
        Me.FactorsTabPage.Name = "FactorsTabPage"
        Me.FactorsTabPage.Text = "Factors"
        Me.FactorsTab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FactorsTab.Name = "FactorsTab"
        '
        'ResponsesTabPage
        '
        Me.ResponsesTabPage.Controls.Add(Me.ResponsesTab)
        Me.ResponsesTabPage.Name = "ResponsesTabPage"
        Me.ResponsesTabPage.Text = "Responses"
        Me.ResponsesTab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResponsesTab.Name = "ResponsesTab"
        '
        'AnalysisTabPage
        '
        Me.AnalysisTabPage.Controls.Add(Me.AnalysisTab)
        Me.AnalysisTabPage.Name = "AnalysisTabPage"
        Me.AnalysisTabPage.Text = "Analysis"
        Me.AnalysisTab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AnalysisTab.Name = "AnalysisTab"
        '
        'RunsTabPage
        '
        Me.RunsTabPage.Controls.Add(Me.RunsTab)
        Me.RunsTabPage.Name = "RunsTabPage"
        Me.RunsTabPage.Text = "Runs"
        Me.RunsTab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RunsTab.Name = "RunsTab"
        '
        'OpenModelDialog
        '
        Me.OpenModelDialog.Filter = "ZalvaNex AP models (options.def)|options.def|AutoMod models (*.mod)|*.mod"
        Me.OpenModelDialog.Title = "Open Model"
        '
        'AutoStatFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 480)
        Me.Controls.Add(Me.MainTabControl)
        Me.Controls.Add(Me.MainMenuStrip1)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MainMenuStrip1
        Me.Name = "AutoStatFrm"
        Me.Text = "AutoStat"
        Me.MainMenuStrip1.ResumeLayout(False)
        Me.MainMenuStrip1.PerformLayout()
        Me.MainTabControl.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MainMenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecentSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModelMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PropertiesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetupWizardMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoModAuditMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResponseAuditMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ParallelSetupMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainTabControl As System.Windows.Forms.TabControl
    Friend WithEvents FactorsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents FactorsTab As AutoStatGUI.FactorsTabUserControl
    Friend WithEvents ResponsesTabPage As System.Windows.Forms.TabPage
    Friend WithEvents ResponsesTab As AutoStatGUI.ResponsesTabUserControl
    Friend WithEvents AnalysisTabPage As System.Windows.Forms.TabPage
    Friend WithEvents AnalysisTab As AutoStatGUI.AnalysisTabUserControl
    Friend WithEvents RunsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents RunsTab As AutoStatGUI.RunsTabUserControl
    Friend WithEvents OpenModelDialog As System.Windows.Forms.OpenFileDialog
End Class
