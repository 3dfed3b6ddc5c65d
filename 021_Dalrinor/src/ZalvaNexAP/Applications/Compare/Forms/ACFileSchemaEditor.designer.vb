Namespace ZalvaNexAP.Applications.Compare.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ACFileSchemaEditor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lstFileSchemas As System.Windows.Forms.ListBox
    Friend WithEvents lstAllFields As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lstFinalFields As System.Windows.Forms.ListBox
    Friend WithEvents lstKeyFields As System.Windows.Forms.ListBox
    Friend WithEvents cmdRemoveFinalFld1 As System.Windows.Forms.Button
    Friend WithEvents cmdAddKeyFld1 As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveKeyFld1 As System.Windows.Forms.Button
    Friend WithEvents cmdAddFinalFld1 As System.Windows.Forms.Button
    Friend WithEvents txtNonNormalField As System.Windows.Forms.TextBox
    Friend WithEvents cmdAddNonNormalFld As System.Windows.Forms.Button
    Friend WithEvents txtKeyField As System.Windows.Forms.TextBox
    Friend WithEvents chkKeyAutoAlign As System.Windows.Forms.CheckBox
    Friend WithEvents chkKeyUnique As System.Windows.Forms.CheckBox
    Friend WithEvents cmdAddKeyFld2 As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveKeyFld2 As System.Windows.Forms.Button
    Friend WithEvents txtFinalField As System.Windows.Forms.TextBox
    Friend WithEvents chkFinalAutoAlign As System.Windows.Forms.CheckBox
    Friend WithEvents cmdAddFinalFld2 As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveFinalFld2 As System.Windows.Forms.Button
    Friend WithEvents cmdAddSchema As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteSchema As System.Windows.Forms.Button
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRemoveNonNormalFld1 As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveNonNormalFld2 As System.Windows.Forms.Button
    Friend WithEvents cmdKeyUp As System.Windows.Forms.Button
    Friend WithEvents cmdKeyDown As System.Windows.Forms.Button
    Friend WithEvents MyStatusBar As System.Windows.Forms.StatusBar
    Friend WithEvents StatusMessage As System.Windows.Forms.StatusBarPanel
    Friend WithEvents cmdRestoreSchema As System.Windows.Forms.Button
    Friend WithEvents cmdRestoreAllSchemas As System.Windows.Forms.Button
    Friend WithEvents txtFileType As System.Windows.Forms.TextBox
    Friend WithEvents MyProgressBar As System.Windows.Forms.ProgressBar

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ACFileSchemaEditor))
        Me.lstFileSchemas = New System.Windows.Forms.ListBox
        Me.lstAllFields = New System.Windows.Forms.ListBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmdRestoreSchema = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.cmdRemoveNonNormalFld2 = New System.Windows.Forms.Button
        Me.txtNonNormalField = New System.Windows.Forms.TextBox
        Me.cmdDeleteSchema = New System.Windows.Forms.Button
        Me.cmdAddSchema = New System.Windows.Forms.Button
        Me.txtFileType = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.txtFinalField = New System.Windows.Forms.TextBox
        Me.chkFinalAutoAlign = New System.Windows.Forms.CheckBox
        Me.cmdAddFinalFld2 = New System.Windows.Forms.Button
        Me.cmdRemoveFinalFld2 = New System.Windows.Forms.Button
        Me.lstFinalFields = New System.Windows.Forms.ListBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cmdKeyUp = New System.Windows.Forms.Button
        Me.cmdKeyDown = New System.Windows.Forms.Button
        Me.txtKeyField = New System.Windows.Forms.TextBox
        Me.chkKeyUnique = New System.Windows.Forms.CheckBox
        Me.chkKeyAutoAlign = New System.Windows.Forms.CheckBox
        Me.cmdAddKeyFld2 = New System.Windows.Forms.Button
        Me.cmdRemoveKeyFld2 = New System.Windows.Forms.Button
        Me.lstKeyFields = New System.Windows.Forms.ListBox
        Me.cmdAddNonNormalFld = New System.Windows.Forms.Button
        Me.cmdRemoveNonNormalFld1 = New System.Windows.Forms.Button
        Me.cmdAddFinalFld1 = New System.Windows.Forms.Button
        Me.cmdRemoveKeyFld1 = New System.Windows.Forms.Button
        Me.cmdAddKeyFld1 = New System.Windows.Forms.Button
        Me.cmdRemoveFinalFld1 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdApply = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdRestoreAllSchemas = New System.Windows.Forms.Button
        Me.MyStatusBar = New System.Windows.Forms.StatusBar
        Me.StatusMessage = New System.Windows.Forms.StatusBarPanel
        Me.MyProgressBar = New System.Windows.Forms.ProgressBar
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.StatusMessage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstFileSchemas
        '
        Me.lstFileSchemas.HorizontalScrollbar = True
        Me.lstFileSchemas.Location = New System.Drawing.Point(8, 16)
        Me.lstFileSchemas.Name = "lstFileSchemas"
        Me.lstFileSchemas.Size = New System.Drawing.Size(184, 485)
        Me.lstFileSchemas.Sorted = True
        Me.lstFileSchemas.TabIndex = 0
        '
        'lstAllFields
        '
        Me.lstAllFields.HorizontalScrollbar = True
        Me.lstAllFields.Location = New System.Drawing.Point(8, 108)
        Me.lstAllFields.Name = "lstAllFields"
        Me.lstAllFields.Size = New System.Drawing.Size(144, 381)
        Me.lstAllFields.Sorted = True
        Me.lstAllFields.TabIndex = 4
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdRestoreSchema)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.cmdDeleteSchema)
        Me.GroupBox1.Controls.Add(Me.cmdAddSchema)
        Me.GroupBox1.Controls.Add(Me.txtFileType)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.cmdAddNonNormalFld)
        Me.GroupBox1.Controls.Add(Me.cmdRemoveNonNormalFld1)
        Me.GroupBox1.Controls.Add(Me.cmdAddFinalFld1)
        Me.GroupBox1.Controls.Add(Me.cmdRemoveKeyFld1)
        Me.GroupBox1.Controls.Add(Me.cmdAddKeyFld1)
        Me.GroupBox1.Controls.Add(Me.cmdRemoveFinalFld1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.lstAllFields)
        Me.GroupBox1.Location = New System.Drawing.Point(200, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(448, 500)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "File Schema Definition"
        '
        'cmdRestoreSchema
        '
        Me.cmdRestoreSchema.Enabled = False
        Me.cmdRestoreSchema.Location = New System.Drawing.Point(348, 48)
        Me.cmdRestoreSchema.Name = "cmdRestoreSchema"
        Me.cmdRestoreSchema.TabIndex = 2
        Me.cmdRestoreSchema.Text = "Restore"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cmdRemoveNonNormalFld2)
        Me.GroupBox4.Controls.Add(Me.txtNonNormalField)
        Me.GroupBox4.Location = New System.Drawing.Point(188, 428)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(248, 64)
        Me.GroupBox4.TabIndex = 7
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Non-Normalized Field"
        '
        'cmdRemoveNonNormalFld2
        '
        Me.cmdRemoveNonNormalFld2.Enabled = False
        Me.cmdRemoveNonNormalFld2.Location = New System.Drawing.Point(160, 16)
        Me.cmdRemoveNonNormalFld2.Name = "cmdRemoveNonNormalFld2"
        Me.cmdRemoveNonNormalFld2.TabIndex = 1
        Me.cmdRemoveNonNormalFld2.Text = "Remove"
        '
        'txtNonNormalField
        '
        Me.txtNonNormalField.Location = New System.Drawing.Point(8, 16)
        Me.txtNonNormalField.Name = "txtNonNormalField"
        Me.txtNonNormalField.Size = New System.Drawing.Size(144, 21)
        Me.txtNonNormalField.TabIndex = 0
        Me.txtNonNormalField.Text = ""
        '
        'cmdDeleteSchema
        '
        Me.cmdDeleteSchema.Enabled = False
        Me.cmdDeleteSchema.Location = New System.Drawing.Point(348, 72)
        Me.cmdDeleteSchema.Name = "cmdDeleteSchema"
        Me.cmdDeleteSchema.TabIndex = 3
        Me.cmdDeleteSchema.Text = "Delete"
        '
        'cmdAddSchema
        '
        Me.cmdAddSchema.Enabled = False
        Me.cmdAddSchema.Location = New System.Drawing.Point(348, 24)
        Me.cmdAddSchema.Name = "cmdAddSchema"
        Me.cmdAddSchema.TabIndex = 1
        Me.cmdAddSchema.Text = "Add"
        '
        'txtFileType
        '
        Me.txtFileType.Location = New System.Drawing.Point(68, 24)
        Me.txtFileType.Name = "txtFileType"
        Me.txtFileType.Size = New System.Drawing.Size(272, 21)
        Me.txtFileType.TabIndex = 0
        Me.txtFileType.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 23)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "File Type:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtFinalField)
        Me.GroupBox3.Controls.Add(Me.chkFinalAutoAlign)
        Me.GroupBox3.Controls.Add(Me.cmdAddFinalFld2)
        Me.GroupBox3.Controls.Add(Me.cmdRemoveFinalFld2)
        Me.GroupBox3.Controls.Add(Me.lstFinalFields)
        Me.GroupBox3.Location = New System.Drawing.Point(188, 276)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(248, 148)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Final Compare Field(s)"
        '
        'txtFinalField
        '
        Me.txtFinalField.Location = New System.Drawing.Point(8, 92)
        Me.txtFinalField.Name = "txtFinalField"
        Me.txtFinalField.Size = New System.Drawing.Size(144, 21)
        Me.txtFinalField.TabIndex = 1
        Me.txtFinalField.Text = ""
        '
        'chkFinalAutoAlign
        '
        Me.chkFinalAutoAlign.Enabled = False
        Me.chkFinalAutoAlign.Location = New System.Drawing.Point(8, 116)
        Me.chkFinalAutoAlign.Name = "chkFinalAutoAlign"
        Me.chkFinalAutoAlign.TabIndex = 25
        Me.chkFinalAutoAlign.TabStop = False
        Me.chkFinalAutoAlign.Text = "Auto Align"
        '
        'cmdAddFinalFld2
        '
        Me.cmdAddFinalFld2.Enabled = False
        Me.cmdAddFinalFld2.Location = New System.Drawing.Point(160, 92)
        Me.cmdAddFinalFld2.Name = "cmdAddFinalFld2"
        Me.cmdAddFinalFld2.TabIndex = 2
        Me.cmdAddFinalFld2.Text = "Add"
        '
        'cmdRemoveFinalFld2
        '
        Me.cmdRemoveFinalFld2.Enabled = False
        Me.cmdRemoveFinalFld2.Location = New System.Drawing.Point(160, 116)
        Me.cmdRemoveFinalFld2.Name = "cmdRemoveFinalFld2"
        Me.cmdRemoveFinalFld2.TabIndex = 3
        Me.cmdRemoveFinalFld2.Text = "Remove"
        '
        'lstFinalFields
        '
        Me.lstFinalFields.HorizontalScrollbar = True
        Me.lstFinalFields.Location = New System.Drawing.Point(8, 16)
        Me.lstFinalFields.Name = "lstFinalFields"
        Me.lstFinalFields.Size = New System.Drawing.Size(144, 69)
        Me.lstFinalFields.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdKeyUp)
        Me.GroupBox2.Controls.Add(Me.cmdKeyDown)
        Me.GroupBox2.Controls.Add(Me.txtKeyField)
        Me.GroupBox2.Controls.Add(Me.chkKeyUnique)
        Me.GroupBox2.Controls.Add(Me.chkKeyAutoAlign)
        Me.GroupBox2.Controls.Add(Me.cmdAddKeyFld2)
        Me.GroupBox2.Controls.Add(Me.cmdRemoveKeyFld2)
        Me.GroupBox2.Controls.Add(Me.lstKeyFields)
        Me.GroupBox2.Location = New System.Drawing.Point(188, 100)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(248, 172)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Key Field(s)"
        '
        'cmdKeyUp
        '
        Me.cmdKeyUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdKeyUp.Enabled = False
        Me.cmdKeyUp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyUp.Image = CType(resources.GetObject("cmdKeyUp.Image"), System.Drawing.Image)
        Me.cmdKeyUp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdKeyUp.Location = New System.Drawing.Point(160, 34)
        Me.cmdKeyUp.Name = "cmdKeyUp"
        Me.cmdKeyUp.Size = New System.Drawing.Size(18, 16)
        Me.cmdKeyUp.TabIndex = 24
        Me.cmdKeyUp.TabStop = False
        '
        'cmdKeyDown
        '
        Me.cmdKeyDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdKeyDown.Enabled = False
        Me.cmdKeyDown.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKeyDown.Image = CType(resources.GetObject("cmdKeyDown.Image"), System.Drawing.Image)
        Me.cmdKeyDown.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdKeyDown.Location = New System.Drawing.Point(160, 50)
        Me.cmdKeyDown.Name = "cmdKeyDown"
        Me.cmdKeyDown.Size = New System.Drawing.Size(18, 16)
        Me.cmdKeyDown.TabIndex = 25
        Me.cmdKeyDown.TabStop = False
        '
        'txtKeyField
        '
        Me.txtKeyField.Location = New System.Drawing.Point(8, 92)
        Me.txtKeyField.Name = "txtKeyField"
        Me.txtKeyField.Size = New System.Drawing.Size(144, 21)
        Me.txtKeyField.TabIndex = 1
        Me.txtKeyField.Text = ""
        '
        'chkKeyUnique
        '
        Me.chkKeyUnique.Enabled = False
        Me.chkKeyUnique.Location = New System.Drawing.Point(8, 140)
        Me.chkKeyUnique.Name = "chkKeyUnique"
        Me.chkKeyUnique.TabIndex = 19
        Me.chkKeyUnique.TabStop = False
        Me.chkKeyUnique.Text = "Unique"
        '
        'chkKeyAutoAlign
        '
        Me.chkKeyAutoAlign.Enabled = False
        Me.chkKeyAutoAlign.Location = New System.Drawing.Point(8, 116)
        Me.chkKeyAutoAlign.Name = "chkKeyAutoAlign"
        Me.chkKeyAutoAlign.TabIndex = 18
        Me.chkKeyAutoAlign.TabStop = False
        Me.chkKeyAutoAlign.Text = "Auto Align"
        '
        'cmdAddKeyFld2
        '
        Me.cmdAddKeyFld2.Enabled = False
        Me.cmdAddKeyFld2.Location = New System.Drawing.Point(160, 92)
        Me.cmdAddKeyFld2.Name = "cmdAddKeyFld2"
        Me.cmdAddKeyFld2.TabIndex = 2
        Me.cmdAddKeyFld2.Text = "Add"
        '
        'cmdRemoveKeyFld2
        '
        Me.cmdRemoveKeyFld2.Enabled = False
        Me.cmdRemoveKeyFld2.Location = New System.Drawing.Point(160, 116)
        Me.cmdRemoveKeyFld2.Name = "cmdRemoveKeyFld2"
        Me.cmdRemoveKeyFld2.TabIndex = 3
        Me.cmdRemoveKeyFld2.Text = "Remove"
        '
        'lstKeyFields
        '
        Me.lstKeyFields.HorizontalScrollbar = True
        Me.lstKeyFields.Location = New System.Drawing.Point(8, 16)
        Me.lstKeyFields.Name = "lstKeyFields"
        Me.lstKeyFields.Size = New System.Drawing.Size(144, 69)
        Me.lstKeyFields.TabIndex = 0
        '
        'cmdAddNonNormalFld
        '
        Me.cmdAddNonNormalFld.Enabled = False
        Me.cmdAddNonNormalFld.Location = New System.Drawing.Point(160, 444)
        Me.cmdAddNonNormalFld.Name = "cmdAddNonNormalFld"
        Me.cmdAddNonNormalFld.Size = New System.Drawing.Size(23, 23)
        Me.cmdAddNonNormalFld.TabIndex = 15
        Me.cmdAddNonNormalFld.TabStop = False
        Me.cmdAddNonNormalFld.Text = ">"
        '
        'cmdRemoveNonNormalFld1
        '
        Me.cmdRemoveNonNormalFld1.Enabled = False
        Me.cmdRemoveNonNormalFld1.Location = New System.Drawing.Point(160, 468)
        Me.cmdRemoveNonNormalFld1.Name = "cmdRemoveNonNormalFld1"
        Me.cmdRemoveNonNormalFld1.Size = New System.Drawing.Size(23, 23)
        Me.cmdRemoveNonNormalFld1.TabIndex = 14
        Me.cmdRemoveNonNormalFld1.TabStop = False
        Me.cmdRemoveNonNormalFld1.Text = "<"
        '
        'cmdAddFinalFld1
        '
        Me.cmdAddFinalFld1.Enabled = False
        Me.cmdAddFinalFld1.Location = New System.Drawing.Point(160, 292)
        Me.cmdAddFinalFld1.Name = "cmdAddFinalFld1"
        Me.cmdAddFinalFld1.Size = New System.Drawing.Size(23, 23)
        Me.cmdAddFinalFld1.TabIndex = 11
        Me.cmdAddFinalFld1.TabStop = False
        Me.cmdAddFinalFld1.Text = ">"
        '
        'cmdRemoveKeyFld1
        '
        Me.cmdRemoveKeyFld1.Enabled = False
        Me.cmdRemoveKeyFld1.Location = New System.Drawing.Point(160, 140)
        Me.cmdRemoveKeyFld1.Name = "cmdRemoveKeyFld1"
        Me.cmdRemoveKeyFld1.Size = New System.Drawing.Size(23, 23)
        Me.cmdRemoveKeyFld1.TabIndex = 10
        Me.cmdRemoveKeyFld1.TabStop = False
        Me.cmdRemoveKeyFld1.Text = "<"
        '
        'cmdAddKeyFld1
        '
        Me.cmdAddKeyFld1.Enabled = False
        Me.cmdAddKeyFld1.Location = New System.Drawing.Point(160, 116)
        Me.cmdAddKeyFld1.Name = "cmdAddKeyFld1"
        Me.cmdAddKeyFld1.Size = New System.Drawing.Size(23, 23)
        Me.cmdAddKeyFld1.TabIndex = 9
        Me.cmdAddKeyFld1.TabStop = False
        Me.cmdAddKeyFld1.Text = ">"
        '
        'cmdRemoveFinalFld1
        '
        Me.cmdRemoveFinalFld1.Enabled = False
        Me.cmdRemoveFinalFld1.Location = New System.Drawing.Point(160, 316)
        Me.cmdRemoveFinalFld1.Name = "cmdRemoveFinalFld1"
        Me.cmdRemoveFinalFld1.Size = New System.Drawing.Size(23, 23)
        Me.cmdRemoveFinalFld1.TabIndex = 8
        Me.cmdRemoveFinalFld1.TabStop = False
        Me.cmdRemoveFinalFld1.Text = "<"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 84)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Standard Fields"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cmdApply
        '
        Me.cmdApply.Enabled = False
        Me.cmdApply.Location = New System.Drawing.Point(560, 516)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.TabIndex = 4
        Me.cmdApply.Text = "Apply"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(476, 516)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(392, 516)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "OK"
        '
        'cmdRestoreAllSchemas
        '
        Me.cmdRestoreAllSchemas.Location = New System.Drawing.Point(12, 516)
        Me.cmdRestoreAllSchemas.Name = "cmdRestoreAllSchemas"
        Me.cmdRestoreAllSchemas.TabIndex = 8
        Me.cmdRestoreAllSchemas.TabStop = False
        Me.cmdRestoreAllSchemas.Text = "Restore All"
        '
        'MyStatusBar
        '
        Me.MyStatusBar.Location = New System.Drawing.Point(0, 546)
        Me.MyStatusBar.Name = "MyStatusBar"
        Me.MyStatusBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusMessage})
        Me.MyStatusBar.ShowPanels = True
        Me.MyStatusBar.Size = New System.Drawing.Size(652, 22)
        Me.MyStatusBar.SizingGrip = False
        Me.MyStatusBar.TabIndex = 62
        Me.MyStatusBar.Text = "StatusBar1"
        '
        'StatusMessage
        '
        Me.StatusMessage.Width = 636
        '
        'MyProgressBar
        '
        Me.MyProgressBar.Location = New System.Drawing.Point(104, 516)
        Me.MyProgressBar.Name = "MyProgressBar"
        Me.MyProgressBar.Size = New System.Drawing.Size(272, 23)
        Me.MyProgressBar.TabIndex = 63
        Me.MyProgressBar.Visible = False
        '
        'ACFileSchemaEditor
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(652, 568)
        Me.Controls.Add(Me.MyProgressBar)
        Me.Controls.Add(Me.MyStatusBar)
        Me.Controls.Add(Me.cmdRestoreAllSchemas)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lstFileSchemas)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ACFileSchemaEditor"
        Me.Text = "SimCompare File Schema Editor"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.StatusMessage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
