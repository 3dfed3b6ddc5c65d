''' <summary>
''' Builds the executor list for a batch of runs. A single local run with no usable remote server
''' gets the plain runtime executor; otherwise the batch gets pooled local subdirectory executors
''' plus, for each enabled server, NumRuns remote executors. Remote areas are cached by server name,
''' so all executors of one server share one area. InitExecutorsBeforeRunning prepares them for a
''' batch, and CleanUp releases local executors, remote lists and areas.
''' </summary>
Public Class AMRunExecutor
    Inherits ParallelRunExecutor

#Region "Members"

    Private _LocalExecutors As New List(Of AMSubDirRunExecutor)
    Private _RemoteAreas As New Dictionary(Of String, AMRemoteArea)
    Private _RemoteExecutors As New Dictionary(Of String, List(Of AMRemoteRunExecutor))

#End Region

    Protected Overrides Sub GetExecutors(numLocal As Integer, remoteMachines As System.Collections.Generic.IList(Of RunServer))

        Dim counter As Integer = 0

        ' Student mode reports remote servers as "a, b and c" when more than one is given, caps
        ' local runs at 1 and creates no remote executors.
        If ASEnvironment.IsStudent Then

            If remoteMachines.Count > 1 Then

                Dim message As String = [String].Empty

                Dim i As Integer = 0
                For Each rm As RunServer In remoteMachines

                    If i = 0 Then
                        message = rm.Name
                    ElseIf i > 0 AndAlso i < remoteMachines.Count - 1 Then
                        message &= ", " & rm.Name
                    Else
                        message &= " and " & rm.Name
                    End If

                    i += 1

                Next

                ASConst.Messages.RaiseOnError(ASConst.Messages.StudentVersionNoRemoteRuns(message), ASConst.MsgType.eINFO)
            End If


            If numLocal > 1 Then

                ASConst.Messages.RaiseOnError(ASConst.Messages.StudentVersionNoParallelRuns(numLocal), ASConst.MsgType.eINFO)
                numLocal = 1
            End If

            If numLocal = 1 Then
                MyBase.m_RunExecutors.Add(ASModel.AutoModModel.Executor())
            End If

            Return

        End If

        ' Counts servers that are enabled and have at least one run slot.
        For i As Integer = 0 To remoteMachines.Count - 1

            If Not remoteMachines(i).Enabled Then
                Continue For
            End If

            If remoteMachines(i).NumRuns <= 0 Then
                Continue For
            End If

            counter += 1

        Next

        If numLocal = 1 AndAlso counter = 0 Then
            MyBase.m_RunExecutors.Add(ASModel.AutoModModel.Executor())
            Return
        End If

        If numLocal > 0 Then

            ' Local executors are pooled across calls and only ever grown. They are added until
            ' m_RunExecutors holds numLocal entries.
            While numLocal > _LocalExecutors.Count
                _LocalExecutors.Add(New AMSubDirRunExecutor())
            End While

            For Each ex As AMSubDirRunExecutor In _LocalExecutors
                MyBase.m_RunExecutors.Add(ex)

                If m_RunExecutors.Count >= numLocal Then
                    Exit For
                End If
            Next

        End If

        'local executors are done, now do remotes

        For i As Integer = 0 To remoteMachines.Count - 1

            Dim theServer As RunServer = remoteMachines(i)

            If Not theServer.Enabled Then
                Continue For
            End If

            Dim AMRArea As AMRemoteArea = GetRemoteArea(theServer)
            Dim remoteEx As List(Of AMRemoteRunExecutor)

            ' Each pass appends NumRuns new executors, numbered 0 to NumRuns-1, to the server's
            ' list, then registers the list's first NumRuns entries.
            If _RemoteExecutors.Keys.Contains(theServer.Name) Then
                remoteEx = _RemoteExecutors(theServer.Name)

            Else
                remoteEx = New List(Of AMRemoteRunExecutor)
                _RemoteExecutors.Add(theServer.Name, remoteEx)
            End If

            For j As Integer = 0 To theServer.NumRuns - 1
                Dim thisExe As New AMRemoteRunExecutor(theServer, AMRArea, j)
                remoteEx.Add(thisExe)
            Next

            For j As Integer = 0 To theServer.NumRuns - 1
                MyBase.m_RunExecutors.Add(remoteEx(j))
            Next
        Next 'next remote run server

    End Sub

    Public Sub ClearAllExecutors()

        m_RunExecutors.Clear()
        ClearRemoteExecutors()

    End Sub

    Private Sub ClearRemoteExecutors()

        ' Empties each list before dropping the dictionary.
        For Each rl As List(Of AMRemoteRunExecutor) In _RemoteExecutors.Values
            rl.Clear()
        Next

        _RemoteExecutors.Clear()

    End Sub

#Region "run Setup"

    ''' <summary>
    ''' Area validation is reset so the runtime is checked again for this batch. Remote executors
    ''' left in error reconnect, which also forces a full model resend.
    ''' </summary>
    Public Overrides Sub InitExecutorsBeforeRunning()
        SetupRunExecutors()

        For Each area As AMRemoteArea In _RemoteAreas.Values
            area.ResetRunValidation()
        Next

        For Each exec As RunExecutor In m_RunExecutors

            exec.ExecutionStopped = False
            exec.StatusChanged("Initializing...")
            Dim amRExec As AMRemoteRunExecutor = TryCast(exec, AMRemoteRunExecutor)

            If Not IsNothing(amRExec) AndAlso amRExec.InError Then
                amRExec.ResetConnection()
            End If
        Next

    End Sub

#End Region

    Protected Function GetRemoteArea([mach] As RunServer) As AMRemoteArea

        Dim retVal As AMRemoteArea = Nothing

        ' One area per server name, created on first request.
        If _RemoteAreas.Keys.Contains(mach.Name) Then
            retVal = _RemoteAreas(mach.Name)
        Else
            retVal = New AMRemoteArea([mach])
            _RemoteAreas.Add(mach.Name, retVal)
        End If

        Return retVal
    End Function

#Region "Clean up"

    Public Sub CleanUp()

        For i As Integer = 0 To _LocalExecutors.Count - 1
            Dim runtimeExec As AMSubDirRunExecutor = _LocalExecutors(i)
            runtimeExec.CleanUp()
        Next

        _LocalExecutors.Clear()
        ClearRemoteExecutors()

        For Each area As AMRemoteArea In _RemoteAreas.Values
            area.CleanUp()
        Next

    End Sub

#End Region

End Class 'Class AMRunExecutor
