Imports System.Xml

' You need to be familiar with the "Template" method of OOP design in order to understand and
' modify this code (especially adding new Analysis types (i.e. subclasses of this abstract
' class)).  It allows the advantages of base and derived classes while forcing the subclasses
' to fill in certain functionality that only it knows.  In this case, it is the analyses'
' algorithm and information on samples, if any are required.

'''<summary>An analysis provides a method of analyzing values</summary>
Public MustInherit Class Analysis
    Implements IComparable

#Region "Constants"

    Protected m_OutputTypes As Integer = 0

    '<summary>The label used for each statistical type available from the
    '<see cref="SummaryStatsOutput">summary stat output</see></summary>
    Private ReadOnly StatLabels As String() = {"Average", "Std Dev", "Minimum", "Maximum", "Median", "# of Runs"}


#End Region

#Region "Constructors and Destructors"

    ''' <summary>
    ''' After this call, the factor data, used runs and outputs are Nothing, and members that
    ''' read them will throw.
    ''' </summary>
    Public Sub ClearAllBaseRefs()
        If Not IsNothing(m_ConstFactorValuePairs) Then
            m_ConstFactorValuePairs.ClearAllRefs()
            m_ConstFactorValuePairs = Nothing
        End If

        If Not IsNothing(m_SamplePolicy) Then
            m_SamplePolicy = Nothing
        End If

        If Not IsNothing(m_VaryFactorValueRangePairs) Then
            Dim fvr As FactorValueRange
            For Each fvr In m_VaryFactorValueRangePairs
                fvr.ClearAllRefs()
            Next

            m_VaryFactorValueRangePairs.Clear()
            m_VaryFactorValueRangePairs = Nothing
        End If

        If Not IsNothing(m_ConstFactorData) Then
            m_ConstFactorData.Clear()
            m_ConstFactorData = Nothing
        End If

        If Not IsNothing(m_VaryFactorData) Then
            m_VaryFactorData.Clear()
            m_VaryFactorData = Nothing
        End If

        If Not IsNothing(m_UsedRuns) Then
            m_UsedRuns.Clear()
            m_UsedRuns = Nothing
        End If

        If Not IsNothing(m_RunsUsedOutput) Then
            m_RunsUsedOutput.ClearAllRefs()
            m_RunsUsedOutput = Nothing
        End If

        If Not IsNothing(m_SummaryStatsOutput) Then
            m_SummaryStatsOutput.ClearAllRefs()
            m_SummaryStatsOutput = Nothing
        End If

        If Not IsNothing(_RunListOrder) Then
            _RunListOrder.Clear()
            _RunListOrder = Nothing
        End If

        ' _EmptyRunList is Shared, so clearing it affects every analysis that uses it.
        If _EmptyRunList.Count > 0 Then
            _EmptyRunList.Clear()
        End If
    End Sub

    Public Sub New()
    End Sub

    Public Sub New(ByVal theName As String, ByVal theReplications As Integer)
        m_Name = theName
        m_Replications = theReplications
    End Sub

    '<summary>Virtual deconstructor for this object</summary>
    Public MustOverride Sub ClearAllRefs()

    ' Analysis Management

    '<summary>Creates a shallow copy of the analysis</summary>
    Public Function ShallowCopy() As Analysis
        ' The copy shares the original's lists, dictionaries and SamplesMutex, so changes to
        ' used runs or factor data through either object are seen by both.
        Return Me.MemberwiseClone()
    End Function

    Public Function GenerateScenarioResultsDataTable() As DataTable
        If SamplesCount = 0 Then
            Return Nothing
        End If

        Dim retVal As Double

        SyncLock SamplesMutex
            Dim dt As New DataTable
            Dim max As Integer = 0
            For Each samp As Samples In SamplesList
                If samp.FitRuns.Count > max Then
                    max = samp.FitRuns.Count
                End If
            Next

            ' Returning from inside SyncLock still releases SamplesMutex.
            If max = 0 Then
                Return Nothing
            End If

            ' Column 0 holds labels and columns 1 to max hold one run each, so max runs need
            ' max+1 columns.
            For i As Integer = 0 To max
                dt.Columns.Add(ASEnvironment.GetColumnName(i), GetType(String))
            Next

            Dim rowItems(), rowItems2() As String
            Dim repCount, j As Integer

            For Each samp As Samples In SamplesList
                ReDim rowItems(max)
                ReDim rowItems2(max)
                repCount = 0
                ' Each sample adds a block of rows: one for its factor values, one for run
                ' names, one for random-number sets, one per response, and then a blank
                ' separator row.
                rowItems(0) = samp.FVals.ToString
                dt.Rows.Add(rowItems)
                ' The array is copied when the row is added, so it can be reused here.
                ' Clearing column 0 keeps the factor values on the first row only.
                rowItems(0) = String.Empty
                rowItems2(0) = String.Empty
                j = 0

                For Each theRun As Run In samp.FitRuns
                    If repCount = 0 Then
                        ' The sample count comes from the first run's run control and is used
                        ' for every run in the block. The cell shows the last sample, at index
                        ' repCount-1, and runs with fewer samples show empty.
                        repCount = GetRunsUsedOutput.SampleMethod.GetNumSamples(theRun.RunControl)
                    End If
                    j += 1
                    If j > max Then
                        Exit For
                    End If
                    rowItems(j) = theRun.ToString
                    rowItems2(j) = " RN Set " & theRun.RandomSeed.Seed.ToString
                Next

                dt.Rows.Add(rowItems)
                dt.Rows.Add(rowItems2)
                Dim x As Integer
                For Each theResponse As Response In ResponseContainer.AllResponses
                    rowItems(0) = theResponse.Name
                    j = 0

                    For Each theRun As Run In samp.FitRuns
                        j += 1
                        Dim dtvals() As Double = theResponse.GetAllSamples(theRun, GetRunsUsedOutput.SampleMethod)
                        If Not IsNothing(dtvals) AndAlso dtvals.Length >= repCount Then
                            retVal = dtvals(repCount - 1)
                            If Double.IsNaN(retVal) Then
                                rowItems(j) = String.Empty
                            Else
                                ' Values at or above Single.MaxValue are shown as "Infinite"
                                ' instead of as a number.
                                If retVal >= 3.4028234663852886E+38 Then
                                    rowItems(j) = "Infinite"
                                Else
                                    rowItems(j) = retVal.ToString
                                End If
                            End If
                        Else
                            rowItems(j) = String.Empty
                        End If
                    Next

                    ' rowItems is reused for every response row, so cells past the last run
                    ' are cleared to stop earlier values from appearing again.
                    For x = j + 1 To max
                        rowItems(x) = String.Empty
                    Next

                    dt.Rows.Add(rowItems)
                Next

                dt.Rows.Add()
            Next

            Return dt
        End SyncLock
    End Function

    Public Function GenerateSummaryStatisticsDataTable() As DataTable
        Dim dt As New DataTable()

        Dim sso As SummaryStatsOutput = GetSummaryStatsOutput
        If IsNothing(sso) Then
            Return dt
        End If

        ' Column 0 holds the response name, column 1 holds the statistic label, and there is
        ' one column per statistic after those.
        For i As Integer = 0 To sso.GetNumStats() + 1
            dt.Columns.Add(ASEnvironment.GetColumnName(i))
        Next

        Dim row(sso.GetNumStats() + 1) As String
        For i As Integer = 0 To sso.GetNumDescCols() - 1
            row(0) = sso.GetDescriptionHeader(0, i)
            row(1) = String.Empty
            For k As Integer = 0 To sso.GetNumStats() - 1
                row(k + 2) = sso.GetDescription(k, i)
            Next
            dt.Rows.Add(row)
        Next

        ' This blank row separates the description header rows from the statistics.
        For j As Integer = 0 To sso.GetNumStats() + 1
            row(j) = String.Empty
        Next

        dt.Rows.Add(row)

        ' There are six rows per response, in the same order as StatLabels. Row 5 holds the
        ' number of runs and is filled even when that number is zero.
        Dim tempRows As String()() = New String(5)() {}
        Dim z As Integer = 0
        Do While z <= 5
            Dim tmpRow As String() = New String(sso.GetNumStats() + 1) {}
            tempRows(z) = tmpRow
            z += 1
        Loop

        Dim idx, j1 As Integer
        For Each r As Response In ResponseContainer.AllResponses
            For i As Integer = 0 To sso.GetNumStats() - 1
                idx = i + 2
                ' Initialize all values to empty
                j1 = 0
                Do While j1 <= 5
                    tempRows(j1)(idx) = String.Empty
                    j1 += 1
                Loop
                Dim stats As SummaryStatistics = sso.GetStats(i, r)
                If Not IsNothing(stats) Then
                    tempRows(5)(idx) = stats.NumberOfSamples.ToString()
                    If stats.NumberOfSamples > 0 Then
                        If Not Double.IsNaN(stats.Average) Then
                            tempRows(0)(idx) = stats.Average.ToString()
                        End If
                        If Not Double.IsNaN(stats.StdDev) Then
                            tempRows(1)(idx) = stats.StdDev.ToString()
                        End If
                        If Not Double.IsNaN(stats.Minimum) Then
                            tempRows(2)(idx) = stats.Minimum.ToString()
                        End If
                        If Not Double.IsNaN(stats.Maximum) Then
                            tempRows(3)(idx) = stats.Maximum.ToString()
                        End If
                        If Not Double.IsNaN(stats.Median) Then
                            tempRows(4)(idx) = stats.Median.ToString()
                        End If
                    End If
                End If
            Next
            ' Only the first of the six rows gets the response name. Column 0 of the other
            ' rows is never assigned.
            tempRows(0)(0) = r.Name
            For j1 = 0 To 5
                tempRows(j1)(1) = StatLabels(j1)
                dt.Rows.Add(tempRows(j1))
            Next
        Next

        Return dt
    End Function

    Public Overridable Function UsesFactor(ByVal theFactor As Factor) As Boolean
        For Each fd As IFactorEditorData In m_ConstFactorData.Values
            If fd.HasFactor(theFactor) Then
                Return True
            End If
        Next

        For Each fvr As IFactorEditorData In m_VaryFactorData.Values
            If fvr.HasFactor(theFactor) Then
                Return True
            End If
        Next

        Return False
    End Function

    Protected m_CRN As Integer = 0

    '<summary>The use of common random numbers by this <see cref="Analysis">analysis</see>;
    'a value of 2 means common random numbers are used</summary>
    Public Property CRN() As Integer
        Get
            Return m_CRN
        End Get
        Set(ByVal Value As Integer)
            m_CRN = Value
        End Set
    End Property

    Protected m_IncludeInDoAll As Boolean = True
    '<summary>Indicates whether or not this analysis should be included in a DoAll
    'command</summary>
    Public Property IncludeInDoAll() As Boolean
        Get
            Return m_IncludeInDoAll
        End Get
        Set(ByVal include As Boolean)
            m_IncludeInDoAll = include
        End Set
    End Property

    ''' <summary>
    ''' This lock guards enumeration of SamplesList while the scenario table is built.
    ''' </summary>
    Protected SamplesMutex As New Object
    Public MustOverride ReadOnly Property SamplesList() As IList(Of Samples)
    Public MustOverride ReadOnly Property SamplesCount() As Integer
    Public MustOverride Property NumberOfSamples() As Integer
    Protected Shared EmptySamplesList As New List(Of Samples)

