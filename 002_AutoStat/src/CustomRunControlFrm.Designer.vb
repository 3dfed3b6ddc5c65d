<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomRunControlFrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomRunControlFrm))
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboWarmupUnits = New System.Windows.Forms.ComboBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.cboSnapUnits = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.numWarmup = New AutoStat.NumUpDownControl
        Me.numSnap = New AutoStat.NumUpDownControl
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Warmup"
        '
        'cboWarmupUnits
        '
        Me.cboWarmupUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWarmupUnits.FormattingEnabled = True
        Me.cboWarmupUnits.Location = New System.Drawing.Point(178, 6)
        Me.cboWarmupUnits.Name = "cboWarmupUnits"
        Me.cboWarmupUnits.Size = New System.Drawing.Size(98, 21)
        Me.cboWarmupUnits.TabIndex = 2
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(120, 59)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(201, 59)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'cboSnapUnits
        '
        Me.cboSnapUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSnapUnits.FormattingEnabled = True
        Me.cboSnapUnits.Location = New System.Drawing.Point(178, 33)
        Me.cboSnapUnits.Name = "cboSnapUnits"
        Me.cboSnapUnits.Size = New System.Drawing.Size(98, 21)
        Me.cboSnapUnits.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Snap Length"
        '
        'numWarmup
        '
        Me.numWarmup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numWarmup.IntegerOnly = False
        Me.numWarmup.Location = New System.Drawing.Point(86, 6)
        Me.numWarmup.Margin = New System.Windows.Forms.Padding(0)
        Me.numWarmup.Maximum = 999999999.0
        Me.numWarmup.Minimum = 0.0
        Me.numWarmup.Name = "numWarmup"
        Me.numWarmup.Size = New System.Drawing.Size(86, 21)
        Me.numWarmup.TabIndex = 11
        Me.numWarmup.Value = 0.0
        '
        'numSnap
        '
        Me.numSnap.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numSnap.IntegerOnly = False
        Me.numSnap.Location = New System.Drawing.Point(86, 33)
        Me.numSnap.Margin = New System.Windows.Forms.Padding(0)
        Me.numSnap.Maximum = 999999999.0
        Me.numSnap.Minimum = 1.0E-07
        Me.numSnap.Name = "numSnap"
        Me.numSnap.Size = New System.Drawing.Size(86, 21)
        Me.numSnap.TabIndex = 10
        Me.numSnap.Value = 1.0E-07
        '
        'CustomRunControlFrm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(287, 92)
        Me.Controls.Add(Me.numWarmup)
        Me.Controls.Add(Me.numSnap)
        Me.Controls.Add(Me.cboSnapUnits)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.cboWarmupUnits)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "CustomRunControlFrm"
        Me.Text = "Custom Run Control"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboWarmupUnits As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cboSnapUnits As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numSnap As AutoStat.NumUpDownControl
    Friend WithEvents numWarmup As AutoStat.NumUpDownControl
End Class
