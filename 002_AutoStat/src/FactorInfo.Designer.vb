<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FactorInfo
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblFactorDetails = New System.Windows.Forms.Label
        Me.lblFactorName = New System.Windows.Forms.Label
        Me.cboFactor = New System.Windows.Forms.ComboBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblFactorDetails)
        Me.GroupBox1.Controls.Add(Me.lblFactorName)
        Me.GroupBox1.Controls.Add(Me.cboFactor)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(269, 81)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Factor"
        '
        'lblFactorDetails
        '
        Me.lblFactorDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFactorDetails.BackColor = System.Drawing.SystemColors.Control
        Me.lblFactorDetails.Location = New System.Drawing.Point(6, 43)
        Me.lblFactorDetails.Name = "lblFactorDetails"
        Me.lblFactorDetails.Size = New System.Drawing.Size(257, 28)
        Me.lblFactorDetails.TabIndex = 2
        Me.lblFactorDetails.Text = "Label2"
        '
        'lblFactorName
        '
        Me.lblFactorName.AutoSize = True
        Me.lblFactorName.Location = New System.Drawing.Point(6, 22)
        Me.lblFactorName.Name = "lblFactorName"
        Me.lblFactorName.Size = New System.Drawing.Size(38, 13)
        Me.lblFactorName.TabIndex = 1
        Me.lblFactorName.Text = "Label1"
        '
        'cboFactor
        '
        Me.cboFactor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFactor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFactor.FormattingEnabled = True
        Me.cboFactor.Location = New System.Drawing.Point(6, 19)
        Me.cboFactor.Name = "cboFactor"
        Me.cboFactor.Size = New System.Drawing.Size(257, 21)
        Me.cboFactor.TabIndex = 0
        '
        'FactorInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "FactorInfo"
        Me.Size = New System.Drawing.Size(269, 81)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboFactor As System.Windows.Forms.ComboBox
    Friend WithEvents lblFactorDetails As System.Windows.Forms.Label
    Friend WithEvents lblFactorName As System.Windows.Forms.Label

End Class