#End Region

#Region "Used Run Methods"

    Protected m_UsedRuns As New List(Of Run)

    Public ReadOnly Property UsedRuns() As IList(Of Run)
        Get
            ' The copy is taken under the lock, so callers can enumerate it while other
            ' threads add or remove used runs.
            SyncLock m_UsedRuns
                Dim theRuns As New List(Of Run)(m_UsedRuns)
                Return theRuns.AsReadOnly()
            End SyncLock
        End Get
    End Property

    '<summary>Determines if the specified <see cref="Run">run</see> is a used
    '<see cref="Run">run</see> for this <see cref="Analysis">analysis</see></summary>
    '<param name="theRun">the run to examine</param>
    '<returns><c>True</c> if the <see cref="Run">run</see> is used,
    '<c>False</c> otherwise</returns>
    Default Public ReadOnly Property IsUsedRun(ByVal theRun As Run) As Boolean
        Get
            SyncLock m_UsedRuns
                Return m_UsedRuns.Contains(theRun)
            End SyncLock
        End Get
    End Property

    '<summary>Adds the specified <see cref="Run">run</see> to the list of used
    '<see cref="Run">runs</see></summary>
    '<param name="theRun">the run to add</param>
    Public Sub AddUsedRun(ByVal theRun As Run, Optional ByVal SkipEvent As Boolean = False)
        SyncLock m_UsedRuns
            If Not m_UsedRuns.Contains(theRun) Then
                m_UsedRuns.Add(theRun)

                ' Handlers for this event run while the lock on m_UsedRuns is still held.
                If Not SkipEvent Then
                    RunContainer.RaiseUsedRunAddedEvent(theRun, Me)
                End If
            End If
        End SyncLock
    End Sub

    Public Sub RemoveUsedRun(ByVal theRun As Run)
        Dim fireEvent As Boolean = False

        SyncLock m_UsedRuns
            If m_UsedRuns.Contains(theRun) Then
                m_UsedRuns.Remove(theRun)
                fireEvent = True
            End If
        End SyncLock

        ' Unlike the add event, this event is raised after the lock has been released.
        If fireEvent Then
            RunContainer.RaiseUsedRunRemovedEvent(theRun, Me)
        End If
    End Sub

    Public MustOverride Sub SynchronizeUsedRunsWithDoneRuns()
#End Region

