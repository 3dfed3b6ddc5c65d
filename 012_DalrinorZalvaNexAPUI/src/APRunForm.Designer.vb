Partial Class APRunForm

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(APRunForm))
		Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
		Me.TabControl1 = New System.Windows.Forms.TabControl
		Me.tabRunOutput = New System.Windows.Forms.TabPage
		Me.txtDbgFile3 = New System.Windows.Forms.TextBox
		Me.txtDbgFile2 = New System.Windows.Forms.TextBox
		Me.txtDbgFile1 = New System.Windows.Forms.TextBox
		Me.txtDbgCLine = New System.Windows.Forms.TextBox
		Me.txtDbgSocket = New System.Windows.Forms.TextBox
		Me.txtDbgModel = New System.Windows.Forms.TextBox
		Me.txtRunOutput = New System.Windows.Forms.RichTextBox
		Me.tabWarnOutput = New System.Windows.Forms.TabPage
		Me.txtWarnOutput = New System.Windows.Forms.RichTextBox
		Me.lblStatus = New System.Windows.Forms.Label
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.cmdEject = New System.Windows.Forms.Button
		Me.cmdStop = New System.Windows.Forms.Button
		Me.cmdPause = New System.Windows.Forms.Button
		Me.cmdPlay = New System.Windows.Forms.Button
		Me.txtDbgCounter = New System.Windows.Forms.TextBox
		Me.RunToolTips = New System.Windows.Forms.ToolTip(Me.components)
		Me.TabControl1.SuspendLayout()
		Me.tabRunOutput.SuspendLayout()
		Me.tabWarnOutput.SuspendLayout()
		Me.Panel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'ProgressBar1
		'
		Me.ProgressBar1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ProgressBar1.Location = New System.Drawing.Point(8, 24)
		Me.ProgressBar1.Name = "ProgressBar1"
		Me.ProgressBar1.Size = New System.Drawing.Size(776, 16)
		Me.ProgressBar1.TabIndex = 0
		'
		'TabControl1
		'
		Me.TabControl1.Controls.Add(Me.tabRunOutput)
		Me.TabControl1.Controls.Add(Me.tabWarnOutput)
		Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TabControl1.Location = New System.Drawing.Point(0, 0)
		Me.TabControl1.Name = "TabControl1"
		Me.TabControl1.SelectedIndex = 0
		Me.TabControl1.Size = New System.Drawing.Size(792, 405)
		Me.TabControl1.TabIndex = 1
		'
		'tabRunOutput
		'
		Me.tabRunOutput.Controls.Add(Me.txtDbgFile3)
		Me.tabRunOutput.Controls.Add(Me.txtDbgFile2)
		Me.tabRunOutput.Controls.Add(Me.txtDbgFile1)
		Me.tabRunOutput.Controls.Add(Me.txtDbgCLine)
		Me.tabRunOutput.Controls.Add(Me.txtDbgSocket)
		Me.tabRunOutput.Controls.Add(Me.txtDbgModel)
		Me.tabRunOutput.Controls.Add(Me.txtRunOutput)
		Me.tabRunOutput.Location = New System.Drawing.Point(4, 22)
		Me.tabRunOutput.Name = "tabRunOutput"
		Me.tabRunOutput.Size = New System.Drawing.Size(784, 379)
		Me.tabRunOutput.TabIndex = 0
		Me.tabRunOutput.Text = "Output"
		'
		'txtDbgFile3
		'
		Me.txtDbgFile3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.txtDbgFile3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtDbgFile3.ForeColor = System.Drawing.Color.White
		Me.txtDbgFile3.Location = New System.Drawing.Point(336, 136)
		Me.txtDbgFile3.Name = "txtDbgFile3"
		Me.txtDbgFile3.Size = New System.Drawing.Size(424, 21)
		Me.txtDbgFile3.TabIndex = 9
		Me.txtDbgFile3.Text = ""
		Me.txtDbgFile3.Visible = False
		'
		'txtDbgFile2
		'
		Me.txtDbgFile2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.txtDbgFile2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtDbgFile2.ForeColor = System.Drawing.Color.White
		Me.txtDbgFile2.Location = New System.Drawing.Point(336, 112)
		Me.txtDbgFile2.Name = "txtDbgFile2"
		Me.txtDbgFile2.Size = New System.Drawing.Size(424, 21)
		Me.txtDbgFile2.TabIndex = 8
		Me.txtDbgFile2.Text = ""
		Me.txtDbgFile2.Visible = False
		'
		'txtDbgFile1
		'
		Me.txtDbgFile1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.txtDbgFile1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtDbgFile1.ForeColor = System.Drawing.Color.White
		Me.txtDbgFile1.Location = New System.Drawing.Point(336, 88)
		Me.txtDbgFile1.Name = "txtDbgFile1"
		Me.txtDbgFile1.Size = New System.Drawing.Size(424, 21)
		Me.txtDbgFile1.TabIndex = 7
		Me.txtDbgFile1.Text = ""
		Me.txtDbgFile1.Visible = False
		'
		'txtDbgCLine
		'
		Me.txtDbgCLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.txtDbgCLine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtDbgCLine.ForeColor = System.Drawing.Color.White
		Me.txtDbgCLine.Location = New System.Drawing.Point(184, 64)
		Me.txtDbgCLine.Name = "txtDbgCLine"
		Me.txtDbgCLine.ReadOnly = True
		Me.txtDbgCLine.Size = New System.Drawing.Size(576, 21)
		Me.txtDbgCLine.TabIndex = 6
		Me.txtDbgCLine.Text = ""
		Me.txtDbgCLine.Visible = False
		'
		'txtDbgSocket
		'
		Me.txtDbgSocket.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.txtDbgSocket.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtDbgSocket.ForeColor = System.Drawing.Color.White
		Me.txtDbgSocket.Location = New System.Drawing.Point(184, 40)
		Me.txtDbgSocket.Name = "txtDbgSocket"
		Me.txtDbgSocket.ReadOnly = True
		Me.txtDbgSocket.Size = New System.Drawing.Size(576, 21)
		Me.txtDbgSocket.TabIndex = 5
		Me.txtDbgSocket.Text = ""
		Me.txtDbgSocket.Visible = False
		'
		'txtDbgModel
		'
		Me.txtDbgModel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.txtDbgModel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtDbgModel.ForeColor = System.Drawing.Color.White
		Me.txtDbgModel.Location = New System.Drawing.Point(184, 16)
		Me.txtDbgModel.Name = "txtDbgModel"
		Me.txtDbgModel.ReadOnly = True
		Me.txtDbgModel.Size = New System.Drawing.Size(576, 21)
		Me.txtDbgModel.TabIndex = 4
		Me.txtDbgModel.Text = ""
		Me.txtDbgModel.Visible = False
		'
		'txtRunOutput
		'
		Me.txtRunOutput.BackColor = System.Drawing.SystemColors.Control
		Me.txtRunOutput.Dock = System.Windows.Forms.DockStyle.Fill
		Me.txtRunOutput.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtRunOutput.Location = New System.Drawing.Point(0, 0)
		Me.txtRunOutput.Name = "txtRunOutput"
		Me.txtRunOutput.ReadOnly = True
		Me.txtRunOutput.Size = New System.Drawing.Size(784, 379)
		Me.txtRunOutput.TabIndex = 0
		Me.txtRunOutput.Text = ""
		Me.txtRunOutput.WordWrap = False
		'
		'tabWarnOutput
		'
		Me.tabWarnOutput.Controls.Add(Me.txtWarnOutput)
		Me.tabWarnOutput.Location = New System.Drawing.Point(4, 22)
		Me.tabWarnOutput.Name = "tabWarnOutput"
		Me.tabWarnOutput.Size = New System.Drawing.Size(784, 379)
		Me.tabWarnOutput.TabIndex = 1
		Me.tabWarnOutput.Text = "Warning"
		'
		'txtWarnOutput
		'
		Me.txtWarnOutput.BackColor = System.Drawing.SystemColors.Control
		Me.txtWarnOutput.Dock = System.Windows.Forms.DockStyle.Fill
		Me.txtWarnOutput.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtWarnOutput.Location = New System.Drawing.Point(0, 0)
		Me.txtWarnOutput.Name = "txtWarnOutput"
		Me.txtWarnOutput.ReadOnly = True
		Me.txtWarnOutput.Size = New System.Drawing.Size(784, 379)
		Me.txtWarnOutput.TabIndex = 0
		Me.txtWarnOutput.Text = ""
		Me.txtWarnOutput.WordWrap = False
		'
		'lblStatus
		'
		Me.lblStatus.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStatus.Location = New System.Drawing.Point(8, 0)
		Me.lblStatus.Name = "lblStatus"
		Me.lblStatus.Size = New System.Drawing.Size(776, 24)
		Me.lblStatus.TabIndex = 6
		Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.cmdEject)
		Me.Panel1.Controls.Add(Me.cmdStop)
		Me.Panel1.Controls.Add(Me.cmdPause)
		Me.Panel1.Controls.Add(Me.cmdPlay)
		Me.Panel1.Controls.Add(Me.ProgressBar1)
		Me.Panel1.Controls.Add(Me.lblStatus)
		Me.Panel1.Controls.Add(Me.txtDbgCounter)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.Panel1.Location = New System.Drawing.Point(0, 405)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(792, 88)
		Me.Panel1.TabIndex = 7
		'
		'cmdEject
		'
		Me.cmdEject.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.cmdEject.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cmdEject.Image = CType(resources.GetObject("cmdEject.Image"), System.Drawing.Image)
		Me.cmdEject.Location = New System.Drawing.Point(440, 48)
		Me.cmdEject.Name = "cmdEject"
		Me.cmdEject.Size = New System.Drawing.Size(32, 32)
		Me.cmdEject.TabIndex = 3
		Me.RunToolTips.SetToolTip(Me.cmdEject, "Cancel the run if running and close this window")
		'
		'cmdStop
		'
		Me.cmdStop.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.cmdStop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cmdStop.Image = CType(resources.GetObject("cmdStop.Image"), System.Drawing.Image)
		Me.cmdStop.Location = New System.Drawing.Point(400, 48)
		Me.cmdStop.Name = "cmdStop"
		Me.cmdStop.Size = New System.Drawing.Size(32, 32)
		Me.cmdStop.TabIndex = 2
		Me.RunToolTips.SetToolTip(Me.cmdStop, "Stop the run")
		'
		'cmdPause
		'
		Me.cmdPause.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.cmdPause.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cmdPause.Image = CType(resources.GetObject("cmdPause.Image"), System.Drawing.Image)
		Me.cmdPause.Location = New System.Drawing.Point(360, 48)
		Me.cmdPause.Name = "cmdPause"
		Me.cmdPause.Size = New System.Drawing.Size(32, 32)
		Me.cmdPause.TabIndex = 1
		Me.RunToolTips.SetToolTip(Me.cmdPause, "Pause the run")
		'
		'cmdPlay
		'
		Me.cmdPlay.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.cmdPlay.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cmdPlay.Image = CType(resources.GetObject("cmdPlay.Image"), System.Drawing.Image)
		Me.cmdPlay.Location = New System.Drawing.Point(320, 48)
		Me.cmdPlay.Name = "cmdPlay"
		Me.cmdPlay.Size = New System.Drawing.Size(32, 32)
		Me.cmdPlay.TabIndex = 0
		Me.RunToolTips.SetToolTip(Me.cmdPlay, "Continue the run")
		'
		'txtDbgCounter
		'
		Me.txtDbgCounter.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.txtDbgCounter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtDbgCounter.ForeColor = System.Drawing.Color.White
		Me.txtDbgCounter.Location = New System.Drawing.Point(560, 56)
		Me.txtDbgCounter.Name = "txtDbgCounter"
		Me.txtDbgCounter.Size = New System.Drawing.Size(152, 21)
		Me.txtDbgCounter.TabIndex = 7
		Me.txtDbgCounter.Text = ""
		Me.txtDbgCounter.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.txtDbgCounter.Visible = False
		'
		'APRunForm
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
		Me.ClientSize = New System.Drawing.Size(792, 493)
		Me.Controls.Add(Me.TabControl1)
		Me.Controls.Add(Me.Panel1)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "APRunForm"
		Me.TabControl1.ResumeLayout(False)
		Me.tabRunOutput.ResumeLayout(False)
		Me.tabWarnOutput.ResumeLayout(False)
		Me.Panel1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

	Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
	Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
	Friend WithEvents txtRunOutput As System.Windows.Forms.RichTextBox
	Friend WithEvents lblStatus As System.Windows.Forms.Label
	Friend WithEvents tabRunOutput As System.Windows.Forms.TabPage
	Friend WithEvents tabWarnOutput As System.Windows.Forms.TabPage
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents cmdPlay As System.Windows.Forms.Button
	Friend WithEvents cmdPause As System.Windows.Forms.Button
	Friend WithEvents cmdStop As System.Windows.Forms.Button
	Friend WithEvents cmdEject As System.Windows.Forms.Button
	Friend WithEvents txtWarnOutput As System.Windows.Forms.RichTextBox
	Friend WithEvents txtDbgModel As System.Windows.Forms.TextBox
	Friend WithEvents txtDbgSocket As System.Windows.Forms.TextBox
	Friend WithEvents txtDbgCLine As System.Windows.Forms.TextBox
	Friend WithEvents txtDbgCounter As System.Windows.Forms.TextBox
	Friend WithEvents txtDbgFile1 As System.Windows.Forms.TextBox
	Friend WithEvents txtDbgFile2 As System.Windows.Forms.TextBox
	Friend WithEvents txtDbgFile3 As System.Windows.Forms.TextBox
	Friend WithEvents RunToolTips As System.Windows.Forms.ToolTip

End Class
