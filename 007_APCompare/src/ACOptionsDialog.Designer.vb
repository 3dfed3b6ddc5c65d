Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ACOptionsDialog
#Region "Windows Form Designer generated code "
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private components As System.ComponentModel.IContainer
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ACOptionsDialog))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdRestore = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdApply = New System.Windows.Forms.Button
        Me.chkUseNumericThresholds = New System.Windows.Forms.CheckBox
        Me.chkAmpDiffs = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoSideBySide = New System.Windows.Forms.RadioButton
        Me.chkSingleColumn = New System.Windows.Forms.CheckBox
        Me.rdoCombined = New System.Windows.Forms.RadioButton
        Me.chkLockKey = New System.Windows.Forms.CheckBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.cmdHeaderFont = New System.Windows.Forms.Button
        Me.cmdDataFont = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.txtCSDirectory = New System.Windows.Forms.TextBox
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.lblHeaderSample = New System.Windows.Forms.Label
        Me.lblDataSample = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdRestore
        '
        Me.cmdRestore.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRestore.Location = New System.Drawing.Point(8, 232)
        Me.cmdRestore.Name = "cmdRestore"
        Me.cmdRestore.TabIndex = 3
        Me.cmdRestore.Text = "Restore"
        Me.ToolTip1.SetToolTip(Me.cmdRestore, "Restore all options to their original defaults.")
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.Location = New System.Drawing.Point(288, 232)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(368, 232)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdApply
        '
        Me.cmdApply.Enabled = False
        Me.cmdApply.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdApply.Location = New System.Drawing.Point(448, 232)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.TabIndex = 6
        Me.cmdApply.Text = "Apply"
        '
        'chkUseNumericThresholds
        '
        Me.chkUseNumericThresholds.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseNumericThresholds.Location = New System.Drawing.Point(8, 104)
        Me.chkUseNumericThresholds.Name = "chkUseNumericThresholds"
        Me.chkUseNumericThresholds.Size = New System.Drawing.Size(144, 20)
        Me.chkUseNumericThresholds.TabIndex = 4
        Me.chkUseNumericThresholds.Text = "Use Numeric Thresholds"
        '
        'chkAmpDiffs
        '
        Me.chkAmpDiffs.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAmpDiffs.Location = New System.Drawing.Point(8, 128)
        Me.chkAmpDiffs.Name = "chkAmpDiffs"
        Me.chkAmpDiffs.Size = New System.Drawing.Size(224, 20)
        Me.chkAmpDiffs.TabIndex = 5
        Me.chkAmpDiffs.Text = "Set Amplified Differences as the Default"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoSideBySide)
        Me.GroupBox1.Controls.Add(Me.chkSingleColumn)
        Me.GroupBox1.Controls.Add(Me.rdoCombined)
        Me.GroupBox1.Controls.Add(Me.chkLockKey)
        Me.GroupBox1.Controls.Add(Me.GroupBox5)
        Me.GroupBox1.Controls.Add(Me.chkUseNumericThresholds)
        Me.GroupBox1.Controls.Add(Me.chkAmpDiffs)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(256, 64)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(274, 160)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "New File Compare Defaults"
        '
        'rdoSideBySide
        '
        Me.rdoSideBySide.Location = New System.Drawing.Point(128, 16)
        Me.rdoSideBySide.Name = "rdoSideBySide"
        Me.rdoSideBySide.Size = New System.Drawing.Size(120, 24)
        Me.rdoSideBySide.TabIndex = 1
        Me.rdoSideBySide.TabStop = True
        Me.rdoSideBySide.Text = "Files Side by Side"
        Me.rdoSideBySide.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'chkSingleColumn
        '
        Me.chkSingleColumn.Location = New System.Drawing.Point(32, 40)
        Me.chkSingleColumn.Name = "chkSingleColumn"
        Me.chkSingleColumn.Size = New System.Drawing.Size(136, 24)
        Me.chkSingleColumn.TabIndex = 2
        Me.chkSingleColumn.Text = "Single Column Header"
        '
        'rdoCombined
        '
        Me.rdoCombined.Checked = True
        Me.rdoCombined.Location = New System.Drawing.Point(16, 16)
        Me.rdoCombined.Name = "rdoCombined"
        Me.rdoCombined.TabIndex = 0
        Me.rdoCombined.TabStop = True
        Me.rdoCombined.Text = "Files Combined"
        Me.rdoCombined.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'chkLockKey
        '
        Me.chkLockKey.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLockKey.Location = New System.Drawing.Point(8, 80)
        Me.chkLockKey.Name = "chkLockKey"
        Me.chkLockKey.Size = New System.Drawing.Size(192, 24)
        Me.chkLockKey.TabIndex = 3
        Me.chkLockKey.Text = "Lock Key Fields During Scroll"
        '
        'GroupBox5
        '
        Me.GroupBox5.Location = New System.Drawing.Point(8, 64)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(256, 8)
        Me.GroupBox5.TabIndex = 43
        Me.GroupBox5.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lblDataSample)
        Me.GroupBox4.Controls.Add(Me.lblHeaderSample)
        Me.GroupBox4.Controls.Add(Me.cmdHeaderFont)
        Me.GroupBox4.Controls.Add(Me.cmdDataFont)
        Me.GroupBox4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(8, 64)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(240, 160)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "File Compare Fonts"
        '
        'cmdHeaderFont
        '
        Me.cmdHeaderFont.Location = New System.Drawing.Point(8, 16)
        Me.cmdHeaderFont.Name = "cmdHeaderFont"
        Me.cmdHeaderFont.TabIndex = 0
        Me.cmdHeaderFont.Text = "Header Font"
        '
        'cmdDataFont
        '
        Me.cmdDataFont.Location = New System.Drawing.Point(8, 88)
        Me.cmdDataFont.Name = "cmdDataFont"
        Me.cmdDataFont.TabIndex = 1
        Me.cmdDataFont.Text = "Data Font"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cmdBrowse)
        Me.GroupBox3.Controls.Add(Me.txtCSDirectory)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(520, 48)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Default Color Scheme Directory"
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(432, 16)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.TabIndex = 0
        Me.cmdBrowse.Text = "Browse..."
        '
        'txtCSDirectory
        '
        Me.txtCSDirectory.Location = New System.Drawing.Point(8, 16)
        Me.txtCSDirectory.Name = "txtCSDirectory"
        Me.txtCSDirectory.ReadOnly = True
        Me.txtCSDirectory.Size = New System.Drawing.Size(424, 21)
        Me.txtCSDirectory.TabIndex = 0
        Me.txtCSDirectory.TabStop = False
        Me.txtCSDirectory.Text = ""
        '
        'lblHeaderSample
        '
        Me.lblHeaderSample.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblHeaderSample.Location = New System.Drawing.Point(8, 40)
        Me.lblHeaderSample.Name = "lblHeaderSample"
        Me.lblHeaderSample.Size = New System.Drawing.Size(224, 40)
        Me.lblHeaderSample.TabIndex = 23
        Me.lblHeaderSample.Text = "AaBbYyZz"
        Me.lblHeaderSample.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDataSample
        '
        Me.lblDataSample.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDataSample.Location = New System.Drawing.Point(8, 112)
        Me.lblDataSample.Name = "lblDataSample"
        Me.lblDataSample.Size = New System.Drawing.Size(224, 40)
        Me.lblDataSample.TabIndex = 24
        Me.lblDataSample.Text = "AaBbYyZz"
        Me.lblDataSample.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ACOptionsDialog
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(538, 264)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdRestore)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdApply)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ACOptionsDialog"
        Me.Text = "SimCompare Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents cmdRestore As System.Windows.Forms.Button
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents cmdApply As System.Windows.Forms.Button
	Friend WithEvents chkUseNumericThresholds As System.Windows.Forms.CheckBox
	Friend WithEvents chkAmpDiffs As System.Windows.Forms.CheckBox
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents rdoSideBySide As System.Windows.Forms.RadioButton
	Friend WithEvents chkSingleColumn As System.Windows.Forms.CheckBox
	Friend WithEvents rdoCombined As System.Windows.Forms.RadioButton
	Friend WithEvents chkLockKey As System.Windows.Forms.CheckBox
	Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
	Friend WithEvents cmdHeaderFont As System.Windows.Forms.Button
	Friend WithEvents cmdDataFont As System.Windows.Forms.Button
	Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Friend WithEvents txtCSDirectory As System.Windows.Forms.TextBox
	Friend WithEvents cmdBrowse As System.Windows.Forms.Button
	Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblHeaderSample As System.Windows.Forms.Label
    Friend WithEvents lblDataSample As System.Windows.Forms.Label
#End Region 
End Class
