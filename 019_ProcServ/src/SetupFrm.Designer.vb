<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetupFrm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetupFrm))
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItemExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItemHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItemAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.grpOptions = New System.Windows.Forms.GroupBox()
        Me.txtLogFile = New System.Windows.Forms.TextBox()
        Me.btnBrowseLog = New System.Windows.Forms.Button()
        Me.lblLog = New System.Windows.Forms.Label()
        Me.chkSaveLog = New System.Windows.Forms.CheckBox()
        Me.numRetry = New System.Windows.Forms.NumericUpDown()
        Me.numPort = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtExecPath = New System.Windows.Forms.TextBox()
        Me.btnBrowseExeDir = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblMachine = New System.Windows.Forms.Label()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnReplace = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.cboMachines = New System.Windows.Forms.ComboBox()
        Me.mnuMachines = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuItemRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItemClearAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.lstMachines = New System.Windows.Forms.ListBox()
        Me.rdoSelected = New System.Windows.Forms.RadioButton()
        Me.rdoAll = New System.Windows.Forms.RadioButton()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.SFD = New System.Windows.Forms.SaveFileDialog()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.mnuMain.SuspendLayout()
        Me.grpOptions.SuspendLayout()
        CType(Me.numRetry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.mnuMachines.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuHelp})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(408, 24)
        Me.mnuMain.TabIndex = 0
        Me.mnuMain.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuItemExit
        '
        Me.mnuItemExit.Name = "mnuItemExit"
        Me.mnuItemExit.Size = New System.Drawing.Size(92, 22)
        Me.mnuItemExit.Text = "E&xit"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemHelp, Me.mnuItemAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuItemHelp
        '
        Me.mnuItemHelp.Name = "mnuItemHelp"
        Me.mnuItemHelp.Size = New System.Drawing.Size(152, 22)
        Me.mnuItemHelp.Text = "&Help"
        '
        'mnuItemAbout
        '
        Me.mnuItemAbout.Name = "mnuItemAbout"
        Me.mnuItemAbout.Size = New System.Drawing.Size(152, 22)
        Me.mnuItemAbout.Text = "&About"
        '
        'grpOptions
        '
        Me.grpOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpOptions.Controls.Add(Me.txtLogFile)
        Me.grpOptions.Controls.Add(Me.btnBrowseLog)
        Me.grpOptions.Controls.Add(Me.lblLog)
        Me.grpOptions.Controls.Add(Me.chkSaveLog)
        Me.grpOptions.Controls.Add(Me.numRetry)
        Me.grpOptions.Controls.Add(Me.numPort)
        Me.grpOptions.Controls.Add(Me.Label2)
        Me.grpOptions.Controls.Add(Me.Label1)
        Me.grpOptions.Location = New System.Drawing.Point(12, 27)
        Me.grpOptions.Name = "grpOptions"
        Me.grpOptions.Size = New System.Drawing.Size(384, 128)
        Me.grpOptions.TabIndex = 1
        Me.grpOptions.TabStop = False
        Me.grpOptions.Text = "Options"
        '
        'txtLogFile
        '
        Me.txtLogFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLogFile.Enabled = False
        Me.txtLogFile.Location = New System.Drawing.Point(86, 92)
        Me.txtLogFile.Name = "txtLogFile"
        Me.txtLogFile.Size = New System.Drawing.Size(211, 20)
        Me.txtLogFile.TabIndex = 3
        '
        'btnBrowseLog
        '
        Me.btnBrowseLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseLog.Enabled = False
        Me.btnBrowseLog.Location = New System.Drawing.Point(303, 90)
        Me.btnBrowseLog.Name = "btnBrowseLog"
        Me.btnBrowseLog.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseLog.TabIndex = 4
        Me.btnBrowseLog.Text = "Browse"
        Me.btnBrowseLog.UseVisualStyleBackColor = True
        '
        'lblLog
        '
        Me.lblLog.AutoSize = True
        Me.lblLog.Enabled = False
        Me.lblLog.Location = New System.Drawing.Point(26, 95)
        Me.lblLog.Name = "lblLog"
        Me.lblLog.Size = New System.Drawing.Size(44, 13)
        Me.lblLog.TabIndex = 5
        Me.lblLog.Text = "Log File"
        '
        'chkSaveLog
        '
        Me.chkSaveLog.AutoSize = True
        Me.chkSaveLog.Location = New System.Drawing.Point(9, 59)
        Me.chkSaveLog.Name = "chkSaveLog"
        Me.chkSaveLog.Size = New System.Drawing.Size(72, 17)
        Me.chkSaveLog.TabIndex = 2
        Me.chkSaveLog.Text = "Save Log"
        Me.chkSaveLog.UseVisualStyleBackColor = True
        '
        'numRetry
        '
        Me.numRetry.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numRetry.Location = New System.Drawing.Point(303, 23)
        Me.numRetry.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numRetry.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numRetry.Name = "numRetry"
        Me.numRetry.Size = New System.Drawing.Size(75, 20)
        Me.numRetry.TabIndex = 1
        Me.numRetry.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'numPort
        '
        Me.numPort.Location = New System.Drawing.Point(53, 23)
        Me.numPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.numPort.Minimum = New Decimal(New Integer() {1001, 0, 0, 0})
        Me.numPort.Name = "numPort"
        Me.numPort.Size = New System.Drawing.Size(75, 20)
        Me.numPort.TabIndex = 0
        Me.numPort.Value = New Decimal(New Integer() {7070, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(215, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Retry Count"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(26, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Port"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.txtExecPath)
        Me.GroupBox1.Controls.Add(Me.btnBrowseExeDir)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 161)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(384, 57)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Model Execution Folder"
        '
        'txtExecPath
        '
        Me.txtExecPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExecPath.Location = New System.Drawing.Point(9, 21)
        Me.txtExecPath.Name = "txtExecPath"
        Me.txtExecPath.Size = New System.Drawing.Size(288, 20)
        Me.txtExecPath.TabIndex = 0
        '
        'btnBrowseExeDir
        '
        Me.btnBrowseExeDir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseExeDir.Location = New System.Drawing.Point(303, 19)
        Me.btnBrowseExeDir.Name = "btnBrowseExeDir"
        Me.btnBrowseExeDir.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseExeDir.TabIndex = 1
        Me.btnBrowseExeDir.Text = "Browse"
        Me.btnBrowseExeDir.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.lblMachine)
        Me.GroupBox2.Controls.Add(Me.btnDelete)
        Me.GroupBox2.Controls.Add(Me.btnReplace)
        Me.GroupBox2.Controls.Add(Me.btnAdd)
        Me.GroupBox2.Controls.Add(Me.cboMachines)
        Me.GroupBox2.Controls.Add(Me.lstMachines)
        Me.GroupBox2.Controls.Add(Me.rdoSelected)
        Me.GroupBox2.Controls.Add(Me.rdoAll)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 224)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(384, 236)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Security"
        '
        'lblMachine
        '
        Me.lblMachine.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMachine.AutoSize = True
        Me.lblMachine.Location = New System.Drawing.Point(216, 80)
        Me.lblMachine.Name = "lblMachine"
        Me.lblMachine.Size = New System.Drawing.Size(48, 13)
        Me.lblMachine.TabIndex = 7
        Me.lblMachine.Text = "Machine"
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Enabled = False
        Me.btnDelete.Location = New System.Drawing.Point(219, 195)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 6
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnReplace
        '
        Me.btnReplace.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReplace.Enabled = False
        Me.btnReplace.Location = New System.Drawing.Point(219, 165)
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.Size = New System.Drawing.Size(75, 23)
        Me.btnReplace.TabIndex = 5
        Me.btnReplace.Text = "Replace"
        Me.btnReplace.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Enabled = False
        Me.btnAdd.Location = New System.Drawing.Point(219, 135)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd.TabIndex = 4
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'cboMachines
        '
        Me.cboMachines.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMachines.ContextMenuStrip = Me.mnuMachines
        Me.cboMachines.FormattingEnabled = True
        Me.cboMachines.Location = New System.Drawing.Point(219, 105)
        Me.cboMachines.Name = "cboMachines"
        Me.cboMachines.Size = New System.Drawing.Size(159, 21)
        Me.cboMachines.TabIndex = 3
        '
        'mnuMachines
        '
        Me.mnuMachines.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemRemove, Me.mnuItemClearAll})
        Me.mnuMachines.Name = "mnuMachines"
        Me.mnuMachines.Size = New System.Drawing.Size(188, 48)
        '
        'mnuItemRemove
        '
        Me.mnuItemRemove.Name = "mnuItemRemove"
        Me.mnuItemRemove.Size = New System.Drawing.Size(187, 22)
        Me.mnuItemRemove.Text = "Remove from History"
        '
        'mnuItemClearAll
        '
        Me.mnuItemClearAll.Name = "mnuItemClearAll"
        Me.mnuItemClearAll.Size = New System.Drawing.Size(187, 22)
        Me.mnuItemClearAll.Text = "Clear all History"
        '
        'lstMachines
        '
        Me.lstMachines.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstMachines.Enabled = False
        Me.lstMachines.FormattingEnabled = True
        Me.lstMachines.Location = New System.Drawing.Point(29, 80)
        Me.lstMachines.Name = "lstMachines"
        Me.lstMachines.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstMachines.Size = New System.Drawing.Size(181, 147)
        Me.lstMachines.TabIndex = 2
        '
        'rdoSelected
        '
        Me.rdoSelected.AutoSize = True
        Me.rdoSelected.Location = New System.Drawing.Point(9, 50)
        Me.rdoSelected.Name = "rdoSelected"
        Me.rdoSelected.Size = New System.Drawing.Size(141, 17)
        Me.rdoSelected.TabIndex = 1
        Me.rdoSelected.Text = "Allow Connections From:"
        Me.rdoSelected.UseVisualStyleBackColor = True
        '
        'rdoAll
        '
        Me.rdoAll.AutoSize = True
        Me.rdoAll.Checked = True
        Me.rdoAll.Location = New System.Drawing.Point(9, 25)
        Me.rdoAll.Name = "rdoAll"
        Me.rdoAll.Size = New System.Drawing.Size(201, 17)
        Me.rdoAll.TabIndex = 0
        Me.rdoAll.TabStop = True
        Me.rdoAll.Text = "Allow Connections From All Machines"
        Me.rdoAll.UseVisualStyleBackColor = True
        '
        'btnStart
        '
        Me.btnStart.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnStart.Location = New System.Drawing.Point(12, 466)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(146, 23)
        Me.btnStart.TabIndex = 4
        Me.btnStart.Text = "Start Process Server"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnSave.Location = New System.Drawing.Point(231, 466)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 5
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnHelp.Location = New System.Drawing.Point(321, 466)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 23)
        Me.btnHelp.TabIndex = 6
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'SFD
        '
        Me.SFD.Filter = "Text Files (*.txt)|*.txt|All files (*.*)|*.*"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 496)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(408, 22)
        Me.StatusStrip1.TabIndex = 7
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'SetupFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(408, 518)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grpOptions)
        Me.Controls.Add(Me.mnuMain)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "SetupFrm"
        Me.Text = "Process Server Setup"
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.grpOptions.ResumeLayout(False)
        Me.grpOptions.PerformLayout()
        CType(Me.numRetry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.mnuMachines.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuItemExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuItemHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuItemAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLogFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseLog As System.Windows.Forms.Button
    Friend WithEvents lblLog As System.Windows.Forms.Label
    Friend WithEvents chkSaveLog As System.Windows.Forms.CheckBox
    Friend WithEvents numRetry As System.Windows.Forms.NumericUpDown
    Friend WithEvents numPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtExecPath As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseExeDir As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblMachine As System.Windows.Forms.Label
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnReplace As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents cboMachines As System.Windows.Forms.ComboBox
    Friend WithEvents lstMachines As System.Windows.Forms.ListBox
    Friend WithEvents rdoSelected As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAll As System.Windows.Forms.RadioButton
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents SFD As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuMachines As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuItemRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuItemClearAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel

End Class
