' Creates a server on load, with a log writer bound to the output box, and starts it; if it can't
' listen, a message box reports the error. Quit stops the server, waits briefly, then ends the
' whole process. The Exit menu item, and closing the form while ServerStatus is true, both go
' through that same Quit handler. Other menu items show the about box and help, copy the selected
' log text, and save the log.
Option Compare Text
Option Explicit On
Option Strict On
Imports System.IO

Public Class RunningWindow
    Dim _server As ASAPServer

    Private Sub RunningWindow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Passing txtOutput to the log writer means the server's output lands in the same box that
        ' Copy and Save read.
        _server = New ASAPServer(New LogWriter(txtOutput))
        Try
            _server.StartServer()
        Catch ex As Exception
            MsgBox("The server could not listen on port " & ProcServConfig.Port.ToString() & "." & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Process Server")
        End Try
    End Sub

    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        _server.StopServer()
        System.Threading.Thread.Sleep(200)  'Give server 200ms to exit peacefully
        System.Environment.Exit(0)      'Exit (hard) so as to avoid exceptions when threads are aborted instead

    End Sub

    
    Private Sub aboutMenuItem_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles aboutMenuItem.Click
        Dim abtInfo As New SimGUIAbout("Process Server", System.Reflection.Assembly.GetExecutingAssembly.GetName.Version)
        abtInfo.Show()
    End Sub

    Private Sub exitMenuItem_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles exitMenuItem.Click
        btnQuit.PerformClick()
    End Sub

    Private Sub helpMenuItem_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles helpMenuItem.Click
        ' Help is set up on first use, only when no HelpManager instance exists yet; later calls
        ' reuse that instance.
        If HelpManager.Instance Is Nothing Then
            HelpManager.SetupHelp(Me, "Help", "pserver")
        End If
        HelpManager.showHelp(2)
    End Sub

    Private Sub copyMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles copyMenuItem.Click
        Clipboard.SetData(DataFormats.StringFormat, txtOutput.SelectedText)

    End Sub

    Private Sub saveLogMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles saveLogMenuItem.Click
        Dim sd As New SaveFileDialog()
        sd.Filter = "Text Files (*.txt)|*.txt|All files (*.*)|*.*"
        sd.FilterIndex = 1
        sd.DefaultExt = "Txt"
        sd.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
        If (sd.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            ' The whole box text is written, not just the selection, and a file of the same name
            ' is overwritten.
            Dim writer As StreamWriter = New StreamWriter(sd.FileName)
            writer.Write(txtOutput.Text)
            writer.Close()
        End If
    End Sub

    Private Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' If ServerStatus is false, the quit path is skipped and the form closes normally.
        If _server.ServerStatus Then
            btnQuit.PerformClick()
        End If

    End Sub
End Class
