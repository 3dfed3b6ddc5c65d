''' <summary>
''' Predicts run durations by fitting a straight line, per machine, from a run's total run-control
''' time in seconds to its measured run time, then combining several machines as if they worked in
''' parallel. RunTimeEstimator listens for completed runs and, at throttled intervals, resets every
''' RunMachine, replays all done runs into the machine each run names, and recalculates each fit.
''' RunExecutor is the abstract base for run executors, supplying IDs, shared status events, a
''' locked stop flag, elapsed time, and the order in which factor implementors are applied and
''' reset. RunListEnum walks a RunList by index so it can be used with For Each.
''' </summary>
Public Class RunTimeEstimator
#Region " ClearAllRefs "
  ''' <summary>
  ''' Detaches from the shared completion event before clearing, so no later completion can refit
  ''' machines that are being released.
  ''' </summary>
  Public Sub ClearAllRefs()
    ' Handler no longer required for all Runs, so remove handler ...
    RemoveHandler RunContainer.OnRunCompleted, AddressOf Me.OnRunCompleted_Handler
    If Not IsNothing(_localMachine) Then
      _localMachine.ClearAllRefs()
      _localMachine = Nothing
    End If
    If Not IsNothing(_Machines) Then
      For Each mach As RunMachine In _Machines.Values
        mach.ClearAllRefs()
      Next
      _Machines.Clear()
      _Machines = Nothing
    End If
  End Sub
#End Region
#Region " Constructor and init "

  ''' <summary>
  ''' Remote machines are keyed by name. The local machine is held separately and is reached through
  ''' GetMachine for an empty name or "Local".
  ''' </summary>
  Private _Machines As New Dictionary(Of String, RunMachine)
  Private _localMachine As New RunMachine(String.Empty)

  ''' <summary>
  ''' Subscribes to completions, then calls the handler with Nothing, which skips the throttle and
  ''' fits from whatever runs are already done.
  ''' </summary>
  Public Sub New()
    AddHandler RunContainer.OnRunCompleted, AddressOf Me.OnRunCompleted_Handler
    OnRunCompleted_Handler(Nothing)
  End Sub
#End Region
#Region " Properties "
#End Region
  ''' <summary>
  ''' Single-run estimates always use the local machine's fit.
  ''' </summary>
  Private Function GetEstimate(ByVal rc As RunControl) As Double
    Return _localMachine.GetEstimate(rc)
  End Function
  ''' <summary>
  ''' Treats the machines as running in parallel: each usable machine adds a rate of 1/estimate, and
  ''' the result is 1/total rate. Bad machines are assumed to work at the good machines' average
  ''' rate by scaling the total rate by (good+bad)/good. For example, estimates of 100 and 300 s
  ''' give a rate of 0.01+0.00333 = 0.01333, or 75 s. Adding one bad machine makes it 0.01333*3/2 =
  ''' 0.02, or 50 s. Returns -1 when no machine gives a positive estimate.
  ''' </summary>
  Public Function GetEstimate(ByVal list As RunList, ByVal runMachines() As String) As Double
    Dim GoodMachines As Double = 0
    Dim BadMachine As Double = 0
    Dim TimeEstimate As Double = 0
    Dim pEstimate As Double

    Dim machine As RunMachine

    For mseq As Integer = 0 To runMachines.Length - 1
      machine = GetMachine(runMachines(mseq))
      pEstimate = machine.GetEstimate(list)
      If pEstimate > 0 Then
        TimeEstimate += (1 / pEstimate)
        GoodMachines += 1
      Else
        BadMachine += 1
      End If
    Next
    If GoodMachines = 0 Then Return -1
    If BadMachine > 0 Then
      TimeEstimate *= (GoodMachines + BadMachine) / GoodMachines
    End If
    Return (1 / TimeEstimate)
  End Function
  ''' <summary>
  ''' Uses the same parallel combination as the RunList overload, but each machine's time is numRuns
  ''' times its single-run estimate for rc. A non-positive product, including any numRuns of zero or
  ''' less, counts the machine as bad.
  ''' </summary>
  Public Function GetEstimate(ByVal numRuns As Integer, ByVal rc As RunControl, ByVal runMachines() As String) As Double
    Dim TimeEstimate As Double = 0
    Dim NumRunsDbl As Double = numRuns
    Dim GoodMachines As Double = 0
    Dim BadMachine As Double = 0
    Dim pEstimate As Double

    Dim machine As RunMachine

    For mseq As Integer = 0 To runMachines.Length - 1
      machine = GetMachine(runMachines(mseq))
      pEstimate = NumRunsDbl * machine.GetEstimate(rc)
      If pEstimate <= 0 Then
        BadMachine += 1
      Else
        TimeEstimate += 1 / pEstimate
        GoodMachines += 1
      End If
    Next
    If GoodMachines = 0 Then Return -1
    If BadMachine > 0 Then
      TimeEstimate *= (GoodMachines + BadMachine) / GoodMachines
    End If
    Return (1 / TimeEstimate)
  End Function
