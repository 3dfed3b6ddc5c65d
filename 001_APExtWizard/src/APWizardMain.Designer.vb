Partial Public Class APWizardMain
    Inherits System.Windows.Forms.Form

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

    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents statusWizMain As System.Windows.Forms.StatusBar
    Friend WithEvents SBPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblAP As System.Windows.Forms.Label
    Friend WithEvents chkInit As System.Windows.Forms.CheckBox
    Friend WithEvents chkMessage As System.Windows.Forms.CheckBox
    Friend WithEvents chkProjectClass As System.Windows.Forms.CheckBox
    Friend WithEvents chkVCProj As System.Windows.Forms.CheckBox
    Friend WithEvents lblASI As System.Windows.Forms.Label
    Friend WithEvents chkSUNMake As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkCustExt As System.Windows.Forms.CheckBox
    Friend WithEvents chkUserExt As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkExpandASI As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chkx64 As System.Windows.Forms.CheckBox
    Friend WithEvents chkWin32 As System.Windows.Forms.CheckBox
    Friend WithEvents picCaution As System.Windows.Forms.PictureBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(APWizardMain))
        Me.lblName = New System.Windows.Forms.Label()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.txtLocation = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.statusWizMain = New System.Windows.Forms.StatusBar()
        Me.SBPanel1 = New System.Windows.Forms.StatusBarPanel()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lblAP = New System.Windows.Forms.Label()
        Me.chkInit = New System.Windows.Forms.CheckBox()
        Me.chkMessage = New System.Windows.Forms.CheckBox()
        Me.chkProjectClass = New System.Windows.Forms.CheckBox()
        Me.chkVCProj = New System.Windows.Forms.CheckBox()
        Me.chkSUNMake = New System.Windows.Forms.CheckBox()
        Me.lblASI = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkExpandASI = New System.Windows.Forms.CheckBox()
        Me.chkUserExt = New System.Windows.Forms.CheckBox()
        Me.chkCustExt = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.picCaution = New System.Windows.Forms.PictureBox()
        Me.chkWin32 = New System.Windows.Forms.CheckBox()
        Me.chkx64 = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        CType(Me.SBPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.picCaution, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(8, 40)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(40, 23)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "Name:"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowse.Location = New System.Drawing.Point(384, 39)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(75, 23)
        Me.cmdBrowse.TabIndex = 2
        Me.cmdBrowse.Text = "Browse..."
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(48, 40)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(424, 21)
        Me.txtName.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txtName, "Enter the name of the extension")
        '
        'txtLocation
        '
        Me.txtLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLocation.Location = New System.Drawing.Point(8, 40)
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.ReadOnly = True
        Me.txtLocation.Size = New System.Drawing.Size(370, 21)
        Me.txtLocation.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 326)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(464, 8)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        '
        'statusWizMain
        '
        Me.statusWizMain.Location = New System.Drawing.Point(0, 373)
        Me.statusWizMain.Name = "statusWizMain"
        Me.statusWizMain.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.SBPanel1})
        Me.statusWizMain.ShowPanels = True
        Me.statusWizMain.Size = New System.Drawing.Size(480, 22)
        Me.statusWizMain.TabIndex = 2
        '
        'SBPanel1
        '
        Me.SBPanel1.MinWidth = 1000
        Me.SBPanel1.Name = "SBPanel1"
        Me.SBPanel1.Width = 1000
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Enabled = False
        Me.cmdOK.Location = New System.Drawing.Point(316, 342)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(397, 342)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "Cancel"
        '
        'lblAP
        '
        Me.lblAP.Location = New System.Drawing.Point(8, 8)
        Me.lblAP.Name = "lblAP"
        Me.lblAP.Size = New System.Drawing.Size(200, 23)
        Me.lblAP.TabIndex = 5
        Me.lblAP.Text = "ZalvaNex AP Extension Project:"
        Me.lblAP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkInit
        '
        Me.chkInit.Location = New System.Drawing.Point(8, 20)
        Me.chkInit.Name = "chkInit"
        Me.chkInit.Size = New System.Drawing.Size(128, 24)
        Me.chkInit.TabIndex = 3
        Me.chkInit.Text = "Create INIT Function"
        Me.ToolTip1.SetToolTip(Me.chkInit, "Select to include an init function in the extension")
        '
        'chkMessage
        '
        Me.chkMessage.Enabled = False
        Me.chkMessage.Location = New System.Drawing.Point(224, 20)
        Me.chkMessage.Name = "chkMessage"
        Me.chkMessage.Size = New System.Drawing.Size(144, 24)
        Me.chkMessage.TabIndex = 4
        Me.chkMessage.Text = "Include Messages File"
        Me.ToolTip1.SetToolTip(Me.chkMessage, "Select to include a custom messages file in the extension")
        '
        'chkProjectClass
        '
        Me.chkProjectClass.Location = New System.Drawing.Point(8, 44)
        Me.chkProjectClass.Name = "chkProjectClass"
        Me.chkProjectClass.Size = New System.Drawing.Size(136, 24)
        Me.chkProjectClass.TabIndex = 5
        Me.chkProjectClass.Text = "Create Project Class"
        Me.ToolTip1.SetToolTip(Me.chkProjectClass, "Select to include a project class in the extension")
        '
        'chkVCProj
        '
        Me.chkVCProj.Checked = True
        Me.chkVCProj.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVCProj.Location = New System.Drawing.Point(8, 20)
        Me.chkVCProj.Name = "chkVCProj"
        Me.chkVCProj.Size = New System.Drawing.Size(184, 24)
        Me.chkVCProj.TabIndex = 8
        Me.chkVCProj.Text = "Visual Studio 2010 C++ Project"
        Me.ToolTip1.SetToolTip(Me.chkVCProj, "Select to generate a Visual Studio C++.net project file")
        '
        'chkSUNMake
        '
        Me.chkSUNMake.Location = New System.Drawing.Point(8, 44)
        Me.chkSUNMake.Name = "chkSUNMake"
        Me.chkSUNMake.Size = New System.Drawing.Size(136, 24)
        Me.chkSUNMake.TabIndex = 9
        Me.chkSUNMake.Text = "SUN Makefile"
        Me.ToolTip1.SetToolTip(Me.chkSUNMake, "Select to generate a SUN makefile")
        '
        'lblASI
        '
        Me.lblASI.Location = New System.Drawing.Point(8, 64)
        Me.lblASI.Name = "lblASI"
        Me.lblASI.Size = New System.Drawing.Size(448, 23)
        Me.lblASI.TabIndex = 10
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.txtLocation)
        Me.GroupBox1.Controls.Add(Me.cmdBrowse)
        Me.GroupBox1.Controls.Add(Me.lblASI)
        Me.GroupBox1.Controls.Add(Me.chkExpandASI)
        Me.GroupBox1.Controls.Add(Me.chkUserExt)
        Me.GroupBox1.Controls.Add(Me.chkCustExt)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 72)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(464, 96)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Location"
        '
        'chkExpandASI
        '
        Me.chkExpandASI.Checked = True
        Me.chkExpandASI.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExpandASI.Location = New System.Drawing.Point(152, 16)
        Me.chkExpandASI.Name = "chkExpandASI"
        Me.chkExpandASI.Size = New System.Drawing.Size(88, 24)
        Me.chkExpandASI.TabIndex = 13
        Me.chkExpandASI.Text = "Expand $ASI"
        Me.ToolTip1.SetToolTip(Me.chkExpandASI, "Select to expand $ASI to show the full path")
        '
        'chkUserExt
        '
        Me.chkUserExt.Location = New System.Drawing.Point(80, 16)
        Me.chkUserExt.Name = "chkUserExt"
        Me.chkUserExt.Size = New System.Drawing.Size(72, 24)
        Me.chkUserExt.TabIndex = 12
        Me.chkUserExt.Text = "UserExt"
        Me.ToolTip1.SetToolTip(Me.chkUserExt, "Select to place the extension in $ASI\UserExt")
        '
        'chkCustExt
        '
        Me.chkCustExt.Location = New System.Drawing.Point(8, 16)
        Me.chkCustExt.Name = "chkCustExt"
        Me.chkCustExt.Size = New System.Drawing.Size(72, 24)
        Me.chkCustExt.TabIndex = 11
        Me.chkCustExt.Text = "CustExt"
        Me.ToolTip1.SetToolTip(Me.chkCustExt, "Select to place the extension in $ASI\CustExt")
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.chkInit)
        Me.GroupBox3.Controls.Add(Me.chkMessage)
        Me.GroupBox3.Controls.Add(Me.chkProjectClass)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 253)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(464, 73)
        Me.GroupBox3.TabIndex = 12
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Options"
        '
        'picCaution
        '
        Me.picCaution.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picCaution.Image = CType(resources.GetObject("picCaution.Image"), System.Drawing.Image)
        Me.picCaution.Location = New System.Drawing.Point(8, 349)
        Me.picCaution.Name = "picCaution"
        Me.picCaution.Size = New System.Drawing.Size(16, 16)
        Me.picCaution.TabIndex = 57
        Me.picCaution.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picCaution, "The Selected Server has Been Deleted.  Select a different Server.")
        Me.picCaution.Visible = False
        '
        'chkWin32
        '
        Me.chkWin32.Checked = True
        Me.chkWin32.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWin32.Location = New System.Drawing.Point(224, 20)
        Me.chkWin32.Name = "chkWin32"
        Me.chkWin32.Size = New System.Drawing.Size(72, 24)
        Me.chkWin32.TabIndex = 12
        Me.chkWin32.Text = "Win32"
        Me.ToolTip1.SetToolTip(Me.chkWin32, "Select to include Win32 as a platform in the project")
        '
        'chkx64
        '
        Me.chkx64.Checked = True
        Me.chkx64.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkx64.Location = New System.Drawing.Point(302, 20)
        Me.chkx64.Name = "chkx64"
        Me.chkx64.Size = New System.Drawing.Size(72, 24)
        Me.chkx64.TabIndex = 13
        Me.chkx64.Text = "x64"
        Me.ToolTip1.SetToolTip(Me.chkx64, "Select to include x64 as a platform in the project")
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkx64)
        Me.GroupBox4.Controls.Add(Me.chkWin32)
        Me.GroupBox4.Controls.Add(Me.chkVCProj)
        Me.GroupBox4.Controls.Add(Me.chkSUNMake)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 174)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(464, 73)
        Me.GroupBox4.TabIndex = 58
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Development Environment"
        '
        'APWizardMain
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(480, 395)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.picCaution)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblAP)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.statusWizMain)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(488, 392)
        Me.Name = "APWizardMain"
        Me.Text = "AP Extension Wizard"
        CType(Me.SBPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.picCaution, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
