Imports AutoStat
Imports Xunit

''' <summary>
''' The statistics the result tables rest on, the model and runs files, and the licence check,
''' each through AutoStat's own classes. Tests start behind the licence check.
''' </summary>
Public Class AutoStatTests

    ''' <summary>Scenario statistics as an analysis's summary output hands them to the tables.</summary>
    Private Class ScenarioOutput
        Implements SummaryStatsOutput
        ''' <summary>
        ''' Samples and ids are parallel lists indexed by scenario: m_Ids(i)(k) is the random number
        ''' set of the run that gave m_Samples(i)(k). The paired comparison test depends on that
        ''' pairing.
        ''' </summary>
        Private ReadOnly m_Samples As List(Of Double()), m_Ids As List(Of Integer())
        Public Sub New(ByVal samples As List(Of Double()), ByVal ids As List(Of Integer()))
            m_Samples = samples
            m_Ids = ids
        End Sub
        Public Function GetNumStats() As Integer Implements SummaryStatsOutput.GetNumStats
            ' The scenario count is the number of sample arrays. m_Ids must hold at least as many
            ' entries, or GetStats fails for the later indices.
            Return m_Samples.Count
        End Function
        Public Function GetStats(ByVal i As Integer, ByVal resp As Response) As SummaryStatistics Implements SummaryStatsOutput.GetStats
            ' Builds new statistics on each call from the scenario's arrays, whatever response is
            ' asked for. The arrays are copied into fresh lists, so the shared arrays A and B stay
            ' unchanged whatever a table does with its lists.
            Dim st As New SummaryStatistics
            st.Samples = New List(Of Double)(m_Samples(i))
            st.RunRngIDs = New List(Of Integer)(m_Ids(i))
            Return st
        End Function
        Public Function GetAnalysis() As Analysis Implements SummaryStatsOutput.GetAnalysis
            Return Nothing
        End Function
        Public Function GetNumDescCols() As Integer Implements SummaryStatsOutput.GetNumDescCols
            Return 1
        End Function
        Public Function GetNumDescHeaderRows() As Integer Implements SummaryStatsOutput.GetNumDescHeaderRows
            Return 1
        End Function
        Public Function GetDescription(ByVal statNum As Integer, ByVal col As Integer) As String Implements SummaryStatsOutput.GetDescription
            ' With one description column and one header row, the tables label the scenarios
            ' "Scenario 0", "Scenario 1" and so on, under the header "Scenario".
            Return "Scenario " & statNum.ToString
        End Function
        Public Function GetDescriptionHeader(ByVal row As Integer, ByVal col As Integer) As String Implements SummaryStatsOutput.GetDescriptionHeader
            Return "Scenario"
        End Function
        Public Function GetLabel() As String Implements SummaryStatsOutput.GetLabel
            Return "Scenarios"
        End Function
        Public Sub ClearAllRefs() Implements SummaryStatsOutput.ClearAllRefs
        End Sub
    End Class

    ''' <summary>A single scenario analysis whose summary output holds the given scenarios.</summary>
    Private Class ScenarioAnalysis
        Inherits SingleScenarioAnalysis
        Private ReadOnly m_Output As ScenarioOutput
        Public Sub New(ByVal output As ScenarioOutput, ByVal crn As Integer)
            ' The analysis is named "Compare". The base constructor runs before m_Output and CRN
            ' are set here, so nothing it does can see them.
            MyBase.New("Compare")
            m_Output = output
            ' The tests pass 0 where they expect Welch's unpaired comparison, and 2 where they
            ' expect runs paired by random number set.
            Me.CRN = crn
        End Sub
        Public Overrides Function GetOutput(ByVal theType As System.Type) As Object
            ' Hands back the same summary output whatever type is asked for, so every table and
            ' form given this analysis reads the scenarios the test built.
            Return m_Output
        End Function
    End Class

    ''' <summary>As the program starts: the run list empties when a model closes.</summary>
    Shared Sub New()
        ' Runs once, before any test of the class. CloseModel and the file tests rely on it, since
        ' they empty the run list only by raising the model-closed event.
        RunContainer.Init()
    End Sub

    ''' <summary>Opens a ZalvaNex model made in a new folder, as the program has one open.</summary>
    Private Shared Function OpenModel() As APModel
        ' The GUID gives each call a folder of its own, so tests never share model files. The
        ' model folder Plant.asd sits inside that folder.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "AutoStatTests_" & Guid.NewGuid.ToString("N"), "Plant.asd")
        Directory.CreateDirectory(dir)
        Dim optionsDef As String = Path.Combine(dir, "options.def")
        ' options.def names one report file, daily.rpt written out as daily.rep. The snap-reading
        ' test supplies that daily.rep under the run's report path.
        File.WriteAllText(optionsDef, "REP_FILES FILE daily.rpt OUTFILE daily.rep" & vbNewLine)
        Dim model As New APModel(New ModelPathInfo(optionsDef))
        ' The shared ASModel.Model is set before the properties are given. The tests lean on this
        ' global: SaveModel, RunContainer and the response code are all called without being
        ' handed the model.
        ASModel.Model = model
        model.Properties = New ModelProperties
        Return model
    End Function

    Private Shared Sub CloseModel(ByVal model As ASModel)
        ' Raised while ASModel.Model still refers to the model and before the global is cleared.
        ' Emptying the run list here keeps one test's runs out of the next.
        ASModel.RaiseOnModelClosedEvent()
        ASModel.Model = Nothing
        ' Two GetDirectoryName calls climb from the model's path to the GUID folder OpenModel
        ' made, when that path is the options.def file. The whole test folder is then removed
        ' recursively.
        Directory.Delete(Path.GetDirectoryName(Path.GetDirectoryName(model.PathInfo.FullPath)), True)
    End Sub

    ''' <summary>
    ''' Scenario samples shared by the table tests. A has mean 11.5 and B has mean 9.5. Both deviate
    ''' from their mean by ±0.5 and ±1.5, whose squares sum to 5, so each sample variance is 5/3
    ''' with n = 4.
    ''' </summary>
    Private Shared ReadOnly A As Double() = {10, 12, 11, 13}
    Private Shared ReadOnly B As Double() = {8, 10, 9, 11}

    ''' <summary>A response that allows confidence intervals, added as a new response is.</summary>
    Private Shared Function Throughput() As Response
        ' Looks the response up first, so the tests that call this again reuse the registered
        ' Throughput response rather than adding a second one of the same name.
        Dim r As Response = ResponseContainer.Get("Throughput")
        If IsNothing(r) Then
            Dim ur As New UserResponse("Throughput")
            ur.StatisticType = "Average"
            r = ur
            ' Registered through the report parser as a new response is; ResponseContainer.Get
            ' above then finds it on later calls.
            ASReportParser.AddParsingRequest(r)
        End If
        Return r
    End Function

    ''' <summary>The value in the table's column for the response row labelled theLabel.</summary>
    Private Shared Function Cell(ByVal rows As Integer, ByVal valueAt As Func(Of Integer, Integer, Object), ByVal theLabel As String, ByVal col As Integer) As Double
        ' Rows are scanned top down. A row whose column 0 reads Throughput switches matching on,
        ' and from then on the first row whose column 1 equals theLabel gives the value at col. A
        ' same-named label under a response listed above Throughput is therefore never taken.
        Dim inResponse As Boolean = False
        For row As Integer = 0 To rows - 1
            If CStr(valueAt(row, 0)) = "Throughput" Then inResponse = True
            If inResponse AndAlso CStr(valueAt(row, 1)) = theLabel Then Return CDbl(valueAt(row, col))
        Next
        ' Reached when no Throughput row exists or the label never follows it. The message names
        ' the label, so a failure shows which row was missing.
        Throw New InvalidOperationException(theLabel & " not found")
    End Function

    <Fact>
    Public Sub SummaryStatisticsOfSamples()
        Dim st As New SummaryStatistics
        ' Worked values: the sum is 40 over 8 samples, so the mean is 5. The squared deviations 9,
        ' 1, 1, 1, 0, 0, 4 and 16 sum to 32, so the sample standard deviation divides by n − 1 =
        ' 7.
        st.Samples = New List(Of Double)(New Double() {2, 4, 4, 4, 5, 5, 7, 9})
        Assert.Equal(5.0, st.Average, 9)
        Assert.Equal(Math.Sqrt(32.0 / 7.0), st.StdDev, 9)
        ' With an even count the median averages the fourth and fifth sorted values: (4 + 5) / 2 =
        ' 4.5.
        Assert.Equal(4.5, st.Median, 9)
        Assert.Equal(2.0, st.Minimum, 9)
        Assert.Equal(9.0, st.Maximum, 9)
        ' NumberOfSamples is compared as a Double. The check after it builds the half-width as
        ' t(0.975, 7) · s / √8 ≈ 1.7875, with six places of tolerance for the ten-digit t value.
        Assert.Equal(8.0, st.NumberOfSamples, 9)
        ' t(0.975, 7) = 2.3646242516
        Assert.Equal(2.3646242516 * Math.Sqrt(32.0 / 7.0) / Math.Sqrt(8), st.GetHalfWidth(0.95), 6)
        ' Assigning a new list replaces the samples. The unsorted 3, 1, 2 still give median 2, so
        ' the median is taken from the sorted values, not from the given order.
        st.Samples = New List(Of Double)(New Double() {3, 1, 2})
        Assert.Equal(2.0, st.Median, 9)
        ' Of an odd count the middle value: the third of five.
        st.Samples = New List(Of Double)(New Double() {1254, 1263, 1273, 1295, 1317})
        Assert.Equal(1273.0, st.Median, 9)
    End Sub

    <Fact>
    Public Sub ConfidenceIntervalTableShowsMeanPlusMinusHalfWidth()
        ' Called only to register Throughput before the table is built, since Cell looks for that
        ' response's row.
        Throughput()
        ' Scenario 0 is A and scenario 1 is B, each carrying run ids 1 to 4.
        Dim table As New ConfidenceIntervalTable(New ScenarioOutput(New List(Of Double()) From {A, B}, New List(Of Integer()) From {New Integer() {1, 2, 3, 4}, New Integer() {1, 2, 3, 4}}))
        table.UpdateCI(0.95)
        ' A has mean 11.5 and s² = 5/3 with n = 4, so hw = 3.1824463053 · 1.290994 / 2 ≈ 2.0542,
        ' and the interval runs from about 9.4458 to 13.5542.
        Dim hw As Double = 3.1824463053 * Math.Sqrt(5.0 / 3.0) / 2   ' t(0.975, 3) s / sqrt(n)
        ' Column 2 holds scenario 0, A, as its mean of 11.5 shows. Columns 0 and 1 are the
        ' response and row label that Cell reads.
        Assert.Equal(11.5 - hw, Cell(table.GetRowCount, AddressOf table.GetValueAt, "CI Low", 2), 6)
        Assert.Equal(11.5 + hw, Cell(table.GetRowCount, AddressOf table.GetValueAt, "CI High", 2), 6)
        ' "# of Runs" in the same column equals A's four samples.
        Assert.Equal(4.0, Cell(table.GetRowCount, AddressOf table.GetValueAt, "# of Runs", 2), 6)
    End Sub

    ''' <summary>The confidence interval window opens on the 0.9 level of its list, the table filled at that level.</summary>
    <Fact>
    Public Sub ConfidenceIntervalWindowOpensOnNinetyPercent()
        ' Unlike the table test, this one opens a model first and closes it in Finally, so a
        ' failing assertion still removes the folder and empties the run list.
        Dim model As APModel = OpenModel()
        Try
            Throughput()
            ' Display is shared and builds the form itself, so the test then picks the form out of
            ' the open forms. CRN is 0 here.
            ConfidenceIntervalsFrm.Display(ConfidenceIntervalsFrm.FormType.ConfidenceIntervals, New ScenarioAnalysis(New ScenarioOutput(New List(Of Double()) From {A, B}, New List(Of Integer()) From {New Integer() {1, 2, 3, 4}, New Integer() {1, 2, 3, 4}}), 0))
            Dim frm As Windows.Forms.Form = Windows.Forms.Application.OpenForms.OfType(Of ConfidenceIntervalsFrm).First
            ' The level box must already read 0.9 without any choice by the test, which is the
            ' level the form opens on.
            Assert.Equal("0.9", frm.Controls.Find("cboConfidenceLevel", True)(0).Text)
            Dim grid As Windows.Forms.DataGridView = frm.Controls.Find("dgvData", True).OfType(Of Windows.Forms.DataGridView).First
            ' Grid column 1 holds the row labels and column 2 holds A's values, as in the table.
            ' First throws if no CI Low row exists.
            Dim low As Windows.Forms.DataGridViewRow = grid.Rows.Cast(Of Windows.Forms.DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value) = "CI Low")
            ' At 0.9 the t value is t(0.95, 3), so hw ≈ 2.3533634348 · 1.290994 / 2 ≈ 1.5191, and
            ' CI Low ≈ 9.9809.
            Assert.Equal(11.5 - 2.3533634348 * Math.Sqrt(5.0 / 3.0) / 2, CDbl(low.Cells(2).Value), 6)   ' t(0.95, 3) s / sqrt(n)
            ' Closed before the model is closed in Finally. If an assertion fails first, the form
            ' stays open.
            frm.Close()
        Finally
            CloseModel(model)
        End Try
    End Sub

    <Fact>
    Public Sub CompareAllToAllUsesWelchWithoutCommonRandomNumbers()
        Dim model As APModel = OpenModel()
        Try
            Throughput()
            ' Both scenarios carry sets 1 to 4. Paired by set, A − B would be 2 in each set and
            ' give a zero half-width, so the non-zero hw expected below shows the runs are not
            ' paired when CRN is 0.
            Dim ids As New List(Of Integer()) From {New Integer() {1, 2, 3, 4}, New Integer() {1, 2, 3, 4}}
            Dim table As New CompareAllToAllTable
            table.Display(New ScenarioAnalysis(New ScenarioOutput(New List(Of Double()) From {A, B}, ids), 0))
            ' The level is assigned after Display and before any cell is read.
            table.ConfId = 0.95
            ' Equal variances and sizes: Welch's degrees of freedom are 2(n-1) = 6; t(0.975, 6) = 2.4469118511
            Dim hw As Double = 2.4469118511 * Math.Sqrt(2 * (5.0 / 3.0) / 4)
            ' Welch's standard error here is √(s_A²/4 + s_B²/4) = √(2 · (5/3) / 4) ≈ 0.91287, so
            ' hw ≈ 2.2337. GetValueAt is wrapped as a delegate so that Cell can read any of the
            ' tables.
            Dim valueAt As Func(Of Integer, Integer, Object) = AddressOf table.GetValueAt
            ' Ave. Diff. is 11.5 − 9.5 = 2, the first scenario less the second.
            Assert.Equal(2.0, Cell(table.GetRowCount, valueAt, "Ave. Diff.", 2), 6)
            Assert.Equal(2.0 - hw, Cell(table.GetRowCount, valueAt, "CI Low", 2), 6)
            Assert.Equal(2.0 + hw, Cell(table.GetRowCount, valueAt, "CI High", 2), 6)
        Finally
            CloseModel(model)
        End Try
    End Sub

    <Fact>
    Public Sub CompareAllToOnePairsRunsByRandomNumberSet()
        Dim model As APModel = OpenModel()
        Try
            Throughput()
            ' With common random numbers only runs of the same random number set are paired: sets
            ' 2, 3 and 4 give differences 0, -3, 0 (mean -1, s = sqrt 3); t(0.975, 2) = 4.3026527297.
            Dim ids As New List(Of Integer()) From {New Integer() {1, 2, 3, 4}, New Integer() {2, 3, 4, 5}}
            ' B is scenario 0 with sets 1 to 4, and A is scenario 1 with sets 2 to 5. The shared
            ' sets 2, 3 and 4 pair B's 10, 9 and 11 with A's 10, 12 and 11, giving the differences
            ' B − A. B's set 1 and A's set 5 drop out.
            Dim table As New CompareAllToOneTable
            ' CRN is 2 here, against 0 in the Welch test.
            table.Display(New ScenarioAnalysis(New ScenarioOutput(New List(Of Double()) From {B, A}, ids), 2))
            ' The level is written straight to the field m_Confid, unlike the ConfId property of
            ' the all-to-all table.
            table.m_Confid = 0.95
            table.OnColumnSelected(2)   ' compare to scenario 1
            ' A lambda wraps GetValueAt here, where the other tests use AddressOf; either gives
            ' Cell the same reader.
            Dim valueAt As Func(Of Integer, Integer, Object) = Function(r, c) table.GetValueAt(r, c)
            ' With s = √3 and n = 3 the standard error is √3 / √3 = 1, so hw is t itself,
            ' 4.3026527297. The interval then runs from about −5.3027 to 3.3027.
            Dim hw As Double = 4.3026527297 * Math.Sqrt(3) / Math.Sqrt(3)
            Assert.Equal(-1.0, Cell(table.GetRowCount, valueAt, "Ave. Diff.", 2), 6)
            Assert.Equal(-1.0 - hw, Cell(table.GetRowCount, valueAt, "CI Low", 2), 6)
            Assert.Equal(-1.0 + hw, Cell(table.GetRowCount, valueAt, "CI High", 2), 6)
        Finally
            CloseModel(model)
        End Try
    End Sub

    <Fact>
    Public Sub RunTimeEstimateFollowsRegressionOfPastRuns()
        Dim machine As New RunMachine("local")
        ' A machine with no past runs gives −1 as its estimate.
        Assert.Equal(-1.0, machine.GetEstimate(New RunControl(1, New Time(1, "Hours"))))
        ' Three runs of one snap of h hours take 5 + 10h: 15, 25 and 35. These points lie exactly
        ' on a line.
        For h As Integer = 1 To 3
            ' The run has no model and no factor values. h also fills the last constructor
            ' argument, so the runs differ there too.
            Dim r As New Run(Nothing, New FactorValuePairList, New RunControl(1, New Time(h, "Hours")), h)
            r.RunTime = 5 + 10 * h
            machine.AddRun(r)
        Next
        ' ReCalc is called after all runs are added and before the estimate is asked for.
        machine.ReCalc()
        ' Two snaps of two hours make 4 hours, and the line through the three points gives 5 + 10
        ' · 4 = 45.
        Assert.Equal(45.0, machine.GetEstimate(New RunControl(2, New Time(2, "Hours"))), 6)
    End Sub

    <Fact>
    Public Sub ModelAndRunsFilesRoundTrip()
        Dim model As APModel = OpenModel()
        Try
            ' A seed increment of 7, checked again after the model file is read back.
            model.Properties.SeedIncrement = 7
            ' The control is 2 snaps of 8 hours. The last argument, 3, comes back below as the
            ' run's RngId.
            Dim r As Run = model.CreateRun(New FactorValuePairList, New RunControl(2, New Time(8, "Hours")), 3)
            r.RunTime = 42
            r.SetResponseData(New UserResponse("Jobs Done"), New List(Of Double)(New Double() {10, 12.5}))
            ' ParseReports places the run among the done runs. The count after reading back
            ' expects exactly that one run.
            RunContainer.ParseReports(r)
            ' SaveModel(True) must report success and write both files named by the path info.
            Assert.True(ASModel.SaveModel(True))
            Assert.True(File.Exists(model.PathInfo.AStatModelXMLFileName))
            Assert.True(File.Exists(model.PathInfo.AStatRunsXMLFileName))

            ' Closing empties the run list; the files are then read as opening the model reads them.
            ASModel.RaiseOnModelClosedEvent()
            ' Zero here shows the closed event emptied the list, so the single run counted after
            ' ReadXML can only have come from the file.
            Assert.Equal(0, RunContainer.DoneRunsCount)
            Dim modelFile As New Xml.XmlDocument, runsFile As New Xml.XmlDocument
            modelFile.Load(model.PathInfo.AStatModelXMLFileName)
            runsFile.Load(model.PathInfo.AStatRunsXMLFileName)
            Dim props As New ModelProperties
            ' A fresh ModelProperties reads the model file, so the 7 checked next cannot be left
            ' over from model.Properties.
            Assert.True(props.ReadXML(modelFile))
            Assert.Equal(7, props.SeedIncrement)
            Assert.True(RunContainer.ReadXML(runsFile))
            Assert.Equal(1, RunContainer.DoneRunsCount)
            Dim back As Run = RunContainer.DoneRuns(0)
            ' Id, RngId, run time, snap count and snap length each survive the round trip. The
            ' length written as 8 Hours reads back as 8.0 in Units.HOURS.
            Assert.Equal(r.Id, back.Id)
            Assert.Equal(3, back.RngId)
            Assert.Equal(42.0, back.RunTime)
            Assert.Equal(2, back.RunControl.SnapCount)
            Assert.Equal(8.0, back.RunControl.GetSnapLenOf(1).INUnits(Units.HOURS), 9)
            ' The data is looked up with a new UserResponse of the same name, not with the object
            ' used to set it.
            Assert.Equal(New Double() {10, 12.5}, back.GetResponseData(New UserResponse("Jobs Done")))
        Finally
            CloseModel(model)
        End Try
    End Sub

    ''' <summary>A run marked as an error run is in the runs file as one, without a later save.</summary>
    <Fact>
    Public Sub RunMarkedAsErrorRunIsSavedAsOne()
        Dim model As APModel = OpenModel()
        Try
            Dim r As Run = model.CreateRun(New FactorValuePairList, New RunControl(1, New Time(8, "Hours")), 1)
            ' The run must be among the done runs before it is moved; the count of 1 confirms
            ' this.
            RunContainer.ParseReports(r)
            Assert.Equal(1, RunContainer.DoneRunsCount)
            RunContainer.MakeErrorRun(r)
            Dim runsFile As New Xml.XmlDocument
            ' The runs file is loaded straight after MakeErrorRun, with no SaveModel call in
            ' between. The error run can only be in it if MakeErrorRun wrote the file itself.
            runsFile.Load(model.PathInfo.AStatRunsXMLFileName)
            ' The close empties the run list before the read. The counts below therefore come from
            ' the file alone: no done run, and one error run with the same Id.
            ASModel.RaiseOnModelClosedEvent()
            Assert.True(RunContainer.ReadXML(runsFile))
            Assert.Equal(0, RunContainer.DoneRunsCount)
            Assert.Equal(1, RunContainer.ErrorRuns.Count)
            Assert.Equal(r.Id, RunContainer.ErrorRuns(0).Id)
        Finally
            CloseModel(model)
        End Try
    End Sub

    ''' <summary>
    ''' The optimisation's score of a solution whose run gave no value is the worst one, also when
    ''' higher scores are better: it is never taken for the best.
    ''' </summary>
    <Fact>
    Public Sub OptimizationScoresASolutionWithoutValuesWorst()
        Dim model As APModel = OpenModel()
        Try
            Dim parts As New UserResponse("Parts")
            parts.StatisticType = "Average"
            ' The parsing request registers Parts before the optimisation response names it by
            ' parts.Name.
            ASReportParser.AddParsingRequest(parts)
            ' One term: the response Parts with weight 1 and Maximize, in a response where higher
            ' fitness scores are better.
            Dim score As New OptimizationResponse("Most parts", New List(Of ComboRespRowDef) From {New OptRespRowDef("Response", parts.Name, 1, "Maximize")}, "Higher Fitness Scores are Better")
            ' The model's sample method supplies the run control and is shared with the Samples
            ' built below.
            Dim method As SampleMethod = model.Properties.SampleMethod
            Dim r As Run = model.CreateRun(New FactorValuePairList, method.GetRunControl, 1)
            ' The run's report held no number for the response.
            r.SetResponseData(parts, New List(Of Double) From {Double.NaN})
            ' The run carries NaN as its only Parts value, and the solution wraps that one run.
            Dim solution As New Samples(method, New FactorValuePairList)
            solution.AddRun(r)
            ' The expected score is Single.MaxValue widened to Double, about 3.4028E+38, not
            ' Double.MaxValue.
            Assert.Equal(CDbl(Single.MaxValue), score.Evaluate(solution))
        Finally
            CloseModel(model)
        End Try
    End Sub

    <Fact>
    Public Sub UserResponseReadsEachSnapOfTheRunReport()
        Dim model As APModel = OpenModel()
        Try
            ' daily.rep is the OUTFILE that options.def names. Its snaps begin at lines that start
            ' with the separator.
            Dim report As New DataFile("daily.rep", DataFile.Type.AM_Report)
            report.SnapSeparator = "~Snap"
            ' Row 1 and column 1 select the first line after a snap separator and the value after
            ' its tab: 12 in snap 1 and 15.5 in snap 2.
            Dim jobs As New UserResponse("Jobs", report, 1, 1, "Average")
            Dim r As Run = model.CreateRun(New FactorValuePairList, New RunControl(2, New Time(8, "Hours")), 1)
            ' The run's report folder is made before the report is written into it.
            Directory.CreateDirectory(r.ReportPath)
            ' The second separator is written "~snap 2" in lower case, yet both snaps are read, so
            ' the separator matches regardless of case. The "Daily report" line before the first
            ' separator belongs to no snap.
            File.WriteAllLines(Path.Combine(r.ReportPath, "daily.rep"), New String() {"Daily report", _
                "~Snap 1", "Jobs" & vbTab & "12", "Waiting" & vbTab & "3", "~snap 2", "Jobs" & vbTab & "15.5", "Waiting" & vbTab & "x"})
            ASReportParser.AddParsingRequest(jobs)
            RunContainer.ParseReports(r)
            ' One value per snap, in snap order, matching the run control's two snaps.
            Assert.Equal(New Double() {12, 15.5}, r.GetResponseData(jobs))
            ' Row 2 is the Waiting line. Its second snap holds x, which is not a number.
            Dim waiting As New UserResponse("Waiting", report, 2, 1, "Average")
            ' Waiting is requested only after ParseReports ran, yet its values come back from
            ' GetResponseData.
            ASReportParser.AddParsingRequest(waiting)
            Assert.Equal(3.0, r.GetResponseData(waiting)(0))
            ' The unreadable x gives NaN rather than an error, which keeps the two snap values
            ' aligned.
            Assert.True(Double.IsNaN(r.GetResponseData(waiting)(1)))
        Finally
            CloseModel(model)
        End Try
    End Sub

    ''' <summary>A single scenario asked for its statistics before it has a sample shows none.</summary>
    <Fact>
    Public Sub SingleScenarioStatisticsBeforeItsSampleAreEmpty()
        Dim model As APModel = OpenModel()
        Try
            Dim analysis As New SingleScenarioAnalysis("Unsampled")
            ' Statistics for index 0 are asked for before any sample exists. A NumberOfSamples of
            ' 0 is expected, not an exception.
            Assert.Equal(0.0, analysis.GetSummaryStatsOutput.GetStats(0, Throughput()).NumberOfSamples)
            ' The analysis's references are released before the model is closed in Finally.
            analysis.ClearAllRefs()
        Finally
            CloseModel(model)
        End Try
    End Sub

    ''' <summary>Deleting a response removes every audit on it, not only the first.</summary>
    <Fact>
    Public Sub DeletingAResponseRemovesAllItsAudits()
        Dim model As APModel = OpenModel()
        Try
            Dim jobs As New UserResponse("Audited Jobs")
            ASReportParser.AddParsingRequest(jobs)
            ' A grid built in code with three columns: response name, comparison and value.
            ' AllowUserToAddRows is False, so no blank new row is read.
            Dim grid As New Windows.Forms.DataGridView With {.AllowUserToAddRows = False, .ColumnCount = 3}
            grid.Rows.Add("Audited Jobs", "<", "5")
            grid.Rows.Add("Audited Jobs", ">", "50")
            AuditContainer.CreateResponseAuditList(grid)
            ' Two audits on the same response, so deleting the response must drop both of them.
            Assert.Equal(2, AuditContainer.AllResponseAudits.Count)
            ResponseContainer.Delete(jobs)
            Assert.Empty(AuditContainer.AllResponseAudits)
        Finally
            CloseModel(model)
        End Try
    End Sub

    ''' <summary>The samples list handed back to the statistics is recalculated, not emptied.</summary>
    <Fact>
    Public Sub SamplesAssignedBackAreKept()
        Dim st As New SummaryStatistics
        st.Samples = New List(Of Double)(New Double() {2, 4})
        st.Samples.Add(6)
        ' The samples getter's list gains a 6 and is assigned back to Samples. The expected three
        ' samples 2, 4 and 6, with mean 4, show the setter keeps samples it is handed even when
        ' they are its own list.
        st.Samples = st.Samples
        Assert.Equal(3.0, st.NumberOfSamples)
        Assert.Equal(4.0, st.Average, 9)
    End Sub

    ''' <summary>A positive-only distribution type refuses a negative parameter.</summary>
    <Fact>
    Public Sub PositiveDistributionRefusesNegativeParameters()
        ' Normal's type code is looked up by name rather than written as a number.
        Dim normal As Integer = DistributionType.GetDistType("Normal")
        ' Same Normal value with −5 as a parameter in both cases. Only the second flag of
        ' DistributionType differs, and the value is invalid only when that flag is True.
        Assert.False(New DistributionValue(New DistributionType(True, True), normal, 0, -5, 1, 0).Valid)
        Assert.True(New DistributionValue(New DistributionType(True, False), normal, 0, -5, 1, 0).Valid)
    End Sub

    ''' <summary>A real cell interpolated under a comma culture gives its number with a point in en-US.</summary>
    <Fact>
    Public Sub InterpolatedRealCellIsEnUSInEnUSText()
        ' Saved so that Finally can restore the thread's culture whatever happens; otherwise later
        ' code on this thread would run under de-DE.
        Dim saved As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            ' de-DE writes one and a half as 1,5, so the en-US text must not follow the current
            ' culture.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            Dim real As New DataFileCellType("Real")
            ' The value "0" interpolates between "1" and "2" with weight 0.5, giving 1.5.
            Dim cell As ASValue = New DataFileCellValue(real, "0").Interpolate(New DataFileCellValue(real, "1"), New DataFileCellValue(real, "2"), 0.5)
            Assert.Equal("1.5", cell.ToString_enUS)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = saved
        End Try
    End Sub

    <Fact>
    Public Sub LicenceServiceRefuses()
        ' The engine path points into a bin folder that does not exist.
        Dim engine As New ZalvaNex(Path.Combine(Path.GetTempPath(), "no_such_bin", "asap.exe"))
        ' The one-time password comes back null or empty, rather than as an exception.
        Assert.True(String.IsNullOrEmpty(engine.GetOneTimePassword(0, 3600, "10.0", Path.GetTempPath())))
    End Sub
End Class
