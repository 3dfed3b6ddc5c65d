Imports System.Threading

''' <summary>
''' Executes a run through a process thread started by ASRunExecutionManager; subclasses supply
''' GetCommand and the preparation hooks.
''' </summary>
Public MustInherit Class ChildSRunExecutor
    Inherits RunExecutor

    Private _ChildProc As Process = Nothing
    Private _OutputFileName As String = String.Empty

    Protected _CurrentRun As Run = Nothing
    Protected _EnvVariables As Dictionary(Of String, String)

    Private m_SysProcFinished As Boolean = False
    ''' <summary>
    ''' SysProcFinished is read and written under this lock so a writer on another thread and
    ''' the polling caller see a consistent value.
    ''' </summary>
    Private SysProcMutex As New Object()

    Public Sub New(ByVal theType As RunExecType)
        MyBase.New(theType, ServerContainer.LocalServer)
    End Sub

    Public Sub New(ByVal theType As RunExecType, ByVal outFile As String)
        MyBase.New(theType, ServerContainer.LocalServer)
        _OutputFileName = outFile
        _ChildProc = Nothing
    End Sub
    Public Property SysProcFinished() As Boolean
        Get
            SyncLock SysProcMutex
                Return m_SysProcFinished
            End SyncLock
        End Get
        Set(ByVal value As Boolean)
            SyncLock SysProcMutex
                m_SysProcFinished = value
            End SyncLock
        End Set
    End Property


    Public Property ChildProcess() As Process
        Get
            Return _ChildProc
        End Get
        Set(ByVal value As Process)
            _ChildProc = value
        End Set
    End Property

    Public MustOverride Function GetCommand(ByVal thisRun As Run) As String()

    Public Overrides Function ExecuteRun(ByVal thisRun As Run) As Boolean
        StatusChanged("Executing " & thisRun.ToString & "...")
        thisRun.ServerInfo = Me.ServerInfo
        '11-16-11 - Apply factors lock run executor before we prepare to run, not just around the ApplyFactors call
        SyncLock MFFFileMutex
            '3-10-11 - apply factors before prepare to run PrepareToRun() so that non
            ' run specific references to controls in factor programming 
            'can be resolved -- needed for awarebase AW_UseMFF, AW_Method, and AW_Setpoint

            If Not ApplyFactors(thisRun, thisRun.RunControl, thisRun.RandomSeed, thisRun.FVals) Then
                LastError = "Couldn't apply factors for Run" & thisRun.Id.ToString
                Return False
            End If

            ' Runs inside the same lock as ApplyFactors, so no other executor changes the
            ' applied factors between the two steps.
            If Not PrepareToRun() Then
                ResetFactors_X(thisRun, thisRun.FVals)
                If String.IsNullOrEmpty(LastError) Then LastError = "Couldn't prepare Run" & thisRun.Id.ToString
                _ChildProc = Nothing
                Return False
            End If
        End SyncLock 'MFFFileMutex

        ' Set before the thread starts so RunCompleted and StopExecution can reset this run's
        ' factors.
        _CurrentRun = thisRun
        ASRunExecutionManager.StartRunProcessThread(Me, thisRun, ASModel.Model.Properties.RunTimeLimit)
        ' True means the run was started; completion is found later by polling RunCompleted.
        Return True 'true to keep streaming
    End Function

    ''' <summary>
    ''' True means the executor is finished with the run, including when no process is set;
    ''' False means poll again.
    ''' </summary>
    Public Overrides Function RunCompleted() As Boolean
        If _ChildProc Is Nothing = True Then
            LastError = "ChildSRunExecutor called with no run"
            _OutputFileName = String.Empty
            Return True
        End If
        If Not SysProcFinished Then Return False
        Dim procExitValue As Integer = 0
        Try
            ' Process.ExitCode throws while the process has not exited, which is treated as
            ' still running.
            procExitValue = _ChildProc.ExitCode
        Catch ex As Exception
            Return False
        End Try
        If procExitValue = 0 Then
            LastError = String.Empty
        Else
            ' CheckRuns reads LastError to mark the run as failed.
            LastError = "The run failed: It's exit value was " & procExitValue.ToString
            ASConst.Messages.RaiseOnError(LastError, ASConst.MsgType.eERROR)
        End If
        Dim tempType As String = Me.GetType.ToString

        SyncLock MFFFileMutex
            ResetFactors_X(_CurrentRun, _CurrentRun.FVals)
        End SyncLock

        _ChildProc = Nothing
        _CurrentRun = Nothing
        Return True
    End Function

    Public Overrides Function Status() As ASConst.RunStatus
        Return ASConst.RunStatus.UNKNOWN 'Since this may be called from another thread
    End Function

    Public Overrides Function CurrentlyRunning() As Boolean
        Return IsNothing(_ChildProc) = False
    End Function


    Public Overrides Sub StopExecution()
        ExecutionStopped = True
        'Kill the child process

        ' 2-2-11: Switch to use .NET Process Kill method
        'Does not require setting the user's password as previous kill method did
        'Use kill with a tree to cover cmd exe shell and launched EXE can be killed
        Try
            ' Kill errors are ignored, such as a process that already exited.
            If IsNothing(_ChildProc) = False Then
                _ChildProc.Kill()
            End If
        Catch ex As Exception
            'Do nothing
        End Try
        If IsNothing(_CurrentRun) = False Then
            SyncLock MFFFileMutex
                Try
                    ResetFactors_X(_CurrentRun, _CurrentRun.FVals)
                Catch ex As Exception
                    ' do nothing
                End Try
            End SyncLock
        End If
        ' mimic return from PostRun to initiate saving error/abort run log entry
        ', restartng instrument, and saving error again on failed restart, etc. 
        ', but not trying again to reset factors as we just did so above in try block
        ' 5-13-10
        If Not UserRunTimeExpired Then
            ClearRunInfo()
        End If
    End Sub

    Public Overrides Sub ClearRunInfo()
        _ChildProc = Nothing
        _CurrentRun = Nothing
        LastError = String.Empty
    End Sub

    Public Overrides Function GetCurrentRun() As Run
        Return _CurrentRun
    End Function

    Public Overrides Function PrepareForResultSaving() As Boolean
        Return True
    End Function

    Public Overrides Function CanDoRuns() As Boolean
        Return True
    End Function

    Protected Overridable Function PrepareToRun() As Boolean
        'This should be overloaded by child classes as needed
        Return True
    End Function

    Protected Overridable Function StartPreRun(ByVal thisRun As Run) As Boolean
        'This should be overloaded by child classes as needed
        Return True
    End Function

    Protected Overridable Function PreRunFinished() As Boolean
        'This should be overloaded by child classes as needed
        Return True
    End Function

    Protected Overridable Sub StopPreRun()
        'This should be overloaded by child classes as needed
    End Sub

End Class
