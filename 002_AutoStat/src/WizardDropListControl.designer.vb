<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizardDropListControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.DescLabel = New System.Windows.Forms.Label()
        Me.TimeUnitsComboBox = New System.Windows.Forms.ComboBox()
        Me.numValue = New NumUpDownControl()
        Me.SuspendLayout()
        '
        'DescLabel
        '
        Me.DescLabel.AutoSize = True
        Me.DescLabel.Location = New System.Drawing.Point(18, 13)
        Me.DescLabel.Name = "DescLabel"
        Me.DescLabel.Size = New System.Drawing.Size(76, 13)
        Me.DescLabel.TabIndex = 0
        Me.DescLabel.Text = "<Description>"
        '
        'TimeUnitsComboBox
        '
        Me.TimeUnitsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TimeUnitsComboBox.FormattingEnabled = True
        Me.TimeUnitsComboBox.Items.AddRange(New Object() {"Seconds", "Hours", "Minutes", "Days"})
        Me.TimeUnitsComboBox.Location = New System.Drawing.Point(95, 29)
        Me.TimeUnitsComboBox.Name = "TimeUnitsComboBox"
        Me.TimeUnitsComboBox.Size = New System.Drawing.Size(90, 21)
        Me.TimeUnitsComboBox.TabIndex = 2
        '
        'numValue
        '
        Me.numValue.IntegerOnly = False
        Me.numValue.Location = New System.Drawing.Point(18, 29)
        Me.numValue.Margin = New System.Windows.Forms.Padding(0)
        Me.numValue.Maximum = 999999999.0R
        Me.numValue.Minimum = 0.0R
        Me.numValue.Name = "numValue"
        Me.numValue.Size = New System.Drawing.Size(75, 21)
        Me.numValue.TabIndex = 1
        Me.numValue.Value = 0.0R
        '
        'WizardDropListControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.numValue)
        Me.Controls.Add(Me.TimeUnitsComboBox)
        Me.Controls.Add(Me.DescLabel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "WizardDropListControl"
        Me.Size = New System.Drawing.Size(228, 78)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DescLabel As System.Windows.Forms.Label
    Friend WithEvents TimeUnitsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents numValue As NumUpDownControl

End Class
