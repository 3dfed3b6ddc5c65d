Partial Class ModelSearch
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboProject As System.Windows.Forms.ComboBox
    Friend WithEvents tvModels As System.Windows.Forms.TreeView
    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents chkPreserveDir As System.Windows.Forms.CheckBox
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblProject As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents lblSearching As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoAutoMod As System.Windows.Forms.RadioButton
    Friend WithEvents rdoZalvaNexAP As System.Windows.Forms.RadioButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ModelSearch))
        Me.tvModels = New System.Windows.Forms.TreeView
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboProject = New System.Windows.Forms.ComboBox
        Me.lblFolder = New System.Windows.Forms.Label
        Me.txtFolder = New System.Windows.Forms.TextBox
        Me.chkPreserveDir = New System.Windows.Forms.CheckBox
        Me.txtPath = New System.Windows.Forms.TextBox
        Me.lblPath = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnSearch = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblProject = New System.Windows.Forms.Label
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.lblSearching = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoAutoMod = New System.Windows.Forms.RadioButton
        Me.rdoZalvaNexAP = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvModels
        '
        Me.tvModels.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvModels.ImageIndex = -1
        Me.tvModels.Location = New System.Drawing.Point(8, 128)
        Me.tvModels.Name = "tvModels"
        Me.tvModels.SelectedImageIndex = -1
        Me.tvModels.Size = New System.Drawing.Size(360, 104)
        Me.tvModels.TabIndex = 0
        Me.tvModels.TabStop = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Preview"
        '
        'cboProject
        '
        Me.cboProject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboProject.Location = New System.Drawing.Point(64, 64)
        Me.cboProject.Name = "cboProject"
        Me.cboProject.Size = New System.Drawing.Size(184, 21)
        Me.cboProject.TabIndex = 3
        '
        'lblFolder
        '
        Me.lblFolder.Location = New System.Drawing.Point(8, 88)
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.TabIndex = 11
        Me.lblFolder.Text = "Folder:"
        Me.lblFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFolder
        '
        Me.txtFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFolder.Location = New System.Drawing.Point(64, 88)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(184, 21)
        Me.txtFolder.TabIndex = 4
        Me.txtFolder.Text = ""
        '
        'chkPreserveDir
        '
        Me.chkPreserveDir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPreserveDir.Location = New System.Drawing.Point(8, 32)
        Me.chkPreserveDir.Name = "chkPreserveDir"
        Me.chkPreserveDir.Size = New System.Drawing.Size(176, 24)
        Me.chkPreserveDir.TabIndex = 2
        Me.chkPreserveDir.Text = "Preserve Directory Structure"
        '
        'txtPath
        '
        Me.txtPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPath.Location = New System.Drawing.Point(64, 8)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(280, 21)
        Me.txtPath.TabIndex = 0
        Me.txtPath.Text = ""
        '
        'lblPath
        '
        Me.lblPath.Location = New System.Drawing.Point(8, 8)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.TabIndex = 16
        Me.lblPath.Text = "Path:"
        Me.lblPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(216, 240)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        '
        'btnSearch
        '
        Me.btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSearch.Enabled = False
        Me.btnSearch.Location = New System.Drawing.Point(8, 240)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.TabIndex = 6
        Me.btnSearch.Text = "Search"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(296, 240)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        '
        'lblProject
        '
        Me.lblProject.Location = New System.Drawing.Point(8, 64)
        Me.lblProject.Name = "lblProject"
        Me.lblProject.Size = New System.Drawing.Size(56, 23)
        Me.lblProject.TabIndex = 20
        Me.lblProject.Text = "Project:"
        Me.lblProject.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowse.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.btnBrowse.Location = New System.Drawing.Point(344, 8)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(24, 21)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "..."
        '
        'lblSearching
        '
        Me.lblSearching.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSearching.Location = New System.Drawing.Point(16, 136)
        Me.lblSearching.Name = "lblSearching"
        Me.lblSearching.Size = New System.Drawing.Size(344, 88)
        Me.lblSearching.TabIndex = 22
        Me.lblSearching.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.rdoAutoMod)
        Me.GroupBox1.Controls.Add(Me.rdoZalvaNexAP)
        Me.GroupBox1.Location = New System.Drawing.Point(256, 48)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(112, 64)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Model Type"
        '
        'rdoAutoMod
        '
        Me.rdoAutoMod.Location = New System.Drawing.Point(8, 36)
        Me.rdoAutoMod.Name = "rdoAutoMod"
        Me.rdoAutoMod.Size = New System.Drawing.Size(88, 20)
        Me.rdoAutoMod.TabIndex = 1
        Me.rdoAutoMod.Text = "AutoMod"
        '
        'rdoZalvaNexAP
        '
        Me.rdoZalvaNexAP.Location = New System.Drawing.Point(8, 16)
        Me.rdoZalvaNexAP.Name = "rdoZalvaNexAP"
        Me.rdoZalvaNexAP.Size = New System.Drawing.Size(96, 20)
        Me.rdoZalvaNexAP.TabIndex = 0
        Me.rdoZalvaNexAP.Text = "ZalvaNex AP"
        '
        'ModelSearch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(376, 270)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblSearching)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtFolder)
        Me.Controls.Add(Me.lblProject)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblPath)
        Me.Controls.Add(Me.chkPreserveDir)
        Me.Controls.Add(Me.lblFolder)
        Me.Controls.Add(Me.cboProject)
        Me.Controls.Add(Me.tvModels)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "ModelSearch"
        Me.Text = "Model Search"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
