<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CombinationResponseFrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CombinationResponseFrm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.dgvResponse = New System.Windows.Forms.DataGridView()
        Me.lblResponse = New System.Windows.Forms.Label()
        Me.btnInsertTerm = New System.Windows.Forms.Button()
        Me.btnAppendTerm = New System.Windows.Forms.Button()
        Me.btnDuplicateTerms = New System.Windows.Forms.Button()
        Me.btnDeleteTerms = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOkNew = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.colType = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colName = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colWeight = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgvResponse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Name"
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(40, 6)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(377, 21)
        Me.txtName.TabIndex = 1
        '
        'dgvResponse
        '
        Me.dgvResponse.AllowUserToAddRows = False
        Me.dgvResponse.AllowUserToDeleteRows = False
        Me.dgvResponse.AllowUserToResizeRows = False
        Me.dgvResponse.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvResponse.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvResponse.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvResponse.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvResponse.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colType, Me.colName, Me.colWeight})
        Me.dgvResponse.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvResponse.Location = New System.Drawing.Point(3, 33)
        Me.dgvResponse.Name = "dgvResponse"
        Me.dgvResponse.RowHeadersVisible = False
        Me.dgvResponse.RowHeadersWidth = 20
        Me.dgvResponse.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvResponse.Size = New System.Drawing.Size(414, 323)
        Me.dgvResponse.TabIndex = 2
        '
        'lblResponse
        '
        Me.lblResponse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblResponse.Location = New System.Drawing.Point(0, 359)
        Me.lblResponse.Name = "lblResponse"
        Me.lblResponse.Size = New System.Drawing.Size(417, 39)
        Me.lblResponse.TabIndex = 3
        Me.lblResponse.Text = "<lblResponse>"
        '
        'btnInsertTerm
        '
        Me.btnInsertTerm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInsertTerm.Location = New System.Drawing.Point(7, 401)
        Me.btnInsertTerm.Name = "btnInsertTerm"
        Me.btnInsertTerm.Size = New System.Drawing.Size(98, 23)
        Me.btnInsertTerm.TabIndex = 3
        Me.btnInsertTerm.Text = "Insert Term"
        Me.btnInsertTerm.UseVisualStyleBackColor = True
        '
        'btnAppendTerm
        '
        Me.btnAppendTerm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAppendTerm.Location = New System.Drawing.Point(111, 401)
        Me.btnAppendTerm.Name = "btnAppendTerm"
        Me.btnAppendTerm.Size = New System.Drawing.Size(98, 23)
        Me.btnAppendTerm.TabIndex = 4
        Me.btnAppendTerm.Text = "Append Term"
        Me.btnAppendTerm.UseVisualStyleBackColor = True
        '
        'btnDuplicateTerms
        '
        Me.btnDuplicateTerms.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDuplicateTerms.Location = New System.Drawing.Point(215, 401)
        Me.btnDuplicateTerms.Name = "btnDuplicateTerms"
        Me.btnDuplicateTerms.Size = New System.Drawing.Size(98, 23)
        Me.btnDuplicateTerms.TabIndex = 5
        Me.btnDuplicateTerms.Text = "Duplicate Terms"
        Me.btnDuplicateTerms.UseVisualStyleBackColor = True
        '
        'btnDeleteTerms
        '
        Me.btnDeleteTerms.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteTerms.Location = New System.Drawing.Point(319, 401)
        Me.btnDeleteTerms.Name = "btnDeleteTerms"
        Me.btnDeleteTerms.Size = New System.Drawing.Size(98, 23)
        Me.btnDeleteTerms.TabIndex = 6
        Me.btnDeleteTerms.Text = "Delete Terms"
        Me.btnDeleteTerms.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Location = New System.Drawing.Point(342, 430)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 23)
        Me.btnHelp.TabIndex = 10
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(261, 430)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOkNew
        '
        Me.btnOkNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOkNew.Location = New System.Drawing.Point(180, 430)
        Me.btnOkNew.Name = "btnOkNew"
        Me.btnOkNew.Size = New System.Drawing.Size(75, 23)
        Me.btnOkNew.TabIndex = 8
        Me.btnOkNew.Text = "OK, New"
        Me.btnOkNew.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(99, 430)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'colType
        '
        Me.colType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colType.HeaderText = "Type"
        Me.colType.Items.AddRange(New Object() {"Response", "Factor"})
        Me.colType.MinimumWidth = 100
        Me.colType.Name = "colType"
        '
        'colName
        '
        Me.colName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colName.HeaderText = "Name"
        Me.colName.MinimumWidth = 100
        Me.colName.Name = "colName"
        Me.colName.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'colWeight
        '
        Me.colWeight.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colWeight.HeaderText = "Weight"
        Me.colWeight.MinimumWidth = 100
        Me.colWeight.Name = "colWeight"
        Me.colWeight.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'CombinationResponseFrm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(421, 456)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOkNew)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnDeleteTerms)
        Me.Controls.Add(Me.btnDuplicateTerms)
        Me.Controls.Add(Me.btnAppendTerm)
        Me.Controls.Add(Me.btnInsertTerm)
        Me.Controls.Add(Me.lblResponse)
        Me.Controls.Add(Me.dgvResponse)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "CombinationResponseFrm"
        Me.Text = "Combination Response"
        CType(Me.dgvResponse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents dgvResponse As System.Windows.Forms.DataGridView
    Friend WithEvents lblResponse As System.Windows.Forms.Label
    Friend WithEvents btnInsertTerm As System.Windows.Forms.Button
    Friend WithEvents btnAppendTerm As System.Windows.Forms.Button
    Friend WithEvents btnDuplicateTerms As System.Windows.Forms.Button
    Friend WithEvents btnDeleteTerms As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOkNew As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents colType As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colName As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colWeight As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
