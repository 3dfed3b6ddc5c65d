<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class APUpgradeVCProj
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
      Me.components = New System.ComponentModel.Container
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(APUpgradeVCProj))
      Me.btnInfo = New System.Windows.Forms.Button
      Me.GroupBox1 = New System.Windows.Forms.GroupBox
      Me.chkAllDirs = New System.Windows.Forms.CheckBox
      Me.chkASIExt = New System.Windows.Forms.CheckBox
      Me.chkUserExt = New System.Windows.Forms.CheckBox
      Me.chkCustExt = New System.Windows.Forms.CheckBox
      Me.lstProject = New System.Windows.Forms.ListView
      Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
      Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
      Me.btnUpgradeAll = New System.Windows.Forms.Button
      Me.btnUpgrade = New System.Windows.Forms.Button
      Me.btnBrowse = New System.Windows.Forms.Button
      Me.txtPath = New System.Windows.Forms.TextBox
      Me.lblPath = New System.Windows.Forms.Label
      Me.lblInfo = New System.Windows.Forms.Label
      Me.fbdPath = New System.Windows.Forms.FolderBrowserDialog
      Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
      Me.chkBackup = New System.Windows.Forms.CheckBox
      Me.GroupBox1.SuspendLayout()
      Me.SuspendLayout()
      '
      'btnInfo
      '
      Me.btnInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.btnInfo.Location = New System.Drawing.Point(528, 401)
      Me.btnInfo.Name = "btnInfo"
      Me.btnInfo.Size = New System.Drawing.Size(75, 23)
      Me.btnInfo.TabIndex = 29
      Me.btnInfo.Text = "Info"
      '
      'GroupBox1
      '
      Me.GroupBox1.Controls.Add(Me.chkAllDirs)
      Me.GroupBox1.Controls.Add(Me.chkASIExt)
      Me.GroupBox1.Controls.Add(Me.chkUserExt)
      Me.GroupBox1.Controls.Add(Me.chkCustExt)
      Me.GroupBox1.Location = New System.Drawing.Point(4, 33)
      Me.GroupBox1.Name = "GroupBox1"
      Me.GroupBox1.Size = New System.Drawing.Size(599, 48)
      Me.GroupBox1.TabIndex = 28
      Me.GroupBox1.TabStop = False
      Me.GroupBox1.Text = "Only Include Projects from"
      '
      'chkAllDirs
      '
      Me.chkAllDirs.Location = New System.Drawing.Point(212, 20)
      Me.chkAllDirs.Name = "chkAllDirs"
      Me.chkAllDirs.Size = New System.Drawing.Size(140, 24)
      Me.chkAllDirs.TabIndex = 2
      Me.chkAllDirs.Text = "All Sub Directories"
      '
      'chkASIExt
      '
      Me.chkASIExt.Location = New System.Drawing.Point(144, 20)
      Me.chkASIExt.Name = "chkASIExt"
      Me.chkASIExt.Size = New System.Drawing.Size(64, 24)
      Me.chkASIExt.TabIndex = 3
      Me.chkASIExt.Text = "asiext"
      '
      'chkUserExt
      '
      Me.chkUserExt.Checked = True
      Me.chkUserExt.CheckState = System.Windows.Forms.CheckState.Checked
      Me.chkUserExt.Location = New System.Drawing.Point(76, 20)
      Me.chkUserExt.Name = "chkUserExt"
      Me.chkUserExt.Size = New System.Drawing.Size(64, 24)
      Me.chkUserExt.TabIndex = 1
      Me.chkUserExt.Text = "userext"
      '
      'chkCustExt
      '
      Me.chkCustExt.Checked = True
      Me.chkCustExt.CheckState = System.Windows.Forms.CheckState.Checked
      Me.chkCustExt.Location = New System.Drawing.Point(8, 20)
      Me.chkCustExt.Name = "chkCustExt"
      Me.chkCustExt.Size = New System.Drawing.Size(64, 24)
      Me.chkCustExt.TabIndex = 0
      Me.chkCustExt.Text = "custext"
      '
      'lstProject
      '
      Me.lstProject.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                  Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.lstProject.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
      Me.lstProject.FullRowSelect = True
      Me.lstProject.GridLines = True
      Me.lstProject.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
      Me.lstProject.Location = New System.Drawing.Point(8, 88)
      Me.lstProject.Name = "lstProject"
      Me.lstProject.Size = New System.Drawing.Size(596, 309)
      Me.lstProject.TabIndex = 22
      Me.lstProject.UseCompatibleStateImageBehavior = False
      Me.lstProject.View = System.Windows.Forms.View.Details
      '
      'ColumnHeader1
      '
      Me.ColumnHeader1.Text = "Project"
      '
      'ColumnHeader2
      '
      Me.ColumnHeader2.Text = "Status"
      '
      'btnUpgradeAll
      '
      Me.btnUpgradeAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.btnUpgradeAll.Enabled = False
      Me.btnUpgradeAll.Location = New System.Drawing.Point(447, 401)
      Me.btnUpgradeAll.Name = "btnUpgradeAll"
      Me.btnUpgradeAll.Size = New System.Drawing.Size(75, 23)
      Me.btnUpgradeAll.TabIndex = 24
      Me.btnUpgradeAll.Text = "Upgrade All"
      '
      'btnUpgrade
      '
      Me.btnUpgrade.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.btnUpgrade.Enabled = False
      Me.btnUpgrade.Location = New System.Drawing.Point(366, 401)
      Me.btnUpgrade.Name = "btnUpgrade"
      Me.btnUpgrade.Size = New System.Drawing.Size(75, 23)
      Me.btnUpgrade.TabIndex = 23
      Me.btnUpgrade.Text = "Upgrade"
      '
      'btnBrowse
      '
      Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.btnBrowse.Location = New System.Drawing.Point(528, 4)
      Me.btnBrowse.Name = "btnBrowse"
      Me.btnBrowse.Size = New System.Drawing.Size(75, 23)
      Me.btnBrowse.TabIndex = 21
      Me.btnBrowse.Text = "Browse"
      '
      'txtPath
      '
      Me.txtPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.txtPath.Location = New System.Drawing.Point(56, 5)
      Me.txtPath.Name = "txtPath"
      Me.txtPath.Size = New System.Drawing.Size(464, 21)
      Me.txtPath.TabIndex = 20
      '
      'lblPath
      '
      Me.lblPath.Location = New System.Drawing.Point(8, 5)
      Me.lblPath.Name = "lblPath"
      Me.lblPath.Size = New System.Drawing.Size(100, 23)
      Me.lblPath.TabIndex = 26
      Me.lblPath.Text = "Path:"
      Me.lblPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'lblInfo
      '
      Me.lblInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.lblInfo.BackColor = System.Drawing.SystemColors.Control
      Me.lblInfo.Location = New System.Drawing.Point(8, 429)
      Me.lblInfo.Name = "lblInfo"
      Me.lblInfo.Size = New System.Drawing.Size(600, 28)
      Me.lblInfo.TabIndex = 27
      '
      'chkBackup
      '
      Me.chkBackup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
      Me.chkBackup.Checked = True
      Me.chkBackup.CheckState = System.Windows.Forms.CheckState.Checked
      Me.chkBackup.Location = New System.Drawing.Point(8, 400)
      Me.chkBackup.Name = "chkBackup"
      Me.chkBackup.Size = New System.Drawing.Size(140, 24)
      Me.chkBackup.TabIndex = 31
      Me.chkBackup.Text = "Create Backup"
      Me.ToolTip1.SetToolTip(Me.chkBackup, "Select to create a backup of the original project file before upgrading.")
      '
      'APUpgradeVCProj
      '
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
      Me.ClientSize = New System.Drawing.Size(612, 463)
      Me.Controls.Add(Me.chkBackup)
      Me.Controls.Add(Me.btnInfo)
      Me.Controls.Add(Me.GroupBox1)
      Me.Controls.Add(Me.lstProject)
      Me.Controls.Add(Me.btnUpgradeAll)
      Me.Controls.Add(Me.btnUpgrade)
      Me.Controls.Add(Me.btnBrowse)
      Me.Controls.Add(Me.txtPath)
      Me.Controls.Add(Me.lblPath)
      Me.Controls.Add(Me.lblInfo)
      Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
      Me.Name = "APUpgradeVCProj"
      Me.Text = "AP Extension Upgrade Wizard"
      Me.GroupBox1.ResumeLayout(False)
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub
   Friend WithEvents btnInfo As System.Windows.Forms.Button
   Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
   Friend WithEvents chkAllDirs As System.Windows.Forms.CheckBox
   Friend WithEvents chkASIExt As System.Windows.Forms.CheckBox
   Friend WithEvents chkUserExt As System.Windows.Forms.CheckBox
   Friend WithEvents chkCustExt As System.Windows.Forms.CheckBox
   Friend WithEvents lstProject As System.Windows.Forms.ListView
   Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
   Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
   Friend WithEvents btnUpgradeAll As System.Windows.Forms.Button
   Friend WithEvents btnUpgrade As System.Windows.Forms.Button
   Friend WithEvents btnBrowse As System.Windows.Forms.Button
   Friend WithEvents txtPath As System.Windows.Forms.TextBox
   Friend WithEvents lblPath As System.Windows.Forms.Label
   Friend WithEvents lblInfo As System.Windows.Forms.Label
   Friend WithEvents fbdPath As System.Windows.Forms.FolderBrowserDialog
   Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
   Friend WithEvents chkBackup As System.Windows.Forms.CheckBox
End Class
