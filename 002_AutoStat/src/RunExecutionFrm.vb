' Shows progress for a batch of runs and lets the user stop them. Code on other threads calls the
' public methods, each of which re-invokes itself on the UI thread before it touches the progress
' bar, labels or server grid. A timer set to the optional run-until date stops execution the same
' way the stop button does. Terminating, guarded by Mutex, is set once stopping begins, and most
' updates become no-ops after that. Finished records the outcome and closes the form, and closing
' then shows a summary message.
Option Explicit On 
Imports System.Windows.Forms

Public Class RunExecutionFrm

    ''' <summary>
    ''' Error text passed to Finished, which is included in the summary shown after the form closes.
    ''' </summary>
    Private m_InError As String = String.Empty
    ''' <summary>
    ''' Set by Finished before Close, so FormClosing can tell a normal end from a user close and
    ''' skip StopExecution.
    ''' </summary>
    Private FinishedCalled As Boolean = False
    ''' <summary>
    ''' Set by the stop path or by FormClosing, and read under Mutex so that late cross-thread
    ''' updates are dropped.
    ''' </summary>
    Private Terminating As Boolean = False
    Private Mutex As New Object
    ''' <summary>
    ''' Nothing here is the default Date, meaning no run-until deadline.
    ''' </summary>
    Private m_RunUntilDate As Date = Nothing
    ''' <summary>
    ''' Maps a server ID to its grid row index; rows are only appended, so stored indices stay
    ''' valid.
    ''' </summary>
    Private m_ServerRow As New Dictionary(Of Integer, Integer)
    Private m_RunWithAnimation As Boolean = False

    Public Sub New(ByVal theRunUntilDate As Date, ByVal RunWithAnimation As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Initialize(theRunUntilDate)
        ' Assigned after Initialize, so the SetEstimatedComplete call inside it still sees False
        ' and fills the label, which is then overwritten below in animation mode.
        m_RunWithAnimation = RunWithAnimation

        If RunWithAnimation Then
            lblProgress.Text = "Running with Animation in progress..."
            lblCompleteTime.Text = "Reminder: If you make any changes to your model, you will need to close and reload the model in AutoStat to read in the changes."
        End If

    End Sub

    Public Sub ReDisplayForm()

        'be sure this gets done in the ui thread
        If Me.InvokeRequired Then
            ' The Static delegate is built once and reused; Invoke blocks the caller until the
            ' form is shown.
            Static del As New NothingDelegate(AddressOf ReDisplayForm)
            Invoke(del)
            Exit Sub
        End If

        Me.Show()
        If WindowState = FormWindowState.Minimized Then
            WindowState = FormWindowState.Normal
        End If
        Activate()

    End Sub

    Public Sub IncrementCompletedRuns()

        'be sure this gets done in the ui thread
        Try

            ' Invoke is synchronous, so the worker waits for the bar to update; any exception,
            ' such as from a disposed form, is swallowed.
            If Me.InvokeRequired Then
                Static del As New NothingDelegate(AddressOf IncrementCompletedRuns)
                Invoke(del)
                Exit Sub
            End If

            ProgressBar1.Increment(1)

            lblProgress.Text = ASConst.Messages.RunsCompleted(ProgressBar1.Value, ProgressBar1.Maximum)
            SetEstimatedComplete()
            Application.DoEvents()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Terminating is checked before marshalling and again when BeginInvoke re-enters on the UI
    ''' thread.
    ''' </summary>
    Public Sub WaitForMoreRuns()

        SyncLock Mutex
            If Terminating Then
                Exit Sub
            End If
        End SyncLock

        'be sure this gets done in the ui thread
        If Me.InvokeRequired Then
            Static del As New NothingDelegate(AddressOf WaitForMoreRuns)
            BeginInvoke(del)
            Exit Sub
        End If

        lblProgress.Text = "Waiting for more runs..."
        ProgressBar1.Value = 0
        ProgressBar1.Maximum = 100
        ' Marquee animates without a known end until ResetRuns switches back to Blocks.
        ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Application.DoEvents()

    End Sub

    Public Sub SetStatusMesage(ByVal theMessage As String)

        SyncLock Mutex
            If Terminating Then
                Exit Sub
            End If
        End SyncLock

        'be sure this gets done in the ui thread
        If Me.InvokeRequired Then
            Static del As New StringDelegate(AddressOf SetStatusMesage)
            BeginInvoke(del, theMessage)
            Exit Sub
        End If

        ' In animation mode the text set by the constructor is kept.
        If m_RunWithAnimation Then
            Return
        End If

        lblProgress.Text = theMessage

        Application.DoEvents()

    End Sub

    Public Sub ResetRuns(ByVal theTotalRuns As Integer)

        SyncLock Mutex
            If Terminating Then
                Exit Sub
            End If
        End SyncLock

        'be sure this gets done in the ui thread
        If Me.InvokeRequired Then
            Static del As New IntegerDelegate(AddressOf ResetRuns)
            ' BeginInvoke takes its arguments as an object array, so the count is wrapped in one.
            BeginInvoke(del, New Object() {theTotalRuns})
            Exit Sub
        End If

        ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Blocks
        ' Value is zeroed before Maximum changes, so a smaller new total starts cleanly; for
        ' example, ResetRuns(20) shows 0 of 20 and brings the window back if it was minimized.
        ProgressBar1.Value = 0
        ProgressBar1.Maximum = theTotalRuns

        lblProgress.Text = ASConst.Messages.RunsCompleted(ProgressBar1.Value, ProgressBar1.Maximum)
        SetEstimatedComplete()
        ReDisplayForm()
        Application.DoEvents()

    End Sub

    Public Sub NoMoreRuns()

        SyncLock Mutex
            If Terminating Then
                Exit Sub
            End If
        End SyncLock

        'be sure this gets done in the ui thread
        If Me.InvokeRequired Then
            Static del As New NothingDelegate(AddressOf NoMoreRuns)
            BeginInvoke(del)
            Exit Sub
        End If

        ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Blocks
        ' Fills the bar to show that nothing remains.
        ProgressBar1.Value = ProgressBar1.Maximum

        lblProgress.Text = "No more runs required."
        Application.DoEvents()

    End Sub

    Public Sub StopRunUntilTimer()

        SyncLock Mutex
            If Terminating Then
                Exit Sub
            End If
        End SyncLock

        'be sure this gets done in the ui thread
        If Me.InvokeRequired Then
            Static del As New NothingDelegate(AddressOf StopRunUntilTimer)
            BeginInvoke(del)
            Exit Sub
        End If

        Timer1.Stop()
        ' With the deadline cleared, SetEstimatedComplete falls back to the computed estimate.
        m_RunUntilDate = Nothing
        SetEstimatedComplete()

    End Sub

    Public Sub StartRunUntilTimer(ByVal theRunUntilDate As Date)

        SyncLock Mutex
            If Terminating Then
                Exit Sub
            End If
        End SyncLock

        'be sure this gets done in the ui thread
        If Me.InvokeRequired Then
            Static del As New DateTimeDelegate(AddressOf StartRunUntilTimer)
            BeginInvoke(del, New Object() {theRunUntilDate})
            Exit Sub
        End If

        m_RunUntilDate = theRunUntilDate
        StartTimer()
    End Sub

    ''' <summary>
    ''' No Terminating check here, so the form closes even after a stop; the synchronous Invoke
    ''' keeps the caller waiting until Close returns.
    ''' </summary>
    Public Sub Finished(ByVal ErrorMsg As String)

        'be sure this gets done in the ui thread
        If Me.InvokeRequired Then
            Static del As New StringDelegate(AddressOf Finished)
            Invoke(del, New Object() {ErrorMsg})
            Exit Sub
        End If

        Me.Timer1.Stop()
        ' Set before Close because Close raises FormClosing on this same call.
        FinishedCalled = True
        m_InError = ErrorMsg
        Me.Close()

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Stopped first so the deadline triggers only one stop.
        Timer1.Stop()

        SyncLock Mutex
            If Terminating Then
                Exit Sub
            End If
        End SyncLock

        ' Reaching the deadline follows the same path as the user clicking stop.
        StopExecutingBtn_Click(Nothing, Nothing)

    End Sub

    Private Sub StopExecutingBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopExecutingBtn.Click

        ' Static flag that ignores a second entry while StopExecution is still running on this
        ' thread.
        Static mReentrantCheck As Boolean = False
        If mReentrantCheck Then Return
        mReentrantCheck = True

        SyncLock Mutex
            Timer1.Stop()
            Terminating = True
        End SyncLock

        lblCompleteTime.Text = "Terminating execution..."

        ASRunExecutionManager.StopExecution(True)

        mReentrantCheck = False

    End Sub

    Private Sub RunExecutionFrm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' Unhooked first so that no more status events reach a closing form.
        RemoveHandler RunExecutor.OnStatusChanged, AddressOf OnStatusChanged_Handler

        SyncLock Mutex
            Me.Timer1.Stop()
            ' If a stop is already under way, closing does not call StopExecution a second time;
            ' Exit Sub inside SyncLock still releases the lock.
            If Terminating Then
                Exit Sub
            End If

            Terminating = True
        End SyncLock

        ' Reached only when the user closes the window before the runs report Finished.
        If Not FinishedCalled Then
            lblCompleteTime.Text = "Terminating execution..."
            ASRunExecutionManager.StopExecution(False)
        End If

    End Sub

    Private Sub RunExecutionFrm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed

        If Not m_RunWithAnimation Then
            ' The summary uses the pass and fail counts plus any error text from Finished.
            Dim msg As String = ASConst.Messages.RunStatus(ASRunExecutionManager.RunCounter.PassedCnt, ASRunExecutionManager.RunCounter.FailedCnt, m_InError)
            ASEnvironment.Msg(msg, MsgBoxStyle.Information, "Runs Completed")

        Else
            Dim msg As String = "Running with Animation is finished.  If you make (or have made) any changes to your model, you will need to close and reload the model in AutoStat to read in the changes."
            ASEnvironment.Msg(msg, MsgBoxStyle.Information, "Notice")
        End If

    End Sub

    Private Sub OnStatusChanged_Handler(ByVal theStatus As String, ByVal theName As String, ByVal theID As Integer)

        SyncLock Mutex
            ' Drops server updates once stopping has begun.
            If Terminating Then Exit Sub
        End SyncLock

        'be sure this gets done in the ui thread
        If Me.InvokeRequired Then
            Static del As New RunExecutor.OnStatusChangedDelegate(AddressOf OnStatusChanged_Handler)
            ' Invoke blocks whoever raised the event until the grid is updated.
            Invoke(del, New Object() {theStatus, theName, theID})
            Exit Sub
        End If

        Try
            Dim iRow As Integer
            ' The first status for an ID appends a row with the name in column 0, and later ones
            ' only change column 1; for example, IDs 7, 3, 7 use rows 0, 1, then 0 again.
            If m_ServerRow.Keys.Contains(theID) Then
                iRow = m_ServerRow(theID)
            Else

                dgvServerStatus.Rows.Add()
                iRow = dgvServerStatus.Rows.Count - 1
                dgvServerStatus.Rows(iRow).Cells(0).Value = theName
                m_ServerRow.Add(theID, iRow)

            End If
            dgvServerStatus.Rows(iRow).Cells(1).Value = theStatus

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Initialize(ByVal theRunUntilDate As Date)

        m_RunUntilDate = theRunUntilDate
        ' The bar's total starts as the number of set-up runs, and ResetRuns can change it later.
        ProgressBar1.Maximum = ASModel.Model.SetupRuns.Count()
        SetRunsCompleted(0)
        SetEstimatedComplete()
        StartTimer()
        AddHandler RunExecutor.OnStatusChanged, AddressOf OnStatusChanged_Handler

    End Sub

    Private Sub StartTimer()

        ' A default Date means no deadline, so no timer is started.
        If m_RunUntilDate <> Nothing Then
            ' Milliseconds until the deadline, e.g. 90 seconds ahead gives 90000; a deadline
            ' already past gives 60000, so the stop comes after one minute.
            Dim interval As Integer = CInt(m_RunUntilDate.Subtract(Now).TotalMilliseconds)
            If interval < 0 Then interval = 60000
            Timer1.Interval = interval
            Timer1.Start()
        End If

    End Sub

    Private Sub SetRunsCompleted(ByVal RunsCompleted As Integer)

        ProgressBar1.Value = RunsCompleted
        lblProgress.Text = ASConst.Messages.RunsCompleted(ProgressBar1.Value, ProgressBar1.Maximum)

    End Sub

    Private Sub SetEstimatedComplete()

        If m_RunWithAnimation Then
            Exit Sub
        End If

        ' A deadline takes priority over the time estimate in the label.
        If m_RunUntilDate <> Nothing Then
            lblCompleteTime.Text = ASConst.Messages.RunsStopOnDateTime(m_RunUntilDate)
        Else
            Dim theTime As Date = GetEstimatedCompletionTime()
            If theTime <> Nothing Then
                lblCompleteTime.Text = ASConst.Messages.RunsFinishedEstimate(theTime)
            Else
                lblCompleteTime.Text = ""
            End If
        End If

    End Sub

    Private Function GetEstimatedCompletionTime() As Date

        ' A negative estimate means none is available; Nothing is returned and the label is
        ' cleared.
        Dim secsToComplete As Double = ASModel.Model.RunTimeEstimator.GetEstimate(ASModel.Model.SetupRuns, ServerContainer.LegacyMachineList)

        If secsToComplete < 0 Then
            Return Nothing
        End If

        Return Now.AddSeconds(secsToComplete)

    End Function

    ''' <summary>
    ''' Delegate types that match the public methods' signatures, used to re-invoke them on the UI
    ''' thread.
    ''' </summary>
    Private Delegate Sub NothingDelegate()
    Private Delegate Sub DateTimeStringDelegate(ByVal Time As String, ByVal [Date] As String)
    Private Delegate Sub DateTimeDelegate(ByVal Value As DateTime)
    Private Delegate Sub StringDelegate(ByVal Value As String)
    Private Delegate Sub IntegerDelegate(ByVal Value As Integer)
End Class