#Region " Handlers "
  Public Sub OnRunCompleted_Handler(ByVal CurRun As Run)
    ' -- Don't bother if a run ERRORED
    If Not IsNothing(CurRun) AndAlso CurRun.IsErrorRun Then Return '  Just use what we already have!

    ' -- Only recalculate after same number of runs of each scenario as shown below
    Dim numruns As Integer
    If Not IsNothing(CurRun) Then
      numruns = RunContainer.DoneRuns.Count
      ' The throttle tests are cumulative: up to 20 done runs every run refits, above 20 every
      ' 5th, and above 200 every 20th. Above 1000, both the mod-50 and the mod-20 tests apply, so
      ' 1050 is rejected and only multiples of 100 refit. A Nothing run skips all of these tests.
      If numruns > 1000 Then
        If (numruns Mod 50) <> 0 Then Return
      End If
      If numruns > 200 Then
        If (numruns Mod 20) <> 0 Then Return
      End If
      If numruns > 20 Then
        If (numruns Mod 5) <> 0 Then Return
      End If
    End If

    ' -- If we get this far, then it is time to see if we need to recalculate
    ResetAll()
    ' Refits from scratch over every done run. GetMachine may register new machines here, before
    ' the ReCalc loop below walks _Machines.
    For Each aRun As Run In RunContainer.DoneRuns
      Dim Machine As String = aRun.Machine
      Dim machref As RunMachine = GetMachine(Machine)
      machref.AddRun(aRun)
    Next

    ' -- localMachine and all machines must be recalculated for changes that affect them
    _localMachine.ReCalc()
    ' -- all other machines require recalculation
    For Each pair As KeyValuePair(Of String, RunMachine) In _Machines   ' changes inside loop in GetMachine
      ' ReCalc throws when the regression fails; that exception leaves this handler, and machines
      ' not yet reached keep their previous coefficients.
      pair.Value.ReCalc()
    Next

  End Sub
#End Region
#Region " Helper functions "
  Private Sub ResetAll()
    ' -- localMachine and all machines must be recalculated for changes that affect them
    _localMachine.Reset()
    ' -- all other machines require recalculation
    For Each pair As KeyValuePair(Of String, RunMachine) In _Machines   ' changes inside loop in GetMachine
      pair.Value.Reset()
    Next
  End Sub
  ''' <summary>
  ''' Any name other than empty or "Local" that has not been seen creates and registers a new
  ''' machine, whose constructor runs ReCalc at once on empty data.
  ''' </summary>
  Private Function GetMachine(ByVal name As String) As RunMachine
    Dim Machine As RunMachine = Nothing
    If name = String.Empty OrElse name = "Local" Then
      Machine = _localMachine
    ElseIf _Machines.ContainsKey(name) Then
      Machine = _Machines.Item(name)
    Else
      Machine = New RunMachine(name)
      _Machines.Add(name, Machine)
    End If
    Return Machine
  End Function
