' Receives one file over a TCP connection and stores it under a base directory, answering the
' sender with status strings. DoIt follows a fixed exchange: read "File: <relative name>", then
' read the length as a long. Next it checks that the name stays inside the base directory, creates
' missing folders and the output file, and replies "Succeded". It then reads exactly that many
' bytes, expects "End" and replies "Succeded" again. Each read stage retries up to RetryCount
' times with 300 ms pauses, and most failures are stored for GetError and also sent back as
' "Error: <message>".
Option Explicit On

Imports System
Imports System.Net.Sockets
Imports System.Threading
Imports System.IO

Public Class FileReciever

  ''' <summary>
  ''' Attempts per stage; with 300 ms sleeps, each stage waits about six seconds before giving up.
  ''' </summary>
  Private Shared RetryCount As Integer = 20

  Private m_Socket As TcpClient = Nothing
  Private m_BaseDir As String = String.Empty
  Private m_FName As String = String.Empty
  Private m_ErrorString As String = String.Empty
  Private DataIn As ASBinaryReader = Nothing
  Private DataOut As ASBinaryWriter = Nothing

  Public Sub New(ByVal theSocket As TcpClient, ByVal theBaseDir As String)
    m_Socket = theSocket
    m_BaseDir = theBaseDir
    Try
      DataIn = New ASBinaryReader(m_Socket.GetStream())
      DataOut = New ASBinaryWriter(m_Socket.GetStream())
    Catch ioe As IOException
      ASConst.Messages.RaiseOnError("IOException getting data streams " & ioe.Message, ASConst.MsgType.eERROR)
    End Try
  End Sub

  Public Function DoIt() As Boolean
    Dim retVal As Boolean = True
    Dim command As String = Nothing
    Dim retries As Integer = 0
    While (retries < FileReciever.RetryCount)
      ' get filename to recieve
      Try
        ' One byte is read and dropped before each string; every string read in this exchange
        ' follows this pattern.
        DataIn.ReadByte()
        command = DataIn.ReadString()
      Catch ex As IOException
        'optimist
        command = Nothing
      End Try
      If (Not command Is Nothing AndAlso command.Length > 0) Then
        Exit While
      End If
      Thread.Sleep(300)
      retries += 1
    End While
    ' Retries reaches RetryCount only when no non-empty string arrived.
    If (retries = FileReciever.RetryCount) Then
      m_ErrorString = "Didn't get filename"
      SendError()
      Return False
    End If
    Dim filename As String
    If (command.StartsWith("File: ")) Then
      filename = command.Substring(6)
    ElseIf (command.StartsWith("Error: ")) Then
      m_ErrorString = command.Substring(7)
      Return False
    Else
      m_ErrorString = "Unknown string from FileSend: " & command
      Return False
    End If
    ' Rejects names such as "..\x" that resolve outside m_BaseDir, before anything is created on
    ' disk.
    If (Not IsInsideBaseDir(filename)) Then
      m_ErrorString = "The file " & filename & " is outside the base directory"
      SendError()
      Return False
    End If
    Dim len As Long = -1
    ' A negative length counts as not received and is retried the same way as an IOException.
    For retries = 0 To FileReciever.RetryCount - 1
      Try
        len = DataIn.ReadLong()
      Catch ex As IOException
        Thread.Sleep(300)
        Continue For
      End Try
      If (len >= 0) Then
        Exit For
      End If
      Thread.Sleep(300)
    Next
    If (len < 0) Then
      m_ErrorString = "Didn't get file length"
      SendError()
      Return False
    End If
    ' make the directory path if necessary
    ' careful: on Windows, DirectorySeparatorChar is \ but AltDirectorySeparatorChar is /
    ' which will do the right thing?  So we take the later of the two occurences
    Dim si As Integer = filename.LastIndexOf(Path.DirectorySeparatorChar)
    Dim sa As Integer = filename.LastIndexOf(Path.AltDirectorySeparatorChar)
    ' Taking the later separator handles mixed names; on Windows "out/sub\a.txt" gives s = 7 and
    ' the folder "out/sub". A separator at index 0 creates no folder.
    Dim s As Integer = Math.Max(si, sa)
    If (s > 0) Then
      Dim dir As FileInfo = New FileInfo(Path.Combine(m_BaseDir, filename.Substring(0, s)))
      If (File.Exists(dir.FullName)) Then
        m_ErrorString = "The directory " & dir.FullName & " is already a file."
        SendError()
        Return False
      End If
      If (Not Directory.Exists(dir.FullName)) Then
        Try
          Directory.CreateDirectory(dir.FullName)
        Catch ex As Exception
          m_ErrorString = "Can't make directory " & dir.FullName
          SendError()
          Return False
        End Try
      End If
    End If
    Dim fpath As String = Path.Combine(m_BaseDir, filename)
    Dim f As FileStream = Nothing
    Try
      ' FileMode.Create truncates any existing file with the same name.
      f = New FileStream(fpath, FileMode.Create)
      Try
        ' This first reply tells the sender that the output file is open and data may follow.
        DataOut.WriteUTF8("Succeded")
        DataOut.Flush()
      Catch ex As IOException
        m_ErrorString = "Exception writing succeded "
        SendError()
        Return False
      End Try
      Dim buff(4096) As Byte
      Dim soFar As Integer = 0
      Dim bombed As Boolean = False
      Dim errs As String = ""
      Dim readError As Integer = 0
      While soFar < len AndAlso readError < FileReciever.RetryCount
        Dim numRead As Integer = -1
        Try
          ' Never asks for more than the remaining bytes; for example, len 5000 reads 4096 and
          ' then 904.
          numRead = DataIn.ReadBytes(buff, CInt(Math.Min(4096, len - soFar)))
        Catch ex As IOException
          readError += 1
          Thread.Sleep(300)
          Continue While
        End Try
        ' Only consecutive read failures count toward the limit, because a successful read resets
        ' the count.
        readError = 0
        Try
          f.Write(buff, 0, numRead)
        Catch ioe As IOException
          ' A write failure doesn't stop the loop, so the socket data is still consumed; the
          ' messages are collected and reported afterwards.
          bombed = True
          errs &= ioe.Message & " "
        End Try
        soFar += numRead
      End While
      If (readError = FileReciever.RetryCount) Then
        m_ErrorString = "Too many failures getting file from sender"
        SendError()
        Return False
      End If
      If (bombed = True) Then
        m_ErrorString = "IOException(s) writing file: " & errs
        SendError()
        Return False
      End If
      For retries = 0 To FileReciever.RetryCount - 1
        Try
          DataIn.ReadByte()
          command = DataIn.ReadString()
        Catch ioe As IOException
          Thread.Sleep(300)
          Continue For
        End Try
        If (Not command Is Nothing AndAlso command.Length > 0) Then
          Exit For
        End If
        ' 3,000,000 ticks is 300 ms, the same pause used by the other retries.
        Dim ts As TimeSpan = New TimeSpan(3000000)
        Thread.Sleep(ts)
      Next
      If (retries = FileReciever.RetryCount) Then
        m_ErrorString = "Didn't get final end message."
        SendError()
        Return False
      End If
      If (Not command.Equals("End")) Then
        m_ErrorString = "Expected 'End', but got " & command
        SendError()
        Return False
      End If
      Try
        DataOut.WriteUTF8("Succeded")
        DataOut.Flush()
      Catch ioe As IOException
        m_ErrorString = "IOException writing 'Succeded': " & ioe.Message
        ' No error reply is sent here because writing to the socket has just failed.
        Return False
      End Try
    Catch ioe As IOException
      m_ErrorString = "IOException opening output file " & fpath
      SendError()
      retVal = False
    Finally
      If (Not IsNothing(f)) Then
        Try
          f.Close()
        Catch ioe As IOException
          ' A close error is reported only when no earlier error was recorded, so the first cause
          ' is kept.
          If (m_ErrorString = String.Empty) Then
            m_ErrorString = "IOException closing file output stream " & ioe.Message
            SendError()
            retVal = False
          End If
        End Try
      End If
    End Try
    Return retVal
  End Function

  Private Function IsInsideBaseDir(ByVal relName As String) As Boolean
    Try
      ' Example: base C:\runs becomes "C:\runs\". "sub\a.txt" resolves to C:\runs\sub\a.txt and
      ' passes, while "..\runs2\a" resolves to C:\runs2\a, which the trailing separator keeps from
      ' matching. Case is ignored, and any path exception counts as outside.
      Dim baseFull As String = Path.GetFullPath(If(String.IsNullOrEmpty(m_BaseDir), ".", m_BaseDir))
      If (Not baseFull.EndsWith(Path.DirectorySeparatorChar.ToString())) Then
        baseFull &= Path.DirectorySeparatorChar
      End If
      Dim full As String = Path.GetFullPath(Path.Combine(If(String.IsNullOrEmpty(m_BaseDir), ".", m_BaseDir), relName))
      Return full.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase)
    Catch ex As Exception
      Return False
    End Try
  End Function

  Public Function GetError() As String
    Return m_ErrorString
  End Function

  ''' <summary>
  ''' If writing the error reply fails, the failure goes to the message system instead.
  ''' </summary>
  Private Sub SendError()
    Try
      DataOut.WriteUTF8("Error: " & m_ErrorString)
      DataOut.Flush()
    Catch ioe As IOException
      ' sigh ...
      ASConst.Messages.RaiseOnError("Unhandled Exception : " & ioe.Message, ASConst.MsgType.eERROR)
    End Try
  End Sub

End Class
