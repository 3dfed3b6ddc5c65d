Namespace ZalvaNexAP.Applications.Compare.Forms
	Partial Class ACAskForFileType
		Inherits System.Windows.Forms.Form

		Protected Overrides Sub Dispose(ByVal disposing As Boolean)
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
			MyBase.Dispose(disposing)
		End Sub

		Private components As System.ComponentModel.IContainer
        Friend WithEvents lblExplain As System.Windows.Forms.Label
        Friend WithEvents cmdCancal As System.Windows.Forms.Button
        Friend WithEvents cmdOK As System.Windows.Forms.Button
        Friend WithEvents lstFileTypes As System.Windows.Forms.ListBox
        Friend WithEvents cboFileName As System.Windows.Forms.ComboBox
        Friend WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents Label3 As System.Windows.Forms.Label
        Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

		<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container()
            Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ACAskForFileType))
            Me.lblExplain = New System.Windows.Forms.Label()
            Me.cmdCancal = New System.Windows.Forms.Button()
            Me.cmdOK = New System.Windows.Forms.Button()
            Me.lstFileTypes = New System.Windows.Forms.ListBox()
            Me.cboFileName = New System.Windows.Forms.ComboBox()
            Me.Label2 = New System.Windows.Forms.Label()
            Me.Label3 = New System.Windows.Forms.Label()
            Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
            Me.SuspendLayout()
            '
            'lblExplain
            '
            Me.lblExplain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.lblExplain.Location = New System.Drawing.Point(8, 8)
            Me.lblExplain.Name = "lblExplain"
            Me.lblExplain.Size = New System.Drawing.Size(352, 40)
            Me.lblExplain.TabIndex = 0
            Me.lblExplain.Text = "Label1"
            '
            'cmdCancal
            '
            Me.cmdCancal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.cmdCancal.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.cmdCancal.Location = New System.Drawing.Point(288, 344)
            Me.cmdCancal.Name = "cmdCancal"
            Me.cmdCancal.TabIndex = 2
            Me.cmdCancal.Text = "Cancel"
            '
            'cmdOK
            '
            Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.cmdOK.Location = New System.Drawing.Point(208, 344)
            Me.cmdOK.Name = "cmdOK"
            Me.cmdOK.TabIndex = 1
            Me.cmdOK.Text = "OK"
            '
            'lstFileTypes
            '
            Me.lstFileTypes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.lstFileTypes.Location = New System.Drawing.Point(8, 120)
            Me.lstFileTypes.Name = "lstFileTypes"
            Me.lstFileTypes.Size = New System.Drawing.Size(352, 212)
            Me.lstFileTypes.TabIndex = 0
            '
            'cboFileName
            '
            Me.cboFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.cboFileName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cboFileName.Location = New System.Drawing.Point(8, 72)
            Me.cboFileName.Name = "cboFileName"
            Me.cboFileName.Size = New System.Drawing.Size(352, 21)
            Me.cboFileName.TabIndex = 3
            '
            'Label2
            '
            Me.Label2.Location = New System.Drawing.Point(8, 48)
            Me.Label2.Name = "Label2"
            Me.Label2.TabIndex = 6
            Me.Label2.Text = "File Name:"
            Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
            '
            'Label3
            '
            Me.Label3.Location = New System.Drawing.Point(8, 96)
            Me.Label3.Name = "Label3"
            Me.Label3.Size = New System.Drawing.Size(112, 23)
            Me.Label3.TabIndex = 7
            Me.Label3.Text = "Defined File Types:"
            Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
            '
            'ACAskForFileType
            '
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
            Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
            Me.ClientSize = New System.Drawing.Size(370, 374)
            Me.Controls.Add(Me.Label3)
            Me.Controls.Add(Me.Label2)
            Me.Controls.Add(Me.cboFileName)
            Me.Controls.Add(Me.lstFileTypes)
            Me.Controls.Add(Me.cmdOK)
            Me.Controls.Add(Me.cmdCancal)
            Me.Controls.Add(Me.lblExplain)
            Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
            Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
            Me.Name = "ACAskForFileType"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "Select File Type"
            Me.ResumeLayout(False)

        End Sub

	End Class

End Namespace
