Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing

Namespace Dalrinor.ZalvaNexAP.Graphs.UI

	''' <summary>
	''' Form for displaying progress bar.
	''' </summary>
	''' <remarks></remarks>
	Partial Public Class ProgressDisplayer

		Inherits System.Windows.Forms.Form

#Region " IDisposable Support "

		''' <summary>
		''' Clean up all resources used by the <c>ProgressDisplayer</c>.
		''' </summary>
		''' <remarks>Call <c>Dispose</c> when finished with a <c>ProgressDisplayer</c> before it goes out of scope.</remarks>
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
		''' <remarks>Refactored</remarks>
		<System.Diagnostics.DebuggerStepThrough()> _
		Private Sub InitializeComponent()
			Me.itsMessageLabel = New System.Windows.Forms.Label()
			Me.itsCancelButton = New System.Windows.Forms.Button()
			Me.itsProgressBar = New System.Windows.Forms.ProgressBar()
			Me.SuspendLayout()
			'
			'itsMessageLabel
			'
			Me.itsMessageLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
						Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
			Me.itsMessageLabel.Location = New System.Drawing.Point(8, 18)
			Me.itsMessageLabel.Name = "itsMessageLabel"
			Me.itsMessageLabel.Size = New System.Drawing.Size(369, 16)
			Me.itsMessageLabel.TabIndex = 0
			'
			'itsCancelButton
			'
			Me.itsCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
			Me.itsCancelButton.Location = New System.Drawing.Point(304, 42)
			Me.itsCancelButton.Name = "itsCancelButton"
			Me.itsCancelButton.TabIndex = 1
			Me.itsCancelButton.Text = "Cancel"
			'
			'itsProgressBar
			'
			Me.itsProgressBar.Location = New System.Drawing.Point(8, 42)
			Me.itsProgressBar.Name = "itsProgressBar"
			Me.itsProgressBar.Size = New System.Drawing.Size(288, 19)
			Me.itsProgressBar.TabIndex = 2
			'
			'ProgressDisplayer
			'
			Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
			Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
			Me.CancelButton = Me.itsCancelButton
			Me.ClientSize = New System.Drawing.Size(386, 71)
			Me.Controls.Add(Me.itsProgressBar)
			Me.Controls.Add(Me.itsCancelButton)
			Me.Controls.Add(Me.itsMessageLabel)
			Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
			Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
			Me.MaximizeBox = False
			Me.MinimizeBox = False
			Me.Name = "ProgressDisplayer"
			Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
			Me.Text = "ProgressDisplayer"
			Me.ResumeLayout(False)

		End Sub

#End Region

#Region " private components "

		Private WithEvents itsMessageLabel As System.Windows.Forms.Label
		Private WithEvents itsCancelButton As System.Windows.Forms.Button
		Private WithEvents itsProgressBar As System.Windows.Forms.ProgressBar

		Private components As System.ComponentModel.IContainer

#End Region

	End Class

End Namespace
