<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainFrm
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblModel = New System.Windows.Forms.Label
        Me.txtModel = New System.Windows.Forms.TextBox
        Me.btnModel = New System.Windows.Forms.Button
        Me.lblArchive = New System.Windows.Forms.Label
        Me.txtArchive = New System.Windows.Forms.TextBox
        Me.btnArchive = New System.Windows.Forms.Button
        Me.btnZip = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnAbout = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.SuspendLayout()
        '
        'lblModel
        '
        Me.lblModel.AutoSize = True
        Me.lblModel.Location = New System.Drawing.Point(9, 15)
        Me.lblModel.Name = "lblModel"
        Me.lblModel.Text = "Model:"
        '
        'txtModel
        '
        Me.txtModel.Location = New System.Drawing.Point(62, 12)
        Me.txtModel.Name = "txtModel"
        Me.txtModel.Size = New System.Drawing.Size(330, 20)
        Me.txtModel.TabIndex = 0
        '
        'btnModel
        '
        Me.btnModel.Location = New System.Drawing.Point(398, 10)
        Me.btnModel.Name = "btnModel"
        Me.btnModel.Size = New System.Drawing.Size(75, 23)
        Me.btnModel.TabIndex = 1
        Me.btnModel.Text = "Browse..."
        '
        'lblArchive
        '
        Me.lblArchive.AutoSize = True
        Me.lblArchive.Location = New System.Drawing.Point(9, 44)
        Me.lblArchive.Name = "lblArchive"
        Me.lblArchive.Text = "Archive:"
        '
        'txtArchive
        '
        Me.txtArchive.Location = New System.Drawing.Point(62, 41)
        Me.txtArchive.Name = "txtArchive"
        Me.txtArchive.Size = New System.Drawing.Size(330, 20)
        Me.txtArchive.TabIndex = 2
        '
        'btnArchive
        '
        Me.btnArchive.Location = New System.Drawing.Point(398, 39)
        Me.btnArchive.Name = "btnArchive"
        Me.btnArchive.Size = New System.Drawing.Size(75, 23)
        Me.btnArchive.TabIndex = 3
        Me.btnArchive.Text = "Browse..."
        '
        'btnZip
        '
        Me.btnZip.Location = New System.Drawing.Point(155, 75)
        Me.btnZip.Name = "btnZip"
        Me.btnZip.Size = New System.Drawing.Size(75, 23)
        Me.btnZip.TabIndex = 4
        Me.btnZip.Text = "Zip"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(236, 75)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 23)
        Me.btnHelp.TabIndex = 5
        Me.btnHelp.Text = "Help"
        '
        'btnAbout
        '
        Me.btnAbout.Location = New System.Drawing.Point(317, 75)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(75, 23)
        Me.btnAbout.TabIndex = 6
        Me.btnAbout.Text = "About"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(398, 75)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "Close"
        '
        'MainFrm
        '
        Me.AcceptButton = Me.btnZip
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(485, 110)
        Me.Controls.Add(Me.lblModel)
        Me.Controls.Add(Me.txtModel)
        Me.Controls.Add(Me.btnModel)
        Me.Controls.Add(Me.lblArchive)
        Me.Controls.Add(Me.txtArchive)
        Me.Controls.Add(Me.btnArchive)
        Me.Controls.Add(Me.btnZip)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnAbout)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "MainFrm"
        Me.Text = "Model Zip Archiver"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblModel As System.Windows.Forms.Label
    Friend WithEvents txtModel As System.Windows.Forms.TextBox
    Friend WithEvents btnModel As System.Windows.Forms.Button
    Friend WithEvents lblArchive As System.Windows.Forms.Label
    Friend WithEvents txtArchive As System.Windows.Forms.TextBox
    Friend WithEvents btnArchive As System.Windows.Forms.Button
    Friend WithEvents btnZip As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnAbout As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
