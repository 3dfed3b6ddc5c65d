' Builds a multi-factor analysis. Each varied factor contributes a value range, every combination
' of range values gets its own Samples object, and constant factors are appended to each
' combination's values. CreateSamples rebuilds three lists that share one index: the combinations,
' the run values and the samples. It runs whenever the ranges, the sample policy, the CRN setting
' or the factor values change. The run-count methods read those lists under SamplesMutex to work
' out and generate the runs still missing. The nested SummaryStats class turns the samples'
' response data into per-combination statistics and axes for display.
Imports System.Xml

Public Class MultFactorAnalysis
    Inherits Analysis

    ''' <summary>
    ''' One FactorValueRange per varied factor, in column and axis order; Nothing or empty means
    ''' there is nothing to run.
    ''' </summary>
    Dim ranges As New List(Of FactorValueRange)
    ''' <summary>
    ''' Samples per combination, parallel to runVals and myVals; guarded by SamplesMutex and Nothing
    ''' when no combination exists.
    ''' </summary>
    Dim m_SamplesList As List(Of Samples)
    ''' <summary>
    ''' Per combination, the varied values plus the constant factor values; used to fetch Samples
    ''' and to qualify runs.
    ''' </summary>
    Dim runVals As List(Of FactorValuePairList)
    ''' <summary>
    ''' Per combination, only the varied values, one per range in range order;
    ''' SummaryStats.GetDescription reads column col from here.
    ''' </summary>
    Dim myVals As List(Of FactorValuePairList)
    ''' <summary>
    ''' Index generator over the ranges; it is kept after CreateSamples so SummaryStats can convert
    ''' between flat positions and index vectors.
    ''' </summary>
    Private _MultiLoop As MultiLoop = Nothing

    Public Sub New()
        m_OutputTypes = ASConst.OutputTypes.ALLBASIC
    End Sub

    Public Sub New(ByVal name As String)
        MyBase.New(name, ASConst.Defaults.AnalysisReplications(AnalysisContainer.AnalysisType.undefined))
        m_OutputTypes = ASConst.OutputTypes.ALLBASIC
    End Sub

    ' Deallocate everything.
    Public Overrides Sub ClearAllRefs()
        ' Base references go first, then each owned collection has its items cleared before the
        ' list itself is dropped; the samples list is only touched under SamplesMutex like
        ' everywhere else.
        ClearAllBaseRefs()
        If Not IsNothing(ranges) Then
            For Each myRange As FactorValueRange In ranges
                myRange.ClearAllRefs()
            Next myRange
            ranges.Clear()
            ranges = Nothing
        End If
        SyncLock SamplesMutex
            If Not IsNothing(m_SamplesList) Then
                For Each s As Samples In m_SamplesList
                    s.ClearAllRefs()
                Next s
                m_SamplesList.Clear()
                m_SamplesList = Nothing
            End If
        End SyncLock
        If Not IsNothing(runVals) Then
            For Each fvl As FactorValuePairList In runVals
                fvl.ClearAllRefs()
            Next fvl
            runVals.Clear()
            runVals = Nothing
        End If
        If Not IsNothing(myVals) Then
            For Each fvl As FactorValuePairList In myVals
                fvl.ClearAllRefs()
            Next fvl
            myVals.Clear()
            myVals = Nothing
        End If
        If Not IsNothing(_MultiLoop) Then
            _MultiLoop = Nothing
        End If
    End Sub

    Public Overrides Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean
        Dim readok As Boolean = True
        Try
            ' Plain properties are restored first; any failure there aborts before factor data is
            ' read.
            If Not ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode) Then Return False

            Dim ConstFacNode As XmlNode = aNode.SelectSingleNode("ConstFactorData")
            If Not IsNothing(ConstFacNode) Then
                For Each xn As XmlNode In ConstFacNode.ChildNodes
                    ' The child element name picks the concrete editor-data class: a name equal to
                    ' the FactorEditorData type name gives that class, and any other name gives
                    ' ComboFactorEditorData.
                    Dim fd As IFactorEditorData = Nothing
                    'Special processing to make text/numeric checkboxes work properly
                    If xn.Name = GetType(FactorEditorData).ToString() Then
                        fd = New FactorEditorData()
                    Else
                        fd = New ComboFactorEditorData()
                    End If
                    fd.ReadXML(xn)
                    AddConstFactorData(fd)
                Next
            End If

            ' Varied-factor data is read the same way as the constant data above, but it is
            ' registered through AddVaryFactorData.
            Dim VaryFacNode As XmlNode = aNode.SelectSingleNode("VaryFactorData")
            If Not IsNothing(VaryFacNode) Then
                For Each xn As XmlNode In VaryFacNode.ChildNodes
                    Dim fd As IFactorEditorData = Nothing
                    'Special processing to make text/numeric checkboxes work properly
                    If xn.Name = GetType(FactorEditorData).ToString() Then
                        fd = New FactorEditorData()
                    Else
                        fd = New ComboFactorEditorData()
                    End If
                    fd.ReadXML(xn)
                    AddVaryFactorData(fd)
                Next
            End If

            'Convert the GUI factor data objects to the legacy analysis core factor value range objects
            ConvertGUIDataToLegacyDataTypes()
        Catch ex As Exception
            ' Any exception during reading is reported as an error and the method returns False,
            ' so a partly read analysis is reported as failed.
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try

        Return readok
    End Function

    Public Overrides Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
        Dim retval As Boolean = True
        Try
            If Not ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, False) Then
                Return False
            End If

            ' An element is written only when it has content, which matches ReadXML treating a
            ' missing element as no data.
            If m_ConstFactorData.Values.Count > 0 Then
                OutFile.WriteStartElement("ConstFactorData")
                For Each fd As IFactorEditorData In m_ConstFactorData.Values
                    fd.WriteXML(OutFile)
                Next
                OutFile.WriteEndElement() 'ConstFactorData
            End If

            If m_VaryFactorData.Values.Count > 0 Then
                OutFile.WriteStartElement("VaryFactorData")
                For Each fd As IFactorEditorData In m_VaryFactorData.Values
                    fd.WriteXML(OutFile)
                Next
                OutFile.WriteEndElement() 'VaryFactorData
            End If

            ' All done
            OutFile.WriteEndElement()
        Catch ex As Exception
            ' Write failures are reported the same way as read failures, and the method returns
            ' False.
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return retval
    End Function

    Public Overrides Sub InitializeLegacyCoreObjects()
        MyBase.InitializeLegacyCoreObjects()
    End Sub

    'Allows objects like the Analysis or OneFactorAnalysis to perform operations BEFORE the Legacy objects are converted to Runnable GUI objects
    Public Overrides Sub UpdateLegacyCoreObjectsBeforeConvert()
        'Operations for Multi-Factor analyses
        GetOutput(GetType(SamplesRunsUsedOutput))
    End Sub

    Public Overrides Sub UpdateLegacyCoreObjectsAfterConvert()
    End Sub

