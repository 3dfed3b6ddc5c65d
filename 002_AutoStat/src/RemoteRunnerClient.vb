Imports System.IO
Imports System.Threading
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports ChartFX.WinForms
Imports System.Linq

''' <summary>
''' Each instance holds one server connection. DoConnect creates DataIn and DataOut, so it must
''' succeed before any other request. Request methods report IOException by returning False or
''' Nothing and leaving the text for GetError.
''' </summary>
Public Class RemoteRunnerClient

    ' ' The class implements a protocol to start processes, send files to those processes and get them back
    ' ' The protocol works thus. The client connects to the remote server and sends a request for a specific 
    ' ' procserver port. Once this has been established, the client sends a request to start a command with
    ' ' a particular environment setting. The command then starts. The client asks if the command is running
    ' ' yet, subsequently. When it is finished, the client requests and gets the files that were produced.
    ' ' The client can also request an exit of a currently running process.
    ' ' An exit may lead to the process terminating later and and the socket connection being severed.

    Private Shared RetryCount As Integer = 5        ' retry socket operations a few times
    Private DataIn As ASBinaryReader = Nothing      ' Data stream from the server socket
    Private DataOut As ASBinaryWriter = Nothing     ' Data stream to the server socket
    Private ErrorString As String = String.Empty    ' error in case of failure
    Private sock As TcpClient = Nothing             ' The server socket
    Private ConnectionLost As Boolean = False       ' whether or not the server connection was lost
    Private TimeDelta As Long = 0                   ' The difference in CurrentMillis between here and there.
    Private RemoteHost As String = String.Empty     ' The Name of the Remote Server host
    Private LocalHost As String = String.Empty      ' Name of the local host
    Private ProcServPort As Integer = -1            ' The port that the remote server is running on
    Private RemoteDir As String = String.Empty      ' The directory from which the procsrv can be run
    Private LocalDir As String = String.Empty       ' The local directory (run dir or model dir )
    Private ProcServVersion As String = String.Empty
    Private ExitCode As Integer = -1                ' The Exit code of a process when it finishes
    Private RemoteBaseDir As String = Nothing       ' The Remote Base Directory in which the user can run stuff
    Private Version As String = Nothing             ' What version is running at the remove end

    Public Sub New(ByVal _RemoteHost As String, ByVal _ProcServPort As Integer, ByVal _LocalDir As String, ByVal _RemoteDir As String)
        RemoteHost = _RemoteHost
        ProcServPort = _ProcServPort
        RemoteDir = _RemoteDir
        LocalDir = _LocalDir

        ' Get the local hostname
        Try
            ' If the name lookup fails, LocalHost stays empty and the header carries -h with no
            ' name.
            LocalHost = Dns.GetHostName()
        Catch ex As Exception

        End Try
    End Sub

    Public Function DoConnect() As Boolean

        ' Once this returns true, the server is ready to accept commands
        Dim i As Integer
        ' A SocketException ends the attempt at once. Only an IOException is retried, with a 300
        ' ms pause unless the text says the connection was refused.
        For i = 0 To RetryCount - 1
            Try
                sock = New System.Net.Sockets.TcpClient(RemoteHost, ProcServPort)
            Catch sex As SocketException
                ErrorString = "The host " + RemoteHost + " could not be found."
                Return False
            Catch ioex As IOException
                If ioex.ToString().IndexOf("Connection refused") >= 0 Then
                    ErrorString = "The server could not be contacted"
                Else
                    ErrorString = "IOException contacting server " & ioex.Message
                    Thread.Sleep(300)
                End If
                ' Retry unless we've run out of retries
                Continue For
            End Try
            Exit For
        Next i

        ' If we aren't connected, just give up.
        If i = RetryCount Then
            Return False
        End If

        ' The server always responds, so set a timeout on the socket when sending, in case the
        ' server doesn't respond
        Try
            ' Only sends time out. Reads on this socket wait until the server answers or the
            ' connection drops.
            sock.SendTimeout = 5000
        Catch sex As SocketException
            ErrorString = "Exception setting timeout for RemoteRunner socket: " & sex.Message
            Return False
        End Try

        ' Tell the remote runner what our hostname is.
        ' Construct the command additively
        Dim remotecmd As String = "*RemoteRunner* -h " + LocalHost

        ' If a remote dir is specified, change to it.
        If RemoteDir IsNot Nothing Then
            remotecmd &= " -d " & RemoteDir
        End If

        ' Get the input/output streams for this socket
        Try
            DataIn = New ASBinaryReader(sock.GetStream())
            DataOut = New ASBinaryWriter(sock.GetStream())
        Catch ioex As IOException
            ErrorString = "Error getting streams from server socket: " + ioex.Message
            Return False
        End Try

        ' The remote runner reads the header, assuming it is followed by a null character.
        ' Send the null character
        remotecmd += vbNullChar
        Try
            DataOut.WriteInt(remotecmd.Length)
            ' The header is framed as its length, then the bitwise complement of that length as a
            ' check, then the text. The length counts the trailing null, so a 30-character command
            ' sends 31 and then -32.
            DataOut.WriteInt(Not remotecmd.Length)
            DataOut.WriteString(remotecmd)
        Catch ioex As IOException
            ErrorString = "Error writing command to server " + ioex.Message
            Return False
        End Try

        ' Read until we get a response that says we're connected
        Dim mystring As String = Nothing
        ' A failed read is retried up to RetryCount times. If every try fails, mystring stays
        ' Nothing.
        For i = 0 To RetryCount - 1
            Try
                ' Every reply from the server starts with one byte that is read and dropped before
                ' the string.
                DataIn.ReadByte()
                mystring = DataIn.ReadString()
            Catch ioex As IOException
                ErrorString = "IOException reading first message " + ioex.Message
                Continue For
            End Try
            Exit For
        Next i

        ' We couldn't get the connection message. The error string is already set
        If mystring Is Nothing Then
            Return False
        End If

        ' We got a message. This is normally of the form: RemoteRunner Ok <remoterunner's idea of Now>
        Dim Prefix As String = "RemoteRunner Ok"
        If mystring.StartsWith("Error:") Then
            ' 7 skips "Error: ", which expects a space after the colon.
            ErrorString = "Remote error: " & mystring.Substring(7)
            Return False
        ElseIf mystring.StartsWith(Prefix) Then
            ' It's an ok message 
            ' Get the time from the message
            Dim remotetime As Long = 0
            Try
                ' Long.Parse accepts the space after the prefix. On a bad number remotetime stays
                ' 0 and ErrorString is set, but the connect still goes on to succeed.
                remotetime = Long.Parse(mystring.Substring(Prefix.Length))
            Catch fex As FormatException
                ErrorString = "Bad initial message from remote runner: " & mystring
            End Try

            ' The remote runner is sending its time (its absolute time in milliseconds)
            TimeDelta = remotetime - ASEnvironment.CurrentMilliSeconds
        Else
            ErrorString = "Unknown initial message from remote runner " + mystring
            Return False
        End If
        ' GetVersion is the first request after the handshake. Its result decides which message
        ' form SendFile and GetFile use.
        ProcServVersion = GetVersion()
        Return True
    End Function

    Public Function StartCommand(ByVal command As String) As Boolean
        ' Start a remote command. The command string is everything related to the remote process name.

        ' Send a message to remote runner to start the command
        Try
            DataOut.WriteUTF8(ProcessServer.MsgType.PS_EXEC & " " & command)
            DataOut.Flush()
        Catch sioex As IOException
            ErrorString = "IOException sending execute command: " + sioex.Message
            Return False
        End Try

        ' Start the command at some arbitrary point in time that's ok
        ExitCode = -100
        Return True
    End Function

    ''' <summary>
    ''' Reads one status message and waits for it. An empty message, or any exception other than
    ''' IOException, counts as still running.
    ''' </summary>
    Public Function CommandState() As ASConst.RunStatus
        ' Return the state of the command. The commands are 
        ' Running, Started, Finished, Failed
        Dim mystring As String
        Try
            DataIn.ReadByte()
            mystring = DataIn.ReadString()
        Catch sioex As IOException
            ErrorString = "IOException checking command state " & sioex.Message
            Return ASConst.RunStatus.CheckFailed
        Catch e1 As Exception
            Return ASConst.RunStatus.Running
        End Try
        If mystring Is Nothing OrElse mystring.Length = 0 Then
            Return ASConst.RunStatus.Running
        ElseIf mystring.StartsWith("STARTFAIL: ") Then
            ' 11 is the length of "STARTFAIL: ".
            ErrorString = mystring.Substring(11)
            Return ASConst.RunStatus.StartFailed
        ElseIf mystring.StartsWith("FINISHED: ") Then
            Try
                ' 10 is the length of "FINISHED: ". If the number does not parse, ExitCode keeps
                ' its previous value.
                ExitCode = Integer.Parse(mystring.Substring(10))
            Catch e1 As FormatException
                ErrorString = "Exit code isn't a number: " & mystring
                Return ASConst.RunStatus.Failed
            End Try
            Return ASConst.RunStatus.Finished
        Else
            ErrorString = "Unknown message from RemoteRunner: " + mystring
            Return ASConst.RunStatus.Failed
        End If
    End Function

    Public Function GetExitCode() As Integer
        ' This should only be called if the command is running or finished.
        ' It returns the exit code for a finished command.
        Return ExitCode
    End Function

    Public Function SendFile(ByVal theFile As String, ByVal theRunDir As String) As Boolean
        ' This sends a file to the remote server
        Dim sender As FileSender

        Try
            ' VB compares Nothing as equal to String.Empty here, so a failed GetVersion at connect
            ' also selects the plain file message. The run-directory form is used only when both
            ' the run dir and the server version are known.
            If theRunDir <> String.Empty AndAlso ProcServVersion <> String.Empty Then
                DataOut.WriteUTF8(ProcessServer.MsgType.PS_RECEIVE_RUN_FILE & " " & theRunDir)
            Else
                DataOut.WriteUTF8(ProcessServer.MsgType.PS_RECEIVE_FILE)
            End If
        Catch sockex As SocketException
            ' SendFile is the only caller of GotSocketException, so only it sets ConnectionLost.
            GotSocketException(sockex)
            Return False
        Catch sioex As IOException
            ErrorString = "IOException sending sendfile command: " + sioex.Message
            Return False
        End Try

        ' The file travels over the same socket as the commands, directly after the request just
        ' written.
        sender = New FileSender(sock, LocalDir, theFile)

        If (Not sender.DoIt()) Then
            ErrorString = "Couldn't send " + theFile + ": " + sender.GetError()
            Return False
        Else
            Return True
        End If
    End Function

    Public Function GetFile(ByVal theFile As String, ByVal theRunDir As String, Optional ByVal theDestPath As String = "") As Boolean
        ' Asks the server to send a file to us.
        Dim reciever As FileReciever

        Try
            If theRunDir <> String.Empty AndAlso ProcServVersion <> String.Empty Then
                DataOut.WriteUTF8(ProcessServer.MsgType.PS_SEND_RUN_FILE & " " & theRunDir & " " & theFile)
            Else
                DataOut.WriteUTF8(ProcessServer.MsgType.PS_SEND_FILE & theFile)
                DataOut.Flush()
            End If
        Catch sioex As IOException
            ErrorString = "IOException sending getfile command: " + sioex.Message
            Return False
        End Try

        ' IIf evaluates both branches and returns Object, hence ToString. An empty theDestPath
        ' means LocalDir.
        reciever = New FileReciever(sock, IIf(theDestPath = String.Empty, LocalDir, theDestPath).ToString())

        If (Not reciever.DoIt()) Then
            ErrorString = "Couldn't recieve " + theFile + ": " + reciever.GetError()
            Return False
        Else
            Return True
        End If

    End Function

    Public Function GetRemoteBaseDirectory() As String
        ' Hand back the server's base directory in which user files should run
        ' If we already know it, just tell the current variable
        If RemoteBaseDir IsNot Nothing Then
            Return RemoteBaseDir
        End If

        ' Otherwise, ask the server
        Try
            DataOut.WriteUTF8(ProcessServer.MsgType.PS_GET_BASE_DIR)
        Catch sioex As IOException
            ErrorString = "IOException sending remote base directory command: " + sioex.Message
            Return Nothing
        End Try

        Dim mystring As String
        Dim retries As Integer
        ' A retry reads again without resending the request.
        For retries = 0 To RetryCount - 1
            Try
                DataIn.ReadByte()
                mystring = DataIn.ReadString()
                RemoteBaseDir = mystring
                Return mystring
            Catch sioex As IOException
                ErrorString = "IOException reading remote base directory " + sioex.Message
                Continue For
            End Try
        Next retries
        Return Nothing
    End Function

    Public Function SetEnvVariable(ByVal var As String, ByVal value As String) As Boolean
        ' Tell the remote server that an env var needs to be set before subsequent commands
        ' are run. We cannot set values that contain spaces since that breaks protocol
        If value.IndexOf(" ") >= 0 Then
            ErrorString = "Can't set env variable to value containing a space"
            Return False
        End If

        Try
            DataOut.WriteUTF8(ProcessServer.MsgType.PS_SET_ENV & " " & var & " " & value)
        Catch sioex As IOException
            ErrorString = "IOException sending setenv command: " & sioex.Message
            Return False
        End Try
        Return True
    End Function

    Public Function PrependEnvVariable(ByVal var As String, ByVal prependValue As String) As Boolean
        '' Tell the remote server that an env var needs to be set before subsequent commands
        '' are run. We cannot set values that contain spaces since that breaks protocol
        If prependValue.IndexOf(" ") >= 0 Then
            ErrorString = "Can't set env variable to value containing a space"
            Return False
        End If

        Try
            DataOut.WriteUTF8(ProcessServer.MsgType.PS_PREPEND_ENV & " " & var & " " & prependValue)
        Catch sioex As IOException
            ErrorString = "IOException sending setenv command: " & sioex.Message
            Return False
        End Try
        Return True
    End Function

    Public Function MakeDirectory(ByVal dir As String) As Boolean
        ' Make a directory on the remote server
        If dir.IndexOf(" ") >= 0 Then
            ErrorString = "Can't make directory containing a space."
            Return False
        End If

        Try
            '' Make Directory command
            DataOut.WriteUTF8(ProcessServer.MsgType.PS_MKDIR & " " & dir)
        Catch sioex As IOException
            ErrorString = "IOException sending mkdir command: " & sioex.Message
            Return False
        End Try

        Return True
    End Function

    Public Function GetVersion() As String
        ' Hand back the version stored at the remote location that tells us what server mode it is in.
        ' That'll tell us whether we need to use the RUN command or the INTERNAL command

        ' If we already have a version, just hand it back
        If Version IsNot Nothing Then
            Return Version
        End If

        ' Otherwise, send the command
        Try
            DataOut.WriteUTF8(ProcessServer.MsgType.PS_GET_VERSION)
        Catch sioex As IOException
            ErrorString = "IOException sending remove version command: " + sioex.Message
            Return Nothing
        End Try

        Dim mystring As String
        Dim retries As Integer
        For retries = 0 To RetryCount - 1
            Try
                DataIn.ReadByte()
                mystring = DataIn.ReadString()
                Version = mystring
                Return mystring
            Catch sioex As IOException
                ErrorString = "IOException reading remote base directory " + sioex.Message
                Continue For
            End Try
        Next retries
        Return Nothing
    End Function

    Public Function KillCommand() As Boolean
        ' Asks the remote program to kill the currently running process.
        ' We have no way of knowing when it actually does.
        Try
            DataOut.WriteUTF8(ProcessServer.MsgType.PS_KILL)
        Catch sioex As IOException
            ErrorString = "IOException sending stop execution command: " + sioex.Message
            Return False
        End Try
        Return True
    End Function

    Public Function GetError() As String
        Return ErrorString
    End Function
    Public Function GetProcservVersion() As String
        Return ProcServVersion
    End Function

    ''' <summary>
    ''' This is a plain method, not IDisposable.Dispose, so a Using block will not call it. Streams
    ''' close before the socket, and only IOException is caught. Afterwards GetError returns
    ''' "Disposed".
    ''' </summary>
    Public Sub Dispose()
        ' Disconnect from the server
        Try
            If Not IsNothing(DataIn) Then
                DataIn.Close()
            End If
            If Not IsNothing(DataOut) Then
                DataOut.Close()
            End If
            If Not IsNothing(sock) Then
                sock.Close()
            End If
        Catch ioex As IOException
            ASConst.Messages.RaiseOnError("IO Error while closing Socket:" & ioex.Message, ASConst.MsgType.eERROR)

        End Try

        DataIn = Nothing
        DataOut = Nothing
        sock = Nothing
        ErrorString = "Disposed"
    End Sub

    ''' <summary>
    ''' TimeDelta is remote minus local at connect time. Example: remote 1,000,500 ms and local
    ''' 1,000,000 ms give 500, so local time plus 500 is remote time.
    ''' </summary>
    Public Function GetTimeDelta() As Long
        'Hand back the difference between the current clock time for this client and that
        ' for the server. Subsequently, add the timedelta to local time to get remote time.
        Return TimeDelta
    End Function

    Public Function IsConnectionLost() As Boolean
        ' Test if the connection has been lost
        Return ConnectionLost
    End Function

    Private Sub GotSocketException(ByVal e As SocketException)
        ' The text check only chooses the message; any SocketException marks the connection as
        ' lost.
        If e.Message.IndexOf("Connection reset") >= 0 Then
            ErrorString = "The connection to the remote host " & RemoteHost & " was lost."
        Else
            ErrorString = "SocketException talking to the remote host " + RemoteHost + ": " + e.Message
        End If
        ConnectionLost = True
    End Sub


End Class
