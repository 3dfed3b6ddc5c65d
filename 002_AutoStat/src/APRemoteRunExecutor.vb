' Runs one model run at a time on a given RunServer through an APRemoteRunnerClient, using a pair
' of per-executor directories for factor files and reports. ReadyToExecute has to run first,
' because it creates the client that ExecuteRun uses. ExecuteRun stages the factor files, gets a
' one-time password and hands the executor to a run thread. Callers then poll RunCompleted and
' Status, which both read the client's status. Any failure sets _Failed, which blocks further runs
' until restartConnection clears it.
Imports System
Imports System.Net.Sockets
Imports System.IO

''' <summary>
''' Manages a single remote Automod Run
''' </summary>
''' <remarks></remarks>
''' 
Public Class APRemoteRunExecutor
    Inherits RunExecutor
    Private myID As Long
    Private _Machine As RunServer
#If SILVERLIGHT = False Then
    Public _Client As APRemoteRunnerClient
#End If
    ''' <summary>
    ''' Stays True after any setup or run failure, and only restartConnection resets it.
    ''' </summary>
    Private _Failed As Boolean
    ''' <summary>
    ''' Set by ExecuteRun and cleared by a terminal status in RunCompleted or by ClearRunInfo;
    ''' CurrentlyRunning reports whether it is set.
    ''' </summary>
    Private _CurRun As Run
    Public _LastError As String
    Private _Cmd As String
    Private _AsiDir As String
    Private _FactorDir As String
    Private _ReportDir As String
    Protected Shared idCounter As Long  'Used to generate unique IDs for each thread and remote system.

    Public Sub New(ByVal machine As RunServer)
        MyBase.New(RunExecType.AP_REMOTE, machine)
#If SILVERLIGHT = False Then
        _Client = Nothing
#End If
        _Failed = False
        _LastError = String.Empty
        _FactorDir = String.Empty
        _ReportDir = String.Empty
        _Machine = machine
        ' Both directories share one GUID name: the report one is under the base path and the
        ' factor one under the ASD path. Only the factor directory is tested, and a new GUID is
        ' drawn until that name is unused.
        Do
            Dim dirTmp As String = Guid.NewGuid().ToString()
            _ReportDir = Path.Combine(ASModel.Model.PathInfo.BasePath, dirTmp)
            _FactorDir = Path.Combine(ASModel.Model.PathInfo.ASDPath, dirTmp)
        Loop While Directory.Exists(_FactorDir) 'This will give us unique directories on both the client and server machine.
    End Sub

#If SILVERLIGHT = False Then
    ''' <summary>
    ''' Blocks until the client's ModelRun returns, then reports the final status; without a client
    ''' it reports StartFailed.
    ''' </summary>
    Public Function ThreadedModelRun() As ASConst.RunStatus
        If Not IsNothing(_Client) Then
            _Client.ModelRun()
            Return _Client.Status
        Else
            Return ASConst.RunStatus.StartFailed
        End If ' Won't be the case normally.  Added in case of error in startup file handling.
    End Function
#End If

    Public ReadOnly Property FactorDir As String
        Get
            Return _FactorDir
        End Get
    End Property

    Public ReadOnly Property ReportDir As String
        Get
            Return _ReportDir
        End Get
    End Property


    ''' <summary>
    ''' Starts a Run on the remote machine
    ''' </summary>
    ''' <param name="run"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ExecuteRun(ByVal run As Run) As Boolean
        StatusChanged("Executing " & run.ToString() & "...")
        run.ServerInfo = ServerInfo
        SetRunStartTime()