#Region "Read-Only Properties"

    Public Overrides ReadOnly Property SamplesList() As IList(Of Samples)
        Get
            ' Callers get a read-only view; when no samples exist an empty list is returned rather
            ' than Nothing.
            If Not IsNothing(m_SamplesList) Then Return m_SamplesList.AsReadOnly()
            Return EmptySamplesList.AsReadOnly()
        End Get
    End Property

    Public Overrides ReadOnly Property SamplesCount() As Integer
        Get
            ' SyncLock is re-entrant for the same thread, so this property can also be read from
            ' code that already holds SamplesMutex.
            SyncLock SamplesMutex
                Return SamplesList.Count()
            End SyncLock
        End Get
    End Property

#End Region


    ''' <summary>
    ''' Makes the used-runs set match the fit runs held by the samples: it removes used runs that no
    ''' sample holds and adds sample runs that are not yet used. The runs-needed event is raised
    ''' only if either step changed something.
    ''' </summary>
    Public Overrides Sub SynchronizeUsedRunsWithDoneRuns()
        'check to make sure that the used runs list contains all the runs in the sampleslist
        If SamplesCount() = 0 Then
            Return
        End If

        ' Snapshot taken under the lock, so the comparisons below work on a stable list even if
        ' samples change meanwhile.
        Dim tmprunlist As New List(Of Run)
        SyncLock SamplesMutex
            For Each samples As Samples In m_SamplesList
                For Each r As Run In samples.FitRuns
                    tmprunlist.Add(r)
                Next
            Next
        End SyncLock
        'need to check both that all runs are used, and also that the total number of runs needed hasn't changed, so that we can regenerate new runs
        Dim newRunList As New List(Of Run)
        Dim hasNewNeededRuns As Boolean = False
        ' Runs are collected first and removed afterwards, so UsedRuns is not changed while it is
        ' being enumerated.
        For Each r As Run In UsedRuns  'this is an enumerator, it is slow to iterate...
            If Not tmprunlist.Contains(r) Then
                newRunList.Add(r)
            End If
        Next
        'first remove all the runs that don't show up in the sample list
        hasNewNeededRuns = newRunList.Count() > 0
        For Each myRun As Run In newRunList
            RemoveUsedRun(myRun)
        Next
        newRunList.Clear()

        For Each r2 As Run In tmprunlist
            ' Me(r2) is the class's default indexed property; here it is taken to report whether
            ' r2 is already in the used-runs set.
            If Not Me(r2) Then 'checking like this needs to loop the RunContainer::UsedRuns which is ~== NumRuns^2 time...
                newRunList.Add(r2)
            End If
        Next
        hasNewNeededRuns = hasNewNeededRuns OrElse newRunList.Count > 0  'dont need to do the check if the first condition is true
        For Each myRun As Run In newRunList
            AddUsedRun(myRun, False)
        Next

        If hasNewNeededRuns Then
            AnalysisContainer.RaiseAnalysisRunsNeededChangedEvent(Me)
        End If
    End Sub

#Region "Sample Policy"

    <SkipXMLReadWrite()> _
    Public Overrides Property SamplePolicy() As SampleMethod
        Set(ByVal value As SampleMethod)
            ' Setting an equal policy, or Nothing over Nothing, returns early; any real change
            ' rebuilds the samples because Samples are fetched per sample method.
            If IsNothing(value) AndAlso IsNothing(m_SamplePolicy) Then
                Return
            ElseIf Not IsNothing(value) AndAlso Not IsNothing(m_SamplePolicy) AndAlso Me.m_SamplePolicy.Equals(value) Then
                Return
            End If
            m_SamplePolicy = value
            CreateSamples()
        End Set
        Get
            ' A custom run-control analysis without a policy gets a replication-deletion policy
            ' built from its warmup and snap settings on first read. That assignment goes through
            ' the setter and so calls CreateSamples.
            If Me.HasCustomRunControl AndAlso IsNothing(m_SamplePolicy) Then
                Me.SamplePolicy = New SampleMethod(New Time(Me.WarmupTime, Me.WarmupUnits), New Time(Me.SnapLength, Me.SnapUnits), SampleMethod.Type.ReplicationDeletion)
            End If
            Return m_SamplePolicy
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Axis type codes returned by SummaryStats.GetAxisType: NUMERIC for axes with numeric
    ''' coordinates, NAMED for axes shown by position.
    ''' </summary>
    Public Shared NUMERIC As Integer = 1
    Public Shared NAMED As Integer = 2

    'Analysis Replication definitions
    Public Overrides Property NumberOfSamples() As Integer
        Get
            ' The sample count is the replication count; both names read and write the same value.
            Return Me.Replications
        End Get
        Set(ByVal value As Integer)
            Me.Replications = value
        End Set
    End Property


    ' Base Class linking functions.
    Public Overrides Function UpdateValueRangesForAnalysis() As Boolean
        ' Only the list reference is adopted, and samples are not rebuilt here. An empty vary list
        ' leaves the current ranges in place and returns False.
        If Me.VaryFactorValueRangePairs.Count > 0 Then
            ranges = Me.VaryFactorValueRangePairs
            Return True
        End If
        Return False
    End Function

    Public Overloads Sub SetRanges(ByVal _ranges As List(Of FactorValueRange))
        ' Replacing the ranges changes the combinations, so the samples are rebuilt at once.
        ranges = _ranges
        CreateSamples()
    End Sub

    Public Overrides Sub FactorValuesChanged()
        CreateSamples()
    End Sub

    Protected Overrides Sub UseCRNChanged()
        SyncLock SamplesMutex
            If Not IsNothing(m_SamplesList) Then
                ' Runs are removed from the existing samples in this loop before the set is
                ' rebuilt for the new CRN setting.
                For i As Integer = 1 To m_SamplesList.Count - 1
                    m_SamplesList(i).RemoveAllRuns()
                Next i
            End If
        End SyncLock
        ' CreateSamples then rebuilds the combination lists and fetches the Samples again from
        ' SamplesManager.
        Me.CreateSamples()
    End Sub

    'Used by UI
    Public Overloads Function GetRanges() As List(Of FactorValueRange)
        ' The live list is returned, not a copy, so changes made by the caller go unnoticed until
        ' SetRanges or FactorValuesChanged calls CreateSamples.
        Return ranges
    End Function

    Public Overrides Function IsReadyToRun() As Boolean
        SyncLock SamplesMutex
            ' Ready means at least one replication, at least one range and a built samples list;
            ' an empty combination set leaves m_SamplesList as Nothing and so is not ready.
            Return Me.Replications >= 1 AndAlso Not IsNothing(ranges) AndAlso ranges.Count > 0 AndAlso Not IsNothing(m_SamplesList)
        End SyncLock
    End Function

    Public Overloads Shared Function GetTypeName() As String
        Return "Vary Multiple Factors"
    End Function
    Public Overloads Shared Function GetDescription() As String
        Return "This analysis is used to test how the model behaves when several factors are varied"
    End Function

    ''' <summary>
    ''' Counts the runs still missing over all combinations. It returns -1 when no ranges exist or
    ''' Replications is negative, and 0 when no combinations were built.
    ''' </summary>
    Public Overrides Function NumberOfRunsNeeded(ByVal doneruns As RunList, ByVal setup_runs As RunList) As Integer
        If ranges Is Nothing OrElse Replications < 0 Then
            Return -1 ' Optimize later...
        ElseIf runVals Is Nothing Then
            Return 0
        End If
        Dim sets_as_doneruns As Boolean = False
        ' When the setup list is the container's DoneRuns, the lists are shifted: the done runs
        ' become the setup runs and the done list is dropped. The flag then makes runs already
        ' held by each sample count toward its replications.
        If Not setup_runs Is Nothing AndAlso setup_runs.Equals(RunContainer.DoneRuns) Then
            setup_runs = doneruns
            doneruns = Nothing
            sets_as_doneruns = True
        End If
        If Not doneruns Is Nothing AndAlso doneruns.Equals(RunContainer.DoneRuns) Then
            doneruns = Nothing
            sets_as_doneruns = True
        End If

        ' Amount of runs still needed.
        Dim runs As Integer = 0
        ' The analysis's own policy is preferred; the model-wide sample method is the fallback
        ' when none is set.
        Dim samplemethod As SampleMethod = Me.SamplePolicy
        If IsNothing(samplemethod) Then
            samplemethod = ASModel.Model.Properties.SampleMethod
        End If

        Dim runsused As New List(Of RunList)
        SyncLock SamplesMutex
            Dim i As Integer
            For i = 0 To runVals.Count - 1
                ' Each combination's runs are qualified against the setup runs; index i lines up
                ' runVals, m_SamplesList and runsused.
                runsused.Add(QualifySamples(i, Me.m_SamplesList, runVals(i), setup_runs))
            Next i
            'Sort the rungen to the samples in the same order as used by GetNeededRuns
            SortRunList(runsused)
            'Determine the runs needed

            Dim j As Integer
            For i = 0 To runVals.Count - 1
                ' Example: with 5 replications and 3 qualified runs already in sample i, only 2
                ' are requested from ANumRunsNeeded; with 5 or more qualified runs the combination
                ' adds nothing.
                j = Replications
                If sets_as_doneruns AndAlso Me.m_SamplesList(i) IsNot Nothing Then
                    j = j - runsused(i).Count()
                    'If all is set up already, do not add new fit runs 
                    If j <= 0 Then
                        Continue For
                    End If
                End If
                j = ANumRunsNeeded(j, runVals(i), i, samplemethod, doneruns, setup_runs)
                runs = runs + j
            Next i
        End SyncLock
        Return runs
    End Function

    ''' <summary>
    ''' Generates the runs still missing and appends them to neededRuns without clearing it first.
    ''' It returns the count, or -1 and 0 under the same conditions as NumberOfRunsNeeded.
    ''' </summary>
    Public Overrides Function GetNeededRuns(ByRef neededRuns As RunList, ByVal doneruns As RunList, ByVal setupruns As RunList) As Integer
        If ranges Is Nothing OrElse Replications < 0 Then
            Return -1 ' Optimize later
        ElseIf runVals Is Nothing Then
            Return 0
        End If
        ' A missing setup list is treated as empty, so the Equals test and the loops below never
        ' see Nothing.
        If setupruns Is Nothing Then setupruns = New RunList

        Dim sets_as_doneruns As Boolean = False
        Dim runs As Integer = 0
        Dim runsListData As New RunList  'runs are not added to the samples directly, but instead to this list
        ' Generate new runs list in order and put it aside.
        If Not setupruns Is Nothing AndAlso setupruns.Equals(RunContainer.DoneRuns) Then
            setupruns = doneruns
            doneruns = Nothing
            sets_as_doneruns = True
        End If
        If Not doneruns Is Nothing AndAlso doneruns.Equals(RunContainer.DoneRuns) Then
            doneruns = Nothing
            sets_as_doneruns = True
        End If

        ' Amount of runs still needed.
        Dim samplemethod As SampleMethod = Me.SamplePolicy
        If IsNothing(samplemethod) Then
            samplemethod = ASModel.Model.Properties.SampleMethod
        End If
        Dim runsused As New List(Of RunList)

        SyncLock SamplesMutex
            Dim i As Integer
            For i = 0 To runVals.Count - 1
                runsused.Add(QualifySamples(i, Me.m_SamplesList, runVals(i), setupruns))
            Next i

            ' The run order is cleared before SortRunList, so the order built here comes only from
            ' the current qualified runs.
            Me.ClearRunListOrder()  'so that GetNextRunID will return default behavior
            'Sort the rungen to the samples in the same order as will be used by GetNeededRuns
            SortRunList(runsused)

            ' FirstRun records the next random-number id before any new run is generated, marking
            ' where this batch starts.
            FirstRun = Run.IDManager.NextRngID()
            Dim j As Integer
            For i = 0 To runVals.Count - 1
                j = ANumRunsNeeded(Replications, runVals(i), i, samplemethod, doneruns, setupruns)
                Dim existingruns As New List(Of Integer)
                If sets_as_doneruns Then
                    Dim runl As RunList = m_SamplesList(i).FitRuns
                    'Keep track of existing runs to avoid replications of spare rungen before we remove it temporary
                    j = j - runsused(i).Count()
                    Dim k As Integer
                    ' Existing ids are gathered from two places: fit runs of this sample that
                    ' appear among its qualified runs, and setup runs with exactly this
                    ' combination's values whose id is in the sorted run order. AGetNeededRuns
                    ' receives them through existingruns.
                    For k = 0 To m_SamplesList(i).NumVals - 1
                        If k >= runl.Count() Then
                            Exit For
                        End If
                        Dim r As Run = runsused(i).GetRng(runl(k).RngId)
                        If Not r Is Nothing Then
                            existingruns.Add(r.RngId)
                        End If
                    Next
                    For k = 0 To setupruns.Count() - 1
                        Dim r As Run = setupruns(k)
                        If Not Me._RunListOrder Is Nothing AndAlso runVals(i).Equals(r.FVals) Then
                            If Me._RunListOrder.Contains(r.RngId) Then
                                existingruns.Add(r.RngId)
                            End If
                        End If
                    Next
                    If j < 0 Then
                        j = 0
                    End If
                End If
                ' New runs go into runsListData, not into the samples, and are handed to the
                ' caller at the end.
                runs = runs + AGetNeededRuns(j, runVals(i), i, samplemethod, runsListData, Me._RunListOrder, existingruns)
            Next i
        End SyncLock
        ' With CRN across combinations, the new runs are adjusted to share one set of
        ' random-number ids, so each combination is driven by the same streams.
        If Me.CRN = ASEnvironment.RunGen.CRN_ACROSS Then 'Adjust all new rngids to be the same rngid set
            runsListData.AdjustCRN()
        End If

        neededRuns.AddRange(runsListData)
        Return runs
    End Function

    Public Overrides Function HasFixedRequiredRuns() As Boolean
        ' The required run count depends only on replications and combinations, so it is reported
        ' as fixed.
        Return True  ' Short circuit.
    End Function

    Public Overrides Function GetTimeRequired() As Double
        ' The time estimate combines the current sample policy with the number of runs still
        ' needed.
        Return Analysis.GetTimeRequired(Me.SamplePolicy, Me.NumberOfRunsNeeded())
    End Function

    ''' <summary>
    ''' Builds one additional run per combination, for example 6 runs for 6 combinations, and
    ''' appends them to neededRuns; the CRN adjustment matches GetNeededRuns.
    ''' </summary>
    Public Overrides Function GetExtraRuns(ByRef neededRuns As RunList) As Integer
        If ranges Is Nothing OrElse Replications < 0 Then
            Return 0
        End If

        Dim samplemethod As SampleMethod = Me.SamplePolicy
        If IsNothing(samplemethod) Then
            samplemethod = ASModel.Model.Properties.SampleMethod
        End If

        ' Amount of extra runs available.
        Dim runsListData As New RunList  'runs are not added to the samples directly, but instead to this list
        ' Generate new runs list in order and put it aside.
        Dim runs As Integer = 0
        ' One extra run is requested per combination. Like the needed-run paths, this loop holds
        ' the samples lock; it returns 0 rather than -1 when it cannot count.
        SyncLock SamplesMutex
            ' When no combinations were built, nothing is generated and the count stays 0.
            If runVals IsNot Nothing Then
                For i As Integer = 0 To runVals.Count - 1
                    runs = runs + AGetNeededRuns(1, runVals(i), i, samplemethod, runsListData)
                Next i
            End If
        End SyncLock
        If Me.CRN = ASEnvironment.RunGen.CRN_ACROSS Then 'Adjust all new rngids to be the same rngid set
            runsListData.AdjustCRN()
        End If

        neededRuns.AddRange(runsListData)
        Return runs
    End Function

    ' Returns a ref to the output. The object returned may change from call to call.
    Public Overrides Function GetOutput(ByVal theType As System.Type) As Object

        ' Output objects are cached per kind. The summary-statistics object serves three requested
        ' types and the runs-used object serves two, and each is created only on first request.
        Select Case theType.ToString()
            Case GetType(SummaryStatsOutput).ToString(), GetType(MultiDimSummaryStatsOutput).ToString(), GetType(ComparableSamples).ToString()
                If IsNothing(m_SummaryStatsOutput) Then
                    m_SummaryStatsOutput = New MultFactorAnalysis.SummaryStats(Me)
                End If
                Return m_SummaryStatsOutput

            Case GetType(SamplesRunsUsedOutput).ToString(), GetType(RunsUsedOutput).ToString()
                If IsNothing(m_RunsUsedOutput) Then
                    Dim roo As New SamplesRunsUsedOutput(Me)
                    SyncLock SamplesMutex
                        ' The runs-used output is bound to the current samples list; CreateSamples
                        ' passes it the new list on each rebuild.
                        roo.SetSamples(Me.m_SamplesList)
                    End SyncLock
                    m_RunsUsedOutput = roo
                End If
                Return m_RunsUsedOutput
            Case Else
                ' An unknown type is reported to the user and Nothing is returned.
                ASEnvironment.Msg("Unknown output type """ & theType.ToString() & """ requested for Multi Factor Analysis", MsgBoxStyle.Critical, "Possible Internal Error")
        End Select

        Return Nothing
    End Function

    'interoperability method to let us know whether or not an object is present within this analysis
    'is called by MasterInfoLibrary.CanEdit method
    Public Function UsesObject(ByVal obj As Object) As Boolean
        ' Constant factor values are checked first, then each varied range in order; the first hit
        ' returns True.
        If Me.ConstFactorValuePairs.UsesObject(obj) Then
            Return True
        End If
        For i As Integer = 0 To ranges.Count - 1
            If ranges(i).UsesObject(obj) Then
                Return True
            End If
        Next
        Return False
    End Function

#Region "Private"

    ''' <summary>
    ''' Rebuilds the combinations, run values and Samples from the current ranges and constant
    ''' factors, then rebinds any existing outputs. Both empty cases leave the three parallel lists
    ''' as Nothing.
    ''' </summary>
    Private Sub CreateSamples()
        ' Re-entry guard: reading SamplePolicy below can assign a default policy, and that
        ' assignment calls CreateSamples again, which then returns at once. Every exit path resets
        ' the flag.
        Static beentheresofar As Boolean = False
        If beentheresofar Then
            Return
        End If
        beentheresofar = True
        Dim i As Integer
        SyncLock SamplesMutex
            ' The previous list is kept only to pass to SummaryStats.InitSamples after the
            ' rebuild.
            Dim oldSamplesList As List(Of Samples) = m_SamplesList
            If ranges Is Nothing OrElse ranges.Count() = 0 Then
                runVals = Nothing
                myVals = Nothing
                m_SamplesList = Nothing
                If Not m_SummaryStatsOutput Is Nothing Then
                    DirectCast(m_SummaryStatsOutput, SummaryStats).InitSamples(oldSamplesList)
                End If
                If Not m_RunsUsedOutput Is Nothing Then
                    DirectCast(m_RunsUsedOutput, SamplesRunsUsedOutput).SetSamples(m_SamplesList)
                End If
                beentheresofar = False
                Return
            End If

            Dim values As New List(Of FactorValuePairList)
            ' One loop per range, each running from index 0 to that range's last value.
            _MultiLoop = New MultiLoop(ranges.Count)
            For i = 0 To ranges.Count - 1
                values.Add(ranges(i).GetValues())
                _MultiLoop.LoopBegEnd(i, 0, values(i).Count - 1)
            Next i

            ' Zero iterations clears everything just like having no ranges, and outputs are still
            ' rebound so they do not keep stale samples.
            Dim numSets As Integer = _MultiLoop.TotalIterations
            If numSets = 0 Then
                m_SamplesList = Nothing
                runVals = Nothing
                myVals = Nothing
                If Not m_SummaryStatsOutput Is Nothing Then
                    DirectCast(m_SummaryStatsOutput, SummaryStats).InitSamples(oldSamplesList)
                End If
                If Not m_RunsUsedOutput Is Nothing Then
                    DirectCast(m_RunsUsedOutput, SamplesRunsUsedOutput).SetSamples(m_SamplesList)
                End If
                beentheresofar = False
                Return
            End If

            m_SamplesList = New List(Of Samples)
            runVals = New List(Of FactorValuePairList)
            myVals = New List(Of FactorValuePairList)
            Dim samplemethod As SampleMethod = SamplePolicy
            If IsNothing(samplemethod) Then
                samplemethod = ASModel.Model.Properties.SampleMethod
            End If

            ' A missing constant list is replaced with an empty one, so the append loop below
            ' needs no null check.
            If Me.ConstFactorValuePairs Is Nothing Then
                Me.ConstFactorValuePairs = New FactorValuePairList
            End If

            Dim setIdx As Integer = 0
            Dim j As Integer
            _MultiLoop.Reset()
            Dim vary As Integer() = Nothing
            Dim fvp As FactorValuePair
            'While not finished loop
            While Not _MultiLoop.Finished
                ' CurIndex holds one index per range. For example, with two ranges of 3 and 2
                ' values, the vector {2,1} picks the third value of the first range and the second
                ' value of the second. setIdx keeps myVals, runVals and m_SamplesList aligned.
                myVals.Add(New FactorValuePairList)
                vary = _MultiLoop.CurIndex
                For j = 0 To vary.Length - 1
                    myVals(setIdx).AddFactorValuePair(values(j).Item(vary(j)))
                Next j
                ' runVals gets a clone, so adding the constant factors to it leaves myVals with
                ' only the varied values.
                runVals.Add(myVals(setIdx).Clone())
                'Add the values from the constant factors
                For Each fvp In Me.ConstFactorValuePairs.List
                    runVals(setIdx).AddFactorValuePair(fvp)
                Next fvp
                ' Samples are fetched from the shared manager by sample method and full value set,
                ' not created here.
                m_SamplesList.Add(SamplesManager.Instance.GetSamples(samplemethod, runVals(setIdx)))
                setIdx += 1
                _MultiLoop.Increment()
            End While

            ' Existing outputs are refreshed while the lock is still held, so they never see a
            ' half-built list.
            If Not m_SummaryStatsOutput Is Nothing Then
                CType(m_SummaryStatsOutput, SummaryStats).InitSamples(oldSamplesList)
            End If
            If Not m_RunsUsedOutput Is Nothing Then
                CType(m_RunsUsedOutput, SamplesRunsUsedOutput).SetSamples(m_SamplesList)
            End If
        End SyncLock  'End of synclock scope for SamplesMutex
        beentheresofar = False
    End Sub

