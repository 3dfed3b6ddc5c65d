<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SimulationLicenseManager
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SimulationLicenseManager))
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.tlpDefinition = New System.Windows.Forms.TableLayoutPanel()
        Me.txtCkSum1 = New System.Windows.Forms.TextBox()
        Me.txtAuth2 = New System.Windows.Forms.TextBox()
        Me.txtCkSum2 = New System.Windows.Forms.TextBox()
        Me.lblType = New System.Windows.Forms.Label()
        Me.lblModule = New System.Windows.Forms.Label()
        Me.lblKeyName = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblAuth1 = New System.Windows.Forms.Label()
        Me.lblCkSum1 = New System.Windows.Forms.Label()
        Me.lblAuth2 = New System.Windows.Forms.Label()
        Me.lblCkSum2 = New System.Windows.Forms.Label()
        Me.txtAuth1 = New System.Windows.Forms.TextBox()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.cboModule = New System.Windows.Forms.ComboBox()
        Me.cboKeyName = New System.Windows.Forms.ComboBox()
        Me.txtVersion = New System.Windows.Forms.TextBox()
        Me.lblComment = New System.Windows.Forms.Label()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.btnLSQ = New System.Windows.Forms.Button()
        Me.btnCodes = New System.Windows.Forms.Button()
        Me.lblProduct = New System.Windows.Forms.Label()
        Me.lstLicense = New System.Windows.Forms.ListView()
        Me.colType = New System.Windows.Forms.ColumnHeader()
        Me.colModule = New System.Windows.Forms.ColumnHeader()
        Me.colKeyName = New System.Windows.Forms.ColumnHeader()
        Me.colVersion = New System.Windows.Forms.ColumnHeader()
        Me.colAuth1 = New System.Windows.Forms.ColumnHeader()
        Me.colAuth2 = New System.Windows.Forms.ColumnHeader()
        Me.colComment = New System.Windows.Forms.ColumnHeader()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlBottom.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tlpDefinition.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.GroupBox1)
        Me.pnlBottom.Controls.Add(Me.btnHelp)
        Me.pnlBottom.Controls.Add(Me.btnApply)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        Me.pnlBottom.Controls.Add(Me.btnAdd)
        Me.pnlBottom.Controls.Add(Me.btnRemove)
        Me.pnlBottom.Controls.Add(Me.btnUpdate)
        Me.pnlBottom.Controls.Add(Me.btnOK)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 274)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(701, 198)
        Me.pnlBottom.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtComment)
        Me.GroupBox1.Controls.Add(Me.tlpDefinition)
        Me.GroupBox1.Controls.Add(Me.lblComment)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(701, 162)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'txtComment
        '
        Me.txtComment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtComment.Location = New System.Drawing.Point(66, 130)
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(629, 21)
        Me.txtComment.TabIndex = 10
        '
        'tlpDefinition
        '
        Me.tlpDefinition.ColumnCount = 4
        Me.tlpDefinition.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpDefinition.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpDefinition.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpDefinition.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpDefinition.Controls.Add(Me.txtCkSum1, 1, 3)
        Me.tlpDefinition.Controls.Add(Me.txtAuth2, 2, 3)
        Me.tlpDefinition.Controls.Add(Me.txtCkSum2, 3, 3)
        Me.tlpDefinition.Controls.Add(Me.lblType, 0, 0)
        Me.tlpDefinition.Controls.Add(Me.lblModule, 1, 0)
        Me.tlpDefinition.Controls.Add(Me.lblKeyName, 2, 0)
        Me.tlpDefinition.Controls.Add(Me.lblVersion, 3, 0)
        Me.tlpDefinition.Controls.Add(Me.lblAuth1, 0, 2)
        Me.tlpDefinition.Controls.Add(Me.lblCkSum1, 1, 2)
        Me.tlpDefinition.Controls.Add(Me.lblAuth2, 2, 2)
        Me.tlpDefinition.Controls.Add(Me.lblCkSum2, 3, 2)
        Me.tlpDefinition.Controls.Add(Me.txtAuth1, 0, 3)
        Me.tlpDefinition.Controls.Add(Me.cboType, 0, 1)
        Me.tlpDefinition.Controls.Add(Me.cboModule, 1, 1)
        Me.tlpDefinition.Controls.Add(Me.cboKeyName, 2, 1)
        Me.tlpDefinition.Controls.Add(Me.txtVersion, 3, 1)
        Me.tlpDefinition.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpDefinition.Location = New System.Drawing.Point(3, 17)
        Me.tlpDefinition.Name = "tlpDefinition"
        Me.tlpDefinition.RowCount = 4
        Me.tlpDefinition.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpDefinition.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpDefinition.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpDefinition.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpDefinition.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpDefinition.Size = New System.Drawing.Size(695, 107)
        Me.tlpDefinition.TabIndex = 0
        '
        'txtCkSum1
        '
        Me.txtCkSum1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCkSum1.Location = New System.Drawing.Point(176, 76)
        Me.txtCkSum1.Name = "txtCkSum1"
        Me.txtCkSum1.ReadOnly = True
        Me.txtCkSum1.Size = New System.Drawing.Size(167, 21)
        Me.txtCkSum1.TabIndex = 7
        Me.txtCkSum1.TabStop = False
        '
        'txtAuth2
        '
        Me.txtAuth2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAuth2.Location = New System.Drawing.Point(349, 76)
        Me.txtAuth2.Name = "txtAuth2"
        Me.txtAuth2.Size = New System.Drawing.Size(167, 21)
        Me.txtAuth2.TabIndex = 8
        '
        'txtCkSum2
        '
        Me.txtCkSum2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCkSum2.Location = New System.Drawing.Point(522, 76)
        Me.txtCkSum2.Name = "txtCkSum2"
        Me.txtCkSum2.ReadOnly = True
        Me.txtCkSum2.Size = New System.Drawing.Size(170, 21)
        Me.txtCkSum2.TabIndex = 9
        Me.txtCkSum2.TabStop = False
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblType.Location = New System.Drawing.Point(3, 0)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(167, 20)
        Me.lblType.TabIndex = 0
        Me.lblType.Text = "Type"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblModule
        '
        Me.lblModule.AutoSize = True
        Me.lblModule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblModule.Location = New System.Drawing.Point(176, 0)
        Me.lblModule.Name = "lblModule"
        Me.lblModule.Size = New System.Drawing.Size(167, 20)
        Me.lblModule.TabIndex = 2
        Me.lblModule.Text = "Module"
        Me.lblModule.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblKeyName
        '
        Me.lblKeyName.AutoSize = True
        Me.lblKeyName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblKeyName.Location = New System.Drawing.Point(349, 0)
        Me.lblKeyName.Name = "lblKeyName"
        Me.lblKeyName.Size = New System.Drawing.Size(167, 20)
        Me.lblKeyName.TabIndex = 3
        Me.lblKeyName.Text = "Key Number"
        Me.lblKeyName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblVersion.Location = New System.Drawing.Point(522, 0)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(170, 20)
        Me.lblVersion.TabIndex = 4
        Me.lblVersion.Text = "Version"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAuth1
        '
        Me.lblAuth1.AutoSize = True
        Me.lblAuth1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAuth1.Location = New System.Drawing.Point(3, 53)
        Me.lblAuth1.Name = "lblAuth1"
        Me.lblAuth1.Size = New System.Drawing.Size(167, 20)
        Me.lblAuth1.TabIndex = 5
        Me.lblAuth1.Text = "Auth Code 1"
        Me.lblAuth1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCkSum1
        '
        Me.lblCkSum1.AutoSize = True
        Me.lblCkSum1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCkSum1.Location = New System.Drawing.Point(176, 53)
        Me.lblCkSum1.Name = "lblCkSum1"
        Me.lblCkSum1.Size = New System.Drawing.Size(167, 20)
        Me.lblCkSum1.TabIndex = 6
        Me.lblCkSum1.Text = "Check Sum"
        Me.lblCkSum1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAuth2
        '
        Me.lblAuth2.AutoSize = True
        Me.lblAuth2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAuth2.Location = New System.Drawing.Point(349, 53)
        Me.lblAuth2.Name = "lblAuth2"
        Me.lblAuth2.Size = New System.Drawing.Size(167, 20)
        Me.lblAuth2.TabIndex = 7
        Me.lblAuth2.Text = "Auth Code 2"
        Me.lblAuth2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCkSum2
        '
        Me.lblCkSum2.AutoSize = True
        Me.lblCkSum2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCkSum2.Location = New System.Drawing.Point(522, 53)
        Me.lblCkSum2.Name = "lblCkSum2"
        Me.lblCkSum2.Size = New System.Drawing.Size(170, 20)
        Me.lblCkSum2.TabIndex = 8
        Me.lblCkSum2.Text = "Check Sum"
        Me.lblCkSum2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtAuth1
        '
        Me.txtAuth1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAuth1.Location = New System.Drawing.Point(3, 76)
        Me.txtAuth1.Name = "txtAuth1"
        Me.txtAuth1.Size = New System.Drawing.Size(167, 21)
        Me.txtAuth1.TabIndex = 6
        '
        'cboType
        '
        Me.cboType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboType.FormattingEnabled = True
        Me.cboType.Items.AddRange(New Object() {"Key", "Server"})
        Me.cboType.Location = New System.Drawing.Point(3, 23)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(167, 21)
        Me.cboType.TabIndex = 2
        '
        'cboModule
        '
        Me.cboModule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboModule.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboModule.FormattingEnabled = True
        Me.cboModule.Location = New System.Drawing.Point(176, 23)
        Me.cboModule.Name = "cboModule"
        Me.cboModule.Size = New System.Drawing.Size(167, 21)
        Me.cboModule.TabIndex = 3
        '
        'cboKeyName
        '
        Me.cboKeyName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboKeyName.FormattingEnabled = True
        Me.cboKeyName.Location = New System.Drawing.Point(349, 23)
        Me.cboKeyName.Name = "cboKeyName"
        Me.cboKeyName.Size = New System.Drawing.Size(167, 21)
        Me.cboKeyName.TabIndex = 4
        '
        'txtVersion
        '
        Me.txtVersion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtVersion.Location = New System.Drawing.Point(522, 23)
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.Size = New System.Drawing.Size(170, 21)
        Me.txtVersion.TabIndex = 5
        '
        'lblComment
        '
        Me.lblComment.AutoSize = True
        Me.lblComment.Location = New System.Drawing.Point(3, 133)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(52, 13)
        Me.lblComment.TabIndex = 18
        Me.lblComment.Text = "Comment"
        '
        'btnHelp
        '
        Me.btnHelp.Enabled = False
        Me.btnHelp.Location = New System.Drawing.Point(249, 168)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 23)
        Me.btnHelp.TabIndex = 14
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.Enabled = False
        Me.btnApply.Location = New System.Drawing.Point(620, 168)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 17
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(538, 168)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 16
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Enabled = False
        Me.btnAdd.Location = New System.Drawing.Point(6, 168)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd.TabIndex = 11
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        Me.btnRemove.Enabled = False
        Me.btnRemove.Location = New System.Drawing.Point(87, 168)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(75, 23)
        Me.btnRemove.TabIndex = 12
        Me.btnRemove.Text = "Remove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'btnUpdate
        '
        Me.btnUpdate.Enabled = False
        Me.btnUpdate.Location = New System.Drawing.Point(168, 168)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(75, 23)
        Me.btnUpdate.TabIndex = 13
        Me.btnUpdate.Text = "Update"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(457, 168)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 15
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.txtFileName)
        Me.pnlTop.Controls.Add(Me.lblFileName)
        Me.pnlTop.Controls.Add(Me.btnLSQ)
        Me.pnlTop.Controls.Add(Me.btnCodes)
        Me.pnlTop.Controls.Add(Me.lblProduct)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(701, 67)
        Me.pnlTop.TabIndex = 18
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(139, 36)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.ReadOnly = True
        Me.txtFileName.Size = New System.Drawing.Size(556, 21)
        Me.txtFileName.TabIndex = 26
        Me.txtFileName.TabStop = False
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Location = New System.Drawing.Point(12, 39)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(95, 13)
        Me.lblFileName.TabIndex = 25
        Me.lblFileName.Text = "License File Name:"
        '
        'btnLSQ
        '
        Me.btnLSQ.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLSQ.Enabled = False
        Me.btnLSQ.Location = New System.Drawing.Point(559, 5)
        Me.btnLSQ.Name = "btnLSQ"
        Me.btnLSQ.Size = New System.Drawing.Size(136, 23)
        Me.btnLSQ.TabIndex = 20
        Me.btnLSQ.Text = "License Server Query"
        Me.btnLSQ.UseVisualStyleBackColor = True
        '
        'btnCodes
        '
        Me.btnCodes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCodes.Location = New System.Drawing.Point(417, 5)
        Me.btnCodes.Name = "btnCodes"
        Me.btnCodes.Size = New System.Drawing.Size(136, 23)
        Me.btnCodes.TabIndex = 19
        Me.btnCodes.Text = "Request Codes"
        Me.btnCodes.UseVisualStyleBackColor = True
        '
        'lblProduct
        '
        Me.lblProduct.AutoSize = True
        Me.lblProduct.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProduct.Location = New System.Drawing.Point(12, 9)
        Me.lblProduct.Name = "lblProduct"
        Me.lblProduct.Size = New System.Drawing.Size(156, 16)
        Me.lblProduct.TabIndex = 1
        Me.lblProduct.Text = "License Definitions for:"
        '
        'lstLicense
        '
        Me.lstLicense.AllowDrop = True
        Me.lstLicense.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstLicense.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colType, Me.colModule, Me.colKeyName, Me.colVersion, Me.colAuth1, Me.colAuth2, Me.colComment})
        Me.lstLicense.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstLicense.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLicense.FullRowSelect = True
        Me.lstLicense.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstLicense.Location = New System.Drawing.Point(0, 67)
        Me.lstLicense.Name = "lstLicense"
        Me.lstLicense.Size = New System.Drawing.Size(701, 207)
        Me.lstLicense.TabIndex = 21
        Me.lstLicense.UseCompatibleStateImageBehavior = False
        Me.lstLicense.View = System.Windows.Forms.View.Details
        '
        'colType
        '
        Me.colType.Text = "Type"
        Me.colType.Width = 36
        '
        'colModule
        '
        Me.colModule.Text = "Module"
        Me.colModule.Width = 46
        '
        'colKeyName
        '
        Me.colKeyName.Text = "Key / Server"
        Me.colKeyName.Width = 72
        '
        'colVersion
        '
        Me.colVersion.Text = "Version"
        Me.colVersion.Width = 47
        '
        'colAuth1
        '
        Me.colAuth1.Text = "Auth Code 1"
        Me.colAuth1.Width = 72
        '
        'colAuth2
        '
        Me.colAuth2.Text = "Auth Code 2"
        Me.colAuth2.Width = 72
        '
        'colComment
        '
        Me.colComment.Text = "Comment"
        Me.colComment.Width = 352
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 472)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(701, 22)
        Me.StatusStrip1.TabIndex = 3
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(416, 17)
        Me.lblStatus.Text = "To begin, select the simulation product for which you want to define licenses."
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Error.ICO")
        '
        'SimulationLicenseManager
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(701, 494)
        Me.Controls.Add(Me.lstLicense)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SimulationLicenseManager"
        Me.Text = "Simulation License Manager"
        Me.pnlBottom.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tlpDefinition.ResumeLayout(False)
        Me.tlpDefinition.PerformLayout()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblProduct As System.Windows.Forms.Label
    Friend WithEvents btnLSQ As System.Windows.Forms.Button
    Friend WithEvents btnCodes As System.Windows.Forms.Button
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents tlpDefinition As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtCkSum1 As System.Windows.Forms.TextBox
    Friend WithEvents txtAuth2 As System.Windows.Forms.TextBox
    Friend WithEvents txtCkSum2 As System.Windows.Forms.TextBox
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents lblModule As System.Windows.Forms.Label
    Friend WithEvents lblKeyName As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblAuth1 As System.Windows.Forms.Label
    Friend WithEvents lblCkSum1 As System.Windows.Forms.Label
    Friend WithEvents lblAuth2 As System.Windows.Forms.Label
    Friend WithEvents lblCkSum2 As System.Windows.Forms.Label
    Friend WithEvents txtAuth1 As System.Windows.Forms.TextBox
    Friend WithEvents lblComment As System.Windows.Forms.Label
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents cboType As System.Windows.Forms.ComboBox
    Friend WithEvents cboModule As System.Windows.Forms.ComboBox
    Friend WithEvents lstLicense As System.Windows.Forms.ListView
    Friend WithEvents colType As System.Windows.Forms.ColumnHeader
    Friend WithEvents colModule As System.Windows.Forms.ColumnHeader
    Friend WithEvents colVersion As System.Windows.Forms.ColumnHeader
    Friend WithEvents colKeyName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colAuth1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents colAuth2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents colComment As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cboKeyName As System.Windows.Forms.ComboBox
    Friend WithEvents txtVersion As System.Windows.Forms.TextBox

End Class
