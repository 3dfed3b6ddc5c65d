<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class APWriteGanttDetails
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
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.lstEntities = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoModelSeconds = New System.Windows.Forms.RadioButton
        Me.rdoDateTime = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.aSFD = New System.Windows.Forms.SaveFileDialog
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.lblSaved = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.Location = New System.Drawing.Point(211, 235)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 13
        Me.cmdClose.Text = "Close"
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Enabled = False
        Me.cmdSave.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.Location = New System.Drawing.Point(130, 235)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(75, 23)
        Me.cmdSave.TabIndex = 14
        Me.cmdSave.Text = "Save"
        '
        'lstEntities
        '
        Me.lstEntities.AllowDrop = True
        Me.lstEntities.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstEntities.AutoArrange = False
        Me.lstEntities.CheckBoxes = True
        Me.lstEntities.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstEntities.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstEntities.FullRowSelect = True
        Me.lstEntities.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstEntities.Location = New System.Drawing.Point(9, 28)
        Me.lstEntities.MultiSelect = False
        Me.lstEntities.Name = "lstEntities"
        Me.lstEntities.Size = New System.Drawing.Size(277, 140)
        Me.lstEntities.TabIndex = 16
        Me.lstEntities.TabStop = False
        Me.lstEntities.UseCompatibleStateImageBehavior = False
        Me.lstEntities.View = System.Windows.Forms.View.Details
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.rdoModelSeconds)
        Me.GroupBox1.Controls.Add(Me.rdoDateTime)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 178)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(277, 46)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Event Start and End Format"
        '
        'rdoModelSeconds
        '
        Me.rdoModelSeconds.AutoSize = True
        Me.rdoModelSeconds.Location = New System.Drawing.Point(130, 19)
        Me.rdoModelSeconds.Name = "rdoModelSeconds"
        Me.rdoModelSeconds.Size = New System.Drawing.Size(96, 17)
        Me.rdoModelSeconds.TabIndex = 1
        Me.rdoModelSeconds.Text = "Model Seconds"
        Me.rdoModelSeconds.UseVisualStyleBackColor = True
        '
        'rdoDateTime
        '
        Me.rdoDateTime.AutoSize = True
        Me.rdoDateTime.Checked = True
        Me.rdoDateTime.Location = New System.Drawing.Point(6, 19)
        Me.rdoDateTime.Name = "rdoDateTime"
        Me.rdoDateTime.Size = New System.Drawing.Size(94, 17)
        Me.rdoDateTime.TabIndex = 0
        Me.rdoDateTime.TabStop = True
        Me.rdoDateTime.Text = "Date and Time"
        Me.rdoDateTime.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(172, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Choose the Entity Types  to Save:"
        '
        'aSFD
        '
        Me.aSFD.Filter = "Text Files (*.txt)|*.txt|All files (*.*)|*.*"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(9, 235)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(115, 23)
        Me.ProgressBar1.TabIndex = 19
        Me.ProgressBar1.Visible = False
        '
        'lblSaved
        '
        Me.lblSaved.AutoSize = True
        Me.lblSaved.Location = New System.Drawing.Point(6, 240)
        Me.lblSaved.Name = "lblSaved"
        Me.lblSaved.Size = New System.Drawing.Size(76, 13)
        Me.lblSaved.TabIndex = 20
        Me.lblSaved.Text = "Details Saved."
        Me.lblSaved.Visible = False
        '
        'APWriteGanttDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(295, 267)
        Me.Controls.Add(Me.lblSaved)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.lstEntities)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "APWriteGanttDetails"
        Me.ShowIcon = False
        Me.Text = "Save Gantt Details"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents lstEntities As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoModelSeconds As System.Windows.Forms.RadioButton
    Friend WithEvents rdoDateTime As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents aSFD As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblSaved As System.Windows.Forms.Label
End Class
