' Runs a two-level factorial design of experiments over the selected factors. CreateSamples looks
' up a shared DOEInfo by factor count and resolution, turns each design row into start or end
' factor values, and gets one Samples object per row. runVals, myVals and m_SamplesList are
' parallel lists indexed by design row, which NumberOfRunsNeeded, GetNeededRuns and GetExtraRuns
' walk to count or request simulation runs per point. New factors, changed factor values and, once
' the core is initialized, a new sample method all rebuild through CreateSamples, which also
' rebinds the cached outputs. SamplesMutex guards the samples list.
Option Strict On
Imports System.Math
Imports System.Xml
Imports System.Collections
Imports System.Collections.Generic


#Region "Factorial DOE Analysis Code"
Public Class FactorialDOEAnalysis
    Inherits Analysis

#Region "NOT MIGRATED to new framework"
    ''' <summary>
    ''' Zero means "pick a default" in GetDOEInfo, which tries resolution 4, then 5, then the
    ''' full-factorial value 100.
    ''' </summary>
    Protected m_Resolution As Integer = 0 '0 for full
    ''' <summary>
    ''' Kept by reference as passed to SetFactors. Its count equals the chosen design's NumFactors,
    ''' because GetDOEInfo matches on that count.
    ''' </summary>
    Private m_Factors As List(Of FactorValueRange) = Nothing
    Private m_doeInfo As DOEInfo = Nothing

    ' used by the analysis
    Private m_SamplesList As List(Of Samples)

    ' used to store data for output table
    Private runVals As List(Of FactorValuePairList)
    ''' <summary>
    ''' Per design row, holds only the varied factor values chosen by the design.
    ''' </summary>
    Private myVals As List(Of FactorValuePairList)
    Private m_summaryStats As MySummaryStats = Nothing

    Public Sub New()
        ' Added for proper serialization-deserialization
        MyBase.New()
        ' GetOutput serves each of these output types.
        m_OutputTypes = AnalysisOutputFlags.SummaryStatsOutputFlag Or AnalysisOutputFlags.SamplesRunsUsedOutputFlag Or AnalysisOutputFlags.RunsUsedOutputFlag
    End Sub

    Public Sub New(ByVal name As String)
        MyBase.New(name, ASConst.Defaults.AnalysisReplications(AnalysisContainer.AnalysisType.UNDEFINED))
        m_OutputTypes = AnalysisOutputFlags.SummaryStatsOutputFlag Or AnalysisOutputFlags.SamplesRunsUsedOutputFlag Or AnalysisOutputFlags.RunsUsedOutputFlag
    End Sub

    ''' <summary>
    ''' Drops every held reference. The samples list is cleared under SamplesMutex because other
    ''' methods read it under the same lock.
    ''' </summary>
    Public Overrides Sub ClearAllRefs()
        ' clean up the parents references
        ClearAllBaseRefs()

        If Not IsNothing(m_Factors) Then
            For Each f As FactorValueRange In m_Factors
                f.ClearAllRefs()
            Next
            m_Factors.Clear()
            m_Factors = Nothing
        End If

        If Not IsNothing(m_doeInfo) Then
            m_doeInfo = Nothing
        End If

        SyncLock SamplesMutex
            If Not IsNothing(m_SamplesList) Then
                For Each s In m_SamplesList
                    s.ClearAllRefs()
                Next
                m_SamplesList.Clear()
                m_SamplesList = Nothing
            End If
        End SyncLock

        If Not IsNothing(runVals) Then
            For Each fvpl As FactorValuePairList In runVals
                fvpl.ClearAllRefs()
            Next
            runVals.Clear()
            runVals = Nothing
        End If

        If Not IsNothing(myVals) Then
            For Each fvpl As FactorValuePairList In myVals
                fvpl.ClearAllRefs()
            Next
            myVals.Clear()
            myVals = Nothing
        End If

        If Not IsNothing(m_summaryStats) Then
            m_summaryStats.ClearAllRefs()
            m_summaryStats = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Restores the properties, then rebuilds the constant and varied factor editor data from child
    ''' nodes before converting them. Any exception is reported and returns False.
    ''' </summary>
    Public Overrides Function ReadXML(ByVal aNode As XmlNode) As Boolean
        Try
            If Not ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode) Then
                Return False
            End If

            ' Read the factor data for this analysis
            Dim FactorData As XmlNode = aNode.SelectSingleNode("ConstFactorData")
            Dim editorData As IFactorEditorData = Nothing

            If Not IsNothing(FactorData) Then
                For Each fNode As XmlNode In FactorData.ChildNodes
                    ' A node named with the full type name of FactorEditorData becomes that type;
                    ' every other node is read as ComboFactorEditorData.
                    If (fNode.Name = GetType(FactorEditorData).ToString) Then
                        editorData = New FactorEditorData()
                    Else
                        editorData = New ComboFactorEditorData()
                    End If

                    editorData.ReadXML(fNode)
                    AddConstFactorData(editorData)
                Next
            End If

            FactorData = aNode.SelectSingleNode("VaryFactorData")

            If Not IsNothing(FactorData) Then
                For Each fNode As XmlNode In FactorData.ChildNodes
                    If (fNode.Name = GetType(FactorEditorData).ToString) Then
                        editorData = New FactorEditorData()
                    Else
                        editorData = New ComboFactorEditorData()
                    End If

                    editorData.ReadXML(fNode)
                    AddVaryFactorData(editorData)
                Next
            End If
            ' Runs after both sections are added, so the conversion sees all factor data.
            ConvertGUIDataToLegacyDataTypes()
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try

        Return True
    End Function


    ''' <summary>
    ''' Writes the properties, then each factor section only when it has entries, so an analysis
    ''' without factors writes neither element. Returns False on any failure.
    ''' </summary>
    Public Overrides Function WriteXML(ByVal OutFile As XmlTextWriter) As Boolean
        ' Add analysis_version to this Analysis's XML
        Try
            If Not ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, False) Then
                Return False
            End If

            If m_ConstFactorData.Values.Count > 0 Then
                OutFile.WriteStartElement("ConstFactorData")
                For Each factor As IFactorEditorData In m_ConstFactorData.Values
                    factor.WriteXML(OutFile)
                Next
                OutFile.WriteEndElement()
            End If

            If m_VaryFactorData.Values.Count > 0 Then
                OutFile.WriteStartElement("VaryFactorData")
                For Each factor As IFactorEditorData In m_VaryFactorData.Values
                    factor.WriteXML(OutFile)
                Next
                OutFile.WriteEndElement()
            End If

            ' Closes the analysis element after the factor sections, so they are nested inside it.
            OutFile.WriteEndElement()
            ' end analysis
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try

        Return True
    End Function

#End Region

    Public Overrides Sub InitializeLegacyCoreObjects()
        ' Reading SamplePolicy here lets its getter create the replication-deletion policy for
        ' custom run control before base initialization.
        SetSampleMethod(SamplePolicy)
        MyBase.InitializeLegacyCoreObjects()
    End Sub

    Public Overrides Sub UpdateLegacyCoreObjectsBeforeConvert()
        ' Called for its side effect: it creates the runs-used output and binds it to the current
        ' samples list if that output does not exist yet.
        GetOutput(GetType(SamplesRunsUsedOutput))
    End Sub

    Public Overrides Sub UpdateLegacyCoreObjectsAfterConvert()
        ' Nothing for now
    End Sub

    ' RESOLUTION is just an integer for the core analysis since it was never used before
    Public Property Resolution() As Integer
        Get
            Return m_Resolution
        End Get
        Set(ByVal Value As Integer)
            m_Resolution = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns a read-only view so callers cannot change the list. When no samples exist, an empty
    ''' list is returned instead of Nothing.
    ''' </summary>
    Public Overrides ReadOnly Property SamplesList() As IList(Of AutoStat.Samples)
        Get
            If Not IsNothing(m_SamplesList) Then
                Return m_SamplesList.AsReadOnly()
            Else
                Return EmptySamplesList.AsReadOnly()
            End If
        End Get
    End Property
    ''' <summary> gets the number of valid samples created for the analysis </summary>
    Public Overrides ReadOnly Property SamplesCount() As Integer
        Get
            ' Counts under SamplesMutex so that CreateSamples is not replacing the list at the
            ' same moment.
            SyncLock SamplesMutex
                Return SamplesList.Count
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Makes the used runs equal the fit runs of all samples. Used runs that no sample fits are
    ''' removed, and sample runs for which Me(r) is False are added. The runs-needed event fires
    ''' only if either step changed something.
    ''' </summary>
    Public Overrides Sub SynchronizeUsedRunsWithDoneRuns()
        ' collect all runs from the used runs of all of the samples
        Dim sampRuns As New List(Of Run)
        SyncLock SamplesMutex
            For Each s In SamplesList
                For Each r As Run In s.FitRuns
                    sampRuns.Add(r)
                Next
            Next
        End SyncLock
        Dim changed As Boolean
        ' remove all runs from UsedRuns/IsUsed that are not in sampRuns
        Dim runsToRemove As New List(Of Run)
        changed = False
        For Each r In UsedRuns
            If Not sampRuns.Contains(r) Then
                runsToRemove.Add(r)
            End If
        Next
        changed = (runsToRemove.Count > 0)
        For Each r In runsToRemove
            RemoveUsedRun(r)
        Next
        ' The same list is reused to collect the runs to add.
        runsToRemove.Clear()

        ' add all runs from sampRuns to UsedRuns/IsUsed that are not in UsedRuns
        For Each r In sampRuns
            If Not Me(r) Then
                runsToRemove.Add(r)
            End If
        Next
        changed = changed OrElse (runsToRemove.Count > 0)
        For Each r In runsToRemove
            AddUsedRun(r, False)
        Next

        If changed Then
            AnalysisContainer.RaiseAnalysisRunsNeededChangedEvent(Me)
        End If
    End Sub

    <SkipXMLReadWrite()> Public Overrides Property SamplePolicy() As SampleMethod
        Get
            ' always maintain the configuration of Custom Run Control
            If HasCustomRunControl AndAlso IsNothing(m_SamplePolicy) Then
                ' Built lazily from the warmup and snap settings, so an analysis with custom run
                ' control always has a replication-deletion policy.
                Me.SamplePolicy = New SampleMethod(New Time(Me.WarmupTime, WarmupUnits), New Time(Me.SnapLength, Me.SnapUnits), SampleMethod.Type.ReplicationDeletion)
            End If
            Return m_SamplePolicy
        End Get
        Set(ByVal value As SampleMethod)
            ' Assignments from Nothing to Nothing, or to an equal policy, are ignored and keep the
            ' existing instance.
            If IsNothing(value) AndAlso IsNothing(m_SamplePolicy) Then Return
            If Not IsNothing(value) AndAlso Not IsNothing(m_SamplePolicy) AndAlso m_SamplePolicy.Equals(value) Then Return
            m_SamplePolicy = value
        End Set
    End Property

#Region "custom properties (including number of samples...)"
    ''' <summary>
    ''' Shared by all instances, so DOEInfo objects and the designs built on them are reused by
    ''' every analysis.
    ''' </summary>
    Protected Shared m_DOEInfos As List(Of DOEInfo) = ASEnvironment.DOEInfoGenerator.Definition
    ''' <summary>
    ''' Used only in the CreateSamples warning text; set through MaxNumFactors.
    ''' </summary>
    Protected Shared m_maxNumFactors As Integer = 0
    <SkipXMLReadWrite()> Public Overrides Property NumberOfSamples() As Integer
        Get
            ' The number of samples per design point is stored as the base class's replications.
            Return Replications
        End Get
        Set(ByVal value As Integer)
            Replications = value
        End Set
    End Property
    ' Get/Set the MaxNumFactors.  This will allow the editor on startup to
    ' set the maximum number of factors by reading it from the doe.asi file.
    Public Shared Property MaxNumFactors() As Integer
        Get
            Return m_maxNumFactors
        End Get
        Set(ByVal value As Integer)
            m_maxNumFactors = value
        End Set
    End Property

