Imports System.Net
Imports System.Net.Sockets
Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.UI
Imports ProcServ

''' <summary>
''' The process server on loopback, driven by AutoStat's and the main window's own clients.
''' </summary>
Public Class ProcServTests
    Implements IDisposable

    ''' <summary>
    ''' Each instance gets two folders: the server's execution folder and, beside it with a -local
    ''' suffix, the client's local folder.
    ''' </summary>
    Private ReadOnly m_ExecDir As String = Path.Combine(Path.GetTempPath(), "procserv-tests-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_LocalDir As String = Path.Combine(m_ExecDir & "-local")
    Private ReadOnly m_Server As ASAPServer

    Public Sub New()
        Directory.CreateDirectory(m_ExecDir)
        Directory.CreateDirectory(m_LocalDir)
        ' Binding port 0 lets the system pick a free loopback port. The probe is stopped so that
        ' the server can take that port.
        Dim theProbe As New TcpListener(IPAddress.Loopback, 0)
        theProbe.Start()
        ProcServConfig.Port = CType(theProbe.LocalEndpoint, IPEndPoint).Port
        theProbe.Stop()
        ProcServConfig.ExecutionPath = m_ExecDir
        ProcServConfig.SaveLog = False
        ' With ConnectFromAll off, the machine list decides who may connect. It is reset to
        ' localhost here because ProcServConfig is shared and other tests change it.
        ProcServConfig.ConnectFromAll = False
        ProcServConfig.ClearAllMachines()
        ProcServConfig.AddMachine("localhost")
        m_Server = New ASAPServer(New LogWriter())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Server.StopServer()
        Directory.Delete(m_ExecDir, True)
        Directory.Delete(m_LocalDir, True)
    End Sub

    Private Function Connect() As AutoStat.RemoteRunnerClient
        m_Server.StartServer()
        Return New AutoStat.RemoteRunnerClient("127.0.0.1", ProcServConfig.Port, m_LocalDir, Nothing)
    End Function

    <Fact>
    Public Sub FilesTravelToTheRunFolderAndBack()
        ' The LF and the non-ASCII character check that the content arrives unchanged in both
        ' directions.
        File.WriteAllText(Path.Combine(m_LocalDir, "model.mff"), "speed 3" & vbLf & "ü")
        Dim theClient As AutoStat.RemoteRunnerClient = Connect()
        Assert.True(theClient.DoConnect(), theClient.GetError())
        Assert.Equal(m_ExecDir, theClient.GetRemoteBaseDirectory())

        Assert.True(theClient.SendFile("model.mff", "AMRR0"), theClient.GetError())
        Assert.Equal("speed 3" & vbLf & "ü", File.ReadAllText(Path.Combine(m_ExecDir, "AMRR0", "model.mff")))

        Dim theBack As String = Directory.CreateDirectory(Path.Combine(m_LocalDir, "back")).FullName
        Assert.True(theClient.GetFile("model.mff", "AMRR0", theBack), theClient.GetError())
        Assert.Equal("speed 3" & vbLf & "ü", File.ReadAllText(Path.Combine(theBack, "model.mff")))

        Assert.False(theClient.GetFile("missing.rep", "AMRR0", theBack))
        Assert.Contains("does not exist", theClient.GetError())
        theClient.Dispose()
    End Sub

    <Fact>
    Public Sub ARemoteCommandRunsInTheExecutionFolderAndReportsItsExitCode()
        Dim theClient As AutoStat.RemoteRunnerClient = Connect()
        Assert.True(theClient.DoConnect(), theClient.GetError())
        ' The variable set through the client reaches the command's environment, which is how
        ' run.out comes to hold first.
        Assert.True(theClient.SetEnvVariable("RUNNAME", "first"))
        Assert.True(theClient.StartCommand("sh -c ""echo $RUNNAME > run.out; exit 3"""))
        Assert.Equal(AutoStat.ASConst.RunStatus.Finished, theClient.CommandState())
        Assert.Equal(3, theClient.GetExitCode())
        ' An empty subfolder fetches from the execution folder itself, where the command ran and
        ' wrote run.out; its exit 3 came back through GetExitCode.
        Assert.True(theClient.GetFile("run.out", String.Empty, m_LocalDir), theClient.GetError())
        Assert.Equal("first", File.ReadAllText(Path.Combine(m_LocalDir, "run.out")).Trim())

        ' StartCommand still returns True for a program that doesn't exist; the failure shows only
        ' in CommandState.
        Assert.True(theClient.StartCommand("no-such-program-here"))
        Assert.Equal(AutoStat.ASConst.RunStatus.StartFailed, theClient.CommandState())
        theClient.Dispose()
    End Sub

    <Fact>
    Public Sub ARunRequestStartsTheEngineInTheExecutionFolderAndAnswersZero()
        Dim theEngine As String = Path.Combine(m_ExecDir, "asap")
        ' The engine script writes the value of one environment variable, followed by its own
        ' arguments, to started.txt in its working folder.
        File.WriteAllText(theEngine, "#!/bin/sh" & vbLf & "echo ""$AsIAx711 $@"" > started.txt" & vbLf)
        Process.Start("chmod", "+x " & theEngine).WaitForExit()
        m_Server.StartServer()
        ' By the expected started.txt, the token after AST_EX reaches the engine through that
        ' environment variable, and the rest become its arguments with the quotes removed. A
        ' started engine is answered with 0.
        Assert.Equal(0, SendRunRequest("AST_EX secret ./asap -s127.0.0.1:4000 -d10 ""/models/m1""" & vbNullChar))
        Dim theStarted As String = Path.Combine(m_ExecDir, "started.txt")
        ' The engine runs apart from the request, so started.txt is polled for up to 5 seconds.
        For theWait As Integer = 1 To 50
            If File.Exists(theStarted) AndAlso File.ReadAllText(theStarted).Length > 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal("secret -s127.0.0.1:4000 -d10 /models/m1", File.ReadAllText(theStarted).Trim())
        Assert.Equal(1, SendRunRequest("./no-engine -s127.0.0.1:4000" & vbNullChar))
    End Sub

    ''' <summary>
    ''' The request as the main window's and AutoStat's simulations frame it; the reply byte.
    ''' </summary>
    Private Function SendRunRequest(ByVal theCommand As String) As Integer
        Using theSocket As New TcpClient("127.0.0.1", ProcServConfig.Port)
            ' The frame is the length as a 4-byte big-endian integer, then its bitwise complement,
            ' then the characters, which BinaryWriter writes as UTF-8 by default. The same byte
            ' count as Length therefore holds only for ASCII commands. ReadByte gives -1 if the
            ' server closes without replying.
            Dim theWriter As New BinaryWriter(theSocket.GetStream())
            theWriter.Write(IPAddress.HostToNetworkOrder(theCommand.Length))
            theWriter.Write(IPAddress.HostToNetworkOrder(Not theCommand.Length))
            theWriter.Write(theCommand.ToCharArray())
            Return theSocket.GetStream().ReadByte()
        End Using
    End Function

    ''' <summary>
    ''' A model run from the main window on a server: its simulation asks the server to start the
    ''' engine, which calls the main window back and runs the model.
    ''' </summary>
    <Fact>
    Public Sub AMainWindowRunOnTheServerCompletes()
        ' Needs ASI set to a folder whose bin holds asap.exe, the engine this run starts from the
        ' execution folder.
        File.Copy(Path.Combine(Environment.GetEnvironmentVariable("ASI"), "bin", "asap.exe"), Path.Combine(m_ExecDir, "asap.exe"))
        m_Server.StartServer()
        Dim theAsd As String = Directory.CreateDirectory(Path.Combine(m_LocalDir, "Line.asd")).FullName
        File.WriteAllText(Path.Combine(theAsd, "options.def"), "SIM_HORIZON" & vbTab & "2" & vbTab & "days" & vbCrLf & _
            "STATION_FILES" & vbTab & "file" & vbTab & "stations.txt" & vbCrLf & "STNREP_FILES" & vbTab & "file" & vbTab & "stnrep.txt" & vbCrLf)
        File.WriteAllText(Path.Combine(theAsd, "stations.txt"), "STNNAME" & vbCrLf & "Lathe1" & vbCrLf & "Mill1" & vbCrLf)
        File.WriteAllText(Path.Combine(theAsd, "stnrep.txt"), "STNNAME" & vbCrLf & "Mill1" & vbCrLf)
        APEnvironment.EncodingFormat = "UTF-8"
        Dim theModel As New APModel("Line", theAsd)
        ' The model's server is named host-port, which matches the APServer added to the shared
        ' server list.
        theModel.server = "127.0.0.1-" & ProcServConfig.Port.ToString()
        Dalrinor.ZalvaNexAP.UI.ZalvaNexAP.servers.Add(New APServer("127.0.0.1", ProcServConfig.Port))

        Dim theSimulation As New APSimulation(theModel)
        theSimulation.runWindow.Show()
        ' simulate runs on its own thread while this thread pumps window messages with DoEvents,
        ' so the run window keeps working. The wait ends when the thread finishes or after 60
        ' seconds.
        theSimulation.simThread = New Threading.Thread(AddressOf theSimulation.simulate)
        theSimulation.simThread.Start()
        Dim theLimit As Date = Date.Now.AddSeconds(60)
        While theSimulation.simThread.IsAlive AndAlso Date.Now < theLimit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        theSimulation.runWindow.Dispose()

        ' Results come back to the model's local folder. The log counts the two stations, Lathe1
        ' and Mill1, and the first data line of stnrep.rep starts with Mill1, the one station
        ' listed in stnrep.txt.
        Assert.Contains("Read STATION_FILES file stations.txt: 2 records.", File.ReadAllText(Path.Combine(m_LocalDir, "Line.output")))
        Assert.Equal("Mill1", File.ReadAllLines(Path.Combine(m_LocalDir, "stnrep.rep"))(1).Split(ControlChars.Tab)(0))
    End Sub

    <Fact>
    Public Sub AMachineThatIsNotAllowedIsRefused()
        ProcServConfig.ClearAllMachines()
        ' The list no longer holds the loopback client's machine, so the server refuses it and
        ' DoConnect returns False with the server's message.
        ProcServConfig.AddMachine("198.51.100.7")
        Dim theClient As AutoStat.RemoteRunnerClient = Connect()
        Assert.False(theClient.DoConnect())
        Assert.StartsWith("Remote error: The machine 127.0.0.1 may not connect", theClient.GetError())
    End Sub

    <Fact>
    Public Sub TheConfigurationIsReadBackAsSaved()
        ' Values are written, overwritten in memory, then read back. The config file is deleted
        ' right after reading, and SaveLog is reset at the end, since the static configuration
        ' outlives this test.
        ProcServConfig.RetryCount = 7
        ProcServConfig.SaveLog = True
        ProcServConfig.LogFileName = Path.Combine(m_ExecDir, "server.log")
        ProcServConfig.AddMachineHistory("buildhost")
        Assert.True(ProcServConfig.WriteXML())
        Dim thePort As Integer = ProcServConfig.Port

        ProcServConfig.Port = 1001
        ProcServConfig.RetryCount = 1
        ProcServConfig.SaveLog = False
        ProcServConfig.ExecutionPath = String.Empty
        ProcServConfig.ClearAllMachines()
        ProcServConfig.ReadXML()
        File.Delete(ProcServConfig.ConfigFileName)

        Assert.Equal(thePort, ProcServConfig.Port)
        Assert.Equal(7, ProcServConfig.RetryCount)
        Assert.True(ProcServConfig.SaveLog)
        Assert.Equal(Path.Combine(m_ExecDir, "server.log"), ProcServConfig.LogFileName)
        Assert.Equal(m_ExecDir, ProcServConfig.ExecutionPath)
        Assert.Equal({"localhost"}, ProcServConfig.SelectedMachines.ToArray())
        Assert.Equal({"buildhost"}, ProcServConfig.MachineHistory.ToArray())
        ProcServConfig.SaveLog = False
    End Sub
End Class
