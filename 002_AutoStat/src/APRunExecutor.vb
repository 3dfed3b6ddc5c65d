' Builds the list of executors for a batch. A single local run with no enabled remote servers uses
' the model's normal executor. Otherwise the list gets one remote executor per local run plus
' NumRuns executors per reachable enabled server. Before running, every executor is reset, and
' remote ones with a failed or lost connection are restarted.
Imports System.Collections.Generic

Public Class APRunExecutor
    Inherits ParallelRunExecutor
    Protected Overrides Sub GetExecutors(ByVal numLocal As Integer, ByVal machinelist As IList(Of RunServer))
        If numLocal = 1 AndAlso _
            ServerContainer.EnabledRemoteServerCount = 0 Then
            m_RunExecutors.Add(ASModel.ZalvaNexModel.NormalExecutor)
            Return
        End If
        For i As Integer = 1 To numLocal
            m_RunExecutors.Add(New APRemoteRunExecutor(ServerContainer.LocalServer))
        Next
        For Each machine As RunServer In ServerContainer.AllRunServers
            If machine.Enabled = False Then
                Continue For
            End If
            Dim serverVal As New ServerContainer.APServerValidator(machine.Name, machine.Port)
            ' A server that fails the ping is reported and disabled, so it is skipped on later
            ' calls too.
            If Not serverVal.PingProcessServer() Then
                ASConst.Messages.RaiseOnError(ASConst.Messages.CantConnectToRemoteServer(machine.Name, machine.Port), ASConst.MsgType.eERROR)
                machine.Enabled = False
                Continue For
            End If
            ' The version comes from the ping reply before that server's executors are created.
            machine.Version = serverVal.Version
            serverVal = Nothing
            For i As Integer = 1 To machine.NumRuns
                m_RunExecutors.Add(New APRemoteRunExecutor(machine))
            Next
        Next
    End Sub
    Public Overrides Sub InitExecutorsBeforeRunning()
        SetupRunExecutors()
        For Each runExec As RunExecutor In m_RunExecutors
            runExec.ExecutionStopped = False
            runExec.StatusChanged("Initializing...")
            If TypeOf runExec Is APRemoteRunExecutor Then
                Dim remoteExec As APRemoteRunExecutor = DirectCast(runExec, APRemoteRunExecutor)
                ' Clears _Failed so executors that failed in an earlier batch can take runs again.
                If remoteExec.isConnectionLost() Then
                    remoteExec.restartConnection()
                End If
            End If
        Next
    End Sub
End Class
