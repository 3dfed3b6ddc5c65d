<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AutoModAuditSetupFrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AutoModAuditSetupFrm))
        Me.MainMenu = New System.Windows.Forms.MenuStrip
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyEntireTableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InsertRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AppendRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DuplicateRowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteRowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtError = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.numResultLimit = New AutoStat.NumUpDownControl
        Me.dgvAudits = New System.Windows.Forms.DataGridView
        Me.colSystem = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.colEntType = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.colStatistic = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.colCompare = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.colValType = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.colValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colType = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.colEntities = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.MainMenu.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.dgvAudits, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem, Me.RowsToolStripMenuItem})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(685, 24)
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
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Location = New System.Drawing.Point(606, 53)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 23)
        Me.btnHelp.TabIndex = 4
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(525, 53)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(444, 53)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(308, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "The following strings in the message file will indicate a problem:"
        '
        'txtError
        '
        Me.txtError.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtError.Location = New System.Drawing.Point(3, 26)
        Me.txtError.Name = "txtError"
        Me.txtError.Size = New System.Drawing.Size(676, 21)
        Me.txtError.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.numResultLimit)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Controls.Add(Me.txtError)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnHelp)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 341)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(685, 83)
        Me.Panel1.TabIndex = 17
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(164, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "results."
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(106, 13)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Only display the first"
        '
        'numResultLimit
        '
        Me.numResultLimit.IntegerOnly = True
        Me.numResultLimit.Location = New System.Drawing.Point(112, 55)
        Me.numResultLimit.Margin = New System.Windows.Forms.Padding(0)
        Me.numResultLimit.Maximum = 200
        Me.numResultLimit.Minimum = 1
        Me.numResultLimit.Name = "numResultLimit"
        Me.numResultLimit.Size = New System.Drawing.Size(49, 21)
        Me.numResultLimit.TabIndex = 17
        Me.numResultLimit.Value = 30
        '
        'dgvAudits
        '
        Me.dgvAudits.AllowUserToAddRows = False
        Me.dgvAudits.AllowUserToDeleteRows = False
        Me.dgvAudits.AllowUserToResizeRows = False
        Me.dgvAudits.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvAudits.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvAudits.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAudits.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colSystem, Me.colEntType, Me.colStatistic, Me.colCompare, Me.colValType, Me.colValue, Me.colType, Me.colEntities})
        Me.dgvAudits.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvAudits.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvAudits.Location = New System.Drawing.Point(0, 24)
        Me.dgvAudits.Name = "dgvAudits"
        Me.dgvAudits.RowHeadersVisible = False
        Me.dgvAudits.RowHeadersWidth = 20
        Me.dgvAudits.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvAudits.Size = New System.Drawing.Size(685, 317)
        Me.dgvAudits.TabIndex = 0
        '
        'colSystem
        '
        Me.colSystem.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colSystem.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colSystem.HeaderText = "System"
        Me.colSystem.Name = "colSystem"
        Me.colSystem.Sorted = True
        Me.colSystem.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colSystem.Width = 67
        '
        'colEntType
        '
        Me.colEntType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colEntType.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colEntType.HeaderText = "Entity Type"
        Me.colEntType.Name = "colEntType"
        Me.colEntType.Sorted = True
        Me.colEntType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colEntType.Width = 87
        '
        'colStatistic
        '
        Me.colStatistic.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colStatistic.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colStatistic.HeaderText = "Statistic"
        Me.colStatistic.Name = "colStatistic"
        Me.colStatistic.Sorted = True
        Me.colStatistic.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colStatistic.Width = 70
        '
        'colCompare
        '
        Me.colCompare.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colCompare.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colCompare.HeaderText = "Compare"
        Me.colCompare.Items.AddRange(New Object() {"<", ">", "<=", ">=", "=", "<>"})
        Me.colCompare.Name = "colCompare"
        Me.colCompare.Width = 56
        '
        'colValType
        '
        Me.colValType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colValType.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colValType.HeaderText = "Value Type"
        Me.colValType.Items.AddRange(New Object() {"the number", "theSnap length times"})
        Me.colValType.Name = "colValType"
        Me.colValType.Width = 66
        '
        'colValue
        '
        Me.colValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colValue.HeaderText = "Value"
        Me.colValue.Name = "colValue"
        Me.colValue.Width = 58
        '
        'colType
        '
        Me.colType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colType.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colType.HeaderText = "Type"
        Me.colType.Items.AddRange(New Object() {"Except for", "Only check"})
        Me.colType.Name = "colType"
        Me.colType.Width = 37
        '
        'colEntities
        '
        Me.colEntities.HeaderText = "Entities"
        Me.colEntities.Name = "colEntities"
        Me.colEntities.ReadOnly = True
        Me.colEntities.ToolTipText = "Click to set selected entities"
        Me.colEntities.Width = 67
        '
        'AutoModAuditSetupFrm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(685, 424)
        Me.Controls.Add(Me.dgvAudits)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MainMenu)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "AutoModAuditSetupFrm"
        Me.Text = "Audit Setup for the AutoMod Reports"
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.dgvAudits, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyEntireTableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RowsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AppendRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DuplicateRowsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteRowsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtError As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents dgvAudits As System.Windows.Forms.DataGridView
    Friend WithEvents colSystem As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colEntType As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colStatistic As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colCompare As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colValType As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colType As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colEntities As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents numResultLimit As AutoStat.NumUpDownControl
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
