' Shows progress of a background archiving job: Load subscribes to the worker's start, status and
' completion events, and FormClosing detaches them. Each handler may be raised on the worker's
' thread, so it re-posts itself to the UI thread before touching controls. Completion fills the
' bar, shows the outcome and closes the form, while the button only requests cancellation.
Option Explicit On
Imports ModelZip.WorkerThread

Public Class ProgressFrm


    ''' <summary>
    ''' Must be set through WorkThread before the form loads, because Load attaches the handlers to
    ''' this instance.
    ''' </summary>
    Private WithEvents m_workingthread As WorkerThread = Nothing

    Private Sub ProgressFrm_OnWorkStarted(ByVal max As Integer, ByVal msg As String)
        If Me.InvokeRequired Then
            ' Static keeps one delegate per method, built on first use and reused for later calls;
            ' BeginInvoke queues the call and returns, so the worker is not held waiting on the
            ' UI.
            Static del As New OnWorkStarted(AddressOf ProgressFrm_OnWorkStarted)
            Me.BeginInvoke(del, New Object() {max, msg})
            Return
        End If

        Me.ProgressBar1.Maximum = max
        Me.Label1.Text = msg
    End Sub

    Private Sub ProgressFrm_OnWorkingStatusUpdated(ByVal currentStatus As Integer, ByVal msg As String)
        If Me.InvokeRequired Then
            Static del As New OnWorkingStatusUpdated(AddressOf ProgressFrm_OnWorkingStatusUpdated)
            Me.BeginInvoke(del, New Object() {currentStatus, msg})
            Return
        End If
        ' Values are expected to stay within the bar's range, whose Maximum was set by
        ' OnWorkStarted.
        Me.ProgressBar1.Value = currentStatus
        Me.Label1.Text = msg
    End Sub

    Private Sub ProgressFrm_OnWorkCompleted(ByVal workStatus As Boolean)
        If Me.InvokeRequired Then
            Static del As New OnWorkCompleted(AddressOf ProgressFrm_OnWorkCompleted)
            Me.BeginInvoke(del, New Object() {workStatus})
            Return
        End If
        Me.ProgressBar1.Value = Me.ProgressBar1.Maximum
        If workStatus = True Then
            Me.Label1.Text = "Archiving Completed Successfully"
        Else
            Me.Label1.Text = "Archiving Failed"
        End If
        ' Closing raises FormClosing, which detaches these handlers from the worker.
        Me.Close()
    End Sub

    Public WriteOnly Property WorkThread() As Object
        Set(ByVal value As Object)
            m_workingthread = value
        End Set
    End Property

    Private Sub ProgressFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        RemoveHandler m_workingthread.OnWorkStarted, AddressOf ProgressFrm_OnWorkStarted
        RemoveHandler m_workingthread.OnWorkingStatusUpdated, AddressOf ProgressFrm_OnWorkingStatusUpdated
        RemoveHandler m_workingthread.OnWorkCompleted, AddressOf ProgressFrm_OnWorkCompleted
    End Sub

    Private Sub ProgressFrm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AddHandler m_workingthread.OnWorkStarted, AddressOf ProgressFrm_OnWorkStarted
        AddHandler m_workingthread.OnWorkingStatusUpdated, AddressOf ProgressFrm_OnWorkingStatusUpdated
        AddHandler m_workingthread.OnWorkCompleted, AddressOf ProgressFrm_OnWorkCompleted
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' This only sets the worker's Cancel flag; the form does not close here.
        m_workingthread.Cancel = True
    End Sub

    ''' <summary>
    ''' These signatures match the handlers above, so each handler can wrap itself for BeginInvoke.
    ''' </summary>
    Public Delegate Sub OnWorkCompleted(ByVal workStatus As Boolean)
    Public Delegate Sub OnWorkStarted(ByVal max As Integer, ByVal msg As String)
    Public Delegate Sub OnWorkingStatusUpdated(ByVal currentStatus As Integer, ByVal msg As String)
End Class
