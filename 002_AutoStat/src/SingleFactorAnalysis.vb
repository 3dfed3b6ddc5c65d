#Region " Imports "
Imports System.Collections
Imports System.Collections.Generic
Imports System.Xml

#End Region

''' <summary>
''' Varies one factor over the values from its range. It keeps one Samples per value alongside the
''' constant factor values.
''' </summary>
Public Class SingleFactorAnalysis
  Inherits Analysis

#Region " Factor Values "
  Private _Range As FactorValueRange
  Private _Vals As FactorValuePairList
  ''' <summary>
  ''' One factor-value list per value, rebuilt by CreateSamples. The Range setter clears it.
  ''' </summary>
  Private _RunValsList As List(Of FactorValuePairList)
#End Region

#Region " Factory Constructors "

  ''' <summary>
  ''' Initializes a new instance of the SingleFactorAnalysis class.
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub New()
    m_OutputTypes = ASConst.OutputTypes.Output_AllOutputs
  End Sub

  Public Sub New(ByVal name As String)
    MyBase.New(name, ASConst.Defaults.AnalysisReplications(AnalysisContainer.AnalysisType.UNDEFINED))

    m_OutputTypes = ASConst.OutputTypes.Output_AllOutputs
  End Sub

  Public Overrides Sub ClearAllRefs()

    ClearAllBaseRefs()

    If Not IsNothing(_Range) Then
      _Range.ClearAllRefs()
      _Range = Nothing
    End If
    If Not IsNothing(_Vals) Then
      _Vals.ClearAllRefs()
      _Vals = Nothing
    End If

    If Not IsNothing(_RunValsList) Then
      For Each rv As FactorValuePairList In _RunValsList
        rv.ClearAllRefs()
      Next
      _RunValsList.Clear()
      _RunValsList = Nothing
    End If
    ' Samples are cleared under SamplesMutex because other threads read m_SamplesList under the
    ' same lock.
    SyncLock SamplesMutex
      If Not IsNothing(m_SamplesList) Then
        For Each run As Samples In m_SamplesList
          run.ClearAllRefs()
        Next
        m_SamplesList.Clear()
        m_SamplesList = Nothing
      End If
    End SyncLock
  End Sub

#End Region

#Region " XML Load "
  Public Overrides Function ReadXML(ByVal aNode As XmlNode) As Boolean
    Dim bSuccess As Boolean = True

    Try
      If Not ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode) Then
        Return False
      End If

      Dim constNode As XmlNode = aNode.SelectSingleNode("ConstFactorData")
      If Not IsNothing(constNode) Then
        For Each factorNode As XmlNode In constNode.ChildNodes
          Dim factorInfo As IFactorEditorData = Nothing
          ' The node name is compared with the full type name. Any other name is read as
          ' ComboFactorEditorData.
          If factorNode.Name = GetType(FactorEditorData).ToString Then
            factorInfo = New FactorEditorData
          Else
            factorInfo = New ComboFactorEditorData
          End If

          factorInfo.ReadXML(factorNode)
          AddConstFactorData(factorInfo)
        Next
      End If

      Dim varyNode As XmlNode = aNode.SelectSingleNode("VaryFactorData")
      If Not IsNothing(varyNode) Then
        For Each factorNode As XmlNode In varyNode.ChildNodes
          Dim factorInfo As IFactorEditorData = Nothing
          If factorNode.Name = GetType(FactorEditorData).ToString Then
            factorInfo = New FactorEditorData
          Else
            factorInfo = New ComboFactorEditorData
          End If

          factorInfo.ReadXML(factorNode)
          AddVaryFactorData(factorInfo)
        Next
      End If

      '
      ' Convert the information in m_ConstFactorData into real factor pair values.
      ' They can't be converted when the information is read in because values
      ' are read in, but the model is not. (The model is read in separately
      ' and links to the analysis.)
      '
      ConvertGUIDataToLegacyDataTypes()

    Catch ex As Exception
      ' Errors are reported, not rethrown, and the load returns False.
      ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
      Return False
    End Try

    Return bSuccess
  End Function
#End Region

#Region " XML Save "
  Public Overrides Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
    Dim bSuccess As Boolean = True

    Try
      ' The closing WriteEndElement at the end is not paired within this method. It closes the
      ' element that is still open when the factor sections are written, so those sections nest
      ' inside it.
      If Not ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, False) Then
        Return False
      End If

      ' Empty sections are not written. ReadXML treats a missing section as having nothing to
      ' add.
      If m_ConstFactorData.Values.Count > 0 Then
        OutFile.WriteStartElement("ConstFactorData")
        For Each factorInfo As IFactorEditorData In m_ConstFactorData.Values
          factorInfo.WriteXML(OutFile)
        Next
        OutFile.WriteEndElement()
      End If

      If m_VaryFactorData.Values.Count > 0 Then
        OutFile.WriteStartElement("VaryFactorData")
        For Each factorInfo As IFactorEditorData In m_VaryFactorData.Values
          factorInfo.WriteXML(OutFile)
        Next
        OutFile.WriteEndElement()
      End If

      OutFile.WriteEndElement()
    Catch ex As Exception
      ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
      Return False
    End Try

    Return bSuccess
  End Function
#End Region

#Region " Legacy Core Objects (Needed only for converting old classes to new ones.) "
  Public Overrides Sub InitializeLegacyCoreObjects()
    MyBase.InitializeLegacyCoreObjects()
  End Sub

  Public Overrides Sub UpdateLegacyCoreObjectsBeforeConvert()
    ' Creating the runs-used output here makes sure it exists before the conversion.
    GetOutput(GetType(SamplesRunsUsedOutput))
  End Sub

  Public Overrides Sub UpdateLegacyCoreObjectsAfterConvert()
  End Sub
#End Region

#Region " Calculations and Properties "

  Private m_SamplesList As List(Of Samples)

  Public Overrides ReadOnly Property SamplesList() As IList(Of Samples)
    Get
      If Not IsNothing(m_SamplesList) Then
        ' Callers get a read-only view. With no samples, an empty list is returned instead of
        ' Nothing.
        Return m_SamplesList.AsReadOnly
      End If

      Return EmptySamplesList.AsReadOnly
    End Get
  End Property

  Public Overrides ReadOnly Property SamplesCount() As Integer
    Get
      SyncLock SamplesMutex
        ' The count is read under SamplesMutex so that it matches a concurrent rebuild.
        Return SamplesList.Count
      End SyncLock
    End Get
  End Property

  ''' <summary>
  ''' Walks through the samples and the done runs, making the analysis's runs
  ''' used match.  Note that this will cause changes to the callbacks, so the
  ''' only thing that should call this method is done in a *background* thread.
  ''' </summary>
  ''' <remarks></remarks>
  Public Overrides Sub SynchronizeUsedRunsWithDoneRuns()
    ' With no samples there is nothing to compare, and no event is raised.
    If SamplesCount = 0 Then
      Return
    End If

    ' Create a list of all the runs that should be used.
    Dim samplesrunlist As New List(Of Run)()
    SyncLock SamplesMutex
      For Each sample As Samples In m_SamplesList
        For Each run As Run In sample.FitRuns
          samplesrunlist.Add(run)
        Next
      Next
    End SyncLock

    Dim changed As Boolean = False

    ' Walk through the runs used by the analysis, looking for
    ' any that aren't in samplesrunlist.  If any such runs are
    ' found, then remove them.
    Dim torem As New List(Of Run)
    changed = False
    For Each run As Run In UsedRuns
      If Not samplesrunlist.Contains(run) Then
        torem.Add(run)
      End If
    Next
    ' Removal is deferred to a separate list so that UsedRuns is not modified while it is being
    ' enumerated.
    changed = (torem.Count > 0)

    For Each run As Run In torem
      RemoveUsedRun(run)
    Next

    ' Walk through the samples, adding in any runs that are
    ' only in samplesrunlist.
    torem.Clear()
    For Each run As Run In samplesrunlist
      If Not Me(run) Then
        torem.Add(run)
      End If
    Next
    changed = changed OrElse torem.Count > 0
    For Each run As Run In torem
      AddUsedRun(run, False)
    Next

    If changed Then
      ' The event fires once, and only when at least one run was added or removed.
      AnalysisContainer.RaiseAnalysisRunsNeededChangedEvent(Me)
    End If
  End Sub

#Region " Sample Method "
  <SkipXMLReadWrite()> _
  Public Overrides Property SamplePolicy() As SampleMethod
    Get
      ' Reading the property can assign it, because the setter calls CreateSamples. The samples
      ' can therefore be rebuilt on first read. CreateSamples reads SamplePolicy again, but by
      ' then m_SamplePolicy is set, so this does not loop.
      If HasCustomRunControl AndAlso IsNothing(m_SamplePolicy) Then
        Me.SamplePolicy = New SampleMethod(New Time(WarmupTime, WarmupUnits), _
                                        New Time(SnapLength, SnapUnits), _
                                        SampleMethod.Type.ReplicationDeletion)
      End If

      Return m_SamplePolicy
    End Get
    Set(ByVal value As SampleMethod)
      ' Setting Nothing over Nothing, or a policy equal to the current one, returns early so the
      ' samples are not rebuilt needlessly.
      If IsNothing(value) AndAlso IsNothing(m_SamplePolicy) Then
        Exit Property
      End If
      If Not IsNothing(value) AndAlso Not IsNothing(m_SamplePolicy) AndAlso m_SamplePolicy.Equals(value) Then
        Exit Property
      End If

      m_SamplePolicy = value
      CreateSamples()
    End Set
  End Property
#End Region

#Region " Factor Value Pairs "
  <SkipXMLReadWrite()> _
  Public Property Range() As FactorValueRange
    Get
      Return _Range
    End Get
    Set(ByVal value As FactorValueRange)
      ' An equal range is ignored. Any other value, including Nothing, resets _Vals and
      ' _RunValsList and rebuilds the samples.
      If Not IsNothing(_Range) AndAlso Not IsNothing(value) AndAlso _Range.Equals(value) Then
        Exit Property
      End If

      _Range = value

      If Not _Range Is Nothing Then
        _Vals = _Range.GetValues()
      Else
        _Vals = Nothing
      End If
      _RunValsList = Nothing

      CreateSamples()
    End Set
  End Property
#End Region

#Region " Replications "
  <SkipXMLReadWrite()> _
  Public Overrides Property NumberOfSamples() As Integer
    Get
      ' NumberOfSamples is the same value as Replications.
      Return Replications
    End Get
    Set(ByVal Value As Integer)
      Replications = Value
    End Set
  End Property
#End Region

  Public Overrides Function UpdateValueRangesForAnalysis() As Boolean
    If VaryFactorValueRangePairs.Count > 0 Then
      ' Only the first vary range is used, and any others are ignored.
      Range = VaryFactorValueRangePairs.Item(0)

      Return True
    End If

    Return False
  End Function

  Public Overrides Sub FactorValuesChanged()
    CreateSamples()
  End Sub

  Protected Overrides Sub UseCRNChanged()
    CreateSamples()
  End Sub
  Public Overrides Function IsReadyToRun() As Boolean
    ' At least one replication and a range are needed before a run.
    If Replications < 1 OrElse _Range Is Nothing Then
      Return False
    End If

    Return True
  End Function

  Public Shared Function GetTypeName() As String
    Return "Vary One Factor"
  End Function

  Public Shared Function GetDescription() As String
    Return "This analysis is used to test how the model behaves when a single factor is varied"
  End Function

#End Region

  ''' <summary>
  ''' Returns -1 when there is no range or Replications is negative. Otherwise it returns the
  ''' summed runs still needed across all values of the factor.
  ''' </summary>
  Public Overloads Overrides Function NumberOfRunsNeeded(ByVal doneruns As RunList, _
                                                         ByVal setup_runs As RunList) As Integer
    ' No need for a calculation if the analysis has no factor, value(s) or replications
    If _Range Is Nothing OrElse Replications < 0 Then
      Return -1
    End If

    Dim num_runs_needed As Integer
    Dim samplesRunList As List(Of RunList)
    Dim thisSampleMethod As SampleMethod
    Dim using_done_runs As Boolean = False

    ' If setup_runs is the container's done-run list, the passed doneruns become the setup list
    ' and doneruns is cleared. Either form switches the count to the done-runs mode.
    If Not IsNothing(setup_runs) AndAlso setup_runs.Equals(RunContainer.DoneRuns) Then
      setup_runs = doneruns
      doneruns = Nothing
      using_done_runs = True
    End If

    ' A doneruns argument that is itself the container's done-run list is dropped, and the count
    ' switches to the done-runs mode.
    If Not IsNothing(doneruns) AndAlso doneruns.Equals(RunContainer.DoneRuns) Then
      doneruns = Nothing
      using_done_runs = True
    End If

    '
    ' Qualify existing samples and compute the number of runs needed
    '
    thisSampleMethod = SamplePolicy
    If IsNothing(thisSampleMethod) Then
      thisSampleMethod = ASModel.Model.Properties.SampleMethod
    End If

    samplesRunList = New List(Of RunList)
    num_runs_needed = 0
    SyncLock SamplesMutex
      ' One qualified run list per value, in _Vals order, so index ii matches m_SamplesList and
      ' _Vals.
      For ii As Integer = 0 To _Vals.Count - 1
        ' Each value works on a clone, so adding the varied pair leaves ConstFactorValuePairs
        ' unchanged.
        Dim cur_const_fvp As FactorValuePairList = ConstFactorValuePairs.Clone
        cur_const_fvp.AddFactorValuePair(_Vals.Item(ii))

        samplesRunList.Add(QualifySamples(ii, m_SamplesList, cur_const_fvp, setup_runs))
      Next

      SortRunList(samplesRunList)

      For jj As Integer = 0 To _Vals.Count - 1
        ' Calculate the number of runs required in each cell

        Dim n_reps As Integer

        n_reps = Replications
        ' When done runs are used, runs that already qualified for this value are subtracted
        ' first. For example, 10 replications with 4 qualified runs leaves 6. A value with
        ' nothing left is skipped and never passed to ANumRunsNeeded.
        If using_done_runs AndAlso (m_SamplesList.Item(jj) IsNot Nothing) Then
          n_reps = n_reps - samplesRunList.Item(jj).Count

          If n_reps <= 0 Then
            Continue For
          End If

        End If


        '
        ' If no value range was made (I don't know if that is even possible)
        ' then there are no values to vary the factor to. This means we can't
        ' add a value to this factor.  All factors values in other factors would
        ' be the same
        '
        If ConstFactorValuePairs Is Nothing Then
          ConstFactorValuePairs = New FactorValuePairList
        End If

        Dim cur_fvp As FactorValuePairList = ConstFactorValuePairs.Clone
        cur_fvp.AddFactorValuePair(_Vals.Item(jj))

        n_reps = ANumRunsNeeded(n_reps, cur_fvp, jj, thisSampleMethod, doneruns, setup_runs)
        num_runs_needed += n_reps
      Next
    End SyncLock

    Return num_runs_needed
  End Function

  Public Overloads Overrides Function GetNeededRuns(ByRef neededRuns As RunList, _
                                                    ByVal doneruns As RunList, _
                                                    ByVal setupruns As RunList) As Integer
    ' No need for a calculation if the analysis has no factor, value(s) or replications.
    If _Range Is Nothing OrElse Replications < 0 Then
      Return -1
    End If

    Dim num_runs_needed As Integer = 0

    Dim needed_runs As RunList
    Dim samplesRunList As List(Of RunList)
    Dim thisSampleMethod As SampleMethod
    Dim using_done_runs As Boolean = False

    needed_runs = New RunList

    ' Same argument swap as in NumberOfRunsNeeded, so both methods read done runs the same way.
    If Not IsNothing(setupruns) AndAlso setupruns.Equals(RunContainer.DoneRuns) Then
      setupruns = doneruns
      doneruns = Nothing
      using_done_runs = True
    End If

    If Not IsNothing(doneruns) AndAlso doneruns.Equals(RunContainer.DoneRuns) Then
      doneruns = Nothing
      using_done_runs = True
    End If


    '
    ' Qualify existing samples and compute the number of runs needed
    '
    thisSampleMethod = SamplePolicy
    If IsNothing(thisSampleMethod) Then
      thisSampleMethod = ASModel.Model.Properties.SampleMethod
    End If

    samplesRunList = New List(Of RunList)
    SyncLock SamplesMutex
      For ii As Integer = 0 To _Vals.Count - 1
        Dim cur_const_fvp As FactorValuePairList = ConstFactorValuePairs.Clone
        cur_const_fvp.AddFactorValuePair(_Vals.Item(ii))

        samplesRunList.Add(QualifySamples(ii, m_SamplesList, cur_const_fvp, setupruns))
      Next

      ClearRunListOrder()

      SortRunList(samplesRunList)

      ' The next run ID is recorded before any needed runs are generated below.
      FirstRun = Run.IDManager.NextRngID

      For ii As Integer = 0 To _Vals.Count - 1
        ' Calculate the number of runs required in each cell

        Dim reps_to_run As Integer = 0
        Dim cur_sample_runIDs As New List(Of Integer)

        '
        ' If no value range was made (I don't know if that is even possible)
        ' then there are no values to vary the factor to. This means we can't
        ' add a value to this factor.  All factors values in other factors would
        ' be the same
        '
        If ConstFactorValuePairs Is Nothing Then
          ConstFactorValuePairs = New FactorValuePairList
        End If

        Dim cur_fvp As FactorValuePairList = ConstFactorValuePairs.Clone
        cur_fvp.AddFactorValuePair(_Vals.Item(ii))

        ' Unlike NumberOfRunsNeeded, the full Replications goes to ANumRunsNeeded, and qualified
        ' runs are subtracted afterwards. For example, if it returns 10 and 4 runs qualified, 6
        ' remain. A negative result is clamped to 0 below.
        reps_to_run = ANumRunsNeeded(Replications, cur_fvp, ii, thisSampleMethod, doneruns, setupruns)
        If using_done_runs Then
          Dim fitrngs As RunList = m_SamplesList(ii).FitRuns
          reps_to_run = reps_to_run - samplesRunList(ii).Count

          ' Only fit runs that also appear in this value's qualified list are kept as IDs for
          ' this cell. The index check guards against NumVals being larger than the fit-run
          ' count.
          For jj As Integer = 0 To m_SamplesList(ii).NumVals - 1
            If jj < fitrngs.Count Then
              Dim thisrng As Run = samplesRunList(ii).GetRng(fitrngs(jj).RngId)
              If thisrng IsNot Nothing Then
                cur_sample_runIDs.Add(thisrng.RngId)
              End If
            End If
          Next

          ' Setup runs with exactly this cell's factor values and an ID in RunListOrder are also
          ' counted as belonging to this cell.
          For jj As Integer = 0 To setupruns.Count - 1
            Dim thisrng As Run = setupruns(jj)
            If Not (RunListOrder Is Nothing) AndAlso _
               cur_fvp.Equals(thisrng.FVals) AndAlso _
               RunListOrder.Contains(thisrng.RngId) Then
              cur_sample_runIDs.Add(thisrng.RngId)
            End If
          Next

          If (reps_to_run < 0) Then
            reps_to_run = 0
          End If
        End If
        num_runs_needed += AGetNeededRuns(reps_to_run, cur_fvp, ii, thisSampleMethod, needed_runs, RunListOrder, cur_sample_runIDs)
      Next

      ' CRN adjustment runs once on the combined list after every cell has added its runs.
      If (CRN = CrnType.USE_CRN) Then
        needed_runs.AdjustCRN()
      End If

      ' The new runs are appended, so any entries already in neededRuns are kept.
      neededRuns.AddRange(needed_runs)
    End SyncLock

    Return num_runs_needed
  End Function

  Public Overrides Function HasFixedRequiredRuns() As Boolean
    Return True
  End Function

  Public Overrides Function GetTimeRequired() As Double
    Return Analysis.GetTimeRequired(SamplePolicy, NumberOfRunsNeeded())
  End Function

  ''' <summary>
  ''' One extra run is asked for per value, regardless of done runs. With no range or negative
  ''' replications this returns 0, not -1.
  ''' </summary>
  Public Overloads Overrides Function GetExtraRuns(ByRef neededRuns As RunList) As Integer
    '' No need for a calculation if the analysis has no factor, value(s) or replications.
    If _Range Is Nothing OrElse Replications < 0 Then
      Return 0
    End If

    Dim num_runs_needed As Integer
    Dim needed_runs As RunList
    Dim thisSampleMethod As SampleMethod
    thisSampleMethod = SamplePolicy
    If IsNothing(thisSampleMethod) Then
      thisSampleMethod = ASModel.Model.Properties.SampleMethod
    End If
    needed_runs = New RunList

    num_runs_needed = 0
    If ConstFactorValuePairs Is Nothing Then
      ConstFactorValuePairs = New FactorValuePairList()
    End If

    For ii As Integer = 0 To _Vals.Count - 1
      Dim cur_fvp As FactorValuePairList = ConstFactorValuePairs.Clone
      cur_fvp.AddFactorValuePair(_Vals.Item(ii))
      num_runs_needed += AGetNeededRuns(1, cur_fvp, ii, thisSampleMethod, needed_runs)
    Next ii

    If (CRN = CrnType.USE_CRN) Then
      needed_runs.AdjustCRN()
    End If

    neededRuns.AddRange(needed_runs)

    Return num_runs_needed
  End Function

  ''' <summary>
  ''' Given an output type, return (sometimes creating) an object
  ''' that can be used to display the output of the thing.  This
  ''' may also need to *do* the calculation of the answer.
  ''' </summary>
  ''' <param name="theType">the type name of the output requested</param>
  ''' <returns>An object, or Nothing if the output type is unknown</returns>
  Public Overrides Function GetOutput(ByVal theType As System.Type) As Object
    ' Output types are matched by name. The three statistics types share one SummaryStats
    ' object, and the two runs-used types share one SamplesRunsUsedOutput.
    Select Case theType.ToString
      Case GetType(SummaryStatsOutput).ToString,
           GetType(OneDimSummaryStatsOutput).ToString,
           GetType(ComparableSamples).ToString
        If IsNothing(m_SummaryStatsOutput) Then
          m_SummaryStatsOutput = New SummaryStats(Me)
        End If
        Return m_SummaryStatsOutput
      Case GetType(SamplesRunsUsedOutput).ToString,
           GetType(RunsUsedOutput).ToString
        If IsNothing(m_RunsUsedOutput) Then
          Dim theOutput As New SamplesRunsUsedOutput(Me)
          SyncLock SamplesMutex
            theOutput.SetSamples(m_SamplesList)
          End SyncLock
          m_RunsUsedOutput = theOutput
        End If
        Return m_RunsUsedOutput
      Case Else
        ' An unknown type shows a message and returns Nothing.
        ASEnvironment.Msg("Unknown output type """ & theType.ToString & """ " & _
                        "requested for Single Factor Analysis", MsgBoxStyle.Critical, "Possible Internal Error")
        Return Nothing
    End Select
  End Function

  Public Function UsesObject(ByVal obj As Object) As Boolean
    If ConstFactorValuePairs.UsesObject(obj) Then
      Return True
    End If

    If _Range.UsesObject(obj) Then
      Return True
    End If

    Return False
  End Function

  Public Sub valid()
    _Range.valid()
  End Sub

  ''' <summary>
  ''' Rebuilds the list of samples, one for each value of the varied factor,
  ''' and passes the new samples on to the outputs.
  ''' </summary>
  Private Sub CreateSamples()
    ' The whole rebuild runs under SamplesMutex, so readers never see a partly filled list.
    SyncLock SamplesMutex
      Dim oldsamples As List(Of Samples) = m_SamplesList

      If _Range Is Nothing Then
        m_SamplesList = Nothing
        If m_SummaryStatsOutput IsNot Nothing Then
          CType(m_SummaryStatsOutput, SummaryStats).InitSamples(oldsamples)
        End If
        If m_RunsUsedOutput IsNot Nothing Then
          CType(m_RunsUsedOutput, SamplesRunsUsedOutput).SetSamples(m_SamplesList)
        End If
        Return
      End If

      m_SamplesList = New List(Of Samples)
      _RunValsList = New List(Of FactorValuePairList)

      Dim thisSampleMethod As SampleMethod = SamplePolicy
      If IsNothing(thisSampleMethod) Then
        thisSampleMethod = ASModel.Model.Properties.SampleMethod
      End If

      If ConstFactorValuePairs Is Nothing Then
        ConstFactorValuePairs = New FactorValuePairList
      End If

      For ii As Integer = 0 To _Vals.Count - 1
        Dim cur_fvp As FactorValuePairList = ConstFactorValuePairs.Clone
        ' The same object is stored, so this entry also gets the varied pair appended on the
        ' next line.
        _RunValsList.Add(cur_fvp)
        cur_fvp.AddFactorValuePair(_Vals.Item(ii))
        ' Index ii of m_SamplesList always matches index ii of _Vals. The counting and
        ' statistics code relies on this pairing.
        m_SamplesList.Add(SamplesManager.Instance.GetSamples(thisSampleMethod, cur_fvp))
      Next

      If m_SummaryStatsOutput IsNot Nothing Then
        CType(m_SummaryStatsOutput, SummaryStats).InitSamples(oldsamples)
      End If
      If m_RunsUsedOutput IsNot Nothing Then
        CType(m_RunsUsedOutput, SamplesRunsUsedOutput).SetSamples(m_SamplesList)
      End If
    End SyncLock
  End Sub

#Region " Summary Stats "
  ''' <summary>
  ''' Caches one list of statistics per response, with one entry per factor value in _Vals order.
  ''' </summary>
  Public Class SummaryStats
    Implements OneDimSummaryStatsOutput

    Private _Analysis As SingleFactorAnalysis
    Private m_Stats As New Hashtable
    Private _xval() As Double

    Public Sub New(ByVal thisAnalysis As SingleFactorAnalysis)
      ' The handler stays attached until ClearAllRefs removes it.
      AddHandler RunContainer.OnSamplesManagerRunsChanged, AddressOf OnSamplesManagerRunsChanged_Handler

      ' This also initializes everything.
      _Analysis = thisAnalysis
      ' _Analysis must be set before InitSamples, which reads it.
      InitSamples(Nothing)
    End Sub

    Public Sub ClearAllRefs() Implements SummaryStatsOutput.ClearAllRefs
      RemoveHandler RunContainer.OnSamplesManagerRunsChanged, AddressOf OnSamplesManagerRunsChanged_Handler
      If Not IsNothing(m_Stats) Then
        m_Stats.Clear()
        ' After this m_Stats is Nothing, so the object is not to be used again.
        m_Stats = Nothing
      End If
    End Sub

    ''' <summary>
    ''' Returns the variable label for 1 dimensional output.
    ''' </summary>
    Public Function GetLabel() As String Implements SummaryStatsOutput.GetLabel
      Return _Analysis.Range.Factor.Name
    End Function

    ''' <summary>
    ''' Returns the variable value for 1 dimensional output.
    ''' </summary>
    Public Function GetXValue(ByVal i As Integer) As Double Implements OneDimSummaryStatsOutput.GetXValue
      If _xval Is Nothing Then
        ' With no x values, the index is used, giving x values 0 to n-1.
        Return i
      Else
        Return _xval(i)
      End If
    End Function

    ''' <summary>
    ''' Returns the analysis these statistics belong to.
    ''' </summary>
    Public Function GetAnalysis() As Analysis Implements SummaryStatsOutput.GetAnalysis
      Return _Analysis
    End Function

    ''' <summary>
    ''' Rebuilds the statistics for all responses and the x values.
    ''' </summary>
    Public Sub InitSamples(ByVal oldsamples As List(Of Samples))
      'Clear previous stats.
      m_Stats.Clear()

      ' With no range there are no samples and no x values.
      If _Analysis.Range Is Nothing OrElse _Analysis.m_SamplesList Is Nothing Then
        _xval = Nothing
        Return
      End If

      ' The statistics for every known response are computed here, not only when they are
      ' requested.
      For Each resp As Response In ResponseContainer.AllResponses
        AddNewResp(resp)
      Next
      '
      ' If this is a double or integer factor, get the array of doubles
      ' for the values.
      '
      If _Analysis.Range.Factor.DefaultValue.Value.Type.IsAddable Then
        Dim tl As New List(Of ASValue)
        For ii As Integer = 0 To _Analysis._Vals.Count - 1
          tl.Add(_Analysis._Vals.Item(ii).Value)
        Next
        '
        ' If there are no values in the array, set the array to null
        ' Since we are not displaying a 1 dimensional plot, we assume that
        ' they haven't selected any other factor to vary, and we want to
        ' produce a line plot with x values from 0 to n-1, not just a
        ' single point at the x value set.
        '
        If tl.Count > 0 Then
          Dim incr As ASValue = Nothing
          ' An increment is passed only when the range is not an explicit list. For a list,
          ' Nothing is passed.
          If Not _Analysis.Range.HaveList Then
            incr = _Analysis.Range.IncrementFactor.Value
          End If
          _xval = _Analysis.Range.Factor.DefaultValue.Value.Type.ToDoubleArray(tl, incr)
        Else
          _xval = Nothing
        End If
      Else
        _xval = Nothing
      End If
    End Sub

    Private Sub OnSamplesManagerRunsChanged_Handler(ByVal theAddedFlag As Boolean)
      ' Any runs change rebuilds the statistics for every response. The flag is not used.
      InitSamples(Nothing)
    End Sub

    'Initialize a response
    Private Function AddNewResp(ByVal resp As Response) As List(Of SummaryStatistics)
      Dim stats As List(Of SummaryStatistics) = SortStats(resp)

      If m_Stats.ContainsKey(resp) Then
        m_Stats(resp) = stats
      Else
        m_Stats.Add(resp, stats)
      End If

      Return stats
    End Function

    Public Function GetNumStats() As Integer Implements SummaryStatsOutput.GetNumStats
      Return _Analysis.SamplesCount
    End Function

    'Calculate only when a statistic is requested.
    Public Function GetStats(ByVal i As Integer, ByVal resp As Response) As SummaryStatistics Implements SummaryStatsOutput.GetStats
      Dim stats As List(Of SummaryStatistics) = Nothing

      If m_Stats.ContainsKey(resp) Then
        stats = CType(m_Stats(resp), List(Of SummaryStatistics))
      End If

      ' A response that has no entry yet is computed on first request and then cached.
      If stats Is Nothing Then
        stats = AddNewResp(resp)
      End If

      ' i is the value index. An index outside the list throws.
      Return stats(i)
    End Function

    'Returns the sample size and a computation of the statistics.
    Private Function SortStats(ByVal resp As Response) As List(Of SummaryStatistics)
      Dim stats As New List(Of SummaryStatistics)


      SyncLock _Analysis.SamplesMutex
        '
        ' Q. What if no one bothers to request samples at all?
        ' A. A bug.  It is possible that users will stop asking for
        '    the runs that are being used in a specific analysis.  If they
        '    just ask for, say, the summary stats, then they won't get the
        '    run lists.  I think that this is a bug, but it is not likely
        '    to happen, since every output right now asks for samples, either
        '    directly of indirectly (e.g. Summary Stats asks for comparable 
        '    samples which asks for samples...)
        '    In any case, we should probably take this into account here.
        '
        If _Analysis.RunListOrder Is Nothing Then
          Dim qsample As New List(Of RunList)
          For ii As Integer = 0 To _Analysis.m_SamplesList.Count - 1
            qsample.Add(_Analysis.QualifySamples(ii, _Analysis.m_SamplesList))
          Next
          _Analysis.SortRunList(qsample)
        End If

        For i As Integer = 0 To _Analysis.m_SamplesList.Count - 1
          stats.Add(New SummaryStatistics())
          Dim simresults As List(Of Double) = _Analysis.m_SamplesList.Item(i)(resp)

          Dim fitruns As RunList = _Analysis.m_SamplesList.Item(i).FitRuns
          Dim CRNRunIDs As New List(Of Integer)
          Dim theseresults As New List(Of Double)

          If (_Analysis.CRN = CrnType.USE_CRN) Then
            ' If we are using CRNs, then we need to only use the results that are
            ' in the runlist order list.
            For jj As Integer = 0 To _Analysis.RunListOrder.Count - 1
              Dim thisrng As Run = _Analysis.m_SamplesList.Item(i).FitRuns.GetRng(_Analysis.RunListOrder(jj))
              ' A run is used only if its position in FitRuns has a result in simresults.
              ' Results are collected in RunListOrder order, so cells with the same run IDs line
              ' up entry by entry.
              If (Not thisrng Is Nothing) AndAlso fitruns.IndexOf(thisrng) < simresults.Count Then
                CRNRunIDs.Add(thisrng.RngId)
                theseresults.Add(simresults(fitruns.IndexOf(thisrng)))
              End If
            Next
          Else
            ' We are not using CRNs, so just use all the values.
            For jj As Integer = 0 To _Analysis.m_SamplesList.Item(i).FitRuns.Count - 1
              Dim thisrng As Run = _Analysis.m_SamplesList.Item(i).FitRuns(jj)
              ' Without CRN, a run that already appears in the fit runs of an earlier value is
              ' dropped, so each run counts in the first cell only. For example, a run ID found
              ' in cells 0 and 2 adds a result to cell 0 but not to cell 2. The nested scan
              ' costs roughly the square of the run count.
              For kk As Integer = 0 To i - 1
                For ll As Integer = 0 To _Analysis.m_SamplesList(kk).FitRuns.Count - 1
                  If Not IsNothing(thisrng) AndAlso (thisrng.RngId = _Analysis.m_SamplesList(kk).FitRuns.Item(ll).RngId) Then
                    thisrng = Nothing
                  End If
                Next
              Next
              If Not IsNothing(thisrng) Then
                If fitruns.IndexOf(thisrng) < simresults.Count Then
                  theseresults.Add(simresults(fitruns.IndexOf(thisrng)))
                End If
              End If
            Next
          End If

          ' Only save the Run IDs if we are using CRNs
          If (_Analysis.CRN = CrnType.USE_CRN) Then
            Dim crnrng As New List(Of Integer)
            ' CRNRunIDs and theseresults are filled in pairs, so the two lists always have the
            ' same length here.
            For jj As Integer = 0 To theseresults.Count - 1
              crnrng.Add(CRNRunIDs(jj))
            Next
            stats.Item(i).RunRngIDs = crnrng
          End If

          '
          ' After we add the run IDs, we add in the results.
          '
          Dim SamplesSortedList As New List(Of Double)
          For kx As Integer = 0 To theseresults.Count - 1
            SamplesSortedList.Add(theseresults.Item(kx))
          Next
          stats.Item(i).Samples = SamplesSortedList
        Next
      End SyncLock
      Return stats
    End Function

#Region " 1 Dimensional Descriptions "
    Public Function GetNumDescCols() As Integer Implements SummaryStatsOutput.GetNumDescCols
      Return 1
    End Function
    Public Function GetNumDescHeaderRows() As Integer Implements SummaryStatsOutput.GetNumDescHeaderRows
      Return 1
    End Function

    Public Function GetDescriptionHeader(ByVal row As Integer, ByVal col As Integer) As String Implements SummaryStatsOutput.GetDescriptionHeader
      Return _Analysis.Range.Factor.Name
    End Function

    Public Function GetDescription(ByVal statNum As Integer, ByVal col As Integer) As String Implements SummaryStatsOutput.GetDescription
      ' A statNum past the last value gives an empty description.
      If statNum >= _Analysis._Vals.Count Then
        Return String.Empty
      Else
        Return _Analysis._Vals.Item(statNum) _
                             .Value.ToUserString(100)
      End If
    End Function
#End Region

  End Class

#End Region

End Class
