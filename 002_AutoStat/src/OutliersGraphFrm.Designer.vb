<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutliersGraphFrm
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
        Dim TitleDockable2 As ChartFX.WinForms.TitleDockable = New ChartFX.WinForms.TitleDockable
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OutliersGraphFrm))
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblDisplaying = New System.Windows.Forms.Label
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnNewResponse = New System.Windows.Forms.Button
        Me.cboTimeUnits = New System.Windows.Forms.ComboBox
        Me.cboResponse = New System.Windows.Forms.ComboBox
        Me.Chart1 = New ChartFX.WinForms.Chart
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.NumWarmup = New AutoStat.NumUpDownControl
        Me.NumBins = New AutoStat.NumUpDownControl
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(144, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Minimum Warmup"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Number of Bins"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Response"
        '
        'lblDisplaying
        '
        Me.lblDisplaying.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDisplaying.AutoSize = True
        Me.lblDisplaying.Location = New System.Drawing.Point(240, 7)
        Me.lblDisplaying.Name = "lblDisplaying"
        Me.lblDisplaying.Size = New System.Drawing.Size(81, 13)
        Me.lblDisplaying.TabIndex = 5
        Me.lblDisplaying.Text = "<lblDisplaying>"
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Location = New System.Drawing.Point(413, 31)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(90, 23)
        Me.btnHelp.TabIndex = 5
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(509, 31)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(90, 23)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnNewResponse
        '
        Me.btnNewResponse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNewResponse.Location = New System.Drawing.Point(509, 4)
        Me.btnNewResponse.Name = "btnNewResponse"
        Me.btnNewResponse.Size = New System.Drawing.Size(90, 23)
        Me.btnNewResponse.TabIndex = 1
        Me.btnNewResponse.Text = "New Response"
        Me.btnNewResponse.UseVisualStyleBackColor = True
        '
        'cboTimeUnits
        '
        Me.cboTimeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTimeUnits.FormattingEnabled = True
        Me.cboTimeUnits.Location = New System.Drawing.Point(304, 31)
        Me.cboTimeUnits.Name = "cboTimeUnits"
        Me.cboTimeUnits.Size = New System.Drawing.Size(69, 21)
        Me.cboTimeUnits.TabIndex = 4
        '
        'cboResponse
        '
        Me.cboResponse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboResponse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboResponse.FormattingEnabled = True
        Me.cboResponse.Location = New System.Drawing.Point(63, 4)
        Me.cboResponse.Name = "cboResponse"
        Me.cboResponse.Size = New System.Drawing.Size(171, 21)
        Me.cboResponse.Sorted = True
        Me.cboResponse.TabIndex = 0
        '
        'Chart1
        '
        Me.Chart1.AllSeries.Gallery = ChartFX.WinForms.Gallery.Bar
        Me.Chart1.AxisY.Title.Text = "Number of Runs"
        Me.Chart1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Chart1.LegendBox.Dock = ChartFX.WinForms.DockArea.Right
        Me.Chart1.Location = New System.Drawing.Point(0, 0)
        Me.Chart1.Name = "Chart1"
        Me.Chart1.Size = New System.Drawing.Size(602, 399)
        Me.Chart1.TabIndex = 0
        TitleDockable2.Text = "Click on a bar to display the runs corresponding to that bar's bin."
        Me.Chart1.Titles.AddRange(New ChartFX.WinForms.TitleDockable() {TitleDockable2})
        Me.Chart1.View3D.Enabled = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.NumWarmup)
        Me.Panel1.Controls.Add(Me.NumBins)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.cboResponse)
        Me.Panel1.Controls.Add(Me.lblDisplaying)
        Me.Panel1.Controls.Add(Me.cboTimeUnits)
        Me.Panel1.Controls.Add(Me.btnHelp)
        Me.Panel1.Controls.Add(Me.btnNewResponse)
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 399)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(602, 58)
        Me.Panel1.TabIndex = 1
        '
        'NumWarmup
        '
        Me.NumWarmup.IntegerOnly = False
        Me.NumWarmup.Location = New System.Drawing.Point(237, 31)
        Me.NumWarmup.Margin = New System.Windows.Forms.Padding(0)
        Me.NumWarmup.Maximum = 999999999
        Me.NumWarmup.Minimum = 0
        Me.NumWarmup.Name = "NumWarmup"
        Me.NumWarmup.Size = New System.Drawing.Size(64, 21)
        Me.NumWarmup.TabIndex = 3
        Me.NumWarmup.Value = 0
        '
        'NumBins
        '
        Me.NumBins.IntegerOnly = True
        Me.NumBins.Location = New System.Drawing.Point(85, 31)
        Me.NumBins.Margin = New System.Windows.Forms.Padding(0)
        Me.NumBins.Maximum = 100
        Me.NumBins.Minimum = 5
        Me.NumBins.Name = "NumBins"
        Me.NumBins.Size = New System.Drawing.Size(51, 21)
        Me.NumBins.TabIndex = 2
        Me.NumBins.Value = 10
        '
        'OutliersGraphFrm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(602, 457)
        Me.Controls.Add(Me.Chart1)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "OutliersGraphFrm"
        Me.Text = "Outliers Graph"
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblDisplaying As System.Windows.Forms.Label
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnNewResponse As System.Windows.Forms.Button
    Friend WithEvents cboTimeUnits As System.Windows.Forms.ComboBox
    Friend WithEvents cboResponse As System.Windows.Forms.ComboBox
    Private WithEvents Chart1 As ChartFX.WinForms.Chart
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents NumWarmup As AutoStat.NumUpDownControl
    Friend WithEvents NumBins As AutoStat.NumUpDownControl
End Class
