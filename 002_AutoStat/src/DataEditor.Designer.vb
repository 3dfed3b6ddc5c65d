<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataEditor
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
        Me.grpBox = New System.Windows.Forms.GroupBox()
        Me.tlpDist = New System.Windows.Forms.TableLayoutPanel()
        Me.numArg3 = New AutoStat.NumUpDownControl()
        Me.numArg2 = New AutoStat.NumUpDownControl()
        Me.numArg1 = New AutoStat.NumUpDownControl()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblDist = New System.Windows.Forms.Label()
        Me.cboDist = New System.Windows.Forms.ComboBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblDistTime = New System.Windows.Forms.Label()
        Me.cboDistTime = New System.Windows.Forms.ComboBox()
        Me.pnlEnum = New System.Windows.Forms.Panel()
        Me.cboEnum = New System.Windows.Forms.ComboBox()
        Me.splStandard = New System.Windows.Forms.SplitContainer()
        Me.chkVal1 = New System.Windows.Forms.CheckBox()
        Me.txtVal1 = New System.Windows.Forms.TextBox()
        Me.txtVal2 = New System.Windows.Forms.TextBox()
        Me.lblUnits1 = New System.Windows.Forms.Label()
        Me.lblUnits2 = New System.Windows.Forms.Label()
        Me.cboUnits1 = New System.Windows.Forms.ComboBox()
        Me.cboUnits2 = New System.Windows.Forms.ComboBox()
        Me.grpBox.SuspendLayout()
        Me.tlpDist.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlEnum.SuspendLayout()
        Me.splStandard.Panel1.SuspendLayout()
        Me.splStandard.Panel2.SuspendLayout()
        Me.splStandard.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpBox
        '
        Me.grpBox.Controls.Add(Me.tlpDist)
        Me.grpBox.Controls.Add(Me.pnlEnum)
        Me.grpBox.Controls.Add(Me.splStandard)
        Me.grpBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpBox.Location = New System.Drawing.Point(0, 0)
        Me.grpBox.Name = "grpBox"
        Me.grpBox.Size = New System.Drawing.Size(269, 79)
        Me.grpBox.TabIndex = 0
        Me.grpBox.TabStop = False
        '
        'tlpDist
        '
        Me.tlpDist.ColumnCount = 4
        Me.tlpDist.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.tlpDist.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpDist.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpDist.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpDist.Controls.Add(Me.numArg3, 3, 0)
        Me.tlpDist.Controls.Add(Me.numArg2, 2, 0)
        Me.tlpDist.Controls.Add(Me.numArg1, 1, 0)
        Me.tlpDist.Controls.Add(Me.Panel1, 0, 0)
        Me.tlpDist.Controls.Add(Me.Panel2, 0, 1)
        Me.tlpDist.Location = New System.Drawing.Point(144, 14)
        Me.tlpDist.Name = "tlpDist"
        Me.tlpDist.RowCount = 2
        Me.tlpDist.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tlpDist.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpDist.Size = New System.Drawing.Size(111, 59)
        Me.tlpDist.TabIndex = 2
        Me.tlpDist.Visible = False
        '
        'numArg3
        '
        Me.numArg3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numArg3.IntegerOnly = False
        Me.numArg3.Location = New System.Drawing.Point(88, 3)
        Me.numArg3.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.numArg3.Maximum = 999999999.0R
        Me.numArg3.Minimum = -999999999.0R
        Me.numArg3.Name = "numArg3"
        Me.numArg3.Size = New System.Drawing.Size(23, 21)
        Me.numArg3.TabIndex = 4
        Me.numArg3.Value = 999999999.0R
        '
        'numArg2
        '
        Me.numArg2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numArg2.IntegerOnly = False
        Me.numArg2.Location = New System.Drawing.Point(66, 3)
        Me.numArg2.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.numArg2.Maximum = 999999999.0R
        Me.numArg2.Minimum = -999999999.0R
        Me.numArg2.Name = "numArg2"
        Me.numArg2.Size = New System.Drawing.Size(22, 21)
        Me.numArg2.TabIndex = 3
        Me.numArg2.Value = 999999999.0R
        '
        'numArg1
        '
        Me.numArg1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numArg1.IntegerOnly = False
        Me.numArg1.Location = New System.Drawing.Point(44, 3)
        Me.numArg1.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.numArg1.Maximum = 999999999.0R
        Me.numArg1.Minimum = -999999999.0R
        Me.numArg1.Name = "numArg1"
        Me.numArg1.Size = New System.Drawing.Size(22, 21)
        Me.numArg1.TabIndex = 2
        Me.numArg1.Value = 999999999.0R
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblDist)
        Me.Panel1.Controls.Add(Me.cboDist)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(38, 20)
        Me.Panel1.TabIndex = 5
        '
        'lblDist
        '
        Me.lblDist.AutoSize = True
        Me.lblDist.Location = New System.Drawing.Point(3, 3)
        Me.lblDist.Name = "lblDist"
        Me.lblDist.Size = New System.Drawing.Size(39, 13)
        Me.lblDist.TabIndex = 10
        Me.lblDist.Text = "Label1"
        '
        'cboDist
        '
        Me.cboDist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboDist.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDist.FormattingEnabled = True
        Me.cboDist.Location = New System.Drawing.Point(0, 0)
        Me.cboDist.Name = "cboDist"
        Me.cboDist.Size = New System.Drawing.Size(38, 21)
        Me.cboDist.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblDistTime)
        Me.Panel2.Controls.Add(Me.cboDistTime)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 29)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(38, 100)
        Me.Panel2.TabIndex = 6
        '
        'lblDistTime
        '
        Me.lblDistTime.AutoSize = True
        Me.lblDistTime.Location = New System.Drawing.Point(3, 3)
        Me.lblDistTime.Name = "lblDistTime"
        Me.lblDistTime.Size = New System.Drawing.Size(39, 13)
        Me.lblDistTime.TabIndex = 11
        Me.lblDistTime.Text = "Label1"
        '
        'cboDistTime
        '
        Me.cboDistTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboDistTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDistTime.FormattingEnabled = True
        Me.cboDistTime.Location = New System.Drawing.Point(0, 0)
        Me.cboDistTime.Name = "cboDistTime"
        Me.cboDistTime.Size = New System.Drawing.Size(38, 21)
        Me.cboDistTime.TabIndex = 1
        '
        'pnlEnum
        '
        Me.pnlEnum.Controls.Add(Me.cboEnum)
        Me.pnlEnum.Location = New System.Drawing.Point(107, 19)
        Me.pnlEnum.Name = "pnlEnum"
        Me.pnlEnum.Size = New System.Drawing.Size(31, 47)
        Me.pnlEnum.TabIndex = 1
        Me.pnlEnum.Visible = False
        '
        'cboEnum
        '
        Me.cboEnum.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboEnum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEnum.FormattingEnabled = True
        Me.cboEnum.Location = New System.Drawing.Point(3, 6)
        Me.cboEnum.Name = "cboEnum"
        Me.cboEnum.Size = New System.Drawing.Size(25, 21)
        Me.cboEnum.TabIndex = 0
        '
        'splStandard
        '
        Me.splStandard.Location = New System.Drawing.Point(3, 16)
        Me.splStandard.Name = "splStandard"
        '
        'splStandard.Panel1
        '
        Me.splStandard.Panel1.Controls.Add(Me.chkVal1)
        Me.splStandard.Panel1.Controls.Add(Me.txtVal1)
        Me.splStandard.Panel1.Controls.Add(Me.txtVal2)
        '
        'splStandard.Panel2
        '
        Me.splStandard.Panel2.Controls.Add(Me.lblUnits1)
        Me.splStandard.Panel2.Controls.Add(Me.lblUnits2)
        Me.splStandard.Panel2.Controls.Add(Me.cboUnits1)
        Me.splStandard.Panel2.Controls.Add(Me.cboUnits2)
        Me.splStandard.Size = New System.Drawing.Size(98, 57)
        Me.splStandard.SplitterDistance = 48
        Me.splStandard.TabIndex = 0
        Me.splStandard.TabStop = False
        Me.splStandard.Visible = False
        '
        'chkVal1
        '
        Me.chkVal1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkVal1.AutoSize = True
        Me.chkVal1.Location = New System.Drawing.Point(3, 6)
        Me.chkVal1.Name = "chkVal1"
        Me.chkVal1.Size = New System.Drawing.Size(81, 17)
        Me.chkVal1.TabIndex = 0
        Me.chkVal1.Text = "CheckBox1"
        Me.chkVal1.UseVisualStyleBackColor = True
        '
        'txtVal1
        '
        Me.txtVal1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVal1.Location = New System.Drawing.Point(3, 6)
        Me.txtVal1.Name = "txtVal1"
        Me.txtVal1.Size = New System.Drawing.Size(38, 20)
        Me.txtVal1.TabIndex = 1
        '
        'txtVal2
        '
        Me.txtVal2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVal2.Location = New System.Drawing.Point(3, 32)
        Me.txtVal2.Name = "txtVal2"
        Me.txtVal2.Size = New System.Drawing.Size(38, 20)
        Me.txtVal2.TabIndex = 2
        '
        'lblUnits1
        '
        Me.lblUnits1.AutoSize = True
        Me.lblUnits1.Location = New System.Drawing.Point(3, 9)
        Me.lblUnits1.Name = "lblUnits1"
        Me.lblUnits1.Size = New System.Drawing.Size(39, 13)
        Me.lblUnits1.TabIndex = 9
        Me.lblUnits1.Text = "Label1"
        '
        'lblUnits2
        '
        Me.lblUnits2.AutoSize = True
        Me.lblUnits2.Location = New System.Drawing.Point(3, 35)
        Me.lblUnits2.Name = "lblUnits2"
        Me.lblUnits2.Size = New System.Drawing.Size(39, 13)
        Me.lblUnits2.TabIndex = 10
        Me.lblUnits2.Text = "Label2"
        '
        'cboUnits1
        '
        Me.cboUnits1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboUnits1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnits1.FormattingEnabled = True
        Me.cboUnits1.Location = New System.Drawing.Point(3, 6)
        Me.cboUnits1.Name = "cboUnits1"
        Me.cboUnits1.Size = New System.Drawing.Size(39, 21)
        Me.cboUnits1.TabIndex = 0
        '
        'cboUnits2
        '
        Me.cboUnits2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboUnits2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnits2.FormattingEnabled = True
        Me.cboUnits2.Location = New System.Drawing.Point(3, 32)
        Me.cboUnits2.Name = "cboUnits2"
        Me.cboUnits2.Size = New System.Drawing.Size(39, 21)
        Me.cboUnits2.TabIndex = 1
        '
        'DataEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpBox)
        Me.Name = "DataEditor"
        Me.Size = New System.Drawing.Size(269, 79)
        Me.grpBox.ResumeLayout(False)
        Me.tlpDist.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.pnlEnum.ResumeLayout(False)
        Me.splStandard.Panel1.ResumeLayout(False)
        Me.splStandard.Panel1.PerformLayout()
        Me.splStandard.Panel2.ResumeLayout(False)
        Me.splStandard.Panel2.PerformLayout()
        Me.splStandard.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents grpBox As System.Windows.Forms.GroupBox
	Friend WithEvents cboUnits1 As System.Windows.Forms.ComboBox
	Friend WithEvents txtVal2 As System.Windows.Forms.TextBox
	Friend WithEvents txtVal1 As System.Windows.Forms.TextBox
	Friend WithEvents cboUnits2 As System.Windows.Forms.ComboBox
	Friend WithEvents chkVal1 As System.Windows.Forms.CheckBox
	Friend WithEvents lblUnits2 As System.Windows.Forms.Label
	Friend WithEvents lblUnits1 As System.Windows.Forms.Label
    Friend WithEvents splStandard As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlEnum As System.Windows.Forms.Panel
    Friend WithEvents cboEnum As System.Windows.Forms.ComboBox
    Friend WithEvents tlpDist As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents numArg3 As NumUpDownControl
    Friend WithEvents numArg2 As NumUpDownControl
    Friend WithEvents cboDist As System.Windows.Forms.ComboBox
    Friend WithEvents cboDistTime As System.Windows.Forms.ComboBox
    Friend WithEvents numArg1 As NumUpDownControl
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblDist As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblDistTime As System.Windows.Forms.Label

End Class
