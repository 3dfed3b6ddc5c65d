Imports AutoStat
Imports Xunit

''' <summary>
''' Runs of hand-made models through AutoStat's own run machinery and the model stand-ins in
''' $ASI/bin, and the tables, graphs and analyses built from them. Tests start behind the licence
''' check: they hand the model's setup runs to the executors as the run manager does once the
''' licence is granted.
''' </summary>
Public Class AutoStatRunsTests

    ''' <summary>As the program starts: the engines in $ASI/bin, and the run list that empties when a model closes.</summary>
    Shared Sub New()
        SimApp.InitializeSimulationApplications()
        RunContainer.Init()
    End Sub

    ''' <summary>Opens an AutoMod model made in a new folder, as opening it in the program does.</summary>
    Private Shared Function OpenAutoModModel() As AMModel
        Dim root As String = Path.Combine(Path.GetTempPath(), "AutoStatRuns_" & Guid.NewGuid.ToString("N"))
        Dim dir As String = Path.Combine(root, "Plant.dir")
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "Plant.mod"), "Plant" & vbTab & "Resource" & vbTab & "R_Mill" & vbTab & "Default_Capacity" & vbTab & "2" & vbNewLine & _
                                                         "Plant" & vbTab & "Queue" & vbTab & "Q_In" & vbTab & "Default_Capacity" & vbTab & "5" & vbNewLine)
        File.Copy(Path.Combine(ASEnvironment.ASIEnvVar, "bin", "amrun.exe"), Path.Combine(root, "Plant.exe"))
        Dim info As New ModelPathInfo(Path.Combine(dir, "Plant.mod"))
        Assert.True(New AutoMod(Path.Combine(ASEnvironment.ASIEnvVar, "bin", "amrun.exe")).GenerateModelXML(info))
        Dim model As New AMModel(info, False)
        Assert.True(model.DoRead())
        ASModel.Model = model
        model.Properties = New ModelProperties
        GetType(ASModel).GetMethod("InitAutoStatLegacyCoreObjects", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(model, Nothing)
        Return model
    End Function

    ''' <summary>As the program closes a model.</summary>
    Private Shared Sub CloseModel(ByVal model As ASModel)
        Dim basePath As String = model.PathInfo.BasePath
        model.Closed()
        ASModel.RaiseOnModelClosedEvent()
        model.ClearAllRefs()
        ASModel.Model = Nothing
        Try
            Directory.Delete(basePath, True)
        Catch ex As IOException
        End Try
    End Sub

    Private Shared Function MillResponse(ByVal model As AMModel, ByVal theStatistic As String) As AMResponse
        Dim sys As ASEntity = model.GetSystemByName("Plant")
        Dim mill As ASEntity = model.GetEntityByName(sys, New AMString("Resource"), "R_Mill")
        Dim r As New AMResponse("Mill " & theStatistic, sys, New AMString("Resource"), mill, _
                                model.Definition.Statistic(sys, New AMString("Resource"), theStatistic, mill))
        ASReportParser.AddParsingRequest(r)
        Return r
    End Function

    ''' <summary>The factor on the mill's number of units.</summary>
    Private Shared Function MillUnits(ByVal model As AMModel) As AMFactor
        Dim sys As ASEntity = model.GetSystemByName("Plant")
        Return New AMFactor("Mill units", sys, New AMString("Resource"), model.GetEntityByName(sys, New AMString("Resource"), "R_Mill"), New AMString("Default_Capacity"))
    End Function

    ''' <summary>The run manager's loop: the executor runs the setup runs until none is left.</summary>
    Private Shared Sub ExecuteSetupRuns(ByVal executor As RunListExecutor)
        executor.InitExecutorsBeforeRunning()
        executor.ExecuteRuns(ASModel.Model.SetupRuns)
        Dim until As DateTime = DateTime.Now.AddMinutes(2)
        Do While executor.CheckRuns() = False AndAlso DateTime.Now < until
            Threading.Thread.Sleep(250)
        Loop
        executor.StopExecution()
    End Sub

    ''' <summary>The runs an analysis still needs become the model's setup runs.</summary>
    Private Shared Function NeededRuns(ByVal theAnalysis As Analysis) As RunList
        Dim needed As New RunList
        theAnalysis.GetNeededRuns(needed, RunContainer.DoneRuns, New RunList)
        ASModel.Model.SetupRuns = needed
        Return needed
    End Function

    <Fact>
    Public Sub AutoModRunsCompleteWithResponsesFromTheirReports()
        Dim model As AMModel = OpenAutoModModel()
        Try
            Dim total As AMResponse = MillResponse(model, "Total")
            Dim analysis As New SingleScenarioAnalysis("Base")
            analysis.Replications = 3
            analysis.ConvertGUIDataToLegacyDataTypes()
            AnalysisContainer.Add(analysis)
            Assert.Equal(3, NeededRuns(analysis).Count)
            ExecuteSetupRuns(New AMRunExecutor)
            Assert.Equal(3, RunContainer.DoneRunsCount)
            For Each r As Run In RunContainer.DoneRuns
                Dim vals As IList(Of Double) = r.GetResponseData(total)
                Assert.Equal(r.RunControl.SnapCount, vals.Count)
                ' Each snap: the two-unit mill serves 8 of the 10 arrivals an hour, less the 5-place
                ' queue's blocking (8 * 5 / 6 an hour), with noise of at most 5%.
                For i As Integer = 0 To vals.Count - 1
                    Dim hours As Double = r.RunControl.GetSnapLenOf(i).INUnits(Units.HOURS)
                    Assert.InRange(vals(i), Math.Floor(hours * 8 * 5 / 6 * 0.95), Math.Ceiling(hours * 8 * 5 / 6 * 1.05))
                Next
                Assert.True(File.Exists(Path.Combine(r.ReportPath, "Plant.Resource.rep")))
            Next
        Finally
            CloseModel(model)
        End Try
    End Sub
    ''' <summary>
    ''' The mill's total audited as the audit setups make them: an AutoMod audit (above 55) and a
    ''' response audit (below 20). Runs of 2, 4 and 12 hours pass about 13, 27 and 80 loads.
    ''' </summary>
    <Fact>
    Public Sub RunsAreAuditedOnTheirReportsAndResponses()
        Dim model As AMModel = OpenAutoModModel()
        Try
            MillResponse(model, "Total")
            Dim amGrid As New Windows.Forms.DataGridView With {.ColumnCount = 8, .AllowUserToAddRows = False}
            amGrid.Rows.Add("Plant", "Resource", "Total", ">", "the number", "55", AutoModAuditDef.EXCEPT_FOR, "")
            AuditContainer.CreateAutoModAuditList(amGrid)
            Dim respGrid As New Windows.Forms.DataGridView With {.ColumnCount = 3, .AllowUserToAddRows = False}
            respGrid.Rows.Add("Mill Total", "<", "20")
            AuditContainer.CreateResponseAuditList(respGrid)
            ASModel.Model.SetupRuns = New RunList From {model.CreateRun(New FactorValuePairList, New RunControl(1, New Time(2, "Hours")), 1), _
                model.CreateRun(New FactorValuePairList, New RunControl(1, New Time(4, "Hours")), 2), model.CreateRun(New FactorValuePairList, New RunControl(1, New Time(12, "Hours")), 3)}
            ExecuteSetupRuns(New AMRunExecutor)
            Dim failures As IEnumerable(Of String) = RunContainer.DoneRuns.Runs.OrderBy(Function(r) r.RngId).Select(Function(r) String.Join(" ", r.AuditResults.Results.Select(Function(a) a.Type.ToString & a.Results.Count)))
            Assert.Equal(New String() {"Message0 AutoMod0 Response1", "Message0 AutoMod0 Response0", "Message0 AutoMod1 Response0"}, failures)
        Finally
            CloseModel(model)
        End Try
    End Sub
    ''' <summary>The response setup opens on a whole default row; both audit setups opened again on saved audits show every row whole, and OK with no change keeps the audits.</summary>
    <Fact>
    Public Sub AuditSetupsOpenedAgainKeepTheSavedAudits()
        Dim model As AMModel = OpenAutoModModel()
        Try
            MillResponse(model, "Total")
            MillResponse(model, "Utilization")
            Dim rowsOf As Func(Of Windows.Forms.Form, Integer, IEnumerable(Of String)) = Function(frm, cols) frm.Controls.OfType(Of Windows.Forms.DataGridView).Single.Rows.Cast(Of Windows.Forms.DataGridViewRow). _
                Select(Function(r) String.Join(",", r.Cells.Cast(Of Windows.Forms.DataGridViewCell).Take(cols).Select(Function(c) c.Value)))
            ' With no response audit saved, the window opens on its default row.
            AuditContainer.CreateResponseAuditList(New Windows.Forms.DataGridView With {.AllowUserToAddRows = False})
            ResponseAuditSetupFrm.ShowResponseAuditSetup()
            Dim firstFrm As Windows.Forms.Form = Windows.Forms.Application.OpenForms.OfType(Of ResponseAuditSetupFrm).Single
            Assert.Equal(New String() {"Mill Total,<,0.0"}, rowsOf(firstFrm, 3))
            firstFrm.Close()
            Dim amGrid As New Windows.Forms.DataGridView With {.ColumnCount = 8, .AllowUserToAddRows = False}
            amGrid.Rows.Add("Plant", "Resource", "Total", ">", "the number", "1280", AutoModAuditDef.EXCEPT_FOR, "")
            amGrid.Rows.Add("Plant", "Resource", "Utilization", ">", "the number", "0.82", AutoModAuditDef.EXCEPT_FOR, "")
            AuditContainer.CreateAutoModAuditList(amGrid)
            Dim respGrid As New Windows.Forms.DataGridView With {.ColumnCount = 3, .AllowUserToAddRows = False}
            respGrid.Rows.Add("Mill Total", "<", "1260")
            respGrid.Rows.Add("Mill Utilization", ">=", "0.5")
            AuditContainer.CreateResponseAuditList(respGrid)
            Dim saved As Func(Of String) = Function() String.Join(";", AuditContainer.AllAutoModAudits.Select(Function(a) a.System & a.EntityType & a.Statistic & a.Compare & a.Value)) & _
                                                      String.Join(";", AuditContainer.AllResponseAudits.Select(Function(a) a.ResponseName & a.Compare & a.Value))
            Dim before As String = saved()
            ' Each window as the Model menu opens it, read back from the saved audits, then OK.
            AutoModAuditSetupFrm.ShowAutoModAuditSetup()
            Dim amFrm As Windows.Forms.Form = Windows.Forms.Application.OpenForms.OfType(Of AutoModAuditSetupFrm).Single
            Assert.Equal(New String() {"Plant,Resource,Total,>,the number,1280", "Plant,Resource,Utilization,>,the number,0.82"}, rowsOf(amFrm, 6))
            CType(amFrm.Controls.Find("btnOK", True)(0), Windows.Forms.Button).PerformClick()
            ResponseAuditSetupFrm.ShowResponseAuditSetup()
            Dim respFrm As Windows.Forms.Form = Windows.Forms.Application.OpenForms.OfType(Of ResponseAuditSetupFrm).Single
            Assert.Equal(New String() {"Mill Total,<,1260", "Mill Utilization,>=,0.5"}, rowsOf(respFrm, 3))
            CType(respFrm.Controls.Find("btnOK", True)(0), Windows.Forms.Button).PerformClick()
            Assert.False(amFrm.Visible OrElse respFrm.Visible)
            Assert.Equal(before, saved())
        Finally
            CloseModel(model)
        End Try
    End Sub
    ''' <summary>Two local runs at once, as the AutoMod parallel setup sets them: each in its own copy of the model.</summary>
    <Fact>
    Public Sub ParallelRunsGoTwoAtATimeInTheirOwnFolders()
        Dim model As AMModel = OpenAutoModModel()
        ServerContainer.CreateAMServerList(New Windows.Forms.DataGridView, True, 2)
        Try
            MillResponse(model, "Total")
            Dim runs As New RunList
            For i As Integer = 1 To 4
                runs.Add(model.CreateRun(New FactorValuePairList, New RunControl(1, New Time(8, "Hours")), i))
            Next
            ASModel.Model.SetupRuns = runs
            Dim executor As New AMRunExecutor
            executor.InitExecutorsBeforeRunning()
            Assert.Equal(2, executor.ExecuteRuns(ASModel.Model.SetupRuns))
            Assert.Equal(2, executor.NumCurrentlyRunning)
            Dim until As DateTime = DateTime.Now.AddMinutes(2)
            Do While executor.CheckRuns() = False AndAlso DateTime.Now < until
                Threading.Thread.Sleep(250)
            Loop
            Assert.Equal(4, RunContainer.DoneRunsCount)
            Assert.Equal(0, RunContainer.ErrorRuns.Count)
            ' The seeds differ, so the runs do.
            Dim firsts As New List(Of Double)
            For Each r As Run In RunContainer.DoneRuns
                firsts.Add(r.GetResponseData(ResponseContainer.Get("Mill Total"))(0))
            Next
            Assert.True(firsts.Distinct.Count > 1)
            executor.CleanUp()
        Finally
            ServerContainer.CreateAMServerList(New Windows.Forms.DataGridView, True, 1)
            CloseModel(model)
        End Try
    End Sub

    ''' <summary>A factor value that the model refuses (a mill of no units) makes the model stop with an error: the run lands among the error runs.</summary>
    <Fact>
    Public Sub RunWhoseModelExitsWithAnErrorIsAnErrorRun()
        Dim model As AMModel = OpenAutoModModel()
        Try
            Dim units As AMFactor = MillUnits(model)
            Dim vals As New FactorValuePairList
            vals.AddFactorValuePair(New FactorValuePair(units, New IntegerValue(New IntegerType(), 0)))
            Dim good As New FactorValuePairList
            good.AddFactorValuePair(New FactorValuePair(units, New IntegerValue(New IntegerType(), 3)))
            ASModel.Model.SetupRuns = New RunList From {model.CreateRun(vals, New RunControl(1, New Time(8, "Hours")), 1), _
                                                        model.CreateRun(good, New RunControl(1, New Time(8, "Hours")), 1)}
            ExecuteSetupRuns(New AMRunExecutor)
            Assert.Equal(1, RunContainer.ErrorRuns.Count)
            Assert.Contains("exit value was 1", String.Join(" ", RunContainer.ErrorRuns(0).ErrorReasons))
            Assert.Equal(1, RunContainer.DoneRunsCount)
            ' The three-unit mill passes 10 an hour less the queue's blocking: 8 hours give about 67.
            Assert.InRange(RunContainer.DoneRuns(0).GetResponseData(MillResponse(model, "Total"))(0), 63, 70)
        Finally
            CloseModel(model)
        End Try
    End Sub
    ''' <summary>
    ''' Data-file cell factors as a run applies them to its file: the value goes into its row, and a
    ''' factor on a row that the file no longer has (the file cut short since) is reported.
    ''' </summary>
    <Fact>
    Public Sub DataFileCellFactorsGoIntoTheirRowsAndAMissingRowIsReported()
        Dim model As AMModel = OpenAutoModModel()
        Dim messages As New List(Of String)
        Dim onError As ASConst.Messages.OnErrorDelegate = Sub(m, t) messages.Add(m)
        AddHandler ASConst.Messages.OnError, onError
        Try
            Directory.CreateDirectory(model.PathInfo.AStatPath)
            Dim orders As String = Path.Combine(model.PathInfo.BasePath, "orders.txt")
            File.WriteAllText(orders, "Order" & vbTab & "Qty" & vbNewLine & "A1" & vbTab & "10" & vbNewLine)
            Dim df As New DataFile(orders, DataFile.Type.AM_Input)
            Dim vals As New FactorValuePairList
            vals.AddFactorValuePair(New FactorValuePair(New DataFileCellFactor("Qty A1", df, 1, 1, "10", "Integer"), New IntegerValue(New IntegerType(), 12)))
            vals.AddFactorValuePair(New FactorValuePair(New DataFileCellFactor("Qty A3", df, 3, 1, "30", "Integer"), New IntegerValue(New IntegerType(), 32)))
            Assert.True(df.Implementor.DoFactors(vals))
            Assert.Equal("A1" & vbTab & "12", File.ReadAllLines(orders)(1))
            Assert.Contains(messages, Function(m) m.EndsWith("is missing row 3"))
        Finally
            RemoveHandler ASConst.Messages.OnError, onError
            CloseModel(model)
        End Try
    End Sub
    ''' <summary>A ZalvaNex model made in a new folder: two stations, thirty lots, a daily report.</summary>
    Private Shared Function OpenZalvaNexModel() As APModel
        Dim dir As String = Path.Combine(Path.GetTempPath(), "AutoStatRuns_" & Guid.NewGuid.ToString("N"), "Fab.asd")
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "options.def"), "STATION_FILES" & vbTab & "file" & vbTab & "stations.txt" & vbNewLine & _
            "START_FILES" & vbTab & "file" & vbTab & "starts.txt" & vbNewLine & "REP_FILES" & vbTab & "file" & vbTab & "daily.rpt" & vbTab & "outfile" & vbTab & "daily.rep" & vbNewLine)
        File.WriteAllText(Path.Combine(dir, "stations.txt"), "NAME" & vbNewLine & "S1" & vbNewLine & "S2" & vbNewLine)
        File.WriteAllText(Path.Combine(dir, "starts.txt"), "LOT" & vbNewLine & String.Join(vbNewLine, Enumerable.Range(1, 30).Select(Function(i) "L" & i.ToString)) & vbNewLine)
        Dim model As New APModel(New ModelPathInfo(Path.Combine(dir, "options.def")))
        ASModel.Model = model
        model.Properties = New ModelProperties
        GetType(ASModel).GetMethod("InitAutoStatLegacyCoreObjects", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(model, Nothing)
        Return model
    End Function

    ''' <summary>A ZalvaNex model's run: the engine stand-in runs on its own and writes the report the options name.</summary>
    <Fact>
    Public Sub ZalvaNexRunsCompleteThroughTheEngine()
        Dim model As APModel = OpenZalvaNexModel()
        Try
            Dim report As New DataFile("daily.rep", DataFile.Type.AM_Report)
            Dim finished As New UserResponse("Finished", report, 2, 1, "Average")
            ASReportParser.AddParsingRequest(finished)
            ' Two stations finish a lot a day each: 4 of the 30 lots in 2 days.
            ASModel.Model.SetupRuns = New RunList From {model.CreateRun(New FactorValuePairList, New RunControl(1, New Time(2, "Days")), 1)}
            ExecuteSetupRuns(New APRunExecutor)
            Assert.Equal(1, RunContainer.DoneRunsCount)
            Assert.Equal(4.0, RunContainer.DoneRuns(0).GetResponseData(finished)(0))
            Assert.True(File.Exists(Path.Combine(RunContainer.DoneRuns(0).ReportPath, "Fab.message")))
        Finally
            CloseModel(model)
        End Try
    End Sub

    ''' <summary>Two local ZalvaNex runs at once, as the parallel setup sets them: the engine talks to each run's controller.</summary>
    <Fact>
    Public Sub ZalvaNexParallelRuns()
        Dim model As APModel = OpenZalvaNexModel()
        Dim grid As New Windows.Forms.DataGridView With {.ColumnCount = 5, .AllowUserToAddRows = False}
        grid.Rows.Add("Yes", "2", "Local", "2", "")
        ServerContainer.CreateAPServerList(grid)
        ' The controller serves the engine files inside the working folder only: the model's
        ' folder, where choosing the model in the open dialog leaves it.
        Dim cwd As String = Directory.GetCurrentDirectory
        Directory.SetCurrentDirectory(model.PathInfo.ASDPath)
        Try
            Dim report As New DataFile("daily.rep", DataFile.Type.AM_Report)
            Dim finished As New UserResponse("Finished", report, 2, 1, "Average")
            ASReportParser.AddParsingRequest(finished)
            Dim runs As New RunList
            For d As Integer = 1 To 3
                runs.Add(model.CreateRun(New FactorValuePairList, New RunControl(1, New Time(d, "Days")), d))
            Next
            ASModel.Model.SetupRuns = runs
            Dim executor As New APRunExecutor
            executor.InitExecutorsBeforeRunning()
            Assert.Equal(2, executor.ExecuteRuns(ASModel.Model.SetupRuns))
            Dim until As DateTime = DateTime.Now.AddMinutes(2)
            Do While executor.CheckRuns() = False AndAlso DateTime.Now < until
                Threading.Thread.Sleep(250)
            Loop
            Assert.Equal(0, RunContainer.ErrorRuns.Count)
            Assert.Equal(3, RunContainer.DoneRunsCount)
            For Each r As Run In RunContainer.DoneRuns
                ' Two lots a day, less one where the engine's steps round the capacity down.
                Dim days As Double = r.RunControl.GetSnapLenOf(0).INUnits(Units.DAYS)
                Assert.InRange(r.GetResponseData(finished)(0), 2 * days - 1, 2 * days)
            Next
        Finally
            Directory.SetCurrentDirectory(cwd)
            ServerContainer.CreateAMServerList(New Windows.Forms.DataGridView, True, 1)
            CloseModel(model)
        End Try
    End Sub
    ''' <summary>A process server on this machine's loopback (019), serving runs in a bin folder of its own with the engine.</summary>
    Private Shared Function StartProcessServer() As ProcServ.ASAPServer
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        ProcServ.ProcServConfig.Port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Dim root As String = Path.Combine(Path.GetTempPath(), "AutoStatRuns_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(root, "lib"))
        ProcServ.ProcServConfig.ExecutionPath = Directory.CreateDirectory(Path.Combine(root, "bin")).FullName
        File.Copy(Path.Combine(ASEnvironment.ASIEnvVar, "bin", "asap.exe"), Path.Combine(ProcServ.ProcServConfig.ExecutionPath, "asap.exe"))
        ProcServ.ProcServConfig.ConnectFromAll = True
        Dim server As New ProcServ.ASAPServer(New ProcServ.LogWriter())
        server.StartServer()
        Return server
    End Function

    Private Shared Sub StopProcessServer(ByVal server As ProcServ.ASAPServer)
        server.StopServer()
        ServerContainer.CreateAMServerList(New Windows.Forms.DataGridView, True, 1)
        Directory.Delete(Path.GetDirectoryName(ProcServ.ProcServConfig.ExecutionPath), True)
    End Sub

    ''' <summary>An AutoMod run on a process server, as the parallel setup names it: the runtime and the model go there, the reports come back.</summary>
    <Fact>
    Public Sub AutoModRunCompletesThroughTheProcessServer()
        Dim model As AMModel = OpenAutoModModel()
        Dim server As ProcServ.ASAPServer = StartProcessServer()
        Dim grid As New Windows.Forms.DataGridView With {.ColumnCount = 4, .AllowUserToAddRows = False}
        ' The setup form's columns: use, server, runs, port.
        grid.Rows.Add("Yes", "127.0.0.1", "1", ProcServ.ProcServConfig.Port.ToString)
        ServerContainer.CreateAMServerList(grid, False, 0)
        Try
            Dim total As AMResponse = MillResponse(model, "Total")
            ASModel.Model.SetupRuns = New RunList From {model.CreateRun(New FactorValuePairList, New RunControl(1, New Time(8, "Hours")), 1)}
            ExecuteSetupRuns(New AMRunExecutor)
            Assert.Equal(0, RunContainer.ErrorRuns.Count)
            Assert.Equal(1, RunContainer.DoneRunsCount)
            ' 8 hours of the two-unit mill, as in the local runs; the run went in the server's run folder.
            Assert.InRange(RunContainer.DoneRuns(0).GetResponseData(total)(0), 50, 70)
            Assert.True(File.Exists(Path.Combine(ProcServ.ProcServConfig.ExecutionPath, "AMRR0", "Plant.Resource.rep")))
        Finally
            StopProcessServer(server)
            CloseModel(model)
        End Try
    End Sub

    ''' <summary>A ZalvaNex run on a process server: it starts the engine, which reads the model through the run's controller.</summary>
    <Fact>
    Public Sub ZalvaNexRunCompletesThroughTheProcessServer()
        Dim model As APModel = OpenZalvaNexModel()
        Dim server As ProcServ.ASAPServer = StartProcessServer()
        Dim grid As New Windows.Forms.DataGridView With {.ColumnCount = 5, .AllowUserToAddRows = False}
        grid.Rows.Add("No", "0", "Local", "0", "")
        ' The setup form's columns: use, runs, server, port, version.
        grid.Rows.Add("Yes", "1", "127.0.0.1", ProcServ.ProcServConfig.Port.ToString, "")
        ServerContainer.CreateAPServerList(grid)
        ' The controller serves the engine the files inside the working folder: the model's folder.
        Dim cwd As String = Directory.GetCurrentDirectory
        Directory.SetCurrentDirectory(model.PathInfo.ASDPath)
        Try
            Dim report As New DataFile("daily.rep", DataFile.Type.AM_Report)
            Dim finished As New UserResponse("Finished", report, 2, 1, "Average")
            ASReportParser.AddParsingRequest(finished)
            ASModel.Model.SetupRuns = New RunList From {model.CreateRun(New FactorValuePairList, New RunControl(1, New Time(2, "Days")), 1)}
            ExecuteSetupRuns(New APRunExecutor)
            Assert.Equal(0, RunContainer.ErrorRuns.Count)
            Assert.Equal(1, RunContainer.DoneRunsCount)
            Assert.Equal(4.0, RunContainer.DoneRuns(0).GetResponseData(finished)(0))
        Finally
            Directory.SetCurrentDirectory(cwd)
            StopProcessServer(server)
            CloseModel(model)
        End Try
    End Sub

    ''' <summary>
    ''' A request of more than 255 bytes, as a run folder deep in the server's execution folder makes
    ''' it, reaches the process server whole; the next request is answered.
    ''' </summary>
    <Fact>
    Public Sub LongRequestReachesTheProcessServerWhole()
        Dim server As ProcServ.ASAPServer = StartProcessServer()
        Dim client As New RemoteRunnerClient("127.0.0.1", ProcServ.ProcServConfig.Port, Path.GetTempPath(), Nothing)
        Try
            Assert.True(client.DoConnect())
            Dim deep As String = String.Join("/", Enumerable.Repeat("simulation_runs_of_the_week", 10))
            Assert.True(client.MakeDirectory(deep))
            Assert.Equal(ProcServ.ProcServConfig.ExecutionPath, client.GetRemoteBaseDirectory())
            Assert.True(Directory.Exists(Path.Combine(ProcServ.ProcServConfig.ExecutionPath, deep)))
        Finally
            client.Dispose()
            StopProcessServer(server)
        End Try
    End Sub

    ''' <summary>Do some runs: of two analyses the user ticks one in the dialog, and only its runs are made.</summary>
    <Fact>
    Public Sub DoSomeRunsMakesTheTickedAnalysisRuns()
        Dim model As AMModel = OpenAutoModModel()
        Try
            MillResponse(model, "Total")
            Dim picked As New SingleScenarioAnalysis("Picked")
            picked.Replications = 2
            Dim other As New SingleScenarioAnalysis("Other")
            other.Replications = 3
            For Each a As SingleScenarioAnalysis In New SingleScenarioAnalysis() {picked, other}
                a.ConvertGUIDataToLegacyDataTypes()
                AnalysisContainer.Add(a)
            Next
            Dim frm As New DoSomeRunsFrm
            Dim shown As New List(Of String)
            AddHandler frm.Shown, Sub()
                                      Dim item As Windows.Forms.ListViewItem = frm.Controls.Find("lstAnalysis", True).OfType(Of Windows.Forms.ListView).First.Items.Cast(Of Windows.Forms.ListViewItem).First(Function(i) i.Tag Is picked)
                                      shown.Add(item.SubItems(1).Text)
                                      item.Checked = True
                                      shown.Add(frm.Controls.Find("lblEstimate", True)(0).Text)
                                      frm.Controls.Find("btnOK", True).OfType(Of Windows.Forms.Button).First.PerformClick()
                                  End Sub
            ' As the run manager does: the dialog's chosen analyses give the setup runs.
            Assert.Equal(Windows.Forms.DialogResult.OK, frm.ShowDialog())
            Assert.Equal(New String() {"Requires 2 Runs", "2 runs are required."}, shown)
            Assert.Equal(New Analysis() {picked}, frm.SelectedAnalyses())
            frm.Dispose()
            NeededRuns(picked)
            ExecuteSetupRuns(New AMRunExecutor)
            Assert.Equal(2, RunContainer.DoneRunsCount)
            Assert.Equal(2, picked.UsedRuns.Count)
            ' The other analysis takes the picked runs as its first two replications and still needs its third.
            Assert.Equal(1, other.NumberOfRunsNeeded())
        Finally
            CloseModel(model)
        End Try
    End Sub

    ''' <summary>The used runs' Message File button starts the model's viewer (the host's notepad) on the run's message file.</summary>
    <Fact>
    Public Sub MessageFileButtonOpensTheRunsMessageFileInTheViewer()
        Dim model As AMModel = OpenAutoModModel()
        Try
            Dim analysis As SingleScenarioAnalysis = RunScenario(model, MillResponse(model, "Total"))
            Dim theRun As Run = analysis.UsedRuns(0)
            Dim msgFile As String = Path.Combine(theRun.ReportPath, "Plant.message")
            Assert.Contains("Seed", File.ReadAllText(msgFile))
            DisplayRunsFrm.Display(analysis, False)
            Dim frm As Windows.Forms.Form = Windows.Forms.Application.OpenForms.OfType(Of DisplayRunsFrm).First
            Dim tree As Windows.Forms.TreeView = frm.Controls.Find("tvRuns", True).OfType(Of Windows.Forms.TreeView).First
            Dim nodes As New List(Of Windows.Forms.TreeNode)
            Dim walk As Action(Of Windows.Forms.TreeNodeCollection) = Sub(ns)
                                                                         For Each n As Windows.Forms.TreeNode In ns
                                                                             nodes.Add(n)
                                                                             walk(n.Nodes)
                                                                         Next
                                                                     End Sub
            walk(tree.Nodes)
            tree.SelectedNode = nodes.First(Function(n) n.Tag Is theRun)
            Dim log As String = Path.Combine(ASEnvironment.ASIEnvVar, "bin", "notepad.log")
            Dim before As Integer = If(File.Exists(log), File.ReadAllLines(log).Length, 0)
            frm.Controls.OfType(Of Windows.Forms.ToolStrip).SelectMany(Function(t) t.Items.Cast(Of Windows.Forms.ToolStripItem)).First(Function(i) i.Name = "TSBtnMsgFile").PerformClick()
            Dim until As DateTime = DateTime.Now.AddSeconds(20)
            Do While (Not File.Exists(log) OrElse File.ReadAllLines(log).Length = before) AndAlso DateTime.Now < until
                Threading.Thread.Sleep(100)
            Loop
            Assert.Equal("notepad.exe " & msgFile, File.ReadAllLines(log).Skip(before).Single)
            frm.Close()
        Finally
            CloseModel(model)
        End Try
    End Sub

    ''' <summary>A single scenario of three replications, run to its end.</summary>
    Private Shared Function RunScenario(ByVal model As AMModel, ByVal theResponse As Response) As SingleScenarioAnalysis
        Dim analysis As New SingleScenarioAnalysis("Scenario")
        analysis.Replications = 3
        analysis.ConvertGUIDataToLegacyDataTypes()
        AnalysisContainer.Add(analysis)
        NeededRuns(analysis)
        ExecuteSetupRuns(New AMRunExecutor)
        Return analysis
    End Function

    ''' <summary>The summary statistics and confidence interval tables, the bar graph, the used runs and the outliers graph show the runs' values.</summary>
    <Fact>
    Public Sub ResultTablesAndBarAndOutliersGraphsShowTheRuns()
        Dim model As AMModel = OpenAutoModModel()
        Try
            Dim total As AMResponse = MillResponse(model, "Total")
            Dim analysis As SingleScenarioAnalysis = RunScenario(model, total)
            Assert.Equal(3, analysis.UsedRuns.Count)
            Dim stats As SummaryStatistics = analysis.GetSummaryStatsOutput.GetStats(0, total)
            Dim values As New List(Of Double)
            For Each r As Run In analysis.UsedRuns
                Dim v As IList(Of Double) = r.GetResponseData(total)
                values.Add(v(v.Count - 1))
            Next
            Assert.Equal(values.Average, stats.Average, 6)
            Assert.Equal(values.Min, stats.Minimum, 6)
            Dim table As New ConfidenceIntervalTable(analysis.GetSummaryStatsOutput)
            table.UpdateCI(0.95)
            Dim valueAt As New List(Of String)
            For row As Integer = 0 To table.GetRowCount - 1
                valueAt.Add(CStr(table.GetValueAt(row, 1)) & "=" & CStr(table.GetValueAt(row, 2)))
            Next
            Assert.Contains("# of Runs=3", valueAt)

            BarGraphFrm.Display(analysis)
            Dim graph As Windows.Forms.Form = Windows.Forms.Application.OpenForms.OfType(Of BarGraphFrm).First
            Dim chart As ChartFX.WinForms.Chart = graph.Controls.Find("Chart1", True).OfType(Of ChartFX.WinForms.Chart).First
            ' The user ticks the response to draw.
            graph.Controls.Find("lstViewResponses", True).OfType(Of Windows.Forms.ListView).First.Items(0).Checked = True
            Assert.NotNull(chart.DataSourceSettings.DataSource)
            Using bmp As New Drawing.Bitmap(chart.Width, chart.Height)
                chart.DrawToBitmap(bmp, New Drawing.Rectangle(0, 0, chart.Width, chart.Height))
                Dim colored As Integer = 0
                For x As Integer = 0 To bmp.Width - 1 Step 2
                    For y As Integer = 0 To bmp.Height - 1 Step 2
                        Dim c As Drawing.Color = bmp.GetPixel(x, y)
                        If Math.Abs(CInt(c.R) - CInt(c.B)) > 60 OrElse Math.Abs(CInt(c.G) - CInt(c.B)) > 60 Then colored += 1
                    Next
                Next
                Assert.True(colored > 50, "no bar drawn")
            End Using
            graph.Close()

            ' The runs used by the analysis, listed with their values.
            DisplayRunsFrm.Display(analysis, False)
            Dim used As Windows.Forms.Form = Windows.Forms.Application.OpenForms.OfType(Of DisplayRunsFrm).First
            Dim tree As Windows.Forms.TreeView = used.Controls.Find("tvRuns", True).OfType(Of Windows.Forms.TreeView).First
            Dim texts As New List(Of String)
            Dim walk As Action(Of Windows.Forms.TreeNodeCollection) = Sub(nodes)
                                                                         For Each n As Windows.Forms.TreeNode In nodes
                                                                             texts.Add(n.Text)
                                                                             walk(n.Nodes)
                                                                         Next
                                                                     End Sub
            walk(tree.Nodes)
            For Each r As Run In analysis.UsedRuns
                Assert.Contains(texts, Function(t) t.Contains(r.ToString))
            Next
            used.Close()

            ' The outliers graph: the runs' values past the warm-up in bins.
            OutliersGraphFrm.Display()
            Dim outliers As Windows.Forms.Form = Windows.Forms.Application.OpenForms.OfType(Of OutliersGraphFrm).First
            Assert.NotNull(outliers.Controls.Find("Chart1", True).OfType(Of ChartFX.WinForms.Chart).First.DataSourceSettings.DataSource)
            outliers.Close()
        Finally
            CloseModel(model)
        End Try
    End Sub

    ''' <summary>
    ''' An optimization of the mill's units (1 to 6) for the most loads through: each generation's
    ''' runs are made until the analysis needs none, as the run manager asks for them; the
    ''' progress graph then draws the generations and the history tells them.
    ''' </summary>
    <Fact>
    Public Sub OptimizationRunsToItsEnd()
        Dim model As AMModel = OpenAutoModModel()
        Try
            Dim total As AMResponse = MillResponse(model, "Total")
            Dim units As AMFactor = MillUnits(model)
            FactorContainer.Add(units)
            Dim range As New FactorEditorData(units, FactorEditorData.EditorType.HighLow)
            range.AddEditorData(New EditorData("1", "", "", "", "", False, ""))
            range.AddEditorData(New EditorData("6", "", "", "", "", False, ""))
            Dim opt As New OptimizationAnalysis("Best mill")
            opt.Replications = 1
            opt.CoreInitialized = True
            opt.AddVaryFactorData(range)
            opt.MaxRepsPerSolution = 1
            opt.NumParentsInGen = 2
            opt.MaxGenerations = 3
            opt.Response = New OptimizationResponse("Throughput", New List(Of ComboRespRowDef) From {New OptRespRowDef("Response", total.Name, 1, "Maximize")}, "Higher Fitness Scores are Better")
            RunContainer.ParseReports(opt.Response)
            opt.ConvertGUIDataToLegacyDataTypes()
            AnalysisContainer.Add(opt)
            Assert.True(opt.IsReadyToRun)
            Dim rounds As Integer = 0
            Do While NeededRuns(opt).Count > 0 AndAlso rounds < 20
                ExecuteSetupRuns(New AMRunExecutor)
                rounds += 1
            Loop
            ' Only six mills can be tried, so later generations find their runs done.
            Assert.False(opt.StillRunning)
            Assert.Equal(3, opt.NumGenerations)
            Assert.InRange(RunContainer.DoneRunsCount, 6, 20)
            ' The best parent: a mill of three or more units passes all arrivals (two pass 8 of 10).
            Assert.InRange(CInt(opt.GetPopulation.GetSolution(0).GetFactorVals(0).Value.ToString_enUS), 3, 6)
            Assert.Equal(0, RunContainer.ErrorRuns.Count)

            ProgressGraphFrm.Display(opt)
            Dim graph As Windows.Forms.Form = Windows.Forms.Application.OpenForms.OfType(Of ProgressGraphFrm).First
            Assert.NotNull(graph.Controls.Find("Chart1", True).OfType(Of ChartFX.WinForms.Chart).First.DataSourceSettings.DataSource)
            graph.Close()
            ' The history lists the generations and why the search ended.
            HistoryFrm.Display(opt)
            Dim history As Windows.Forms.Form = Windows.Forms.Application.OpenForms.OfType(Of HistoryFrm).First
            Dim lines As Windows.Forms.ListBox = history.Controls.Find("lstHistory", True).OfType(Of Windows.Forms.ListBox).First
            Assert.Contains("Terminating.", lines.Items.Cast(Of Object).Select(Function(o) o.ToString.Trim))
            history.Close()
        Finally
            CloseModel(model)
        End Try
    End Sub

    ''' <summary>
    ''' Custom run control: the scenario's runs warm up 2 hours and sample 6, which the model's
    ''' reports follow; running on until a time adds a run beyond the replications.
    ''' </summary>
    <Fact>
    Public Sub CustomRunControlAndRunsUntilATime()
        Dim model As AMModel = OpenAutoModModel()
        Try
            Dim total As AMResponse = MillResponse(model, "Total")
            Dim analysis As New SingleScenarioAnalysis("Short")
            analysis.Replications = 2
            analysis.HasCustomRunControl = True
            analysis.WarmupTime = 2
            analysis.WarmupUnits = "Hours"
            analysis.SnapLength = 6
            analysis.SnapUnits = "Hours"
            analysis.ConvertGUIDataToLegacyDataTypes()
            AnalysisContainer.Add(analysis)
            Assert.Equal(2, NeededRuns(analysis).Count)
            ExecuteSetupRuns(New AMRunExecutor)
            Dim extra As New RunList
            analysis.GetExtraRuns(extra)
            ASModel.Model.SetupRuns = extra
            ExecuteSetupRuns(New AMRunExecutor)
            Assert.Equal(3, analysis.UsedRuns.Count)
            For Each r As Run In analysis.UsedRuns
                Dim v As IList(Of Double) = r.GetResponseData(total)
                ' 6 2/3 loads an hour through the two-unit mill and the 5-place queue, noise within 5%
                Assert.InRange(v(0), 12, 15)
                Assert.InRange(v(1), 38, 42)
            Next
        Finally
            CloseModel(model)
        End Try
    End Sub

    ''' <summary>
    ''' The runs tab: a run marked as an error run leaves the scenario's statistics, and unused
    ''' runs and error runs are deleted with their reports.
    ''' </summary>
    <Fact>
    Public Sub MarkErrorRunsAndDeleteUnusedAndErrorRuns()
        Dim model As AMModel = OpenAutoModModel()
        Try
            Dim total As AMResponse = MillResponse(model, "Total")
            Dim analysis As SingleScenarioAnalysis = RunScenario(model, total)
            ASModel.Model.SetupRuns = New RunList From {model.CreateRun(New FactorValuePairList, New RunControl(1, New Time(8, "Hours")), 9)}
            ExecuteSetupRuns(New AMRunExecutor)
            Assert.Equal(4, RunContainer.DoneRunsCount)
            Dim unused As List(Of Run) = RunContainer.UnusedRuns
            Assert.Equal(1, unused.Count)
            Assert.Equal(9, unused(0).RngId)

            Dim marked As Run = analysis.UsedRuns(0)
            RunContainer.MakeErrorRun(marked)
            Assert.Equal(2, analysis.UsedRuns.Count)
            Assert.Equal(2.0, analysis.GetSummaryStatsOutput.GetStats(0, total).NumberOfSamples)
            Assert.Contains("Identified as Error Run by User", marked.ErrorReasons)

            Dim unusedReports As String = unused(0).ReportPath
            Assert.True(Directory.Exists(unusedReports))
            RunContainer.DeleteRuns(unused)
            RunContainer.DeleteErrorRuns(New List(Of Run)(RunContainer.ErrorRuns.Runs))
            Assert.Equal(2, RunContainer.DoneRunsCount)
            Assert.Equal(0, RunContainer.ErrorRuns.Count)
            Dim until As DateTime = DateTime.Now.AddSeconds(10)
            Do While Directory.Exists(unusedReports) AndAlso DateTime.Now < until
                Threading.Thread.Sleep(100)
            Loop
            Assert.False(Directory.Exists(unusedReports))
        Finally
            CloseModel(model)
        End Try
    End Sub

    ''' <summary>
    ''' Varying the mill's units (1 to 3): compare all to all shows the gain of each step from the
    ''' runs, the line graph draws the scenarios, and the scenario and run results list them.
    ''' </summary>
    <Fact>
    Public Sub VaryOneFactorComparesScenariosAndDrawsTheLineGraph()
        Dim model As AMModel = OpenAutoModModel()
        Try
            Dim total As AMResponse = MillResponse(model, "Total")
            Dim units As AMFactor = MillUnits(model)
            FactorContainer.Add(units)
            Dim range As New FactorEditorData(units, FactorEditorData.EditorType.BeginEndIncrement)
            For Each v As String In New String() {"1", "3", "1"}
                range.AddEditorData(New EditorData(v, "", "", "", "", False, ""))
            Next
            Dim analysis As New SingleFactorAnalysis("Units")
            analysis.Replications = 2
            analysis.AddVaryFactorData(range)
            analysis.ConvertGUIDataToLegacyDataTypes()
            AnalysisContainer.Add(analysis)
            Assert.Equal(6, NeededRuns(analysis).Count)
            ExecuteSetupRuns(New AMRunExecutor)
            Assert.Equal(6, analysis.UsedRuns.Count)

            Dim table As New CompareAllToAllTable
            table.Display(analysis)
            table.ConfId = 0.95
            Dim diffs As New List(Of Double)
            For row As Integer = 0 To table.GetRowCount - 1
                If CStr(table.GetValueAt(row, 1)) = "Ave. Diff." Then
                    For col As Integer = 2 To table.GetColumnCount - 1
                        Dim d As Double
                        If Double.TryParse(CStr(table.GetValueAt(row, col)), d) Then diffs.Add(Math.Abs(d))
                    Next
                End If
            Next
            ' The sampled 10 days pass 3 1/3, 6 2/3 and 8 1/3 loads an hour with 1, 2 and 3 units:
            ' the differences are about 400, 800 and 1200.
            diffs.Sort()
            Assert.Equal(3, diffs.Count)
            For i As Integer = 0 To 2
                Assert.InRange(diffs(i), 400 * (i + 1) * 0.9, 400 * (i + 1) * 1.1)
            Next

            LineGraphFrm.Display(analysis)
            Dim graph As Windows.Forms.Form = Windows.Forms.Application.OpenForms.OfType(Of LineGraphFrm).First
            graph.Controls.Find("lstViewResponses", True).OfType(Of Windows.Forms.ListView).First.Items(0).Checked = True
            Assert.NotNull(graph.Controls.Find("Chart1", True).OfType(Of ChartFX.WinForms.Chart).First.DataSourceSettings.DataSource)
            graph.Close()

            ' The scenario results list the three scenarios, the run results the six runs.
            ScenarioResultsFrm.Display(analysis)
            Dim scenarios As Windows.Forms.Form = Windows.Forms.Application.OpenForms.OfType(Of ScenarioResultsFrm).First
            Dim scenarioGrid As Windows.Forms.DataGridView = scenarios.Controls.Find("dgvScnResults", True).OfType(Of Windows.Forms.DataGridView).First
            Dim until As DateTime = DateTime.Now.AddSeconds(10)
            Do While scenarioGrid.Rows.Count < 3 AndAlso DateTime.Now < until   ' filled from a thread
                Windows.Forms.Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            Assert.True(scenarioGrid.Rows.Count >= 3)
            scenarios.Close()
            RunResultsFrm.Display(analysis)
            Dim runResults As Windows.Forms.Form = Windows.Forms.Application.OpenForms.OfType(Of RunResultsFrm).First
            Assert.Equal(6, runResults.Controls.Find("lstUsedRuns", True).OfType(Of Windows.Forms.ListView).First.Items.Count)
            runResults.Close()
        Finally
            CloseModel(model)
        End Try
    End Sub

    ''' <summary>A warm-up analysis: runs of ten 4-hour snaps, drawn by the warm-up graph.</summary>
    <Fact>
    Public Sub WarmupGraphDrawsTheRunsSnaps()
        Dim model As AMModel = OpenAutoModModel()
        Try
            Dim total As AMResponse = MillResponse(model, "Total")
            Dim analysis As New WarmupAnalysis(10, 4, "Hours")
            analysis.Replications = 2
            AnalysisContainer.Add(analysis)
            Dim runs As RunList = NeededRuns(analysis)
            Assert.Equal(10, runs(0).RunControl.SnapCount)
            ExecuteSetupRuns(New AMRunExecutor)
            Assert.Equal(2, analysis.UsedRuns.Count)
            Assert.Equal(10, analysis.UsedRuns(0).GetResponseData(total).Count)

            WarmupGraphFrm.Display(analysis)
            Dim graph As Windows.Forms.Form = Windows.Forms.Application.OpenForms.OfType(Of WarmupGraphFrm).First
            Assert.NotNull(graph.Controls.Find("Chart1", True).OfType(Of ChartFX.WinForms.Chart).First.DataSourceSettings.DataSource)
            graph.Close()

        Finally
            CloseModel(model)
        End Try
    End Sub

    ''' <summary>
    ''' Varying the mill's units and the queue's places together: the four scenarios run, and the
    ''' multiple factor graph draws a response against one factor for each value of the other.
    ''' </summary>
    <Fact>
    Public Sub VarySeveralFactorsDrawsTheMultipleFactorGraph()
        Dim model As AMModel = OpenAutoModModel()
        Try
            MillResponse(model, "Total")
            Dim sys As ASEntity = model.GetSystemByName("Plant")
            Dim analysis As New MultFactorAnalysis("Units and places")
            analysis.Replications = 1
            For Each f As String() In New String()() {New String() {"Mill units", "Resource", "R_Mill", "1", "2"}, New String() {"Queue places", "Queue", "Q_In", "2", "8"}}
                Dim factor As New AMFactor(f(0), sys, New AMString(f(1)), model.GetEntityByName(sys, New AMString(f(1)), f(2)), New AMString("Default_Capacity"))
                FactorContainer.Add(factor)
                Dim values As New FactorEditorData(factor, FactorEditorData.EditorType.MultiEntry)
                values.AddEditorData(New EditorData(f(3), "", "", "", "", False, ""))
                values.AddEditorData(New EditorData(f(4), "", "", "", "", False, ""))
                analysis.AddVaryFactorData(values)
            Next
            analysis.ConvertGUIDataToLegacyDataTypes()
            AnalysisContainer.Add(analysis)
            Assert.Equal(4, NeededRuns(analysis).Count)
            ExecuteSetupRuns(New AMRunExecutor)
            Assert.Equal(4, analysis.UsedRuns.Count)

            MultipleFactorGraphFrm.Display(analysis)
            Dim graph As Windows.Forms.Form = Windows.Forms.Application.OpenForms.OfType(Of MultipleFactorGraphFrm).First
            graph.Controls.Find("lstViewResponses", True).OfType(Of Windows.Forms.ListView).First.Items(0).Checked = True
            For Each item As Windows.Forms.ListViewItem In graph.Controls.Find("lstFactorValues", True).OfType(Of Windows.Forms.ListView).First.Items
                item.Checked = True
            Next
            Assert.NotNull(graph.Controls.Find("Chart1", True).OfType(Of ChartFX.WinForms.Chart).First.DataSourceSettings.DataSource)
            graph.Close()
        Finally
            CloseModel(model)
        End Try
    End Sub
End Class
