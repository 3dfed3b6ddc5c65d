Imports APCompare
Imports ZalvaNexAP.Applications.Compare
Imports ZalvaNexAP.Applications.Compare.Controls
Imports Xunit

''' <summary>
''' The compare program's jobs on two hand-made model folders of tab-separated files: directory
''' pairing, row matching, numeric thresholds, normalized and line-by-line views, colour schemes,
''' and the options and file schemas kept in apcompare.cfg.
''' </summary>
Public Class SimCompareTests
    Implements IDisposable

    Private Shared ReadOnly T As String = vbTab
    ''' <summary>
    ''' Every fixture line joins its fields with this tab, since the compared files are
    ''' tab-separated.
    ''' </summary>
    Private ReadOnly m_Dir As String = Path.Combine(Path.GetTempPath(), "SimCompareTests_" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own folder (m_Dir holds a
    ''' fresh GUID) with identical left and right models, except for stn.txt and extra.txt.
    ''' </summary>
    Public Sub New()
        ' Both environment checks run before any ACTable is built, so the schemas named below
        ' (STATION_FILES, CALENDAR_FILES) can be looked up by the compares.
        ACEnvironment.VerifyAllStandardFileSchemasExist()
        ACEnvironment.VerifyAvailableColorScheme(Nothing)
        For Each side As String In {"left", "right"}
            ' options.def ties each data file to its schema type; it is the same on both sides, so
            ' its directory pair is expected to match.
            Write(side & "/model.asd/options.def", "~ hand-made model",
                  "STATION_FILES" & T & "file" & T & "stn.txt",
                  "CALENDAR_FILES" & T & "file" & T & "cal.txt")
            ' cal.txt is the same on both sides here, which gives the directory test its Identical
            ' pair; the config test later rewrites the right copy.
            Write(side & "/model.asd/cal.txt", "CALNAME" & T & "UNITS", "C1" & T & "10", "C2" & T & "20")
        Next
        ' The left file opens with a "~" line before its header and the right one doesn't; rows
        ' still pair by key. S2's SPEED differs, F2 holds S3 on the left and S4 on the right, and
        ' family F3 exists only on the left.
        Write("left/model.asd/stn.txt", "~ stations", "STNFAM" & T & "STN" & T & "SPEED",
              "F1" & T & "S1" & T & "1.5", "F1" & T & "S2" & T & "2.0", "F2" & T & "S3" & T & "4.0", "F3" & T & "S5" & T & "3.0")
        Write("right/model.asd/stn.txt", "STNFAM" & T & "STN" & T & "SPEED",
              "F1" & T & "S1" & T & "1.5", "F1" & T & "S2" & T & "2.5", "F2" & T & "S4" & T & "4.0")
        ' extra.txt exists on the left only, so the directory compare has a pair with no right
        ' file.
        Write("left/model.asd/extra.txt", "A" & T & "B", "1" & T & "2")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete also removes files that single tests add or overwrite.
        Directory.Delete(m_Dir, True)
    End Sub

    ''' <summary>
    ''' Write creates any missing parent folders, so callers can pass nested names such as
    ''' "left/model.asd/x.txt". WriteAllLines replaces an existing file, which is how tests change
    ''' the constructor's fixtures.
    ''' </summary>
    Private Function Write(ByVal name As String, ByVal ParamArray lines() As String) As String
        Dim file As String = Path.Combine(m_Dir, name)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    Private Function ModelFile(ByVal side As String, ByVal name As String) As String
        Return Path.Combine(m_Dir, side, "model.asd", name)
    End Function

    Private Function Compare(ByVal name As String, ByVal fileType As String, ByVal normalized As Boolean) As ACTable
        ' The same file name is compared from both sides. fileType picks the schema, and
        ' normalized asks for keyed row matching rather than a line-by-line pairing.
        Return New ACTable(ModelFile("left", name), ModelFile("right", name), fileType, normalized, New ACProgressDisplay(), False)
    End Function

    ''' <summary>
    ''' Indexes rows by the text of one column on each side. A side with no row gives empty text, so
    ''' a left-only S5 row becomes "S5|". Two rows with the same key text leave only the later one.
    ''' </summary>
    Private Shared Function RowsByKey(ByVal table As ACTable, ByVal keyColumn As Integer) As Dictionary(Of String, ACTableRow)
        Dim rows As New Dictionary(Of String, ACTableRow)
        For Each row As ACTableRow In table.Rows
            rows(row.Cell(keyColumn).Text(Side.Left) & "|" & row.Cell(keyColumn).Text(Side.Right)) = row
        Next
        Return rows
    End Function

    <Fact>
    Public Sub DirectoryComparePairsFilesByNameAndMarksDifferences()
        ' The path check must classify the .asd folder as a model before the directory compare is
        ' tried.
        Dim info As ACPathCompareInfo = ACEnvironment.GetPathCompareInformation(Path.Combine(m_Dir, "left", "model.asd"))
        Assert.Equal(CompareType.Model, info.Type)
        Using owner As New Form
            Dim tab As New ACTabPage("New Directory Compare", ACTabPage.TabType.DirectoryCompare, owner, New ACColorScheme())
            tab.DirCompare.SetInitialDirectories(Path.Combine(m_Dir, "left", "model.asd"), Path.Combine(m_Dir, "right", "model.asd"))
            Assert.True(tab.OKToCompare)
            tab.DirCompare.DoDirectoryCompare()

            ' The private MyFileInfos field holds two lists, index 0 for the left and index 1 for
            ' the right. The same index in both lists is one displayed pair.
            Dim lists() As ArrayList = CType(GetType(ACDirCompare).GetField("MyFileInfos", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(tab.DirCompare), ArrayList())
            Dim pairs As New Dictionary(Of String, ACFileInfo())
            For i As Integer = 0 To lists(0).Count - 1
                Dim l As ACFileInfo = CType(lists(0)(i), ACFileInfo), r As ACFileInfo = CType(lists(1)(i), ACFileInfo)
                pairs(l.FileName & "|" & r.FileName) = {l, r}
            Next
            ' The keys are sorted so that the assert does not depend on the list order. The empty
            ' text after "extra.txt|" is the missing right file.
            Assert.Equal({"cal.txt|cal.txt", "extra.txt|", "options.def|options.def", "stn.txt|stn.txt"}, pairs.Keys.OrderBy(Function(k) k).ToArray())
            Assert.True(pairs("cal.txt|cal.txt")(0).Identical)
            ' stn.txt differs but can still be compared, so it must be OKToCompare without being
            ' Identical.
            Assert.True(pairs("stn.txt|stn.txt")(0).OKToCompare)
            Assert.False(pairs("stn.txt|stn.txt")(0).Identical)
            Assert.False(pairs("extra.txt|")(1).FileExists)
        End Using
    End Sub

    <Fact>
    Public Sub DirectoryCompareOfOtherFoldersStartsAtTheirFirstRow()
        ' Forty more files make the first pair long enough to scroll; the second pair has two rows.
        For i As Integer = 0 To 39
            ' Each z file's data row differs between the sides. With the constructor's four files
            ' this gives 44 rows, so the list can scroll to row 25.
            Write("left/model.asd/z" & i.ToString("00") & ".txt", "X" & T & "Y", i & T & "1")
            Write("right/model.asd/z" & i.ToString("00") & ".txt", "X" & T & "Y", i & T & "2")
        Next
        ' left2/right2 hold only options.def and cal.txt, so the second compare has two rows.
        For Each side As String In {"left2", "right2"}
            Write(side & "/model.asd/options.def", "CALENDAR_FILES" & T & "file" & T & "cal.txt")
            Write(side & "/model.asd/cal.txt", "CALNAME" & T & "UNITS", "C1" & T & "10")
        Next
        Using owner As New Form
            Dim tab As New ACTabPage("New Directory Compare", ACTabPage.TabType.DirectoryCompare, owner, New ACColorScheme())
            Dim dc As ACDirCompare = tab.DirCompare
            Dim opened As String = Nothing
            ' The handler records the left file name of whichever pair the click opens. The ByRef
            ' parameters match the event's signature.
            AddHandler dc.CreateOrActivateFileCompare, Sub(ByRef l As ACFileInfo, ByRef r As ACFileInfo) opened = l.FileName
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            dc.SetInitialDirectories(Path.Combine(m_Dir, "left", "model.asd"), Path.Combine(m_Dir, "right", "model.asd"))
            dc.DoDirectoryCompare()
            ' The user drags the scroll bar down to row 25, then compares two other folders.
            GetType(ACDirCompare).GetMethod("VScrollBar1_Scroll", flags).Invoke(dc, {Nothing, New ScrollEventArgs(ScrollEventType.ThumbPosition, 25)})
            dc.SetInitialDirectories(Path.Combine(m_Dir, "left2", "model.asd"), Path.Combine(m_Dir, "right2", "model.asd"))
            dc.DoDirectoryCompare()

            ' A click on the top row opens that row's pair.
            Dim names As Control = CType(GetType(ACDirCompare).GetProperty("picLFileNames", flags).GetValue(dc), Control)
            ' The click is at x 20, y 4, which falls inside the top row of the file-name picture.
            ' If the view still started at row 25, the click would not open the new list's first
            ' pair.
            Dim click As New MouseEventArgs(MouseButtons.Left, 1, 20, 4, 0)
            ' OnMouseDown and OnMouseUp are protected, so both are invoked by reflection to make a
            ' full click.
            GetType(Control).GetMethod("OnMouseDown", flags).Invoke(names, {click})
            GetType(Control).GetMethod("OnMouseUp", flags).Invoke(names, {click})
            Assert.Equal("cal.txt", opened)
        End Using
    End Sub

    <Fact>
    Public Sub FileCompareMatchesRowsByKeyAndColoursDifferingCells()
        Dim cs As New ACColorScheme()
        ' Column 1 is STN, so the keys show which stations share a row.
        Dim rows As Dictionary(Of String, ACTableRow) = RowsByKey(Compare("stn.txt", "STATION_FILES", True), 1)
        ' Without auto-align on STN, each family's first stations share a row; S5's family is left only.
        Assert.Equal({"S1|S1", "S2|S2", "S3|S4", "S5|"}, rows.Keys.OrderBy(Function(k) k).ToArray())
        ' S1 has 1.5 on both sides, so its SPEED cell is not marked.
        Assert.False(rows("S1|S1").Cell(2).Different)
        Assert.True(rows("S2|S2").Cell(2).Different)
        ' The S3/S4 row differs in the key column itself, because the two stations share a row by
        ' position within family F2.
        Assert.True(rows("S3|S4").Cell(1).Different)
        ' A differing cell's left background must come from the scheme's Stn1ChangedBack brush.
        Assert.Equal(cs.GetBrushColor(ACColorScheme.BrushIndex.Stn1ChangedBack), CType(rows("S2|S2").Cell(2).BackColorBrush(cs, Side.Left), SolidBrush).Color)
        ' S5 has no right row, so the right side of its cell uses RightNotExistsBackColor.
        Assert.Equal(cs.GetBrushColor(ACColorScheme.BrushIndex.RightNotExistsBackColor), CType(rows("S5|").Cell(1).BackColorBrush(cs, Side.Right), SolidBrush).Color)
    End Sub

    <Fact>
    Public Sub NumericThresholdsColourByPercentOfTheRange()
        Dim table As ACTable = Compare("stn.txt", "STATION_FILES", True)
        Dim speed As ACTableCell = RowsByKey(table, 1)("S2|S2").Cell(2)
        Assert.True(speed.IsNumeric)
        ' 2.0 against 2.5: a fifth of the column's spread (1.5 to 4.0), all of the largest gap.
        Assert.Equal(20.0, speed.PercentDifference(NumericRangeType.ColumnMinMax))
        ' Worked: the gap is 2.5 − 2.0 = 0.5; the column runs from 1.5 to 4.0, so 0.5 / 2.5 = 20
        ' %. The other pairs (S1, S3/S4) have no gap, so 0.5 is also the largest cell gap, giving
        ' 100 %.
        Assert.Equal(100.0, speed.PercentDifference(NumericRangeType.MaxCellRange))
        Dim cs As New ACColorScheme()
        ' The default scheme's threshold colours are fixed by these three asserts: 0 % is white,
        ' 20 % is grey 204, and 100 % is black.
        Assert.Equal(Color.FromArgb(204, 204, 204).ToArgb(), cs.GetThresholdColor(speed.PercentDifference(NumericRangeType.ColumnMinMax)).ToArgb())
        Assert.Equal(Color.White.ToArgb(), cs.GetThresholdColor(0).ToArgb())
        Assert.Equal(Color.Black.ToArgb(), cs.GetThresholdColor(speed.PercentDifference(NumericRangeType.MaxCellRange)).ToArgb())
    End Sub

    <Fact>
    Public Sub NormalizedAndLineByLineViews()
        ' The same two rows appear in the opposite order on the right.
        Write("left/model.asd/rep.txt", "PERIOD" & T & "STN" & T & "AVGIDLE", "W1" & T & "S1" & T & "5", "W1" & T & "S2" & T & "6")
        Write("right/model.asd/rep.txt", "PERIOD" & T & "STN" & T & "AVGIDLE", "W1" & T & "S2" & T & "6", "W1" & T & "S1" & T & "5")
        Dim table As ACTable = Compare("rep.txt", "STNREP_FILES", True)
        Assert.True(table.NormalizedCompare)
        Assert.True(table.OKToToggleNormalized)
        ' Normalized: rows are paired by PERIOD and STN whatever their order.
        Assert.Equal({"S1|S1", "S2|S2"}, RowsByKey(table, 1).Keys.OrderBy(Function(k) k).ToArray())
        ' Once S1 pairs with S1 and S2 with S2, no AVGIDLE cell differs.
        Assert.True(table.Rows.Cast(Of ACTableRow).All(Function(r) Not r.Cell(2).Different))

        ' The toggle rebuilds the same table without keys, pairing lines by position.
        table.ToggleNormalizedView()
        Assert.False(table.NormalizedCompare)
        ' Line by line: the moved S1 line stands alone on each side.
        Assert.Equal({"S1|", "S2|S2", "|S1"}, RowsByKey(table, 1).Keys.ToArray())

        ' A file whose only other line is data has no header to find the key in.
        Write("left/model.asd/rep.txt", "W1" & T & "S1" & T & "5")
        ' The right file's only non-data line is a "~" line, and the left file has no header line
        ' at all.
        Write("right/model.asd/rep.txt", "~ no header", "W1" & T & "S1" & T & "6")
        ' A non-normalized compare is asked for here, yet the asserts expect the table to fall
        ' back to normalized, with the toggle turned off and an explaining status.
        Dim headless As ACTable = Compare("rep.txt", "STNREP_FILES", False)
        Assert.True(headless.NormalizedCompare)
        Assert.False(headless.OKToToggleNormalized)
        Assert.Equal("Unable to display a Non-Normalized compare for the selected file(s).", headless.StatusMessage)
    End Sub

    <Fact>
    Public Sub OptionsFileRowsPairByFileNameOnEveryCompare()
        ' Rows with an empty first field continue the STATION_FILES entry. The right side lists an
        ' extra c.txt before a.txt, which would shift a positional pairing.
        Write("left/model.asd/options.def", "STATION_FILES" & T & "file" & T & "stn.txt", T & "file" & T & "a.txt", T & "file" & T & "b.txt")
        Write("right/model.asd/options.def", "STATION_FILES" & T & "file" & T & "stn.txt", T & "file" & T & "c.txt", T & "file" & T & "a.txt", T & "file" & T & "b.txt")
        ' Column 2 holds the file name. "|c.txt" is the right-only row; the others pair by name
        ' even though the right's order differs.
        Dim expected() As String = {"|c.txt", "a.txt|a.txt", "b.txt|b.txt", "stn.txt|stn.txt"}
        Dim table As ACTable = Compare("options.def", "OPTIONSDEF_FILETYPE", True)
        Assert.Equal(expected, RowsByKey(table, 2).Keys.OrderBy(Function(k) k).ToArray())
        ' A second compare of the same files, and a recompare as the Recompare button does.
        Assert.Equal(expected, RowsByKey(Compare("options.def", "OPTIONSDEF_FILETYPE", True), 2).Keys.OrderBy(Function(k) k).ToArray())
        ' The reset and recompare reuse the same ACTable, and the asserts expect the same four
        ' pairs as a fresh compare.
        table.ResetCompareTable()
        table.RecompareForFileChange("OPTIONSDEF_FILETYPE", False)
        Assert.Equal(expected, RowsByKey(table, 2).Keys.OrderBy(Function(k) k).ToArray())
        ' After the recompare, the options table still can't be switched to line-by-line.
        Assert.False(table.OKToToggleNormalized)
    End Sub

    <Fact>
    Public Sub CancelBeforeAnyApplyKeepsTheColours()
        ' This constructor takes a scheme file path, which it creates (see
        ' ColourSchemeFileKeepsItsColours).
        Dim cs As New ACColorScheme(Path.Combine(m_Dir, "Mine.apcs"))
        ' As when the colour scheme editor is first opened: nothing was applied yet.
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        For Each name As String In {"MyPreviousBrushColors", "MyPreviousPenColors"}
            Dim colours As Array = CType(GetType(ACColorScheme).GetField(name, flags).GetValue(Nothing), Array)
            ' Array.Clear sets every element to its type's default value, standing for "no colour
            ' saved yet".
            Array.Clear(colours, 0, colours.Length)
        Next
        CType(GetType(ACColorScheme).GetField("MyPreviousNumericThresholds", flags).GetValue(Nothing), ArrayList).Clear()
        ' Restoring with nothing saved must leave the current colours in place; the three asserts
        ' check a threshold, a brush and a pen.
        cs.RestorePreviousColors(ACColorScheme.ColorOptions.All, False)
        Assert.Equal(Color.White.ToArgb(), cs.GetThresholdColor(0).ToArgb())
        Assert.Equal(ACColorScheme.DefaultBrushColor(ACColorScheme.BrushIndex.Stn1ChangedBack).ToArgb(), cs.GetBrushColor(ACColorScheme.BrushIndex.Stn1ChangedBack).ToArgb())
        Assert.Equal(Color.Black.ToArgb(), cs.GetPenColor(ACColorScheme.PenIndex.CellGridLine).ToArgb())
    End Sub

    <Fact>
    Public Sub ColourSchemeFileKeepsItsColours()
        Dim file As String = Path.Combine(m_Dir, "Mine.apcs")
        Dim cs As New ACColorScheme(file)
        ' Constructing the scheme writes its file straight away.
        Assert.True(IO.File.Exists(file))
        cs.SetBrushColor(ACColorScheme.BrushIndex.Stn1ChangedBack, Color.Red)
        ' Only after ApplyColorChanges does the red brush reach the file read by the second
        ' instance.
        cs.ApplyColorChanges()
        Dim reopened As New ACColorScheme(file)
        ' The scheme's name is the file name without its extension.
        Assert.Equal("Mine", reopened.Name)
        Assert.Equal(Color.Red.ToArgb(), reopened.GetBrushColor(ACColorScheme.BrushIndex.Stn1ChangedBack).ToArgb())
    End Sub

    <Fact>
    Public Sub OptionsAndFileSchemasSurviveTheConfigFile()
        ' The config file sits beside Application.ExecutablePath, which under a test runner is the
        ' host's folder, so the file's old text is kept and restored in Finally.
        Dim cfg As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "apcompare.cfg")
        ' Nothing marks that no config existed, so Finally deletes the file rather than restoring
        ' it.
        Dim saved As String = If(IO.File.Exists(cfg), IO.File.ReadAllText(cfg), Nothing)
        Try
            ACEnvironment.GlobalOptions.CombinedFiles = False
            ACEnvironment.GlobalOptions.UseNumericThresholds = True
            ' Adding UNITS as a second key is what makes KeyCount 2 after the reload.
            ACEnvironment.GetAPFileSchema("CALENDAR_FILES").AddKey("UNITS", True, True)
            APCompareConfig.WriteConfigFile()

            ' As at the next start: the file is read first, then the missing standard schemas made.
            ACEnvironment.GlobalOptions.RestoreFactoryDefaults()
            ' With the schema list emptied, the UNITS key can only come back from the file just
            ' written.
            ACEnvironment.APFileSchemas.Clear()
            APCompareConfig.ReadConfigFile()
            ' This runs after the read, so an existing CALENDAR_FILES schema must be kept, not
            ' replaced by a default one.
            ACEnvironment.VerifyAllStandardFileSchemasExist()
            Assert.False(ACEnvironment.GlobalOptions.CombinedFiles)
            Assert.True(ACEnvironment.GlobalOptions.UseNumericThresholds)
            Assert.Equal(2, ACEnvironment.GetAPFileSchema("CALENDAR_FILES").KeyCount)

            ' The next compare uses the saved keys: C1 with other units no longer pairs with C1.
            Write("right/model.asd/cal.txt", "CALNAME" & T & "UNITS", "C1" & T & "15", "C2" & T & "20")
            ' Column 1 is UNITS. With CALNAME and UNITS both keys, C1/10 and C1/15 no longer
            ' match, while C2/20 still pairs.
            Dim rows As Dictionary(Of String, ACTableRow) = RowsByKey(Compare("cal.txt", "CALENDAR_FILES", True), 1)
            Assert.Contains("10|", rows.Keys)
            Assert.Contains("|15", rows.Keys)
            Assert.Contains("20|20", rows.Keys)
        Finally
            ' The options and the CALENDAR_FILES schema live in shared ACEnvironment state, so the
            ' default schema is rebuilt for any later test in the process.
            ACEnvironment.GlobalOptions.RestoreFactoryDefaults()
            ACEnvironment.DeleteAPFileSchema("CALENDAR_FILES")
            ACEnvironment.AddAPFileSchema(ACEnvironment.CreateDefaultFileSchema("CALENDAR_FILES"))
            If saved Is Nothing Then IO.File.Delete(cfg) Else IO.File.WriteAllText(cfg, saved)
        End Try
    End Sub
End Class
