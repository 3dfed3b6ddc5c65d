Imports System.Reflection
Imports APGanttViewer
Imports ZalvaNexAP.Applications.Common
Imports ZalvaNexAP.Applications.Gantt

''' <summary>
''' Runs the viewer's own read job (ReadGanttFile, which the main form queues for a file it opens)
''' on hand-made runs, then the colour scheme and details jobs on what it read. The main form is
''' built as the program builds it; only the start test shows it, with its own run in place of the
''' test host's command line.
''' </summary>
Public Class GanttViewerTests

    ''' <summary>
    ''' Each instance uses its own GUID subfolder under one shared temp folder, so tests never read
    ''' each other's files.
    ''' </summary>
    Private ReadOnly m_Dir As String = Path.Combine(Path.GetTempPath(), "SimGanttViewer.Tests", Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' A fresh main form is built for every test, so AllColorSchemes and open runs start empty.
    ''' </summary>
    Private ReadOnly m_Main As APGanttMain

    ''' <summary>
    ''' These two times bound each run; the old-format test expects an eight-hour span (28 800 s),
    ''' and each event offset in the fixtures falls inside it.
    ''' </summary>
    Private Const SimStart As String = "01/05/26 08:00:00 AM"
    Private Const SimEnd As String = "01/05/26 04:00:00 PM"

    Public Sub New()
        Directory.CreateDirectory(m_Dir)
        m_Main = New APGanttMain()
    End Sub

    ''' <summary>
    ''' Unlike the compare tests, this Write creates no folders, so every fixture name is flat
    ''' within m_Dir.
    ''' </summary>
    Private Function Write(ByVal name As String, ByVal ParamArray lines As String()) As String
        Dim fileName As String = Path.Combine(m_Dir, name)
        File.WriteAllLines(fileName, lines)
        Return fileName
    End Function

    ''' <summary>
    ''' Finds a non-public instance method by name on the target's runtime type. An overloaded name
    ''' would make GetMethod ambiguous.
    ''' </summary>
    Private Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    ' Reads the run as the main form's worker does and returns the container it added.
    Private Function Read(ByVal fileName As String) As APGanttContainer
        ' ReadGanttFile runs here on the test thread, with a run index taken from the form. The
        ' form's default member then returns the container it stored under the file name.
        CallPrivate(m_Main, "ReadGanttFile", New APGanttContainer(fileName, m_Main.AssignRunIndex))
        Return m_Main(fileName)
    End Function

    Private Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        ' Polls for up to 20 seconds. DoEvents lets work the form posts back to its UI thread run
        ' between checks. The final Assert fails the test if the condition never held.
        Dim limit As Date = Now.AddSeconds(20)
        Do Until condition() OrElse Now > limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(condition())
    End Sub

    ' Clicks OK on the next message box the form shows.
    Private Shared Sub AnswerNextMessageBox()
        ' A Forms Timer ticks on the UI thread, so it still fires while a modal box runs its own
        ' message loop. It must be started before the call that shows the box.
        Dim timer As New Timer()
        timer.Interval = 200
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       For Each c As Control In f.Controls
                                           If TypeOf c Is Button AndAlso c.Text = "OK" Then
                                               ' The timer stops before clicking, so only one OK
                                               ' button is pressed.
                                               timer.Stop()
                                               CType(c, Button).PerformClick()
                                               Exit Sub
                                           End If
                                       Next
                                   Next
                               End Sub
        timer.Start()
    End Sub

    Private Function OldFormatRun() As String
        ' old.lts names one lot, Lot1, and old.apc lists two state names; the run reads both
        ' beside old.gnt.
        Write("old.lts", "Lot1" & vbTab & "Lot" & vbTab & "100" & vbTab & "0" & vbTab & "1")
        Write("old.apc", "PROCSTATE" & vbTab & "P", "IDLESTATE" & vbTab & "I")
        ' old.gnt has the time span line, then station and operator sections up to ~END_HEADER,
        ' then events given as start and end seconds. The last event leaves the station field
        ' empty and names Lot1.
        Return Write("old.gnt", SimStart & vbTab & SimEnd, "~STATION", "Stn1", "Stn2", "~OPER", "Oper1", "~END_HEADER",
                     "0" & vbTab & "3600" & vbTab & "1" & vbTab & "1" & vbTab & "Stn1",
                     "3600" & vbTab & "9000" & vbTab & "2" & vbTab & "2" & vbTab & "Stn1",
                     "0" & vbTab & "7200" & vbTab & "2" & vbTab & "3" & vbTab & "Stn2",
                     "100" & vbTab & "4000" & vbTab & "1" & vbTab & "4" & vbTab & "" & vbTab & "Lot1")
    End Function

    <Fact>
    Public Sub OldFormatRunIsReadWithItsLimitAndStateFiles()
        Dim gc As APGanttContainer = Read(OldFormatRun())

        Assert.Equal(New Date(2026, 1, 5, 8, 0, 0), gc.SimStart)
        Assert.Equal(New Date(2026, 1, 5, 16, 0, 0), gc.SimEnd)
        ' The ~STATION section has two names and ~OPER has one.
        Assert.Equal(2, CType(gc.EntityTypes("Stn"), ArrayList).Count)
        Assert.Equal(1, CType(gc.EntityTypes("Oper"), ArrayList).Count)
        Dim lot As APEntity = CType(CType(gc.EntityTypes("Lot"), ArrayList)(0), APEntity)
        ' Only the last event names Lot1, so the lot has one node.
        Assert.Equal(1, gc.GetNodeList(lot).Count)
        Dim stn1 As APEntity = CType(CType(gc.EntityTypes("Stn"), ArrayList)(0), APEntity)
        Dim states As New List(Of String)
        For Each node As APNode In gc.GetNodeList(stn1)
            states.Add(node.myState)
        Next
        ' Stn1's two events come back in file order with the state names from old.apc.
        Assert.Equal(New String() {"PROCSTATE", "IDLESTATE"}, states.ToArray())
        ' No .err file appears when the read succeeds; compare the refused mode test, where the
        ' .err file holds the message.
        Assert.False(File.Exists(Path.Combine(m_Dir, "old.err")))
    End Sub

    <Fact>
    Public Sub AP81RunIsReadWithEntitiesModesRelationsAndMessages()
        ' .gve lines give entity type, name and numeric ID. M1's extra fields include the 600 that
        ' is later asserted as its Start.
        Write("new.gve", "Machine" & vbTab & "M1" & vbTab & "1" & vbTab & "600" & vbTab & "20000", "Machine" & vbTab & "M2" & vbTab & "2")
        ' .gvm defines a discrete mode as named values with numbers, and a continuous mode by four
        ' numbers in Min, Low, High, Max order.
        Write("new.gvm", "<MODE>" & vbTab & "Status", "Status" & vbTab & "Busy" & vbTab & "1", "Status" & vbTab & "Idle" & vbTab & "2",
              "<MODE>" & vbTab & "Load" & vbTab & "0" & vbTab & "20" & vbTab & "80" & vbTab & "100")
        ' Each .gvr event line is entity ID, start, end, then tagged fields: <Mode> value, <REL>
        ' related entity ID, <USER> message.
        Dim gc As APGanttContainer = Read(Write("new.gvr", "<SIMSTART>" & vbTab & SimStart & vbTab & "<SIMEND>" & vbTab & SimEnd,
              "1" & vbTab & "0" & vbTab & "3600" & vbTab & "<Status>" & vbTab & "1" & vbTab & "<Load>" & vbTab & "42.5",
              "1" & vbTab & "3600" & vbTab & "10000" & vbTab & "<Status>" & vbTab & "2" & vbTab & "<REL>" & vbTab & "2" & vbTab & "<USER>" & vbTab & "changed over",
              "2" & vbTab & "0" & vbTab & "5000" & vbTab & "<Status>" & vbTab & "2"))

        Assert.True(gc.GetMode("Status").IsDiscrete)
        ' Discrete entries are keyed by Long, so 2L, not the integer 2, finds "Idle".
        Assert.Equal("Idle", gc.GetMode("Status").ModeEntries(2L))
        Dim load As APGanttMode = gc.GetMode("Load")
        Assert.Equal(New Double() {0, 20, 80, 100}, New Double() {load.Min, load.Low, load.High, load.Max})
        Dim nodes As APGanttNodeList = gc.GetNodeList(gc.GetEntity(1))
        Assert.Equal(2, nodes.Count)
        Dim second As APNode = CType(nodes(1), APNode)
        Assert.Equal("changed over", second.UserMsg)
        ' The <REL> field 2 is M2's ID.
        Assert.Contains(2L, second.RelatedEntities.Cast(Of Long)())
        ' The continuous value is kept as the text from the file.
        Assert.Equal("42.5", CType(nodes(0), APNode).ModeEntry("Load"))
        Assert.Equal(600L, gc.GetEntity(1).Start)
        ' Reading a run also fills the main form's mode list.
        Assert.Contains("Status", CType(m_Main.Controls.Find("cboMode", True)(0), ComboBox).Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub ContinuousModeOutOfOrderIsRefusedWithItsMessageInTheErrorFile()
        Write("bad.gve", "Machine" & vbTab & "M1" & vbTab & "1")
        ' Load's Low (80) is above its High (20), which the read refuses.
        Write("bad.gvm", "<MODE>" & vbTab & "Status", "Status" & vbTab & "Busy" & vbTab & "1",
              "<MODE>" & vbTab & "Load" & vbTab & "0" & vbTab & "80" & vbTab & "20" & vbTab & "100")
        Dim fileName As String = Write("bad.gvr", "<SIMSTART>" & vbTab & SimStart & vbTab & "<SIMEND>" & vbTab & SimEnd,
                                       "1" & vbTab & "0" & vbTab & "3600" & vbTab & "<Status>" & vbTab & "1")

        ' The read shows a message box and waits on it, so the answering timer must run first.
        AnswerNextMessageBox()
        Dim gc As APGanttContainer = Read(fileName)

        ' Only the bad mode is dropped; Status is still defined.
        Assert.Null(gc.GetMode("Load"))
        Assert.NotNull(gc.GetMode("Status"))
        ' The error file takes the run's base name with .err and holds both the reason and the
        ' offending .gvm line.
        Dim errors As String = File.ReadAllText(Path.Combine(m_Dir, "bad.err"))
        Assert.Contains("Invalid values defined for Min, Low, High, and Max", errors)
        Assert.Contains("<MODE>" & vbTab & "Load", errors)
    End Sub

    <Fact>
    Public Sub ColorSchemeIsCreatedSavedAndReadBack()
        Dim fileName As String = Path.Combine(m_Dir, "mine.gvs")
        ' No file exists at this path yet; the asserts expect a new scheme to appear anyway. The
        ' open finishes in the background, hence WaitFor.
        m_Main.OpenColorScheme(fileName, False)
        WaitFor(Function() m_Main.AllColorSchemes.Count = 1)
        Dim cs As APColorScheme = CType(m_Main.AllColorSchemes.Values.Cast(Of Object)().First(), APColorScheme)
        cs.GanttColors(APGanttColors.MinorGrid) = Color.FromArgb(255, 1, 2, 3)
        Dim status As New APGanttModeColors("Status")
        status.ColorTable.Add("Busy", New APDiscreteColor("Busy", Color.FromArgb(255, 10, 20, 30)))
        cs.AddGanttModeColors(status)

        ' The save also finishes in the background, so the test waits until the file holds the
        ' mode colour.
        m_Main.SaveColorScheme(cs)
        WaitFor(Function() File.Exists(fileName) AndAlso File.ReadAllText(fileName).Contains("Busy"))
        Dim copy As String = Path.Combine(m_Dir, "copy.gvs")
        File.Copy(fileName, copy)
        ' The copy has another file name, so opening it adds a second scheme read from disk
        ' instead of reusing the first.
        m_Main.OpenColorScheme(copy, True)
        WaitFor(Function() m_Main.AllColorSchemes.Count = 2)

        ' The reread scheme is picked by file name, since both schemes hold the same colours.
        Dim reread As APColorScheme = m_Main.AllColorSchemes.Values.Cast(Of APColorScheme)().First(Function(s) s.FileName = copy)
        Assert.Equal(Color.FromArgb(255, 1, 2, 3).ToArgb(), reread.GanttColors(APGanttColors.MinorGrid).ToArgb())
        Assert.Equal(Color.FromArgb(255, 10, 20, 30).ToArgb(), CType(reread.GetGanttModeColors("Status").ColorTable("Busy"), APDiscreteColor).Color.ToArgb())
    End Sub

    <Fact>
    Public Sub StartOpensTheConfiguredColorSchemesAndSelectsTheSavedOne()
        ' apgv.cfg sits beside the host executable and is restored in Finally.
        Dim cfg As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "apgv.cfg")
        Dim saved As String = If(File.Exists(cfg), File.ReadAllText(cfg), Nothing)
        ' The config lists five scheme files and names "Print" as selected; each file is an empty
        ' scheme.
        Dim lines As New List(Of String) From {"<ConfigurationOptions SelectedColorScheme=""Print"">"}
        For Each name As String In {"Plant", "Print", "Office", "Night", "Day"}
            lines.Add("<ColorScheme FileName=""" & Write(name & ".gvs", "<ColorScheme />") & """ />")
        Next
        lines.Add("</ConfigurationOptions>")
        File.WriteAllLines(cfg, lines)
        Try
            ' As the program starts on a run: the run named on its command line, then shown.
            m_Main.GetType().GetField("theArgFileName", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(m_Main, OldFormatRun())
            m_Main.Show()
            WaitFor(Function() m_Main.AllColorSchemes.Count = 5 AndAlso m_Main.OpenRunCount = 1)

            ' The selection is matched by name, taken from the scheme's file name.
            Assert.Equal("Print", m_Main.SelectedColorScheme.Name)
            Assert.Equal(5, CType(m_Main.Controls.Find("cboColorScheme", True)(0), ComboBox).Items.Count)
        Finally
            If saved Is Nothing Then File.Delete(cfg) Else File.WriteAllText(cfg, saved)
        End Try
    End Sub

    <Fact>
    Public Sub ChartViewShowsTheEntityUnderTheMouseAndClearsItOnLeave()
        Dim gc As APGanttContainer = Read(OldFormatRun())
        m_Main.OpenColorScheme(Path.Combine(m_Dir, "view.gvs"), False)
        WaitFor(Function() m_Main.AllColorSchemes.Count = 1)
        Dim cs As APColorScheme = m_Main.AllColorSchemes.Values.Cast(Of APColorScheme)().First()
        ' The view covers the stations over the whole run and draws the "State" mode with cs.
        Dim view As New APGanttView(m_Main, New ArrayList(CType(gc.EntityTypes("Stn"), ArrayList)), gc.SimStart, gc.SimEnd, "State", cs, Nothing)
        view.Show()
        Dim pic As PictureBox = CType(view.Controls.Find("picGantt", True)(0), PictureBox)
        ' The chart is drawn into the background image after Show, so the test waits until that
        ' image exists.
        WaitFor(Function() pic.BackgroundImage IsNot Nothing)
        Dim status As StatusBar = CType(view.Controls.Find("statusGanttView", True)(0), StatusBar)
        Dim env As APGanttEnvironment = view.GanttEnvironment

        ' The point is 5 px inside margin 2 across and 3 px plus half a record height inside
        ' margin 0 down, the middle of the first record, Stn1, just after the start.
        CallPrivate(view, "picGantt_MouseMove", pic, New MouseEventArgs(MouseButtons.None, 0, env.GanttMargins(2) + 5, env.GanttMargins(0) + 3 + env.GanttRecordHeight \ 2, 0))
        Assert.StartsWith("Stn1   Stn1: 01/05/26 08:00:00 AM", status.Panels(0).Text)
        CallPrivate(view, "picGantt_MouseLeave", pic, EventArgs.Empty)
        ' Leaving the picture clears the status panel to an empty string.
        Assert.Equal("", status.Panels(0).Text)
        view.Close()
    End Sub

    <Fact>
    Public Sub GanttDetailsOfTheCheckedTypesAreWrittenToText()
        Dim gc As APGanttContainer = Read(OldFormatRun())
        Dim writer As New APWriteGanttDetails(gc)
        Dim list As ListView = CType(writer.Controls.Find("lstEntities", True)(0), ListView)
        ' Only Stn is checked, so Lot1's event stays out of the output.
        list.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "Stn").Checked = True
        Dim target As String = Path.Combine(m_Dir, "details.txt")

        ' The progress bar is set up before the save, in the order the form uses.
        CallPrivate(writer, "InitializeProgressBar")
        CallPrivate(writer, "SaveDetailsToTextFile", target)

        Dim lines As String() = File.ReadAllLines(target)
        Assert.Equal("Entity" & vbTab & "Event Start" & vbTab & "Event End" & vbTab & "Time (hrs)" & vbTab & "State" & vbTab & "User Message", lines(0))
        ' The header plus Stn1's two events and Stn2's one make 4 lines.
        Assert.Equal(4, lines.Length)
        ' The first event runs from 0 to 3600 s, so Time is 1.000 hours, with three decimals. Its
        ' empty user message leaves a trailing tab.
        Assert.Equal("Stn1" & vbTab & "01/05/26 08:00:00 AM" & vbTab & "01/05/26 09:00:00 AM" & vbTab & "1.000" & vbTab & "PROCSTATE" & vbTab, lines(1))
    End Sub

    <Fact>
    Public Sub PrintPreviewMakesThePageOfTheChartAndItsLegend()
        ' Print preview needs an installed printer, so the test stops here with a message when
        ' none exists.
        Assert.True(Printing.PrinterSettings.InstalledPrinters.Count > 0, "no printer (.ci/printer.sh adds one)")
        Dim gc As APGanttContainer = Read(OldFormatRun())
        m_Main.OpenColorScheme(Path.Combine(m_Dir, "print.gvs"), False)
        WaitFor(Function() m_Main.AllColorSchemes.Count = 1)
        Dim view As New APGanttView(m_Main, New ArrayList(CType(gc.EntityTypes("Stn"), ArrayList)), gc.SimStart, gc.SimEnd, "State", m_Main.AllColorSchemes.Values.Cast(Of APColorScheme)().First(), Nothing)
        view.Show()
        WaitFor(Function() CType(view.Controls.Find("picGantt", True)(0), PictureBox).BackgroundImage IsNot Nothing)
        Dim pages As Printing.PreviewPageInfo() = Nothing
        ' Once the preview dialog is visible, the timer swaps in a PreviewPrintController. Print
        ' then renders pages in memory, and closing the dialog ends the modal call below.
        Dim timer As New Timer()
        timer.Interval = 200
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       Dim dialog As PrintPreviewDialog = TryCast(f, PrintPreviewDialog)
                                       If dialog IsNot Nothing AndAlso dialog.Visible Then
                                           timer.Stop()
                                           Dim preview As New Printing.PreviewPrintController
                                           dialog.Document.PrintController = preview
                                           dialog.Document.Print()
                                           pages = preview.GetPreviewPageInfo()
                                           dialog.Close()
                                           Exit Sub
                                       End If
                                   Next
                               End Sub
        timer.Start()

        ' This call blocks while the dialog is modal and returns after the timer closes it.
        CallPrivate(view, "mnuPrintPreview_Click", Nothing, EventArgs.Empty)

        Assert.Equal(1, pages.Length)
        Dim page As New Bitmap(pages(0).Image)
        Dim coloured As Boolean = False
        ' Samples every fourth pixel. White, grey and black all have equal red and blue, so a
        ' pixel where they differ shows that chart colours reached the page.
        For x As Integer = 0 To page.Width - 1 Step 4
            For y As Integer = 0 To page.Height - 1 Step 4
                coloured = coloured OrElse page.GetPixel(x, y).R <> page.GetPixel(x, y).B
            Next
        Next
        Assert.True(coloured, "the chart is drawn on the page")

        ' Print through the dialog's OK: the page stays landscape, as in the preview.
        Dim printed As New Printing.PreviewPrintController
        ' Fetches the view's private theDoc property each time it is called, both inside the timer
        ' and after printing.
        Dim doc As Func(Of Printing.PrintDocument) = Function() CType(view.GetType().GetProperty("theDoc", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(view), Printing.PrintDocument)
        ' This timer waits for a visible form titled "Print". It gives the document an in-memory
        ' controller and then presses that form's accept button.
        Dim answer As New Timer()
        answer.Interval = 200
        AddHandler answer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms
                                        If f.Visible AndAlso f.Text = "Print" Then
                                            answer.Stop()
                                            doc().PrintController = printed
                                            f.AcceptButton.PerformClick()
                                            Exit Sub
                                        End If
                                    Next
                                End Sub
        answer.Start()
        CallPrivate(view, "mnuPrint_Click", Nothing, EventArgs.Empty)
        Assert.Equal(1, printed.GetPreviewPageInfo().Length)
        ' The printed document's page settings must still be landscape, as they were in the
        ' preview.
        Assert.True(doc().DefaultPageSettings.Landscape, "the printed page is landscape")
        view.Close()
    End Sub

    <Fact>
    Public Sub ColorSchemeFileKeepsTheModesThatFollowOneWithoutAName()
        ' The first Mode has no ModeName. The asserts expect the named Status mode after it still
        ' to load, with -16776961 matching Color.Blue's ARGB, while a message box about the first
        ' one is answered.
        Dim fileName As String = Write("unnamed.gvs", "<ColorScheme>", "<Mode MinColor=""-65536"" />",
                                       "<Mode ModeName=""Status""><DiscreteColor Name=""Busy"" Color=""-16776961"" /></Mode>", "</ColorScheme>")

        AnswerNextMessageBox()
        m_Main.OpenColorScheme(fileName, True)
        WaitFor(Function() m_Main.AllColorSchemes.Count = 1)

        Dim cs As APColorScheme = m_Main.AllColorSchemes.Values.Cast(Of APColorScheme)().First()
        Assert.Contains("Status", cs.AllGanttModeColors.Keys.Cast(Of String)())
        Assert.Equal(Color.Blue.ToArgb(), CType(cs.GetGanttModeColors("Status").ColorTable("Busy"), APDiscreteColor).Color.ToArgb())
    End Sub

    <Fact>
    Public Sub ColorSchemeEditorClosesTheRunsOwnScheme()
        ' A scheme opened on its own comes first, so the run's scheme will be the second entry.
        m_Main.OpenColorScheme(Path.Combine(m_Dir, "global.gvs"), False)
        WaitFor(Function() m_Main.AllColorSchemes.Count = 1)
        Write("own.gve", "Machine" & vbTab & "M1" & vbTab & "1")
        Write("own.gvm", "<MODE>" & vbTab & "Status", "Status" & vbTab & "Busy" & vbTab & "1")
        ' A .gvs with the run's base name is opened as the run's own scheme when the run is read,
        ' which makes the count 2.
        Dim ownScheme As String = Write("own.gvs", "<ColorScheme />")
        Read(Write("own.gvr", "<SIMSTART>" & vbTab & SimStart & vbTab & "<SIMEND>" & vbTab & SimEnd,
                   "1" & vbTab & "0" & vbTab & "3600" & vbTab & "<Status>" & vbTab & "1"))
        WaitFor(Function() m_Main.AllColorSchemes.Count = 2)
        Dim own As APColorScheme = m_Main.AllColorSchemes.Values.Cast(Of APColorScheme)().First(Function(s) s.FileName = ownScheme)

        Using editor As New APColorSchemeEditor(m_Main, own)
            ' As Edit > Color Scheme opens it, so that closing a scheme reaches the editor too.
            m_Main.GetType().GetField("myColorSchemeEditor", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(m_Main, editor)
            editor.Show()
            Dim closeItem As MenuItem = CType(editor.GetType().GetProperty("mnuClose", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(editor), MenuItem)
            Assert.True(closeItem.Enabled)
            ' Closing removes the run's scheme from the main form and leaves only the other scheme
            ' in the editor's list.
            closeItem.PerformClick()

            Assert.False(m_Main.AllColorSchemes.ContainsKey(own.ID))
            Assert.Equal(1, CType(editor.Controls.Find("cboColorScheme", True)(0), ComboBox).Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub RunWithAnUpperCaseExtensionOpensItsOwnScheme()
        Write("CAPS.gve", "Machine" & vbTab & "M1" & vbTab & "1")
        Write("CAPS.gvm", "<MODE>" & vbTab & "Status", "Status" & vbTab & "Busy" & vbTab & "1")
        Dim ownScheme As String = Write("CAPS.gvs", "<ColorScheme />")
        ' The run's extension is upper case while its scheme file's is lower case; the asserts
        ' expect the scheme to be found anyway.
        Read(Write("CAPS.GVR", "<SIMSTART>" & vbTab & SimStart & vbTab & "<SIMEND>" & vbTab & SimEnd,
                   "1" & vbTab & "0" & vbTab & "3600" & vbTab & "<Status>" & vbTab & "1"))

        WaitFor(Function() m_Main.AllColorSchemes.Count = 1)
        Assert.Equal(ownScheme, m_Main.AllColorSchemes.Values.Cast(Of APColorScheme)().First().FileName)
    End Sub

    <Fact>
    Public Sub HiLoEditorDrawsAContinuousModeThatNoEventUses()
        Write("idle.gve", "Machine" & vbTab & "M1" & vbTab & "1")
        ' Load is defined as a continuous mode, but the one event uses only Status.
        Write("idle.gvm", "<MODE>" & vbTab & "Status", "Status" & vbTab & "Busy" & vbTab & "1",
              "<MODE>" & vbTab & "Load" & vbTab & "0" & vbTab & "20" & vbTab & "80" & vbTab & "100")
        Read(Write("idle.gvr", "<SIMSTART>" & vbTab & SimStart & vbTab & "<SIMEND>" & vbTab & SimEnd,
                   "1" & vbTab & "0" & vbTab & "3600" & vbTab & "<Status>" & vbTab & "1"))
        m_Main.OpenColorScheme(Path.Combine(m_Dir, "hilo.gvs"), False)
        WaitFor(Function() m_Main.AllColorSchemes.Count = 1)

        Using editor As New APContinuousHiLoEditor(m_Main)
            Dim plot As PictureBox = CType(editor.Controls.Find("picPlot2", True)(0), PictureBox)
            editor.Show()

            ' Showing the editor must draw the plot even though no event carries a Load value.
            Assert.NotNull(plot.Image)
        End Using
    End Sub

    <Fact>
    Public Sub ReorderAfterSortMovesTheCheckedRowsToTheTop()
        Dim gc As APGanttContainer = Read(OldFormatRun())
        Dim entities As New APGanttViewEntityList()
        ' The entities are added in the order Stn2, Lot1, Stn1, so the sort has something to
        ' change.
        For Each entity As APEntity In New Object() {CType(gc.EntityTypes("Stn"), ArrayList)(1), CType(gc.EntityTypes("Lot"), ArrayList)(0), CType(gc.EntityTypes("Stn"), ArrayList)(0)}
            entities.AddUnlockedGanttNodeList(gc.GetNodeList(entity))
        Next
        Using dialog As New APReorderGantt(entities)
            Dim list As ListView = CType(dialog.Controls.Find("lstEntities", True)(0), ListView)
            dialog.Show()

            CallPrivate(dialog, "mnuSort_Click", Nothing, EventArgs.Empty)
            Assert.Equal(New String() {"Lot1", "Stn1", "Stn2"}, list.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
            ' Checking the third row, Stn2, lets the update move it to the top while the others
            ' keep their sorted order.
            list.Items(2).Checked = True
            CallPrivate(dialog, "cmdUpdate_Click", Nothing, EventArgs.Empty)

            Assert.Equal(New String() {"Stn2", "Lot1", "Stn1"}, list.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
        End Using
    End Sub

End Class