#End Region

    ' Internal classes.
    Public Class SummaryStats
        Implements SummaryStatsOutput, MultiDimSummaryStatsOutput

        ''' <summary>
        ''' Implements flat and multi-dimensional summary statistics for one analysis, with one
        ''' statistics list per response cached in _StatsHash. The cache is rebuilt whenever the
        ''' shared samples manager reports run changes.
        ''' </summary>
        Private _Analysis As MultFactorAnalysis
        Private _StatsHash As New Hashtable
        Private xval()() As Double = Nothing 'X axis values for numeric values as doubles
        '`X axis can be squeezed if not   
        '` numeric values

        Sub New(ByVal ThisAnalysis As MultFactorAnalysis)
            ' The handler is attached to a shared event, so ClearAllRefs must detach it or the
            ' analysis stays referenced.
            AddHandler RunContainer.OnSamplesManagerRunsChanged, AddressOf OnSamplesManagerRunsChanged_Handler
            _Analysis = ThisAnalysis
            InitSamples(Nothing)
        End Sub

        Public Sub AnalysisNameChanged() Implements AnalysisOutput.AnalysisNameChanged

        End Sub

        Public Sub ClearAllRefs() Implements SummaryStatsOutput.ClearAllRefs, AnalysisOutput.ClearAllRefs
            RemoveHandler RunContainer.OnSamplesManagerRunsChanged, AddressOf OnSamplesManagerRunsChanged_Handler
            If Not IsNothing(_Analysis) Then
                _Analysis = Nothing
            End If
            If Not IsNothing(_StatsHash) Then
                _StatsHash.Clear()
                _StatsHash = Nothing
            End If
        End Sub
        Public Function GetAnalysis() As Analysis Implements SummaryStatsOutput.GetAnalysis, AnalysisOutput.GetAnalysis
            Return _Analysis
        End Function

        Public Sub InitSamples(ByVal oldsamples As List(Of Samples))
            ' Recomputes statistics for every known response and then rebuilds the numeric axis
            ' coordinates; the argument is not used in the rebuild.
            _StatsHash.Clear()
            For Each r As Response In ResponseContainer.AllResponses
                AddNewResp(r)
            Next
            ReDim xval(_Analysis.ranges.Count - 1) 'initialize coordinate axis
            For i As Integer = 0 To _Analysis.ranges.Count - 1
                Dim rng As FactorValueRange = _Analysis.ranges(i)
                ' An axis gets numeric coordinates only if its factor type is addable and the
                ' range has values; otherwise xval(i) stays Nothing and the axis is shown by name.
                If rng.Factor.DataType.IsAddable Then
                    Dim fvl As FactorValuePairList = _Analysis.ranges(i).GetValues()
                    Dim valarr As New List(Of ASValue)
                    For j As Integer = 0 To fvl.Count - 1
                        valarr.Add(fvl.Item(j).Value)
                    Next
                    If valarr.Count > 0 Then 'Addable coordinate axis
                        Dim increment As ASValue = Nothing
                        ' An increment is passed only for ranges defined by stepping rather than
                        ' by an explicit list.
                        If Not (rng.HaveList()) Then
                            increment = rng.IncrementFactor.Value
                        End If
                        xval(i) = rng.Factor.DataType.ToDoubleArray(valarr, increment)
                    Else
                        xval(i) = Nothing
                    End If
                Else
                    xval(i) = Nothing
                End If
            Next i
        End Sub

        Private Sub OnSamplesManagerRunsChanged_Handler(ByVal theAddedFlag As Boolean)
            InitSamples(Nothing)
        End Sub

        Private Function AddNewResp(ByVal resp As Response) As List(Of SummaryStatistics)
            Dim reslist As List(Of SummaryStatistics) = SortStats(resp)
            ' Existing entries are replaced, so repeated InitSamples calls do not fail on
            ' duplicate keys.
            If _StatsHash.ContainsKey(resp) Then
                _StatsHash.Item(resp) = reslist
            Else
                _StatsHash.Add(resp, reslist)
            End If
            Return reslist
        End Function

        Public Function GetNumStats() As Integer Implements SummaryStatsOutput.GetNumStats
            Return _Analysis.SamplesCount()
        End Function

        Public Function GetStats(ByVal i As Integer, ByVal resp As Response) As SummaryStatistics Implements SummaryStatsOutput.GetStats
            ' Hashtable returns Nothing for a missing key, so a response first seen here gets its
            ' statistics computed on demand.
            Dim res As List(Of SummaryStatistics) = _StatsHash(resp)
            If res Is Nothing Then
                res = AddNewResp(resp)
            End If
            Return res(i)
        End Function

        ''' <summary>
        ''' Builds one SummaryStatistics per combination, in samples order, from the response values
        ''' of each sample's fit runs. If the run order does not exist yet, it is first built by
        ''' sorting the qualified runs.
        ''' </summary>
        Private Function SortStats(ByVal resp As Response) As List(Of SummaryStatistics)
            Dim ret As New List(Of SummaryStatistics)

            SyncLock _Analysis.SamplesMutex
                If _Analysis.m_SamplesList Is Nothing Then
                    Return ret
                End If
                If _Analysis._RunListOrder Is Nothing Then
                    Dim rll As New List(Of RunList)
                    For i As Integer = 0 To _Analysis.m_SamplesList.Count - 1
                        rll.Add(_Analysis.QualifySamples(i, _Analysis.m_SamplesList))
                    Next
                    _Analysis.SortRunList(rll)
                End If
                For i As Integer = 0 To _Analysis.m_SamplesList.Count - 1
                    ret.Add(New SummaryStatistics)
                    ' d holds the response values in the same order as FitRuns, so ol.IndexOf(r)
                    ' gives each run's value; runs at or beyond d.Count have no value yet and are
                    ' skipped.
                    Dim d As List(Of Double) = _Analysis.m_SamplesList(i)(resp)
                    Dim ol As RunList = _Analysis.m_SamplesList(i).FitRuns
                    Dim nrids As New List(Of Integer)
                    Dim v As New List(Of Double)
                    If _Analysis.CRN = ASEnvironment.RunGen.CRN_ACROSS Then
                        'We only care for runs that exist in the _RunListOrder
                        For j As Integer = 0 To _Analysis._RunListOrder.Count - 1 'Loop through the sorted runlist
                            ' With CRN across, values follow the shared run order and their
                            ' random-number ids are recorded, so combinations can be paired by id.
                            Dim r As Run = _Analysis.m_SamplesList(i).FitRuns.GetRng(_Analysis._RunListOrder(j))
                            If Not r Is Nothing AndAlso ol.IndexOf(r) < d.Count Then
                                nrids.Add(r.RngId)
                                v.Add(d.Item(ol.IndexOf(r)))
                            End If
                        Next
                    Else 'ASEnvironment.RunGen.CRN_WITHIN The runs are unique and not sorted
                        ' Without CRN across, a fit run is skipped if any earlier sample already
                        ' holds a run with the same id. For example, if samples 0 and 2 both hold
                        ' id 7, only sample 0 gets that value.
                        For j As Integer = 0 To _Analysis.m_SamplesList(i).FitRuns.Count() - 1 'Loop through the unsorted runlist
                            'j loops through the fit runs in order, check if not already used
                            Dim r As Run = _Analysis.m_SamplesList(i).FitRuns(j)
                            Dim samplesnr As Integer = 0
                            While samplesnr < i AndAlso Not r Is Nothing
                                Dim runsamplenr As Integer = 0
                                While runsamplenr < _Analysis.m_SamplesList(samplesnr).FitRuns.Count() AndAlso Not r Is Nothing
                                    If r.RngId = _Analysis.m_SamplesList(samplesnr).FitRuns(runsamplenr).RngId Then
                                        r = Nothing
                                    End If
                                    runsamplenr = runsamplenr + 1
                                End While
                                samplesnr = samplesnr + 1
                            End While
                            If Not r Is Nothing AndAlso ol.IndexOf(r) < d.Count Then
                                v.Add(d.Item(ol.IndexOf(r)))
                            End If
                        Next
                    End If
                    ' RunRngIDs is set only in the CRN-across case; nrids has exactly one entry
                    ' per value in v because both are added together.
                    If _Analysis.CRN = ASEnvironment.RunGen.CRN_ACROSS Then
                        Dim tn As New List(Of Integer)
                        For j As Integer = 0 To v.Count - 1
                            tn.Add(nrids(j))
                        Next
                        ret(i).RunRngIDs = tn
                    End If
                    Dim tv As New List(Of Double)
                    For j As Integer = 0 To v.Count - 1
                        tv.Add(v(j))
                    Next
                    ret(i).Samples = tv
                Next i
            End SyncLock  'SamplesMutex
            Return ret
        End Function

        Public Function GetDescription(ByVal statNum As Integer, ByVal col As Integer) As String Implements SummaryStatsOutput.GetDescription
            ' statNum selects the combination and col the varied factor, in range order; constant
            ' factors never appear as columns.
            Return _Analysis.myVals(statNum).Item(col).Value.ToUserString(100)
        End Function

        Public Function GetDescriptionHeader(ByVal row As Integer, ByVal col As Integer) As String Implements SummaryStatsOutput.GetDescriptionHeader
            ' Header text is the factor name of column col; the single header row makes row
            ' irrelevant.
            Return _Analysis.ranges(col).Factor.Name
        End Function

        Public Function GetLabel() As String Implements SummaryStatsOutput.GetLabel
            Return String.Empty
        End Function

        Public Function GetNumDescCols() As Integer Implements SummaryStatsOutput.GetNumDescCols
            Return _Analysis.ranges.Count
        End Function

        Public Function GetNumDescHeaderRows() As Integer Implements SummaryStatsOutput.GetNumDescHeaderRows
            Return 1
        End Function

        Public Function GetNumAxes() As Integer Implements MultiDimSummaryStatsOutput.GetNumAxes
            Return _Analysis.ranges.Count
        End Function

        Public Function GetAxisName(ByVal axis As Integer) As String Implements MultiDimSummaryStatsOutput.GetAxisName
            Return _Analysis.ranges(axis).Factor.Name
        End Function

        Public Function GetAxisType(ByVal i As Integer) As Integer Implements MultiDimSummaryStatsOutput.GetAxisType
            ' Axes with coordinates from InitSamples are numeric; all others are named.
            If xval(i) IsNot Nothing Then
                Return MultFactorAnalysis.NUMERIC
            Else
                Return MultFactorAnalysis.NAMED
            End If
        End Function

        Public Function GetCoordinate(ByVal axis As Integer, ByVal point As Integer) As Double Implements MultiDimSummaryStatsOutput.GetCoordinate
            If xval(axis) IsNot Nothing Then
                Return xval(axis)(point)
            End If
            ' Named axes use the point index itself as their coordinate.
            Return point
        End Function

        Public Function GetName(ByVal axis As Integer, ByVal point As Integer) As String Implements MultiDimSummaryStatsOutput.GetName
            ' Point numbers index the range's values in the same order used to build the
            ' combinations.
            Dim pair As FactorValuePair = _Analysis.ranges(axis).GetValues.Item(point)
            Return pair.Value.ToUserString(100)
        End Function

        Public Function GetNumPointsOnAxis(ByVal axis As Integer) As Integer Implements MultiDimSummaryStatsOutput.GetNumPointsOnAxis
            Return _Analysis.ranges(axis).GetValues().Count
        End Function

        Public Function UpdateArgToIndex(ByVal arg As Integer) As Integer() Implements MultiDimSummaryStatsOutput.UpdateArgToIndex
            ' Turns a flat statistics position into one index per axis through the MultiLoop kept
            ' by CreateSamples.
            Return _Analysis._MultiLoop.IterNumToIndex(arg)
        End Function

        Public Function GetStats(ByVal index As Integer(), ByVal resp As Response) As SummaryStatistics Implements MultiDimSummaryStatsOutput.GetStats
            ' Maps an index vector to a flat position and reads the statistic there; positions
            ' follow the order in which CreateSamples walked the MultiLoop.
            Return GetStats(_Analysis._MultiLoop.IndexToIterNum(index), resp)
        End Function

    End Class

    Public Overloads Sub RemoveAllFactors()
        ' An empty range list makes CreateSamples clear the combinations, run values and samples,
        ' and rebind the outputs.
        Me.SetRanges(New List(Of FactorValueRange))
    End Sub
End Class
