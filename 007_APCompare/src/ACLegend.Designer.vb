<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ACLegend
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            Me.RemoveEventHandlers()
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents lblRight3 As System.Windows.Forms.Label
    Friend WithEvents lblLeft3 As System.Windows.Forms.Label
    Friend WithEvents lblRight2 As System.Windows.Forms.Label
    Friend WithEvents lblLeft2 As System.Windows.Forms.Label
    Friend WithEvents lblRight1 As System.Windows.Forms.Label
    Friend WithEvents lblLeft1 As System.Windows.Forms.Label
    Friend WithEvents lblNumGrad As System.Windows.Forms.Label
    Friend WithEvents picCanvas As System.Windows.Forms.PictureBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ACLegend))
        Me.lblRight3 = New System.Windows.Forms.Label
        Me.lblLeft3 = New System.Windows.Forms.Label
        Me.lblRight2 = New System.Windows.Forms.Label
        Me.lblLeft2 = New System.Windows.Forms.Label
        Me.lblRight1 = New System.Windows.Forms.Label
        Me.lblLeft1 = New System.Windows.Forms.Label
        Me.picCanvas = New System.Windows.Forms.PictureBox
        Me.cmdClose = New System.Windows.Forms.Button
        Me.lblNumGrad = New System.Windows.Forms.Label
        CType(Me.picCanvas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblRight3
        '
        Me.lblRight3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRight3.Location = New System.Drawing.Point(120, 56)
        Me.lblRight3.Name = "lblRight3"
        Me.lblRight3.Size = New System.Drawing.Size(104, 23)
        Me.lblRight3.TabIndex = 28
        Me.lblRight3.Text = "Right Doesn't Exist"
        Me.lblRight3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLeft3
        '
        Me.lblLeft3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLeft3.Location = New System.Drawing.Point(8, 56)
        Me.lblLeft3.Name = "lblLeft3"
        Me.lblLeft3.Size = New System.Drawing.Size(104, 23)
        Me.lblLeft3.TabIndex = 27
        Me.lblLeft3.Text = "Left Doesn't Exist"
        Me.lblLeft3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRight2
        '
        Me.lblRight2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRight2.Location = New System.Drawing.Point(120, 32)
        Me.lblRight2.Name = "lblRight2"
        Me.lblRight2.Size = New System.Drawing.Size(104, 23)
        Me.lblRight2.TabIndex = 26
        Me.lblRight2.Text = "Right Changed"
        Me.lblRight2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLeft2
        '
        Me.lblLeft2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLeft2.Location = New System.Drawing.Point(8, 32)
        Me.lblLeft2.Name = "lblLeft2"
        Me.lblLeft2.Size = New System.Drawing.Size(104, 23)
        Me.lblLeft2.TabIndex = 25
        Me.lblLeft2.Text = "Left Changed"
        Me.lblLeft2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRight1
        '
        Me.lblRight1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRight1.Location = New System.Drawing.Point(120, 8)
        Me.lblRight1.Name = "lblRight1"
        Me.lblRight1.Size = New System.Drawing.Size(104, 23)
        Me.lblRight1.TabIndex = 24
        Me.lblRight1.Text = "Right Unchanged"
        Me.lblRight1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLeft1
        '
        Me.lblLeft1.BackColor = System.Drawing.SystemColors.Control
        Me.lblLeft1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLeft1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLeft1.Location = New System.Drawing.Point(8, 8)
        Me.lblLeft1.Name = "lblLeft1"
        Me.lblLeft1.Size = New System.Drawing.Size(104, 23)
        Me.lblLeft1.TabIndex = 23
        Me.lblLeft1.Text = "Left Unchanged"
        Me.lblLeft1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picCanvas
        '
        Me.picCanvas.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picCanvas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picCanvas.Location = New System.Drawing.Point(8, 108)
        Me.picCanvas.Name = "picCanvas"
        Me.picCanvas.Size = New System.Drawing.Size(216, 72)
        Me.picCanvas.TabIndex = 29
        Me.picCanvas.TabStop = False
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdClose.Location = New System.Drawing.Point(176, 186)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(48, 20)
        Me.cmdClose.TabIndex = 30
        Me.cmdClose.Text = "Close"
        '
        'lblNumGrad
        '
        Me.lblNumGrad.Location = New System.Drawing.Point(8, 84)
        Me.lblNumGrad.Name = "lblNumGrad"
        Me.lblNumGrad.Size = New System.Drawing.Size(216, 23)
        Me.lblNumGrad.TabIndex = 31
        Me.lblNumGrad.Text = "Color Gradient for Numeric differences:"
        Me.lblNumGrad.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'ACLegend
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(232, 212)
        Me.Controls.Add(Me.lblNumGrad)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.picCanvas)
        Me.Controls.Add(Me.lblRight3)
        Me.Controls.Add(Me.lblLeft3)
        Me.Controls.Add(Me.lblRight2)
        Me.Controls.Add(Me.lblLeft2)
        Me.Controls.Add(Me.lblRight1)
        Me.Controls.Add(Me.lblLeft1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "ACLegend"
        Me.Text = "Compare Legend"
        CType(Me.picCanvas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
