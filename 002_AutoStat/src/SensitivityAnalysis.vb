' Two classes live here: HistoryMgr, a lock-guarded list of history lines that is mirrored into an
' optional HistoryFrm, and SensitivityAnalysis, an Analysis that hands run planning, samples and
' statistics to an internal FactorialDOEAnalysis (m_Doe). Factor data read from XML into the const
' and vary collections is turned by UpdateValueRangesForAnalysis and SetFactors into two-level
' factor ranges, which are then passed to m_Doe. The nested MyRunsUsed and MySummaryStats outputs
' are created lazily by GetOutput and forward their queries to the matching outputs of m_Doe.
' ClearAllRefs tears these links down, and nothing should be called on the analysis after it runs.
Option Explicit On 

Imports System.Xml

Public Class HistoryMgr
    ''' <summary>
    ''' Every line ever added, kept in order; it is replayed in full to any form attached later.
    ''' </summary>
    Dim m_History As New List(Of String)
    Dim m_HistoryFrm As HistoryFrm = Nothing
    ''' <summary>
    ''' One lock guards the list and the form reference, so a line cannot be added between replaying
    ''' the list to a new form and storing that form.
    ''' </summary>
    ReadOnly Mutex As New Object
    Public Property HistoryForm As HistoryFrm
        Get
            Return m_HistoryFrm
        End Get
        Set(ByVal value As HistoryFrm)
            ' Attaching a form pushes the whole current history into it so it catches up;
            ' assigning Nothing only detaches the form, and the list keeps its contents.
            SyncLock Mutex
                m_HistoryFrm = value
                If Not IsNothing(m_HistoryFrm) Then
                    m_HistoryFrm.AddHistory(m_History)
                End If
            End SyncLock
        End Set
    End Property
    Public ReadOnly Property History As List(Of String)
        Get
            ' This is the internal list itself, not a snapshot, so changes made through it skip
            ' Mutex and are not shown on the form.
            Return m_History
        End Get
    End Property
    Public Sub AddHistory(ByVal theLine As String)
        SyncLock Mutex
            ' The line is stored first and then mirrored, so the list and an attached form receive
            ' lines in the same order.
            m_History.Add(theLine)

            If Not IsNothing(m_HistoryFrm) Then
                m_HistoryFrm.AddHistory(theLine)
            End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Same as the single-line overload, but the form gets the whole batch in one AddHistory call
    ''' instead of one call per line.
    ''' </summary>
    Public Sub AddHistory(ByVal theLines As List(Of String))
        SyncLock Mutex
            For Each theLine As String In theLines
                m_History.Add(theLine)
            Next
            If Not IsNothing(m_HistoryFrm) Then
                m_HistoryFrm.AddHistory(theLines)
            End If
        End SyncLock
    End Sub
    Public Sub Clear()
        SyncLock Mutex
            ' Clears the stored lines and the attached form together so they do not drift apart.
            m_History.Clear()
            If Not IsNothing(m_HistoryFrm) Then
                m_HistoryFrm.Clear()
            End If
        End SyncLock
    End Sub
End Class

Public Class SensitivityAnalysis
    Inherits Analysis
    ''' <summary>Represents the runs used by <c>AutoStat</c></summary>
    Class MyRunsUsed
        Inherits RunsUsedOutput
        ''' <summary>
        ''' Typed back-reference to the owning analysis; the base class also holds it as m_Analysis.
        ''' </summary>
        Dim m_SensitivityAnalysis As SensitivityAnalysis
        ''' <summary>
        ''' The DOE's runs-used output; the group and result queries below all forward to it.
        ''' </summary>
        Dim m_DoeRunsUsed As SamplesRunsUsedOutput
        Public Overrides Sub ClearAllRefs()
            ' Releases the base references and then drops each link held here; the sample method
            ' is told to clear its own references before it is dropped.
            ClearAllBaseRefs()
            If Not IsNothing(m_Analysis) Then
                m_Analysis = Nothing
            End If
            If Not IsNothing(m_SampleMethod) Then
                m_SampleMethod.ClearAllRefs()
                m_SampleMethod = Nothing
            End If
            If Not IsNothing(m_SensitivityAnalysis) Then
                m_SensitivityAnalysis = Nothing
            End If
        End Sub
        Public Sub New(ByVal _Analysis As SensitivityAnalysis)
            MyBase.new(_Analysis)
            m_SensitivityAnalysis = _Analysis
            ' The owning analysis must already have its m_Doe when this is built, because the DOE
            ' output is fetched here and cached.
            m_DoeRunsUsed = CType(m_SensitivityAnalysis.m_Doe.GetOutput(GetType(SamplesRunsUsedOutput)), SamplesRunsUsedOutput)
            ' Gives the output a default RunSnaps sample method if none is set yet.
            XML_SetDefaultSampleMethod()
        End Sub
        Public Function GetAnalysis() As Analysis

            Return m_SensitivityAnalysis

        End Function
        Public Overrides Function GetNumGroups() As Integer

            Return m_DoeRunsUsed.GetNumGroups()

        End Function
        Public Overrides Function GetGroupName(ByVal i As Integer) As String

            Return m_DoeRunsUsed.GetGroupName(i)

        End Function
        Public Overrides Function GetGroup(ByVal i As Integer) As RunList

            Return m_DoeRunsUsed.GetGroup(i)

        End Function
        Public Overrides Function GetNumResults(ByVal group As Integer, ByVal run As Integer) As Integer

            Return m_DoeRunsUsed.GetNumResults(group, run)

        End Function
        Public Overrides Function GetAllNumResults() As Integer

            Return m_DoeRunsUsed.GetAllNumResults()

        End Function
        Public Overrides Sub OnAnalysisChanged_Handler(ByVal theAnalysis As Analysis)
            ' Only changes to this output's own analysis are passed on, so events from other
            ' analyses do not reset the DOE's run data.
            If theAnalysis Is Me.Analysis Then
                m_DoeRunsUsed.AnalysisChanged(theAnalysis)
            End If
        End Sub
        Public Overrides Sub XML_SetDefaultSampleMethod()
            If Me.SampleMethod Is Nothing Then
                ' The snap length and units come from the owning analysis, so the default snapshot
                ' method matches that analysis's current run settings.
                Me.SampleMethod = New SampleMethod(New Time(m_SensitivityAnalysis.SnapLength, m_SensitivityAnalysis.SnapUnits), SampleMethod.Type.RunSnaps)
            End If
        End Sub

    End Class
    ''' <summary>
    ''' The factor ranges exactly as handed to SetFactors, before they are converted to lower and
    ''' upper levels; GetFactors, IsReadyToRun and the summary stats read this list.
    ''' </summary>
    Dim m_Factors As New List(Of FactorValueRange)
    ''' <summary>
    ''' The factorial design that does the actual work; most run and sample queries below simply
    ''' forward to it.
    ''' </summary>
    Dim m_Doe As New FactorialDOEAnalysis
    ''' <summary>
    ''' Created on first request by GetOutput.
    ''' </summary>
    Dim m_RunsUsed As MyRunsUsed = Nothing
    Public Sub New()
        m_OutputTypes = 5688
    End Sub
    Public Sub New(ByVal name As String)
        MyBase.New(name, ASConst.Defaults.AnalysisReplications(AnalysisContainer.AnalysisType.UNDEFINED))
        m_OutputTypes = 5688

    End Sub
    ''' <summary>Clears all of Sensitivity Analysis's references</summary>
    Public Overrides Sub ClearAllRefs()
        ClearAllBaseRefs()
        ' Each factor range clears its own references before the list is emptied and dropped, so
        ' m_Factors is Nothing afterwards.
        If Not IsNothing(m_Factors) Then
            For Each fvr As FactorValueRange In m_Factors
                fvr.ClearAllRefs()
            Next
            m_Factors.Clear()
            m_Factors = Nothing
        End If
        If Not IsNothing(m_Doe) Then
            m_Doe = Nothing
        End If
        If Not IsNothing(m_RunsUsed) Then
            m_RunsUsed.ClearAllRefs()
            m_RunsUsed = Nothing
        End If
    End Sub
    ''' <summary>Reads the analysis from an XML node</summary>
    ''' <param name="aNode">The XML node to read</param>
    ''' <returns>true if successful, false othrwise</returns>
    ''' <remarks>used when loading an XML file</remarks>
    Public Overrides Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean
        Dim theSuccess As Boolean = True
        Try
            ' The analysis properties must read cleanly before any factor data is parsed; on
            ' failure the method stops with False.
            If Not ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode) Then
                Return False
            End If
            Dim constFactorData As XmlNode = aNode.SelectSingleNode("ConstFactorData")
            If Not IsNothing(constFactorData) Then
                For Each childNode As XmlNode In constFactorData.ChildNodes
                    Dim theFactorEditorData As IFactorEditorData = Nothing
                    ' An element named after the full type name of FactorEditorData yields a
                    ' FactorEditorData, and any other element name yields a ComboFactorEditorData.
                    If childNode.Name = GetType(FactorEditorData).ToString Then
                        theFactorEditorData = New FactorEditorData
                    Else
                        theFactorEditorData = New ComboFactorEditorData
                    End If
                    theFactorEditorData.ReadXML(childNode)
                    AddConstFactorData(theFactorEditorData)
                Next
            End If
            Dim varyFactorData As XmlNode = aNode.SelectSingleNode("VaryFactorData")
            If Not IsNothing(varyFactorData) Then
                For Each childNode As XmlNode In varyFactorData.ChildNodes
                    Dim theFactorEditorData As IFactorEditorData = Nothing
                    If childNode.Name = GetType(FactorEditorData).ToString Then
                        theFactorEditorData = New FactorEditorData
                    Else
                        theFactorEditorData = New ComboFactorEditorData
                    End If
                    theFactorEditorData.ReadXML(childNode)
                    AddVaryFactorData(theFactorEditorData)
                Next
            End If
            ' Runs after both sections are loaded, so the conversion sees the full set of constant
            ' and varying factor data.
            ConvertGUIDataToLegacyDataTypes()
        Catch e As Exception
            ' Errors are reported through the message system and the method returns False instead
            ' of throwing to the caller.
            ASConst.Messages.RaiseOnError_Exception(e, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return theSuccess
    End Function
    ''' <summary>Write SensitivityAnalysis out to an XML file</summary>
    ''' <param name="OutFile">The XML file to write to</param>
    ''' <returns>true if successful, false othrwise</returns>
    Public Overrides Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
        Dim theSuccess As Boolean = True
        Try
            If Not ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, False) Then
                Return False
            End If
            ' Empty collections write no element at all; ReadXML treats a missing section as
            ' empty, so the round trip holds.
            If m_ConstFactorData.Values.Count > 0 Then
                OutFile.WriteStartElement("ConstFactorData")
                For Each fed As IFactorEditorData In m_ConstFactorData.Values
                    fed.WriteXML(OutFile)
                Next
                OutFile.WriteEndElement()
            End If
            If m_VaryFactorData.Values.Count > 0 Then
                OutFile.WriteStartElement("VaryFactorData")
                For Each fed As IFactorEditorData In m_VaryFactorData.Values
                    fed.WriteXML(OutFile)
                Next
                OutFile.WriteEndElement()
            End If
            ' This WriteEndElement has no matching start in this method; it closes whatever
            ' element is open on the writer after the two optional sections.
            OutFile.WriteEndElement()
        Catch e As Exception
            ASConst.Messages.RaiseOnError_Exception(e, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return theSuccess
    End Function
    Public Overrides Sub InitializeLegacyCoreObjects()
        MyBase.InitializeLegacyCoreObjects()
    End Sub
    Public Overrides Sub UpdateLegacyCoreObjectsBeforeConvert()
        ' The result is discarded; the call is made for its side effect of creating m_RunsUsed
        ' before the conversion.
        Me.GetOutput(GetType(RunsUsedOutput)) 'Creates the MyRunsUsed object
    End Sub
    Public Overrides Sub UpdateLegacyCoreObjectsAfterConvert()
        If Not IsNothing(m_Doe) Then
            ' The sample count may have been set while m_Doe was being rebuilt, so it is copied
            ' over again here.
            m_Doe.NumberOfSamples = Me.NumberOfSamples
        End If
    End Sub
    Public Overrides ReadOnly Property SamplesList As IList(Of Samples)
        Get
            ' Samples belong to the DOE; this analysis keeps no samples of its own.
            Return m_Doe.SamplesList
        End Get
    End Property
    Public Overrides ReadOnly Property SamplesCount As Integer
        Get
            SyncLock SamplesMutex
                Return SamplesList.Count()
            End SyncLock
        End Get
    End Property
    Public Overrides Sub SynchronizeUsedRunsWithDoneRuns()
        Dim theRuns As List(Of Run) = New List(Of Run)
        SyncLock SamplesMutex
            ' The fitted runs of all samples are gathered under the lock; the comparison after it
            ' works on this local copy.
            For Each theSamples As Samples In SamplesList
                For Each theRun As Run In theSamples.FitRuns
                    theRuns.Add(theRun)
                Next

            Next

        End SyncLock
        Dim invalidateRunsNeeded As Boolean
        Dim runsToRemove As New List(Of Run)
        Dim runsModified As Boolean = False
        ' First pass: any used run that no sample fitted is removed from the used set.
        For Each aRun As Run In UsedRuns
            If Not theRuns.Contains(aRun) Then
                runsToRemove.Add(aRun)
            End If
        Next
        runsModified = runsToRemove.Count > 0
        For Each aRun As Run In runsToRemove
            RemoveUsedRun((aRun))
        Next
        runsToRemove.Clear()
        For Each aRun As Run In theRuns
            ' Second pass: fitted runs for which the analysis's default indexer returns False are
            ' gathered and then added as used runs.
            If Not Me(aRun) Then
                runsToRemove.Add(aRun)
            End If
        Next
        ' The flag is true if either pass found something, and only then is the runs-needed event
        ' raised.
        invalidateRunsNeeded = (runsModified) OrElse (runsToRemove.Count > 0)
        runsModified = invalidateRunsNeeded
        For Each aRun As Run In runsToRemove
            AddUsedRun(aRun, False)
        Next
        If runsModified Then
            AnalysisContainer.RaiseAnalysisRunsNeededChangedEvent(Me)
        End If
    End Sub
    <SkipXMLReadWrite()> Public Overrides Property SamplePolicy As SampleMethod
        Get
            ' With custom run control and no policy set, a replication-deletion policy is built
            ' from the current warmup and snap settings and stored through the setter, so later
            ' reads return the same object.
            If HasCustomRunControl AndAlso IsNothing(m_SamplePolicy) Then
                Me.SamplePolicy = New SampleMethod(New Time(WarmupTime, WarmupUnits), New Time(SnapLength, SnapUnits), SampleMethod.Type.ReplicationDeletion)
            End If
            Return m_SamplePolicy
        End Get
        Set(ByVal value As SampleMethod)
            ' Setting Nothing over Nothing, or a value equal to the current one, changes nothing.
            If IsNothing(value) AndAlso IsNothing(m_SamplePolicy) Then Exit Property
            If Not IsNothing(value) AndAlso Not IsNothing(m_SamplePolicy) AndAlso m_SamplePolicy.Equals(value) Then Exit Property
            m_SamplePolicy = value
        End Set
    End Property
    Public Overrides Sub FactorValuesChanged()
        ' Changed factor values make the DOE build its samples again.
        m_Doe.CreateSamples()
    End Sub
    ''' <summary>Gets or Sets the number of samples being taken</summary>
    ''' <value>Must be >0</value>
    <SkipXMLReadWrite()> Public Overrides Property NumberOfSamples() As Integer
        Get
            ' The sample count is stored as the base Replications value and also pushed to m_Doe,
            ' which keeps its own copy.
            Return Replications
        End Get
        Set(ByVal value As Integer)
            Replications = value
            If Not IsNothing(m_Doe) Then m_Doe.NumberOfSamples = value
        End Set
    End Property
    Protected Overrides Sub UseCRNChanged()
    End Sub
    Public Overrides Function UpdateValueRangesForAnalysis() As Boolean
        ' Nothing is done unless at least one factor varies; the returned flag tells whether the
        ' factors were set.
        If VaryFactorValueRangePairs.Count > 0 Then
            If Not Me.SamplePolicy Is Nothing Then
                ' The policy is handed to the DOE before SetFactors, so it is already in place
                ' when the DOE gets its new factors.
                m_Doe.SamplePolicy = Me.SamplePolicy
            End If
            Me.SetFactors(VaryFactorValueRangePairs)
            Return True
        End If
        Return False

    End Function
    ''' <summary>Sets the factors and their values</summary>
    ''' <param name="factors">The <c>FactorValueRange</c> factors to use</param>
    ''' <remarks>Replication Deletion Sampling is assumed if not set</remarks>
    Public Sub SetFactors(ByVal factors As List(Of FactorValueRange))
        ' The caller's list is stored as given, before conversion; passing Nothing also clears the
        ' DOE's factors.
        m_Factors = factors
        If factors Is Nothing Then
            m_Doe.SetFactors(Nothing)
            Exit Sub
        End If
        ' Constant factor values are copied to the DOE only when they differ from what it already
        ' has.
        If Not ConstFactorValuePairs.Equals(m_Doe.ConstFactorValuePairs) Then
            m_Doe.ConstFactorValuePairs = ConstFactorValuePairs
        End If


        Dim localFvp As List(Of FactorValueRange)

        Valid()

        localFvp = New List(Of FactorValueRange)
        For jj As Integer = 0 To factors.Count - 1
            Dim fvr As FactorValueRange = factors(jj)
            ' The factor's data type decides how the two levels are formed: addable types are
            ' treated as a center plus and minus an offset, and other types use the start and end
            ' values directly.
            Dim t As ASType = fvr.Factor.DataType

            If t.IsAddable Then
                Dim fvp1, fvp2 As FactorValuePair
                Dim upperValue, lowerValue As ASValue


                '2 factors: lower and upper bounds
                lowerValue = t.Subtract(fvr.StartFactor.Value, fvr.EndFactor.Value)
                upperValue = t.Add(fvr.StartFactor.Value, fvr.EndFactor.Value)

                ' If either level cannot be computed, the method returns before m_Doe.SetFactors,
                ' so the DOE keeps its previous factors while m_Factors already holds the new
                ' list.
                If lowerValue Is Nothing OrElse upperValue Is Nothing Then Exit Sub

                fvp1 = New FactorValuePair(fvr.Factor, lowerValue)
                fvp2 = New FactorValuePair(fvr.Factor, upperValue)
                ' Each converted range holds the factor and its two levels, with Nothing as the
                ' fourth argument.
                localFvp.Add(New FactorValueRange(fvr.Factor, fvp1, fvp2, Nothing))

            Else
                Dim fvp1, fvp2 As FactorValuePair
                Dim v1, v2 As ASValue

                v1 = fvr.StartFactor.Value
                v2 = fvr.EndFactor.Value
                fvp1 = New FactorValuePair(fvr.Factor, v1)
                fvp2 = New FactorValuePair(fvr.Factor, v2)
                localFvp.Add(New FactorValueRange(fvr.Factor, fvp1, fvp2, Nothing))

            End If
        Next
        ' Only the converted two-level ranges reach the DOE; m_Factors keeps the original ranges.
        m_Doe.SetFactors(localFvp)
    End Sub
    Protected Sub ConstantValuesChanged()
        m_Doe.CreateSamples()
    End Sub
    ''' <summary>Gets the factors and their values</summary>
    ''' <returns>The list of <c>FactorValueRange</c> used in this Sensitivity Analysis</returns>
    Public Function GetFactors() As List(Of FactorValueRange)

        Return m_Factors

    End Function

    ''' <summary>Sets the sample method used to CRN</summary>
    ''' <param name="sm">The sample method to use</param>
    ''' <remarks>Sample Method determines how to set up the run control parametrs for the runs and which generator to start each run with</remarks>
    Public Sub SetSampleMethod(ByVal sm As SampleMethod)
        ' Same no-change guards as the SamplePolicy setter, so the DOE is updated only when the
        ' policy really changes.
        If sm Is Nothing AndAlso SamplePolicy Is Nothing Then Exit Sub
        If Not sm Is Nothing AndAlso Not SamplePolicy Is Nothing AndAlso SamplePolicy.Equals(sm) Then Exit Sub
        SamplePolicy = sm
        m_Doe.SetSampleMethod(sm)
    End Sub
    Public Overrides Function IsReadyToRun() As Boolean
        ' Ready only when there is at least one sample, at least one factor, and the DOE reports
        ' that it is ready too.
        Return NumberOfSamples > 0 AndAlso Not m_Factors Is Nothing AndAlso m_Factors.Count > 0 AndAlso m_Doe.IsReadyToRun
    End Function
    Public Sub Valid()
    End Sub
    Public Function UsesObject(ByVal obj As Object) As Boolean
        Return m_Doe.UsesObject(obj)
    End Function
    Public Overrides Function NumberOfRunsNeeded(ByVal doneruns As RunList, ByVal setup_runs As RunList) As Integer
        Return m_Doe.NumberOfRunsNeeded(doneruns, setup_runs)
    End Function
    Public Overrides Function GetNeededRuns(ByRef neededRuns As RunList, ByVal doneruns As RunList, ByVal setupruns As RunList) As Integer
        Return m_Doe.GetNeededRuns(neededRuns, doneruns, setupruns)
    End Function
    Public Overrides Function HasFixedRequiredRuns() As Boolean

        ' The run count depends only on the design, not on results, so it is known before any run
        ' starts.
        Return True

    End Function
    Public Overrides Function GetTimeRequired() As Double

        ' The time estimate uses the current sample policy and the number of runs the analysis
        ' needs.
        Return GetTimeRequired(SamplePolicy, NumberOfRunsNeeded())

    End Function
    Public Overrides Function GetExtraRuns(ByRef neededRuns As RunList) As Integer
        Return m_Doe.GetExtraRuns(neededRuns)
    End Function

    Class MySummaryStats
        Implements SummaryStatsOutput
        ''' <summary>
        ''' The DOE's statistics output, fetched when this object is built; GetStats reads main
        ''' effects from it.
        ''' </summary>
        Dim m_DoeSummaryStats As DOESummaryStats
        Dim m_SensitivityAnalysis As SensitivityAnalysis
        Public Sub New(ByVal _Analysis As SensitivityAnalysis)
            m_SensitivityAnalysis = _Analysis
            m_DoeSummaryStats = CType(m_SensitivityAnalysis.m_Doe.GetOutput(GetType(DOESummaryStats)), DOESummaryStats)
        End Sub
        Public Sub ClearAllRefs() Implements SummaryStatsOutput.ClearAllRefs
            If Not IsNothing(m_DoeSummaryStats) Then
                m_DoeSummaryStats = Nothing
            End If
            If Not IsNothing(m_SensitivityAnalysis) Then
                m_SensitivityAnalysis = Nothing
            End If
        End Sub

        Public Function GetNumStats() As Integer Implements SummaryStatsOutput.GetNumStats

            ' One statistic per factor: each row of the summary table is the main effect of one
            ' factor.
            Return m_SensitivityAnalysis.m_Factors.Count

        End Function
        'Returns the summary statistics for the i_th statistic (not including the appended means)
        Public Function GetStats(ByVal i As Integer, ByVal resp As Response) As SummaryStatistics Implements SummaryStatsOutput.GetStats

            Return m_DoeSummaryStats.GetMainStats(i, resp)

        End Function
        Public Function GetAnalysis() As Analysis Implements SummaryStatsOutput.GetAnalysis

            Return m_SensitivityAnalysis

        End Function
        'Number of "real" descriptive columns in summary stats
        Public Function GetNumDescCols() As Integer Implements SummaryStatsOutput.GetNumDescCols

            ' Two descriptive columns: the factor name, then the label "Effect" (see
            ' GetDescription).
            Return 2

        End Function
        'Return the number of header rows to reserve
        ' Must be 1 or bigger
        Public Function GetNumDescHeaderRows() As Integer Implements SummaryStatsOutput.GetNumDescHeaderRows

            Return 1

        End Function
        'Return the i_th description, col >= 0.
        Public Function GetDescription(ByVal statNum As Integer, ByVal col As Integer) As String Implements SummaryStatsOutput.GetDescription

            If col = 0 Then
                ' Column 0 is the factor name at the same index as in m_Factors, which matches the
                ' order of the DOE's main statistics.
                Return m_SensitivityAnalysis.m_Factors(statNum).Factor.Name
            End If
            Return "Effect"

        End Function
        'Return the row,col'th description header entry.
        Public Function GetDescriptionHeader(ByVal row As Integer, _
                                             ByVal col As Integer) As String Implements SummaryStatsOutput.GetDescriptionHeader

            Return String.Empty

        End Function
        'Return a label to display below the stats table
        'Return Nothing for nothing (pun intended)
        Public Function GetLabel() As String Implements SummaryStatsOutput.GetLabel

            Return Nothing

        End Function

    End Class

    ''' <summary>Gets the requested output</summary>
    ''' <param name="theType">The class type requested</param>
    ''' <returns>The requested class, or Nothing if not supported by this analysis.</returns>
    ''' <remarks>Changes to the returned object affect the Analysis's objects</remarks>
    Public Overrides Function GetOutput(ByVal theType As System.Type) As Object

        ' Types are matched by their full name string; each supported output is built on first
        ' request and the same instance is returned afterwards.
        Select Case theType.ToString
            Case GetType(SummaryStatsOutput).ToString
                If IsNothing(m_SummaryStatsOutput) Then m_SummaryStatsOutput = New MySummaryStats(Me)
                Return m_SummaryStatsOutput
            Case GetType(RunsUsedOutput).ToString
                If IsNothing(m_RunsUsed) Then m_RunsUsed = New MyRunsUsed(Me)
                Return m_RunsUsed
            Case Else
                ' Unsupported types show a critical message box and then fall through to return
                ' Nothing.
                ASEnvironment.Msg("Unknown output type """ & theType.ToString & """ requested for Sensitivity Analysis", MsgBoxStyle.Critical, "Possible Internal Error")

        End Select
        Return Nothing

    End Function

    Public Overloads Shared Function GetTypeName() As String

        Return "Sensitivity Analysis"

    End Function
    Public Overloads Shared Function GetDescription() As String

        Return "This analysis efficiently determines how much small changes in two or more factors affect the model's behavior."

    End Function


End Class
