Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic
Imports System.Collections.Generic
Imports System.Linq

' We say that the single run executor can be *only* executing when invoked to do so.  Otherwise, it is not 
' active.  This means that it actually both sends events AND states and receives calls.
Public Class SingleRunExecutor
	Inherits RunListExecutor

	Private _RunExecutor As RunExecutor
	Private _Runs As RunList = Nothing
	Private _CurrentRun As Run
	Private _StartTime As Double


	Public Sub New(ByVal exec As RunExecutor)
		_RunExecutor = exec
	End Sub

	Public Sub New(ByVal exec As RunExecutor, ByVal isDebug As Boolean)
		MyBase.New(isDebug)
		_RunExecutor = exec
	End Sub


	''' <summary>
	''' Keeps newruns and takes runs from its front as they start. At most one run is started, so
	''' the return value is 0 or 1. If a run is already current, it is only checked. An empty list
	''' clears both the list and the current run. In debug mode the current run is forgotten first.
	''' </summary>
	Public Overrides Function ExecuteRuns(ByVal newruns As RunList) As Integer
		Dim runsStarted As Integer = 0

		If IsDebug Then
			_CurrentRun = Nothing
			_RunExecutor.ForgetCurrentRun()
		End If
		_Runs = newruns
		If _Runs.Count() = 0 Then
			_CurrentRun = Nothing
			_Runs = Nothing
		Else
			If Not IsNothing(_CurrentRun) Then
				CheckRuns()
			Else
				If StartNextRun() Then
					runsStarted += 1
				End If
			End If
		End If
		Return runsStarted
	End Function

	' Add the run to the list of runs to be executed.
	Public Overrides Sub ReassignRun(ByVal theRun As Run)
		' When no list is held, the run is dropped. Otherwise it is appended unsorted at the end.
		If Not IsNothing(_Runs) Then
			_Runs.Add(theRun)
		Else
			Return
		End If
	End Sub

	Public Overrides ReadOnly Property RunCount() As Integer
		Get
			If Not IsNothing(_Runs) Then
				Return _Runs.Count()
			End If
			Return 0
		End Get
	End Property

	' To determine if the single run executor is running a job
	Public Overrides ReadOnly Property IsExecuting() As Boolean
		Get
			Return Not IsNothing(_CurrentRun)
		End Get
	End Property

	Public Overrides Sub InitExecutorsBeforeRunning()
		_RunExecutor.ExecutionStopped = False
		_RunExecutor.StatusChanged("Initializing...")
	End Sub

	' We check the status of the run at various intervals.  Three possibilities:
	' The runs failed
	' The runs completed - great.  
	' The runs completed, but there was an error in assembling the reports.
	Public Overrides Function CheckRuns() As Boolean

		If _CurrentRun Is Nothing Then
			Return True
		End If

		' The time limit is tested before completion, so an expired run counts as failed even if
		' it also finished.
		Dim timeExpired As Boolean = _RunExecutor.UserRunTimeExpired
		If timeExpired Then
			_RunExecutor.ClearRunInfo()
			_CurrentRun.SetErrorReasons("User defined run time limit was exceeded.")
		End If

		If timeExpired OrElse RunIsDone() Then
			' RunHadError is evaluated only when time did not expire, so LastError is recorded on
			' the run only in that case.
			Dim invokeError As Integer = If(Not timeExpired AndAlso Not RunHadError(), 0, 1)

			Dim processingError As Boolean = (invokeError <> 0)
			Dim doneRun As Run
			doneRun = _CurrentRun
			_CurrentRun = Nothing

			If IsDebug Then
			Else
				If processingError = True Then
					' -1000000 marks a failed run. A successful run's RunTime is elapsed whole
					' seconds: 125400 ms gives 125.
					doneRun.RunTime = -1000000
				Else
					doneRun.RunTime = Math.Round((((ASEnvironment.CurrentMilliSeconds) - _StartTime)) / 1000.0)
				End If
			End If
			If (Not IsDebug) AndAlso (processingError = False) Then
				' Reports are saved only for successful runs outside debug mode. A failed save
				' turns the run into a failure and it is counted as failed.
				If ASModel.Model.ResultSaver.SaveResults(doneRun, _RunExecutor) Then
					'now we're definitely set
				Else
					doneRun.SetErrorReasons("Couldn't save reports: " + ASModel.Model.ResultSaver.ErrorMessage)
					processingError = True
				End If
			End If
			If processingError = True Then
				If timeExpired = True Then
					ASConst.Messages.RaiseOnError(ASConst.Messages.RunTimeExpired(doneRun.Id), ASConst.MsgType.eWARNING)
				Else
					ASConst.Messages.RaiseOnError("Run " & doneRun.Id.ToString() & " has failed.", ASConst.MsgType.eERROR)
				End If
				If (Not IsDebug) Then
					ASRunExecutionManager.RunCounter.IncrementFailedCnt(1)
				End If
            Else
                If (Not IsDebug) Then
                    ASRunExecutionManager.RunCounter.IncrementPassedCnt(1)
                End If
            End If

            If (Not IsDebug) Then
                doneRun.IsErrorRun = processingError
                RunContainer.ParseReports(doneRun)
            End If

            ' Returns True only once the list is used up. After that _Runs is Nothing and
            ' ReassignRun ignores new runs.
            If _Runs.Count() = 0 Then
                _Runs = Nothing
                Return True
            End If
            StartNextRun()
        End If
        Return False
    End Function

    ''' <summary>
    ''' The remaining list is kept. The next ExecuteRuns call replaces it.
    ''' </summary>
    Public Overrides Sub StopExecution()
        _RunExecutor.StopExecution()
        _CurrentRun = Nothing
    End Sub

    ' We don't have to verify if the requested run is currently runable because in the current
    ' scheme, only one runlistExecutor can affect a given run.  So, since we know it *is*
    ' runable and it was CREATED by the runlist executor ... we can just do it!
    '
    Private Function StartNextRun() As Boolean
        ' Requires a non-empty list. The start time is taken after StartRun, so startup time is
        ' excluded from RunTime. Returns True even when StartRun fails.
        _CurrentRun = _Runs(0)
        _Runs.RemoveAt(0)
        StartRun(_CurrentRun)
        _StartTime = (ASEnvironment.CurrentMilliSeconds)
        Return True
    End Function

    Public Overrides Function NumCurrentlyRunning() As Integer
        If _RunExecutor.CurrentlyRunning() Then
            Return 1
        End If
        Return 0
    End Function

    Public Overrides Function Valid() As Boolean
        Return False
    End Function

    '***************************************
    ' Private functions
    '***************************************

    Protected Function StartRun(ByVal thisRun As Run) As Boolean
        Dim depends As Boolean = _RunExecutor.ExecuteRun(thisRun)

        If Not depends Then
            ' Errors that occur during startup are reported here, while _CurrentRun stays set to
            ' the run.
            ASRunExecutionManager.FailedToStartRun(_RunExecutor, thisRun)
        End If
        Return depends
    End Function

    Protected Function RunIsDone() As Boolean
        Return _RunExecutor.RunCompleted()
    End Function

    ''' <summary>
    ''' As a side effect, a non-empty LastError is stored on the current run.
    ''' </summary>
    Protected Function RunHadError() As Boolean
        Dim err As String = _RunExecutor.LastError
        If err <> String.Empty Then
            _CurrentRun.SetErrorReasons(err)
        End If
        Return (err <> String.Empty)
    End Function

    Public Overrides Function CanDoRuns() As Boolean
        Return _RunExecutor.CanDoRuns()
    End Function
End Class