#Region "Output Helper Methods"

    Protected m_RunsUsedOutput As RunsUsedOutput = Nothing
    Protected m_SummaryStatsOutput As SummaryStatsOutput = Nothing

    '<summary>Retrieves the <see cref="RunsUsedOutput">runs used output</see></summary>
    Public ReadOnly Property GetRunsUsedOutput() As RunsUsedOutput
        Get
            Return TryCast(Me.GetOutput(GetType(RunsUsedOutput)), RunsUsedOutput)
        End Get
    End Property

    Public ReadOnly Property GetSummaryStatsOutput() As SummaryStatsOutput
        Get
            Return TryCast(Me.GetOutput(GetType(SummaryStatsOutput)), SummaryStatsOutput)
        End Get
    End Property

#End Region

#Region "Properties"
    '<summary>Returns the number of outputs this <see cref="Analysis">analysis</see>
    'can display</summary>
    '<returns>number of outputs that can be displayed</returns>
    Public ReadOnly Property OutputTypes() As Integer
        Get
            Return m_OutputTypes
        End Get
    End Property

    '<summary>This <see cref="Analysis">analysis</see>' name</summary>
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            Dim oldName As String = m_Name
            m_Name = Value

            ' No event is raised when the first name is assigned over an empty one, or when
            ' the name does not change.
            If Not oldName = String.Empty AndAlso Not oldName = m_Name Then
                AnalysisContainer.RaiseAnalysisNameChangedEvent(Me, oldName)
            End If
        End Set
    End Property
    Private m_Name As String = String.Empty

    <Serialization.SkipXMLReadWrite()> _
    Public Property Replications() As Integer
        Get
            ' A model that is not random always reports one replication, and the setter
            ' ignores values while the model is not random. Values of zero or less are also
            ' ignored.
            If Not ASModel.Model.Properties.Random Then
                Return 1
            End If
            Return m_Replications
        End Get
        Set(ByVal Value As Integer)
            If ASModel.Model.Properties.Random Then
                If Value > 0 Then
                    m_Replications = Value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Serialisation reads and writes the stored count directly, so a saved count survives
    ''' loading into a model that is not random. Values of zero or less are stored as 1.
    ''' </summary>
    Public Property XMLSerialize_Replications() As Integer
        Get
            Return m_Replications
        End Get
        Set(ByVal Value As Integer)
            If Value > 0 Then
                m_Replications = Value
            Else
                m_Replications = 1
            End If
        End Set
    End Property

    Private m_Replications As Integer = 1

    '<summary>Values assigned to <see cref="Factor">factors</see> which do not vary</summary>
    <Serialization.SkipXMLReadWrite()> _
    Public Property ConstFactorValuePairs() As FactorValuePairList
        Get
            Return m_ConstFactorValuePairs
        End Get
        Set(ByVal Value As FactorValuePairList)
            ' The notification runs before the new list is stored, so overrides still see the
            ' old value.
            FactorValuesChanged()
            m_ConstFactorValuePairs = Value
        End Set
    End Property
    Private m_ConstFactorValuePairs As New FactorValuePairList

    '<summary>Range of <see cref="Factor">factor</see> values for varying
    'factors</summary>
    <Serialization.SkipXMLReadWrite()> _
    Public Property VaryFactorValueRangePairs() As List(Of FactorValueRange)
        Get
            Return m_VaryFactorValueRangePairs
        End Get
        Set(ByVal Value As List(Of FactorValueRange))
            FactorValuesChanged()
            m_VaryFactorValueRangePairs = Value
        End Set
    End Property
    Private m_VaryFactorValueRangePairs As New List(Of FactorValueRange)

    Public ReadOnly Property ConstFactorData() As Dictionary(Of String, IFactorEditorData)
        Get
            Return m_ConstFactorData
        End Get
    End Property
    Protected m_ConstFactorData As New Dictionary(Of String, IFactorEditorData)

    Public Sub ClearConstFactorData()
        m_ConstFactorData.Clear()
    End Sub

    Public Sub AddConstFactorData(ByVal theData As IFactorEditorData)
        ' Entries are keyed by factor name, so adding data for a factor that already has an
        ' entry replaces the earlier data.
        If m_ConstFactorData.ContainsKey(theData.Factor.Name) Then
            m_ConstFactorData(theData.Factor.Name) = theData
        Else
            m_ConstFactorData.Add(theData.Factor.Name, theData)
        End If
    End Sub

    Public ReadOnly Property VaryFactorData() As Dictionary(Of String, IFactorEditorData)
        Get
            Return m_VaryFactorData
        End Get
    End Property
    Protected m_VaryFactorData As New Dictionary(Of String, IFactorEditorData)

    Public Sub ClearVaryFactorData()
        m_VaryFactorData.Clear()
    End Sub

    Public Sub AddVaryFactorData(ByVal theData As IFactorEditorData)
        If m_VaryFactorData.ContainsKey(theData.Factor.Name) Then
            m_VaryFactorData(theData.Factor.Name) = theData
        Else
            m_VaryFactorData.Add(theData.Factor.Name, theData)
        End If
    End Sub

    'Property used to determine if we have custom run control - if not, we need a default one.
    Public Property HasCustomRunControl() As Boolean
        Get
            Return m_HasCustomRunControl
        End Get
        Set(ByVal Value As Boolean)
            If m_HasCustomRunControl <> Value Then
                m_HasCustomRunControl = Value
                ' Any change to run-control settings discards the cached sample policy so that
                ' it no longer reflects the old setting.
                m_SamplePolicy = Nothing
            End If
        End Set
    End Property
    Private m_HasCustomRunControl As Boolean = False

    Public Property WarmupTime() As Double
        Get
            Return m_WarmupTime
        End Get
        Set(ByVal Value As Double)
            m_WarmupTime = Value
            m_SamplePolicy = Nothing
        End Set
    End Property
    ''' <summary>
    ''' The defaults are read from the model properties when the analysis is constructed. Later
    ''' changes to the model defaults do not reach an existing analysis.
    ''' </summary>
    Protected m_WarmupTime As Double = ASModel.Model.Properties.WarmupTime

    Public Property WarmupUnits() As String
        Get
            Return m_WarmupUnits
        End Get
        Set(ByVal Value As String)
            m_WarmupUnits = Value
            m_SamplePolicy = Nothing
        End Set
    End Property
    Protected m_WarmupUnits As String = ASModel.Model.Properties.WarmupTimeUnits

    Public Property SnapLength() As Double
        Get
            Return m_SnapLength
        End Get
        Set(ByVal Value As Double)
            m_SnapLength = Value
            m_SamplePolicy = Nothing
        End Set
    End Property
    Protected m_SnapLength As Double = ASModel.Model.Properties.SampleTime

    Public Property SnapUnits() As String
        Get
            Return m_SnapUnits
        End Get
        Set(ByVal Value As String)
            m_SnapUnits = Value
            m_SamplePolicy = Nothing
        End Set
    End Property
    Protected m_SnapUnits As String = ASModel.Model.Properties.SampleTimeUnits

    <Serialization.SkipXMLReadWrite()> _
    Public MustOverride Property SamplePolicy() As SampleMethod
    Protected m_SamplePolicy As SampleMethod = Nothing

    '<summary>Returns the boolean value whether or not this <see cref="Analysis">analysis</see>
    'has been initialized properly</summary>
    <Serialization.SkipXMLReadWrite()> _
    Public Property CoreInitialized() As Boolean
        Get
            Return m_CoreInitialized
        End Get
        Set(ByVal Value As Boolean)
            m_CoreInitialized = Value
        End Set
    End Property
    Protected m_CoreInitialized As Boolean = False

    Public Overridable Sub InitializeLegacyCoreObjects()
        CoreInitialized = True
    End Sub

    Public Overridable Sub UpdateLegacyCoreObjectsBeforeConvert()
    End Sub

    Public Overridable Sub UpdateLegacyCoreObjectsAfterConvert()
    End Sub

