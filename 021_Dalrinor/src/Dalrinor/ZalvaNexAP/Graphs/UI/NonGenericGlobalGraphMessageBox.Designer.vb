Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Resources

Namespace Dalrinor.ZalvaNexAP.Graphs.UI

	Partial Class NonGenericGlobalGraphMessageBox

		Inherits System.Windows.Forms.Form

#Region " IDisposable Support "

		''' <summary>
		''' Clean up all resources used by the <c>NonGenericGlobalGraphMessageBox</c>.
		''' </summary>
		''' <remarks>Call <c>Dispose</c> when finished with a <c>NonGenericGlobalGraphMessageBox</c> before it goes out of scope.</remarks>
		Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
			If disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
			MyBase.Dispose(disposing)
		End Sub

#End Region

#Region " Windows Form Designer generated code "

		''' <summary>
		''' Required method for Designer support - do not modify
		''' the contents of this method with the code editor.
		''' </summary>
		<System.Diagnostics.DebuggerStepThrough()> _
		Private Sub InitializeComponent()
			Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(NonGenericGlobalGraphMessageBox))
			Me.btnYes = New System.Windows.Forms.Button()
			Me.btnNo = New System.Windows.Forms.Button()
			Me.btnCancel = New System.Windows.Forms.Button()
			Me.Label1 = New System.Windows.Forms.Label()
			Me.chkDoNotShowAgain = New System.Windows.Forms.CheckBox()
			Me.PictureBox1 = New System.Windows.Forms.PictureBox()
			Me.SuspendLayout()
			'
			'btnYes
			'
			Me.btnYes.Anchor = System.Windows.Forms.AnchorStyles.Bottom
			Me.btnYes.DialogResult = System.Windows.Forms.DialogResult.Yes
			Me.btnYes.Location = New System.Drawing.Point(78, 83)
			Me.btnYes.Name = "btnYes"
			Me.btnYes.TabIndex = 2
			Me.btnYes.Text = "&Yes"
			'
			'btnNo
			'
			Me.btnNo.Anchor = System.Windows.Forms.AnchorStyles.Bottom
			Me.btnNo.DialogResult = System.Windows.Forms.DialogResult.No
			Me.btnNo.Location = New System.Drawing.Point(160, 83)
			Me.btnNo.Name = "btnNo"
			Me.btnNo.TabIndex = 3
			Me.btnNo.Text = "&No"
			'
			'btnCancel
			'
			Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
			Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
			Me.btnCancel.Location = New System.Drawing.Point(242, 83)
			Me.btnCancel.Name = "btnCancel"
			Me.btnCancel.TabIndex = 4
			Me.btnCancel.Text = "&Cancel"
			'
			'Label1
			'
			Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
						Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
			Me.Label1.Location = New System.Drawing.Point(64, 8)
			Me.Label1.Name = "Label1"
			Me.Label1.Size = New System.Drawing.Size(320, 40)
			Me.Label1.TabIndex = 0
			Me.Label1.Text = "This graph contains specific entity names that may not be applicable to all model" & _
				"s. Do you want to save these changes?"
			'
			'chkDoNotShowAgain
			'
			Me.chkDoNotShowAgain.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
			Me.chkDoNotShowAgain.Location = New System.Drawing.Point(64, 48)
			Me.chkDoNotShowAgain.Name = "chkDoNotShowAgain"
			Me.chkDoNotShowAgain.Size = New System.Drawing.Size(200, 24)
			Me.chkDoNotShowAgain.TabIndex = 1
			Me.chkDoNotShowAgain.Text = "&Do not show this message again"
			'
			'PictureBox1
			'
			Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
			Me.PictureBox1.Location = New System.Drawing.Point(16, 16)
			Me.PictureBox1.Name = "PictureBox1"
			Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
			Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
			Me.PictureBox1.TabIndex = 5
			Me.PictureBox1.TabStop = False
			'
			'NonGenericGlobalGraphMessageBox
			'
			Me.AcceptButton = Me.btnYes
			Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
			Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
			Me.CancelButton = Me.btnCancel
			Me.ClientSize = New System.Drawing.Size(394, 119)
			Me.Controls.Add(Me.PictureBox1)
			Me.Controls.Add(Me.chkDoNotShowAgain)
			Me.Controls.Add(Me.Label1)
			Me.Controls.Add(Me.btnCancel)
			Me.Controls.Add(Me.btnNo)
			Me.Controls.Add(Me.btnYes)
			Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
			Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
			Me.MaximizeBox = False
			Me.MinimizeBox = False
			Me.Name = "NonGenericGlobalGraphMessageBox"
			Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
			Me.Text = "ZalvaNex AP"
			Me.ResumeLayout(False)

		End Sub

#End Region

#Region " private form components "

		Private WithEvents Label1 As System.Windows.Forms.Label
		Private WithEvents PictureBox1 As System.Windows.Forms.PictureBox
		Private WithEvents btnYes As System.Windows.Forms.Button
		Private WithEvents btnNo As System.Windows.Forms.Button
		Private WithEvents btnCancel As System.Windows.Forms.Button
		Private WithEvents chkDoNotShowAgain As System.Windows.Forms.CheckBox

		Private components As System.ComponentModel.IContainer

#End Region

	End Class

End Namespace
