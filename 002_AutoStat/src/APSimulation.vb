Imports System.Net.Sockets
Imports System.Net.Dns
Imports System.Net
Imports System.IO
Imports System.Threading
Imports System.Math
Imports AutoStat.ASConst
Imports AutoStat.ASModel

Public Class APSimulation

#Region "Private passed variables (references)"
    Private m_DBGName As String = String.Empty
    Private m_OutputDir As String = String.Empty
    Private m_OTP As String = String.Empty
    Private m_RunServer As RunServer = Nothing
    Private m_RunArgs As String = String.Empty

#End Region

#Region "Private local variables"
    Private Shared m_Index As Integer = 1000

    Private ReadWriteMutex As New Object()
    Private m_OpenFileList As New OpenFileList()
    Private OutputFile As StreamWriter = Nothing
    Private MessageFile As StreamWriter = Nothing
    Private WarningFile As StreamWriter = Nothing

    Private m_ServDataIn As ASBinaryReader ' Attached to socket stream to server
    Private m_ServDataOut As ASBinaryWriter ' Attached to socket stream to server
    Private m_RunStatus As RemoteRunStatus = Nothing

    ' Model Thread Variables
    Private m_ModelThread As New Thread(AddressOf StartModel)

    ' Server Thread Variables
    Private m_ServerThread As New Thread(AddressOf StartServer)

    ' Process connection variables
    Private m_ProcIPAddress As IPAddress = Nothing
    Private m_ProcServSocket As Socket = Nothing
    Private m_ProcServDataIn As ASBinaryReader = Nothing ' Attached to socket stream to ProcessServer
    Private m_ProcServDataOut As ASBinaryWriter = Nothing ' Attached to socket stream to ProcessServer

    ' Model server connection variables
    Private m_Server As TcpListener = Nothing
    Private m_ServerSocket As Socket = Nothing

    ' Boolean Mutex
    Private AbortMutex As New Object()
    Private m_AbortingSimulation As Boolean = False
    Private ModelStartedMutex As New Object()
    Private m_ModelStarted As Boolean = False
    Private ServerStartedMutex As New Object()
    Private m_ServerStarted As Boolean = False
#End Region