#If SILVERLIGHT = False Then
        ' The lock covers applying the factors and moving autostat.def and astruncntrl.def out of
        ' the shared ASD path. Another holder of the same lock cannot replace those files in
        ' between, and a Return inside the block still releases the lock.
        SyncLock MFFFileMutex
            If Not ApplyFactors(run, run.RunControl, run.RandomSeed, run.FVals) Then
                _LastError = "Couldn't apply factors"
                Return False
            End If
            Try
                If Not Directory.Exists(_FactorDir) Then
                    Directory.CreateDirectory(_FactorDir)
                End If
                ' A stale copy is deleted first because File.Move fails when the target already
                ' exists.
                Dim sTarget As String = Path.Combine(_FactorDir, "autostat.def")
                If File.Exists(sTarget) Then
                    File.Delete(sTarget)
                End If
                File.Move(Path.Combine(ASModel.Model.PathInfo.ASDPath, "autostat.def"), sTarget)
                sTarget = Path.Combine(_FactorDir, "astruncntrl.def")
                If File.Exists(sTarget) Then
                    File.Delete(sTarget)
                End If
                File.Move(Path.Combine(ASModel.Model.PathInfo.ASDPath, "astruncntrl.def"), sTarget)
            Catch ex As IOException
                ' The temp directories are removed and the executor is marked failed, so it takes
                ' no more runs until restartConnection.
                _LastError = "Unable to copy factor files"
                DeleteTempDirectories()
                _Failed = True
                Return False
            End Try
        End SyncLock
#End If
        Try
            If Not Directory.Exists(_ReportDir) Then
                Directory.CreateDirectory(_ReportDir)
            End If
        Catch ex As Exception
            _LastError = "Unable to make report directory"
            DeleteTempDirectories()
            _Failed = True
            Return False
        End Try
        '-----AddTime-----
        Dim AddTime As Integer = CInt(_Client.GetRemoteTime())
        ' The window starts two days before the remote time and lasts seven days. A remote time of
        ' 200000 gives 27200 to 632000, while any value up to 172800, 0 included, gives 0 to
        ' 604800.
        Dim StartTime As Integer = IIf(AddTime > 172800, AddTime - (86400 * 2), 0)
        Dim EndtTime As Integer = StartTime + (86400 * 7)

        Dim password As String = SimApp.ZalvaNex.GetOneTimePassword(StartTime, EndtTime, _Machine.AuthVersion, ASEnvironment.ASIEnvVar)


