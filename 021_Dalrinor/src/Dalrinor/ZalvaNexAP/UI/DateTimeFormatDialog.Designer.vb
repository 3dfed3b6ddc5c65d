Namespace Dalrinor.ZalvaNexAP.UI

  Partial Class DateTimeFormatDialog
    Inherits System.Windows.Forms.Form

    ' Dispose has been modified by the Windows Form Designer.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing Then
        If Not (components Is Nothing) Then
          components.Dispose()
        End If
      End If
      MyBase.Dispose(disposing)
    End Sub

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
      Me.btnOK = New System.Windows.Forms.Button
      Me.btnCancel = New System.Windows.Forms.Button
      Me.txtFormatMask = New System.Windows.Forms.TextBox
      Me.lblFormatMask = New System.Windows.Forms.Label
      Me.lblSeparator = New System.Windows.Forms.Label
      Me.lblPreview = New System.Windows.Forms.Label
      Me.txtPreview = New System.Windows.Forms.TextBox
      Me.SuspendLayout()
      '
      'btnOK
      '
      Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
      Me.btnOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.btnOK.Location = New System.Drawing.Point(248, 88)
      Me.btnOK.Name = "btnOK"
      Me.btnOK.TabIndex = 5
      Me.btnOK.Text = "OK"
      '
      'btnCancel
      '
      Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.btnCancel.Location = New System.Drawing.Point(328, 88)
      Me.btnCancel.Name = "btnCancel"
      Me.btnCancel.TabIndex = 6
      Me.btnCancel.Text = "Cancel"
      '
      'txtFormatMask
      '
      Me.txtFormatMask.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.txtFormatMask.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.txtFormatMask.Location = New System.Drawing.Point(56, 8)
      Me.txtFormatMask.Name = "txtFormatMask"
      Me.txtFormatMask.Size = New System.Drawing.Size(344, 21)
      Me.txtFormatMask.TabIndex = 1
      Me.txtFormatMask.Text = ""
      '
      'lblFormatMask
      '
      Me.lblFormatMask.AutoSize = True
      Me.lblFormatMask.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblFormatMask.Location = New System.Drawing.Point(8, 8)
      Me.lblFormatMask.Name = "lblFormatMask"
      Me.lblFormatMask.Size = New System.Drawing.Size(44, 17)
      Me.lblFormatMask.TabIndex = 0
      Me.lblFormatMask.Text = "Format:"
      '
      'lblSeparator
      '
      Me.lblSeparator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.lblSeparator.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
      Me.lblSeparator.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblSeparator.Location = New System.Drawing.Point(7, 75)
      Me.lblSeparator.Name = "lblSeparator"
      Me.lblSeparator.Size = New System.Drawing.Size(396, 2)
      Me.lblSeparator.TabIndex = 4
      '
      'lblPreview
      '
      Me.lblPreview.AutoSize = True
      Me.lblPreview.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblPreview.Location = New System.Drawing.Point(8, 40)
      Me.lblPreview.Name = "lblPreview"
      Me.lblPreview.Size = New System.Drawing.Size(47, 17)
      Me.lblPreview.TabIndex = 2
      Me.lblPreview.Text = "Preview:"
      '
      'txtPreview
      '
      Me.txtPreview.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.txtPreview.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.txtPreview.Location = New System.Drawing.Point(56, 40)
      Me.txtPreview.Name = "txtPreview"
      Me.txtPreview.ReadOnly = True
      Me.txtPreview.Size = New System.Drawing.Size(344, 21)
      Me.txtPreview.TabIndex = 3
      Me.txtPreview.Text = ""
      '
      'DateTimeFormatDialog
      '
      Me.AcceptButton = Me.btnOK
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
      Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
      Me.CancelButton = Me.btnCancel
      Me.ClientSize = New System.Drawing.Size(410, 119)
      Me.Controls.Add(Me.lblPreview)
      Me.Controls.Add(Me.txtPreview)
      Me.Controls.Add(Me.lblFormatMask)
      Me.Controls.Add(Me.txtFormatMask)
      Me.Controls.Add(Me.lblSeparator)
      Me.Controls.Add(Me.btnCancel)
      Me.Controls.Add(Me.btnOK)
      Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "DateTimeFormatDialog"
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
      Me.Text = "Date/Time Format"
      Me.ResumeLayout(False)

    End Sub

    Private WithEvents btnOK As System.Windows.Forms.Button
    Private WithEvents btnCancel As System.Windows.Forms.Button
    Private WithEvents txtFormatMask As System.Windows.Forms.TextBox
    Private WithEvents lblFormatMask As System.Windows.Forms.Label
    Private WithEvents lblSeparator As System.Windows.Forms.Label
    Friend WithEvents lblPreview As System.Windows.Forms.Label
    Friend WithEvents txtPreview As System.Windows.Forms.TextBox

  End Class

End Namespace
