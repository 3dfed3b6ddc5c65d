Imports Dalrinor.ZalvaNexAP.UI.GraphViewer

''' <summary>
''' Drives the graph viewer through its own windows on the hand-made graph files of the part's
''' examples folder (copied beside the tests); each test works in a temp folder of its own.
''' </summary>
Public Class GraphViewerTests
    Implements IDisposable

    ''' <summary>
    ''' Each test has its own GUID-named folder under a shared GraphViewer.Tests folder in temp.
    ''' </summary>
    Private ReadOnly m_Dir As String = Path.Combine(Path.GetTempPath(), "GraphViewer.Tests", Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' Every form a test creates is recorded here so Dispose can dispose it, even when an assertion
    ''' fails.
    ''' </summary>
    Private ReadOnly m_Forms As New List(Of Form)

    Public Sub New()
        Directory.CreateDirectory(m_Dir)
        ' The two sample graphs are copied from the test assembly's folder, so each test works on
        ' copies and can change or overwrite them.
        For Each name As String In New String() {"Utilization.apg", "Queues.apg"}
            File.Copy(Path.Combine(Path.GetDirectoryName(GetType(GraphViewerTests).Assembly.Location), name), Path.Combine(m_Dir, name))
        Next
        ' Anything the viewer resolves against the working directory then lands in the test
        ' folder.
        Environment.CurrentDirectory = m_Dir
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Forms are disposed before the folder is deleted.
        For Each form As Form In m_Forms
            form.Dispose()
        Next
        ' Windows cannot delete a folder that is the process's current directory, so the working
        ' directory is moved out first.
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(m_Dir, True)
    End Sub

    ''' <summary>
    ''' Open loads the file, Show creates the window, and DoEvents handles its pending messages, so
    ''' the view is laid out and painted before a test inspects it.
    ''' </summary>
    Private Function OpenView(ByVal name As String) As GraphView
        Dim view As New GraphView
        m_Forms.Add(view)
        view.Open(Path.Combine(m_Dir, name))
        view.Show()
        Application.DoEvents()
        Return view
    End Function

    ''' <summary>
    ''' Gives one "time=value;" pair per sample, so two graphs' data can be compared as a single
    ''' string.
    ''' </summary>
    Private Shared Function Samples(ByVal view As GraphView) As String
        Dim text As New Text.StringBuilder
        For i As Integer = 0 To view.Graph.Samples.Count - 1
            text.AppendFormat("{0}={1};", view.Graph.Samples(i).ClockTime, view.Graph.Samples(i).Value)
        Next
        Return text.ToString()
    End Function

    ' From a timer: once an open dialog holds a button or radio button with each text, clicks them in turn.
    Private Shared Sub ClickInNextDialog(ByVal ParamArray texts As String())
        ' Returning False until every text is found leaves the timer running, so a dialog that is
        ' not fully built yet is tried again on the next tick.
        OnNextDialog(Of Form)(Function(dialog)
                                  Dim found As New List(Of Object)
                                  For Each text As String In texts
                                      Dim button As Control = FindButton(dialog, text)
                                      If button Is Nothing Then Return False
                                      found.Add(button)
                                  Next
                                  For Each button As Object In found
                                      ' The buttons are kept as Object, so PerformClick is bound
                                      ' at run time and works for any ButtonBase found.
                                      button.PerformClick()
                                  Next
                                  Return True
                              End Function)
    End Sub

    ' From a timer: hands each open dialog of type T to the action until the action takes one.
    Private Shared Sub OnNextDialog(Of T As Form)(ByVal action As Func(Of T, Boolean))
        ' A Windows Forms timer ticks on the UI thread, including inside a modal dialog's message
        ' loop, so it can answer a dialog opened by the blocking call that follows it.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each dialog As Form In Application.OpenForms
                                       ' Hidden forms are skipped; the first dialog the action
                                       ' accepts stops the timer, and until then it checks every
                                       ' 200 ms.
                                       If TypeOf dialog Is T AndAlso dialog.Visible AndAlso action(CType(dialog, T)) Then
                                           timer.Stop()
                                           Exit Sub
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Depth-first search through nested containers. ButtonBase covers buttons, check boxes and
    ''' radio buttons, and the first match in control order is returned.
    ''' </summary>
    Private Shared Function FindButton(ByVal parent As Control, ByVal text As String) As Control
        For Each child As Control In parent.Controls
            If TypeOf child Is ButtonBase AndAlso child.Text = text Then Return child
            Dim inner As Control = FindButton(child, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ' Runs the print and returns the PDF that the printer (.ci/printer.sh: CUPS-PDF into ~/PDF) writes for it.
    Private Shared Function PrintedPdf(ByVal print As Action) As String
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Directory.CreateDirectory(folder)
        ' The PDFs already in the folder are noted, so only a file written by this print can be
        ' returned.
        Dim before As New List(Of String)(Directory.GetFiles(folder, "*.pdf"))
        print()
        Dim until As Date = Now.AddSeconds(30)
        While Now < until
            For Each pdf As String In Directory.GetFiles(folder, "*.pdf")
                ' Files already there read as empty, so they never match.
                Dim text As String = If(before.Contains(pdf), "", File.ReadAllText(pdf))
                ' A new PDF is returned only once its end marker is there, so a file still being
                ' written is not taken early.
                If text.Contains("%%EOF") Then
                    ' Deleting the returned file keeps it out of later prints' results.
                    File.Delete(pdf)
                    Return text
                End If
            Next
            ' The UI thread is kept pumping while it waits, so print dialogs and dialog timers
            ' still run; after 30 seconds an empty string is returned and the caller's assertions
            ' fail.
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        End While
        Return ""
    End Function

    <Fact>
    Public Sub OpenFilesOnTheQueueShowsOneWindowEach()
        Dim viewer As New GraphViewer
        m_Forms.Add(viewer)
        viewer.Show()
        ' Both files are queued before either window exists; the windows appear later, so the loop
        ' waits up to 20 seconds for two MDI children.
        viewer.Open(Path.Combine(m_Dir, "Utilization.apg"))
        viewer.Open(Path.Combine(m_Dir, "Queues.apg"))
        Dim until As Date = Now.AddSeconds(20)
        While viewer.MdiChildren.Length < 2 AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While

        Dim titles As New List(Of String)
        For Each child As Form In viewer.MdiChildren
            titles.Add(child.Text)
        Next
        ' Titles are sorted, so the assertion holds whatever order the windows opened in.
        titles.Sort()
        Assert.Equal(New String() {"Queues.apg", "Utilization.apg"}, titles.ToArray())
        Dim view As GraphView = CType(viewer.MdiChildren(0), GraphView)
        Assert.False(view.Dirty)
        Assert.Equal(2, view.Graph.Statistics.Count)

        ' Cancel at the save prompt while the viewer closes keeps it and both windows.
        view.Show3D = True
        ClickInNextDialog("Cancel")
        viewer.Close()
        Application.DoEvents()
        Assert.False(viewer.IsDisposed)
        Assert.Equal(2, viewer.MdiChildren.Length)
        Assert.True(view.Dirty)
    End Sub

    <Fact>
    Public Sub SaveAsWritesAFileThatReopensWithTheSameData()
        Dim view As GraphView = OpenView("Utilization.apg")
        ' Toggling Smooth marks the view dirty, which adds a star to the title.
        view.Smooth = Not view.Smooth
        Assert.Equal("Utilization.apg*", view.Text)
        Dim copy As String = Path.Combine(m_Dir, "Copy.apg")

        view.SaveAs(copy)

        ' After Save As the window takes the new file's name and loses its star.
        Assert.Equal("Copy.apg", view.Text)
        Dim reopened As GraphView = OpenView("Copy.apg")
        Assert.Equal(Samples(view), Samples(reopened))
        Assert.Equal(view.Smooth, reopened.Smooth)
    End Sub

    <Fact>
    Public Sub SaveWritesTheFileThatWasOpened()
        ' The file is opened from a subfolder, so a save that went to any other path would leave
        ' this copy unchanged.
        Dim folder As String = Directory.CreateDirectory(Path.Combine(m_Dir, "gv")).FullName
        File.Copy(Path.Combine(m_Dir, "Queues.apg"), Path.Combine(folder, "Queues.apg"))
        Dim viewer As New GraphViewer
        m_Forms.Add(viewer)
        viewer.Show()
        viewer.Open(Path.Combine(folder, "Queues.apg"))
        Dim until As Date = Now.AddSeconds(20)
        While viewer.MdiChildren.Length = 0 AndAlso Now < until
            Application.DoEvents()
        End While
        Dim view As GraphView = CType(viewer.MdiChildren(0), GraphView)
        view.Show3D = True

        ' The first top-level menu holds the Save item, found by its text with the mnemonic
        ' ampersand.
        viewer.Menu.MenuItems(0).MenuItems.Cast(Of MenuItem)().Single(Function(item) item.Text = "&Save").PerformClick()
        ' This wait shares the 20-second deadline set before the open loop.
        While view.Dirty AndAlso Now < until
            Application.DoEvents()
        End While

        ' The relative path is joined to the test folder by OpenView.
        Assert.True(OpenView(Path.Combine("gv", "Queues.apg")).Show3D)
    End Sub

    <Fact>
    Public Sub WindowListSavesEverySelectedWindow()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(m_Dir, "gv")).FullName
        Dim viewer As New GraphViewer
        m_Forms.Add(viewer)
        viewer.Show()
        For Each name As String In New String() {"Queues.apg", "Utilization.apg"}
            File.Copy(Path.Combine(m_Dir, name), Path.Combine(folder, name))
            viewer.Open(Path.Combine(folder, name))
        Next
        Dim until As Date = Now.AddSeconds(20)
        While viewer.MdiChildren.Length < 2 AndAlso Now < until
            Application.DoEvents()
        End While
        For Each view As GraphView In viewer.MdiChildren
            view.Show3D = True
        Next
        ' The handler is set up before the menu click, because the Windows dialog opens from that
        ' click. It selects every listed window, saves, then closes the dialog.
        OnNextDialog(Of Dalrinor.ZalvaNexAP.UI.MdiChildrenDialog)(Function(dialog)
                                                                       Dim list As ListView = dialog.Controls.OfType(Of ListView)().Single()
                                                                       For Each item As ListViewItem In list.Items
                                                                           item.Selected = True
                                                                       Next
                                                                       CType(FindButton(dialog, "&Save"), Button).PerformClick()
                                                                       CType(FindButton(dialog, "Close"), Button).PerformClick()
                                                                       Return True
                                                                   End Function)

        Dim windowMenu As MenuItem = viewer.Menu.MenuItems.Cast(Of MenuItem)().Single(Function(item) item.Text = "&Window")
        windowMenu.MenuItems.Cast(Of MenuItem)().Single(Function(item) item.Text = "&Windows...").PerformClick()
        ' Waits until no window is dirty or the deadline passes.
        While viewer.MdiChildren.Cast(Of GraphView)().Any(Function(view) view.Dirty) AndAlso Now < until
            Application.DoEvents()
        End While

        For Each name As String In New String() {"Queues.apg", "Utilization.apg"}
            Assert.True(OpenView(Path.Combine("gv", name)).Show3D, name)
        Next
    End Sub

    <Fact>
    Public Sub SaveAsTextAndBitmapWriteCopiesAndKeepTheWindowsFile()
        Dim view As GraphView = OpenView("Queues.apg")
        view.Smooth = Not view.Smooth

        ' Saving to .txt and .bmp only exports copies, so the window stays bound to its .apg file
        ' and keeps its star, as the last assertion checks.
        view.SaveAs(Path.Combine(m_Dir, "Queues.txt"))
        view.SaveAs(Path.Combine(m_Dir, "Queues.bmp"))

        ' The text export contains the statistic's name, "Dock:Queue".
        Assert.Contains("Dock:Queue", File.ReadAllText(Path.Combine(m_Dir, "Queues.txt")))
        Using picture As New Drawing.Bitmap(Path.Combine(m_Dir, "Queues.bmp"))
            Assert.True(picture.Width > 0)
        End Using
        Assert.Equal("Queues.apg*", view.Text)
    End Sub

    <Fact>
    Public Sub CopyPutsTheDataAndThePictureOnTheClipboard()
        Dim view As GraphView = OpenView("Utilization.apg")

        ' The clipboard text is read before CopyBitmap, which replaces the clipboard contents.
        view.CopyData()
        Dim text As String = Clipboard.GetText()
        view.CopyBitmap()

        ' The copied data starts with a tab-separated header: an X column, then one column per
        ' statistic.
        Assert.StartsWith("X" & vbTab & "Lathe:Util" & vbTab & "Press:Util", text)
        Assert.Contains("0.9", text)
        Assert.True(Clipboard.ContainsImage())
    End Sub

    <Fact>
    Public Sub UndoGoesBackToTheOpenedChart()
        Dim view As GraphView = OpenView("Utilization.apg")
        Dim smooth As Boolean = view.Smooth

        view.Smooth = Not smooth
        view.Show3D = True
        ' RestoreGraph drops both changes and returns to the chart as it was opened, so Show3D
        ' goes back to off.
        view.RestoreGraph()

        Assert.Equal(smooth, view.Smooth)
        Assert.False(view.Show3D)
    End Sub

    ' The saved picture's bars (coloured columns just above the axis) and X-axis labels (dark columns just below it), left to right: each one's middle.
    Private Function BarsAndLabels(ByVal view As GraphView) As Integer()()
        ' Coloured means red and blue differ by more than 60. The axis row is the lowest row
        ' holding a coloured pixel in the left half of the picture. The bars are read on the row 2
        ' above it, and the labels on rows 7 to 11 below it, as dark pixels that are not coloured.
        view.SaveAs(Path.Combine(m_Dir, "bars.bmp"))
        Using picture As New Drawing.Bitmap(Path.Combine(m_Dir, "bars.bmp"))
            Dim coloured As Func(Of Drawing.Color, Boolean) = Function(c) Math.Abs(CInt(c.R) - c.B) > 60
            Dim axis As Integer = 0
            For y As Integer = 0 To picture.Height - 1
                For x As Integer = 0 To picture.Width / 2
                    If coloured(picture.GetPixel(x, y)) Then axis = y
                Next
            Next
            Dim middles As New List(Of Integer())
            For Each band As Integer() In New Integer()() {New Integer() {axis - 2, axis - 2, 1}, New Integer() {axis + 7, axis + 11, 6}}
                Dim found As New List(Of Integer)
                Dim first As Integer = -1, last As Integer = -100
                For x As Integer = 0 To picture.Width - 1
                    Dim hit As Boolean = False
                    For y As Integer = band(0) To band(1)
                        Dim c As Drawing.Color = picture.GetPixel(x, y)
                        hit = hit OrElse If(band(2) = 1, coloured(c), c.GetBrightness() < 0.4 AndAlso Not coloured(c))
                    Next
                    ' A hit more than band(2) pixels after the last hit starts a new run. Label
                    ' gaps up to 6 pixels merge the characters of one label; for bars, hits at
                    ' 10–20 and 40–50 give middles 15 and 45.
                    If hit AndAlso x - last > band(2) Then
                        ' The -100 start value for last makes the first hit always open a run,
                        ' with nothing to add before it.
                        If first >= 0 Then found.Add((first + last) \ 2)
                        first = x
                    End If
                    If hit Then last = x
                Next
                ' The last run has no following hit to close it, so it is added after the loop.
                If first >= 0 Then found.Add((first + last) \ 2)
                middles.Add(found.ToArray())
            Next
            Return middles.ToArray()
        End Using
    End Function

    <Fact>
    Public Sub TimeGraphBarsAreLabelledWithTheirOwnTimes()
        Dim graph As New Dalrinor.ZalvaNexAP.Graphs.APContinuousReportGraph
        graph.Name = "Lathe queue"
        Dim stat As Integer = graph.CreateEntityStatistic("~FACTORY:AVGBLOCKED").ID
        ' Times are in days, so 0.5 is shown as "0:12:0:0", 12 hours, in the labels asserted
        ' below. Each value, 1 + time, is above zero, so every bar is drawn.
        For Each time As Double In New Double() {0.5, 1, 1.5, 2}
            graph.Samples(time, stat) = 1 + time
        Next
        ' The fixed size gives the picture room to draw all four labels.
        Dim view As New GraphView With {.Size = New Drawing.Size(700, 400)}
        m_Forms.Add(view)
        view.Open(Path.Combine(m_Dir, "Lathe queue.apg"), graph)
        view.Show()
        view.Graph.ChartData.ChartType = Dalrinor.ZalvaNexAP.Graphs.ChartType.Bar
        Application.DoEvents()

        Assert.Equal(New String() {"0:12:0:0", "1:0:0:0", "1:12:0:0", "2:0:0:0"}, New ArrayList(view.Graph.Chart.AxisX.Labels).ToArray(GetType(String)))
        Dim drawn As Integer()() = BarsAndLabels(view)
        Assert.Equal(4, drawn(1).Length)
        Assert.Equal(4, drawn(0).Length)
        For i As Integer = 0 To 3
            ' Each label's middle must lie within 3 pixels of the middle of its own bar.
            Assert.InRange(drawn(1)(i), drawn(0)(i) - 3, drawn(0)(i) + 3)
        Next

        ' A label step of 2 in the graph's options labels every other bar.
        view.Graph.LabelStepper.Amount = 2
        Dim stepped As Integer()() = BarsAndLabels(view)
        Assert.Equal(2, stepped(1).Length)
        ' With a step of 2, the labels left are the ones under the first and third bars.
        Assert.InRange(stepped(1)(0), drawn(0)(0) - 3, drawn(0)(0) + 3)
        Assert.InRange(stepped(1)(1), drawn(0)(2) - 3, drawn(0)(2) + 3)
    End Sub

    <Fact>
    Public Sub ViewingOneTimeShowsTheSamplesAtTimeZero()
        Dim graph As New Dalrinor.ZalvaNexAP.Graphs.APContinuousReportGraph
        graph.Name = "Lathe queue"
        Dim stat As Integer = graph.CreateEntityStatistic("~FACTORY:AVGBLOCKED").ID
        ' Two samples, at times 0 and 1, tell the two views apart in the copied data.
        graph.Samples(0, stat) = 3
        graph.Samples(1, stat) = 4
        Dim view As New GraphView
        m_Forms.Add(view)
        view.Open(Path.Combine(m_Dir, "Lathe queue.apg"), graph)
        view.Show()
        view.Graph.ViewIndividualTimes = True
        Application.DoEvents()

        ' The first sample time, 0, is one the time scroll bar reaches.
        view.Graph.ChartData.ClockTime = 0
        Application.DoEvents()

        ' The clock time stays at 0 and is not moved on to the next sample.
        Assert.Equal(0.0, view.Graph.ChartData.ClockTime)
        view.CopyData()
        Dim text As String = Clipboard.GetText()
        ' The copy holds only the time-0 row with its value 3; the value 4 from time 1 is absent.
        Assert.Contains("0:0:0:0" & vbTab & "3", text)
        Assert.DoesNotContain(vbTab & "4", text)
    End Sub

    <Fact>
    Public Sub ModeMenuTurnsTheGraphIntoStatistics()
        Dim view As GraphView = OpenView("Utilization.apg")
        Dim charts As New List(Of Control) From {view}
        ' Breadth-first search: the first control in the queue is replaced by its children until a
        ' chart comes to the front.
        While Not TypeOf charts(0) Is SysaVo.ChartFX.Chart
            charts.AddRange(charts(0).Controls.Cast(Of Control)())
            charts.RemoveAt(0)
        End While
        Dim chart As SysaVo.ChartFX.Chart = CType(charts(0), SysaVo.ChartFX.Chart)
        Dim mode As SysaVo.ChartFX.Command = chart.Commands.Cast(Of SysaVo.ChartFX.Command)().Single(Function(c) c.Text = "Mode")

        Assert.Equal(2, mode.SubCommandID.Count)
        ' Of the two sub-commands of the Mode command, the second switches the graph to
        ' statistics.
        chart.RunCommand(mode.SubCommandID(1))

        Assert.Equal(Dalrinor.ZalvaNexAP.Graphs.GraphMode.Statistic, view.Graph.Mode)
        ' In statistics mode the X-axis labels are the statistic names instead of times.
        Assert.Equal(New String() {"Lathe:Util", "Press:Util"}, New ArrayList(view.Graph.Chart.AxisX.Labels).ToArray(GetType(String)))
    End Sub

    <Fact>
    Public Sub AFileThatIsNotAGraphFailsWithTheOpenMessage()
        Dim notes As String = Path.Combine(m_Dir, "notes.txt")
        File.WriteAllText(notes, "not a graph")
        Dim view As New GraphView
        m_Forms.Add(view)

        ' Record.Exception returns the exception instead of letting it fail the test.
        Dim e As Exception = Record.Exception(Sub() view.Open(notes))

        Assert.IsType(Of InvalidOperationException)(e)
        Dim messages As New Resources.ResourceManager("Messages", GetType(GraphViewer).Assembly)
        ' The viewer's "Messages" resource formats the failure from the file name and the
        ' exception's message.
        Assert.Equal("Unable to open notes.txt: " & e.Message, String.Format(messages.GetString("Open.Failure"), "notes.txt", e.Message))
    End Sub

    <Fact>
    Public Sub PageSetupTurnsThePrintedPageToLandscape()
        Assert.True(Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 0, "no printer (.ci/printer.sh adds one)")
        Dim view As GraphView = OpenView("Queues.apg")
        ' The timer answers the page setup dialog that the next call opens by choosing landscape,
        ' then OK.
        ClickInNextDialog("L&andscape", "OK")
        view.PageSetup()

        Dim pdf As String = PrintedPdf(AddressOf view.Print)

        ' The PDF page is in the 840s of points wide and the 590s high, so wider than tall.
        Assert.Matches("/MediaBox \[0 0 84\d 59\d\]", pdf)
    End Sub

    <Fact>
    Public Sub PrintPreviewDrawsTheChartAndPrintingGoesOnAfterIt()
        Assert.True(Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 0, "no printer (.ci/printer.sh adds one)")
        Dim view As GraphView = OpenView("Queues.apg")
        Dim pages As Drawing.Printing.PreviewPageInfo() = Nothing
        ' The handler renders the previewed document through a PreviewPrintController to get its
        ' pages as images, then closes the dialog so PrintPreview returns.
        OnNextDialog(Of PrintPreviewDialog)(Function(dialog)
                                                Dim preview As New Drawing.Printing.PreviewPrintController
                                                dialog.Document.PrintController = preview
                                                dialog.Document.Print()
                                                pages = preview.GetPreviewPageInfo()
                                                dialog.Close()
                                                Return True
                                            End Function)
        view.PrintPreview()

        Assert.Equal(1, pages.Length)
        Dim page As New Drawing.Bitmap(pages(0).Image)
        Dim coloured As Boolean = False
        ' Every second pixel in each direction is checked; grey, black and white have equal red
        ' and blue, so any pixel where they differ is from the drawn series.
        For x As Integer = 0 To page.Width - 1 Step 2
            For y As Integer = 0 To page.Height - 1 Step 2
                Dim c As Drawing.Color = page.GetPixel(x, y)
                coloured = coloured OrElse c.R <> c.B
            Next
        Next
        Assert.True(coloured, "the series are drawn on the page")
        ' A real print after the preview must still produce a PDF.
        Assert.StartsWith("%PDF", PrintedPdf(AddressOf view.Print))
    End Sub

    <Fact>
    Public Sub PrintWritesTheChartOnThePrinterChosen()
        Assert.True(Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 0, "no printer (.ci/printer.sh adds one)")
        Dim view As GraphView = OpenView("Utilization.apg")
        ' Clicks OK in the print dialog that PrintDialog opens, printing with the chosen printer's
        ' settings.
        ClickInNextDialog("OK")

        Dim pdf As String = PrintedPdf(AddressOf view.PrintDialog)

        Assert.StartsWith("%PDF", pdf)
        ' This time the page is portrait: in the 590s of points wide and the 840s high.
        Assert.Matches("/MediaBox \[0 0 59\d 84\d\]", pdf)
    End Sub

End Class
