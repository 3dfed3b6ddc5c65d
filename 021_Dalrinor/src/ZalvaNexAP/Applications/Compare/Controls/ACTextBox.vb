' Text box that claims certain arrow and tab keys as input, so they reach its own key handling
' instead of moving focus.
Namespace ZalvaNexAP.Applications.Compare.Controls
    Public Class ACTextBox
        Inherits System.Windows.Forms.TextBox

        Public Sub New()
            MyBase.new()

        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
            ' AndAlso binds tighter than OrElse. Up and Down are always input keys, and Tab is one
            ' only while ACPathBox.PopUpShowing is true.
            If ACPathBox.PopUpShowing AndAlso keyData = Keys.Tab OrElse keyData = Keys.Up OrElse keyData = Keys.Down Then
                Return True
            Else
                Return MyBase.IsInputKey(keyData)
            End If
        End Function

        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