#Region "Public functions"
    Public Sub New(ByVal theRunServer As RunServer)
        ' Store a reference to the run server stuff.
        m_RunServer = theRunServer

        m_DBGName = "APSim:" & m_Index.ToString("0000")
        m_Index += 1

        If m_Index > 9999 Then
            m_Index = 1000
        End If
    End Sub

    Public Function Simulate() As RemoteRunStatus
        ' Count the number of calls.
        Static nNumCalls As Integer = 0

        nNumCalls += 1

        Try
            Dim bModelStarted As Boolean
            Dim bServerStarted As Boolean
            Dim nTimer As Integer

            m_ModelStarted = False

            ' Allow only one thread at a time to create a new server thread.
            SyncLock (m_RunServer.ServerMutex)
                ' Connect to the process server.
                ConnectToProcessServer()

                ' Start the model and server threads to start the Simulation.
                m_ModelThread.Start()
                m_ServerThread.Start()

                ' Wait until model starts.
                bModelStarted = False
                While Not bModelStarted
                    ' Are we done yet?
                    SyncLock ModelStartedMutex
                        bModelStarted = m_ModelStarted
                    End SyncLock

                    ' If not, give the model thread some time to try to start.
                    If Not bModelStarted Then
                        Thread.Sleep(100)

                        ' Don't wait long if we're trying to abort this run.
                        SyncLock (AbortMutex)
                            If m_AbortingSimulation = True Then
                                Return m_RunStatus
                            End If
                        End SyncLock
                    End If
                End While

                ' Wait until the server starts.
                bServerStarted = False
                nTimer = 0
                While Not bServerStarted
                    ' Are we done yet?
                    SyncLock ServerStartedMutex
                        bServerStarted = m_ServerStarted
                    End SyncLock

                    ' If not, give the server thread some time to try to start.
                    If Not bServerStarted Then
                        nTimer += 1
                        If nTimer > 10 Then
                            m_RunStatus = New RemoteRunStatus(ASEnum.RunPhase.APSIM_CONNECT, _
                                                              ASEnum.RunStatus.NO_ERROR, _
                                                              "Connection to Process Server Failed.")
                            Throw New NotSupportedException(m_RunStatus.Message)
                        End If
                        Thread.Sleep(100)
                    End If
                End While
            End SyncLock

            ' Deal with I/O until we're done.
            Call Me.ProcessSimulationIO()

            ' Close the socket streams between the processserver and the client.
            Call Me.CloseCommunication()

            ' Close any open file handles.
            Call Me.CloseAllFiles()

            ' The server says the run is done (it said it is complete).
            m_RunStatus = New RemoteRunStatus(ASEnum.RunPhase.APSIM_CONNECT, _
                                              ASEnum.RunStatus.SUCCESSFUL_COMPLETION, _
                                              "Successful Completion.")
        Catch exp As NotSupportedException
            Call Me.AbortSimulation()
        Catch exp As Exception
            m_RunStatus = New RemoteRunStatus(ASEnum.RunPhase.APSIM_CONNECT, _
                                              ASEnum.RunStatus.NO_ERROR, _
                                              "Simulation aborted.")
            Call Me.AbortSimulation()
        End Try

        Return m_RunStatus
    End Function

    Private Sub ConnectToProcessServer()
        If LocalRun = True Then Return

        Try
            ' Get the IP address of the machine we are wanting to connect to.
            m_ProcIPAddress = Dns.GetHostEntry(m_RunServer.Name).AddressList(0)

            ' Get a connection to the process server.
            Dim theServEndPoint As New IPEndPoint(m_ProcIPAddress, m_RunServer.Port)
            m_ProcServSocket = New Socket(theServEndPoint.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
            m_ProcServSocket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReceiveTimeout, 15000)
            m_ProcServSocket.Connect(theServEndPoint)

            m_ProcServDataIn = New ASBinaryReader(New NetworkStream(m_ProcServSocket))
            m_ProcServDataOut = New ASBinaryWriter(New NetworkStream(m_ProcServSocket))
        Catch ex As Exception
            m_RunStatus = New RemoteRunStatus(ASEnum.RunPhase.APSIM_CONNECT, _
                                              ASEnum.RunStatus.CANNOT_CONNECT_PROCESSSERVER, _
                                              "Failed to connect to Process Server: " & ex.Message)
            Throw New NotSupportedException(m_RunStatus.Message)
        End Try
    End Sub

    Private Sub StartModel()
        ' Count the number of calls.
        Static nNumCalls As Integer = 0

        nNumCalls += 1

        Try
            Dim bServerCreated As Boolean = False

            ' Wait until the server is created (i.e. m_Server is not null).
            While bServerCreated = False
                bServerCreated = Not (IsNothing(m_Server))
                If bServerCreated = False Then
                    System.Threading.Thread.Sleep(500)
                End If
            End While

            ' Start the model.
            Dim theLocalEndPoint As IPEndPoint = CType(m_Server.LocalEndpoint, IPEndPoint)
            Dim strProcessorServerArgs As String = "-s" & theLocalEndPoint.Address.ToString() & ":" & theLocalEndPoint.Port.ToString()
            Dim strProgFullName As String = String.Empty
            Dim strProgArgs As String = String.Empty

            ' If we are running locally, set the model running in a new process (though from Windows it will be running with the same priority).
            ' If we are running remotely, then we need to write to the ProcessServer first. It will relay the message to the ZalvaNex server.
            If LocalRun Then
                strProgFullName = Path.Combine(Path.Combine(ASEnvironment.ASIEnvVar, "bin"), "asap.exe")
                strProgArgs = String.Format("{0} {1} ""{2}""", strProcessorServerArgs, m_RunArgs, ASModel.Model.PathInfo.PathWithoutASD)
            Else
                ' If necessary, prepend the OTP to the module
                If m_OTP = String.Empty Then
                    strProgFullName = "./asap "
                Else
                    strProgFullName = "AST_EX " & m_OTP & " ./asap "
                End If

                strProgFullName = String.Format("{0} {1} {2} ""{3}""", strProgFullName, strProcessorServerArgs, m_RunArgs, ASModel.Model.PathInfo.PathWithoutASD)
            End If

            ' Yield to give the model server a chance to get ready.
            System.Threading.Thread.Sleep(0)
            If LocalRun Then

                ' Create a new start info object to launch the module in a new process.
                Dim theStartInfo As ProcessStartInfo = New ProcessStartInfo(strProgFullName, strProgArgs)

                ' Set initial stuff.
                theStartInfo.CreateNoWindow = True
                theStartInfo.UseShellExecute = False

                ' Add the OTP (important for APSim 5.1h and up for some reason).
                If m_OTP <> String.Empty Then
                    theStartInfo.EnvironmentVariables.Add("AsIAx711", m_OTP)
                End If

                Process.Start(theStartInfo)

            Else

                ' Tell the processserver to start up the model.
                strProgFullName = strProgFullName & ChrW(0)
                Dim nStrLen As Integer = strProgFullName.Length
                Dim nInvStrLen As Integer = Not (nStrLen)

                m_ProcServDataOut.WriteInt(nStrLen)
                m_ProcServDataOut.WriteInt(nInvStrLen)
                m_ProcServDataOut.WriteString(strProgFullName)
                m_ProcServDataOut.Flush()

                ' Yield to the server.
                System.Threading.Thread.Sleep(0)

                ' Check to see if the process server started the model OK.
                Dim nRemoteRunStatus As Integer = m_ProcServDataIn.Read()

                ' Yield to the server.
                System.Threading.Thread.Sleep(0)
                Call Me.DisconnectFromProcServer()

                If nRemoteRunStatus <> 0 Then
                    Throw New NotSupportedException("The ZalvaNex AP Process Server failed to create a connection to the client.")
                End If

            End If
        Catch ex As Exception
            m_RunStatus = New RemoteRunStatus(ASEnum.RunPhase.APSIM_CONNECT, _
                                              ASEnum.RunStatus.FAILED_CONNECTION, _
                                              "Simulation failed in StartModel. " & ex.Message)
            Call Me.AbortSimulation()
            Exit Sub
        End Try

        ' Set the fact that the model has started.
        SyncLock ModelStartedMutex
            m_ModelStarted = True
        End SyncLock
    End Sub

    ' Purpose is to set up listener and wait for a connection.
    Private Sub StartServer()
        ' Count the number of calls.
        Static nNumCalls As Integer = 0

        nNumCalls += 1

        Try
            ' Start listening for a connection from the model.
            Dim theServer As TcpListener = Nothing
            Dim localAddr As IPAddress = Nothing

            ' If we are running locally, or through a process server on the loopback, bind only to
            ' the loopback addr. If we are running remotely, bind to the first internetwork addr we find.
            If LocalRun OrElse IPAddress.IsLoopback(m_ProcIPAddress) Then
                localAddr = IPAddress.Parse("127.0.0.1")
            Else
                For Each theAddr As IPAddress In Dns.GetHostEntry(Dns.GetHostName()).AddressList
                    If theAddr.AddressFamily.ToString() = "InterNetwork" Then
                        localAddr = theAddr
                        Exit For
                    End If
                Next
                If IsNothing(localAddr) Then
                    localAddr = Dns.GetHostEntry(Dns.GetHostName()).AddressList(0)
                End If
            End If

            theServer = New TcpListener(localAddr, 0)
            theServer.Start()

            ' Store a reference to the server in the object.
            m_Server = theServer

            ' Get a socket for the connection.
            m_ServerSocket = theServer.AcceptSocket()

            ' Server started listening. Stop listening (we shouldn't get two connects).
            theServer.Stop()

            ' Success so far.
            SyncLock ServerStartedMutex
                m_ServerStarted = True
            End SyncLock
            System.Threading.Thread.Sleep(0)

        Catch ex As Exception
            m_RunStatus = New RemoteRunStatus(ASEnum.RunPhase.APSIM_CONNECT, _
                                              ASEnum.RunStatus.FAILED_CONNECTION, _
                                              "Start Server Failed: " & ex.Message)
            Call Me.AbortSimulation()
            Exit Sub
        End Try
    End Sub

    ' Hopefully processes files, outputs, warnings, etc.
    Private Sub ProcessSimulationIO()
        Dim strMsg As String = String.Empty
        Dim theBuf() As Byte
        Dim nNumRead As Integer
        Dim nFileIdX As Integer = 0
        Dim strOutput As String = String.Empty
        Dim nCmd As Integer
        Dim bDone As Boolean
        Dim strDirectoryName As String
        Dim nBytes As Integer

        ' 'MessageFile', 'OutputFile' and 'WarningFile'
        '---------------------------------------
        ' Create the directory for the simulation.
        Try
            ' Be sure our main output directory exists.
            If Not Directory.Exists(m_OutputDir) Then
                Call Directory.CreateDirectory(m_OutputDir)
            End If

            ' Open the standard output, message and warning text files.
            Dim strMessageFile As String
            Dim strOutputFile As String
            Dim strWarningFile As String

            strMessageFile = Path.Combine(m_OutputDir, ASModel.Model.PathInfo.MessageFileName)
            strOutputFile = Path.Combine(m_OutputDir, ASModel.Model.PathInfo.OutputFileName)
            strWarningFile = Path.Combine(m_OutputDir, ASModel.Model.PathInfo.WarningFileName)
            MessageFile = New StreamWriter(strMessageFile, False)
            OutputFile = New StreamWriter(strOutputFile, False)
            WarningFile = New StreamWriter(strWarningFile, False)
        Catch ex As Exception
            m_RunStatus = New RemoteRunStatus(ASEnum.RunPhase.APSIM_CONNECT, _
                                              ASEnum.RunStatus.FAILED_CONNECTION, _
                                              "Unable to create standard text files.")
            Throw New NotSupportedException(m_RunStatus.Message)
        End Try

        ' Now try to do the server data stuff.
        Try
            SyncLock (ReadWriteMutex)
                Dim theNetStream As NetworkStream = New NetworkStream(m_ServerSocket, FileAccess.ReadWrite, True)

                m_ServDataIn = New ASBinaryReader(theNetStream)
                m_ServDataOut = New ASBinaryWriter(theNetStream)
            End SyncLock
        Catch ex As Exception
            m_RunStatus = New RemoteRunStatus(ASEnum.RunPhase.APSIM_CONNECT, _
                                              ASEnum.RunStatus.FAILED_CONNECTION, _
                                              "Failure creating data streams.")
            Throw New NotSupportedException(m_RunStatus.Message)
        End Try

        ' Now process the serv data stream until we're done.
        Try
            bDone = False
            While bDone = False

                ' Make sure we are not aborting the server.
                SyncLock (AbortMutex)
                    If m_AbortingSimulation = True Then
                        Exit Sub
                    End If
                End SyncLock

                Thread.Sleep(0)
                nCmd = m_ServDataIn.ReadInt()

                Select Case nCmd
                    Case 0
                        Dim nAuthReply As Integer, nMachineIDBufLen As Integer, nAPVerBufLen As Integer
                        Dim strMachineID As String, strAPVer As String

                        nAuthReply = m_ServDataIn.ReadInt()
                        If nAuthReply = 0 Then
                            m_RunStatus = New RemoteRunStatus(ASEnum.RunPhase.APSIM_CONNECT, _
                                                              ASEnum.RunStatus.AUTHORIZATION_FAILED, _
                                                              "Authorization failed.")
                        ElseIf nAuthReply = ASEnum.RunStatus.AUTHORIZATION_FAILED_BAD_PASSWORDS OrElse _
                               nAuthReply = ASEnum.RunStatus.AUTHORIZATION_FAILED_BAD_PASSFILE Then

                            ' Read in the machine id and version numbers.
                            nMachineIDBufLen = m_ServDataIn.ReadInt()
                            ReDim theBuf(nMachineIDBufLen - 1)
                            strMachineID = m_ServDataIn.ReadUTF8(theBuf, nMachineIDBufLen)
                            nAPVerBufLen = m_ServDataIn.ReadInt()
                            ReDim theBuf(nAPVerBufLen - 1)
                            strAPVer = m_ServDataIn.ReadUTF8(theBuf, nAPVerBufLen)

                            ' Set the error message;
                            strMsg = IIf(nAuthReply = ASEnum.RunStatus.AUTHORIZATION_FAILED_BAD_PASSWORDS, _
                                         "Authorization has failed. Bad PassWords.\nMachine ID = " & strMachineID & "\nVersion = " & strAPVer, _
                                         "Authorization has failed. No passfile.\nMachine ID = " & strMachineID & "\nVersion = " & strAPVer)
                            m_RunStatus = New RemoteRunStatus(ASEnum.RunPhase.APSIM_CONNECT, nAuthReply, strMsg)

                        ElseIf nAuthReply = ASEnum.RunStatus.UI_AUTHORIZATION_FAILED_NOT_LICENSED_FOR_PRODUCT Then
                            ' Set the error message;
                            strMsg = "Authorization has failed.  Server is not licensed for this product."
                            m_RunStatus = New RemoteRunStatus(ASEnum.RunPhase.APSIM_CONNECT, nAuthReply, strMsg)

                        ElseIf nAuthReply = ASEnum.RunStatus.UI_AUTHORIZATION_FAILED_HOSTNAME_NOT_FOUND Then
                            ' Set the error message;
                            strMsg = "Authorization has failed.  The license server machine could not be found on the network."
                            m_RunStatus = New RemoteRunStatus(ASEnum.RunPhase.APSIM_CONNECT, nAuthReply, strMsg)

                        ElseIf nAuthReply = ASEnum.RunStatus.UI_AUTHORIZATION_FAILED_NO_CONNECTION Then
                            ' Set the error message;
                            strMsg = "Authorization has failed.  The license server machine was found on the network, but no connection was possible."
                            m_RunStatus = New RemoteRunStatus(ASEnum.RunPhase.APSIM_CONNECT, nAuthReply, strMsg)

                        ElseIf nAuthReply = ASEnum.RunStatus.UI_AUTHORIZATION_FAILED_ARE_TAKEN_UP OrElse _
                               nAuthReply = ASEnum.RunStatus.UI_AUTHORIZATION_FAILED_ALL_TAKEN_UP Then
                            ' Set the error message;
                            strMsg = "Authorization has failed.  All licenses are in use."
                            m_RunStatus = New RemoteRunStatus(ASEnum.RunPhase.APSIM_CONNECT, nAuthReply, strMsg)

                        ElseIf nAuthReply = ASEnum.RunStatus.UI_AUTHORIZATION_FAILED_NO_KEY Then
                            ' Set the error message;
                            strMsg = "Authorization has failed.  No key was found."
                            m_RunStatus = New RemoteRunStatus(ASEnum.RunPhase.APSIM_CONNECT, nAuthReply, strMsg)

                        ElseIf nAuthReply = ASEnum.RunStatus.UI_AUTHORIZATION_FAILED_NO_FREE_SINGLEUSER Then
                            ' Set the error message;
                            strMsg = "Authorization has failed.  All ZalvaNexAP Hardware Key Licenses (1) are currently in use."
                            m_RunStatus = New RemoteRunStatus(ASEnum.RunPhase.APSIM_CONNECT, nAuthReply, strMsg)
                        Else
                            Dim strUnknownError As String = "The simulation or server has failed."
                            bDone = True
                            m_RunStatus = New RemoteRunStatus(ASEnum.RunPhase.APSIM_CONNECT, nAuthReply, strUnknownError)
                        End If
                        Throw New NotSupportedException(m_RunStatus.Message)
                    Case 1
                        ' Read out the killTracking flag.
                        Dim nVers As Integer
                        nVers = m_ServDataIn.ReadInt()

                        ' Read out the connection type.
                        Dim nConnType As Integer
                        nConnType = m_ServDataIn.ReadInt()

                        If nConnType = 1 Then ' Write
                            ' Read the number of bytes expected to be written.
                            nBytes = m_ServDataIn.ReadInt()

                            ' Read byte sent as the file handle (1 byte).
                            ReDim theBuf(nBytes - 2)
                            nFileIdX = m_ServDataIn.ReadByte()

                            ' Read the string.
                            strOutput = m_ServDataIn.ReadUTF8(theBuf, nBytes - 1)

                            ' Send the output to the output file.
                            If nFileIdX = 1 Then
                                OutputFile.Write(strOutput)
                            ElseIf nFileIdX = 2 Then
                                MessageFile.Write(strOutput)
                            ElseIf nFileIdX = 3 Then
                                WarningFile.Write(strOutput)
                            End If
                        ElseIf nConnType = 2 OrElse _
                               nConnType = 3 Then
                            ' Graph.
                            m_RunStatus = New RemoteRunStatus(10001, ASEnum.RunStatus.RUNTIME_GRAPH_MESSAGE, "Runtime Graphs are not Supported by AutoStat.")
                            Throw New NotSupportedException(m_RunStatus.Message)
                        ElseIf nConnType = 4 Then
                            Dim nDataPresent As Integer
                            Dim nDataType As Integer
                            nDataPresent = m_ServDataIn.ReadInt()
                            nDataType = m_ServDataIn.ReadByte()
                        ElseIf nConnType = 5 Then
                            Dim nUnknownLen As Integer, strUnknown As String
                            nUnknownLen = m_ServDataIn.ReadInt()
                            strUnknown = m_ServDataIn.ReadASIString()
                        End If
                    Case 6 ' temporary AutoStat only code.
                    Case 7 ' temporary AutoStat only code.
                    Case 8
                        ' Done.
                        m_RunStatus = New RemoteRunStatus(ASEnum.RunPhase.APSIM_CONNECT, _
                                                          ASEnum.RunStatus.SUCCESSFUL_COMPLETION, _
                                                          "Simulation complete.")
                        bDone = True
                    Case 13
                        m_RunStatus = New RemoteRunStatus(ASEnum.RunPhase.APSIM_CONNECT, _
                                                          ASEnum.RunStatus.NO_ERROR, _
                                                          "ZalvaNexAP has exited the simulation early.")
                        Throw New NotSupportedException(m_RunStatus.Message)
                    Case 21
                        Dim strRelativeFileName As String, strFullFileName As String, strMassagedFileName As String
                        Dim nFileNameBufLen As Integer, nFileHandle As Integer

                        ' Get the file to be opened.
                        nFileNameBufLen = m_ServDataIn.ReadInt()
                        ReDim theBuf(nFileNameBufLen - 1)
                        strRelativeFileName = m_ServDataIn.ReadUTF8(theBuf, nFileNameBufLen)

                        ' Make sure the filename has the proper directory separators (the engine's
                        ' backslashes too, where they are not the separator).
                        strMassagedFileName = strRelativeFileName.Replace("\"c, Path.DirectorySeparatorChar).Replace(Path.AltDirectorySeparatorChar, Path.DirectorySeparatorChar)

                        ' If it is just a file name (no directoryname, then assume it is relative to
                        ' the path of the asd file. Otherwise just use the relative path (which
                        ' ASAP will append to the working directory).
                        Dim strBaseDir As String
                        If Not strMassagedFileName.Contains(Path.DirectorySeparatorChar) Then
                            strBaseDir = ASModel.Model.PathInfo.ASDPath
                            strFullFileName = Path.Combine(strBaseDir, strMassagedFileName)
                        Else
                            strBaseDir = String.Empty
                            strFullFileName = strMassagedFileName
                        End If

                        ' By default, set the file handle to be invalid (0).
                        nFileHandle = 0

                        ' Open the file just to test it.
                        If IsInsideFolder(strFullFileName, strBaseDir) AndAlso File.Exists(strFullFileName) Then
                            nFileHandle = m_OpenFileList.Add(strFullFileName, strRelativeFileName, FileMode.Open, FileAccess.Read, FileShare.Read)
                        End If

                        ' Write a reply.
                        SyncLock (ReadWriteMutex)
                            ' Write the return size (i.e. 1).
                            m_ServDataOut.WriteInt(20)

                            ' Write the return message.
                            m_ServDataOut.WriteInt(1)

                            ' Write the return value.
                            m_ServDataOut.WriteByte(CByte(nFileHandle))
                            m_ServDataOut.Flush()
                        End SyncLock
                    Case 22, 23
                        Dim strRelativeFileName As String, strFullFileName As String, strMassagedFileName As String
                        Dim nFileNameBufLen As Integer, nFileHandle As Integer

                        ' Get the file to be opened.
                        nFileNameBufLen = m_ServDataIn.ReadInt()
                        ReDim theBuf(nFileNameBufLen - 1)
                        strRelativeFileName = m_ServDataIn.ReadUTF8(theBuf, nFileNameBufLen)

                        ' Make sure the filename has the proper directory separators (the engine's
                        ' backslashes too, where they are not the separator).
                        strMassagedFileName = strRelativeFileName.Replace("\"c, Path.DirectorySeparatorChar).Replace(Path.AltDirectorySeparatorChar, Path.DirectorySeparatorChar)

                        ' Output files are always placed in the output directory.
                        If Not strMassagedFileName.Contains(Path.DirectorySeparatorChar) Then
                            strFullFileName = Path.Combine(m_OutputDir, strMassagedFileName)
                        Else
                            strFullFileName = Path.Combine(m_OutputDir, Path.GetFileName(strMassagedFileName))
                        End If

                        If nCmd = ASEnum.NetConnectionCmdType.NetConnectionCmdFOpenW Then
                            nFileHandle = m_OpenFileList.Add(strFullFileName, strRelativeFileName, FileMode.Create, FileAccess.Write, FileShare.None)
                        Else
                            nFileHandle = m_OpenFileList.Add(strFullFileName, strRelativeFileName, FileMode.Append, FileAccess.Write, FileShare.None)
                        End If

                        ' Write a reply.
                        SyncLock (ReadWriteMutex)
                            ' Write the return size (i.e. 1).
                            m_ServDataOut.WriteInt(20)

                            ' Write the return message.
                            m_ServDataOut.WriteInt(1)

                            ' Write the return value.
                            m_ServDataOut.WriteByte(CByte(nFileHandle))
                            m_ServDataOut.Flush()
                        End SyncLock
                    Case 24
                        Dim nFileHandle As Integer = 0, nNumBytesAttemptToRead As Integer = 0, nNumBytesActuallyRead As Integer = 0
                        Dim theNetworkReply As FileStream = Nothing

                        ' Get the amount of data to be written.
                        nBytes = m_ServDataIn.ReadInt()

                        ' Get the file handle.
                        nFileHandle = m_ServDataIn.ReadByte()

                        ' Get the requested number of bytes.
                        nNumBytesAttemptToRead = m_ServDataIn.ReadInt()

                        theNetworkReply = m_OpenFileList.GetFile(nFileHandle)
                        If Not IsNothing(theNetworkReply) AndAlso theNetworkReply.CanRead Then

                            ' Try to read the file. If file can't be read, ignore this request.
                            Try
                                ReDim theBuf(nNumBytesAttemptToRead - 1)
                                nNumBytesActuallyRead = theNetworkReply.Read(theBuf, 0, nNumBytesAttemptToRead)

                                If nNumBytesActuallyRead < 0 Then
                                    nNumBytesActuallyRead = 0
                                End If
                                If nNumBytesActuallyRead < nNumBytesAttemptToRead Then
                                    ReDim Preserve theBuf(nNumBytesActuallyRead - 1)
                                End If

                                ' Write a reply.
                                SyncLock (ReadWriteMutex)
                                    ' Write the return command.
                                    m_ServDataOut.WriteInt(19)

                                    ' Write the number of bytes read.
                                    m_ServDataOut.WriteInt(nNumBytesActuallyRead)

                                    ' Write the data.
                                    m_ServDataOut.WriteBytes(theBuf)
                                    m_ServDataOut.Flush()
                                    Exit Select
                                End SyncLock
                            Catch ex As Exception
                                ' Write a reply.
                                SyncLock (ReadWriteMutex)
                                    ' Write the return size (i.e. 1).
                                    m_ServDataOut.WriteInt(0)

                                    ' Write the return message.
                                    m_ServDataOut.WriteInt(0)
                                    m_ServDataOut.Flush()
                                End SyncLock
                                Exit Select
                            End Try
                        End If

                        ' Write a reply.
                        SyncLock (ReadWriteMutex)
                            ' Write the return size (i.e. 1).
                            m_ServDataOut.WriteInt(0)

                            ' Write the return message.
                            m_ServDataOut.WriteInt(0)
                            m_ServDataOut.Flush()
                        End SyncLock
                    Case 25 ' NetConnectionCmdFWrite
                        nBytes = m_ServDataIn.ReadInt()
                        nFileIdX = m_ServDataIn.ReadByte()
                        ReDim theBuf(nBytes - 2)
                        m_ServDataIn.ReadBytes(theBuf, nBytes - 1)

                        Dim oFile As FileStream
                        oFile = m_OpenFileList.GetFile(nFileIdX)

                        Try
                            If IsNothing(oFile) Then
                                Throw New NotSupportedException("File is not Open.")
                            End If

                            ' Write the data.
                            oFile.Write(theBuf, 0, theBuf.Length)
                        Catch ex As Exception
                            ' Output an error.
                            SyncLock (ReadWriteMutex)
                                ' Write the return size (i.e. 1).
                                m_ServDataOut.WriteInt(0)

                                ' Write the return message.
                                m_ServDataOut.WriteInt(0)
                                m_ServDataOut.Flush()
                            End SyncLock

                            strMsg = "Error attempting to write to file.  The file handle """ & nFileIdX.ToString() & """ is invalid." & vbCr
                            MessageFile.Write(strMsg)
                            WarningFile.Write(strMsg)
                        End Try

                    Case 26 ' NetConnectionCmdFClose
                        nBytes = m_ServDataIn.ReadInt()
                        nFileIdX = m_ServDataIn.ReadByte()

                        Try
                            If Not m_OpenFileList.CloseFile(nFileIdX) Then
                                Throw New NotSupportedException("File not Open,")
                            End If

                        Catch ex As Exception
                            ' Output an error;
                            SyncLock (ReadWriteMutex)
                                ' Write the return size (i.e. 1).
                                m_ServDataOut.WriteInt(0)

                                ' Write the return message.
                                m_ServDataOut.WriteInt(0)
                                m_ServDataOut.Flush()
                            End SyncLock

                            strMsg = "Error attempting to cloase a file.  The file handle """ & nFileIdX.ToString() & """ is invalid." & vbCr
                            MessageFile.Write(strMsg)
                            WarningFile.Write(strMsg)
                        End Try

                    Case 31 ' NetConnectionCmdMkDir
                        nBytes = m_ServDataIn.ReadInt()
                        ReDim theBuf(nBytes - 1)
                        strDirectoryName = m_ServDataIn.ReadUTF8(theBuf, nBytes)

                        strMsg = "WARNING: Recieved Make Directory Request for '" & strDirectoryName & "'."
                        MessageFile.Write(strMsg)
                        WarningFile.Write(strMsg)
                    Case 34
                        ' Read packet data.
                        Dim nPacketLen As Integer = m_ServDataIn.ReadInt()
                        Dim nSource As Integer = m_ServDataIn.ReadInt()
                        ReDim theBuf(nSource - 1)
                        Dim strSource As String = m_ServDataIn.ReadUTF8(theBuf, nSource)
                        Dim nDest As Integer = m_ServDataIn.ReadInt()
                        ReDim theBuf(nDest - 1)
                        Dim strDest As String = m_ServDataIn.ReadUTF8(theBuf, nDest)
                        strMsg = "WARNING: Recieved Copy File Request from '" & strSource & "' to '" & strDest & "'."
                        MessageFile.Write(strMsg)
                        WarningFile.Write(strMsg)
                    Case 37
                        Dim strRelativeFileName As String, strFullFileName As String, strMassagedFileName As String
                        Dim nFileNameBufLen As Integer

                        ' Get the file to be checked.
                        nFileNameBufLen = m_ServDataIn.ReadInt()
                        ReDim theBuf(nFileNameBufLen - 1)
                        strRelativeFileName = m_ServDataIn.ReadUTF8(theBuf, nFileNameBufLen)

                        ' Make sure the filename has the proper directory separators (the engine's
                        ' backslashes too, where they are not the separator).
                        strMassagedFileName = strRelativeFileName.Replace("\"c, Path.DirectorySeparatorChar).Replace(Path.AltDirectorySeparatorChar, Path.DirectorySeparatorChar)

                        ' If it is just a file name (no directoryname, then assume it is relative to
                        ' the path of the asd file. Otherwise just use the relative path (which
                        ' ASAP will append to the working directory).
                        Dim strBaseDir As String
                        If Not strMassagedFileName.Contains(Path.DirectorySeparatorChar) Then
                            strBaseDir = ASModel.Model.PathInfo.ASDPath
                            strFullFileName = Path.Combine(strBaseDir, strMassagedFileName)
                        Else
                            strBaseDir = String.Empty
                            strFullFileName = strMassagedFileName
                        End If

                        ' Reply 1 if the file exists, otherwise 0.
                        Dim nExists As Byte = IIf(IsInsideFolder(strFullFileName, strBaseDir) AndAlso File.Exists(strFullFileName), 1, 0)

                        ' Write a reply.
                        SyncLock (ReadWriteMutex)
                            ' Write the return command.
                            m_ServDataOut.WriteInt(ASEnum.NetConnectionCmdType.NetConnectionCmdFileExists)

                            ' Write the return message.
                            m_ServDataOut.WriteInt(1)

                            ' Write the return value.
                            m_ServDataOut.WriteByte(nExists)
                            m_ServDataOut.Flush()
                        End SyncLock
                    Case Else
                        strMsg = "Unsupported Command (" & nCmd.ToString() & ") received from server."
                        m_RunStatus = New RemoteRunStatus(ASEnum.RunPhase.APSIM_CONNECT, _
                                                          ASEnum.RunStatus.FAILED_CONNECTION, _
                                                          strMsg)
                        Throw New NotSupportedException(m_RunStatus.Message)
                End Select
            End While

        Catch ex As NotSupportedException
            ' This is a controlled exception. Just pass it on.
            Throw ex
        Catch Exp As Exception
            strMsg = "Exception: Socket communication failure. " & Exp.Message
            m_RunStatus = New RemoteRunStatus(ASEnum.RunPhase.APSIM_CONNECT, _
                                              ASEnum.RunStatus.FAILED_CONNECTION, _
                                              strMsg)
            Throw New NotSupportedException(m_RunStatus.Message)
        End Try
    End Sub

    Private Shared Function IsInsideFolder(ByVal strFullFileName As String, ByVal strBaseDir As String) As Boolean
        Try
            Dim strBase As String = If(String.IsNullOrEmpty(strBaseDir), Directory.GetCurrentDirectory(), Path.GetFullPath(strBaseDir))
            Dim strFull As String = Path.GetFullPath(strFullFileName)
            strBase = strBase.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
            Return strFull.StartsWith(strBase, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub DisconnectFromProcServer()
        If IsNothing(m_ProcServSocket) = False Then
            Try
                m_ProcServSocket.Close()
            Catch theEx As Exception
            Finally
                m_ProcServDataIn = Nothing
                m_ProcServDataOut = Nothing
                m_ProcServSocket = Nothing
            End Try
        End If
    End Sub

    Private Sub CloseCommunication()
        If IsNothing(m_ServerSocket) = False Then
            Try
                m_ServerSocket.Close()
            Catch theEx As Exception
            Finally
                m_ServDataIn = Nothing
                m_ServDataOut = Nothing
                m_ServerSocket = Nothing
            End Try
        End If
    End Sub

    Private Sub CloseAllFiles()
        ' Close all open files.
        m_OpenFileList.CloseAllFiles()

        ' Standard file
        ' --------------
        If IsNothing(MessageFile) = False Then
            Try
                MessageFile.Close()
            Catch theEx As Exception
            End Try
            MessageFile = Nothing
        End If
        If IsNothing(OutputFile) = False Then
            Try
                OutputFile.Close()
            Catch theEx As Exception
            End Try
            OutputFile = Nothing
        End If
        If IsNothing(WarningFile) = False Then
            Try
                WarningFile.Close()
            Catch theEx As Exception
            End Try
            WarningFile = Nothing
        End If
    End Sub

    Private Sub AbortSimulation()
        Dim bAbort As Boolean = False

        SyncLock (AbortMutex)
            bAbort = Not m_AbortingSimulation
            m_AbortingSimulation = True
        End SyncLock
        If bAbort = False Then Exit Sub

        ' Abort.
        Try
            m_ModelThread.IsBackground = True
            If m_ModelThread IsNot Thread.CurrentThread Then m_ModelThread.Abort()
        Catch theException As Exception
            ' Hush.
        End Try
        Try
            m_ServerThread.IsBackground = True
            If m_ServerThread IsNot Thread.CurrentThread Then m_ServerThread.Abort()
        Catch theException As Exception
            ' Hush.
        End Try
        Try
            If Not IsNothing(m_Server) Then m_Server.Stop()
        Catch theException As Exception
            ' Hush.
        End Try

        ' Get rid of all the client stuff.
        Try
            Call Me.DisconnectFromProcServer()
        Catch theException As Exception
            ' Hush.
        End Try

        ' Get rid of all the simulation/model stuff.
        Try
            Call Me.CloseCommunication()
        Catch theException As Exception
            ' Hush.
        End Try

        ' Close all files.
        Try
            Call Me.CloseAllFiles()
        Catch theException As Exception
            ' Hush.
        End Try
    End Sub

    Private ReadOnly Property LocalRun() As Boolean
        Get
            Return (m_RunServer Is ServerContainer.LocalServer)
        End Get
    End Property

    Public Function GetRemoteTime() As Long
        ' Start a dialogue with process server to get the next exit time.
        Dim bConnected As Boolean = False
        Dim theTCPClient As TcpClient = Nothing
        Dim nConnectTimeOut As Integer = 0

        Try
            ' If it is a local model, just return the current time.
            If LocalRun Then
                Return CLng((DateTime.UtcNow - ASEnvironment.Jan1970).TotalSeconds)
            End If

            ' Use the process server.
            Do Until bConnected
                Try
                    theTCPClient = New TcpClient(m_RunServer.Name, m_RunServer.Port)
                    bConnected = True
                Catch ex As SocketException
                    nConnectTimeOut += 1
                    If nConnectTimeOut > 5 Then
                        ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
                        Return 0
                    End If
                    ' Give this some time to recover before we bother the server again: up to a
                    ' second more for each failed try.
                    Dim randomGen As New Random()
                    Dim sleepTime As Integer = (nConnectTimeOut * (randomGen.Next(100) * 10))
                    ASConst.Messages.RaiseOnError("Exception trying to connect to " & m_RunServer.Name & _
                                               " to get AP version.  Will sleep " & sleepTime & " ms. " & ex.Message, ASConst.MsgType.eWARNING)
                    Try
                        System.Threading.Thread.Sleep(sleepTime)
                    Catch ex2 As Exception
                        ' Suppress.
                    End Try
                End Try
            Loop

            Dim theSendWriter As New ASBinaryWriter(theTCPClient.GetStream())
            Dim theSendReader As New ASBinaryReader(theTCPClient.GetStream())

            ' Reminder: If we change the message type, be sure to update the Runner application to hanle it.
            Try
                Dim strCmd As String = "CMD_Q time" + vbNullChar
                Dim nStrLen As Integer = strCmd.Length
                Dim nInvStrLen As Integer = Not (nStrLen)

                theSendWriter.WriteInt(nStrLen)
                theSendWriter.WriteInt(nInvStrLen)
                theSendWriter.WriteString(strCmd)
                theSendWriter.Flush()
            Catch theEx As Exception
                ' We failed, so return 0.
                Return 0
            End Try

            ' Read the reply
            Try
                Dim nStrLen As Integer = theSendReader.ReadInt()
                Dim nInvStrLen As Integer = theSendReader.ReadInt()
                Dim strReply As String
                Dim theBuf() As Byte
                ReDim theBuf(nStrLen - 1)
                strReply = theSendReader.ReadUTF8(theBuf, nStrLen)

                ' If we get something, see if it looks like it has the right information.
                If strReply.Length > 5 Then
                    If strReply.Substring(0, 5) = "CMD_A" Then
                        Dim theTime As Long

                        ' The process server returns the time in milliseconds. Divide by 1000 to get seconds
                        ' since this is what the rest of our code expects.
                        theTime = Long.Parse(strReply.Substring(5).Trim())
                        theTime = theTime \ 1000
                        Return theTime
                    End If
                End If
            Catch theException As Exception
                ' Quiet.
            End Try
            theTCPClient.Close()
        Catch ex As Exception
            ' In this case, we just continue with no simulated date/time.
            ASConst.Messages.RaiseOnError("Exception trying to get AP Build from process server: " & ex.Message, ASConst.MsgType.eERROR)
            Return 0
        Finally
            If Not IsNothing(theTCPClient) Then theTCPClient.Close()
        End Try

        Return 0
    End Function

    Public Sub SetRunArgs(ByVal args As String)
        If args Is Nothing Then
            args = String.Empty
        End If

        m_RunArgs = args
    End Sub

    Public Sub SetOTP(ByVal otp As String)
        m_OTP = otp
    End Sub

    Public Sub SetOutputdir(ByVal dir As String)
        If dir Is Nothing Then
            dir = String.Empty
        End If

        m_OutputDir = dir
    End Sub

    Public Sub StopRun()
        ' Tell the model to exit.
        Try
            If IsNothing(m_ServDataOut) = False Then
                SyncLock (ReadWriteMutex)
                    m_ServDataOut.WriteInt(ASEnum.NetConnectionCmdType.NetConnectionCmdQuit)
                    m_ServDataOut.WriteInt(0)
                    m_ServDataOut.Flush()
                End SyncLock
            End If
        Catch ex As Exception
            ' Ignore any errors simply because we may have already removed the model.
        End Try
    End Sub
#End Region

End Class