#End Region

#Region "Base Analysis Methods"

    '<summary>Overrides object.ToString method and returns the name of the 
    ' analysis</summary>
    Public Overloads Overrides Function ToString() As String
        Return Name
    End Function

    '<summary>Returns a negative number, zero, or a positive number if obj is greater than, equal to, or less than this instance, respectively.</summary>
    Public Overloads Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' Analyses sort by name, ignoring case.
        Return String.Compare(Me.ToString, obj.ToString, True)
    End Function

    Public Function GetNeededRunsInfo() As Object()
        Return Nothing
    End Function

    '<summary>Gets Runs Needed, if any, for this <see cref="Analysis">analysis</see>
    ' based on what is needed given the doneruns, and what is already in setup.</summary>

    '<returns>Number of Runs Needed to complete Analysis or -1 if the number can't be determined at this time.</returns>
    Public Overloads Function NumberOfRunsNeeded(ByVal doneruns As RunList) As Integer
        Return Me.NumberOfRunsNeeded(doneruns, _EmptyRunList)
    End Function

    '<summary>Gets Runs Needed, if any, for this <see cref="Analysis">analysis</see>
    ' based on what is needed given the doneruns, and what is already in setup.</summary>

    '<returns>Number of Runs Needed to complete Analysis or -1 if the number can't 
    'be determined at this time.</returns>
    Public Overloads Function NumberOfRunsNeeded() As Integer
        Return NumberOfRunsNeeded(RunContainer.DoneRuns, _EmptyRunList)
    End Function

    Public MustOverride Overloads Function NumberOfRunsNeeded(ByVal doneruns As RunList, ByVal setup_runs As RunList) As Integer
    Public MustOverride Overloads Function GetNeededRuns(ByRef neededRuns As RunList, ByVal doneruns As RunList, ByVal setupruns As RunList) As Integer

    '<summary>Sets the list to contain the total RunList of needed <see cref="Run">runs</see>.</summary>
    '<param name="needed">RunList of all needed runs</param>
    '<returns>number of runs that are needed</returns>
    Public Overloads Function GetNeededRuns(ByVal needed As RunList, ByVal doneruns As RunList) As Integer
        Return Me.GetNeededRuns(needed, doneruns, New RunList)
    End Function

    '<summary>Sets the list to contain the total RunList of needed <see cref="Run">runs</see>.</summary>
    '<param name="needed">RunList of all needed runs</param>
    '<returns>number of runs that are needed</returns>
    Public Overloads Function GetNeededRuns(ByVal needed As RunList) As Integer
        Return Me.GetNeededRuns(needed, New RunList(), New RunList())
    End Function

    '<summary>Sets the list to contain the total RunList of needed <see cref="Run">runs</see>.</summary>
    '<param name="neededRuns">RunList of all needed runs</param>
    '<returns>number of runs that are needed</returns>
    Public MustOverride Function GetExtraRuns(ByRef neededRuns As RunList) As Integer

    '<summary>Determines whether or not the <see cref="Analysis">analysis</see> needs to run
    'a fixed number of runs</summary>
    '<returns><c>True</c> if the analysis requires a fixed number of runs,
    '<c>False</c> otherwise</returns>
    Public MustOverride Function HasFixedRequiredRuns() As Boolean

    Public MustOverride Function IsReadyToRun() As Boolean

    '<summary>Returns the time in seconds that would be required to run this analysis</summary>
    Public MustOverride Overloads Function GetTimeRequired() As Double

    '<summary>Returns the time in seconds that would be required to run efficently for 
    'this number of of replications.</summary>
    Protected Overloads Shared Function GetTimeRequired(ByVal sm As SampleMethod, ByVal numRep As Integer) As Double

        If sm Is Nothing Then
            sm = ASModel.Model.Properties.SampleMethod
        End If

        Dim numRuns As Integer = 0
        Dim rc As RunControl = Nothing

        ' For example, numRep = 5 is estimated as one run with a run control for 5 samples, or
        ' as 5 runs with the default run control.
        If sm.CanDoManySamples Then
            numRuns = 1
            rc = sm.GetRunControl(numRep)
        Else
            numRuns = numRep
            rc = sm.GetRunControl()
        End If

        Return GetTimeRequired(rc, numRuns)
    End Function

    '<summary>Returns the time in seconds that would be required to run efficiently for 
    'this number of of replications.</summary>
    Protected Overloads Shared Function GetTimeRequired(ByVal rc As RunControl, ByVal numRuns As Integer) As Double
        Return ASModel.Model.RunTimeEstimator.GetEstimate(numRuns, rc, ServerContainer.LegacyMachineList)
    End Function

    ''' <summary>
    ''' This overload passes Nothing for the factor values and an empty setup list. Because of
    ''' that, error runs and setup runs never match.
    ''' </summary>
    Public Function QualifySamples(ByVal i As Integer, ByVal thisSamples As List(Of Samples)) As RunList
        Return QualifySamples(i, thisSamples, Nothing, New RunList())
    End Function
    '<summary>This method attempts to take a sample from a Runlist, and build 
    '<b>thisSamples.FitRuns[i] specific runlist</b>.  This algorithm is relatively simple, using
    ' the <see cref="SamplePolicy">samplepolicy</see> object.</summary>
    Public Function QualifySamples(ByVal idx As Integer, _
                                   ByVal thisSamples As List(Of Samples), _
                                   ByVal factVals As FactorValuePairList, _
                                   ByVal setup_runs As RunList) As RunList

        Dim doneruns As New RunList()

        Dim d As RunList = thisSamples(idx).FitRuns
        Dim d2 As RunList = Nothing
        Dim base_factVals As FactorValuePairList = Nothing

        ' Get the Range of Base Samples
        Dim r() As Integer = Me.GetBaseRange(idx, thisSamples.Count)
        Dim i As Integer = 0

        Dim sm As SampleMethod = SamplePolicy
        If IsNothing(sm) Then
            sm = ASModel.Model.Properties.SampleMethod
        End If

        ' When error runs are not to be repeated, error runs whose factor values equal
        ' factVals are returned together with the usable runs.
        If Not ASModel.Model.Properties.RepeatErrorRuns Then
            Dim errorRuns As RunList = RunContainer.ErrorRuns
            For i = 0 To errorRuns.Count - 1
                Dim err_vals As FactorValuePairList = errorRuns(i).FVals
                If Not factVals Is Nothing AndAlso err_vals.Equals(factVals) Then
                    doneruns.Add(errorRuns(i))
                End If
            Next
        End If

        ' Tag ErrorRuns

        i = 0
        ' Without CRN, a fit run is dropped if its RngId also appears in any sample in the
        ' base range, so the rows compared do not share streams. For idx = 0, the range is 0
        ' to -1, so every run is kept. With CRN = 2, all runs up to NumVals are kept.
        Do While i < thisSamples(idx).NumVals AndAlso i < d.Count
            Dim use As Boolean = True
            If Not CRN = 2 Then
                For j As Integer = r(0) To r(1)
                    d2 = thisSamples(j).FitRuns
                    For k As Integer = 0 To d2.Count - 1
                        If d(i).RngId = d2(k).RngId Then
                            use = False
                            Exit For
                        End If
                    Next
                Next
            End If

            If use Then
                doneruns.Add(d(i))
            End If
            i += 1
        Loop

        ' The clone without default values lets a setup run match when it was stored without
        ' the factor defaults. The clone is made so that factVals itself is not changed.
        If Not factVals Is Nothing Then
            base_factVals = factVals.Clone
            base_factVals.RemoveDefaultValues()
        End If

        'Look for needed runs here....
        i = 0
        ' With CRN, only the base row (idx 0) collects setup runs. Frontier rows rely on the
        ' streams chosen for the base row. A setup run must have the same run control as the
        ' default one from the sample method. factVals may be Nothing only when setup_runs is
        ' empty, because it is compared here without a check.
        Do While (idx <= 0 OrElse Not CRN = 2) AndAlso i < setup_runs.Count
            Dim theRun As Run = setup_runs(i)

            If sm.GetRunControl().Equals(theRun.RunControl) Then
                If (factVals.Equals(theRun.FVals) OrElse _
                   (Not base_factVals Is Nothing AndAlso base_factVals.Equals(theRun.FVals))) Then
                    doneruns.Add(theRun)
                End If
            End If

            i += 1
        Loop

        ' If the base row found nothing while CRN is on, it falls back to its first
        ' NumberOfSamples fit runs, so the later rows have streams to share.
        If idx = 0 AndAlso CRN = 2 AndAlso doneruns.Count() <= 0 Then
            i = 0
            Do While i < d.Count AndAlso i < NumberOfSamples
                doneruns.Add(d(i))
                i += 1
            Loop

            For i = 0 To setup_runs.Count - 1
                If factVals.Equals(setup_runs(i).FVals) Then
                    If sm.GetRunControl.Equals(setup_runs(i).RunControl) Then
                        doneruns.Add(setup_runs(i))
                    End If
                End If
            Next
        End If

        Return doneruns
    End Function

