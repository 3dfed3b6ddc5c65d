' Sends one file from a base directory to a peer over TCP, following the receiving side's
' exchange. DoIt checks the file and opens it for shared reading. It then sends "File: <name>" and
' the length, waits for "Succeded", streams the content in 4096-byte blocks, sends "End" and waits
' for a final "Succeded". GetResult performs both waits and turns an "Error: " reply into this
' object's error text, which GetError returns.
Option Explicit On

Imports System
Imports System.Net.Sockets
Imports System.Threading
Imports System.IO

Public Class FileSender

  Private m_Socket As TcpClient
  Private m_BaseDir As String = String.Empty
  Private m_FName As String = String.Empty
  Private m_ErrorString As String = String.Empty
  Private DataIn As ASBinaryReader
  Private DataOut As ASBinaryWriter

  Public Sub New(ByVal theSocket As TcpClient, ByVal theBaseDir As String, ByVal theFName As String)
    m_Socket = theSocket
    m_BaseDir = theBaseDir
    m_FName = theFName
    Try
      DataIn = New ASBinaryReader(m_Socket.GetStream())
      DataOut = New ASBinaryWriter(m_Socket.GetStream())
    Catch ioe As IOException
      ASConst.Messages.RaiseOnError("IOException getting data streams " & ioe.Message, ASConst.MsgType.eERROR)
    End Try
  End Sub

  Public Function DoIt() As Boolean
    Dim retVal As Boolean = True
    Dim fi As FileInfo = New FileInfo(Path.Combine(m_BaseDir, m_FName))
    If (Not fi.Exists) Then
      m_ErrorString = "The file " & m_FName & " does not exist"
      SendError()
      Return False
    End If
    Dim len As Long = fi.Length
    If (len < 0) Then
      m_ErrorString = "The file " & m_FName & " has negative length"
      SendError()
      Return False
    End If
    Dim f As FileStream = Nothing
    Try
      ' FileShare.Read lets other readers keep the file open while it is being sent.
      f = New FileStream(fi.FullName, FileMode.Open, FileAccess.Read, FileShare.Read)
      ' ok, we opened it to read it.

      Try
        DataOut.WriteUTF8("File: " + m_FName)
        DataOut.WriteLong(len)
      Catch ioe As IOException
        m_ErrorString = "IOException writing file info " & ioe.Message
        ' No error reply is sent, since the socket write itself failed.
        Return False
      End Try

      ' The server is supposed to send us something back...
      If (GetResult("initial result from client") = False) Then
        Return False
      End If

      Dim todo As Long = len

      Dim buff(4095) As Byte

      While todo > 0
        Dim numToDo As Long = Math.Min(4096L, todo)
        Dim numDid As Integer = 0
        ' Now copy data from f to DataOut
        Try
          numDid = f.Read(buff, 0, CInt(numToDo))
        Catch ioe As IOException
          m_ErrorString = "IOException reading file " & ioe.Message
          Return False
        End Try

        If (numDid <= 0) Then
          m_ErrorString = "The file " & m_FName & " ended before its expected length"
          Return False
        End If
        Try
          DataOut.Write(buff, 0, numDid)
        Catch ioe As IOException
          m_ErrorString = "IOException writing file data to socket " & ioe.Message
          Return False
        End Try
        todo -= numDid
      End While
      ' Ok, we're done.  Send end message
      Try
        DataOut.WriteUTF8("End")
        DataOut.Flush()
      Catch ioe As IOException
        m_ErrorString = "IOException writing final 'End' " & ioe.Message
        Return False
      End Try
      ' we're done sending file, get back final result
      If (GetResult("final result from client") = False) Then
        Return False
      End If
    Catch
      m_ErrorString = "The file " & m_FName & " is not a file"
      SendError()
      Return False
    Finally
      If (Not IsNothing(f)) Then
        Try
          f.Close()
        Catch ex As Exception
          ' A close failure becomes the result only when nothing earlier failed.
          If (m_ErrorString = String.Empty) Then
            m_ErrorString = "IOException closing file input stream " & ex.Message
            retVal = False
          End If
        End Try
      End If
    End Try
    Return retVal
  End Function

  Private Function GetResult(ByVal which As String) As Boolean
    Dim retries As Integer = 0
    Dim result As String = Nothing
    Dim gotResult As Boolean = False
    ' Empty replies are retried after a 10 ms sleep (100,000 ticks), while an IOException ends the
    ' wait at once. The loop allows six attempts before retries reaches 6 and the condition fails.
    Do
      result = Nothing
      Try
        DataIn.ReadByte()
        result = DataIn.ReadString()
      Catch ioe As IOException
        m_ErrorString = "IOException reading " & which & " " & ioe.Message
        Return False
      End Try
      ' In Visual Basic, comparing a string to Nothing with = is also true for "", so this one
      ' test covers both.
      If (result = Nothing OrElse result.Length = 0) Then
        Dim ts As TimeSpan = New TimeSpan(100000)
        Threading.Thread.Sleep(ts)
        retries += 1
        Continue Do
      End If
      gotResult = True
      Exit Do
    Loop While (retries <= 5)
    If (gotResult = False) Then
      m_ErrorString = "Didn't receive result for " & which & " from ProcessServer"
      Return False
    End If
    retries = 0
    If (result.Equals("Succeded")) Then
      Return True
    ElseIf (result.StartsWith("Error: ")) Then
      ' The 7-character "Error: " prefix is replaced by "Remote Error: ".
      m_ErrorString = "Remote Error: " & result.Substring(7)
    Else
      m_ErrorString = "Unknown remote result " & result
    End If
    Return False
  End Function

  Public Function GetError() As String
    Return m_ErrorString
  End Function

  Private Sub SendError()
    Try
      DataOut.WriteUTF8("Error: " & m_ErrorString)
      DataOut.Flush()
    Catch ioe As IOException
    End Try
  End Sub

End Class