#End Region
End Class
''' <summary>
''' Holds one machine's samples: _x is each run's total run-control time in seconds and _y is its
''' measured RunTime. ReCalc fits the model y = _a*x + _b.
''' </summary>
Public Class RunMachine
#Region " Constructor, init and reset "
  ''' <summary>
  ''' Field initializers have already created the empty lists by the time this ReCalc runs, so the
  ''' regression receives zero points and a count of 0.
  ''' </summary>
  Public Sub New(ByVal name As String)
    _Name = name
    ReCalc()
  End Sub
#End Region
#Region " ClearAllRefs "
  Public Sub ClearAllRefs()
    If Not IsNothing(_x) Then
      _x.Clear()
      _x = Nothing
    End If
    If Not IsNothing(_y) Then
      _y.Clear()
      _y = Nothing
    End If
  End Sub
#End Region
  ''' <summary>
  ''' Clears the samples but keeps _a and _b, so estimates use the last fit until ReCalc runs again.
  ''' </summary>
  Public Sub Reset()
    _x.Clear()
    _y.Clear()
    _RunCount = 0
  End Sub
#Region " Add, Recalc and GetEstimate "
  ''' <summary>
  ''' Each run adds one (x, y) pair. _RunCount counts the pairs and is passed to the regression as
  ''' the sample size.
  ''' </summary>
  Public Sub AddRun(ByVal run As Run)
    _x.Add(run.RunControl.GetTotalTime().INUnits(Units.SECONDS))
    _y.Add(run.RunTime)
    _RunCount += 1
  End Sub
  ''' <summary>
  ''' Both coefficients are replaced together, and only when the regression returns a result.
  ''' </summary>
  Public Sub ReCalc()
    Dim answer() As Double = LinearRegression.Execute(_x.ToArray, _y.ToArray, _RunCount)
    If answer Is Nothing Then
      Throw New System.Exception("Linear regression failed")
    Else
      _a = answer(0)
      _b = answer(1)
    End If
  End Sub
  ''' <summary>
  ''' Returns -1 until a fit has produced numbers, and callers treat any non-positive value as
  ''' unusable. With _a = 0.5, _b = 10 and a 3600 s run control, the estimate is 0.5*3600+10 = 1810.
  ''' </summary>
  Public Function GetEstimate(ByVal rc As RunControl) As Double
    If System.Double.IsNaN(_a) OrElse System.Double.IsNaN(_b) Then Return -1
    Return _a * rc.GetTotalTime.INUnits(Units.SECONDS) + _b
  End Function
  ''' <summary>
  ''' Sums the single-run estimates over the list. An empty list gives 0, which the RunList overload
  ''' of the estimator then counts as a bad machine.
  ''' </summary>
  Public Function GetEstimate(ByVal list As RunList) As Double
    If System.Double.IsNaN(_a) OrElse System.Double.IsNaN(_b) Then Return -1
    ' -- For each run in the list, get an estimated time to complete, then add up
    Dim TotalTime As Double = 0
    For run As Integer = 0 To list.Count - 1
      TotalTime += GetEstimate(list.GetRunAt(run).RunControl)
    Next
    Return TotalTime
  End Function
#End Region
#Region " Member variables "
  Private _Name As String
  Private _x As New List(Of Double)
  Private _y As New List(Of Double)
  Private _RunCount As Integer
  Private _a As Double = System.Double.NaN
  Private _b As Double = System.Double.NaN
#End Region
End Class
Public MustInherit Class RunExecutor
#Region " Definition of enumerations "
  Public Enum RunExecType
    AP_NORMAL
    AM_NORMAL
    AM_SUBDIR
    AP_REMOTE
    AM_REMOTE
    UNKNOWN
  End Enum
