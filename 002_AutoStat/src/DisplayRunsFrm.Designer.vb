<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DisplayRunsFrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DisplayRunsFrm))
        Me.tvRuns = New System.Windows.Forms.TreeView()
        Me.MainMenu = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResponsesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewResponseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ButtonToolStrip = New System.Windows.Forms.ToolStrip()
        Me.TSBtnViewReports = New System.Windows.Forms.ToolStripSplitButton()
        Me.TSMnuModelReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMnuReports = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSBtnViewAPReports = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnMsgFile = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnDeleteRun = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnErrorRun = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnRunAnimation = New System.Windows.Forms.ToolStripButton()
        Me.MainMenu.SuspendLayout()
        Me.ButtonToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvRuns
        '
        Me.tvRuns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvRuns.HideSelection = False
        Me.tvRuns.Location = New System.Drawing.Point(0, 24)
        Me.tvRuns.Name = "tvRuns"
        Me.tvRuns.Size = New System.Drawing.Size(514, 275)
        Me.tvRuns.TabIndex = 1
        '
        'MainMenu
        '
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ResponsesToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(514, 24)
        Me.MainMenu.TabIndex = 0
        Me.MainMenu.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripMenuItem, Me.CloseToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(110, 22)
        Me.SaveToolStripMenuItem.Text = "Save ..."
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(110, 22)
        Me.CloseToolStripMenuItem.Text = "Close"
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
        Me.HelpToolStripMenuItem1.Size = New System.Drawing.Size(99, 22)
        Me.HelpToolStripMenuItem1.Text = "Help"
        '
        'ButtonToolStrip
        '
        Me.ButtonToolStrip.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ButtonToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ButtonToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBtnViewReports, Me.TSBtnViewAPReports, Me.ToolStripSeparator1, Me.TSBtnMsgFile, Me.ToolStripSeparator2, Me.TSBtnDeleteRun, Me.ToolStripSeparator3, Me.TSBtnErrorRun, Me.ToolStripSeparator4, Me.TSBtnRunAnimation})
        Me.ButtonToolStrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ButtonToolStrip.Location = New System.Drawing.Point(0, 299)
        Me.ButtonToolStrip.Name = "ButtonToolStrip"
        Me.ButtonToolStrip.Size = New System.Drawing.Size(514, 46)
        Me.ButtonToolStrip.TabIndex = 7
        Me.ButtonToolStrip.Text = "ToolStrip1"
        '
        'TSBtnViewReports
        '
        Me.TSBtnViewReports.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtnViewReports.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMnuModelReport, Me.TSMnuReports})
        Me.TSBtnViewReports.Image = CType(resources.GetObject("TSBtnViewReports.Image"), System.Drawing.Image)
        Me.TSBtnViewReports.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnViewReports.Margin = New System.Windows.Forms.Padding(3, 2, 0, 2)
        Me.TSBtnViewReports.Name = "TSBtnViewReports"
        Me.TSBtnViewReports.Size = New System.Drawing.Size(91, 19)
        Me.TSBtnViewReports.Text = "View Reports"
        '
        'TSMnuModelReport
        '
        Me.TSMnuModelReport.Checked = True
        Me.TSMnuModelReport.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMnuModelReport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSMnuModelReport.Name = "TSMnuModelReport"
        Me.TSMnuModelReport.Size = New System.Drawing.Size(240, 22)
        Me.TSMnuModelReport.Text = "Open {0}.report with {1}"
        '
        'TSMnuReports
        '
        Me.TSMnuReports.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSMnuReports.Name = "TSMnuReports"
        Me.TSMnuReports.Size = New System.Drawing.Size(240, 22)
        Me.TSMnuReports.Text = "Open *.rep with Microsoft Excel"
        '
        'TSBtnViewAPReports
        '
        Me.TSBtnViewAPReports.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtnViewAPReports.Image = CType(resources.GetObject("TSBtnViewAPReports.Image"), System.Drawing.Image)
        Me.TSBtnViewAPReports.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnViewAPReports.Margin = New System.Windows.Forms.Padding(3, 2, 0, 2)
        Me.TSBtnViewAPReports.Name = "TSBtnViewAPReports"
        Me.TSBtnViewAPReports.Size = New System.Drawing.Size(79, 19)
        Me.TSBtnViewAPReports.Text = "View Reports"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 23)
        '
        'TSBtnMsgFile
        '
        Me.TSBtnMsgFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtnMsgFile.Image = CType(resources.GetObject("TSBtnMsgFile.Image"), System.Drawing.Image)
        Me.TSBtnMsgFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnMsgFile.Margin = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.TSBtnMsgFile.Name = "TSBtnMsgFile"
        Me.TSBtnMsgFile.Size = New System.Drawing.Size(78, 19)
        Me.TSBtnMsgFile.Text = "Message File"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 23)
        '
        'TSBtnDeleteRun
        '
        Me.TSBtnDeleteRun.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtnDeleteRun.Image = CType(resources.GetObject("TSBtnDeleteRun.Image"), System.Drawing.Image)
        Me.TSBtnDeleteRun.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnDeleteRun.Margin = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.TSBtnDeleteRun.Name = "TSBtnDeleteRun"
        Me.TSBtnDeleteRun.Size = New System.Drawing.Size(68, 19)
        Me.TSBtnDeleteRun.Text = "Delete Run"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 23)
        '
        'TSBtnErrorRun
        '
        Me.TSBtnErrorRun.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtnErrorRun.Image = CType(resources.GetObject("TSBtnErrorRun.Image"), System.Drawing.Image)
        Me.TSBtnErrorRun.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnErrorRun.Margin = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.TSBtnErrorRun.Name = "TSBtnErrorRun"
        Me.TSBtnErrorRun.Size = New System.Drawing.Size(92, 19)
        Me.TSBtnErrorRun.Text = "Make Error Run"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 23)
        '
        'TSBtnRunAnimation
        '
        Me.TSBtnRunAnimation.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtnRunAnimation.Image = CType(resources.GetObject("TSBtnRunAnimation.Image"), System.Drawing.Image)
        Me.TSBtnRunAnimation.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnRunAnimation.Margin = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.TSBtnRunAnimation.Name = "TSBtnRunAnimation"
        Me.TSBtnRunAnimation.Size = New System.Drawing.Size(117, 19)
        Me.TSBtnRunAnimation.Text = "Run with Animation"
        '
        'DisplayRunsFrm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(514, 345)
        Me.Controls.Add(Me.tvRuns)
        Me.Controls.Add(Me.ButtonToolStrip)
        Me.Controls.Add(Me.MainMenu)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MainMenu
        Me.Name = "DisplayRunsFrm"
        Me.Text = "Runs Used By {0}"
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.ButtonToolStrip.ResumeLayout(False)
        Me.ButtonToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tvRuns As System.Windows.Forms.TreeView
    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResponsesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewResponseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents TSBtnViewReports As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents TSMnuModelReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMnuReports As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSBtnViewAPReports As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnMsgFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnDeleteRun As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnErrorRun As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnRunAnimation As System.Windows.Forms.ToolStripButton
End Class