#End Region

#Region "Sort Run List"

    Public Sub SortRunList(ByVal runLists As List(Of RunList))
        ' The order is built once and cached; later calls reuse it until ClearRunListOrder
        ' sets it back to Nothing. It is only built when CRN = 2 and at least one list is
        ' given.
        If _RunListOrder Is Nothing Then
            If Me.CRN = 2 AndAlso runLists.Count > 0 Then
                _RunListOrder = New List(Of Integer)

                ' Create the First Master List
                ' Done by Creating a list the size of the largest RNG_ID in the 
                ' system. The Index is the RNG ID, and the Count is how many times
                ' that RunSeed has been used.

                Dim maxRNG_ID As Integer = 0
                Dim i, j, k, q As Integer

                For k = 0 To runLists.Count - 1
                    For l As Integer = 0 To runLists(k).Count - 1
                        If runLists(k).Item(l).RngId > maxRNG_ID Then
                            maxRNG_ID = runLists(k).Item(l).RngId
                        End If
                    Next
                Next

                ' RngIds are used directly as array indexes, so this sizing assumes they are
                ' non-negative and no larger than the maximum found above.
                Dim runUsedArray(maxRNG_ID) As Integer

                For i = 0 To runLists.Count - 1
                    For z As Integer = 0 To runLists(i).Count - 1
                        For y As Integer = 0 To runLists.Count - 1

                            If y <> i Then
                                ' This Code Could be used to remove duplicates.
                            End If
                        Next

                        If (runLists(i).Item(z).RngId <= maxRNG_ID) Then
                            runUsedArray(runLists(i).Item(z).RngId) += 1
                        End If
                    Next
                Next

                For q = 0 To runUsedArray.Count - 1
                    If runUsedArray(q) <> 0 Then
                        Dim added As Boolean = Nothing

                        If _RunListOrder.Count > 0 Then
                            For r As Integer = 0 To _RunListOrder.Count - 1

                                If runUsedArray(q) > runUsedArray(_RunListOrder.ElementAt(r)) Then
                                    _RunListOrder.Insert(r, q)
                                    added = True
                                    Exit For
                                End If
                            Next
                        End If

                        If added Then
                        Else
                            _RunListOrder.Add(q)
                        End If
                    End If
                Next

                ' At this point each entry of runUsedArray counts the lists that use that
                ' RngId. _RunListOrder is sorted by that count, most shared first, with ties
                ' in ascending RngId order, and this loop keeps the first NumberOfSamples
                ' IDs. For example, lists with RngIds {3,5,7} and {5,9} and
                ' NumberOfSamples = 2 give the order [5,3].
                While _RunListOrder.Count > Me.NumberOfSamples
                    _RunListOrder.Remove(_RunListOrder.Last)
                End While
            End If
        End If

        ' The lists are trimmed in place. Using the {3,5,7} and {5,9} example with order
        ' [5,3], the first list keeps 3 and 5 and the second keeps 5.
        If Me.CRN = 2 AndAlso runLists.Count > 0 Then
            For j As Integer = 0 To runLists.Count - 1

                ' This works because it is a list, which can only have one item with the number.
                ' find the first runLists(0).Item(?).getRNGID that does not exist in this List, and place there.
                Dim y As Integer = 0

                ' y carries over into the next loop. Together the two loops remove every run
                ' whose RngId is not in _RunListOrder, whatever the list length.
                While runLists(j).Count > Me.NumberOfSamples AndAlso y < runLists(j).Count
                    If _RunListOrder.Contains(runLists(j).Item(y).RngId) Then
                        y += 1
                    Else
                        runLists(j).RemoveAt(y)
                    End If
                End While

                While y < runLists(j).Count
                    If _RunListOrder.Contains(runLists(j).Item(y).RngId) Then
                        y += 1
                    Else
                        runLists(j).RemoveAt(y)
                    End If
                End While
            Next
        End If
    End Sub

#End Region

