Option Compare Text

Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports ZalvaNexAP.Applications.SimAppsSharedDefs.Common

''' <summary>
''' The process server. It listens on this machine's loopback address at the configured port and
''' serves each connection on its own thread. A connection opens with a request header:
''' "*RemoteRunner* -h host [-d dir]" starts a command session (files both ways, environment,
''' folders, one command at a time with its exit code, run in the folder that the last run files
''' went to); "CMD_Q time" and "CMD_Q apversion" are
''' answered with "CMD_A value"; anything else is a command line to start in the execution folder
''' (the engine, which then calls its client back), answered with one byte, 0 when it started.
''' </summary>
Public Class ASAPServer
    ''' <summary>
    ''' Shared by every connection thread and by the threads that wait for started commands; when it
    ''' is Nothing, Log writes nothing.
    ''' </summary>
    Private m_Log As LogWriter
    Private m_Listener As TcpListener = Nothing
    ''' <summary>
    ''' Set before the accept thread starts, because AcceptConnections loops only while this is
    ''' True; StopServer clears it.
    ''' </summary>
    Private m_Running As Boolean = False

    Public Sub New(ByVal theLog As LogWriter)
        m_Log = theLog
    End Sub

    Public ReadOnly Property ServerStatus() As Boolean
        Get
            Return m_Running
        End Get
    End Property

    Public Sub StartServer()
        ' Bound to the loopback address, so only connections made on this machine reach the
        ' listener.
        m_Listener = New TcpListener(IPAddress.Loopback, ProcServConfig.Port)
        ' A port still held by an earlier server is tried again, Retry Count times in all.
        For theTry As Integer = 1 To ProcServConfig.RetryCount
            Try
                m_Listener.Start()
                Exit For
            Catch ex As SocketException When theTry < ProcServConfig.RetryCount
                Log(0, "Port " & ProcServConfig.Port.ToString() & " is busy, trying again: " & ex.Message)
                Thread.Sleep(1000)
            End Try
        Next
        m_Running = True
        Log(0, "Serving on " & m_Listener.LocalEndpoint.ToString() & ", execution folder " & ProcServConfig.ExecutionPath)
        Dim theThread As New Thread(AddressOf AcceptConnections)
        ' Background threads do not keep the process alive once the window has closed.
        theThread.IsBackground = True
        theThread.Start()
    End Sub

    Public Sub StopServer()
        ' Cleared before Stop, so the exception that Stop raises in the blocked AcceptTcpClient is
        ' not logged as an accept failure.
        m_Running = False
        Try
            If m_Listener IsNot Nothing Then m_Listener.Stop()
        Catch ex As Exception
        End Try
        Log(0, "Server stopped")
    End Sub

    Private Sub AcceptConnections()
        While m_Running
            Try
                ' Blocks until a client connects; each connection is then served on its own
                ' background thread, so a long session never delays other clients.
                Dim theClient As TcpClient = m_Listener.AcceptTcpClient()
                Dim theThread As New Thread(AddressOf Serve)
                theThread.IsBackground = True
                theThread.Start(theClient)
            Catch ex As Exception
                ' Also reached when StopServer stops the listener; logging only while running
                ' keeps shutdown quiet.
                If m_Running Then Log(0, "Accept failed: " & ex.Message)
            End Try
        End While
    End Sub

    ''' <summary>
    ''' True when the configuration lets the machine at this address connect.
    ''' </summary>
    Public Shared Function IsAllowed(ByVal theAddress As IPAddress) As Boolean
        ' Without ConnectFromAll and with an empty list, every peer is refused.
        If ProcServConfig.ConnectFromAll Then Return True
        For Each theName As String In ProcServConfig.SelectedMachines
            Try
                ' Every connection resolves each selected name again through DNS. A name that
                ' fails to resolve is skipped, not fatal, and the first matching address allows
                ' the peer.
                For Each theMachineAddress As IPAddress In Dns.GetHostAddresses(theName)
                    If theMachineAddress.Equals(theAddress) Then Return True
                Next
            Catch ex As Exception
            End Try
        Next
        Return False
    End Function

    Private Sub Serve(ByVal theState As Object)
        Dim theClient As TcpClient = CType(theState, TcpClient)
        ' The peer address is captured before any reading, so every log line and the final catch
        ' can name the peer.
        Dim thePeer As IPAddress = CType(theClient.Client.RemoteEndPoint, IPEndPoint).Address
        Try
            Dim theIO As New ProcServBinaryIO(theClient.GetStream())
            ' The header is read before the allow check, so a refused client still gets a reply in
            ' the format it expects.
            Dim theHeader As String = theIO.ReadHeader()
            If Not IsAllowed(thePeer) Then
                Log(0, "Refused " & thePeer.ToString() & ": " & theHeader)
                ' A refused RemoteRunner client gets an error string, a CMD_Q client gets a CMD_E
                ' header, and a run request gets the failure byte 1.
                If theHeader.StartsWith("*RemoteRunner*") Then
                    theIO.WriteUTF8("Error: The machine " & thePeer.ToString() & " may not connect to this server")
                ElseIf theHeader.StartsWith("CMD_Q") Then
                    theIO.WriteHeader("CMD_E refused")
                Else
                    theIO.WriteByte(1)
                End If
                theIO.Flush()
            ElseIf theHeader.StartsWith("*RemoteRunner*") Then
                Log(0, "Connection from " & thePeer.ToString() & ": " & theHeader)
                RemoteRunner(theIO, theHeader)
            ElseIf theHeader = "CMD_Q time" Then
                theIO.WriteHeader("CMD_A " & CurrentMilliSeconds().ToString())
                theIO.Flush()
            ElseIf theHeader = "CMD_Q apversion" Then
                ' The engine that a run request starts: in the execution folder, else beside this server.
                Dim theEngine As String = Path.Combine(ProcServConfig.ExecutionPath, "asap.exe")
                If Not File.Exists(theEngine) Then theEngine = Path.Combine(Application.StartupPath, "asap.exe")
                theIO.WriteHeader("CMD_A " & APVersion.GetZalvaNexAPVersion(theEngine))
                theIO.Flush()
            Else
                Log(0, "Run request from " & thePeer.ToString() & ": " & theHeader)
                ' A run request gets no session environment and is not waited on. The single byte
                ' only reports whether the process started: 0 when it started, 1 when StartCommand
                ' returned Nothing.
                Dim theProcess As Process = StartCommand(theHeader, ProcServConfig.ExecutionPath, New Dictionary(Of String, String))
                theIO.WriteByte(CByte(If(theProcess Is Nothing, 1, 0)))
                theIO.Flush()
            End If
        Catch ex As EndOfStreamException
            ' An end of stream includes a RemoteRunner client that disconnected without sending
            ' quit, because ReadUTF8 sits outside the session's Try.
            Log(0, "Connection from " & thePeer.ToString() & " closed")
        Catch ex As Exception
            Log(0, "Connection from " & thePeer.ToString() & " ended: " & ex.Message)
        Finally
            ' A waiter thread that tries to write FINISHED after this point finds the stream
            ' closed, and its own catch swallows the error.
            theClient.Close()
        End Try
    End Sub

    ''' <summary>
    ''' One RemoteRunner session: requests are UTF-8 strings "word arguments"; replies are
    ''' strings. A started command reports "FINISHED: code" when it ends, or "STARTFAIL: why".
    ''' </summary>
    Private Sub RemoteRunner(ByVal theIO As ProcServBinaryIO, ByVal theHeader As String)
        Dim theBaseDir As String = ProcServConfig.ExecutionPath
        Dim theDirIndex As Integer = theHeader.IndexOf(" -d ")
        ' Everything after " -d " becomes the folder under the execution path; for example,
        ' "*RemoteRunner* -h pc1 -d job7" gives ExecutionPath\job7.
        If theDirIndex >= 0 Then theBaseDir = Path.Combine(theBaseDir, theHeader.Substring(theDirIndex + 4).Trim())
        ' The working folder starts as the base folder and moves only when recvrunfile names a run
        ' folder.
        Dim theWorkDir As String = theBaseDir
        ' Overrides that last only for this session; getenv and prependenv consult them before the
        ' server's own environment.
        Dim theEnvironment As New Dictionary(Of String, String)
        Dim theProcess As Process = Nothing
        ' The greeting carries the server clock in epoch milliseconds.
        theIO.WriteUTF8("RemoteRunner Ok " & CurrentMilliSeconds().ToString())
        theIO.Flush()
        Do
            Dim theRequest As String = theIO.ReadUTF8()
            Dim theWord As String = theRequest
            Dim theArgs As String = String.Empty
            ' "setenv PATH C:\bin" splits into the word "setenv" and the arguments "PATH C:\bin";
            ' a request with no space, or one that starts with a space, is all word.
            If theRequest.IndexOf(" "c) > 0 Then
                theWord = theRequest.Substring(0, theRequest.IndexOf(" "c))
                theArgs = theRequest.Substring(theWord.Length + 1)
            End If
            Log(1, theRequest)
            Try
                ' Option Compare Text makes these cases case-insensitive.
                Select Case theWord
                    Case "getversion"
                        theIO.WriteUTF8(Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString())
                    Case "getbasedir"
                        theIO.WriteUTF8(theBaseDir)
                    Case "getenv"
                        Dim theValue As String = Nothing
                        If Not theEnvironment.TryGetValue(theArgs, theValue) Then theValue = Environment.GetEnvironmentVariable(theArgs)
                        theIO.WriteUTF8(If(theValue, String.Empty))
                    Case "setenv", "prependenv"
                        Dim theName As String = theArgs.Split(" "c)(0)
                        ' With an old PATH of C:\bin, "prependenv PATH C:\tools" stores
                        ' "C:\tools;C:\bin" on Windows. With no old value, only the new part is
                        ' kept.
                        Dim theValue As String = theArgs.Substring(theName.Length).Trim()
                        If theWord = "prependenv" Then
                            Dim theOld As String = Nothing
                            If Not theEnvironment.TryGetValue(theName, theOld) Then theOld = Environment.GetEnvironmentVariable(theName)
                            If Not String.IsNullOrEmpty(theOld) Then theValue &= Path.PathSeparator & theOld
                        End If
                        theEnvironment(theName) = theValue
                    Case "mkdir"
                        Directory.CreateDirectory(Path.Combine(theBaseDir, theArgs))
                    Case "recvfile"
                        Call New FileReceive(theIO, theBaseDir, m_Log).doIt()
                    Case "recvrunfile"
                        ' CreateDirectory also accepts an existing folder. Every later execute
                        ' runs in this folder.
                        theWorkDir = Directory.CreateDirectory(Path.Combine(theBaseDir, theArgs)).FullName
                        Call New FileReceive(theIO, theWorkDir, m_Log).doIt()
                    Case "sendrunfile"
                        Dim theRunDir As String = theArgs.Split(" "c)(0)
                        ' "sendrunfile run1 out.txt" sends out.txt from the run1 folder under the
                        ' base folder.
                        Call New FileSender(theIO, Path.Combine(theBaseDir, theRunDir), theArgs.Substring(theRunDir.Length).Trim(), m_Log).doIt()
                    Case "execute"
                        theProcess = StartCommand(theArgs, theWorkDir, theEnvironment)
                        If theProcess Is Nothing Then
                            theIO.WriteUTF8("STARTFAIL: The command " & theArgs & " could not be started")
                        Else
                            ' The local copy lets the waiter keep this process while a later
                            ' execute reassigns theProcess.
                            Dim theStarted As Process = theProcess
                            Dim theWaiter As New Thread(Sub()
                                                            theStarted.WaitForExit()
                                                            ' The lock is shared with the flush after each
                                                            ' request, so the waiter's FINISHED reply is written
                                                            ' and flushed under it.
                                                            SyncLock theIO
                                                                Try
                                                                    theIO.WriteUTF8("FINISHED: " & theStarted.ExitCode.ToString())
                                                                    theIO.Flush()
                                                                Catch ex As Exception
                                                                End Try
                                                            End SyncLock
                                                        End Sub)
                            theWaiter.IsBackground = True
                            theWaiter.Start()
                        End If
                    Case "kill"
                        ' Only the most recently executed command can be killed.
                        If theProcess IsNot Nothing AndAlso Not theProcess.HasExited Then theProcess.Kill()
                    Case "quit"
                        ' The only normal end of a session; Serve then closes the connection.
                        Exit Do
                    Case Else
                        ' Matched by prefix, so the name may follow "sendfile" with or without
                        ' spaces; Substring(8) drops those eight letters.
                        If theRequest.StartsWith("sendfile") Then
                            Call New FileSender(theIO, theBaseDir, theRequest.Substring(8).Trim(), m_Log).doIt()
                        Else
                            Log(0, "Unknown request " & theRequest)
                        End If
                End Select
                ' Each request's replies reach the client before the next request is read.
                SyncLock theIO
                    theIO.Flush()
                End SyncLock
            Catch ex As Exception
                Log(0, theRequest & " failed: " & ex.Message)
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' Starts a command line in theWorkDir. "AST_EX password" in front hands the one-time
    ''' password to the engine in AsIAx711. The program is looked for as given (from theWorkDir),
    ''' then by its name in theWorkDir and beside this server; its output goes to the log.
    ''' Nothing when it can't start.
    ''' </summary>
    Public Function StartCommand(ByVal theCommand As String, ByVal theWorkDir As String, ByVal theEnvironment As Dictionary(Of String, String)) As Process
        Dim theArgs As String = theCommand.Trim()
        ' SplitFirst shortens theArgs as it goes: 'AST_EX abc "C:\My Tools\run" -x' sets AsIAx711
        ' to abc, the program to C:\My Tools\run and the arguments to -x.
        Dim theProgram As String = SplitFirst(theArgs)
        Dim theInfo As New ProcessStartInfo()
        If theProgram = "AST_EX" Then
            theInfo.EnvironmentVariables("AsIAx711") = SplitFirst(theArgs)
            theProgram = SplitFirst(theArgs)
        End If
        ' When theProgram is rooted, Path.Combine returns it unchanged, so the first candidate is
        ' the given path. If no candidate exists, the name is passed on as given.
        For Each theCandidate As String In New String() {Path.Combine(theWorkDir, theProgram), Path.Combine(theWorkDir, Path.GetFileName(theProgram)), Path.Combine(Application.StartupPath, Path.GetFileName(theProgram))}
            ' Each candidate is tried as named, then with ".exe" appended.
            If File.Exists(theCandidate) OrElse File.Exists(theCandidate & ".exe") Then
                theProgram = If(File.Exists(theCandidate), theCandidate, theCandidate & ".exe")
                Exit For
            End If
        Next
        theInfo.FileName = theProgram
        theInfo.Arguments = theArgs
        theInfo.WorkingDirectory = theWorkDir
        ' With UseShellExecute False, the output can be redirected and the EnvironmentVariables
        ' entries take effect.
        theInfo.UseShellExecute = False
        theInfo.CreateNoWindow = True
        theInfo.RedirectStandardOutput = True
        theInfo.RedirectStandardError = True
        ' Applied after AsIAx711, so a session variable with that name replaces the password.
        For Each theVariable As KeyValuePair(Of String, String) In theEnvironment
            theInfo.EnvironmentVariables(theVariable.Key) = theVariable.Value
        Next
        Try
            Dim theProcess As New Process()
            theProcess.StartInfo = theInfo
            AddHandler theProcess.OutputDataReceived, AddressOf LogOutput
            AddHandler theProcess.ErrorDataReceived, AddressOf LogOutput
            theProcess.Start()
            ' Asynchronous reading keeps the output pipes drained, so the child does not block on
            ' full pipes. It can only begin after Start.
            theProcess.BeginOutputReadLine()
            theProcess.BeginErrorReadLine()
            Log(0, "Started " & theProgram & " " & theArgs)
            ' The process is not waited on here; the caller decides whether to watch it.
            Return theProcess
        Catch ex As Exception
            Log(0, "Could not start " & theProgram & ": " & ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Removes the first word (or quoted string) from theLine and returns it.
    ''' </summary>
    Private Shared Function SplitFirst(ByRef theLine As String) As String
        Dim theWord As String
        ' A leading quote with a closing quote: '"a b" c' yields "a b", and Substring(5).Trim()
        ' leaves "c". Without a closing quote, the quote stays part of the first word.
        If theLine.StartsWith("""") AndAlso theLine.IndexOf(""""c, 1) > 0 Then
            theWord = theLine.Substring(1, theLine.IndexOf(""""c, 1) - 1)
            theLine = theLine.Substring(theWord.Length + 2).Trim()
        ElseIf theLine.IndexOf(" "c) > 0 Then
            theWord = theLine.Substring(0, theLine.IndexOf(" "c))
            ' "tool -x" yields "tool" and leaves "-x"; with no space, the whole line is the word
            ' and the line becomes empty.
            theLine = theLine.Substring(theWord.Length).Trim()
        Else
            theWord = theLine
            theLine = String.Empty
        End If
        Return theWord
    End Function

    Private Sub LogOutput(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        ' A Nothing value marks the end of the stream and is not logged.
        If e.Data IsNot Nothing Then Log(2, e.Data)
    End Sub

    Private Shared Function CurrentMilliSeconds() As Long
        ' Milliseconds since the Unix epoch in UTC; one second past the epoch gives 1000.
        Return CLng((DateTime.UtcNow - New DateTime(1970, 1, 1)).TotalMilliseconds)
    End Function

    ''' <summary>
    ''' Levels in use: 0 for server events, 1 for session requests, 2 for output of started
    ''' commands.
    ''' </summary>
    Private Sub Log(ByVal theLevel As Integer, ByVal theMessage As String)
        If m_Log IsNot Nothing Then m_Log.Logit("ProcServ", theLevel, theMessage)
    End Sub
End Class
