''' <summary>Shown by the application while the main window starts.</summary>
Public NotInheritable Class AutoStatSplashScreen
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(320, 120)
        ' The single label fills the borderless 320 by 120 client area, so the title is centred in
        ' bold at 20 points in the form's font family.
        Dim TitleLabel As New Label
        TitleLabel.Dock = DockStyle.Fill
        TitleLabel.TextAlign = ContentAlignment.MiddleCenter
        TitleLabel.Font = New Font(Me.Font.FontFamily, 20.0!, FontStyle.Bold)
        TitleLabel.Text = "AutoStat"
        Me.Controls.Add(TitleLabel)
    End Sub
End Class
