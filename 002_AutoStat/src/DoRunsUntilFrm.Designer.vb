<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DoRunsUntilFrm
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DoRunsUntilFrm))
        Me.lblCurTime = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lstAnalysis = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.dtpRunUntil = New System.Windows.Forms.DateTimePicker
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblError = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.picCaution = New System.Windows.Forms.PictureBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblExtra = New System.Windows.Forms.Label
        Me.lblOpt = New System.Windows.Forms.Label
        Me.lstExtra = New System.Windows.Forms.ListView
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.lstOpt = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.lblNoRunsReq = New System.Windows.Forms.Label
        Me.lblNoExtraRuns = New System.Windows.Forms.Label
        Me.lblRequired = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.picCaution, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblCurTime
        '
        Me.lblCurTime.AutoSize = True
        Me.lblCurTime.Location = New System.Drawing.Point(3, 33)
        Me.lblCurTime.Name = "lblCurTime"
        Me.lblCurTime.Size = New System.Drawing.Size(72, 13)
        Me.lblCurTime.TabIndex = 4
        Me.lblCurTime.Text = "<lblCurTime>"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Do runs until:"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(120, 0)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(204, 0)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lstAnalysis
        '
        Me.lstAnalysis.Alignment = System.Windows.Forms.ListViewAlignment.[Default]
        Me.lstAnalysis.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstAnalysis.AutoArrange = False
        Me.lstAnalysis.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstAnalysis.CheckBoxes = True
        Me.lstAnalysis.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3})
        Me.lstAnalysis.FullRowSelect = True
        Me.lstAnalysis.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstAnalysis.HideSelection = False
        Me.lstAnalysis.Location = New System.Drawing.Point(6, 33)
        Me.lstAnalysis.MultiSelect = False
        Me.lstAnalysis.Name = "lstAnalysis"
        Me.lstAnalysis.ShowGroups = False
        Me.lstAnalysis.Size = New System.Drawing.Size(273, 66)
        Me.lstAnalysis.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstAnalysis.TabIndex = 7
        Me.lstAnalysis.UseCompatibleStateImageBehavior = False
        Me.lstAnalysis.View = System.Windows.Forms.View.Details
        '
        'dtpRunUntil
        '
        Me.dtpRunUntil.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpRunUntil.CustomFormat = "ddd, MMM d, yyyy h:mm tt"
        Me.dtpRunUntil.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpRunUntil.Location = New System.Drawing.Point(75, 3)
        Me.dtpRunUntil.Name = "dtpRunUntil"
        Me.dtpRunUntil.Size = New System.Drawing.Size(207, 21)
        Me.dtpRunUntil.TabIndex = 8
        '
        'Timer1
        '
        Me.Timer1.Interval = 5000
        '
        'lblError
        '
        Me.lblError.AutoSize = True
        Me.lblError.Location = New System.Drawing.Point(24, 33)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(243, 13)
        Me.lblError.TabIndex = 9
        Me.lblError.Text = "The entered date and time must be in the future."
        Me.lblError.Visible = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox2, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 37.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 63.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(291, 391)
        Me.TableLayoutPanel1.TabIndex = 10
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 363)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(285, 25)
        Me.Panel1.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.picCaution)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.lblError)
        Me.Panel2.Controls.Add(Me.dtpRunUntil)
        Me.Panel2.Controls.Add(Me.lblCurTime)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(285, 54)
        Me.Panel2.TabIndex = 1
        '
        'picCaution
        '
        Me.picCaution.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picCaution.Image = CType(resources.GetObject("picCaution.Image"), System.Drawing.Image)
        Me.picCaution.Location = New System.Drawing.Point(6, 33)
        Me.picCaution.Name = "picCaution"
        Me.picCaution.Size = New System.Drawing.Size(16, 16)
        Me.picCaution.TabIndex = 58
        Me.picCaution.TabStop = False
        Me.picCaution.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblRequired)
        Me.GroupBox1.Controls.Add(Me.lblNoRunsReq)
        Me.GroupBox1.Controls.Add(Me.lstAnalysis)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(3, 63)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(285, 105)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblNoExtraRuns)
        Me.GroupBox2.Controls.Add(Me.lblExtra)
        Me.GroupBox2.Controls.Add(Me.lblOpt)
        Me.GroupBox2.Controls.Add(Me.lstExtra)
        Me.GroupBox2.Controls.Add(Me.lstOpt)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(3, 174)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(285, 183)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "If there is extra time..."
        '
        'lblExtra
        '
        Me.lblExtra.AutoSize = True
        Me.lblExtra.Location = New System.Drawing.Point(6, 92)
        Me.lblExtra.Name = "lblExtra"
        Me.lblExtra.Size = New System.Drawing.Size(196, 13)
        Me.lblExtra.TabIndex = 11
        Me.lblExtra.Text = "Then do extra runs for these Analyses:"
        '
        'lblOpt
        '
        Me.lblOpt.AutoSize = True
        Me.lblOpt.Location = New System.Drawing.Point(6, 17)
        Me.lblOpt.Name = "lblOpt"
        Me.lblOpt.Size = New System.Drawing.Size(203, 13)
        Me.lblOpt.TabIndex = 10
        Me.lblOpt.Text = "Do runs for these Optimization Analyses:"
        '
        'lstExtra
        '
        Me.lstExtra.Alignment = System.Windows.Forms.ListViewAlignment.[Default]
        Me.lstExtra.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstExtra.AutoArrange = False
        Me.lstExtra.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstExtra.CheckBoxes = True
        Me.lstExtra.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.lstExtra.FullRowSelect = True
        Me.lstExtra.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstExtra.HideSelection = False
        Me.lstExtra.Location = New System.Drawing.Point(6, 108)
        Me.lstExtra.MultiSelect = False
        Me.lstExtra.Name = "lstExtra"
        Me.lstExtra.ShowGroups = False
        Me.lstExtra.Size = New System.Drawing.Size(273, 69)
        Me.lstExtra.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstExtra.TabIndex = 9
        Me.lstExtra.UseCompatibleStateImageBehavior = False
        Me.lstExtra.View = System.Windows.Forms.View.Details
        '
        'lstOpt
        '
        Me.lstOpt.Alignment = System.Windows.Forms.ListViewAlignment.[Default]
        Me.lstOpt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstOpt.AutoArrange = False
        Me.lstOpt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstOpt.CheckBoxes = True
        Me.lstOpt.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstOpt.FullRowSelect = True
        Me.lstOpt.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstOpt.HideSelection = False
        Me.lstOpt.Location = New System.Drawing.Point(6, 33)
        Me.lstOpt.MultiSelect = False
        Me.lstOpt.Name = "lstOpt"
        Me.lstOpt.ShowGroups = False
        Me.lstOpt.Size = New System.Drawing.Size(273, 56)
        Me.lstOpt.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstOpt.TabIndex = 8
        Me.lstOpt.UseCompatibleStateImageBehavior = False
        Me.lstOpt.View = System.Windows.Forms.View.Details
        '
        'lblNoRunsReq
        '
        Me.lblNoRunsReq.AutoSize = True
        Me.lblNoRunsReq.Location = New System.Drawing.Point(20, 49)
        Me.lblNoRunsReq.Name = "lblNoRunsReq"
        Me.lblNoRunsReq.Size = New System.Drawing.Size(91, 13)
        Me.lblNoRunsReq.TabIndex = 12
        Me.lblNoRunsReq.Text = "No runs required."
        '
        'lblNoExtraRuns
        '
        Me.lblNoExtraRuns.AutoSize = True
        Me.lblNoExtraRuns.Location = New System.Drawing.Point(20, 123)
        Me.lblNoExtraRuns.Name = "lblNoExtraRuns"
        Me.lblNoExtraRuns.Size = New System.Drawing.Size(231, 13)
        Me.lblNoExtraRuns.TabIndex = 13
        Me.lblNoExtraRuns.Text = "Can't do extra runs, the model is deterministic."
        '
        'lblRequired
        '
        Me.lblRequired.AutoSize = True
        Me.lblRequired.Location = New System.Drawing.Point(6, 15)
        Me.lblRequired.Name = "lblRequired"
        Me.lblRequired.Size = New System.Drawing.Size(197, 13)
        Me.lblRequired.TabIndex = 13
        Me.lblRequired.Text = "Do all required runs for these Analyses:"
        '
        'DoRunsUntilFrm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(291, 391)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DoRunsUntilFrm"
        Me.Text = "Do Runs Until"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.picCaution, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblCurTime As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lstAnalysis As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents dtpRunUntil As System.Windows.Forms.DateTimePicker
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblOpt As System.Windows.Forms.Label
    Friend WithEvents lstExtra As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstOpt As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblExtra As System.Windows.Forms.Label
    Friend WithEvents picCaution As System.Windows.Forms.PictureBox
    Friend WithEvents lblNoRunsReq As System.Windows.Forms.Label
    Friend WithEvents lblNoExtraRuns As System.Windows.Forms.Label
    Friend WithEvents lblRequired As System.Windows.Forms.Label

End Class
