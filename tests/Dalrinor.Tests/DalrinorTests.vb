Imports Dalrinor.ZalvaNexAP.Common
Imports ZalvaNexAP.Applications.Compare
Imports ZalvaNexAP.Applications.Compare.Controls
Imports ZalvaNexAP.Applications.Gantt
Imports ZalvaNexAP.Applications.SchedMgr
Imports Xunit

''' <summary>
''' The shared library's jobs for its callers: model data files, the Gantt and schedule data,
''' the compare table and the install folders, each on small files made here.
''' </summary>
Public Class DalrinorTests
    Implements IDisposable

    ''' <summary>
    ''' Each test class instance gets its own temp folder with a fresh GUID suffix, so files from
    ''' one test never meet another's; xUnit builds a new instance per test, so the constructor and
    ''' Dispose bracket every test.
    ''' </summary>
    Private ReadOnly m_Dir As String = Path.Combine(Path.GetTempPath(), "DalrinorTests_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' Write and the graph collections put their files here, so the folder has to exist before
        ' any test body runs.
        Directory.CreateDirectory(m_Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete also removes subfolders such as the "graphs" folder that two of the
        ' tests create.
        Directory.Delete(m_Dir, True)
    End Sub

    ''' <summary>
    ''' Writes each argument as one line of a file in the test folder and returns the full path,
    ''' which the readers under test are given.
    ''' </summary>
    Private Function Write(ByVal name As String, ByVal ParamArray lines() As String) As String
        Dim file As String = Path.Combine(m_Dir, name)
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    <Fact>
    Public Sub ReadsOptionsDef()
        Dim file As String = Write("options.def",
            "~ run options",
            "SIM_START" & vbTab & "2024-01-02 06:00:00",
            "SIM_HORIZON" & vbTab & "36" & vbTab & "hrs",
            "GANTT_TRACE_ON" & vbTab & "yes",
            "STATION_FILES" & vbTab & "file" & vbTab & "stations.txt",
            "STNREP_FILES" & vbTab & "file" & vbTab & "stnrep.txt" & vbTab & "outfile" & vbTab & "stn.rep")
        ' Relative names in the file, such as stations.txt, are expected to come back joined to
        ' the folder of the def file, as the StationFiles assertion shows.
        Dim options As New APOptionsDef(Nothing, file)

        Assert.Equal(New DateTime(2024, 1, 2, 6, 0, 0), options.Start)
        ' 36 hours over 24 gives 1.5, so RunLength is expected in days.
        Assert.Equal(1.5, options.RunLength)
        Assert.True(options.GanttTraceOn)
        Assert.Equal(Path.Combine(m_Dir, "stations.txt"), options.StationFiles(0).FileName)
        ' Report outputs are what the results view lists: named ones only, under the run folder.
        Assert.True(options.ReportFiles.ContainsOutput(Path.Combine(m_Dir, "stn.rep"), m_Dir))
        ' A bare output name in another case still matches the output file under the run folder.
        Assert.True(options.ReportFiles.ContainsOutput("STN.REP", m_Dir))
        ' stnrep.txt is the report's input file, not its output, so it is not one of the outputs.
        Assert.False(options.ReportFiles.ContainsOutput("stnrep.txt", m_Dir))
    End Sub

    <Fact>
    Public Sub ReadsRunControlSnaps()
        Dim file As String = Write("runcntrl.def",
            "~ snaps",
            "CONTROL 1 12 hrs 0 2",
            "CONTROL" & vbTab & "2" & vbTab & "3" & vbTab & "days",
            "OTHER 1 99 days 0 1",
            "CONTROL 3 x days 0 1")
        Dim snaps As New APSnapDefFile(Nothing, file)

        ' 12 hours twice, then 3 days once; an unreadable length falls back to one 7-day snap.
        Assert.Equal(3, snaps.SnapDefinitions.Count)
        ' 12 hours twice is one day, plus 3 days, plus the 7-day fallback, so 11 days in all.
        Assert.Equal(1.0 + 3.0 + 7.0, snaps.TotalLength, 6)
        snaps.SnapDefinitions.RemoveAt(0)
        ' Removing the first definition leaves 3 + 7 = 10 days, so the collection's own total
        ' follows its current contents.
        Assert.Equal(10.0, snaps.SnapDefinitions.TotalLength, 6)
    End Sub

    <Fact>
    Public Sub ReadsFieldTranslations()
        Dim file As String = Write("fldtrans.def",
            "TRANSLATION" & vbTab & "FILETYPE" & vbTab & "APFIELD",
            "Station" & vbTab & "STATION_FILES" & vbTab & "STN",
            "Family" & vbTab & "STATION_FILES" & vbTab & "STNFAM",
            "Order" & vbTab & "ORDER_FILES" & vbTab & "ORDER",
            "short row")
        ' The first row is the header and the last has only two fields; construction must get past
        ' both without failing.
        Dim translations As New APFieldTransDef(file)

        ' Lookup is first by file type, then by the file's own field name, which gives the
        ' standard field name.
        Assert.Equal("STN", translations.GetFieldTranslations("STATION_FILES").GetStdField("Station"))
        Assert.Equal("STNFAM", translations.GetFieldTranslations("STATION_FILES").GetStdField("Family"))
        Assert.Equal("ORDER", translations.GetFieldTranslations("ORDER_FILES").GetStdField("Order"))
        ' A file type that has no rows gives Nothing, not an empty set.
        Assert.Null(translations.GetFieldTranslations("PART_FILES"))
    End Sub

    ''' <summary>A node of an old-format run, as the Gantt viewer builds one from a record.</summary>
    Private Class GntNode
        Inherits APNode
        Public Sub New(ByVal gc As APGanttContainer, ByVal record As String)
            ' Field 0 of the tab-separated record becomes StartSeconds, field 1 the second Long
            ' argument, and field 2 the entity name the node is matched by.
            MyBase.New(gc, CLng(record.Split(vbTab)(0)), CLng(record.Split(vbTab)(1)), "", 0, record.Split(vbTab)(2), "", "", "", "")
        End Sub
    End Class

    <Fact>
    Public Sub GanttContainerGathersNodesPerEntity()
        ' The entity names sit between the ~STATION and ~END_HEADER lines. The records after them
        ' are out of start order, and the last one names S9, which is never registered.
        Dim file As String = Write("run.gnt", "~STATION", "S1", "S2", "~END_HEADER", "50" & vbTab & "60" & vbTab & "S1",
                                   "10" & vbTab & "20" & vbTab & "S1", "5" & vbTab & "8" & vbTab & "S2", "1" & vbTab & "2" & vbTab & "S9")
        Dim gc As New APGanttContainer(file, 0)
        Dim lines() As String = IO.File.ReadAllLines(file)
        For Each name As String In New String() {lines(1), lines(2)}
            gc.AddEntity("Stn", New APEntity("Stn", name, 0, -1, -1, gc))
        Next
        ' Skipping four lines passes over the header block, so only the four records are read.
        For Each record As String In lines.Skip(4)
            gc.AddNode(New GntNode(gc, record))
        Next
        ' Sorting turns S1's list, added as 50 then 10, into 10 then 50, which the next assertion
        ' checks.
        gc.SortNodeLists()

        ' Old-format nodes find their entity by name; a node of an unknown entity is dropped.
        Dim s1 As APGanttNodeList = gc.GetNodeList(New APEntity("Stn", "S1", 0, -1, -1, gc))
        Assert.Equal(New Long() {10, 50}, s1.Cast(Of APNode).Select(Function(n) n.StartSeconds).ToArray())
        Assert.Single(gc.GetNodeList(New APEntity("Stn", "S2", 0, -1, -1, gc)))
        Assert.Null(gc.GetNodeList(New APEntity("Stn", "S9", 0, -1, -1, gc)))
        ' A run whose start and end are the same cannot be drawn.
        Assert.Throws(Of NotSupportedException)(Sub() gc.ValidGanttContainer())
        ' Once the end lies one day after the start, the same check returns without throwing.
        gc.SimStart = New DateTime(2024, 1, 1)
        gc.SimEnd = gc.SimStart.AddDays(1)
        gc.ValidGanttContainer()
    End Sub

    <Fact>
    Public Sub ScheduleContainerFilesRecordsUnderTheirEntities()
        ' The header row names the columns. "S1|S2" puts one PM record under two stations, and the
        ' last row has an unreadable sequence number and no START field.
        Dim file As String = Write("run.sch",
            "SEQ" & vbTab & "STN" & vbTab & "LOT/PM" & vbTab & "EVENT" & vbTab & "START TIME",
            "2" & vbTab & "S1|S2" & vbTab & "L1" & vbTab & "PM" & vbTab & "10",
            "1" & vbTab & "S1" & vbTab & "L2" & vbTab & "RUN" & vbTab & "5",
            "x" & vbTab & "S3" & vbTab & "L1" & vbTab & "RUN")
        Dim sc As New APSchedContainer(file)
        Dim fam As New APSchedEntity("F1", "StnFam", Nothing)
        For Each name As String In New String() {"S1", "S2"}
            sc.AddEntity(New APSchedEntity(name, "Stn", fam), "Stn")
        Next
        sc.AddEntity(New APSchedEntity("L1", "Lot", Nothing), "Lot")
        sc.AddEntity(New APSchedEntity("L2", "Lot", Nothing), "Lot")
        Dim lines() As String = IO.File.ReadAllLines(file)
        ' The header row sets the column positions used to read every record line after it.
        sc.SetHeaderFieldIndexes(lines(0))
        Dim nodes As New ArrayList
        For Each line As String In lines.Skip(1)
            nodes.Add(New APSchedNode(line, sc))
        Next

        ' START is the fifth column, so the first record gives "10".
        Assert.Equal("10", sc.GetFieldEntry(lines(1).Split(vbTab), SchedFields.START))
        ' The last record has only four fields, so its missing START reads as an empty string
        ' instead of failing.
        Assert.Equal("", sc.GetFieldEntry(lines(3).Split(vbTab), SchedFields.START))
        ' S1 holds the PM record shared with S2 and its own RUN record; S3 was never added, so it
        ' is not found.
        Assert.Equal(2, sc.FindEntity("S1", "Stn").NodeList.Count)
        Assert.Single(sc.FindEntity("S2", "Stn").NodeList)
        Assert.Null(sc.FindEntity("S3", "Stn"))
        ' A lot with a PM record is a PM lot; an unreadable sequence number sorts first.
        Assert.Equal("PM", sc.FindEntity("L1", "Lot").SubType)
        Assert.Equal("Lot", sc.FindEntity("L2", "Lot").SubType)
        nodes.Sort()
        ' Sequences read as 2, 1 and "x"; "x" becomes 0, so sorting gives 0, 1, 2.
        Assert.Equal(New Long() {0, 1, 2}, nodes.Cast(Of APSchedNode).Select(Function(n) n.Seq).ToArray())
    End Sub

    <Fact>
    Public Sub CompareTableMatchesRowsByKey()
        ' The table is built against the CALENDAR_FILES schema, so the standard schemas are
        ' checked before it is built.
        ACEnvironment.VerifyAllStandardFileSchemasExist()
        ' The left file starts with a comment line and the right one does not; the rows also come
        ' in a different order.
        Dim left As String = Write("left.txt", "~ calendars", "CALNAME" & vbTab & "UNITS",
                                   "C1" & vbTab & "10", "C2" & vbTab & "20", "C3" & vbTab & "30")
        Dim right As String = Write("right.txt", "CALNAME" & vbTab & "UNITS",
                                    "C2" & vbTab & "25", "C1" & vbTab & "10", "C4" & vbTab & "30")
        Dim table As New ACTable(left, right, "CALENDAR_FILES", True, New ACProgressDisplay(), False)

        ' Each row is keyed by its left and right names joined by a bar; a side without the row
        ' gives an empty name, as in "C3|" and "|C4".
        Dim rows As New Dictionary(Of String, ACTableRow)
        For Each row As ACTableRow In table.Rows
            rows(row.Cell(0).Text(Side.L) & "|" & row.Cell(0).Text(Side.R)) = row
        Next
        ' C1 and C2 are matched across the files whatever their order; C3 and C4 stand alone.
        Assert.Equal(New String() {"C1|C1", "C2|C2", "C3|", "|C4"}, rows.Keys.OrderBy(Function(k) k.Replace("|", "")).ToArray())
        ' C1 has 10 units in both files and is not marked; C2 has 20 on the left and 25 on the
        ' right, so its units cell is different.
        Assert.False(rows("C1|C1").Cell(1).Different)
        Assert.True(rows("C2|C2").Cell(1).Different)
        Assert.True(rows("C3|").Cell(0).InFile(Side.L))
        Assert.False(rows("C3|").Cell(0).InFile(Side.R))
        Assert.False(rows("|C4").Cell(0).InFile(Side.L))
    End Sub

    <Fact>
    Public Sub AGraphFolderLoadsAndReplacesItsGraphs()
        Dim folder As String = Path.Combine(m_Dir, "graphs")
        ' Adding to a collection bound to a folder writes one file per graph, which the second
        ' collection then finds.
        Dim saved As New Dalrinor.ZalvaNexAP.Collections.APGraphDirectoryCollection(folder)
        saved.Add(saved.NewGraph("Flow"))
        saved.Add(saved.NewGraph("Queue"))
        Dim files() As String = Directory.GetFiles(folder)

        ' A second view of the folder first lists the graphs by name, then loads them in place.
        Dim graphs As New Dalrinor.ZalvaNexAP.Collections.APGraphDirectoryCollection(folder)
        Assert.Equal(2, graphs.Count)
        graphs.Load()
        Assert.Equal(New String() {"Flow", "Queue"}, graphs.Graphs.Cast(Of Dalrinor.ZalvaNexAP.Graphs.APGraph).Select(Function(g) g.Name).ToArray())
        ' Loading reads the files in place, so the folder's file list is the same as before.
        Assert.Equal(files, Directory.GetFiles(folder))

        ' A graph is replaced by another of the same name.
        Dim flow As Dalrinor.ZalvaNexAP.Graphs.APGraph = graphs.NewGraph("Flow")
        ' Setting by index puts a new graph of the same name in place of the old one, and lookup
        ' by name then returns the new instance.
        graphs(0) = flow
        Assert.Same(flow, graphs("Flow"))
    End Sub

    <Fact>
    Public Sub AGraphDeletedFromTheBoundFolderLeavesTheList()
        Dim graphs As New Dalrinor.ZalvaNexAP.Collections.APGraphDirectoryCollection(Path.Combine(m_Dir, "graphs"))
        graphs.Add(graphs.NewGraph("Flow"))
        Using view As New Dalrinor.ZalvaNexAP.Graphs.UI.APGraphListView With {.CheckBoxes = True}
            view.Graphs = graphs
            ' The view is bound to the collection and has a name waiting to be checked before the
            ' graph is removed.
            view.ToBeCheckedList = New ArrayList From {"Flow"}

            ' Removing the graph from the collection is expected to remove its list item and drop
            ' its name from the pending check list.
            graphs.Remove("Flow")

            Assert.Equal(0, view.Items.Count)
            Assert.Null(view.Items.Find("Flow"))
            Assert.Empty(view.ToBeCheckedList)
        End Using
    End Sub

    <Fact>
    Public Sub FindsFilesUnderTheInstallFolder()
        ' Lib files resolve under "lib" and the viewer under "bin" of this install folder.
        APEnvironment.ASIEnvVar = m_Dir
        Assert.Equal(Path.Combine(m_Dir, "lib", "apcompare.cfg"), APEnvironment.GetLibFile("apcompare.cfg"))
        Assert.Equal(Path.Combine(m_Dir, "bin", "GraphViewer.exe"), APEnvironment.GetGraphViewer())
        ' A leading $NAME is replaced with that environment variable's value; a path without one
        ' comes back unchanged.
        Environment.SetEnvironmentVariable("DALRINOR_TEST_ASI", m_Dir)
        Assert.Equal(m_Dir & "\lib\a.txt", APEnvironment.GetCorrectPathName("$DALRINOR_TEST_ASI\lib\a.txt"))
        Assert.Equal("lib\a.txt", APEnvironment.GetCorrectPathName("lib\a.txt"))
    End Sub

End Class