#End Region

#Region "property setters/getters"
    Protected Overrides Sub UseCRNChanged()
        ' do nothing
    End Sub

    ''' <summary> retrieves the selected factor ranges and ensures they are assigned to the analysis </summary>
    Public Overrides Function UpdateValueRangesForAnalysis() As Boolean
        ' With no varied factors, the current factors and samples are left unchanged and False is
        ' returned.
        If VaryFactorValueRangePairs.Count > 0 Then
            SetFactors(VaryFactorValueRangePairs)
            Return True
        Else
            Return False
        End If
    End Function

    Public Overrides Sub FactorValuesChanged()

        CreateSamples()

    End Sub

    Public Shared Function DoeExists(ByVal numFactors As Integer, ByVal resolution As Integer) As Boolean
        ' Example: DoeExists(5, 4) is True only if the shared list has an entry with exactly 5
        ' factors and resolution 4.
        Return Not (GetDOEInfo(numFactors, resolution) Is Nothing)
    End Function

    Public Shared Function GetDefaultResolution(ByVal numFactors As Integer) As Integer
        ' This function is used to auto select a resolution
        ' The return value must be a valid resolution, see
        ' ResolutionCheck class for more info
        If DoeExists(numFactors, 4) Then
            Return 4
        ElseIf DoeExists(numFactors, 5) Then
            Return 5
        Else
            ' 100 is the value that GetDOEInfo and ResolutionGivesInteractions treat as full
            ' factorial.
            Return 100
        End If
    End Function
    ''' <summary>
    ''' Resolution 5 and full factorial (100) count as giving interactions; 4 and any other value do
    ''' not.
    ''' </summary>
    Public Shared Function ResolutionGivesInteractions(ByVal resolution As Integer) As Boolean
        Select Case resolution
            Case 5, 100
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Sub SetFactors(ByVal factors As List(Of FactorValueRange))
        ' Passing Nothing clears the factors, and CreateSamples then drops the samples list.
        If factors Is Nothing Then
            m_Factors = Nothing
            CreateSamples()
        Else
            ' The caller's list is stored, not copied, so later edits to it affect the design only
            ' at the next CreateSamples.
            m_Factors = factors
            CreateSamples()
            Valid()
        End If
    End Sub

    Protected Sub ConstantValuesChanged()
        CreateSamples()
    End Sub

    Public Function GetFactors() As List(Of FactorValueRange)
        Return m_Factors
    End Function

    Public Sub SetSampleMethod(ByVal theSM As SampleMethod)
        ' Uses the same guards as the SamplePolicy setter. Samples are rebuilt only once
        ' CoreInitialized is True.
        If IsNothing(theSM) AndAlso IsNothing(SamplePolicy) Then Return
        If Not IsNothing(theSM) AndAlso Not IsNothing(SamplePolicy) AndAlso SamplePolicy.Equals(theSM) Then Return
        SamplePolicy = theSM
        If CoreInitialized Then
            CreateSamples()
        End If
    End Sub

    Public Function GetSampleMethod() As SampleMethod
        Return SamplePolicy
    End Function

    ''' <summary> This method exists just so that the Runs dialog box can check it. </summary>
    Public Function GetRealResolution() As Integer
        ' Can differ from Resolution: when Resolution is 0, this reports the resolution the
        ' default search actually matched.
        If Not m_doeInfo Is Nothing Then
            Return m_doeInfo.Resolution
        Else
            Return -1
        End If
    End Function

