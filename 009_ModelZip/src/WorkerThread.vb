' Runs a named public method of another object on a background thread and relays progress through
' events. Start looks the method up by name, stores the target and passes the archive list as its
' single argument. The running method reports back through SetWorkStarted, UpdateWorkingStatus and
' SetWorkCompleted, and their event handlers run on whichever thread calls them. Cancel is shared
' across threads, and Wait joins the thread.
Imports System.Reflection
Imports System.Threading

Public Class WorkerThread

  Public Event OnWorkStarted(ByVal max As Integer, msg As String)
  Public Event OnWorkingStatusUpdated(ByVal currentStatus As Integer, msg As String)
  Public Event OnWorkCompleted(ByVal workStatus As Boolean)

  Public Sub ThreadMain(ByVal threadParam As Object)
    Dim params() As Object = New Object(0) {}
    params(0) = threadParam
    m_threadCallBack.Invoke(m_workingObject, params)
  End Sub

  Public Sub Start(ByVal theWorkingObject As Object, ByVal theCallBackName As String, _
    ByVal theArchiveList As Dictionary(Of String, Boolean))

    m_backGroundThread = New Thread(AddressOf Me.ThreadMain)
    m_threadCallBack = Nothing
    m_Cancel = False
    Dim mi As MethodInfo
    ' GetMethods returns public methods only; the first one with a matching name is used, so
    ' overloads are not told apart.
    For Each mi In theWorkingObject.GetType.GetMethods()
      If mi.Name = theCallBackName Then
        m_threadCallBack = mi
        Exit For
      End If
    Next

    m_workingObject = theWorkingObject
    m_backGroundThread.Start(theArchiveList)
  End Sub

  Public Sub UpdateWorkingStatus(ByVal currentStatus As Integer, ByVal msg As String)
    RaiseEvent OnWorkingStatusUpdated(currentStatus, msg)
  End Sub
  Public Sub SetWorkCompleted(ByVal workStatus As Boolean)
    m_workStatus = workStatus
    RaiseEvent OnWorkCompleted(workStatus)
  End Sub

  Public Sub SetWorkStarted(ByVal max As Integer, msg As String)
    RaiseEvent OnWorkStarted(max, msg)
  End Sub

  Public ReadOnly Property WorkStatus() As Boolean
    Get
      Return m_workStatus
    End Get
  End Property

  Private m_workStatus As Boolean = False
  Private m_workingObject As Object = Nothing
  Private m_threadCallBack As MethodInfo = Nothing
  Private m_backGroundThread As Thread = Nothing
  Private m_Cancel As Boolean = False
  ''' <summary>
  ''' Lock object for m_Cancel, which one thread sets while the worker polls it.
  ''' </summary>
  Private CancelMutex As New Object

  Public Property Cancel() As Boolean
    Get
      SyncLock CancelMutex
        Return m_Cancel
      End SyncLock
    End Get
    Set(ByVal canc As Boolean)
      SyncLock CancelMutex
        m_Cancel = canc
      End SyncLock
    End Set
  End Property

  Public Sub Wait()
    m_backGroundThread.Join()
  End Sub
End Class
