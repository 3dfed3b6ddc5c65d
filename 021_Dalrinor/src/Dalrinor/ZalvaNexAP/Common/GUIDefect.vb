' Checks whether a click came from a control other than the focused one. When the focused control
' is the given text box, it inserts a line break at the caret.
Imports System.Windows.Forms

Namespace Dalrinor.ZalvaNexAP.Common
   Public NotInheritable Class GUIDefect

      Public Shared Function HandleUnfocusedClick(ByVal Sender As Object, ByVal FocusedControl As Control, ByVal aTextBox As TextBox) As Boolean
         Dim activeControl As Control = CType(Sender, Control)
         ' The result is True for any unfocused click, whether or not a text box is involved.
         HandleUnfocusedClick = activeControl IsNot FocusedControl
         If HandleUnfocusedClick AndAlso FocusedControl Is aTextBox Then
            Dim iPos As Integer = aTextBox.SelectionStart
            aTextBox.Text = aTextBox.Text.Substring(0, iPos) & ControlChars.CrLf & aTextBox.Text.Substring(iPos)
            ' Moves the caret by 2 for the CR and LF. For example, "ab" with the caret at 1
            ' becomes "a", CRLF, "b" with the caret at 3.
            aTextBox.SelectionStart = iPos + 2
         End If
      End Function

   End Class
End Namespace