#Region "Helper functions that should be used internally or by derived classes"

    '<summary>Adds runs from runList to ret that can supply a given number of results
    'for a given set of parameter values.</summary>
    Protected Function AGetRuns(ByVal vals As FactorValuePairList, ByVal valiter As Integer, _
                               ByVal sm As SampleMethod, ByVal rnList As RunList, ByRef ret As RunList) As Integer
        Dim count As Integer = 0
        If rnList Is Nothing Then
            Return 0
        End If

        Dim i, n As Integer
        Dim theRun As Run
        For i = 0 To rnList.Count - 1
            theRun = rnList.Item(i)
            ' The return value is a number of samples, not runs. A run counts only if its run
            ' control yields at least one sample and its factor values match, ignoring
            ' defaults.
            n = sm.GetNumSamples(theRun.RunControl)
            If n > 0 AndAlso theRun.FVals.EqualsIgnoreDefault(vals) Then
                ' With CRN, only base-row runs (valiter <= 0) qualify, so frontier rows always
                ' count zero samples from existing runs. ret is appended to, not cleared.
                If CRN < 2 OrElse valiter <= 0 Then
                    count = count + n
                    ret.Add(theRun)
                End If
            End If
        Next
        Return count
    End Function

    '<summary>Gets the total number of results this method has for the parameterization from
    'runs that can be qualified from doneruns and setup_runs.</summary>
    Protected Function ANumSamplesHave(ByVal vals As FactorValuePairList, ByVal valiter As Integer, _
    ByVal sm As SampleMethod, ByVal doneruns As RunList) As Integer
        Dim quals As New RunList()
        Dim count As Integer
        If doneruns Is Nothing Then
            Return 0
        End If
        AGetRuns(vals, valiter, sm, doneruns, quals)
        count = 0
        For i As Integer = 0 To quals.Count - 1
            count = count + sm.GetNumSamples(quals.Item(i).RunControl)
        Next
        Return count
    End Function

    ''' <summary>
    ''' This returns the inclusive range of sample rows that row1 is compared against. Without
    ''' CRN, it is every earlier row; for example, row1 = 3 gives {0,2}. With CRN, row 0 is
    ''' compared against row 1 when there are at least two rows, and every other row is compared
    ''' against row 0.
    ''' </summary>
    Public Function GetBaseRange(ByVal row1 As Integer, ByVal row2 As Integer) As Integer()
        Dim range() As Integer = {0, 0}

        If CRN = 2 Then
            If row1 = 0 AndAlso row2 > 1 Then
                range(0) = 1
                range(1) = 1
            Else
                range(0) = 0
                range(1) = 0
            End If
        Else
            range(0) = 0
            range(1) = row1 - 1
        End If

        Return range
    End Function

    '<summary>Gets the total number of runs needed for a given number of 
    ' samples</summary>
    '<param name="need">total number of samples needed from this parameterization</param>
    '<param name="vals">parameterization</param>
    '<param name="valiter">Variable Iteration id where 0=base, >0 frontier</param>
    '<param name="sm">sample policy</param>
    '<param name="doneruns">runs which can be used to get samples</param>
    '<param name="setupruns">runs that have already been setup</param>
    '<returns>number of needed runs</returns>
    Protected Function ANumRunsNeeded(ByVal need As Integer, ByVal vals As FactorValuePairList, _
                                     ByVal valiter As Integer, ByVal sm As SampleMethod, ByVal doneruns As RunList, ByVal setupruns As RunList) As Integer
        If Not doneruns Is Nothing AndAlso doneruns.Equals(setupruns) Then setupruns = Nothing

        ' don't want to double count them
        ' Setup runs are not counted here: the callers qualify them with QualifySamples and
        ' take them off themselves.
        Dim haveq As Integer = ANumSamplesHave(vals, valiter, sm, doneruns)
        ' For example, need = 10 with 4 samples already available gives 6 runs, or 1 run when
        ' the method can do many samples in one run.
        If haveq >= need Then
            Return 0
        End If
        If sm.CanDoManySamples() Then
            Return 1
        End If
        Return need - haveq
    End Function

    Protected Function AGetNeededRuns(ByVal need As Integer, ByVal vals As FactorValuePairList, _
                                      ByVal valiter As Integer, ByVal sm As SampleMethod, ByVal needed As RunList) As Integer
        Return Me.AGetNeededRuns(need, vals, valiter, sm, needed, New List(Of Integer), New List(Of Integer))
    End Function

    Protected Function AGetNeededRuns(ByVal need As Integer, ByVal vals As FactorValuePairList, _
                                      ByVal valiter As Integer, ByVal sm As SampleMethod, ByVal needed As RunList, ByVal list1 As List(Of Integer), ByVal list2 As List(Of Integer)) As Integer
        Dim count As Integer = 0

        If need = 0 Then
            Return 0
        End If

        ' need is a sample count here, not a run count. For example, need = 10 gives one run
        ' whose run control covers 10 samples when the method can do many samples, and
        ' otherwise gives 10 runs.
        If sm.CanDoManySamples() Then
            ' If we can do many samples, then only need one run where the number of warmup and
            ' sample times are increased.
            Dim theRun As Run = ASModel.Model.CreateRun(vals, sm.GetRunControl(need), Run.IDManager.NextRngID())
            needed.Add(theRun)
            count = count + 1
        Else
            Dim i As Integer = 0

            ' Need to either iterate on frontier by factor value range
            Dim ListIterator As Integer = 0
            Dim ListId As Integer = 0
            Dim IsListEmpty As Boolean = True

            ' This is decided once, before the loop. Even though the first generated ID is
            ' added to list1, later iterations of the same call keep generating new IDs rather
            ' than reading back from the pool. In CRN mode, list1 and list2 must not be
            ' Nothing.
            If Not list1 Is Nothing AndAlso list1.Count <= 0 Then
                IsListEmpty = True
            Else
                IsListEmpty = False
            End If

            For i = 0 To need - 1
                Dim rng_id As Integer = 0

                ' Get RNG ID
                If CRN = 2 Then
                    If IsListEmpty Then
                        rng_id = _FirstRun + ListId
                        ListId += 1

                        list1.Add(rng_id)
                    Else

                        Dim bIsUnique As Boolean = False

                        ' ListIterator advances past every pool entry taken, so one call never
                        ' hands out the same pool entry twice. For example, with a pool of
                        ' [100,101,102], list2 = [101] and need = 2, the IDs are 100 and 102.
                        For j As Integer = ListIterator To list1.Count - 1
                            bIsUnique = True

                            For k As Integer = 0 To list2.Count - 1
                                If list1.ElementAt(j) = list2.ElementAt(k) Then
                                    bIsUnique = False
                                    Exit For
                                End If
                            Next

                            If bIsUnique Then
                                rng_id = list1.ElementAt(j)
                                ListIterator = j + 1
                                Exit For
                            End If
                        Next

                        If Not bIsUnique Then
                            rng_id = _FirstRun + ListId
                            ListId += 1
                            Do While list1.Contains(rng_id) OrElse list2.Contains(rng_id)
                                rng_id = _FirstRun + ListId
                                ListId += 1
                            Loop

                            list1.Add(rng_id)
                            ListIterator = list1.Count
                        End If
                    End If
                Else

                    rng_id = Run.IDManager.NextRngID()
                End If

                Dim theRun As Run = ASModel.Model.CreateRun(vals, sm.GetRunControl(), rng_id)
                ' Runs share streams across scenarios only when they are added with USE_CRN.
                ' Without CRN, each run gets a fresh ID from the ID manager.
                If CRN = 2 Then
                    needed.Add(theRun, CrnType.USE_CRN)
                Else
                    needed.Add(theRun)
                End If
                count = count + 1
            Next
        End If

        Return count
    End Function
