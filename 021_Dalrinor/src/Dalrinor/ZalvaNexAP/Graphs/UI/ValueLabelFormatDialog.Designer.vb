Namespace Dalrinor.ZalvaNexAP.Graphs.UI
	Partial Class ValueLabelFormatDialog
		Inherits System.Windows.Forms.Form

		Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
			If disposing Then
				If Not (components Is Nothing) Then
					components.Dispose()
				End If
			End If

			MyBase.Dispose(disposing)
		End Sub

		'Required by the Windows Form Designer
		Private components As System.ComponentModel.IContainer

		'************************************************************
		'Form Fields
		'************************************************************
		Private WithEvents btnOK As System.Windows.Forms.Button
		Private WithEvents btnCancel As System.Windows.Forms.Button
		Private WithEvents txtFormatMask As System.Windows.Forms.TextBox
		Private WithEvents lblKeys As System.Windows.Forms.Label
		Private WithEvents lblFormatMask As System.Windows.Forms.Label
		Private WithEvents lblSeparator As System.Windows.Forms.Label
		Private WithEvents btnAdd As System.Windows.Forms.Button
		Private WithEvents lbxKeys As System.Windows.Forms.ListBox
		Private WithEvents lbxPreview As System.Windows.Forms.ListBox
		Friend WithEvents lblPreview As System.Windows.Forms.Label

		''' <summary>
		''' Required method for Designer support - do not modify
		''' the contents of this method with the code editor.
		''' </summary>
		<System.Diagnostics.DebuggerStepThrough()> _
		Private Sub InitializeComponent()
			Me.btnOK = New System.Windows.Forms.Button
			Me.btnCancel = New System.Windows.Forms.Button
			Me.txtFormatMask = New System.Windows.Forms.TextBox
			Me.lbxKeys = New System.Windows.Forms.ListBox
			Me.lblKeys = New System.Windows.Forms.Label
			Me.lblFormatMask = New System.Windows.Forms.Label
			Me.lblSeparator = New System.Windows.Forms.Label
			Me.btnAdd = New System.Windows.Forms.Button
			Me.lbxPreview = New System.Windows.Forms.ListBox
			Me.lblPreview = New System.Windows.Forms.Label
			Me.SuspendLayout()
			'
			'btnOK
			'
			Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
			Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
			Me.btnOK.Location = New System.Drawing.Point(328, 168)
			Me.btnOK.Name = "btnOK"
			Me.btnOK.TabIndex = 7
			Me.btnOK.Text = "OK"
			'
			'btnCancel
			'
			Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
			Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
			Me.btnCancel.Location = New System.Drawing.Point(408, 168)
			Me.btnCancel.Name = "btnCancel"
			Me.btnCancel.TabIndex = 8
			Me.btnCancel.Text = "Cancel"
			'
			'txtFormatMask
			'
			Me.txtFormatMask.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
				 Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
			Me.txtFormatMask.Location = New System.Drawing.Point(152, 24)
			Me.txtFormatMask.Name = "txtFormatMask"
			Me.txtFormatMask.Size = New System.Drawing.Size(328, 21)
			Me.txtFormatMask.TabIndex = 4
			Me.txtFormatMask.Text = "{EntityName}:{Statistic}"
			'
			'lbxKeys
			'
			Me.lbxKeys.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
				 Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
			Me.lbxKeys.Location = New System.Drawing.Point(8, 24)
			Me.lbxKeys.Name = "lbxKeys"
			Me.lbxKeys.Size = New System.Drawing.Size(104, 121)
			Me.lbxKeys.TabIndex = 1
			'
			'lblKeys
			'
			Me.lblKeys.AutoSize = True
			Me.lblKeys.Location = New System.Drawing.Point(8, 8)
			Me.lblKeys.Name = "lblKeys"
			Me.lblKeys.Size = New System.Drawing.Size(44, 17)
			Me.lblKeys.TabIndex = 0
			Me.lblKeys.Text = "Tokens:"
			'
			'lblFormatMask
			'
			Me.lblFormatMask.AutoSize = True
			Me.lblFormatMask.Location = New System.Drawing.Point(152, 8)
			Me.lblFormatMask.Name = "lblFormatMask"
			Me.lblFormatMask.Size = New System.Drawing.Size(44, 17)
			Me.lblFormatMask.TabIndex = 3
			Me.lblFormatMask.Text = "Format:"
			'
			'lblSeparator
			'
			Me.lblSeparator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
				 Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
			Me.lblSeparator.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
			Me.lblSeparator.Location = New System.Drawing.Point(7, 155)
			Me.lblSeparator.Name = "lblSeparator"
			Me.lblSeparator.Size = New System.Drawing.Size(476, 2)
			Me.lblSeparator.TabIndex = 6
			'
			'btnAdd
			'
			Me.btnAdd.Enabled = False
			Me.btnAdd.Location = New System.Drawing.Point(120, 24)
			Me.btnAdd.Name = "btnAdd"
			Me.btnAdd.Size = New System.Drawing.Size(24, 23)
			Me.btnAdd.TabIndex = 2
			Me.btnAdd.Text = ">"
			'
			'lbxPreview
			'
			Me.lbxPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
				 Or System.Windows.Forms.AnchorStyles.Left) _
				 Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
			Me.lbxPreview.Location = New System.Drawing.Point(152, 76)
			Me.lbxPreview.Name = "lbxPreview"
			Me.lbxPreview.SelectionMode = System.Windows.Forms.SelectionMode.None
			Me.lbxPreview.Size = New System.Drawing.Size(328, 69)
			Me.lbxPreview.TabIndex = 0
			Me.lbxPreview.TabStop = False
			'
			'lblPreview
			'
			Me.lblPreview.AutoSize = True
			Me.lblPreview.Location = New System.Drawing.Point(152, 59)
			Me.lblPreview.Name = "lblPreview"
			Me.lblPreview.Size = New System.Drawing.Size(47, 17)
			Me.lblPreview.TabIndex = 9
			Me.lblPreview.Text = "Preview:"
			'
			'ValueLabelFormatDialog
			'
			Me.AcceptButton = Me.btnOK
			Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
			Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
			Me.CancelButton = Me.btnCancel
			Me.ClientSize = New System.Drawing.Size(490, 199)
			Me.Controls.Add(Me.lblPreview)
			Me.Controls.Add(Me.btnAdd)
			Me.Controls.Add(Me.lblSeparator)
			Me.Controls.Add(Me.lblFormatMask)
			Me.Controls.Add(Me.lblKeys)
			Me.Controls.Add(Me.lbxKeys)
			Me.Controls.Add(Me.txtFormatMask)
			Me.Controls.Add(Me.btnCancel)
			Me.Controls.Add(Me.btnOK)
			Me.Controls.Add(Me.lbxPreview)
			Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
			Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
			Me.MaximizeBox = False
			Me.MinimizeBox = False
			Me.Name = "ValueLabelFormatDialog"
			Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
			Me.Text = "Value Label Format"
			Me.ResumeLayout(False)

		End Sub

	End Class
End Namespace
