Imports System.Reflection
Imports APSchedMgr

''' <summary>
''' Drives the schedule manager's window on the hand-made plant.schedule and plant.lts of the part's
''' examples folder (copied beside the tests), and its batch mode as a process. Each test works in a
''' temp folder of its own; the save dialog and the "generated" message box are left out by calling
''' the writers the buttons call.
''' </summary>
Public Class APSchedMgrTests
    Implements IDisposable

    Private Const Header As String = "SEQ" & vbTab & "EVENT" & vbTab & "LOT/PM" & vbTab & "PART" & vbTab & "STN" & vbTab & "STNFAM" & vbTab & "STNGRP" & vbTab & "OPER" & vbTab & "GENRES" & vbTab & "START TIME" & vbTab & "FINISH TIME"
    ''' <summary>
    ''' The exact tab-separated first line that every written .sched file must start with. Tests
    ''' compare it whole, so any change to column order or spelling in the writers must be mirrored
    ''' here.
    ''' </summary>
    Private ReadOnly m_Bin As String = Path.GetDirectoryName(GetType(APSchedMgrTests).Assembly.Location)
    ''' <summary>
    ''' A fresh GUID per test-class instance keeps leftover or parallel runs from sharing a folder.
    ''' xUnit builds a new instance for each test, so each test gets its own folder.
    ''' </summary>
    Private ReadOnly m_Dir As String = Path.Combine(Path.GetTempPath(), "APSchedMgr.Tests", Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' Only Open sets this, so tests that drive batch mode leave it Nothing and Dispose skips it.
    ''' </summary>
    Private m_Main As APSchedMain

    ''' <summary>
    ''' Copies the two input files into the new folder and makes it the current directory before any
    ''' window is created.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(m_Dir)
        For Each name As String In New String() {"plant.schedule", "plant.lts"}
            File.Copy(Path.Combine(m_Bin, name), Path.Combine(m_Dir, name))
        Next
        Environment.CurrentDirectory = m_Dir
    End Sub

    ''' <summary>
    ''' Disposes the window first, then moves the current directory off the temp folder so that the
    ''' folder is no longer in use when it is deleted with its contents.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Main IsNot Nothing Then m_Main.Dispose()
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(m_Dir, True)
    End Sub

    ''' <summary>
    ''' Searches the whole control tree, descendants included. Indexing the first match throws
    ''' IndexOutOfRangeException when no control has that name, so a renamed control fails the test
    ''' here.
    ''' </summary>
    Private Function Find(Of T As Control)(ByVal name As String) As T
        Return CType(m_Main.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Reaches a non-public instance method by name. GetMethod returns Nothing for an unknown name,
    ''' so Invoke then throws NullReferenceException. Exceptions raised inside the called method
    ''' come back wrapped in TargetInvocationException.
    ''' </summary>
    Private Function CallPrivate(ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return GetType(APSchedMain).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(m_Main, args)
    End Function

    ' Opens plant.schedule as File > Open does with a chosen file, and waits for the reading thread.
    Private Sub Open()
        m_Main = New APSchedMain
        ' An existing file among the runner's own arguments (the test dll given by a full path) is not a schedule.
        GetType(APSchedMain).GetField("theArgFileName", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(m_Main, String.Empty)
        m_Main.Show()
        CallPrivate("OpenSchedFile", Path.Combine(m_Dir, "plant.schedule"))
        ' Polls for up to 20 seconds until cmdGenerateAll becomes enabled, which is taken as the
        ' sign that reading is done. DoEvents lets the UI thread process what the reader posts. On
        ' timeout the loop just ends and later asserts fail.
        Dim until As Date = Now.AddSeconds(20)
        While Not Find(Of Button)("cmdGenerateAll").Enabled AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ' Picks entities on a type's tab; Quick Select adds them to the selected list.
    Private Sub SelectEntities(ByVal type As String, ByVal ParamArray names() As String)
        ' Tab pages are looked up by their Name, the entity-type key, and the list is taken as the
        ' page's first control.
        Dim tabs As TabControl = Find(Of TabControl)("tabGanttMain")
        tabs.SelectedTab = tabs.TabPages(type)
        Dim list As ListBox = CType(tabs.SelectedTab.Controls(0), ListBox)
        For Each name As String In names
            ' Clearing before each pick leaves only the current name selected when the list's
            ' handler runs, so the names are added up by Quick Select, not by the ListBox. An
            ' unknown name gives -1 from FindStringExact, which clears the selection.
            list.ClearSelected()
            list.SelectedIndex = list.FindStringExact(name)
        Next
        ' Lets queued events from the selection changes run before the caller reads the window.
        Application.DoEvents()
    End Sub

    Private Function Lines(ByVal file As String) As String()
        Return IO.File.ReadAllLines(Path.Combine(m_Dir, file))
    End Function

    Private Function RunBatch(ByVal file As String) As Integer
        ' Runs the program under mono with -g and a schedule name relative to the working
        ' directory set below. The exe path is quoted in case the folder has spaces.
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(m_Bin, "apschedmgr.exe") & """ -g " & file)
        info.UseShellExecute = False
        info.WorkingDirectory = m_Dir
        Using batch As Process = Process.Start(info)
            ' WaitForExit returns False after 60 seconds, which fails the test before ExitCode is
            ' read.
            Assert.True(batch.WaitForExit(60000))
            Return batch.ExitCode
        End Using
    End Function

    <Fact>
    Public Sub OpenListsTheEntitiesByType()
        Open()

        Dim tabs As TabControl = Find(Of TabControl)("tabGanttMain")
        Dim names As New List(Of String)
        For Each page As TabPage In tabs.TabPages
            names.Add(page.Name)
        Next
        ' The tab order is part of the expectation, not just the set of tabs.
        Assert.Equal(New String() {"Lot", "Order", "StnGrp", "StnFam", "Stn", "OperClass", "Oper", "GenResFam", "GenRes"}, names.ToArray())
        ' Items are compared by their ToString values, whatever objects the list holds.
        Assert.Equal(New Object() {"Lathe1", "Lathe2", "Press1"}, CType(tabs.TabPages("Stn").Controls(0), ListBox).Items.Cast(Of Object).Select(Function(o) CObj(o.ToString())).ToArray())
        Assert.Equal(Path.Combine(m_Dir, "plant.schedule"), Find(Of TextBox)("txtFileName").Text)
    End Sub

    <Fact>
    Public Sub GenerateWritesTheHeaderAndTheNodesOfEachSelectedEntity()
        Open()
        SelectEntities("Lot", "PM1", "L1")

        ' The writer takes one argument, passed here as False, and its Boolean result must be
        ' True.
        Assert.True(CBool(CallPrivate("WriteScheduleFiles", False)))

        ' One file per selected entity, named by kind prefix and name, inside plant.shd beside the
        ' schedule. Sorting makes the check independent of directory order.
        Assert.Equal(New String() {"LOT_L1.sched", "PM_PM1.sched"}, Directory.GetFiles(Path.Combine(m_Dir, "plant.shd")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
        Dim l1 As String() = Lines("plant.shd/LOT_L1.sched")
        ' A header plus two PROC rows for L1, with sequences 1 and 3. Sequence 2 belongs to
        ' another entity, and PM1's row below has sequence 4.
        Assert.Equal(3, l1.Length)
        Assert.Equal(Header, l1(0))
        Assert.StartsWith("1" & vbTab & "PROC" & vbTab & "L1", l1(1))
        Assert.StartsWith("3" & vbTab & "PROC" & vbTab & "L1", l1(2))
        Assert.StartsWith("4" & vbTab & "PM" & vbTab & "PM1", Lines("plant.shd/PM_PM1.sched")(1))
    End Sub

    <Fact>
    Public Sub CombinedFileHoldsEachNodeOnceInSequence()
        Open()
        SelectEntities("Oper", "Bob", "Ann")
        ' Checked before writing, so a change that disables the combined option with two operators
        ' selected fails here.
        Assert.True(Find(Of CheckBox)("chkCombinedFile").Enabled)
        Dim file As String = Path.Combine(m_Dir, "user.sched")

        ' GenerateCombinedList builds the merged node list for the file, and its result goes
        ' straight to the writer.
        Assert.True(CBool(CallPrivate("WriteCombinedScheduleFile", file, CallPrivate("GenerateCombinedList", file, False))))

        Dim combined As String() = Lines("user.sched")
        Assert.Equal(Header, combined(0))
        ' The sequence column of each data row must read 1 to 5 in order, so nodes shared by Bob
        ' and Ann appear once and rows are sorted by sequence.
        Assert.Equal(New String() {"1", "2", "3", "4", "5"}, combined.Skip(1).Select(Function(l) l.Split(ControlChars.Tab)(0)).ToArray())
    End Sub

    <Fact>
    Public Sub ViewWritesTheFileAndOpensItInExcel()
        Open()
        SelectEntities("Stn", "Lathe1")

        ' PerformClick runs the button's own handler, which writes the file and then opens it in a
        ' separate viewer.
        Find(Of Button)("cmdView").PerformClick()

        Assert.Equal(3, Lines("plant.shd/STN_Lathe1.sched").Length)
        ' Single throws when no form, or more than one form, has this exact title.
        Dim excel As Form = Application.OpenForms.Cast(Of Form).Single(Function(f) f.Text = "Excel stand-in - STN_Lathe1.sched")
        Dim grid As DataGridView = CType(excel.Controls(0), DataGridView)
        ' Row 1 is the first data row after the header, and cell 4 is the STN column of Header.
        Assert.Equal("Lathe1", grid.Rows(1).Cells(4).Value)
        excel.Close()
    End Sub

    <Fact>
    Public Sub BatchGeneratesEveryEntityAndExitsZero()
        ' Batch mode with no selection writes a file for every entity of every type.
        Assert.Equal(0, RunBatch("plant.schedule"))

        Dim files As String() = Directory.GetFiles(Path.Combine(m_Dir, "plant.shd")).Select(Function(f) Path.GetFileName(f)).ToArray()
        Assert.Equal(18, files.Length)
        Assert.Contains("ORDER_O100.sched", files)
        ' Lathes has a header plus three rows.
        Assert.Equal(4, Lines("plant.shd/STNFAM_Lathes.sched").Length)
    End Sub

    <Fact>
    Public Sub LotLineWithoutAnOrderJoinsNoOrder()
        ' Rewrites the lot file so the PM1 line has no order column, while L1 and L2 both name
        ' O100.
        File.WriteAllText(Path.Combine(m_Dir, "plant.lts"), "L1" & vbTab & "O100" & vbCrLf & "PM1" & vbCrLf & "L2" & vbTab & "O100" & vbCrLf)

        Assert.Equal(0, RunBatch("plant.schedule"))

        ' O100's file must hold exactly sequences 1, 2 and 3, so PM1's node at sequence 4 is not
        ' attached to that order.
        Assert.Equal(New String() {"1", "2", "3"}, Lines("plant.shd/ORDER_O100.sched").Skip(1).Select(Function(l) l.Split(ControlChars.Tab)(0)).ToArray())
    End Sub

    <Fact>
    Public Sub ErrorFileNamesTheFileOfEachBadRecord()
        ' A second L2 line is a bad record, yet the batch still exits 0.
        File.AppendAllText(Path.Combine(m_Dir, "plant.lts"), "L2" & vbTab & "O100" & vbCrLf)

        Assert.Equal(0, RunBatch("plant.schedule"))

        ' plant.err, in the working folder, must hold exactly one line, starting with the name of
        ' the file that had the bad record and a tab.
        Assert.StartsWith("plant.lts" & vbTab, Lines("plant.err").Single())
    End Sub

    <Fact>
    Public Sub BatchExitsOneOnAMissingOrInvalidFile()
        ' notes.schedule has no usable content but a matching notes.lts, so its failure comes from
        ' the schedule itself; plant.schedule then loses its .lts.
        File.WriteAllText(Path.Combine(m_Dir, "notes.schedule"), "no dates here" & vbCrLf)
        File.Copy(Path.Combine(m_Dir, "plant.lts"), Path.Combine(m_Dir, "notes.lts"))
        File.Delete(Path.Combine(m_Dir, "plant.lts"))

        ' Three failing cases in turn: a schedule that does not exist, one with no dates, and a
        ' good schedule without its lot file.
        Assert.Equal(1, RunBatch("missing.schedule"))
        Assert.Equal(1, RunBatch("notes.schedule"))
        Assert.Equal(1, RunBatch("plant.schedule"))
        ' A failed read creates no output folder.
        Assert.False(Directory.Exists(Path.Combine(m_Dir, "plant.shd")))
    End Sub

End Class
