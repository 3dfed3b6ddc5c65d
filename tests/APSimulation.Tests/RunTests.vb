Imports System.Threading
Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.Graphs
Imports Dalrinor.ZalvaNexAP.UI
Imports ICSharpCode.SharpZipLib.GZip

''' <summary>
''' Runs of a model made by hand, through APSimulation and the stand-in engine (asap.exe in
''' $ASI/bin) on loopback, as the main window runs them: the run window is shown and the run goes
''' on its own thread. Each test has its own model folder.
''' </summary>
Public Class RunTests

    ''' <summary>
    ''' Each test uses its own subfolder under this shared base. MakeModel clears the models folder
    ''' first, so reruns start empty, but the folders stay after the tests.
    ''' </summary>
    Private Shared ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "APSimulation.Tests")

    ''' <summary>
    ''' Builds models/&lt;name&gt;.asd under the test's folder, with an options file and the input
    ''' files it names, and returns the .asd folder path that APModel takes. orders.txt is named in
    ''' the options but never written, which the standard test checks for as a warning.
    ''' </summary>
    Private Shared Function MakeModel(ByVal folder As String, Optional ByVal name As String = "Line") As String
        Dim models As String = Path.Combine(Root, folder, "models")
        ' Deleting the whole models folder also removes outputs of an earlier run, which sit
        ' beside the .asd folder.
        If Directory.Exists(models) Then Directory.Delete(models, True)
        Dim asd As String = Path.Combine(models, name & ".asd")
        Directory.CreateDirectory(asd)
        ' Options lines are tab-separated key, kind and value. They set a five-day horizon, a
        ' fixed start and gantt tracing.
        File.WriteAllText(Path.Combine(asd, "options.def"), String.Join(vbCrLf, _
            "~ options of the Line model", "SIM_HORIZON" & vbTab & "5" & vbTab & "days", _
            "STATION_FILES" & vbTab & "file" & vbTab & "stations.txt", "START_FILES" & vbTab & "file" & vbTab & "starts.txt", _
            "ORDER_FILES" & vbTab & "file" & vbTab & "orders.txt", "STNREP_FILES" & vbTab & "file" & vbTab & "stnrep.txt", _
            "SIM_START" & vbTab & "01/05/2026 08:00:00", "GANTT_TRACE_ON" & vbTab & "yes") & vbCrLf)
        File.WriteAllText(Path.Combine(asd, "stations.txt"), "STNNAME" & vbTab & "STNFAM" & vbCrLf & "Lathe1" & vbTab & "Lathes" & vbCrLf & "Lathe2" & vbTab & "Lathes" & vbCrLf & "Mill1" & vbTab & "Mills" & vbCrLf)
        Dim starts As String = "LOT" & vbTab & "PART" & vbCrLf
        ' A header row, then twelve lots L1 to L12, all of part Gear.
        For i As Integer = 1 To 12
            starts &= "L" & i & vbTab & "Gear" & vbCrLf
        Next
        File.WriteAllText(Path.Combine(asd, "starts.txt"), starts)
        ' The station report lists only Lathe1 and Mill1, so the report below has two data rows.
        File.WriteAllText(Path.Combine(asd, "stnrep.txt"), "STNNAME" & vbCrLf & "Lathe1" & vbCrLf & "Mill1" & vbCrLf)
        Return asd
    End Function

    Private Shared Function NewModel(ByVal folder As String, Optional ByVal name As String = "Line") As APModel
        ' The encoding is set on APEnvironment rather than on the model, so it applies to
        ' everything in the test process.
        APEnvironment.EncodingFormat = "UTF-8"
        Return New APModel(name, MakeModel(folder, name))
    End Function

    ''' <summary>Starts the run as the main window does and waits for it, keeping the window's messages going.</summary>
    Private Shared Function Run(ByVal model As APModel, Optional ByVal whileRunning As Action(Of APSimulation) = Nothing) As APSimulation
        ' The run window is shown before the thread starts, and simulate runs off the UI thread.
        Dim sim As New APSimulation(model)
        sim.runWindow.Show()
        sim.simThread = New Thread(AddressOf sim.simulate)
        sim.simThread.Start()
        Dim limit As Date = Date.Now.AddSeconds(60)
        ' whileRunning runs on the UI thread on each pass, about every 20 ms, so it may read the
        ' window's controls and call pause or stop.
        While sim.simThread.IsAlive AndAlso Date.Now < limit
            Application.DoEvents()
            If whileRunning IsNot Nothing Then whileRunning(sim)
            Thread.Sleep(20)
        End While
        ' One more DoEvents after the thread ends processes whatever the run posted last, before
        ' the caller reads the controls.
        Application.DoEvents()
        ' After 60 seconds the loop gives up and this assert fails.
        Assert.False(sim.simThread.IsAlive, "the run did not finish")
        Return sim
    End Function

    Private Shared Function RunControl(ByVal sim As APSimulation, ByVal name As String) As Control
        Return sim.runWindow.Controls.Find(name, True)(0)
    End Function

    <Fact>
    Public Sub RunWritesOutputWarningMessageReportsAndRuntimeGraph()
        Dim model As APModel = NewModel("standard")
        ' A graph shown while running and one the engine writes as a report for the controller to import.
        For Each name As String In New String() {"Flow", "Mills"}
            ' NewGraph's result is cast to the continuous report kind; a different kind would
            ' throw InvalidCastException here.
            Dim graph As APContinuousReportGraphDef = CType(model.Graphs.NewGraph(name), APContinuousReportGraphDef)
            Dim group As New APStatisticGroup()
            group.EntityType = APEntityType.STN
            ' Flow watches Lathe1 and is marked as a runtime graph, so it gets a tab in the run
            ' window. Mills watches Mill1 and is built only as a report.
            group.EntityName = If(name = "Flow", "Lathe1", "Mill1")
            group.Statistic = APStatistic.AVGPROC
            graph.StatisticGroups.Add(group)
            graph.RuntimeGraph = (name = "Flow")
            model.Graphs.Add(graph)
            model.GraphsToBuild.Add(name)
        Next

        Dim sim As APSimulation = Run(model)
        Dim models As String = Path.GetDirectoryName(model.PathName)

        ' The .output, .warning and .message files take the model name and sit in the models
        ' folder, which is the parent of the .asd folder.
        Assert.Contains("Read STATION_FILES file stations.txt: 3 records.", File.ReadAllText(Path.Combine(models, "Line.output")))
        Assert.Contains("orders.txt' was not found", File.ReadAllText(Path.Combine(models, "Line.warning")))
        ' The same warning must also reach the run window's text box.
        Assert.Contains("orders.txt' was not found", RunControl(sim, "txtWarnOutput").Text)
        Assert.Equal(21, File.ReadAllLines(Path.Combine(models, "Line.message")).Length)
        ' Two stations in the report's list, each finishing a lot a day until the 12 lots are done.
        Assert.Equal(New String() {"Name" & vbTab & "Finished" & vbTab & "Utilization", "Lathe1" & vbTab & "4" & vbTab & "0.800", "Mill1" & vbTab & "4" & vbTab & "0.800"}, _
                     File.ReadAllLines(Path.Combine(models, "stnrep.rep")))
        ' A run that finishes normally leaves the progress bar at 100.
        Assert.Equal(100, CType(RunControl(sim, "ProgressBar1"), ProgressBar).Value)
        Assert.Contains("Flow", CType(RunControl(sim, "TabControl1"), TabControl).TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
        Assert.True(File.Exists(Path.Combine(models, "Flow.apg")))
        Assert.True(File.Exists(Path.Combine(models, "Mills.apg")))
        ' Mills ends up as Mills.apg, with no .rdf left beside it.
        Assert.False(File.Exists(Path.Combine(models, "Mills.rdf")))
        Assert.Contains("1" & vbTab & "0" & vbTab & "21600" & vbTab & "<Status>" & vbTab & "2", File.ReadAllLines(Path.Combine(models, "Line.gvr")))

        ' The results view lists what the run wrote.
        Dim filter As New RunResultsFilter(model)
        ' Reset points the filter at the models folder, after which IsValid must accept each of
        ' the three output kinds.
        filter.Reset(models)
        Assert.True(filter.IsValid(Path.Combine(models, "Line.output")))
        Assert.True(filter.IsValid(Path.Combine(models, "stnrep.rep")))
        Assert.True(filter.IsValid(Path.Combine(models, "Line.gvr")))
        sim.runWindow.Dispose()
    End Sub

    <Fact>
    Public Sub AReportNamedWithAPathIsWrittenInTheOutputFolder()
        Dim model As APModel = NewModel("reportpath")
        Dim models As String = Path.GetDirectoryName(model.PathName)
        ' The elsewhere folder exists, so the file could be written there. The asserts below show
        ' that only the file name of the outfile value is kept.
        Directory.CreateDirectory(Path.Combine(models, "elsewhere"))
        ' Appends a second STNREP_FILES line with an outfile field holding a full path.
        File.AppendAllText(Path.Combine(model.PathName, "options.def"), "STNREP_FILES" & vbTab & "file" & vbTab & "stnrep.txt" & vbTab & "outfile" & vbTab & Path.Combine(models, "elsewhere", "other.rep") & vbCrLf)
        Run(model).runWindow.Dispose()
        Assert.True(File.Exists(Path.Combine(models, "other.rep")))
        Assert.False(File.Exists(Path.Combine(models, "elsewhere", "other.rep")))
    End Sub

    <Fact>
    Public Sub ConfidenceRunWritesAutostatDefAndEachReplication()
        Dim model As APModel = NewModel("confidence")
        ' Two replications with seed increment 7. The folders are named
        ' <name>_<runs>_<increment>.cfd and then _<n>.nrd per replication, giving Conf_2_7_1.nrd
        ' and Conf_2_7_2.nrd.
        model.RunType = APRuntype.ConfidenceRun
        model.confRunName = "Conf"
        model.numberOfRuns = 2
        model.seedIncrement = 7
        Dim sim As APSimulation = Run(model)
        Dim cfd As String = Path.Combine(Path.GetDirectoryName(model.PathName), "Conf_2_7.cfd")

        ' Replication 1 runs with seed 0 and replication 2 with seed 7, as their output files
        ' show.
        Assert.Equal("STARTSEED" & vbTab & "7" & vbTab & "1", File.ReadAllText(Path.Combine(model.PathName, "autostat.def")).Trim())
        Assert.Contains("Replication seed 0", File.ReadAllText(Path.Combine(cfd, "Conf_2_7_1.nrd", "Line.output")))
        Assert.Contains("Replication seed 7", File.ReadAllText(Path.Combine(cfd, "Conf_2_7_2.nrd", "Line.output")))
        Assert.True(File.Exists(Path.Combine(cfd, "Conf_2_7_2.nrd", "stnrep.rep")))

        ' The results tree lists the replications, and a click selects one for the model window's buttons.
        Using form As New Form()
            ' The tree sits on a shown form so its nodes have bounds for the click point.
            Dim tree As New APModelResultsTreeView() With {.Dock = DockStyle.Fill}
            form.Controls.Add(tree)
            form.Show()
            tree.Model = model
            ' First throws if no top-level node is titled Confidence.
            Dim confidence As TreeNode = tree.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "Confidence")
            confidence.ExpandAll()
            ' Run nodes sit one level below the confidence run's own node.
            Dim replication As TreeNode = confidence.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "Run 1")
            ' The click lands 2 pixels inside the node's bounds. OnMouseDown and OnMouseUp are
            ' protected members of Control, so they are invoked by reflection to run the tree's
            ' own handlers as a real click would.
            Dim click As New MouseEventArgs(MouseButtons.Left, 1, replication.Bounds.X + 2, replication.Bounds.Y + 2, 0)
            For Each handler As String In New String() {"OnMouseDown", "OnMouseUp"}
                GetType(Control).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tree, New Object() {click})
            Next
            Assert.Equal(Path.Combine(cfd, "Conf_2_7_1.nrd"), tree.SelectedResultsNode.Path)
        End Using
        sim.runWindow.Dispose()
    End Sub

    <Fact>
    Public Sub PauseHoldsTheRunAndStopEndsItEarly()
        Dim model As APModel = NewModel("stop")
        ' A value of -1 means no pause has happened yet. Setting it makes the callback act only
        ' once.
        Dim progressWhenPaused As Integer = -1
        Dim sim As APSimulation = Run(model, Sub(s)
                                                  Dim bar As ProgressBar = CType(RunControl(s, "ProgressBar1"), ProgressBar)
                                                  ' Pauses the first time progress reaches 10.
                                                  If bar.Value >= 10 AndAlso Not s.paused AndAlso progressWhenPaused < 0 Then
                                                      s.pauseRun()
                                                      ' The sleep and DoEvents give the run thread time to
                                                      ' notice the pause and the window time to show it
                                                      ' before the value is read.
                                                      Thread.Sleep(700)
                                                      Application.DoEvents()
                                                      progressWhenPaused = bar.Value
                                                      Assert.Equal("Paused", RunControl(s, "lblStatus").Text)
                                                      ' A second wait with no change in progress shows the
                                                      ' run is held.
                                                      Thread.Sleep(500)
                                                      Application.DoEvents()
                                                      Assert.Equal(progressWhenPaused, bar.Value)
                                                      ' Stopping while paused must still end the run,
                                                      ' which Run's loop then confirms.
                                                      s.stopRun()
                                                  End If
                                              End Sub)
        ' Progress between 10 and 99 shows the pause came before the end.
        Assert.InRange(progressWhenPaused, 10, 99)
        Assert.Contains("has exited the simulation early", RunControl(sim, "txtWarnOutput").Text)
        sim.runWindow.Dispose()
    End Sub

    ''' <summary>
    ''' The results view's Message and Reports on a finished run, as the model window's buttons call
    ''' them: the message file goes to WordPad (the host-utility stand-in in $ASI/bin logs its command
    ''' line), the reports to the report viewer add-in opened through the Excel stand-in. The model is
    ''' named as the README says (models/line.asd); the run's files take that name.
    ''' </summary>
    <Fact>
    Public Sub ResultsOpenTheMessageFileAndTheReportViewer()
        Dim model As APModel = NewModel("results", "line")
        Run(model).runWindow.Dispose()
        Dim tree As New APModelResultsTreeView()
        tree.Model = model
        ' No click here: the node the tree selects by itself once Model is set is used.
        Dim results As APModelResultsNode = tree.SelectedResultsNode
        Assert.True(results.HasMessageFile AndAlso results.HasReports AndAlso results.HasNewGantts)

        Dim log As String = Path.Combine(Environment.GetEnvironmentVariable("ASI"), "bin", "write.log")
        ' Deleting the log first means the wait below sees only this call's line.
        File.Delete(log)
        results.OpenMessageFile()
        ' Waits up to 100 × 100 ms, about 10 seconds, for a complete line ending in a newline,
        ' since the viewer runs as a separate process.
        For i As Integer = 1 To 100
            If File.Exists(log) AndAlso File.ReadAllText(log).EndsWith(Environment.NewLine) Then Exit For
            Thread.Sleep(100)
        Next
        ' The logged command is the program name followed by the full path of the lowercase-named
        ' message file.
        Assert.Equal("write.exe " & Path.Combine(Path.GetDirectoryName(model.PathName), "line.message"), File.ReadAllText(log).TrimEnd())

        results.OpenReports()
        Dim excel As Microsoft.Office.Interop.Excel.Application = Dalrinor.ZalvaNexAP.APAddInMgr.APExcelMgr.getAPExcelForModel(model.PathName, False).xlReportViewer
        Assert.Equal("ZalvaNexAPReportViewer.xlam", excel.ActiveWorkbook.Name)
        ' The last macro run recorded is the one OpenReports made. Its first argument is the model
        ' path without .asd.
        Dim report As Microsoft.Office.Interop.Excel.MacroRun = excel.MacroRuns(excel.MacroRuns.Count - 1)
        Assert.Equal(model.pathWithoutASD, report.Arguments(0))
        Assert.Equal("ZalvaNexAPReportViewer.xlam!AP_OLE_OpenReport", report.Macro)
    End Sub

    ''' <summary>The unattended run: the program with a project and a model name, as a process.</summary>
    <Fact>
    Public Sub UnattendedRunExitsWithTheCodesExitCodes()
        ' Reuses the model builder. The work folder is two levels above the .asd folder, which is
        ' the test's own folder.
        Dim asd As String = MakeModel("unattended")
        Dim work As String = Path.GetDirectoryName(Path.GetDirectoryName(asd))
        ' An install tree of its own, with the configuration a first start would have asked for.
        Dim asi As String = Path.Combine(work, "ASI")
        Directory.CreateDirectory(Path.Combine(asi, "lib"))
        Directory.CreateDirectory(Path.Combine(asi, "bin"))
        ' Copies every file of the current install's bin, the controller included, so the child
        ' process runs against this private tree.
        For Each f As String In Directory.GetFiles(Path.Combine(Environment.GetEnvironmentVariable("ASI"), "bin"))
            File.Copy(f, Path.Combine(asi, "bin", Path.GetFileName(f)), True)
        Next
        File.WriteAllText(Path.Combine(asi, "bin", "asap.cfg"), "<?xml version=""1.0""?><ZalvaNexAPConfiguration EncodingFormat=""UTF-8"" />")
        Dim project As String = Path.Combine(work, "Plant.apj")
        ' The project holds one model, Line, with a run length of 2, which the output below
        ' reports as two days.
        File.WriteAllText(project, "<?xml version=""1.0""?><Project ProjectName=""Plant"" NodeExpanded=""True""><Folder FolderName=""Lines"" NodeExpanded=""True"">" & _
            "<Model ModelID=""Line"" PathName=""" & asd & """ RunLength=""2"" Server=""None"" RunType=""0"" NamedRunName=""Default"" NumberOfRuns=""1"" SeedIncrement=""1"" Comment="""" Description="""" EncodingFormat=""UTF-8"" /></Folder></Project>")

        Dim run As Func(Of String, Integer) = Function(args)
                                                   Dim info As New ProcessStartInfo("mono", """" & Path.Combine(asi, "bin", "APController.exe") & """ " & args)
                                                   info.UseShellExecute = False
                                                   ' ASI in the child's environment points at the
                                                   ' private tree, not at the tests' install.
                                                   info.EnvironmentVariables("ASI") = asi
                                                   Using p As Process = Process.Start(info)
                                                       Assert.True(p.WaitForExit(90000))
                                                       Return p.ExitCode
                                                   End Using
                                               End Function
        ' The arguments are the quoted project path followed by a model ID.
        Assert.Equal(0, run("""" & project & """ Line"))
        Assert.Contains("Simulating 2 days", File.ReadAllText(Path.Combine(Path.GetDirectoryName(asd), "Line.output")))
        ' Exit codes past 255 reach the parent modulo 256 under Mono on Linux.
        Assert.Equal(1002 Mod 256, run("""" & project & """ NoSuchModel") Mod 256)
    End Sub

    <Fact>
    Public Sub GzResultsAreUnzippedByKind()
        Dim dir As String = Path.Combine(Root, "gz")
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Directory.CreateDirectory(dir)
        For Each name As String In New String() {"Line.message", "stnrep.rep"}
            ' Disposing the GZipOutputStream finishes the gzip stream and closes the file.
            Using gz As New GZipOutputStream(File.Create(Path.Combine(dir, name & ".gz")))
                Dim bytes() As Byte = Text.Encoding.UTF8.GetBytes("contents of " & name)
                gz.Write(bytes, 0, bytes.Length)
            End Using
        Next

        ' The model window's results commands call this module's unzip before opening reports or the message file.
        Dim misc As Type = GetType(APSimulation).Assembly.GetType("Dalrinor.ZalvaNexAP.UI.MiscGlobalConstAndMethods")
        Dim unzip As Action(Of String) = Sub(kind) misc.GetMethod("UnzipGZFilesInPath").Invoke(Nothing, New Object() {dir, [Enum].Parse(misc.GetNestedType("GZType"), kind)})
        ' Unzipping Reports restores the .rep file and deletes its .gz, but leaves Line.message.gz
        ' packed.
        unzip("Reports")
        Assert.Equal("contents of stnrep.rep", File.ReadAllText(Path.Combine(dir, "stnrep.rep")))
        Assert.False(File.Exists(Path.Combine(dir, "stnrep.rep.gz")))
        Assert.False(File.Exists(Path.Combine(dir, "Line.message")))

        ' Unzipping Message then restores the message file.
        unzip("Message")
        Assert.Equal("contents of Line.message", File.ReadAllText(Path.Combine(dir, "Line.message")))
    End Sub

End Class
