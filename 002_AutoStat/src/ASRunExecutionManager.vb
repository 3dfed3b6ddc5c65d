Option Strict Off

''' <summary>
''' Starts and stops the runs: puts an analysis's needed runs into the model's setup runs, shows
''' the run execution window and counts passed and failed runs.
''' </summary>
Public NotInheritable Class ASRunExecutionManager

  Private Shared m_Running As Boolean = False
  Private Shared m_WaitingForAuthorization As Boolean = False
  Private Shared m_Threads As New List(Of ASThreadedRunProcess)
  Private Shared m_Executor As RunListExecutor = Nothing
  Private Shared m_Form As RunExecutionFrm = Nothing
  Private Shared m_Analyses As New List(Of Analysis)
  Private Shared m_Until As Date = Date.MaxValue

  Private Sub New()
  End Sub

  Public Shared ReadOnly Property Running As Boolean
    Get
      Return m_Running
    End Get
  End Property

  Public Shared ReadOnly Property WaitingForAuthorization As Boolean
    Get
      Return m_WaitingForAuthorization
    End Get
  End Property

  ''' <summary>Passed and failed runs of the current execution.</summary>
  Public NotInheritable Class RunCounter
    Private Shared m_Passed As Integer, m_Failed As Integer
    Public Shared ReadOnly Property PassedCnt As Integer
      Get
        Return m_Passed
      End Get
    End Property
    Public Shared ReadOnly Property FailedCnt As Integer
      Get
        Return m_Failed
      End Get
    End Property
    Public Shared Sub IncrementPassedCnt(ByVal n As Integer)
      Threading.Interlocked.Add(m_Passed, n)
    End Sub
    Public Shared Sub IncrementFailedCnt(ByVal n As Integer)
      Threading.Interlocked.Add(m_Failed, n)
    End Sub
    Public Shared Sub Reset()
      m_Passed = 0
      m_Failed = 0
    End Sub
  End Class

  ''' <summary>Makes the runs the analysis still needs; False when the user cancels.</summary>
  Public Shared Function DoRunsForAnalysis(ByVal theAnalysis As Analysis) As Boolean
    Return DoRunsForAnalyses(New Analysis() {theAnalysis}, Date.MaxValue)
  End Function

  ''' <summary>Makes the runs that the analyses still need, beside the done runs, until a time.</summary>
  Private Shared Function DoRunsForAnalyses(ByVal theAnalyses As IEnumerable(Of Analysis), ByVal theUntil As Date, _
                                            Optional ByVal theExtraAnalyses As IEnumerable(Of Analysis) = Nothing) As Boolean
    Dim needed As RunList = NeededRuns(theAnalyses)
    m_Analyses = New List(Of Analysis)(theAnalyses)
    m_Until = theUntil
    If Not IsNothing(theExtraAnalyses) Then
      For Each anAnalysis As Analysis In theExtraAnalyses
        Dim part As New RunList
        anAnalysis.GetExtraRuns(part)
        needed.AddRange(part)
      Next
    End If
    If needed.Count = 0 Then Return True
    ASModel.Model.SetupRuns = needed
    Return StartExecution(False, theUntil)
  End Function

  ''' <summary>The runs that the analyses still need, beside the done runs.</summary>
  Private Shared Function NeededRuns(ByVal theAnalyses As IEnumerable(Of Analysis)) As RunList
    Dim needed As New RunList
    For Each anAnalysis As Analysis In theAnalyses
      Dim part As New RunList
      anAnalysis.GetNeededRuns(part, RunContainer.DoneRuns, needed)
      needed.AddRange(part)
    Next
    Return needed
  End Function

  Public Shared Sub DoAllRuns()
    DoRunsForAnalyses(AnalysisContainer.AllAnalyses, Date.MaxValue)
  End Sub

  Public Shared Sub DoSomeRuns()
    Dim frm As New DoSomeRunsFrm
    If frm.ShowDialog() = DialogResult.OK Then DoRunsForAnalyses(frm.SelectedAnalyses(), Date.MaxValue)
  End Sub

  Public Shared Sub DoRunsUntil()
    Dim frm As New DoRunsUntilFrm(Now.AddHours(1))
    If frm.ShowDialog() = DialogResult.OK Then
      ' After the analyses' needed runs, the others (and further optimization generations) get
      ' extra runs until the time set.
      Dim extra As New List(Of Analysis)(frm.AdditionalOptAnalyses())
      extra.AddRange(frm.ExtraRunsAnalyses())
      DoRunsForAnalyses(frm.DoAllRunsAnalyses(), frm.RunUntilTime, extra)
    End If
  End Sub

  ''' <summary>Repeats one run with the model's animation.</summary>
  Public Shared Sub DoRunWithAnimation(ByVal theRun As Run)
    Dim runs As New RunList
    runs.Add(ASModel.Model.CreateRun(theRun.FVals, theRun.RunControl, theRun.RngId))
    ASModel.Model.SetupRuns = runs
    m_Analyses = New List(Of Analysis)
    If ASModel.Type = ASModel.ModelType.AutoMod Then
      StartExecution(True, Date.MaxValue, New SingleRunExecutor(New AMNormalRunExecutor(True), True))
    Else
      StartExecution(True, Date.MaxValue, New SingleRunExecutor(ASModel.ZalvaNexModel.NormalExecutor, True))
    End If
  End Sub

  ''' <summary>
  ''' Runs the model's setup runs with the executors the model type uses, on a worker thread,
  ''' while the run execution window shows the progress. Starts behind the licence check.
  ''' </summary>
  Private Shared Function StartExecution(ByVal WithAnimation As Boolean, ByVal theUntil As Date, _
                                         Optional ByVal theExecutor As RunListExecutor = Nothing) As Boolean
    If Not SimApp.SimulationApplication.AuthorizeAutoStat(ASModel.Model.PathInfo) Then Return False
    RunCounter.Reset()
    If Not IsNothing(theExecutor) Then
      m_Executor = theExecutor
    ElseIf ASModel.Type = ASModel.ModelType.AutoMod Then
      m_Executor = New AMRunExecutor
    Else
      m_Executor = New APRunExecutor
    End If
    m_Executor.InitExecutorsBeforeRunning()
    m_Form = New RunExecutionFrm(theUntil, WithAnimation)
    AddHandler RunContainer.OnRunCompleted, AddressOf RunDone_Handler
    AddHandler RunContainer.OnErrorRunAdded, AddressOf RunDone_Handler
    m_Running = True
    Dim t As New Threading.Thread(AddressOf ExecuteSetupRuns)
    t.IsBackground = True
    t.Start()
    Try
      m_Form.ShowDialog()
    Finally
      StopExecution(False)
      RemoveHandler RunContainer.OnRunCompleted, AddressOf RunDone_Handler
      RemoveHandler RunContainer.OnErrorRunAdded, AddressOf RunDone_Handler
      m_Form = Nothing
    End Try
    Return True
  End Function

  ''' <summary>
  ''' Runs the setup runs until all are done; then analyses whose runs follow from the results
  ''' (an optimization's next generation) give the next runs, until they need none or the time
  ''' set is past.
  ''' </summary>
  Private Shared Sub ExecuteSetupRuns()
    Try
      Dim runs As RunList = ASModel.Model.SetupRuns
      Do While m_Running AndAlso runs.Count > 0
        m_Executor.ExecuteRuns(runs)
        Do While m_Running AndAlso Not m_Executor.CheckRuns()
          Threading.Thread.Sleep(250)
        Loop
        If Not m_Running OrElse Now > m_Until Then Exit Do
        runs = NeededRuns(m_Analyses.FindAll(Function(a As Analysis) Not a.HasFixedRequiredRuns()))
        If runs.Count > 0 Then ASModel.Model.SetupRuns = runs
      Loop
    Catch ex As Exception
      ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
    End Try
    m_Running = False
    Dim frm As RunExecutionFrm = m_Form
    If Not IsNothing(frm) Then frm.NoMoreRuns()
  End Sub

  Private Shared Sub RunDone_Handler(ByVal theRun As Run)
    Dim frm As RunExecutionFrm = m_Form
    If Not IsNothing(frm) Then frm.IncrementCompletedRuns()
  End Sub

  Public Shared Sub StartRunProcessThread(ByVal theExecutor As RunExecutor, ByVal theRun As Run, ByVal theTimeLimit As Double)
    Dim trp As New ASThreadedRunProcess(theExecutor, theRun, theTimeLimit)
    SyncLock m_Threads
      m_Threads.Add(trp)
    End SyncLock
    trp.Start()
  End Sub

  Public Shared Sub FailedToStartRun(ByVal theExecutor As RunExecutor, ByVal theRun As Run)
    theRun.SetErrorReasons(theExecutor.LastError)
    RunCounter.IncrementFailedCnt(1)
    RunContainer.AddErrorRun(theRun)
  End Sub

  Public Shared Sub StopExecution(ByVal UserStopped As Boolean)
    SyncLock m_Threads
      For Each trp As ASThreadedRunProcess In m_Threads
        trp.Executor.StopExecution()
      Next
      m_Threads.Clear()
    End SyncLock
    If m_Running AndAlso Not IsNothing(m_Executor) Then m_Executor.StopExecution()
    m_Running = False
  End Sub

  Public Shared Sub AuthorizationRenewedResumeRuns()
    m_WaitingForAuthorization = False
  End Sub
End Class

''' <summary>Waits on a thread for one run's executor, stopping it past the run time limit.</summary>
Public Class ASThreadedRunProcess
  Private m_Executor As RunExecutor
  Private m_Run As Run
  Private m_TimeLimit As Double
  Private m_Process As Process = Nothing

  Public Sub New(ByVal theExecutor As RunExecutor, ByVal theRun As Run, ByVal theTimeLimit As Double)
    m_Executor = theExecutor
    m_Run = theRun
    m_TimeLimit = theTimeLimit
  End Sub
  Public ReadOnly Property Executor As RunExecutor
    Get
      Return m_Executor
    End Get
  End Property
  Public ReadOnly Property Run As Run
    Get
      Return m_Run
    End Get
  End Property
  ''' <summary>
  ''' A child process executor's command is started before Start returns, so that the executor is
  ''' polled with its process: a command without a folder from the install's bin folder, a program
  ''' named without its .exe as Windows starts it. A run that can't start finishes at once, and
  ''' the executor, finding no process, fails it. A remote executor's run is started on a thread
  ''' of its own.
  ''' </summary>
  Public Sub Start()
    Dim child As ChildSRunExecutor = TryCast(m_Executor, ChildSRunExecutor)
    If Not IsNothing(child) Then
      child.SysProcFinished = False
      Try
        Dim cmd As String() = child.GetCommand(m_Run)
        Dim exe As String = cmd(0)
        If Not IO.Path.IsPathRooted(exe) Then exe = IO.Path.Combine(IO.Path.Combine(ASEnvironment.ASIEnvVar, "bin"), exe)
        If Not IO.File.Exists(exe) AndAlso IO.File.Exists(exe & ".exe") Then exe = exe & ".exe"
        Dim psi As New ProcessStartInfo(exe, cmd(1))
        psi.UseShellExecute = False
        psi.CreateNoWindow = True
        psi.WorkingDirectory = IO.Path.GetDirectoryName(exe)
        m_Executor.SetRunStartTime()
        m_Process = Process.Start(psi)
        child.ChildProcess = m_Process
      Catch ex As Exception
        ASConst.Messages.RaiseOnError("Couldn't start the run: " & ex.Message, ASConst.MsgType.eERROR)
        child.SysProcFinished = True
        RunContainer.RaiseAfterLegacyCoreExecuteRunEvent(Me, False, m_Run)
        Return
      End Try
    End If
    ' A remote executor's run goes on its own thread until the server reports it done.
    Dim remote As Threading.ThreadStart = Nothing
    If TypeOf m_Executor Is APRemoteRunExecutor Then
      remote = Sub() CType(m_Executor, APRemoteRunExecutor).ThreadedModelRun()
    ElseIf TypeOf m_Executor Is AMRemoteRunExecutor Then
      remote = Sub() CType(m_Executor, AMRemoteRunExecutor).ThreadedModelRun()
    End If
    If Not IsNothing(remote) Then
      Dim r As New Threading.Thread(remote)
      r.IsBackground = True
      r.Start()
    End If
    Dim t As New Threading.Thread(AddressOf Watch)
    t.IsBackground = True
    t.Start()
  End Sub
  Private Sub Watch()
    Dim started As DateTime = DateTime.UtcNow
    Do While If(IsNothing(m_Process), m_Executor.CurrentlyRunning(), Not m_Process.HasExited)
      If m_TimeLimit > 0 AndAlso (DateTime.UtcNow - started).TotalSeconds > m_TimeLimit Then
        m_Executor.UserRunTimeExpired = True
        m_Executor.StopExecution()
        Exit Do
      End If
      Threading.Thread.Sleep(200)
    Loop
    If TypeOf m_Executor Is ChildSRunExecutor Then CType(m_Executor, ChildSRunExecutor).SysProcFinished = True
    RunContainer.RaiseAfterLegacyCoreExecuteRunEvent(Me, True, m_Run)
  End Sub
End Class

''' <summary>Batch runs from the command line: logging instead of dialogs.</summary>
Public NotInheritable Class ScriptManager
  Private Shared m_Instance As ScriptManager = Nothing
  Private m_ModelArg As String = String.Empty
  Private m_LogFile As String = String.Empty

  Public Shared ReadOnly Property ScriptingActive As Boolean
    Get
      Return Not IsNothing(m_Instance)
    End Get
  End Property
  Public Shared ReadOnly Property Instance As ScriptManager
    Get
      Return m_Instance
    End Get
  End Property
  Public ReadOnly Property ModelArg As String
    Get
      Return m_ModelArg
    End Get
  End Property
  Public Sub LogIt(ByVal theMessage As String)
    If m_LogFile <> String.Empty Then IO.File.AppendAllText(m_LogFile, theMessage & Environment.NewLine)
  End Sub
End Class
