<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RunsTabUserControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RunsTabUserControl))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ButtonToolStrip = New System.Windows.Forms.ToolStrip
        Me.TSBtnViewReports = New System.Windows.Forms.ToolStripSplitButton
        Me.TSMnuModelReport = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMnuReports = New System.Windows.Forms.ToolStripMenuItem
        Me.TSBtnViewAPReports = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.TSBtnMsgFile = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.TSBtnErrorRun = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.TSBtnRunAnimation = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.TSBtnDeleteRun = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.TSBtnDeleteUnused = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.TSBtnHelp = New System.Windows.Forms.ToolStripButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rdoCompletedRuns = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.rdoErrorRuns = New System.Windows.Forms.RadioButton
        Me.RunsTreeView = New AutoStat.ASMultiSelectTreeView
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.DoAllRunsButton = New System.Windows.Forms.Button
        Me.DoSomeRunsButton = New System.Windows.Forms.Button
        Me.DoRunsUntilButton = New System.Windows.Forms.Button
        Me.GroupBox2.SuspendLayout()
        Me.ButtonToolStrip.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.RunsTreeView)
        Me.GroupBox2.Controls.Add(Me.ButtonToolStrip)
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 57)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(395, 252)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Current Runs"
        '
        'ButtonToolStrip
        '
        Me.ButtonToolStrip.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ButtonToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ButtonToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBtnViewReports, Me.TSBtnViewAPReports, Me.ToolStripSeparator1, Me.TSBtnMsgFile, Me.ToolStripSeparator2, Me.TSBtnErrorRun, Me.ToolStripSeparator4, Me.TSBtnRunAnimation, Me.ToolStripSeparator3, Me.TSBtnDeleteRun, Me.ToolStripSeparator5, Me.TSBtnDeleteUnused, Me.ToolStripSeparator6, Me.TSBtnHelp})
        Me.ButtonToolStrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ButtonToolStrip.Location = New System.Drawing.Point(3, 203)
        Me.ButtonToolStrip.Name = "ButtonToolStrip"
        Me.ButtonToolStrip.Size = New System.Drawing.Size(389, 46)
        Me.ButtonToolStrip.TabIndex = 12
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
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 23)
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
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 23)
        '
        'TSBtnDeleteUnused
        '
        Me.TSBtnDeleteUnused.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtnDeleteUnused.Image = CType(resources.GetObject("TSBtnDeleteUnused.Image"), System.Drawing.Image)
        Me.TSBtnDeleteUnused.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnDeleteUnused.Margin = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.TSBtnDeleteUnused.Name = "TSBtnDeleteUnused"
        Me.TSBtnDeleteUnused.Size = New System.Drawing.Size(116, 19)
        Me.TSBtnDeleteUnused.Text = "Delete Unused Runs"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 23)
        '
        'TSBtnHelp
        '
        Me.TSBtnHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSBtnHelp.Image = CType(resources.GetObject("TSBtnHelp.Image"), System.Drawing.Image)
        Me.TSBtnHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnHelp.Margin = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.TSBtnHelp.Name = "TSBtnHelp"
        Me.TSBtnHelp.Size = New System.Drawing.Size(36, 19)
        Me.TSBtnHelp.Text = "Help"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rdoCompletedRuns)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.rdoErrorRuns)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 17)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(389, 31)
        Me.Panel1.TabIndex = 11
        '
        'rdoCompletedRuns
        '
        Me.rdoCompletedRuns.AutoSize = True
        Me.rdoCompletedRuns.Checked = True
        Me.rdoCompletedRuns.Location = New System.Drawing.Point(59, 3)
        Me.rdoCompletedRuns.Name = "rdoCompletedRuns"
        Me.rdoCompletedRuns.Size = New System.Drawing.Size(103, 17)
        Me.rdoCompletedRuns.TabIndex = 1
        Me.rdoCompletedRuns.TabStop = True
        Me.rdoCompletedRuns.Text = "Completed Runs"
        Me.rdoCompletedRuns.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Display:"
        '
        'rdoErrorRuns
        '
        Me.rdoErrorRuns.AutoSize = True
        Me.rdoErrorRuns.Location = New System.Drawing.Point(168, 3)
        Me.rdoErrorRuns.Name = "rdoErrorRuns"
        Me.rdoErrorRuns.Size = New System.Drawing.Size(76, 17)
        Me.rdoErrorRuns.TabIndex = 2
        Me.rdoErrorRuns.Text = "Error Runs"
        Me.rdoErrorRuns.UseVisualStyleBackColor = True
        '
        'RunsTreeView
        '
        Me.RunsTreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RunsTreeView.DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawText
        Me.RunsTreeView.HideSelection = False
        Me.RunsTreeView.Location = New System.Drawing.Point(3, 48)
        Me.RunsTreeView.Name = "RunsTreeView"
        Me.RunsTreeView.SelectedNodes = CType(resources.GetObject("RunsTreeView.SelectedNodes"), System.Collections.Generic.List(Of System.Windows.Forms.TreeNode))
        Me.RunsTreeView.Size = New System.Drawing.Size(389, 155)
        Me.RunsTreeView.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.DoAllRunsButton)
        Me.GroupBox1.Controls.Add(Me.DoSomeRunsButton)
        Me.GroupBox1.Controls.Add(Me.DoRunsUntilButton)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(395, 48)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Run Execution"
        '
        'DoAllRunsButton
        '
        Me.DoAllRunsButton.Location = New System.Drawing.Point(9, 19)
        Me.DoAllRunsButton.Name = "DoAllRunsButton"
        Me.DoAllRunsButton.Size = New System.Drawing.Size(91, 23)
        Me.DoAllRunsButton.TabIndex = 0
        Me.DoAllRunsButton.Text = "Do All Runs"
        Me.DoAllRunsButton.UseVisualStyleBackColor = True
        '
        'DoSomeRunsButton
        '
        Me.DoSomeRunsButton.Location = New System.Drawing.Point(106, 19)
        Me.DoSomeRunsButton.Name = "DoSomeRunsButton"
        Me.DoSomeRunsButton.Size = New System.Drawing.Size(91, 23)
        Me.DoSomeRunsButton.TabIndex = 1
        Me.DoSomeRunsButton.Text = "Do Some Runs"
        Me.DoSomeRunsButton.UseVisualStyleBackColor = True
        '
        'DoRunsUntilButton
        '
        Me.DoRunsUntilButton.Location = New System.Drawing.Point(203, 19)
        Me.DoRunsUntilButton.Name = "DoRunsUntilButton"
        Me.DoRunsUntilButton.Size = New System.Drawing.Size(91, 23)
        Me.DoRunsUntilButton.TabIndex = 2
        Me.DoRunsUntilButton.Text = "Do Runs Until"
        Me.DoRunsUntilButton.UseVisualStyleBackColor = True
        '
        'RunsTabUserControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "RunsTabUserControl"
        Me.Size = New System.Drawing.Size(401, 312)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ButtonToolStrip.ResumeLayout(False)
        Me.ButtonToolStrip.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DoRunsUntilButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DoAllRunsButton As System.Windows.Forms.Button
    Friend WithEvents DoSomeRunsButton As System.Windows.Forms.Button
    Friend WithEvents RunsTreeView As AutoStat.ASMultiSelectTreeView
    Friend WithEvents rdoErrorRuns As System.Windows.Forms.RadioButton
    Friend WithEvents rdoCompletedRuns As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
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
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnDeleteUnused As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnHelp As System.Windows.Forms.ToolStripButton

End Class