#If SILVERLIGHT = False Then
        ' Points the run at the factor directory with a trailing backslash and quotes the report
        ' directory. SetupSocket builds a fresh simulation object for this run.
        _Client.SetupSocket("-A" & _FactorDir & "\ -O""" & _ReportDir & """", _ReportDir, password)
#End If
        _CurRun = run
        run.Machine = _Machine.Name
#If SILVERLIGHT = False Then
        ' Reset before the run thread starts, so a RunCompleted poll in between sees a pending run
        ' instead of the previous run's final status.
        _Client.Status = ASConst.RunStatus.NotStarted
        ASRunExecutionManager.StartRunProcessThread(Me, run, ASModel.Model.Properties.RunTimeLimit)
#End If
        Return True
    End Function

    ''' <summary>
    ''' NotStarted and Running mean pending. Every terminal status clears _CurRun and returns True,
    ''' and each failure status also sets _LastError and _Failed. Any other status returns Nothing,
    ''' which converts to False.
    ''' </summary>
    Public Overrides Function RunCompleted() As Boolean
#If SILVERLIGHT = False Then
        Select Case _Client.Status
            Case ASConst.RunStatus.NotStarted
                Return False
            Case ASConst.RunStatus.Running
                Return False
            Case ASConst.RunStatus.Finished
                _LastError = Nothing
                _CurRun = Nothing
                Return True
            Case ASConst.RunStatus.StartFailed
                _LastError = "The run could not be started. " & _Client.StatusMessage
                _CurRun = Nothing
                _Failed = True
                Return True
            Case ASConst.RunStatus.CheckFailed
                _LastError = "The run progress could not be checked."
                _CurRun = Nothing
                _Failed = True
                Return True
            Case ASConst.RunStatus.Failed
                _LastError = "The remote execution failed. " & _Client.StatusMessage
                _CurRun = Nothing
                _Failed = True
                Return True
            Case ASConst.RunStatus.SaveReportsFailed
                _LastError = _Client.StatusMessage
                '   wanted to set status as Failed for now
                _CurRun = Nothing
                _Failed = True
                Return True
            Case Else
                Return Nothing
        End Select
#Else
        Return True
#End If
    End Function

    Public Overrides Function Status() As ASConst.RunStatus
#If SILVERLIGHT = False Then
        If Not IsNothing(_Client) Then
            Return _Client.Status
        End If
#End If
        Return ASConst.RunStatus.UNKNOWN
    End Function

    ''' <summary>
    ''' No need to save reports for satellite runs
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function PrepareForResultSaving() As Boolean
        Return True
    End Function


    ''' <summary>
    ''' Kills the remote machine's AP Run process
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub StopExecution()
        ExecutionStopped = True
#If SILVERLIGHT = False Then
        If Not IsNothing(_Client) Then
            _Client.KillCommand()
        End If
#End If
        ' When the stop came from the user run time limit, _CurRun is kept; otherwise it is
        ' cleared.
        If Not UserRunTimeExpired Then
            ClearRunInfo()
        End If
    End Sub

    Public Overrides Sub ClearRunInfo()
        _CurRun = Nothing
    End Sub

    ''' <summary>
    ''' Initializes the _client member variable
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub restartConnection()
        ' Dropping the client and the failed flag lets the next ReadyToExecute build a new client
        ' and accept runs again.
        _Failed = False
        If _Client IsNot Nothing Then
#If SILVERLIGHT = False Then
            _Client.Clear()
#End If
        End If
        _Client = Nothing
    End Sub

    ''' <summary>
    ''' Use to sleep between runs so as not to overload simulation server
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ReadyToExecute() As Boolean
        If _Failed Then
            Return False
        End If

        ' A new client is made on every call, replacing the previous one and its status.
        startClient()

        ' Adds a 200 ms gap between run starts only on machines set for more than one concurrent
        ' run.
        If _Machine.NumRuns > 1 Then
            Try
                Threading.Thread.Sleep(200)
            Catch ex As Exception
                ASConst.Messages.RaiseOnError("Sleep failed in APRemoteRunExecutor::readyToExecute.", ASConst.MsgType.eERROR)
            End Try
        End If
        Return True
    End Function


    ''' <summary>
    ''' Can the server make runs
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CanDoRuns() As Boolean
        Dim res As Boolean = True

        ' The client's IsConnectionLost always returns False, so the result follows _Failed.
        If _Failed OrElse (_Client IsNot Nothing AndAlso _Client.IsConnectionLost()) Then
            res = False
        End If
        If Not res Then
            StatusChanged("Failed, Can't Make Runs")
        End If
        Return res
    End Function

    Public Function isConnectionLost() As Boolean
        If _Failed OrElse (_Client IsNot Nothing AndAlso _Client.IsConnectionLost()) Then
            Return True
        End If
        Return False
    End Function

    Private Sub startClient()
#If SILVERLIGHT = False Then
        _Client = New APRemoteRunnerClient(_Machine)
#End If
    End Sub

    ''' <summary>
    ''' Each directory is deleted in its own Try, so a failure on one still lets the other be
    ''' removed; errors are reported, not thrown.
    ''' </summary>
    Public Sub DeleteTempDirectories()
        Try
            If Directory.Exists(_FactorDir) Then
                Directory.Delete(_FactorDir, True)
            End If
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
        End Try
        Try
            If Directory.Exists(_ReportDir) Then
                Directory.Delete(_ReportDir, True)
            End If
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
        End Try
    End Sub

    Public Overrides Function GetCurrentRun() As Run
        Return _CurRun
    End Function

    Public Overrides Function CurrentlyRunning() As Boolean
        Return _CurRun IsNot Nothing

    End Function

    Public Function getParallelRunMachine() As RunServer
        Return _Machine
    End Function

End Class
