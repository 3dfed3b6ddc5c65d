Partial Public Class AMOpenModelForm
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

    Friend WithEvents lblWarn As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboProject As System.Windows.Forms.ComboBox
    Friend WithEvents txtModelID As System.Windows.Forms.TextBox
    Friend WithEvents txtModelName As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblSelProject As System.Windows.Forms.Label
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents lblRefer As System.Windows.Forms.Label
    Friend WithEvents txtModelPath As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents picCaution As System.Windows.Forms.PictureBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(AMOpenModelForm))
        Me.lblWarn = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cboProject = New System.Windows.Forms.ComboBox
        Me.txtModelID = New System.Windows.Forms.TextBox
        Me.txtModelName = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblSelProject = New System.Windows.Forms.Label
        Me.lblLocation = New System.Windows.Forms.Label
        Me.lblRefer = New System.Windows.Forms.Label
        Me.txtModelPath = New System.Windows.Forms.TextBox
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.picCaution = New System.Windows.Forms.PictureBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblWarn
        '
        Me.lblWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarn.Location = New System.Drawing.Point(32, 116)
        Me.lblWarn.Name = "lblWarn"
        Me.lblWarn.Size = New System.Drawing.Size(240, 32)
        Me.lblWarn.TabIndex = 14
        Me.lblWarn.Text = "The  model  already  exists.    Please  select  a  different  name."
        Me.lblWarn.Visible = False
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(304, 120)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 11
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(392, 120)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboProject)
        Me.GroupBox1.Controls.Add(Me.txtModelID)
        Me.GroupBox1.Controls.Add(Me.txtModelName)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.lblSelProject)
        Me.GroupBox1.Controls.Add(Me.lblLocation)
        Me.GroupBox1.Controls.Add(Me.lblRefer)
        Me.GroupBox1.Controls.Add(Me.txtModelPath)
        Me.GroupBox1.Controls.Add(Me.cmdBrowse)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(456, 104)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "AutoMod Model"
        '
        'cboProject
        '
        Me.cboProject.Location = New System.Drawing.Point(96, 72)
        Me.cboProject.Name = "cboProject"
        Me.cboProject.Size = New System.Drawing.Size(352, 21)
        Me.cboProject.TabIndex = 4
        '
        'txtModelID
        '
        Me.txtModelID.Location = New System.Drawing.Point(296, 24)
        Me.txtModelID.Name = "txtModelID"
        Me.txtModelID.Size = New System.Drawing.Size(152, 21)
        Me.txtModelID.TabIndex = 1
        Me.txtModelID.Text = ""
        '
        'txtModelName
        '
        Me.txtModelName.Location = New System.Drawing.Point(56, 24)
        Me.txtModelName.Name = "txtModelName"
        Me.txtModelName.Size = New System.Drawing.Size(155, 21)
        Me.txtModelName.TabIndex = 0
        Me.txtModelName.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Name:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblSelProject
        '
        Me.lblSelProject.Location = New System.Drawing.Point(8, 72)
        Me.lblSelProject.Name = "lblSelProject"
        Me.lblSelProject.Size = New System.Drawing.Size(96, 16)
        Me.lblSelProject.TabIndex = 8
        Me.lblSelProject.Text = "Add to Project:"
        Me.lblSelProject.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblLocation
        '
        Me.lblLocation.Location = New System.Drawing.Point(8, 48)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(48, 16)
        Me.lblLocation.TabIndex = 5
        Me.lblLocation.Text = "Path:"
        Me.lblLocation.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblRefer
        '
        Me.lblRefer.Location = New System.Drawing.Point(264, 24)
        Me.lblRefer.Name = "lblRefer"
        Me.lblRefer.Size = New System.Drawing.Size(48, 16)
        Me.lblRefer.TabIndex = 4
        Me.lblRefer.Text = "ID:"
        Me.lblRefer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtModelPath
        '
        Me.txtModelPath.Location = New System.Drawing.Point(56, 48)
        Me.txtModelPath.Name = "txtModelPath"
        Me.txtModelPath.Size = New System.Drawing.Size(368, 21)
        Me.txtModelPath.TabIndex = 2
        Me.txtModelPath.Text = ""
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowse.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.cmdBrowse.Location = New System.Drawing.Point(424, 48)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(24, 19)
        Me.cmdBrowse.TabIndex = 3
        Me.cmdBrowse.Text = "..."
        '
        'picCaution
        '
        Me.picCaution.Image = CType(resources.GetObject("picCaution.Image"), System.Drawing.Image)
        Me.picCaution.Location = New System.Drawing.Point(8, 116)
        Me.picCaution.Name = "picCaution"
        Me.picCaution.Size = New System.Drawing.Size(16, 16)
        Me.picCaution.TabIndex = 15
        Me.picCaution.TabStop = False
        Me.picCaution.Visible = False
        '
        'AMOpenModelForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(472, 152)
        Me.Controls.Add(Me.lblWarn)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.picCaution)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "AMOpenModelForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AMOpenModelForm"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