#End Region
#Region " Private member variables "
  ''' <summary>
  ''' Shared by all executors and advanced in the constructor, so IDs are 1, 2, 3 in creation order.
  ''' </summary>
  Private Shared m_NextID As Integer = 1     ' allow for run identification.
  Private m_Type As RunExecType = RunExecType.UNKNOWN
  Private m_UserRunTimeExpired As Boolean = False
  Private m_ExecutionStopped As Boolean = False
  Private StopMutex As New Object
  Private m_LastError As String = String.Empty
  Private m_Name As String = String.Empty
  Private m_ServVer As String = String.Empty
  Private m_ID As Integer = 0
  Private m_RunStartTime As Long = 0
#End Region
#Region " Clear references from RunExecutor "
#End Region
#Region " Constructor "
  Protected Sub New(ByVal theType As RunExecutor.RunExecType, ByVal theServer As RunServer)
    m_Type = theType
    m_Name = theServer.Name
    m_ServVer = theServer.Version
    ' new ID
    m_ID = m_NextID
    m_NextID = m_NextID + 1
  End Sub
#End Region
#Region " Global attributes of this Queue "
  Public ReadOnly Property ID() As Integer
    Get
      Return m_ID
    End Get
  End Property
#End Region
#Region "ToString - return name"
  Public Overrides Function ToString() As String
    Return m_Name
  End Function
  ''' <summary>
  ''' Adds the version only when one is known, so a name "S1" with version "2" gives "S1 (v2)".
  ''' </summary>
  Public ReadOnly Property ServerInfo() As String
    Get
      If m_ServVer <> String.Empty Then
        Return m_Name & " (v" & m_ServVer & ")"
      End If
      Return m_Name
    End Get
  End Property
  Public Property LastError() As String
    Get
      Return m_LastError
    End Get
    Set(ByVal value As String)
      ' Nothing is stored as an empty string so readers can always compare against String.Empty.
      If IsNothing(value) Then
        m_LastError = String.Empty
      Else
        m_LastError = value
      End If
    End Set
  End Property
#End Region
#Region " Event Notifications "
  Public Delegate Sub OnStatusChangedDelegate(ByVal theStatus As String, ByVal theName As String, ByVal theID As Integer)
  ''' <summary>
  ''' Shared event: a single subscription receives status from every executor, which is identified
  ''' by the name and ID passed along.
  ''' </summary>
  Public Shared Event OnStatusChanged As OnStatusChangedDelegate
  Public Sub StatusChanged(ByVal theStatus As String)
    RaiseEvent OnStatusChanged(theStatus, m_Name, m_ID)
  End Sub
#End Region
#Region " Shared accessors and modifiers "
  Public Property UserRunTimeExpired() As Boolean
    Get
      Return m_UserRunTimeExpired
    End Get
    Set(ByVal value As Boolean)
      m_UserRunTimeExpired = value
    End Set
  End Property
  ''' <summary>
  ''' Both reading and writing go through StopMutex, so a stop request set on one thread is seen by
  ''' the thread running the executor.
  ''' </summary>
  Public Property ExecutionStopped() As Boolean
    Get
      SyncLock StopMutex
        Return m_ExecutionStopped
      End SyncLock
    End Get
    Set(ByVal value As Boolean)
      SyncLock StopMutex
        m_ExecutionStopped = value
      End SyncLock
    End Set
  End Property
  Public ReadOnly Property Type() As RunExecType
    Get
      Return m_Type
    End Get
  End Property
  Public Overridable Function ReadyToExecute() As Boolean
    ' Default - can be overridden in subclasses to provide a different response.
    Return True
  End Function
  Public Overridable Function WantToDoRun(ByVal thisRun As Run) As Boolean
    ' Default - can be overridden in subclasses to provide a different response.
    Return False
  End Function
  Public Overridable Function Valid() As Boolean
    ' Default - can be overridden in subclasses to provide a different response.
    Return True
  End Function
#End Region
#Region " functions to control run time "
  Public Sub SetRunStartTime()
    m_RunStartTime = ASEnvironment.CurrentMilliSeconds
  End Sub
  ''' <summary>
  ''' Returns the whole seconds since SetRunStartTime, or -1 if it was never called. 2500 ms elapsed
  ''' gives CLng(2.5) = 2, because CLng rounds halves to even.
  ''' </summary>
  Public ReadOnly Property RunTime() As Long
    Get
      If (m_RunStartTime = 0) Then Return -1
      Return CLng((ASEnvironment.CurrentMilliSeconds - m_RunStartTime) / 1000)
    End Get
  End Property
