' Implements the single-scenario analysis, which runs the model with one fixed set of factor
' values and holds at most one Samples object, m_Sample, obtained from SamplesManager for the
' current sample policy and constant factor values. CreateSample is the only place that replaces
' that object, and it runs when the policy or the factor values change; it then points the
' summary-statistics and runs-used outputs at the new sample. Run counts come from the base-class
' helpers QualifySamples, ANumRunsNeeded and AGetNeededRuns. When the caller passes the
' container's own done-runs list, runs that already fit the sample are subtracted from the count.
' Every access to m_Sample, here and in the nested SummaryStats, is made under the inherited
' SamplesMutex.
Option Strict On
Option Explicit On

Imports System.Xml

''' <summary>
''' This class implements the Single Scenario analysis.
''' </summary>
Public Class SingleScenarioAnalysis
    Inherits Analysis

    ''' <summary>
    ''' The single sample for this scenario, or Nothing until CreateSample has run. It is read and
    ''' replaced only under SamplesMutex.
    ''' </summary>
    Dim m_Sample As Samples = Nothing

    Public Sub New()
        MyBase.New()
        Me.m_OutputTypes = 5688
    End Sub

    Public Sub New(ByVal name As String)
        MyBase.New(name, ASConst.Defaults.AnalysisReplications(AnalysisContainer.AnalysisType.UNDEFINED))
        Me.m_OutputTypes = 5688
    End Sub


    Public Overrides Sub ClearAllRefs()
        ' Base references are released first, and then the sample is detached under the lock so
        ' that no concurrent reader sees a half-cleared sample.
        ClearAllBaseRefs()
        SyncLock SamplesMutex
            If Not IsNothing(m_Sample) Then
                m_Sample.ClearAllRefs()
                m_Sample = Nothing
            End If
        End SyncLock
    End Sub

    Public Overrides Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean

        Try
            ' The property pass runs first, so the constant factor data below is added to an
            ' analysis whose other settings are already loaded.
            If Not ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode) Then Return False

            Dim nd As XmlNode
            nd = aNode.SelectSingleNode("ConstFactorData")
            If Not IsNothing(nd) Then
                For Each aCFDNode As XmlNode In nd.ChildNodes
                    Dim aConstFactorData As IFactorEditorData = Nothing
                    ' The child element's name is compared with the full type name of
                    ' FactorEditorData to choose the class. Any other element name is read as
                    ' combo data.
                    If (aCFDNode.Name = GetType(FactorEditorData).ToString()) Then
                        aConstFactorData = New FactorEditorData()
                    Else
                        aConstFactorData = New ComboFactorEditorData()
                    End If
                    aConstFactorData.ReadXML(aCFDNode)
                    AddConstFactorData(aConstFactorData)
                Next
            End If

            ' This turns the factor editor data just read into the value pairs that CreateSample
            ' and the run counting use.
            ConvertGUIDataToLegacyDataTypes()

        Catch ex As Exception
            ' Any exception during loading is reported as an error rather than thrown, and the
            ' caller sees only False.
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try

        Return True
    End Function

    ' Writes this analysis to an XML file.  See ASBinaryReader's class header for explanation on why the XmlTextWriter is passed rather than an XmlWriter
    Public Overrides Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean

        Try
            If Not ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, False) Then Return False

            ' write the constfactorvaluepairs
            If (m_ConstFactorData.Values.Count > 0) Then
                OutFile.WriteStartElement("ConstFactorData")
                For Each aCFD As IFactorEditorData In m_ConstFactorData.Values
                    aCFD.WriteXML(OutFile)
                Next
                OutFile.WriteEndElement()
            End If

            ' write the end of the Analysis element
            OutFile.WriteEndElement()

        Catch e As Exception
            ASConst.Messages.RaiseOnError_Exception(e, False, ASConst.MsgType.eERROR)
            Return False
        End Try

        Return True
    End Function


    Public Overrides Sub InitializeLegacyCoreObjects()
        Call MyBase.InitializeLegacyCoreObjects()
    End Sub

    Public Overrides Sub UpdateLegacyCoreObjectsBeforeConvert()
        ' call this to make sure the object is created
        GetOutput(GetType(SamplesRunsUsedOutput))
        ' GetOutput runs first so that the runs-used output exists. CreateSample can then hand
        ' that output the new sample, unless the sample has not changed.
        CreateSample()
    End Sub

    Public Overrides Sub UpdateLegacyCoreObjectsAfterConvert()
    End Sub

    ''' <summary>
    ''' This property builds a new one-element read-only list on each call; it does not take
    ''' SamplesMutex itself. With no sample, it returns the shared empty list.
    ''' </summary>
    Public Overrides ReadOnly Property SamplesList As System.Collections.Generic.IList(Of Samples)
        Get
            If Not IsNothing(m_Sample) Then
                Dim aList As New List(Of Samples)
                aList.Add(m_Sample)
                Return aList.AsReadOnly
            End If

            Return EmptySamplesList.AsReadOnly
        End Get
    End Property


    Public Overrides ReadOnly Property SamplesCount As Integer
        Get
            SyncLock SamplesMutex
                ' SamplesList is called inside the lock so that the count matches a single reading
                ' of m_Sample.
                Return SamplesList.Count
            End SyncLock
        End Get
    End Property

    Public Overrides Sub SynchronizeUsedRunsWithDoneRuns()
        Dim aList As New List(Of Run)
        Dim doneListChanged As Boolean = False

        SyncLock SamplesMutex
            ' this can happen if we never called CreateSamples() if the analysis has no runs in it
            If IsNothing(m_Sample) Then
                For Each aRun As Run In UsedRuns
                    aList.Add(aRun)
                Next
                For Each aRun As Run In aList
                    RemoveUsedRun(aRun)
                Next
                Return
            End If

            ' First pass: used runs that no longer fit the current sample are dropped. For
            ' example, with used runs {A,B} and fit runs {B,C}, A is removed.
            For Each aRun As Run In UsedRuns
                If Not m_Sample.FitRuns.Contains(aRun) Then
                    aList.Add(aRun)
                End If
            Next

            doneListChanged = (aList.Count > 0)
            For Each aRun As Run In aList
                RemoveUsedRun(aRun)
            Next

            aList.Clear()
            ' Second pass: fit runs that this analysis's default property reports as False are
            ' collected. In the example above, C is added back as a used run after the lock is
            ' released.
            For Each aRun As Run In m_Sample.FitRuns
                If Not Me(aRun) Then
                    aList.Add(aRun)
                End If
            Next
        End SyncLock

        doneListChanged = doneListChanged OrElse (aList.Count > 0)
        For Each aRun As Run In aList
            ' add the sample that needs a run back again
            AddUsedRun(aRun, False)
        Next

        ' possibly, number of needed runs has changed
        If doneListChanged Then AnalysisContainer.RaiseAnalysisRunsNeededChangedEvent(Me)
    End Sub

    ''' <summary>
    ''' Returns the sampling policy; when the analysis has custom run control and no policy is set,
    ''' a standard replication-deletion sampler is created
    ''' </summary>
    <SkipXMLReadWrite()>
    Public Overrides Property SamplePolicy() As SampleMethod
        Get
            ' This default is created lazily, and only when the analysis has custom run control.
            ' Otherwise the getter can return Nothing, and callers then fall back to the
            ' model-wide SampleMethod.
            If Me.HasCustomRunControl AndAlso IsNothing(m_SamplePolicy) Then
                Me.SamplePolicy = New SampleMethod(New Time(WarmupTime, WarmupUnits), New Time(SnapLength, SnapUnits), SampleMethod.Type.ReplicationDeletion)
            End If
            Return m_SamplePolicy
        End Get
        Set(ByVal value As SampleMethod)
            ' The field is stored before CreateSample is called, so that CreateSample's own read
            ' of SamplePolicy sees the new value.
            m_SamplePolicy = value
            CreateSample()
        End Set
    End Property

    ''' <summary>
    ''' Return the number of replications specified in the analysis
    ''' </summary>
    <SkipXMLReadWrite()>
    Public Overrides Property NumberOfSamples() As Integer
        Get
            Return Replications
        End Get
        Set(ByVal value As Integer)
            Replications = value
        End Set
    End Property

    Public Overrides Function UpdateValueRangesForAnalysis() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' If any of the replication factor changes, clean out the samples and update the output objects
    ''' </summary>
    Public Overrides Sub FactorValuesChanged()

        ' Any change to the factor values can map to a different Samples object, so the sample and
        ' the outputs are rebuilt.
        CreateSample()

    End Sub


    Protected Overrides Sub UseCRNChanged()

        ' no op

    End Sub

    Public Overrides Function IsReadyToRun() As Boolean

        SyncLock SamplesMutex
            ' Both a positive replication count and an existing sample are required.
            Return (NumberOfSamples >= 1 AndAlso Not IsNothing(m_Sample))
        End SyncLock

    End Function

    Public Overrides Function NumberOfRunsNeeded(ByVal doneruns As RunList, ByVal setup_runs As RunList) As Integer

        ' A negative replication count is signalled to the caller as -1.
        If NumberOfSamples < 0 Then Return -1

        Dim aDoneListChanged As Boolean = False
        ' If the setup list is the container's done-runs list, the done runs move into the setup
        ' slot and the done list is dropped. The flag then marks that fit runs must be subtracted
        ' from the count.
        If Not IsNothing(setup_runs) AndAlso setup_runs.Equals(RunContainer.DoneRuns()) Then
            setup_runs = doneruns
            doneruns = Nothing
            aDoneListChanged = True
        End If
        If Not IsNothing(doneruns) AndAlso doneruns.Equals(RunContainer.DoneRuns()) Then
            doneruns = Nothing
            aDoneListChanged = True
        End If

        Dim aSamplePolicy As SampleMethod = SamplePolicy
        If IsNothing(aSamplePolicy) Then
            aSamplePolicy = ASModel.Model.Properties.SampleMethod
        End If

        Dim aFitRuns As New RunList
        Dim aList As New List(Of Samples)
        Dim thisVal As Integer = 0
        SyncLock SamplesMutex
            aList.Add(m_Sample)
            ' The list passed to QualifySamples holds m_Sample even when it is Nothing. The runs
            ' it returns are the ones that already fit this scenario.
            aFitRuns = QualifySamples(0, aList, ConstFactorValuePairs, setup_runs)
            thisVal = NumberOfSamples
            If aDoneListChanged AndAlso Not IsNothing(m_Sample) Then
                ' For example, with 10 replications and 4 fitting runs, 6 are passed on. The
                ' result never drops below 0.
                thisVal -= aFitRuns.Count
                If thisVal <= 0 Then thisVal = 0
            End If
        End SyncLock
        ' The factor pairs are replaced with an empty list when missing, so ANumRunsNeeded always
        ' gets a list.
        If IsNothing(ConstFactorValuePairs) Then ConstFactorValuePairs = New FactorValuePairList
        thisVal = ANumRunsNeeded(thisVal, ConstFactorValuePairs, 0, aSamplePolicy, doneruns, setup_runs)
        Return thisVal

    End Function


    Public Overrides Function GetNeededRuns(ByRef neededRuns As RunList, ByVal doneruns As RunList, ByVal setup_runs As RunList) As Integer

        If NumberOfSamples < 0 Then Return -1

        Dim RL_In As New RunList
        Dim return_value As Integer
        Dim aList As New List(Of Samples)

        Dim aDoneListChanged As Boolean = False
        ' The done-runs list is handled the same way as in NumberOfRunsNeeded.
        If Not IsNothing(setup_runs) AndAlso setup_runs.Equals(RunContainer.DoneRuns()) Then
            setup_runs = doneruns
            doneruns = Nothing
            aDoneListChanged = True
        End If
        If Not IsNothing(doneruns) AndAlso doneruns.Equals(RunContainer.DoneRuns()) Then
            doneruns = Nothing
            aDoneListChanged = True
        End If

        Dim aSamplePolicy As SampleMethod = SamplePolicy
        If IsNothing(aSamplePolicy) Then
            aSamplePolicy = ASModel.Model.Properties.SampleMethod
        End If

        Dim aFitRuns As New RunList
        SyncLock SamplesMutex
            aList.Add(m_Sample)
            aFitRuns = QualifySamples(0, aList, ConstFactorValuePairs, setup_runs)
        End SyncLock


        ' FirstRun records the random-number ID that the first generated run will take.
        FirstRun = Run.IDManager.NextRngID

        If IsNothing(ConstFactorValuePairs) Then ConstFactorValuePairs = New FactorValuePairList
        Dim aNumNeeded As Integer = ANumRunsNeeded(NumberOfSamples, ConstFactorValuePairs, 0, aSamplePolicy, doneruns, setup_runs)
        If aDoneListChanged Then
            ' Unlike NumberOfRunsNeeded, the fitting runs are subtracted after ANumRunsNeeded and
            ' without checking for a sample. For example, 10 needed minus 12 fitting gives 0, not
            ' -2.
            aNumNeeded -= aFitRuns.Count
            If aNumNeeded < 0 Then aNumNeeded = 0
        End If

        Return_Value = AGetNeededRuns(aNumNeeded, ConstFactorValuePairs, 0, aSamplePolicy, neededRuns)


        Return Return_Value

    End Function


    Public Overrides Function HasFixedRequiredRuns() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The sample policy and the run count go to the shared helper that estimates run time.
    ''' </summary>
    Public Overrides Function GetTimeRequired() As Double
        Return Analysis.GetTimeRequired(SamplePolicy, NumberOfRunsNeeded())
    End Function

    Public Overrides Function GetExtraRuns(ByRef neededRuns As RunList) As Integer

        If NumberOfSamples < 0 Then Return 0

        Dim aSamplePolicy As SampleMethod = SamplePolicy
        If IsNothing(aSamplePolicy) Then
            aSamplePolicy = ASModel.Model.Properties.SampleMethod
        End If

        If IsNothing(ConstFactorValuePairs) Then ConstFactorValuePairs = New FactorValuePairList

        ' Exactly one further run is requested from the base helper, with the same policy fallback
        ' as above.
        Return AGetNeededRuns(1, ConstFactorValuePairs, 0, aSamplePolicy, neededRuns)

    End Function

    ''' <summary>
    '''     GetOutput() acts as a front to our caller for all
    '''         output strategy questions.
    ''' </summary>
    ''' <param name="theType">Type asking for.</param>
    ''' <returns>A reference to the instance.</returns>
    Public Overrides Function GetOutput(ByVal theType As System.Type) As Object

        ' The type is matched by name string. Each output is created once and then reused.
        Select Case theType.ToString
            Case GetType(SummaryStatsOutput).ToString
                If IsNothing(m_SummaryStatsOutput) Then
                    m_SummaryStatsOutput = New SummaryStats(Me)
                End If
                Return m_SummaryStatsOutput
            ' Both type names map to the same SamplesRunsUsedOutput object. It is seeded with the
            ' current sample, which may still be Nothing.
            Case GetType(SamplesRunsUsedOutput).ToString, GetType(RunsUsedOutput).ToString
                If IsNothing(m_RunsUsedOutput) Then
                    Dim aRunsUsedOutput As New SamplesRunsUsedOutput(Me)
                    m_RunsUsedOutput = aRunsUsedOutput
                    Dim aList As New List(Of Samples)
                    SyncLock SamplesMutex
                        aList.Add(Me.m_Sample)
                    End SyncLock
                    aRunsUsedOutput.SetSamples(aList)
                End If
                Return m_RunsUsedOutput
            Case Else
                ' Unknown types are reported to the user, and Nothing is returned.
                ASEnvironment.Msg("Unknown output type """ & theType.ToString & """ requested for Single Scenario Analysis", _
                            MsgBoxStyle.Critical, "Possible Internal Error")
                Return Nothing
        End Select
    End Function

    Public Function UsesObject(ByVal obj As Object) As Boolean

        ' The answer depends only on whether the constant factor value pairs refer to the object.
        If Me.ConstFactorValuePairs.UsesObject(obj) Then
            Return True
        End If
        Return False

    End Function

    Public Sub valid()

    End Sub

    ''' <summary>
    ''' Create Samples.
    ''' </summary>
    Private Sub CreateSample()

        ' Everything in this method runs under SamplesMutex, so the old sample, the new sample and
        ' both outputs are swapped as one step.
        SyncLock SamplesMutex
            Dim oldSample As Samples = m_Sample
            Dim aSamplePolicy As SampleMethod = SamplePolicy
            If IsNothing(aSamplePolicy) Then aSamplePolicy = ASModel.Model.Properties.SampleMethod
            ' SamplesManager supplies the Samples object for this policy and these factor values.
            ' The same inputs can give back an object equal to the current one.
            m_Sample = SamplesManager.Instance.GetSamples(aSamplePolicy, ConstFactorValuePairs)

            ' When the sample is unchanged, the outputs already point at it and are left alone. A
            ' first call, with no old sample, always goes on to update them.
            If Not IsNothing(oldSample) AndAlso oldSample.Equals(m_Sample) Then
                Return
            End If

            If Not IsNothing(m_SummaryStatsOutput) Then
                ' The summary statistics are rebuilt so that every response reads values from the
                ' new sample.
                CType(m_SummaryStatsOutput, SingleScenarioAnalysis.SummaryStats).initSamples(oldSample)
            End If

            If Not IsNothing(m_RunsUsedOutput) Then
                Dim aList As New List(Of Samples)
                aList.Add(m_Sample)
                CType(m_RunsUsedOutput, SamplesRunsUsedOutput).SetSamples(aList)
            End If
        End SyncLock

    End Sub

    Public Shared Function GetTypeName() As String
        Return "Single Scenario"
    End Function

    Public Shared Function GetDescription() As String
        Return "This analysis runs the model with one set of values for the factors."
    End Function

    ' The summary stat output
    Public Class SummaryStats
        Implements SummaryStatsOutput
        ''' <summary>
        ''' The owning analysis, whose sample and mutex supply the statistics. ClearAllRefs sets it
        ''' to Nothing.
        ''' </summary>
        Private _Analysis As SingleScenarioAnalysis
        ''' <summary>
        ''' One statistics object per response. Entries are added only by AddNewResp.
        ''' </summary>
        Private _Stats As New Dictionary(Of Response, SummaryStatistics)

        Public Sub New(ByVal thisAnalysis As SingleScenarioAnalysis)
            MyBase.New()
            ' The handler stays subscribed until ClearAllRefs removes it, and every run change in
            ' the samples manager rebuilds the statistics.
            AddHandler RunContainer.OnSamplesManagerRunsChanged, AddressOf OnSamplesManagerRunsChanged_Handler
            _Analysis = thisAnalysis
            initSamples(Nothing)
        End Sub

        Public Sub ClearAllRefs() Implements SummaryStatsOutput.ClearAllRefs
            RemoveHandler RunContainer.OnSamplesManagerRunsChanged, AddressOf OnSamplesManagerRunsChanged_Handler
            If Not IsNothing(_Analysis) Then _Analysis = Nothing
            If Not IsNothing(_Stats) Then
                _Stats.Clear()
                _Stats = Nothing
            End If
        End Sub

        Public Function GetAnalysis() As Analysis Implements SummaryStatsOutput.GetAnalysis
            Return _Analysis
        End Function

        Public Function GetDescription(ByVal statNum As Integer, ByVal col As Integer) As String Implements SummaryStatsOutput.GetDescription
            ' Only statistic 0 exists. Col indexes the constant factor pairs, and an empty string
            ' is returned when there are none.
            If statNum <> 0 Then Return String.Empty
            If _Analysis.ConstFactorValuePairs.Count = 0 Then Return ""

            Return _Analysis.ConstFactorValuePairs.Item(col).Value.ToUserString(100)
        End Function

        Public Function GetDescriptionHeader(ByVal row As Integer, ByVal col As Integer) As String Implements SummaryStatsOutput.GetDescriptionHeader
            ' With no factors there is still one description column, headed by this text.
            If _Analysis.ConstFactorValuePairs.Count = 0 Then Return "No factors changed"
            Return _Analysis.ConstFactorValuePairs.Item(col).Factor.Name
        End Function

        Public Function GetLabel() As String Implements SummaryStatsOutput.GetLabel
            Return String.Empty
        End Function

        Public Function GetNumDescCols() As Integer Implements SummaryStatsOutput.GetNumDescCols
            ' This is never less than 1, which matches the single header returned when no factors
            ' are set.
            Return Math.Max(_Analysis.ConstFactorValuePairs.Count, 1)
        End Function

        Public Function GetNumDescHeaderRows() As Integer Implements SummaryStatsOutput.GetNumDescHeaderRows
            Return 1
        End Function

        Public Function GetNumStats() As Integer Implements SummaryStatsOutput.GetNumStats
            Return 1
        End Function

        Public Function GetStats(ByVal i As Integer, ByVal resp As Response) As SummaryStatistics Implements SummaryStatsOutput.GetStats
            ' Any index other than 0 throws, because GetNumStats reports one statistic.
            If i <> 0 Then Throw New Exception("Bad i " & i.ToString)

            Dim aStat As SummaryStatistics = Nothing
            ' Responses that were not present at the last rebuild are added on first request.
            If Not _Stats.ContainsKey(resp) Then
                aStat = AddNewResp(resp)
            Else
                aStat = _Stats.Item(resp)
            End If
            Return aStat
        End Function

        Public Sub initSamples(ByVal oldsample As Samples)
            ' The dictionary is emptied before it is refilled, so AddNewResp never meets a
            ' duplicate key.
            _Stats.Clear()

            For Each aResp As Response In ResponseContainer.AllResponses
                AddNewResp(aResp)
            Next
        End Sub
        Private Sub OnSamplesManagerRunsChanged_Handler(ByVal theAddedFlag As Boolean)
            ' The added/removed flag is ignored, and every change triggers a full rebuild.
            initSamples(Nothing)
        End Sub


        Private Function AddNewResp(ByVal resp As Response) As SummaryStatistics
            Dim aStat As New SummaryStatistics

            ' Before CreateSample there is no sample, and the statistics stay without samples.
            SyncLock _Analysis.SamplesMutex
                ' The lock is the analysis's SamplesMutex, so the sample cannot be swapped while
                ' its values are read.
                If Not IsNothing(_Analysis.m_Sample) Then aStat.Samples = _Analysis.m_Sample.Values(resp)
                _Stats.Add(resp, aStat)
            End SyncLock
            Return aStat
        End Function
    End Class
End Class
