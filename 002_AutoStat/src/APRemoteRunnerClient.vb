' Drives one remote simulation and keeps its status behind a lock, so the run thread and the
' polling executor can both read and write it. GetRemoteTime and SetupSocket prepare an
' APSimulation, and ModelRun blocks on it and maps its result code to a RunStatus. KillCommand and
' Clear stop a run in progress and reset the client.
Imports System.Net.Sockets
Public Class APRemoteRunnerClient
    Private m_Simulation As APSimulation
    Private m_RunServer As RunServer
    Private m_Status As ASConst.RunStatus
    Private Mutex As New Object()
    Private m_StatusMessage As String
    Private Shared retryCount As Integer = 5

    Public Sub New(ByVal theRunServer As RunServer)
        m_Simulation = Nothing
        m_RunServer = Nothing
        m_Status = ASConst.RunStatus.NotStarted
        m_StatusMessage = String.Empty
        m_RunServer = theRunServer
    End Sub

    ''' <summary>
    ''' Creates the simulation lazily if needed. An IOException counts as 0, and 0 sets the status
    ''' to Failed.
    ''' </summary>
    Public Function GetRemoteTime() As Long
        If IsNothing(m_Simulation) Then
            m_Simulation = New APSimulation(m_RunServer)
        End If
        Dim result As Long
        Try
            result = m_Simulation.GetRemoteTime()
        Catch ex As System.IO.IOException
            result = 0
        End Try

        If result = 0 Then
            m_Status = ASConst.RunStatus.Failed
        End If
        Return result
    End Function

#If SILVERLIGHT = False Then
    Public Function SetupSocket(ByVal runArgs As String, ByVal outputDir As String, ByVal OTP As String) As Boolean
        ' Always replaces any simulation made by GetRemoteTime, so each run gets its own object.
        m_Simulation = New APSimulation(m_RunServer)
        m_Simulation.SetRunArgs(runArgs)
        m_Simulation.SetOutputdir(outputDir)
        m_Simulation.SetOTP(OTP)
        Return True
    End Function

    Public Sub ModelRun()
        Status = ASConst.RunStatus.Running
        Dim result As RemoteRunStatus = m_Simulation.Simulate()
        ' Dropping the simulation makes a later KillCommand do nothing for this finished run. It
        ' is dropped before the final status, which lets the executor set up its next run.
        m_Simulation = Nothing
        If IsNothing(result) Then
            Status = ASConst.RunStatus.Failed
            m_StatusMessage = "Attempted run failed."
        Else
            ' Code 777 matches APSOCK_RUNEND_SUCCEED and 17 matches
            ' APSOCK_RUNEND_SERVER_NOT_FOUND; every other code, or a null result, is a failure
            ' carrying the message.
            If result.Code = 777 Then
                Status = ASConst.RunStatus.Finished
            ElseIf result.Code = 17 Then
                Status = ASConst.RunStatus.StartFailed
                m_StatusMessage = result.Message
            Else
                Status = ASConst.RunStatus.Failed
                m_StatusMessage = result.Message
            End If
        End If
    End Sub
#End If

    Public Sub KillCommand()
        ' Works on a local copy, because ModelRun may set m_Simulation to Nothing at any moment on
        ' the run thread. A stopped run is marked Failed only if it was still Running.
        Dim sim As APSimulation = m_Simulation
        If Not IsNothing(sim) Then
            sim.StopRun()
            If Status = ASConst.RunStatus.Running Then
                m_Simulation = Nothing
                Status = ASConst.RunStatus.Failed
                m_StatusMessage = "Run stopped."
            End If
        End If
    End Sub

    Public Sub Clear()
        Try
            ' Errors from stopping are ignored so the reset below always happens.
            KillCommand()
        Catch ex As Exception
        End Try
        m_Simulation = Nothing
        m_StatusMessage = String.Empty
        m_Status = ASConst.RunStatus.NotStarted
    End Sub

    Public Function IsConnectionLost() As Boolean
        Return False
    End Function

    Public Property Status() As ASConst.RunStatus
        Get
            Dim result As ASConst.RunStatus
            SyncLock Mutex
                result = m_Status
            End SyncLock
            Return result
        End Get
        Set(ByVal value As ASConst.RunStatus)
            SyncLock Mutex
                m_Status = value
            End SyncLock
        End Set
    End Property

    Public ReadOnly Property StatusMessage() As String
        Get
            Return m_StatusMessage
        End Get
    End Property

End Class