#End Region
#Region "Reset the factors before doing next run"
  ''' <summary>
  ''' One lock shared by every executor, so factor resets run one at a time across all threads.
  ''' </summary>
  Protected Shared MFFFileMutex As Object = New Object
  Public Function ResetFactorsThreadSafe(ByVal thisRun As Run, ByVal origvals As FactorValuePairList) As Boolean
    Dim success As Boolean = True
    ' -- Reading of files (particularly MFF files) can only be done by one thread at a time
    SyncLock MFFFileMutex
      success = ResetFactors_X(thisRun, origvals)
    End SyncLock
    Return success
  End Function
  Protected Function ResetFactors_X(ByVal thisRun As Run, ByVal origvals As FactorValuePairList) As Boolean
    ' Works on a copy of the run's current values, expanding multi-factor entries before
    ' collecting implementors, so each implementor resets once.
    Dim oldvals As FactorValuePairList = thisRun.FVals.Clone
    FixMultipleFactorImplementors(oldvals)
    Dim ImplList As List(Of FactorImplementor) = GetFactorImplementors(oldvals)
    For Each implF As FactorImplementor In ImplList
      If implF Is Nothing Then Continue For
      implF.ResetFactors()
    Next
    Return True
  End Function
#End Region
#Region "Apply the factors required for a run"
  ''' <summary>
  ''' Runs each implementor in the order GetFactorImplementors gives and calls DoFactors with only
  ''' the pairs that resolve to it. A pair whose factor yields no implementor records a reason and
  ''' returns False at once. A failing DoFactors is recorded and counted while the remaining
  ''' implementors still run, so the result is True only when every call succeeded.
  ''' </summary>
  Protected Function ApplyFactors(ByVal thisRun As Run, ByVal rc As RunControl, ByVal rs As RandomSeed, ByVal origvals As FactorValuePairList) As Boolean
    Dim newvals As FactorValuePairList = origvals.Clone    ' -- to be changed so the correct factors for the runcontrol are done
    FixMultipleFactorImplementors(newvals)
    Dim ImplList As List(Of FactorImplementor) = GetFactorImplementors(newvals)
    Dim imp As FactorImplementor
    Dim FactorList As FactorValuePairList
    Dim vpair As FactorValuePair
    Dim failcount As Integer = 0
    Dim idxF As Integer
    FactorList = New FactorValuePairList
    For Each imp In ImplList
      If imp Is Nothing Then Continue For
      ' -- Pick out only those factor value pairs that need this implementor
      FactorList.List.Clear()
      For idxF = 0 To newvals.Count - 1
        vpair = newvals.Item(idxF)
        ' May not select an implementor for Template (AutoMod) factors
        If IsNothing(vpair.Factor.GetImplementor(vpair)) Then
          thisRun.ErrorReasons.Add("GetImplementor FAILED: Factor implementation failed")
          ASEnvironment.Msg("The Call to GetImplementor for factor """ & vpair.Factor.Name & """ returned Null." & vbCrLf & vbCrLf & _
            "This was either do to attempting to use a factor type that is not implemented for use with runs or a failure of the code." & vbCrLf & _
            "Please contact either Alex or Jordan to determine which is the case.", MsgBoxStyle.Critical, "GetImplementor FAILED")
          Return False    ' Abort run, but dont throw away current state of info
        End If
        If vpair.Factor.GetImplementor(vpair).Equals(imp) Then FactorList.AddFactorValuePair(vpair)
      Next
      ' -- Apply this implementor to all factors
      If Not imp.DoFactors(FactorList, rc, rs) Then
        ' -- IF do factors threw an exception then thisRun.ErrorReasons should be immediately available to the main thread (IsErrorRun = True)
        If Not IsNothing(thisRun.ErrorReasons) Then
          If imp.LastError <> String.Empty Then
            thisRun.ErrorReasons.Add(imp.LastError)
          Else
            thisRun.ErrorReasons.Add("Error: The factors for a run could not be applied.")
          End If
        End If
        failcount += 1
      End If
    Next imp
    Return (failcount = 0)
  End Function
  ''' <summary>
  ''' Builds an ordered list without duplicates: the random-seed implementor first, the run-control
  ''' implementor next unless it is the same object, then each factor's implementor, then the
  ''' AutoMod data-file implementors. Entries may be Nothing, which callers skip.
  ''' </summary>
  Private Function GetFactorImplementors(ByVal vals As FactorValuePairList) As List(Of FactorImplementor)
    Dim ImplList As New List(Of FactorImplementor)
    Dim implF As FactorImplementor
    Dim implRSEED As FactorImplementor
    implRSEED = ASModel.Model.GetRandomSeedImplementor()
    implF = ASModel.Model.GetRunControlImplementor()
    ImplList.Add(implRSEED)
    If Not ImplList.Contains(implF) Then ImplList.Add(implF)
    Dim imp As FactorImplementor
    Dim valF As FactorValuePair
    Dim idxF As Integer
    For idxF = 0 To vals.Count - 1
      valF = vals.Item(idxF)
      imp = valF.Factor.GetImplementor(valF)
      If Not ImplList.Contains(imp) Then ImplList.Add(imp)
    Next idxF
    If ASModel.Type = ASModel.ModelType.AutoMod Then
      For Each dfile As DataFile In DataFileContainer.AllDataFiles
        If Not ImplList.Contains(dfile.Implementor) Then ImplList.Add(dfile.Implementor)
      Next
    End If
    Return ImplList
  End Function
  ''' <summary>
  ''' Replaces each pair handled by a MultipleFactorImplementor with that implementor's own pairs,
  ''' appended at the end. Stepping ix back after Remove stops the item that shifted into its place
  ''' from being skipped. The appended pairs are examined too, because Count is rechecked on every
  ''' pass.
  ''' </summary>
  Private Sub FixMultipleFactorImplementors(ByVal vals As FactorValuePairList)
    Dim ix As Integer = 0
    While ix < vals.Count
      Dim valF As FactorValuePair = vals.Item(ix)
      Dim imp As FactorImplementor = valF.Factor.GetImplementor(valF)
      If TypeOf imp Is MultipleFactorImplementor Then
        vals.Remove(ix)
        ix -= 1
        Dim mimp As MultipleFactorImplementor = CType(imp, MultipleFactorImplementor)
        For i As Integer = 0 To mimp.FVals.Count - 1
          vals.AddFactorValuePair(mimp.FVals.Item(i))
        Next
      End If
      ix += 1
    End While
  End Sub
