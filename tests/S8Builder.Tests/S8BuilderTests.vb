Imports System.Xml
Imports S8Builder

''' <summary>
''' Converts the hand-made model line.xml (work entry point, storage area, work center with a
''' resource, breakdown and a named distribution, conveyor, work complete) as the program does:
''' the form's conversion, its dialog and its command line.
''' </summary>
Public Class S8BuilderTests
    Implements IDisposable

    ''' <summary>
    ''' A fixed folder that the constructor empties before each test, so outputs from another test
    ''' never meet this test's assertions; Dispose leaves it in place.
    ''' </summary>
    Private ReadOnly m_Dir As String = Path.Combine(Path.GetTempPath(), "S8Builder.Tests")
    Private ReadOnly m_Model As String = Path.Combine(Path.GetDirectoryName(GetType(S8BuilderTests).Assembly.Location), "line.xml")
    ''' <summary>
    ''' Holds the form the test created last, which Dispose disposes.
    ''' </summary>
    Private m_Form As frmS8

    Public Sub New()
        If Directory.Exists(m_Dir) Then Directory.Delete(m_Dir, True)
        Directory.CreateDirectory(m_Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Form IsNot Nothing Then m_Form.Dispose()
    End Sub

    ' The program takes paths with backslashes; Mono maps them (MONO_IOMAP=all).
    Private Function Win(ByVal unixPath As String) As String
        Return unixPath.Replace("/", "\")
    End Function

    Private Function ShowForm() As frmS8
        ' Show raises Load, and DoEvents lets pending messages run, so the form reaches its
        ' started state. The second ShowForm in DialogConvertsAndKeepsThePaths expects the saved
        ' paths already in the text boxes at this point.
        m_Form = New frmS8()
        m_Form.Show()
        Application.DoEvents()
        Return m_Form
    End Function

    Private Function Ctl(Of T As Control)(ByVal name As String) As T
        ' Searches all child controls by name. A name that matches no control makes the (0) index
        ' throw.
        Return CType(m_Form.Controls.Find(name, True)(0), T)
    End Function

    ' A copy of line.xml with a Visual Logic element.
    Private Function WithVisualLogic() As String
        Dim doc As New XmlDocument()
        doc.Load(m_Model)
        ' An empty VL element added at the root is enough for the dialog to report Visual Logic.
        doc.DocumentElement.AppendChild(doc.CreateElement("VL"))
        Dim file As String = Path.Combine(m_Dir, "logic.xml")
        doc.Save(file)
        Return file
    End Function

    Private Function RunProgram(ByVal ParamArray args As String()) As Integer
        Dim exe As String = GetType(frmS8).Assembly.Location
        ' Runs the program's own assembly under mono with each argument in double quotes, so a
        ' path with spaces stays one argument. The working folder is m_Dir, where relative
        ' destinations resolve. ExitCode throws if the process is still running after the
        ' 60-second wait.
        Dim info As New ProcessStartInfo("mono", """" & exe & """ """ & String.Join(""" """, args) & """")
        info.UseShellExecute = False
        info.WorkingDirectory = m_Dir
        Using p As Process = Process.Start(info)
            p.WaitForExit(60000)
            Return p.ExitCode
        End Using
    End Function

    Private Shared Sub AssertModelFolder(ByVal folder As String)
        ' A converted model folder holds model.amo and main~.asy. Its SIMUL8.arc subfolder holds
        ' model.amo, the logic in model~.asy and the conveyor system in conv.asy.
        Dim arc As String = Path.Combine(folder, "SIMUL8.arc")
        Dim logic As String = File.ReadAllText(Path.Combine(arc, "model~.asy"))
        Assert.Contains("COMPSYS name SIMUL8", File.ReadAllText(Path.Combine(folder, "model.amo")))
        Assert.Contains("PROCSYS name model~", File.ReadAllText(Path.Combine(arc, "model.amo")))
        Assert.Contains("struct Route", File.ReadAllText(Path.Combine(folder, "main~.asy")))
        ' each object, its links and the distributions
        For id As Integer = 1 To 5
            ' Objects with IDs 1 to 5 are each expected to get an arriving procedure.
            Assert.Contains("begin PP" & id & " arriving", logic)
        Next
        ' Routes are expected both out of and into the link from object 1 to object 2, and out of
        ' the link from object 4 to object 5.
        Assert.Contains("insert AddRoute(1,2,2,100.0,1,0) into VrouteListOut(AiID)", logic)
        Assert.Contains("insert AddRoute(1,2,2,100.0,1,0) into VrouteListIn(AiID)", logic)
        Assert.Contains("insert AddRoute(1,4,5,100.0,1,0) into VrouteListOut(AiID)", logic)
        Assert.Contains("insert AddTaskResource(6,0,1,1,0,0,0) into VtaskResourceList(AiID)", logic)
        Assert.Contains("set VrMTBF(AiID,1,1) = EXPONENTIAL", logic)
        ' The named distribution keeps its name at index 1. Its number 101 is used both as the
        ' timing type and as a branch of the generated distribution function.
        Assert.Contains("set VrTimingDT(AiID,1) = 101", logic)
        Assert.Contains("set VsUserDistName(1) = ""Cycle mix""", logic)
        Assert.Contains("else if (theDistribType = 101 ) then begin", logic)
        Assert.Contains("begin Fdistribution function", logic)
        Assert.Contains("begin Stiming", logic)
        ' The distribution-count placeholder must have been replaced in the written text.
        Assert.DoesNotContain("REPLACEWITHDISTRIBCOUNT", logic)
        ' The conveyor, object 4, gets the station staE4.
        Assert.Contains("CONVSTATION name staE4", File.ReadAllText(Path.Combine(arc, "conv.asy")))
    End Sub

    <Fact>
    Public Sub ConvertWritesTheModelFolder()
        Dim form As New frmS8()
        m_Form = form
        ' Convert2Amod takes the source, the destination folder, the model name and an extension,
        ' and writes the folder name.extension, here line.sdxarc.
        Assert.Equal(frmS8.Error.None, form.Convert2Amod(m_Model, Win(m_Dir), "line", "sdxarc"))
        AssertModelFolder(Path.Combine(m_Dir, "line.sdxarc"))
    End Sub

    <Fact>
    Public Sub ConvertReportsABuildThatStopsOnAMissingElement()
        ' line.xml without the work entry point's Routemode
        Dim doc As New XmlDocument()
        doc.Load(m_Model)
        Dim entry As XmlNode = doc.SelectSingleNode("//SimulationObject[@Type='Work Entry Point']")
        ' Without Routemode the build stops: the result is Error.Converting and no model folder is
        ' left behind.
        entry.RemoveChild(entry.SelectSingleNode("Routemode"))
        Dim model As String = Path.Combine(m_Dir, "noroute.xml")
        doc.Save(model)
        m_Form = New frmS8()
        Assert.Equal(frmS8.Error.Converting, m_Form.Convert2Amod(model, Win(m_Dir), "noroute", "sdxarc"))
        Assert.False(Directory.Exists(Path.Combine(m_Dir, "noroute.sdxarc")))
    End Sub

    <Fact>
    Public Sub ConvertBuildsAGermanWorkComplete()
        ' line.xml with the work complete's German type name
        Dim doc As New XmlDocument()
        doc.Load(m_Model)
        doc.SelectSingleNode("//SimulationObject[@ID='5']/@Type").Value = "Senke"
        Dim model As String = Path.Combine(m_Dir, "senke.xml")
        doc.Save(model)
        m_Form = New frmS8()
        Assert.Equal(frmS8.Error.None, m_Form.Convert2Amod(model, Win(m_Dir), "senke", "sdxarc"))
        AssertModelFolder(Path.Combine(m_Dir, "senke.sdxarc"))
        ' The German type name still gives the work complete the BIGNUMBER maximum, as the English
        ' one gets.
        Assert.Contains("set ViMaxConts(5) = BIGNUMBER", File.ReadAllText(Path.Combine(m_Dir, "senke.sdxarc", "SIMUL8.arc", "model~.asy")))
    End Sub

    <Fact>
    Public Sub ConvertBuildsAGermanModelAsTheEnglishOne()
        ' line.xml with a work center in-mode to be made passive and a storage area that starts
        ' full and sets a label, once with English and once with German type names
        Dim german As String() = {"Quelle", "Lagerbereich", "Arbeitsplatz", "Fördertechnik", "Senke", "Ressource"}
        Dim logic(1) As String
        For pass As Integer = 0 To 1
            Dim doc As New XmlDocument()
            doc.Load(m_Model)
            ' InRoutemode 14 is a mode that the routing check rewrites, as
            ' RoutingNamedAtBothEndsBecomesPassive shows. The storage area also starts with two
            ' loads and gets a copy of the first LabelActions element.
            doc.SelectSingleNode("//SimulationObject[@ID='3']/InRoutemode").InnerText = "14"
            Dim area As XmlNode = doc.SelectSingleNode("//SimulationObject[@ID='2']")
            area.SelectSingleNode("InitialConts").InnerText = "2"
            area.AppendChild(doc.SelectSingleNode("//LabelActions").CloneNode(True))
            If pass = 1 Then
                For Each obj As XmlElement In doc.SelectNodes("//SimulationObject")
                    ' The german array is indexed by ID minus 1, so the names follow object IDs 1
                    ' to 6 in this order: entry, storage, work center, conveyor, work complete,
                    ' resource.
                    obj.SetAttribute("Type", german(CInt(obj.GetAttribute("ID")) - 1))
                Next
            End If
            Dim model As String = Path.Combine(m_Dir, "lang" & pass & ".xml")
            doc.Save(model)
            m_Form = New frmS8()
            ' Both passes end in Error.Converting yet still write the logic. The two texts must
            ' match, so German type names must change nothing in the output.
            Assert.Equal(frmS8.Error.Converting, m_Form.Convert2Amod(model, Win(m_Dir), "lang" & pass, "sdxarc"))
            logic(pass) = File.ReadAllText(Path.Combine(m_Dir, "lang" & pass & ".sdxarc", "SIMUL8.arc", "model~.asy"))
        Next
        Assert.Equal(logic(0), logic(1))
    End Sub

    <Fact>
    Public Sub ConvertTakesEachObjectsLifoAndUseLimit()
        ' a second storage area that is LIFO where the first is not, and a second work
        ' complete with a use limit where the first has none
        Dim doc As New XmlDocument()
        doc.Load(m_Model)
        Dim area As XmlElement = doc.SelectSingleNode("//SimulationObject[@ID='2']")
        Dim sink As XmlElement = doc.SelectSingleNode("//SimulationObject[@ID='5']")
        ' Setting InnerXml re-parses the element with the extra child appended, giving the first
        ' area LIFO 0 and the first sink Uselimit 0. The clones get new IDs and names and flip
        ' those values, and the counted sink gets MaxConts 50.
        area.InnerXml &= "<LIFO>0</LIFO>"
        sink.InnerXml &= "<Uselimit>0</Uselimit>"
        Dim stack As XmlElement = area.CloneNode(True)
        stack.SetAttribute("ID", "7") : stack.SetAttribute("Name", "Stack")
        stack.SelectSingleNode("LIFO").InnerText = "1"
        Dim counted As XmlElement = sink.CloneNode(True)
        counted.SetAttribute("ID", "8") : counted.SetAttribute("Name", "Counted")
        counted.SelectSingleNode("Uselimit").InnerText = "1" : counted.SelectSingleNode("MaxConts").InnerText = "50"
        area.ParentNode.AppendChild(stack) : area.ParentNode.AppendChild(counted)
        Dim model As String = Path.Combine(m_Dir, "each.xml")
        doc.Save(model)
        m_Form = New frmS8()
        Assert.Equal(frmS8.Error.None, m_Form.Convert2Amod(model, Win(m_Dir), "each", "sdxarc"))
        Dim logic As String = File.ReadAllText(Path.Combine(m_Dir, "each.sdxarc", "SIMUL8.arc", "model~.asy"))
        ' Each object's own flags are used: LIFO 0 and 1 give false and true, and a sink without a
        ' use limit gets BIGNUMBER while Uselimit 1 keeps MaxConts 50.
        Assert.Contains("set ViLifo(2) = false", logic)
        Assert.Contains("set ViLifo(7) = true", logic)
        Assert.Contains("set ViMaxConts(5) = BIGNUMBER", logic)
        Assert.Contains("set ViMaxConts(8) = 50", logic)
    End Sub

    <Fact>
    Public Sub ConvertBuildsAnAngledConveyorInTheModelsDistanceUnit()
        ' line.xml in feet with its conveyor drawn up and to the right, then line.xml in meters
        Dim doc As New XmlDocument()
        doc.Load(m_Model)
        ' Distance unit 1 is written as Feet in conv.asy, and Yinc -5 tilts the conveyor.
        doc.SelectSingleNode("//Units/Distance").InnerText = "1"
        doc.SelectSingleNode("//SimulationObject[@ID='4']/DisplayData/Yinc").InnerText = "-5"
        Dim model As String = Path.Combine(m_Dir, "feet.xml")
        doc.Save(model)
        m_Form = New frmS8()
        Assert.Equal(frmS8.Error.None, m_Form.Convert2Amod(model, Win(m_Dir), "feet", "sdxarc"))
        Assert.Equal(frmS8.Error.None, m_Form.Convert2Amod(m_Model, Win(m_Dir), "line", "sdxarc"))
        Dim arc As String = Path.Combine(m_Dir, "feet.sdxarc", "SIMUL8.arc")
        ' the end point lies 12 along (10, 5) from (50, -20)
        Dim logic As String = File.ReadAllText(Path.Combine(arc, "model~.asy"))
        ' The vector (10, 5) has length √125 ≈ 11.180, so 12 along it adds 12×10/11.180 ≈ 10.733
        ' and 12×5/11.180 ≈ 5.367, giving 60.733 and -14.633.
        Assert.Contains("set VrObjectPos(4, 1) = 60.733", logic)
        Assert.Contains("set VrObjectPos(4, 2) = -14.633", logic)
        ' The conveyor speed 0.5 is written with the model's distance unit: Feet for this copy and
        ' Meters for line.xml.
        Assert.Contains("vel 0.5 Feet Minutes", File.ReadAllText(Path.Combine(arc, "conv.asy")))
        Assert.Contains("vel 0.5 Meters Minutes", File.ReadAllText(Path.Combine(m_Dir, "line.sdxarc", "SIMUL8.arc", "conv.asy")))
    End Sub

    <Fact>
    Public Sub DisplayPropertyStoresTheGivenDisplay()
        ' display 1 replaced, display 2 added, on a resource, a queue and a label
        Dim resource As New AMODSYSProcess.Resource With {.Number = 2}
        Dim queue As New AMODSYSProcess.Queue With {.Number = 2}
        Dim label As New AMODSYSProcess.Label With {.Number = 2}
        ' With Number 2, only display 1 is created here; assigning index 1 replaces it and
        ' assigning index 2 adds one. Queue uses its Display property because its default indexer
        ' holds the per-unit value, as queue(3) = 9 in the next test shows.
        resource.SetDisplay(1, Nothing, Nothing, Nothing)
        queue.SetDisplay(1, Nothing, Nothing, Nothing)
        label.SetDisplay(1, Nothing, Nothing, Nothing)
        Dim shown(5) As AMODSYSProcess.ItemDisplay
        For i As Integer = 0 To 5
            shown(i) = New AMODSYSProcess.ItemDisplay With {.color = AMODSYSProcess.AmodColors.RED}
        Next
        resource(1) = shown(0) : resource(2) = shown(1)
        queue.Display(1) = shown(2) : queue.Display(2) = shown(3)
        label(1) = shown(4) : label(2) = shown(5)
        ' The six displays must come back in the order they were assigned.
        Assert.Equal(shown, New AMODSYSProcess.ItemDisplay() {resource(1), resource(2), queue.Display(1), queue.Display(2), label(1), label(2)})
    End Sub

    <Fact>
    Public Sub CapacityAndDisplayAreReadByUnitIndex()
        ' five units, only unit 3 set
        Dim resource As New AMODSYSProcess.Resource With {.Number = 5}
        Dim counter As New AMODSYSProcess.Counter With {.Number = 5}
        Dim queue As New AMODSYSProcess.Queue With {.Number = 5}
        Dim label As New AMODSYSProcess.Label With {.Number = 5}
        ' Counter and Queue store their value through the default indexer and Resource through
        ' Capacity. Every read uses unit 3, the only unit set, and the displays report Index 3, so
        ' units are addressed by number, not by position.
        resource.Capacity(3) = 7 : counter(3) = 8 : queue(3) = 9
        resource.SetDisplay(3, Nothing, Nothing, Nothing)
        queue.SetDisplay(3, Nothing, Nothing, Nothing)
        label.SetDisplay(3, Nothing, Nothing, Nothing)
        Assert.Equal(New Integer() {7, 8, 9, 3, 3, 3}, New Integer() {resource.Capacity(3), counter(3), queue(3), resource(3).Index, queue.Display(3).Index, label(3).Index})
    End Sub

    <Fact>
    Public Sub LoweringNumberDropsWhatLiesAboveIt()
        ' capacities and displays at units 1 to 4, lowered to 2 units, then the system file written
        Dim amod As New AMODSYSProcess("lowered")
        Dim resource As AMODSYSProcess.Resource = amod.Resources.Add("R", 4)
        Dim counter As New AMODSYSProcess.Counter With {.Name = "C", .Number = 4}
        amod.Counters.Add(counter)
        Dim queue As AMODSYSProcess.Queue = amod.Queues.Add("Q", 4)
        Dim label As AMODSYSProcess.Label = amod.Labels.Add("L", 4)
        For i As Integer = 1 To 4
            resource.Capacity(i) = 10 + i : counter(i) = 10 + i : queue(i) = 10 + i
            queue.SetDisplay(i, Nothing, Nothing, Nothing) : label.SetDisplay(i, Nothing, Nothing, Nothing)
        Next
        ' Lowering Number from 4 to 2 must drop units 3 and 4 from what WriteSystem writes.
        resource.Number = 2 : counter.Number = 2 : queue.Number = 2 : label.Number = 2
        amod.WriteSystem("lowered", Win(m_Dir))
        Dim text As String = File.ReadAllText(Path.Combine(m_Dir, "lowered.asy"))
        ' The backreference lets "cap N 1N" match only unit 1 with 11 and unit 2 with 12. The
        ' three items with capacities (resource, counter and queue) give 6 matches, and the two
        ' items with displays (queue and label) give 4 dis lines.
        Assert.Equal(6, System.Text.RegularExpressions.Regex.Matches(text, "cap ([12]) 1\1\r?\n").Count)
        Assert.Equal(4, System.Text.RegularExpressions.Regex.Matches(text, "dis [12] ").Count)
        Assert.Equal(0, System.Text.RegularExpressions.Regex.Matches(text, "(cap|dis) [34] ").Count)
    End Sub

    <Fact>
    Public Sub DialogConvertsAndKeepsThePaths()
        ShowForm()
        Ctl(Of TextBox)("txtSimul8").Text = m_Model
        Ctl(Of TextBox)("txtAutoMod").Text = Win(Path.Combine(m_Dir, "line.mod"))
        ' The destination line.mod becomes the model folder line.arc. Success shows "Complete" in
        ' the message box and writes no SIMUL8.err.
        Ctl(Of Button)("btnConvert").PerformClick()
        Assert.Equal("Complete", Ctl(Of RichTextBox)("rtfMsg").Text)
        AssertModelFolder(Path.Combine(m_Dir, "line.arc"))
        Assert.False(File.Exists(Path.Combine(m_Dir, "SIMUL8.err")))

        ' closing saves the paths, the next start shows them
        m_Form.Close()
        ShowForm()
        Assert.Equal(m_Model, Ctl(Of TextBox)("txtSimul8").Text)
        Assert.Equal(Win(Path.Combine(m_Dir, "line.mod")), Ctl(Of TextBox)("txtAutoMod").Text)
    End Sub

    <Fact>
    Public Sub DialogReportsVisualLogicInTheErrorFile()
        ShowForm()
        Ctl(Of TextBox)("txtSimul8").Text = WithVisualLogic()
        Ctl(Of TextBox)("txtAutoMod").Text = Win(Path.Combine(m_Dir, "logic.mod"))
        Ctl(Of Button)("btnConvert").PerformClick()
        ' SIMUL8.err is written to the destination's folder, m_Dir.
        Assert.Equal(frmS8.Error.Converting, m_Form.ErrorCode)
        Dim err As String = File.ReadAllText(Path.Combine(m_Dir, "SIMUL8.err"))
        Assert.Contains("Visual Logic has been detected", err)
        ' the model is written all the same
        AssertModelFolder(Path.Combine(m_Dir, "logic.arc"))
    End Sub

    <Fact>
    Public Sub CommandLineConvertsAndExitsZero()
        ' -s names the source and -d the destination. The destination's extension is replaced, so
        ' line.x gives line.sdxarc.
        Assert.Equal(0, RunProgram("-s", m_Model, "-d", Win(Path.Combine(m_Dir, "line.x"))))
        AssertModelFolder(Path.Combine(m_Dir, "line.sdxarc"))
    End Sub

    <Fact>
    Public Sub CommandLineTakesADestinationInTheCurrentFolder()
        ' A bare name resolves against the working folder that RunProgram sets, m_Dir.
        Assert.Equal(0, RunProgram("-s", m_Model, "-d", "line.x"))
        AssertModelFolder(Path.Combine(m_Dir, "line.sdxarc"))
    End Sub

    <Fact>
    Public Sub ConvertKeepsProfileAndBoundedSamplesAndLabelActions()
        ' a profile of long times, a bounded sample that rescans both ends, and the arrivals'
        ' toggle and add-a-sample actions on the Weight label
        Dim doc As New XmlDocument()
        doc.Load(m_Model)
        Dim dists As XmlNode = doc.SelectSingleNode("//Distributions")
        ' Profile 102 holds the cumulative probabilities 0.25 and 1, which become the weights 0.25
        ' and 1 − 0.25 = 0.75 in oneof. Distribution 103 keeps a sample between the bounds 1 and
        ' 9.
        dists.InnerXml &= "<Distribution ID='102' Name='Long jobs'><DistrbutionType>2</DistrbutionType><Submode1>4</Submode1><ProfileCells>" &
            "<ProfileItem><Samplevalue>30000</Samplevalue><CProbability>0.25</CProbability></ProfileItem>" &
            "<ProfileItem><Samplevalue>45000.5</Samplevalue><CProbability>1</CProbability></ProfileItem></ProfileCells></Distribution>" &
            "<Distribution ID='103' Name='Kept in range'><DistrbutionType>9</DistrbutionType><Submode2>3</Submode2><LowerBound>1</LowerBound><UpperBound>9</UpperBound>" &
            "<SampleData><DistribType>3</DistribType><DistParam1>5</DistParam1><DistParam2>4</DistParam2><DistParam3>0</DistParam3><DistParam4>0</DistParam4></SampleData></Distribution>"
        Dim actions As XmlNode = doc.SelectSingleNode("//SimulationObject[@ID='1']/LabelActions")
        ' Two actions are added on label 1, which is Weight in the output. Code 8 toggles it
        ' between 0 and 1, and code 7 adds a sample whose type 2 is written as FIXED with
        ' parameter 1.
        actions.InnerXml &= "<LabelAction><ActionCode>8</ActionCode><Label>1</Label></LabelAction>" &
            "<LabelAction><ActionCode>7</ActionCode><Label>1</Label><LabelActionSampleData><DistribType>2</DistribType><DistParam1>1</DistParam1><DistParam2>0</DistParam2><DistParam3>0</DistParam3><DistParam4>0</DistParam4></LabelActionSampleData></LabelAction>"
        Dim model As String = Path.Combine(m_Dir, "more.xml")
        doc.Save(model)
        m_Form = New frmS8()
        Assert.Equal(frmS8.Error.None, m_Form.Convert2Amod(model, Win(m_Dir), "more", "sdxarc"))
        Dim logic As String = File.ReadAllText(Path.Combine(m_Dir, "more.sdxarc", "SIMUL8.arc", "model~.asy"))
        Assert.Contains("return oneof(0.25:30000,0.75:45000.5)", logic)
        ' an in-range sample ends the loop; one outside a rescanned bound is drawn again
        Assert.Contains("else if (VrTemp>=theParam1 and VrTemp<=theParam2) then begin", logic)
        Dim weight As String = "AloadPtrRelease Weight"
        Assert.Contains("if (" & weight & " = 0) then set " & weight & " = 1 else set " & weight & " = 0", logic)
        Assert.Contains("set " & weight & " = " & weight & " + Fdistribution(FIXED,1,0,0,0,null)", logic)
    End Sub

    <Fact>
    Public Sub CommandLineExitCodesForBadSources()
        ' Expected exit codes: 1 for a missing source, 3 for XML of another shape (with no folder
        ' created), and 4 when model~.asy can't be written.
        Dim other As String = Path.Combine(m_Dir, "other.xml")
        File.WriteAllText(other, "<Model><Name>x</Name></Model>")
        Assert.Equal(1, RunProgram("-s", Path.Combine(m_Dir, "missing.xml"), "-d", Win(Path.Combine(m_Dir, "a.x"))))
        Assert.Equal(3, RunProgram("-s", other, "-d", Win(Path.Combine(m_Dir, "b.x"))))
        Assert.False(Directory.Exists(Path.Combine(m_Dir, "b.sdxarc")))
        ' a system file that can't be written (a folder holds its name)
        Directory.CreateDirectory(Path.Combine(m_Dir, "c.sdxarc", "SIMUL8.arc", "model~.asy"))
        Assert.Equal(4, RunProgram("-s", m_Model, "-d", Win(Path.Combine(m_Dir, "c.x"))))
    End Sub

    <Fact>
    Public Sub WriteSystemLeavesOutItemsRemovedByNameAndTakesTheSystemName()
        ' each part added by name and removed by name; written without a name, as "line1"
        Dim system As New AMODSYSProcess("line1")
        ' Each collection gets an item by name and loses it by name. T2, added after T1 is
        ' removed, sits at index 1, so removal closes the gap and indexing starts at 1.
        system.Resources.Add("R1") : system.Resources.Remove("R1")
        system.OrderLists.Add("OL1") : system.OrderLists.Remove("OL1")
        system.Variables.Add("V1") : system.Variables.Remove("V1")
        system.Variables.Add("V2", "IntegerList") : system.Variables.Remove("V2")
        system.Counters.Add("C1") : system.Counters.Remove("C1")
        system.Functions.Add("F1") : system.Functions.Remove("F1")
        system.SourceFiles.Add("S1") : system.SourceFiles.Remove("S1")
        system.StateSets.Add("St1") : system.StateSets.Remove("St1")
        system.Tables.Add("T1") : system.Tables.Remove("T1")
        system.Tables.Add("T2")
        Assert.Equal("T2", system.Tables(1).Name)
        ' Written with no name, the file takes the system's name, line1.asy. It must equal the
        ' file of a system that only ever held T2, so removed items leave no trace.
        system.WriteSystem(Path:=Win(m_Dir))
        Dim plain As New AMODSYSProcess("plain")
        plain.Tables.Add("T2")
        plain.WriteSystem("plain", Win(m_Dir))
        Assert.Equal(File.ReadAllText(Path.Combine(m_Dir, "plain.asy")), File.ReadAllText(Path.Combine(m_Dir, "line1.asy")))
        ' Call lets WriteSystem run on a new conveyor without keeping a reference to it.
        Call New AMODSYSConveyor("conv1").WriteSystem(Path:=Win(m_Dir))
        Assert.True(File.Exists(Path.Combine(m_Dir, "conv1.asy")), "the conveyor system takes its own name")
    End Sub

    <Fact>
    Public Sub RoutingNamedAtBothEndsBecomesPassive()
        ' the work entry point pushes to the work center, which also pulls from it
        Dim doc As New XmlDocument()
        ' In pushes to Mill (Routemode 2, with Mill in its OutputList), while Mill lists In as an
        ' input with InRoutemode 4, so the route is named at both ends. Saw has InRoutemode 14.
        doc.LoadXml("<SIMUL8XML><SimulationObjects>" &
            "<SimulationObject ID='1' Name='In' Type='Work Entry Point'><Index>1</Index><Unlimited>0</Unlimited><Routemode>2</Routemode>" &
            "<OutputList><Link><ObjectID>2</ObjectID></Link></OutputList></SimulationObject>" &
            "<SimulationObject ID='2' Name='Mill' Type='Work Center'><Index>2</Index><InRoutemode>4</InRoutemode><Routemode>1</Routemode>" &
            "<InputList><Link><ObjectID>1</ObjectID></Link></InputList></SimulationObject>" &
            "<SimulationObject ID='3' Name='Saw' Type='Work Center'><Index>3</Index><InRoutemode>14</InRoutemode><Routemode>1</Routemode></SimulationObject>" &
            "</SimulationObjects></SIMUL8XML>")
        ShowForm()
        ' BuildS8 reports into the form's rtfMsg box, which is read below.
        Dim builder As New BuildS8(m_Form)
        ' ValidateRoutings returns False. It reports mode 4 as ambiguous IN_PRIORITY and mode 14
        ' as unsupported IN_LOCKED, and rewrites both InRoutemode values in the document to 7.
        Assert.False(builder.ValidateRoutings(doc.GetElementsByTagName("SimulationObject")))
        Dim messages As String = Ctl(Of RichTextBox)("rtfMsg").Text
        Assert.Contains("Ambiguous routing " & vbTab & "Route In" & vbTab & "Mill" & vbTab & "IN_PRIORITY", messages)
        Assert.Contains("Unsupported routing " & vbTab & "Route In" & vbTab & "Saw" & vbTab & "IN_LOCKED", messages)
        Assert.Equal("7", doc.SelectSingleNode("//SimulationObject[@ID='2']/InRoutemode").InnerText)
        Assert.Equal("7", doc.SelectSingleNode("//SimulationObject[@ID='3']/InRoutemode").InnerText)
    End Sub
End Class