#End Region

    Public Overrides Function IsReadyToRun() As Boolean
        ' Ready only when a design was found, at least one factor is set and at least one sample
        ' per point is requested.
        If m_doeInfo Is Nothing OrElse m_Factors Is Nothing OrElse m_Factors.Count = 0 OrElse NumberOfSamples <= 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Counts the runs still needed across all design points, and returns -1 if the samples were
    ''' never built.
    ''' </summary>
    Public Overrides Function NumberOfRunsNeeded(ByVal doneruns As RunList, ByVal setup_runs As RunList) As Integer
        Dim NumRuns As Integer = 0

        SyncLock SamplesMutex
            If runVals Is Nothing OrElse m_SamplesList Is Nothing Then Return -1

            Dim done_is_used As Boolean = False
            ' When setup_runs is the container's done-runs list, the given doneruns become the
            ' setup runs and done-run counting is turned on. A doneruns argument equal to that
            ' list also turns counting on.
            If Not setup_runs Is Nothing AndAlso setup_runs.Equals(RunContainer.DoneRuns) Then
                setup_runs = doneruns
                doneruns = Nothing
                done_is_used = True
            End If

            If Not doneruns Is Nothing AndAlso doneruns.Equals(RunContainer.DoneRuns) Then
                doneruns = Nothing
                done_is_used = True
            End If

            Dim m As SampleMethod = SamplePolicy
            ' Falls back to the model's default sample method when the analysis has none.
            If IsNothing(m) Then m = ASModel.Model.Properties.SampleMethod

            ' get all of the qualifying samples for each experiment point
            Dim qualifiedSamples As New List(Of RunList)
            Dim fvps As FactorValuePairList
            For i As Integer = 0 To runVals.Count - 1
                fvps = ConstFactorValuePairs.Clone
                For j As Integer = 0 To runVals(i).Count - 1
                    fvps.AddFactorValuePair(runVals(i).Item(j))
                Next
                ' Gathers, for each point, the runs that qualify for that point's samples.
                qualifiedSamples.Add(QualifySamples(i, m_SamplesList, fvps, setup_runs))
            Next

            Dim numRps As Integer

            For i As Integer = 0 To runVals.Count - 1
                numRps = NumberOfSamples

                If done_is_used AndAlso Not m_SamplesList(i) Is Nothing Then
                    ' Example: NumberOfSamples = 5 with 3 qualifying runs leaves 2, while a point
                    ' with 5 or more qualifying runs is skipped.
                    numRps = numRps - qualifiedSamples(i).Count
                    If numRps <= 0 Then Continue For
                End If

                If ConstFactorValuePairs Is Nothing Then ConstFactorValuePairs = New FactorValuePairList()
                Dim fvpl As FactorValuePairList = ConstFactorValuePairs.Clone
                fvpl.AddFactorValuePairList(myVals(i))

                ' ANumRunsNeeded receives the remaining count and the point's constant-plus-varied
                ' values, and its result is what gets summed.
                numRps = ANumRunsNeeded(numRps, fvpl, i, m, doneruns, setup_runs)

                NumRuns = NumRuns + numRps
            Next
        End SyncLock

        Return NumRuns
    End Function

    Public Overrides Function HasFixedRequiredRuns() As Boolean
        Return True
    End Function

    Public Overrides Function GetTimeRequired() As Double
        Return Analysis.GetTimeRequired(SamplePolicy, NumberOfRunsNeeded())
    End Function

    ''' <summary>
    ''' Fills neededRuns with the runs still missing at each design point and returns the summed
    ''' count, or -1 when no design or samples exist.
    ''' </summary>
    Public Overrides Function GetNeededRuns(ByRef neededRuns As RunList, ByVal doneruns As RunList, ByVal setupruns As RunList) As Integer
        If runVals Is Nothing Then Return -1
        ' An empty list stands in when no setup runs are supplied, so QualifySamples gets a list.
        If setupruns Is Nothing Then setupruns = New RunList
        ' get number of samples at each experimental point
        Dim done_is_used As Boolean = False
        Dim NumRunsNeeded As Integer = 0

        Dim retSamples As New RunList()

        If Not setupruns Is Nothing AndAlso setupruns.Equals(RunContainer.DoneRuns) Then
            setupruns = doneruns
            doneruns = Nothing
            done_is_used = True
        End If

        If Not doneruns Is Nothing AndAlso doneruns.Equals(RunContainer.DoneRuns) Then
            doneruns = Nothing
            done_is_used = True
        End If

        Dim m As SampleMethod = SamplePolicy
        If IsNothing(m) Then m = ASModel.Model.Properties.SampleMethod

        ' get all of the qualifying samples for each experiment point
        Dim qualifiedSamples As New List(Of RunList)

        SyncLock SamplesMutex
            If m_SamplesList Is Nothing Then Return -1
            For i As Integer = 0 To runVals.Count - 1
                Dim fvps As FactorValuePairList

                fvps = ConstFactorValuePairs.Clone

                For j As Integer = 0 To runVals(i).Count - 1
                    fvps.AddFactorValuePair(runVals(i).Item(j))
                Next

                qualifiedSamples.Add(QualifySamples(i, m_SamplesList, fvps, setupruns))
            Next


            Dim RowNumRps As Integer = 0
            Dim Remove As List(Of Integer)
            Dim rl As RunList
            Dim d As Run
            ' Records the next run id before any runs are requested for this batch.
            FirstRun = Run.IDManager.NextRngID()

            ' now check if there are more than the minimum number of samples for each specific experiment
            ' point, so that we fill in any holes if needed
            For Row As Integer = 0 To runVals.Count - 1
                RowNumRps = 0

                Remove = New List(Of Integer)

                ' Each row starts from the full NumberOfSamples; qualifying runs are subtracted
                ' afterward only when done runs are counted.
                RowNumRps = ANumRunsNeeded(NumberOfSamples, runVals(Row), Row, m, doneruns, setupruns)

                If done_is_used Then
                    ' take those samples out of running count
                    rl = m_SamplesList(Row).FitRuns

                    RowNumRps = RowNumRps - qualifiedSamples(Row).Count

                    Dim k As Integer
                    ' also have to remove from neededRuns...
                    k = 0
                    While k < m_SamplesList(Row).NumVals AndAlso k < rl.Count
                        ' then we need to remove them, if they are 
                        ' considered in narrow usage sense
                        d = qualifiedSamples(Row).GetRng(rl(k).RngId)
                        If Not d Is Nothing Then
                            Remove.Add(d.RngId) ' mark for later removal
                        End If
                        k = k + 1
                    End While

                    Dim setupRun As Run
                    For k = 0 To setupruns.Count - 1
                        setupRun = setupruns(k)
                        If Not RunListOrder Is Nothing AndAlso runVals(Row).Equals(setupRun.FVals) AndAlso RunListOrder.Contains(setupRun.RngId) Then
                            Remove.Add(setupRun.RngId) ' mark for later removal 
                        End If
                    Next

                    ' Clamped so that a point with more qualifying runs than required requests
                    ' none.
                    If RowNumRps < 0 Then RowNumRps = 0
                End If

                ' Adds up the count that AGetNeededRuns returns for each row; neededRuns is passed
                ' through to it.
                NumRunsNeeded = NumRunsNeeded + AGetNeededRuns(RowNumRps, runVals(Row), Row, m, neededRuns)
            Next
        End SyncLock

        Return NumRunsNeeded
    End Function


    ''' <summary>
    ''' Asks AGetNeededRuns for one sample per design point, regardless of NumberOfSamples. Returns
    ''' 0 when no design rows exist.
    ''' </summary>
    Public Overrides Function GetExtraRuns(ByRef neededRuns As RunList) As Integer
        If runVals Is Nothing Then Return 0
        ' Returns the number of extra runs available based on the current
        ' sample method.

        Dim m As SampleMethod = SamplePolicy
        If IsNothing(m) Then m = ASModel.Model.Properties.SampleMethod

        Dim NumRunsNeeded As Integer = 0 ' grand total

        ' get one sample for each point
        For Row As Integer = 0 To runVals.Count - 1
            NumRunsNeeded = NumRunsNeeded + AGetNeededRuns(1, runVals(Row), Row, m, neededRuns)
        Next

        Return NumRunsNeeded
    End Function

    ''' <summary>
    ''' Creates each output on first request and caches it. Types are matched by full type name, and
    ''' SamplesRunsUsedOutput and RunsUsedOutput share one cached object.
    ''' </summary>
    Public Overrides Function GetOutput(ByVal theType As System.Type) As Object
        Select Case (theType.ToString())

            Case GetType(SummaryStatsOutput).ToString()
                If IsNothing(m_SummaryStatsOutput) Then
                    m_SummaryStatsOutput = New DOESummaryStatsAdapter(Me)
                End If
                Return m_SummaryStatsOutput

            Case GetType(DOESummaryStats).ToString()
                If IsNothing(m_summaryStats) Then
                    m_summaryStats = New MySummaryStats(Me)
                End If
                Return m_summaryStats

            Case GetType(SamplesRunsUsedOutput).ToString, GetType(RunsUsedOutput).ToString  ' for report file writers, <=6
                If IsNothing(m_RunsUsedOutput) Then
                    Dim sro As New SamplesRunsUsedOutput(Me)
                    ' the samplesOutput has a direct reference to the m_SamplesList, so we should minimize the chance
                    SyncLock SamplesMutex
                        sro.SetSamples(m_SamplesList)
                    End SyncLock
                    m_RunsUsedOutput = sro
                End If
                Return m_RunsUsedOutput

            Case Else
                ' An unknown type shows a message and returns Nothing.
                ASEnvironment.Msg("Unknown output type """ + theType.ToString() + """ requested for Factorial DOE Analysis.", MsgBoxStyle.Critical, "Possible Internal Error")
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Rebuilds the design-row lists and samples entirely under SamplesMutex, so readers never see
    ''' half-built parallel lists.
    ''' </summary>
    Public Sub CreateSamples()
        ' create a runVals, and myVals for each case, and m_SamplesList
        SyncLock SamplesMutex
            Dim oldSamples As List(Of Samples)
            ' Captured before m_SamplesList is replaced.
            oldSamples = m_SamplesList ' for summary stats cache clearing
            If Not m_Factors Is Nothing Then
                ' A Resolution of 0 makes GetDOEInfo choose the default resolution for this factor
                ' count.
                m_doeInfo = GetDOEInfo(m_Factors.Count, Resolution)
            Else
                m_doeInfo = GetDOEInfo(0, Resolution)
            End If

            ' Factors with no matching design only raise a warning; the branch below then drops
            ' the samples.
            If (Not m_Factors Is Nothing) AndAlso m_doeInfo Is Nothing Then
                ASEnvironment.Msg(m_Factors.Count & " factors are selected.  The doe matrix in doe.asi only supports " & _
                                   m_maxNumFactors & " factors.", MsgBoxStyle.Information, "Warning")
            End If

            If m_Factors Is Nothing OrElse m_doeInfo Is Nothing Then
                m_SamplesList = Nothing
                ' our caches are bad, reset it here
                If Not IsNothing(m_summaryStats) Then
                    m_summaryStats.InitSamples(oldSamples)
                End If
                If Not IsNothing(m_RunsUsedOutput) Then
                    DirectCast(m_RunsUsedOutput, SamplesRunsUsedOutput).SetSamples(m_SamplesList)
                End If
                Return
            End If

            If m_doeInfo.m_Design Is Nothing Then
                ' The design is built once per shared DOEInfo and reused afterward.
                m_doeInfo.CreateDesign()
            End If

            Dim myCount As Integer
            Dim factorCount As Integer
            Dim startFact As FactorValuePair
            Dim endFact As FactorValuePair
            m_SamplesList = New List(Of Samples)

            runVals = New List(Of FactorValuePairList)
            myVals = New List(Of FactorValuePairList)


            Dim m As SampleMethod = SamplePolicy
            If IsNothing(m) Then m = ASModel.Model.Properties.SampleMethod

            ' Creates one empty varied-values list per design row, so myVals(i) can be filled by
            ' row index.
            While myVals.Count < m_doeInfo.NumRuns
                myVals.Add(New FactorValuePairList)
            End While

            If ConstFactorValuePairs Is Nothing Then ConstFactorValuePairs = New FactorValuePairList()

            ' Example: a row of (-1, 1) with factor A ranging 10..20 and B ranging 1..3 gives A =
            ' 10 and B = 3. m_Factors(factorCount) stays in range because the design was matched
            ' on m_Factors.Count.
            For myCount = 0 To m_doeInfo.NumRuns - 1
                For factorCount = 0 To m_doeInfo.NumFactors - 1
                    If m_doeInfo.m_Design(myCount, factorCount) = -1 Then
                        startFact = m_Factors(factorCount).StartFactor
                        myVals(myCount).AddFactorValuePair(startFact)
                    ElseIf m_doeInfo.m_Design(myCount, factorCount) = 1 Then
                        endFact = m_Factors(factorCount).EndFactor
                        myVals(myCount).AddFactorValuePair(endFact)
                    Else
                        ASConst.Messages.RaiseOnError("Bad Factor Value", ASConst.MsgType.eERROR)
                    End If
                Next factorCount
                ' This loop fills the whole list on the first row only, and each entry is a
                ' separate clone of the constant pairs.
                While runVals.Count < m_doeInfo.NumRuns
                    runVals.Add(ConstFactorValuePairs.Clone)
                End While
                runVals(myCount).AddFactorValuePairList(myVals(myCount))
                ' Appending in row order keeps m_SamplesList(i) aligned with runVals(i) and
                ' myVals(i).
                m_SamplesList.Add(SamplesManager.Instance.GetSamples(m, runVals(myCount)))
            Next myCount


            ' our caches are bad, reset it here
            If Not IsNothing(m_summaryStats) Then
                m_summaryStats.InitSamples(oldSamples)
            End If
            If Not IsNothing(m_RunsUsedOutput) Then
                DirectCast(m_RunsUsedOutput, SamplesRunsUsedOutput).SetSamples(m_SamplesList)
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Checks the constant pairs first, then each factor range; with no factors, only the constants
    ''' are checked.
    ''' </summary>
    Public Function UsesObject(ByVal obj As Object) As Boolean
        ' may need to expand to check all properties of Samples, SampleMethod, Run, Response,  and Model... for now, just Response, Model, and Factor
        If ConstFactorValuePairs.UsesObject(obj) Then Return True
        Dim Count As Integer
        If m_Factors Is Nothing Then Return False
        For Count = 0 To m_Factors.Count - 1
            If m_Factors(Count).UsesObject(obj) Then Return True
        Next Count
        Return False
    End Function


    Public Sub Valid()
        If Not IsReadyToRun() Then Return

        If Not m_Factors Is Nothing Then
            Dim Count As Integer = 0
            For Count = 0 To m_Factors.Count - 1
                ' spin thru each factor
                Dim curFactor As FactorValueRange = m_Factors(Count)
            Next Count
        End If
    End Sub


    Public Shared Function GetTypeName() As String
        Return "Factorial DOE"
    End Function
    Public Shared Function GetDescription() As String
        Return "This analysis performs a factorial DOE on the model."
    End Function
    ' use by the formulagrid to auto set the resolution
    Public Shared Function GetDOEInfo(ByVal numFactors As Integer, ByVal resolution As Integer) As DOEInfo
        ' Use some large number to signify full resolution, since that
        ' value is never given from the gui.
        If resolution = 0 Then
            resolution = GetDefaultResolution(numFactors)
        End If

        Dim i As Integer

        For i = 0 To m_DOEInfos.Count - 1
            If (m_DOEInfos(i).NumFactors = numFactors AndAlso m_DOEInfos(i).Resolution = resolution) Then
                Return m_DOEInfos(i)
            End If
        Next

        Return Nothing
    End Function

End Class
#End Region
