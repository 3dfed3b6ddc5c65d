Option Compare Text

Imports System.IO

''' <summary>
''' The server's log: each line goes to the Process Server window and, when the configuration
''' says so, to the log file. Lines come from the connection threads.
''' </summary>
Public Class LogWriter
    Private m_Output As TextBox
    Private m_Lock As New Object()

    Public Sub New(Optional ByVal theOutput As TextBox = Nothing)
        m_Output = theOutput
    End Sub

    Public Sub Logit(ByVal theSource As String, ByVal theLevel As Integer, ByVal theMessage As String)
        Dim theLine As String = Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & theSource & ": " & theMessage
        SyncLock m_Lock
            If ProcServConfig.SaveLog AndAlso ProcServConfig.LogFileName <> String.Empty Then
                Try
                    File.AppendAllText(ProcServConfig.LogFileName, theLine & Environment.NewLine)
                Catch ex As Exception
                End Try
            End If
        End SyncLock
        If m_Output Is Nothing OrElse m_Output.IsDisposed OrElse Not m_Output.IsHandleCreated Then Return
        Try
            m_Output.BeginInvoke(New Action(Of String)(AddressOf m_Output.AppendText), theLine & Environment.NewLine)
        Catch ex As Exception
        End Try
    End Sub
End Class