#End Region

#Region "sort runlist fields"

    Public Property FirstRun() As Integer
        Get
            Return _FirstRun
        End Get
        Set(ByVal value As Integer)
            _FirstRun = value
        End Set
    End Property
    ''' <summary>
    ''' This defaults to -1. The IDs generated for common random numbers start from this value.
    ''' </summary>
    Private _FirstRun As Integer = -1
    Public ReadOnly Property RunListOrder() As List(Of Integer)
        Get
            Return _RunListOrder
        End Get
    End Property
    Protected _RunListOrder As List(Of Integer) = Nothing

    Public Sub ClearRunListOrder()
        _RunListOrder = Nothing
    End Sub

#End Region

    ' Used to convert from GUI Data Types to current AutoStat Data Types and Methods.
    ' Only used during initial loading of data.
    Public Overridable Function ConvertGUIDataToLegacyDataTypes() As Boolean
        ' Convert Const Factor Data to Const Factor Values.
        If Not Me.CoreInitialized Then
            ' An override of InitializeLegacyCoreObjects has to set CoreInitialized, as the
            ' base version does. Otherwise this step runs again on every conversion.
            Me.InitializeLegacyCoreObjects()
        End If

        Me.UpdateLegacyCoreObjectsBeforeConvert()

        Me.m_ConstFactorValuePairs.List.Clear()

        Dim fdata As IFactorEditorData

        ' Because FactorEditorData is stored as a dictionary, in a random order, 
        ' to make it deterministic, we will
        ' create a list of factor names, and sort them before we go through them
        ' when converting.  This will guarantee that we always fill the non-combo 
        ' factor values first.  This is important for standard dependent factors
        ' that depend on non-combo factors. Iterate list at end to produce simple
        ' FactorValuePair.

        Dim compFactorNames As New List(Of String)

        For Each s As String In Me.m_ConstFactorData.Keys
            compFactorNames.Add(s)
        Next
        compFactorNames.Sort()

        For Each sname As String In compFactorNames

            fdata = Me.m_ConstFactorData(sname)

            If TypeOf fdata Is ComboFactorEditorData Then
                Dim cfed As ComboFactorEditorData = CType(fdata, ComboFactorEditorData)
                Dim cftemp As CombinationFactor = CType(cfed.Factor, CombinationFactor)
                Dim avTemp As New List(Of ASValue)

                For Each tempF As Factor In cftemp.Factors
                    For Each ed As EditorData In cfed.GetEditorDataList(tempF)
                        Dim av As ASValue = tempF.DataType.EditorDataToASValue(ed, tempF)
                        If Not IsNothing(av) Then
                            avTemp.Add(av)
                        Else
                            ASConst.Messages.RaiseOnError("Unable to Create an ASValue for Type: " & cfed.Factor.DataType.ToString, ASConst.MsgType.eERROR)
                        End If
                    Next
                Next

                If Not IsNothing(avTemp) Then
                    Dim compValue As New CompositeValue(cftemp.DataType, avTemp)
                    Me.m_ConstFactorValuePairs.AddFactorValuePair(New FactorValuePair(cftemp, compValue))
                End If
            Else
                Dim fed As FactorEditorData = CType(fdata, FactorEditorData)

                Dim theValue As ASValue = fed.Factor.DataType.EditorDataToASValue(fed.GetEditorData(fed.Factor), fed.Factor)
                If Not IsNothing(theValue) Then
                    Me.m_ConstFactorValuePairs.AddFactorValuePair(New FactorValuePair(fed.Factor, theValue))
                Else
                    ASConst.Messages.RaiseOnError("Unable to Create an ASValue for Type: " & fed.Factor.DataType.ToString, ASConst.MsgType.eERROR)
                End If
            End If
        Next
        ' Convert VAry Factor Data to VaryFactorValueRanges
        Me.m_VaryFactorValueRangePairs.Clear()

        compFactorNames.Clear()

        For Each s As String In Me.m_VaryFactorData.Keys
            compFactorNames.Add(s)
        Next
        compFactorNames.Sort()

        For Each sname As String In compFactorNames

            fdata = Me.m_VaryFactorData(sname)

            If TypeOf fdata Is ComboFactorEditorData Then
                Dim cfed As ComboFactorEditorData = CType(fdata, ComboFactorEditorData)
                Dim cftemp As CombinationFactor = CType(cfed.Factor, CombinationFactor)

                Dim startAvTemp As New List(Of ASValue)
                Dim stopAvTemp As New List(Of ASValue)
                Dim stepAvTemp As New List(Of ASValue)
                Dim multiAvTemp As New List(Of ASValue)
                Dim fvr As FactorValueRange = Nothing

                For Each tempF As Factor In cftemp.Factors
                    Dim avTemp As New List(Of ASValue)
                    For Each ed As EditorData In cfed.GetEditorDataList(tempF)
                        Dim av As ASValue = tempF.DataType.EditorDataToASValue(ed, tempF)
                        If Not IsNothing(av) Then
                            avTemp.Add(av)
                        Else
                            ASConst.Messages.RaiseOnError("Unable to Create an ASValue for Type: " & cfed.Factor.DataType.ToString, ASConst.MsgType.eERROR)
                        End If
                    Next

                    ' These branches index avTemp directly, so a member must have produced at
                    ' least this many values. If a value failed to convert, the positions
                    ' shift.
                    If cfed.GetEditorType(tempF) = FactorEditorData.EditorType.BeginEndIncrement Then
                        '3 values begin end increment
                        startAvTemp.Add(avTemp(0))
                        stopAvTemp.Add(avTemp(1))
                        stepAvTemp.Add(avTemp(2))
                    ElseIf cfed.GetEditorType(tempF) = FactorEditorData.EditorType.HighLow Then
                        'high low
                        startAvTemp.Add(avTemp(0))
                        stopAvTemp.Add(avTemp(1))
                    ElseIf cfed.GetEditorType(tempF) = FactorEditorData.EditorType.MultiEntry Then
                        'multi
                        multiAvTemp.AddRange(avTemp)
                    Else
                        'single
                        multiAvTemp.Add(avTemp(0))
                    End If
                Next

                ' The kind of range for the whole combination is taken from the editor type of
                ' the first member entry. Member values collected into the lists for other
                ' kinds are ignored.
                Select Case cfed.FactorEditorData.Values(0).Type
                    Case FactorEditorData.EditorType.BeginEndIncrement
                        If startAvTemp.Count > 0 AndAlso stopAvTemp.Count > 0 AndAlso stepAvTemp.Count > 0 Then
                            Dim startValues As New CompositeValue(CType(cftemp.DataType, CompositeType), startAvTemp)
                            Dim fvStart As New FactorValuePair(cftemp, startValues)

                            Dim stopValues As New CompositeValue(CType(cftemp.DataType, CompositeType), stopAvTemp)
                            Dim fvStop As New FactorValuePair(cftemp, stopValues)

                            Dim incValues As New CompositeValue(CType(cftemp.DataType, CompositeType), stepAvTemp)
                            Dim fvInc As New FactorValuePair(cftemp, incValues)

                            fvr = New FactorValueRange(cftemp, fvStart, fvStop, fvInc)
                        End If

                    Case FactorEditorData.EditorType.MultiEntry
                        If multiAvTemp.Count > 0 Then
                            'put items of array in sequential bins (i.e. [0 3 6] [1 4 7] [2 5 8])
                            Dim NumVals As Integer = cftemp.Factors.Count
                            Dim NumCombinations As Integer = CInt(multiAvTemp.Count / NumVals)
                            Dim combs As New FactorValuePairList

                            For i As Integer = 0 To multiAvTemp.Count - 1
                                If i >= NumCombinations Then
                                    Exit For
                                End If

                                Dim vals As New List(Of ASValue)
                                Dim j As Integer = i

                                While j < multiAvTemp.Count
                                    vals.Add(multiAvTemp(j))
                                    j += NumCombinations
                                End While

                                ' If the value count is not a multiple of the factor count,
                                ' CInt rounds. For example, 3 factors and 7 values give 2
                                ' combinations, and the first takes indexes 0, 2, 4 and 6,
                                ' which is 4 values, so conversion stops here.
                                If vals.Count <> cftemp.Factors.Count Then
                                    ASConst.Messages.RaiseOnError("Error: Not Enough Factor Values generated for Combination Factor - " & cftemp.Name, ASConst.MsgType.eERROR)
                                    Return False
                                End If

                                Dim compValue As New CompositeValue(CType(cftemp.DataType, CompositeType), vals)
                                Dim fv As New FactorValuePair(cftemp, compValue)
                                combs.AddFactorValuePair(fv)

                                vals = Nothing
                            Next

                            multiAvTemp = Nothing
                            fvr = New FactorValueRange(cftemp, combs)
                        End If
                    Case FactorEditorData.EditorType.HighLow
                        If startAvTemp.Count > 0 AndAlso stopAvTemp.Count > 0 Then
                            Dim startValues As New CompositeValue(CType(cftemp.DataType, CompositeType), startAvTemp)
                            Dim fvStart As New FactorValuePair(cftemp, startValues)

                            Dim stopValues As New CompositeValue(CType(cftemp.DataType, CompositeType), stopAvTemp)
                            Dim fvStop As New FactorValuePair(cftemp, stopValues)

                            Dim fvInc As FactorValuePair = Nothing
                            fvr = New FactorValueRange(cftemp, fvStart, fvStop, fvInc)
                        End If
                End Select

                If Not IsNothing(fvr) Then
                    Me.m_VaryFactorValueRangePairs.Add(fvr)
                Else
                    ' Returning False here leaves the constant pairs rebuilt and the varying
                    ' list only partly filled. The after-convert update and the used-run
                    ' synchronisation are then skipped.
                    Return False
                End If

            Else
                Dim fed As FactorEditorData = CType(fdata, FactorEditorData)

                Dim avTemp As New List(Of ASValue)
                Dim fvr As FactorValueRange = Nothing

                For Each ed As EditorData In fed.GetEditorDataList(fed.Factor)
                    Dim av As ASValue = fed.Factor.DataType.EditorDataToASValue(ed, fed.Factor)
                    If Not IsNothing(av) Then
                        avTemp.Add(av)
                    Else
                        ASConst.Messages.RaiseOnError("Unable to create an ASValue for Type: " & fed.Factor.DataType.ToString, ASConst.MsgType.eERROR)
                    End If
                Next

                ' Begin/end/increment needs exactly 3 values and high/low exactly 2. Any other
                ' count, or any other editor type, leaves fvr as Nothing, and conversion
                ' fails.
                Select Case fed.Type
                    Case FactorEditorData.EditorType.BeginEndIncrement
                        If avTemp.Count = 3 Then
                            Dim avStart As New FactorValuePair(fed.Factor, avTemp(0))
                            Dim avStop As New FactorValuePair(fed.Factor, avTemp(1))
                            Dim avInc As New FactorValuePair(fed.Factor, avTemp(2))

                            fvr = New FactorValueRange(fed.Factor, avStart, avStop, avInc)
                        End If
                    Case FactorEditorData.EditorType.MultiEntry
                        If avTemp.Count > 0 Then
                            Dim avFVPairList As New FactorValuePairList

                            For Each tid As ASValue In avTemp
                                Dim fvpTemp As New FactorValuePair(fed.Factor, tid)
                                avFVPairList.AddFactorValuePair(fvpTemp)
                            Next

                            fvr = New FactorValueRange(fed.Factor, avFVPairList)
                        End If
                    Case FactorEditorData.EditorType.HighLow
                        If avTemp.Count = 2 Then
                            Dim avStart As New FactorValuePair(fed.Factor, avTemp(0))
                            Dim avStop As New FactorValuePair(fed.Factor, avTemp(1))
                            Dim avInc As FactorValuePair = Nothing

                            fvr = New FactorValueRange(fed.Factor, avStart, avStop, avInc)
                        End If
                End Select

                If Not IsNothing(fvr) Then
                    Me.m_VaryFactorValueRangePairs.Add(fvr)
                Else
                    Return False
                End If
            End If
        Next

        ' FactorValuesChanged is only raised when the derived class reports that its ranges
        ' changed.
        If Me.UpdateValueRangesForAnalysis Then
            Me.FactorValuesChanged()
        End If
        Me.UpdateLegacyCoreObjectsAfterConvert()

        ' Used runs are synchronised last, after the derived objects have been updated from
        ' the new factor values.
        SynchronizeUsedRunsWithDoneRuns()
        Return True
    End Function

    Public MustOverride Sub FactorValuesChanged()
    Protected MustOverride Sub UseCRNChanged()
    Public MustOverride Function WriteXML(ByVal OutFile As XmlTextWriter) As Boolean
    Public MustOverride Function ReadXML(ByVal aNode As XmlNode) As Boolean
    Public MustOverride Function GetOutput(ByVal theType As Type) As Object


    Private Shared _EmptyRunList As New RunList()

    Public MustOverride Function UpdateValueRangesForAnalysis() As Boolean
End Class
