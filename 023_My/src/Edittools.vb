''' <summary>
''' The main window's tool strip. Its Zoom button sets bZoom, which turns a left drag in a view
''' from selecting or panning into zooming.
''' </summary>
Public Class Edittools
    Inherits ToolStrip

    Friend WithEvents btn_Zoom As New ToolStripButton("Zoom")

    Public Sub New()
        MyBase.New()
        btn_Zoom.CheckOnClick = True
        Me.Items.Add(btn_Zoom)
    End Sub

    Private Sub btn_Zoom_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Zoom.CheckedChanged
        bZoom = btn_Zoom.Checked
    End Sub
End Class
