' Hands a shared queue of runs to a pool of run executors so several runs go at once. ExecuteRuns
' sets up or extends the queue and gives a run to each idle executor. CheckRuns is called over and
' over. It finishes each run an executor has completed: it resets factors, records errors and run
' time, saves results, counts passes and failures, and parses reports. Then it gives that executor
' another queued run. StartNextRun decides which queued run an executor takes, favouring runs no
' other executor wants. Subclasses fill the pool through GetExecutors, called from
' SetupRunExecutors, and the pool is emptied whenever the parallel execution setup changes.
Imports System.Collections.Generic

''' <summary>
''' 'Classes that inherit from this class
''' will run multiple runs in parallel
''' </summary>
Public MustInherit Class ParallelRunExecutor
    Inherits RunListExecutor


    ''' <summary>
    ''' True from the first ExecuteRuns until StopExecution, or until a CheckRuns pass finds nothing
    ''' in flight. While it is true, further ExecuteRuns calls append to the queue instead of
    ''' replacing it.
    ''' </summary>
    Private _Executing As Boolean = False

    ''' <summary>
    ''' Queue of runs not yet started. StartNextRun removes from it and ReassignRun appends to it.
    ''' It stays Nothing until the first ExecuteRuns.
    ''' </summary>
    Private _Runs As RunList

#Region "Setup"

    Public Sub New()
        ' Subscribes to setup changes so a stale pool is dropped and later rebuilt.
        AddHandler ServerContainer.OnParallelExecutionSetupChanged, AddressOf OnParallelExecutionSetupChanged_Handler
    End Sub

#End Region

    Private Sub OnParallelExecutionSetupChanged_Handler()
        ' With the pool empty, the next SetupRunExecutors call builds it again through
        ' GetExecutors.
        m_RunExecutors.Clear()
    End Sub

#Region "Common Functions"
    ''' <summary>
    ''' Pool of executors; each reports at most one current run through GetCurrentRun.
    ''' </summary>
    Protected m_RunExecutors As New List(Of RunExecutor)

    ''' <summary>
    ''' Returns how many runs were taken from the queue in this call. With three idle executors and
    ''' two queued runs, the first two take one each, the third finds the queue empty, and the
    ''' result is 2.
    ''' </summary>
    Public Overrides Function ExecuteRuns(ByVal newRuns As RunList) As Integer
        Dim numStarted As Integer = 0
        If _Executing Then
            For i As Integer = 0 To newRuns.Count - 1
                _Runs.Add(newRuns(i))
            Next
        Else
            _Executing = True
            ' The caller's list itself becomes the queue, so StartNextRun's RemoveAt shrinks that
            ' same list.
            _Runs = newRuns
        End If
        For Each exec As RunExecutor In m_RunExecutors
            ' Busy executors are skipped here; CheckRuns refills them once their run is finished.
            If Not exec.CurrentlyRunning AndAlso StartNextRun(exec) Then
                numStarted += 1
            End If
        Next
        Return numStarted
    End Function

    ''' <summary>
    ''' A run handed back goes to the end of the queue. It is dropped if no queue exists yet.
    ''' </summary>
    Public Overrides Sub ReassignRun(ByVal theRun As Run)
        If Not IsNothing(_Runs) Then
            _Runs.Add(theRun)
        End If
    End Sub

    Public Overrides ReadOnly Property RunCount() As Integer
        Get
            If Not IsNothing(_Runs) Then Return _Runs.Count
            Return 0
        End Get
    End Property

    Public Overrides ReadOnly Property IsExecuting() As Boolean
        Get
            Return _Executing
        End Get
    End Property

    ''' <summary>
    ''' Each executor is stopped and cleared in its own Try blocks, so one failure does not keep the
    ''' rest from stopping.
    ''' </summary>
    Public Overrides Sub StopExecution()
        For Each exec As RunExecutor In m_RunExecutors
            Try
                exec.StopExecution()
            Catch ex As Exception
                'Do nothing
            End Try
            Try
                exec.ClearRunInfo()
            Catch ex As Exception
                'Do nothing
            End Try
        Next
        _Executing = False
    End Sub

    ''' <summary>
    ''' countRuns becomes True when any executor still has a run in flight or was just given a new
    ''' one. The result is True only when none was and the queue is empty.
    ''' </summary>
    Public Overrides Function CheckRuns() As Boolean
        Dim countRuns As Boolean = False
        For Each exec As RunExecutor In m_RunExecutors
            Dim currentRun As Run = exec.GetCurrentRun
            If IsNothing(currentRun) Then
                If StartNextRun(exec) Then countRuns = True
            Else
                ' On a time-limit overrun the executor is cleared and the run gets its error
                ' reason at once. RunCompleted is not consulted, and the run falls through to
                ' reporting.
                Dim doSaveError As Boolean = exec.UserRunTimeExpired
                If doSaveError Then
                    exec.ClearRunInfo()
                    currentRun.SetErrorReasons("User defined run time limit was exceeded.")
                End If
                If Not doSaveError Then 'Else bypass step above to finish reporting on this run
                    ' A run still in progress counts as in flight; the executor is left alone for
                    ' this pass.
                    If Not exec.RunCompleted Then
                        countRuns = True
                        Continue For
                    End If
                End If 'Else bypass step above to finish reporting on this run
                Dim tempType As String = exec.GetType.ToString

                exec.ResetFactorsThreadSafe(currentRun, currentRun.FVals)
                If exec.Status <> ASConst.RunStatus.StartFailed Then 'If execution never even started, don't save the run
                    Dim execLastError As String = String.Empty
                    Dim errorSeen As Boolean = False
                    If Not doSaveError Then
                        execLastError = exec.LastError
                        If execLastError <> String.Empty Then
                            currentRun.SetErrorReasons(execLastError)
                        End If
                    End If
                    ' A run is an error run if its time expired or the executor left a LastError.
                    ' Later save failures can also set this flag.
                    errorSeen = doSaveError OrElse execLastError <> String.Empty
                    If Not errorSeen Then
                        currentRun.RunTime = exec.RunTime
                    Else
                        ' Failed runs get the fixed value -1000000.0 in place of the executor's
                        ' measured run time.
                        currentRun.RunTime = -1000000.0
                    End If
                    Dim hadResultSaveWithoutErrors As Boolean = exec.PrepareForResultSaving()
                    If hadResultSaveWithoutErrors Then
                        ' Remote executors skip the result saver. A save failure is recorded only
                        ' when no earlier error exists, so the first reason is kept.
                        If exec.Type <> RunExecutor.RunExecType.AM_REMOTE AndAlso Not ASModel.Model.ResultSaver.SaveResults(currentRun, exec) Then
                            'Result saver can't load this runtype
                            If Not errorSeen Then
                                currentRun.SetErrorReasons("Couldn't save reports: " & ASModel.Model.ResultSaver.ErrorMessage)
                                errorSeen = True
                            End If
                        End If
                    Else
                        If Not errorSeen Then
                            currentRun.SetErrorReasons(exec.LastError)
                            errorSeen = True
                        End If
                    End If
                    ' Time-limit failures use their own message, and every failure bumps the
                    ' failed counter used by the limit check below.
                    If errorSeen Then
                        If doSaveError Then
                            ASConst.Messages.RaiseOnError(ASConst.Messages.RunTimeExpired(currentRun.Id), ASConst.MsgType.eERROR)
                        Else
                            ASConst.Messages.RaiseOnError("Run " & currentRun.Id.ToString & " has failed. " & exec.LastError, ASConst.MsgType.eERROR)
                        End If
                        ASRunExecutionManager.RunCounter.IncrementFailedCnt(1)
                    Else
                        ASRunExecutionManager.RunCounter.IncrementPassedCnt(1)
                    End If
                    currentRun.IsErrorRun = errorSeen
                    'Trigger evaluate postrun code for this run.
                    RunContainer.ParseReports(currentRun)
                End If
                ' Refilling stops once failures reach ErrorRunLimit. With a limit of 5, after the
                ' fifth failure no executor gets a new run, and the loop winds down as current
                ' runs finish.
                If ASRunExecutionManager.RunCounter.FailedCnt < ASModel.Model.Properties.ErrorRunLimit Then
                    If _Runs.Count > 0 Then
                        If StartNextRun(exec) Then
                            countRuns = True
                        Else
                            exec.StatusChanged("Can't make Runs.")
                        End If
                    Else
                        exec.StatusChanged("Done")
                    End If
                End If
            End If
        Next
        ' When refilling stopped with runs still queued, _Executing is cleared but the return
        ' stays False because RunCount is not zero.
        If Not countRuns Then _Executing = False
        Return (Not countRuns) AndAlso (RunCount = 0)
    End Function

    ''' <summary>
    ''' Picks a run in up to three passes. First: one this executor wants and no other executor
    ''' wants. Second: any this executor wants. Third: any no other executor wants. Otherwise it
    ''' takes the first queued run. It returns True once a run has been removed and handed over,
    ''' including when ExecuteRun reports failure and FailedToStartRun takes the run.
    ''' </summary>
    Private Function StartNextRun(ByVal exec As RunExecutor) As Boolean
        If _Runs.Count = 0 Then Return False
        If Not exec.CanDoRuns() Then Return False
        If Not exec.ReadyToExecute() Then
            If exec.LastError <> String.Empty Then
                ASConst.Messages.RaiseOnError(exec.LastError, ASConst.MsgType.eERROR)
            End If
            Return False
        End If 'exec.ReadyToExecute
        Dim startSuccessful As Boolean
        Dim aRun As Run
        Dim runX As Integer
        runX = (-1)
        ' Example: executors A and B, queue [r0 wanted by both, r1 wanted only by A]. A takes r1
        ' here, leaving r0 for B.
        For i As Integer = 0 To _Runs.Count - 1
            aRun = _Runs(i)
            If Not exec.WantToDoRun(aRun) Then Continue For
            Dim j As Integer
            For j = 0 To m_RunExecutors.Count - 1
                Dim thisExec As RunExecutor = m_RunExecutors.ElementAt(j)
                If Not thisExec.Equals(exec) AndAlso thisExec.WantToDoRun(aRun) Then Exit For
            Next
            ' j reaches the pool size only if the inner loop ran to the end without finding
            ' another executor that wants the run.
            If j = m_RunExecutors.Count Then
                'Only want to do this run if no other run executor
                'wants this run
                runX = i
                Exit For
            End If
        Next

        ' Second pass: give up on exclusivity and take the first run this executor wants.
        If runX < 0 Then
            For i As Integer = 0 To _Runs.Count - 1
                aRun = _Runs(i)
                If exec.WantToDoRun(aRun) Then
                    runX = i
                    Exit For
                End If
            Next
        End If

        ' Third pass: ignore this executor's wishes and take a run that no other executor would
        ' claim.
        If runX < 0 Then
            For i As Integer = 0 To _Runs.Count - 1
                aRun = _Runs(i)
                Dim j As Integer
                For j = 0 To m_RunExecutors.Count - 1
                    Dim thisExec As RunExecutor = m_RunExecutors.ElementAt(j)
                    If Not thisExec.Equals(exec) AndAlso thisExec.WantToDoRun(aRun) Then Exit For
                Next
                If j = m_RunExecutors.Count Then
                    'Only want to do this run if no other run executor
                    'wants this run
                    runX = i
                    Exit For
                End If
            Next
        End If

        'runX is now the next run to do
        If runX < 0 Then runX = 0

        ' The run leaves the queue before ExecuteRun, so a failed start does not leave it queued
        ' to be picked again.
        aRun = _Runs(runX)
        _Runs.RemoveAt(runX)
        startSuccessful = exec.ExecuteRun(aRun)
        If Not startSuccessful Then
            ASConst.Messages.RaiseOnError(exec.LastError, ASConst.MsgType.eERROR)
            'This handles the running we just removed due to execute error.
            ASRunExecutionManager.FailedToStartRun(exec, aRun)
        End If
        Return True
    End Function

    Public Overrides Function NumCurrentlyRunning() As Integer
        Dim n As Integer
        For Each exec As RunExecutor In m_RunExecutors
            If exec.CurrentlyRunning Then
                n += 1
            End If
        Next
        Return n
    End Function

    Public Overrides Function Valid() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Builds the pool only when it is empty, so repeated calls keep existing executors. No local
    ''' runs are requested while the local server is disabled.
    ''' </summary>
    Protected Sub SetupRunExecutors()
        If m_RunExecutors.Count = 0 Then
            Dim numLocal As Integer = 0
            If ServerContainer.LocalServer.Enabled Then numLocal = ServerContainer.LocalServer.NumRuns

            GetExecutors(numLocal, ServerContainer.AllRunServers)
        End If
    End Sub

    'Overridden version used instead of at individual run
    Public Overrides Function CanDoRuns() As Boolean
        ' The pool can do runs if any one executor can; an empty pool returns False.
        For Each exec As RunExecutor In m_RunExecutors
            If exec.CanDoRuns Then
                Return True
            End If
        Next
        Return False
    End Function

#End Region

#Region "Abstract Functions"
    ''' <summary>
    ''' Subclasses add their executors to m_RunExecutors: numLocal for the local machine, plus
    ''' whatever they build from the server list.
    ''' </summary>
    Protected MustOverride Sub GetExecutors(ByVal numLocal As Integer, ByVal machinelist As IList(Of RunServer))
#End Region

End Class
