<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResponseAuditSetupFrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ResponseAuditSetupFrm))
        Me.MainMenu = New System.Windows.Forms.MenuStrip()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyEntireTableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AppendRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DuplicateRowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteRowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.dgvResponseAudits = New System.Windows.Forms.DataGridView()
        Me.colResponse = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colCompare = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.MainMenu.SuspendLayout()
        CType(Me.dgvResponseAudits, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem, Me.RowsToolStripMenuItem})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(394, 24)
        Me.MainMenu.TabIndex = 0
        Me.MainMenu.Text = "MenuStrip1"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToClipboardToolStripMenuItem, Me.CopyEntireTableToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'CopyToClipboardToolStripMenuItem
        '
        Me.CopyToClipboardToolStripMenuItem.Name = "CopyToClipboardToolStripMenuItem"
        Me.CopyToClipboardToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.CopyToClipboardToolStripMenuItem.Text = "Copy to Clipboard"
        '
        'CopyEntireTableToolStripMenuItem
        '
        Me.CopyEntireTableToolStripMenuItem.Name = "CopyEntireTableToolStripMenuItem"
        Me.CopyEntireTableToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.CopyEntireTableToolStripMenuItem.Text = "Copy Entire Table"
        '
        'RowsToolStripMenuItem
        '
        Me.RowsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InsertRowToolStripMenuItem, Me.AppendRowToolStripMenuItem, Me.DuplicateRowsToolStripMenuItem, Me.DeleteRowsToolStripMenuItem})
        Me.RowsToolStripMenuItem.Name = "RowsToolStripMenuItem"
        Me.RowsToolStripMenuItem.Size = New System.Drawing.Size(47, 20)
        Me.RowsToolStripMenuItem.Text = "Rows"
        '
        'InsertRowToolStripMenuItem
        '
        Me.InsertRowToolStripMenuItem.Name = "InsertRowToolStripMenuItem"
        Me.InsertRowToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.InsertRowToolStripMenuItem.Text = "Insert Row"
        '
        'AppendRowToolStripMenuItem
        '
        Me.AppendRowToolStripMenuItem.Name = "AppendRowToolStripMenuItem"
        Me.AppendRowToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.AppendRowToolStripMenuItem.Text = "Append Row"
        '
        'DuplicateRowsToolStripMenuItem
        '
        Me.DuplicateRowsToolStripMenuItem.Name = "DuplicateRowsToolStripMenuItem"
        Me.DuplicateRowsToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.DuplicateRowsToolStripMenuItem.Text = "Duplicate Rows"
        '
        'DeleteRowsToolStripMenuItem
        '
        Me.DeleteRowsToolStripMenuItem.Name = "DeleteRowsToolStripMenuItem"
        Me.DeleteRowsToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.DeleteRowsToolStripMenuItem.Text = "Delete Rows"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(154, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(235, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Location = New System.Drawing.Point(316, 3)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 23)
        Me.btnHelp.TabIndex = 3
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'dgvResponseAudits
        '
        Me.dgvResponseAudits.AllowUserToAddRows = False
        Me.dgvResponseAudits.AllowUserToDeleteRows = False
        Me.dgvResponseAudits.AllowUserToResizeRows = False
        Me.dgvResponseAudits.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvResponseAudits.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvResponseAudits.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvResponseAudits.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colResponse, Me.colCompare, Me.colValue})
        Me.dgvResponseAudits.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvResponseAudits.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvResponseAudits.Location = New System.Drawing.Point(0, 24)
        Me.dgvResponseAudits.Name = "dgvResponseAudits"
        Me.dgvResponseAudits.RowHeadersVisible = False
        Me.dgvResponseAudits.RowHeadersWidth = 20
        Me.dgvResponseAudits.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvResponseAudits.Size = New System.Drawing.Size(394, 313)
        Me.dgvResponseAudits.TabIndex = 0
        '
        'colResponse
        '
        Me.colResponse.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colResponse.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colResponse.HeaderText = "Response"
        Me.colResponse.Name = "colResponse"
        Me.colResponse.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colResponse.Sorted = True
        Me.colResponse.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colResponse.Width = 79
        '
        'colCompare
        '
        Me.colCompare.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colCompare.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colCompare.HeaderText = "Compare"
        Me.colCompare.Items.AddRange(New Object() {"<", ">", "<=", ">=", "=", "<>"})
        Me.colCompare.Name = "colCompare"
        Me.colCompare.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colCompare.Width = 56
        '
        'colValue
        '
        Me.colValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colValue.HeaderText = "Value"
        Me.colValue.Name = "colValue"
        Me.colValue.Width = 58
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnHelp)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 337)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(394, 29)
        Me.Panel1.TabIndex = 6
        '
        'ResponseAuditSetupFrm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(394, 366)
        Me.Controls.Add(Me.dgvResponseAudits)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MainMenu)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MainMenu
        Me.Name = "ResponseAuditSetupFrm"
        Me.Text = "Response Audit Setup"
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        CType(Me.dgvResponseAudits, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents dgvResponseAudits As System.Windows.Forms.DataGridView
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyEntireTableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RowsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AppendRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DuplicateRowsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteRowsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents colResponse As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colCompare As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colValue As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
