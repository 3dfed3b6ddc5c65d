<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class RunExecutionFrm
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
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RunExecutionFrm))
        Me.lblProgress = New System.Windows.Forms.Label
        Me.lblCompleteTime = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.StopExecutingBtn = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.dgvServerStatus = New System.Windows.Forms.DataGridView
        Me.colServer = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colStatus = New System.Windows.Forms.DataGridViewTextBoxColumn
        CType(Me.dgvServerStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblProgress
        '
        Me.lblProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProgress.Location = New System.Drawing.Point(6, 175)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(364, 43)
        Me.lblProgress.TabIndex = 0
        Me.lblProgress.Text = "<Progress Label>"
        '
        'lblCompleteTime
        '
        Me.lblCompleteTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCompleteTime.Location = New System.Drawing.Point(6, 218)
        Me.lblCompleteTime.Name = "lblCompleteTime"
        Me.lblCompleteTime.Size = New System.Drawing.Size(364, 43)
        Me.lblCompleteTime.TabIndex = 1
        Me.lblCompleteTime.Text = "<Completion Label>"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(6, 140)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(364, 23)
        Me.ProgressBar1.TabIndex = 2
        '
        'StopExecutingBtn
        '
        Me.StopExecutingBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StopExecutingBtn.Location = New System.Drawing.Point(277, 271)
        Me.StopExecutingBtn.Name = "StopExecutingBtn"
        Me.StopExecutingBtn.Size = New System.Drawing.Size(93, 23)
        Me.StopExecutingBtn.TabIndex = 0
        Me.StopExecutingBtn.Text = "Stop Executing"
        Me.StopExecutingBtn.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        '
        'dgvServerStatus
        '
        Me.dgvServerStatus.AllowUserToAddRows = False
        Me.dgvServerStatus.AllowUserToDeleteRows = False
        Me.dgvServerStatus.AllowUserToResizeRows = False
        Me.dgvServerStatus.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvServerStatus.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvServerStatus.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle31.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle31.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle31.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle31.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle31.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle31.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvServerStatus.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle31
        Me.dgvServerStatus.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvServerStatus.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colServer, Me.colStatus})
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle32.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle32.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle32.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle32.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle32.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle32.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvServerStatus.DefaultCellStyle = DataGridViewCellStyle32
        Me.dgvServerStatus.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvServerStatus.Location = New System.Drawing.Point(6, 8)
        Me.dgvServerStatus.MultiSelect = False
        Me.dgvServerStatus.Name = "dgvServerStatus"
        Me.dgvServerStatus.ReadOnly = True
        Me.dgvServerStatus.RowHeadersVisible = False
        Me.dgvServerStatus.RowHeadersWidth = 20
        Me.dgvServerStatus.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvServerStatus.ShowCellErrors = False
        Me.dgvServerStatus.ShowRowErrors = False
        Me.dgvServerStatus.Size = New System.Drawing.Size(364, 126)
        Me.dgvServerStatus.TabIndex = 3
        Me.dgvServerStatus.TabStop = False
        '
        'colServer
        '
        Me.colServer.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colServer.Frozen = True
        Me.colServer.HeaderText = "Server"
        Me.colServer.MinimumWidth = 80
        Me.colServer.Name = "colServer"
        Me.colServer.ReadOnly = True
        Me.colServer.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colServer.Width = 80
        '
        'colStatus
        '
        Me.colStatus.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colStatus.HeaderText = "Status"
        Me.colStatus.MinimumWidth = 160
        Me.colStatus.Name = "colStatus"
        Me.colStatus.ReadOnly = True
        '
        'RunExecutionFrm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(373, 297)
        Me.Controls.Add(Me.dgvServerStatus)
        Me.Controls.Add(Me.lblCompleteTime)
        Me.Controls.Add(Me.StopExecutingBtn)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.lblProgress)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "RunExecutionFrm"
        Me.Text = "Run Execution"
        CType(Me.dgvServerStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents lblCompleteTime As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents StopExecutingBtn As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents dgvServerStatus As System.Windows.Forms.DataGridView
    Friend WithEvents colServer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStatus As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
