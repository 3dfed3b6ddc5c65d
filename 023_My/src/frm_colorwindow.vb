''' <summary>
''' Picks one of the template colour names that get_color knows. A click on a swatch puts its
''' name in whichcolor and closes the window with OK; the caller reads whichcolor.
''' </summary>
Public Class frm_colorwindow
    Inherits System.Windows.Forms.Form

    Private Shared ReadOnly m_names() As String = {"Black", "DkGray", "LtGray", "White", "Red", "Orange", "Yellow", "LtYellow", _
        "Green", "LtGreen", "LtBlue", "Cyan", "Blue", "Purple", "Magenta", "Brown"}

    Public Sub New()
        Me.Text = "Color"
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(8 * 26 + 4, 2 * 26 + 34)
        For i As Integer = 0 To m_names.Length - 1
            Dim btn As New Button
            btn.Tag = m_names(i)
            btn.BackColor = get_color(255, m_names(i))
            btn.FlatStyle = FlatStyle.Flat
            btn.SetBounds(4 + (i Mod 8) * 26, 4 + (i \ 8) * 26, 22, 22)
            AddHandler btn.Click, AddressOf Color_Click
            Me.Controls.Add(btn)
        Next
        Dim cancel As New Button
        cancel.Text = "Cancel"
        cancel.DialogResult = DialogResult.Cancel
        cancel.SetBounds(Me.ClientSize.Width - 79, 2 * 26 + 6, 75, 23)
        Me.Controls.Add(cancel)
        Me.CancelButton = cancel
    End Sub

    Private Sub Color_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        whichcolor = CStr(sender.tag)
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
