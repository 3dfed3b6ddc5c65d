Imports System.Reflection
Imports System.Runtime.Serialization
Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.UI
Imports Program = Dalrinor.ZalvaNexAP.UI.ZalvaNexAP
Imports ZalvaNexAP.Applications.Compare.RemoteLib

''' <summary>
''' Each launcher of the main program, through its own launch function, against an install tree in
''' the temp folder whose bin holds the host-utility stand-in under the launched program's name: the
''' stand-in logs the command line it was started with to bin\&lt;name&gt;.log. $ASI is taken with
''' backslashes, as the main window sets it.
''' </summary>
Public Class LauncherTests
    Implements IDisposable

    ''' <summary>
    ''' Root is made once per test process by MakeRoot when the shared fields initialize; Bin and
    ''' Work come after it because shared fields initialize in declaration order and both are built
    ''' from Root.
    ''' </summary>
    Private Shared ReadOnly Root As String = MakeRoot()
    Private Shared ReadOnly Bin As String = Path.Combine(Root, "bin")
    Private Shared ReadOnly Work As String = Path.Combine(Root, "work")

    ''' <summary>
    ''' Every run starts from an empty tree, so logs or copies from an earlier run can never satisfy
    ''' this run's assertions. The two .asd folders under work are the model folders that the
    ''' project file written by MainWindowWithProject points at.
    ''' </summary>
    Private Shared Function MakeRoot() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "Launchers.Tests")
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Directory.CreateDirectory(Path.Combine(dir, "bin"))
        Directory.CreateDirectory(Path.Combine(dir, "lib"))
        Directory.CreateDirectory(Path.Combine(dir, "work", "LineA.asd"))
        Directory.CreateDirectory(Path.Combine(dir, "work", "LineB.asd"))
        Dim here As String = Path.GetDirectoryName(GetType(LauncherTests).Assembly.Location)
        File.Copy(Path.Combine(here, "asap.exe"), Path.Combine(dir, "bin", "asap.exe"))
        ' The process environment keeps the path as it is, while APEnvironment gets it with
        ' forward slashes turned into backslashes, so a root of /tmp/Launchers.Tests is stored as
        ' \tmp\Launchers.Tests.
        Environment.SetEnvironmentVariable("ASI", dir)
        APEnvironment.ASIEnvVar = dir.Replace("/", "\")
        Return dir
    End Function

    ''' <summary>The stand-in, copied into bin under the name a launcher starts.</summary>
    Private Shared Function Target(ByVal name As String) As String
        Dim exe As String = Path.Combine(Bin, name)
        ' Overwriting lets several tests reuse the same name. Deleting the old log means Logged
        ' can only see a line written by this launch.
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(LauncherTests).Assembly.Location), "HostUtility.exe"), exe, True)
        File.Delete(Path.ChangeExtension(exe, ".log"))
        Return exe
    End Function

    ''' <summary>The command line the stand-in logged, waited for since the launchers don't wait.</summary>
    Private Shared Function Logged(ByVal exe As String) As String
        Dim log As String = Path.ChangeExtension(exe, ".log")
        ' Polls every 100 ms for up to 150 tries, about 15 seconds. The log counts only once it
        ' ends with a newline, so a half-written line is never returned, and TrimEnd then removes
        ' that newline. A launch that never happens yields "(not started)", which fails the
        ' caller's Equal with a readable value.
        For i As Integer = 1 To 150
            If File.Exists(log) AndAlso File.ReadAllText(log).EndsWith(Environment.NewLine) Then Return File.ReadAllText(log).TrimEnd()
            Threading.Thread.Sleep(100)
        Next
        Return "(not started)"
    End Function

    ''' <summary>
    ''' Holds the paths this test instance created next to the runner. xUnit makes a fresh instance
    ''' per test and disposes it, so these paths are removed after each test.
    ''' </summary>
    Private ReadOnly besideRunner As New List(Of String)

    ''' <summary>
    ''' The stand-in under the launched name, with the files named, put beside the running executable
    ''' (the test runner), where the extension wizard and licence menus look for their programs; Dispose
    ''' takes away what was put there.
    ''' </summary>
    Private Function BesideRunnerTarget(ByVal name As String, ByVal ParamArray files As String()) As String
        Dim here As String = Path.GetDirectoryName(GetType(LauncherTests).Assembly.Location)
        Dim dir As String = Path.GetDirectoryName(Application.ExecutablePath)
        ' Only files that were missing are copied and recorded, so Dispose leaves in place any
        ' file that was already beside the runner.
        For Each f As String In files
            If Not File.Exists(Path.Combine(dir, f)) Then
                File.Copy(Path.Combine(here, f), Path.Combine(dir, f))
                besideRunner.Add(Path.Combine(dir, f))
            End If
        Next
        Dim exe As String = Path.Combine(dir, name)
        File.Copy(Path.Combine(here, "HostUtility.exe"), exe, True)
        File.Delete(Path.ChangeExtension(exe, ".log"))
        ' The executable and its log are always recorded for removal, whether or not a file of
        ' that name was there before.
        besideRunner.AddRange({exe, Path.ChangeExtension(exe, ".log")})
        Return exe
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As String In besideRunner
            File.Delete(f)
        Next
    End Sub

    ''' <summary>A menu item of the main window clicked, as the user does.</summary>
    Private Shared Sub ClickMenu(ByVal name As String)
        MainWindowWithProject()
        ' The menu item is read from the non-public instance property of that name and clicked
        ' with PerformClick, so the item's own Click handler runs as it would from the menu.
        CType(GetType(APMainForm).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Program.mainForm, Nothing), MenuItem).PerformClick()
    End Sub

    Private Shared Sub SetShared(ByVal name As String, ByVal value As Object)
        ' Writes a private shared field of APEnvironment, which is used to point a launcher's
        ' executable path at the logging copy. With a wrong name, GetField returns Nothing and
        ' SetValue then throws.
        GetType(APEnvironment).GetField(name, BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, value)
    End Sub

    ''' <summary>The main window as its constructor builds it, less the command line, with a project of two models.</summary>
    Private Shared Function MainWindowWithProject() As TreeView
        If Program.mainForm Is Nothing Then
            ' The form is built once per process and kept in Program.mainForm.
            ' GetUninitializedObject skips APMainForm's constructor, and the base Form constructor
            ' and InitializeComponent are then run by reflection, so the controls exist while the
            ' rest of that constructor never runs.
            Dim form As APMainForm = CType(FormatterServices.GetUninitializedObject(GetType(APMainForm)), APMainForm)
            GetType(Form).GetConstructor(Type.EmptyTypes).Invoke(form, Nothing)
            GetType(APMainForm).GetMethod("InitializeComponent", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, Nothing)
            Program.mainForm = form
            Program.options = New APOptionsForm
        End If
        Dim tree As TreeView = CType(GetType(APMainForm).GetProperty("MainTreeView", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Program.mainForm, Nothing), TreeView)
        ' The project is read only into an empty tree, so later calls reuse the same two-model
        ' project. AutoStatOpensTheSelectedModel takes Nodes(0).Nodes(0) to be LineA.
        If tree.Nodes.Count = 0 Then
            Dim apj As String = Path.Combine(Work, "Plant.apj")
            File.WriteAllText(apj, "<?xml version=""1.0""?>" & vbLf & "<Project ProjectName=""Plant"" NodeExpanded=""True"">" & vbLf & _
                "  <Model ModelID=""LineA"" PathName=""" & Path.Combine(Work, "LineA.asd") & """ RunLength=""24"" Server=""None"" RunType=""2"" NumberOfRuns=""1"" EncodingFormat=""UTF-8"" />" & vbLf & _
                "  <Model ModelID=""LineB"" PathName=""" & Path.Combine(Work, "LineB.asd") & """ RunLength=""24"" Server=""None"" RunType=""2"" NumberOfRuns=""1"" EncodingFormat=""UTF-8"" />" & vbLf & _
                "</Project>" & vbLf)
            APProjectNode.readProject(apj, tree)
        End If
        Return tree
    End Function

    <Fact>
    Public Sub GraphViewerOpensTheGraphFilesQuoted()
        Dim exe As String = Target("GraphViewer.exe")
        APEnvironment.OpenGraphViewer(New String() {Path.Combine(Work, "Queues.apg"), Path.Combine(Work, "two words.apg")})
        Assert.Equal("GraphViewer.exe " & Path.Combine(Work, "Queues.apg") & " """ & Path.Combine(Work, "two words.apg") & """", Logged(exe))
    End Sub

    <Fact>
    Public Sub AutoStatOpensTheSelectedModel()
        Dim exe As String = Target("autostat.exe")
        Dim model As TreeNode = MainWindowWithProject().Nodes(0).Nodes(0)
        Type.GetType("Dalrinor.ZalvaNexAP.UI.MiscGlobalConstAndMethods, APController").GetMethod("LaunchAutoStatForZalvaNex").Invoke(Nothing, New Object() {model})
        Assert.Equal("autostat.exe " & Path.Combine(Work, "LineA.asd"), Logged(exe))
    End Sub

    <Fact>
    Public Sub SimCompareReceivesTheComparePairByRemoting()
        Dim exe As String = Target("SimCompare.exe")
        ' The compare program is found through this private field rather than in bin, so the field
        ' is pointed at the logging copy.
        SetShared("MySimCompareExeFileName", exe)
        MainWindowWithProject()
        ' The first selection, with third argument True, is expected as the left path and the
        ' second, with False, as the right. After the second call the program is expected to have
        ' started.
        Program.LogAPCompareSelection("LineA", Path.Combine(Work, "LineA.asd"), True, True)
        Program.LogAPCompareSelection("LineB", Path.Combine(Work, "LineB.asd"), False, True)

        ' Splitting on spaces means exactly three tokens are expected: the executable name, the
        ' launch code and the port number.
        Dim args As String() = Logged(exe).Split(" "c)
        Assert.Equal(New String() {"SimCompare.exe", APRemoteConst.LaunchCode, APRemoteConst.GetPortNumber}, args)
        ' Activator.GetObject makes a .NET Remoting proxy for the URL built from the logged port.
        ' The properties below are therefore read from the object the main program serves, as the
        ' launched program would read them.
        Dim info As APControllerInfo = CType(Activator.GetObject(GetType(APControllerInfo), APRemoteConst.ServerURL(args(2))), APControllerInfo)
        Assert.Equal(Path.Combine(Work, "LineA.asd"), info.SelectedLeftPath)
        Assert.Equal(Path.Combine(Work, "LineB.asd"), info.SelectedRightPath)
        Assert.Equal(2, info.ModelCount)
        ' ModelCount 2 matches the two Model elements. The first controller node is the project,
        ' named Plant in the project file.
        Assert.Equal("Plant", CType(info.APControllerNodes()(0), APControllerNode).Name)
    End Sub

    <Fact>
    Public Sub SimGanttViewerOpensTheRunsNewGanttFile()
        Dim exe As String = Target("SimGanttViewer.exe")
        SetShared("MySimGanttViewerExeFileName", exe)
        File.WriteAllText(Path.Combine(Work, "run.gvr"), "AP81")
        APEnvironment.LaunchSimGanttViewer(Path.Combine(Work, "run")).WaitForExit()
        Assert.Equal("SimGanttViewer.exe " & Path.Combine(Work, "run.gvr"), Logged(exe))
    End Sub

    <Fact>
    Public Sub ScheduleManagerOpensTheScheduleFile()
        Dim exe As String = Target("apschedmgr.exe")
        APEnvironment.OpenAPSchedMgr(Path.Combine(Work, "run.schedule")).WaitForExit()
        Assert.Equal("apschedmgr.exe " & Path.Combine(Work, "run.schedule"), Logged(exe))
    End Sub

    <Fact>
    Public Sub DiagnosticsToolOpensTheRunWithoutItsLtsExtension()
        Dim exe As String = Target("apdt.exe")
        APEnvironment.OpenAPDiagnosticsTool(Path.Combine(Work, "run.lts")).WaitForExit()
        Assert.Equal("apdt.exe " & Path.Combine(Work, "run"), Logged(exe))
    End Sub

    <Fact>
    Public Sub AutoModUtilitiesAndProcessServerStartBesideAutoMod()
        Target("am2.exe")
        Dim pathEditor As String = Target("PathEditor.exe")
        Dim procServ As String = Target("procserv.exe")
        ' Registering am2.exe from bin makes bin the folder where the utility and the process
        ' server are expected to start. procserv gets the -s switch and PathEditor gets no
        ' arguments.
        AMEnvironment.AddAutoMod(New AMExecutable(Path.Combine(Bin, "am2.exe")), True)

        AMEnvironment.LaunchAutoModUtility(AMEnvironment.AMUtilities.PathEditor)
        AMEnvironment.LaunchProcessServer()
        Assert.Equal("PathEditor.exe", Logged(pathEditor))
        Assert.Equal("procserv.exe -s", Logged(procServ))
    End Sub

    <Fact>
    Public Sub ExtensionWizardGetsTheEngineVersionAndTheUpgradeMode()
        Dim exe As String = BesideRunnerTarget("APExtWizard.exe", "APExtTemplate.xml", "APExtWiz2005.Template.xml", "APExtWiz2010.Template.xml")
        ClickMenu("mnuWizard")
        Assert.Equal("APExtWizard.exe 10.0.3", Logged(exe))
        ' The first log is deleted before the second click; otherwise Logged would return the
        ' first launch's line at once.
        File.Delete(Path.ChangeExtension(exe, ".log"))
        ClickMenu("mnuUpgradeProj")
        Assert.Equal("APExtWizard.exe 10.0.3 UpgradeVCProjMode", Logged(exe))
    End Sub

    <Fact>
    Public Sub LicenceMenuStartsTheLicenceManagerForThisProduct()
        Dim exe As String = BesideRunnerTarget("SimLM.exe")
        ClickMenu("mnuAuthorize")
        Assert.Equal("SimLM.exe AP", Logged(exe))
    End Sub

End Class