#End Region
  Public MustOverride Function ExecuteRun(ByVal run As Run) As Boolean
  Public MustOverride Function RunCompleted() As Boolean
  Public MustOverride Function Status() As ASConst.RunStatus
  Public MustOverride Sub StopExecution()
  Public MustOverride Sub ClearRunInfo()
  Public MustOverride Function CurrentlyRunning() As Boolean
  Public MustOverride Function CanDoRuns() As Boolean
  Public MustOverride Function GetCurrentRun() As Run
  Public MustOverride Function PrepareForResultSaving() As Boolean
  Public Overridable Sub ForgetCurrentRun()
  End Sub
End Class
''' <summary>
''' An index-based enumerator that starts before the first item, so MoveNext must be called before
''' Current.
''' </summary>
Public Class RunListEnum
  Implements System.Collections.IEnumerator
  Private _currentIdx As Integer = -1
  Private _RunList As RunList = Nothing
  Public Sub New(ByVal runs As RunList)
    _RunList = runs
  End Sub
  Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
    Get
      Try
        Return _RunList(_currentIdx)
      Catch e As IndexOutOfRangeException
        ' An IndexOutOfRangeException from the list indexer becomes InvalidOperationException,
        ' which is what IEnumerator.Current raises before the start or past the end.
        Throw New InvalidOperationException
      End Try
    End Get
  End Property
  Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
    _currentIdx += 1
    ' Returns False once the index reaches Count, and the index keeps advancing on further calls.
    Return (_currentIdx < _RunList.Count())
  End Function
  Public Sub Reset() Implements System.Collections.IEnumerator.Reset
    _currentIdx = -1
  End Sub
End Class
