' Runs one simulation run on a remote run server. It first makes sure the shared remote runtime
' area is ready, then copies the model files once per connection and sends this run's data files
' and factor-adjusted model file into its own remote subdirectory. It then starts the runtime
' command, polls until the command ends, and fetches the report files back. ExecuteRun only
' records the run and hands it to ASRunExecutionManager.StartRunProcessThread, while RunCompleted
' turns m_Status, read under StateMutex, into an outcome. The shared ModelMutex lets only one
' executor send a model at a time, and MFFFileMutex serializes factor application and the file
' sends.
Imports AutoStat.SimApp
Imports System.IO
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Threading

Public Class AMRemoteRunExecutor
    Inherits RunExecutor

#Region "NEW"

#Region "Threaded Model Run Start Classes"

    ''' <summary>
    ''' Remote runtime area for this server. AMRunExecutor gives every executor of the same server
    ''' the same instance, so its Status gates all of them.
    ''' </summary>
    Dim Area As AMRemoteArea = Nothing
    Dim Machine As RunServer = Nothing
    ''' <summary>
    ''' Remote subdirectory for this executor, "AMRR" plus the constructor's index, so parallel
    ''' executors on one server keep their files apart.
    ''' </summary>
    Dim runDir As String = [String].Empty

#End Region

#End Region

#Region "threaded runs"

    ''' <summary>
    ''' Starts a run in a thread
    ''' </summary>
    ''' <returns></returns>
    Public Function ThreadedModelRun() As ASConst.RunStatus

        ' If the runtime is not validated yet, this executor installs it. Otherwise another
        ' executor may still be copying it, so Area.Status is polled every 2000 ms until it leaves
        ' WaitCopy.
        If Not Area.ValidatedForRuns() Then
            StatusChanged("Sending AutoMod runtime...")
            Area.SetupAMRunTime(Me)

        Else
            Dim stat As AMRemoteArea.RunTimeStatus = Area.Status

            If stat = AMRemoteArea.RunTimeStatus.WaitCopy Then
                StatusChanged("Waiting on AutoMod runtime...")
                While stat = AMRemoteArea.RunTimeStatus.WaitCopy
                    Thread.Sleep(2000)
                    stat = Area.Status

                End While
            End If
        End If

        ' Checked after either branch, so a failed runtime install by any executor makes this run
        ' StartFailed and carries the area's error.
        If Area.Status = AMRemoteArea.RunTimeStatus.Failed Then
            Me.InError = True
            Me.LastError = Area.GetLastError
            Me.[m_Status] = ASConst.RunStatus.StartFailed
            Return Me.[m_Status]
        End If

        ' InError can still be set from an earlier failure, such as StartClient failing to
        ' connect.
        If Me.InError Then
            Me.[m_Status] = ASConst.RunStatus.StartFailed
            Return [m_Status]
        End If

        ' m_ModelCopied is set by CopyModel_X and cleared by ResetConnection, so the model is
        ' copied once for each connection.
        If Not Me.[m_ModelCopied] Then 'if the model was not copied
            StatusChanged("Waiting to Send model...")
            SyncLock ModelMutex
                StatusChanged("Sending model...")
                If StartClient() Then
                    CopyModel_X()
                End If
            End SyncLock
        Else
            ' With the model already copied, a dropped connection is rebuilt without recopying.
            ' ResetConnection clears m_ModelCopied, so the following run sends the model again.
            If IsConnectionLost() Then
                SyncLock ModelMutex

                    StatusChanged("Re-starting client...")
                    ResetConnection()
                    StartClient()
                End SyncLock
            End If

        End If

        If Me.InError Then
            Me.[m_Status] = ASConst.RunStatus.StartFailed
            Return Me.[m_Status]
        End If

        StatusChanged("Waiting to Start " & CurRun.ToString & "...")

        ' ApplyFactors and ResetFactors_X bracket the sends inside one lock, so the files leave
        ' with this run's factors and are restored before another executor takes MFFFileMutex.
        ' Each path on which ApplyFactors succeeded calls ResetFactors_X exactly once.
        SyncLock MFFFileMutex
            StatusChanged("Starting " & CurRun.ToString & "...")

            If Not ApplyFactors(CurRun, CurRun.RunControl, CurRun.RandomSeed, CurRun.FVals) Then
                LastError = "Couldn't apply factors for Run" & CurRun.Id.ToString
                InError = True
            End If

            If Not InError Then
                For Each afile As DataFile In DataFileContainer.AllDataFiles
                    If Not Client.SendFile(afile.FileName, runDir) Then
                        LastError = Client.GetError
                        ResetFactors_X(CurRun, CurRun.FVals)
                        InError = True
                        Exit For
                    End If
                Next
            End If

            If Not InError Then
                ' The model file name is made relative by cutting BasePath plus one separator
                ' character. For example, base m and file m\x.dir\x.mff give x.dir\x.mff.
                If Not Me.Client.SendFile(ASModel.Model.PathInfo.ModelMffFileName.Substring(ASModel.Model.PathInfo.BasePath.Length + 1), runDir) Then
                    LastError = Me.Client.GetError()
                    ResetFactors_X(CurRun, CurRun.FVals)
                    InError = True
                End If
            End If

            If Not InError Then ResetFactors_X(CurRun, CurRun.FVals)
        End SyncLock

        If Me.InError Then
            Me.[m_Status] = ASConst.RunStatus.StartFailed
            Return Me.[m_Status]
        End If

        If Not StartTheRun() Then
            Me.InError = True
            Me.[m_Status] = ASConst.RunStatus.StartFailed
            Return ASConst.RunStatus.StartFailed
        End If

        StatusChanged("Executing " & CurRun.ToString & "...")

        SyncLock StateMutex
            [m_Status] = ASConst.RunStatus.Running
        End SyncLock

        ' Polls the remote command every 2000 ms. Any state other than NotStarted or Running ends
        ' the loop, and that state becomes the final status unless report retrieval fails.
        Dim done As Boolean = False
        Dim rs As ASConst.RunStatus
        Do
            Thread.Sleep(2000)
            rs = Client.CommandState

            done = rs <> ASConst.RunStatus.NotStarted AndAlso rs <> ASConst.RunStatus.Running
        Loop Until done

        Dim retval As ASConst.RunStatus = ASConst.RunStatus.Finished

        ' Reports are fetched whatever state the command ended in, so a failed run's output still
        ' comes back. An exception here becomes SaveReportsFailed with its message in LastError.
        Try
            If Not RetrieveRemoteReports() Then
                retval = ASConst.RunStatus.[SaveReportsFailed]
            End If

        Catch ex As Exception
            LastError = ex.Message
            retval = ASConst.RunStatus.[SaveReportsFailed]
        End Try

        ' SaveReportsFailed overrides the command's state. The status is written under StateMutex
        ' so that RunCompleted sees a complete update.
        SyncLock StateMutex
            If retval = ASConst.RunStatus.[SaveReportsFailed] Then
                Me.[m_Status] = ASConst.RunStatus.[SaveReportsFailed]
                Return ASConst.RunStatus.[SaveReportsFailed]

            End If

            Me.[m_Status] = rs
        End SyncLock

        Return rs

    End Function
#End Region

#Region "Things Specific to this class"
    ''' <summary>
    ''' true => this executor cannot make runs
    ''' </summary>
    Public Property InError() As Boolean
        Get
            Return [m_InError]
        End Get
        Set(ByVal value As Boolean)
            [m_InError] = value
        End Set
    End Property
    Private [m_InError] As Boolean = False

    ''' <summary>
    ''' false => this executor can make runs
    ''' </summary>
    Public Overrides Function CanDoRuns() As Boolean
        ' Also posts a status message when this executor is in error.
        Dim retVal As Boolean = Not InError

        If Not retVal Then
            StatusChanged("Failed, Can't Make Runs")
        End If

        Return retVal
    End Function

    ''' <summary>
    ''' True once CopyModel_X has run on the current connection.
    ''' </summary>
    Private [m_ModelCopied] As Boolean = False
    ''' <summary>
    ''' Result of the last RetrieveRemoteReports; PrepareForResultSaving returns it.
    ''' </summary>
    Private [m_PrepOK] As Boolean = False

    ''' <summary>
    ''' Nothing when idle. CurrentlyRunning tests it, and RunCompleted and ClearRunInfo clear it.
    ''' </summary>
    Private CurRun As Run = Nothing

    'useful quantities

    Private [m_LastError] As String = [String].Empty

    'For thread safety 
    Private [m_Status] As ASConst.RunStatus = ASConst.RunStatus.NotStarted
    Private StateMutex As New Object 'mutex

    'Info about remote servers / execute machines
    Private Client As RemoteRunnerClient = Nothing

    ''' <summary>
    ''' Remote runtime directory used for the one-time password. It is fetched from the area once
    ''' and cached until ResetConnection empties it.
    ''' </summary>
    Private AsiDir As String = [String].Empty

#End Region

#Region "Implemented methods"

    Public Overrides Function CurrentlyRunning() As Boolean
        Return Not IsNothing(Me.CurRun)
    End Function

    ''' <summary>
    ''' Returns True at once, and the outcome arrives later through RunCompleted. m_Status is reset
    ''' to NotStarted so that RunCompleted answers False until the status changes.
    ''' </summary>
    Public Overrides Function ExecuteRun(ByVal run As Run) As Boolean

        run.ServerInfo = Me.ServerInfo
        SetRunStartTime()

        CurRun = run 'to tell I'm executing a run 
        run.Machine = Machine.Name
        Me.[m_Status] = ASConst.RunStatus.NotStarted
        'start thread and return as soon as possible
        ASRunExecutionManager.StartRunProcessThread(Me, run, ASModel.Model.Properties.RunTimeLimit)

        Return True

    End Function

    Public Overrides Function GetCurrentRun() As Run
        Return CurRun
    End Function

    ''' <summary>
    ''' Fetches the model's mff, the report list and every file the list names, every known report
    ''' file and the standard output files into the run's ReportPath. Any stale local copy is
    ''' deleted first, so a failed fetch cannot leave old data behind. The method succeeds only if
    ''' at least one file arrived and none failed; for example, 5 fetched and 1 missing gives False.
    ''' </summary>
    Public Function RetrieveRemoteReports() As Boolean

        Me.[m_PrepOK] = False

        Dim retFileName As String = [String].Empty

        Dim NumOK As Integer = 0
        Dim NumNotOK As Integer = 0

        StatusChanged("Retrieving reports, " & CurRun.ToString & "...")

        'Get the reports to the folder 
        Dim resultsPath As String = CurRun.ReportPath

        If File.Exists(resultsPath) Then 'The folder can't be a file
            File.Delete(resultsPath)
        End If

        If Not Directory.Exists(resultsPath) Then 'we need to create the directory
            Directory.CreateDirectory(resultsPath)
        End If

        retFileName = Path.Combine(resultsPath, ASModel.Model.PathInfo.MffFileName)

        If File.Exists(retFileName) Then
            File.Delete(retFileName)
        End If

        ' The mff comes from the model's subfolder under runDir: DirPath with BasePath removed is
        ' appended to runDir. For example, runDir AMRR0 with base b and DirPath b\x.dir gives
        ' AMRR0\x.dir.
        Dim remdir As String = Me.runDir & ASModel.Model.PathInfo.DirPath.Replace(ASModel.Model.PathInfo.BasePath, [String].Empty)

        If Client.GetFile(ASModel.Model.PathInfo.MffFileName, remdir, resultsPath) Then
            NumOK += 1
        Else
            NumNotOK += 1
        End If

        retFileName = Path.Combine(resultsPath, ASModel.Model.PathInfo.RepListFileName)

        If File.Exists(retFileName) Then
            File.Delete(retFileName)
        End If

        ' The list is read as tab-separated lines whose second field names a file to fetch from
        ' runDir. Lines with fewer than two fields are ignored, and names that resolve outside
        ' resultsPath count as failures and are not fetched.
        If Client.GetFile(ASModel.Model.PathInfo.RepListFileName, Me.runDir, resultsPath) Then

            If File.Exists(retFileName) Then
                NumOK += 1
                Dim sr As StreamReader = Nothing

                Dim line As String
                Dim values As String()

                Try
                    sr = New StreamReader(retFileName)

                    line = sr.ReadLine()
                    Do Until line Is Nothing
                        values = line.Split(vbTab.ToCharArray)

                        If values.Length > 1 AndAlso Not IsInsideFolder(resultsPath, Path.Combine(resultsPath, values(1))) Then
                            NumNotOK += 1
                        ElseIf values.Length > 1 Then

                            retFileName = Path.Combine(resultsPath, values(1))

                            If File.Exists(retFileName) Then
                                File.Delete(retFileName)
                            End If
                            If Client.GetFile(values(1), Me.runDir, resultsPath) Then
                                NumOK += 1
                            Else
                                NumNotOK += 1
                            End If

                        End If

                        line = sr.ReadLine
                    Loop


                Catch ex As Exception
                    ' Passed on to the caller, where ThreadedModelRun turns it into
                    ' SaveReportsFailed; the Finally block still closes the reader.
                    Throw ex
                Finally

                    Try
                        If Not IsNothing(sr) Then sr.Close()
                    Catch ex As Exception

                    End Try

                End Try

            Else
                NumNotOK += 1
            End If

        Else
            NumNotOK += 1
        End If

        ' Report files may sit in subfolders, so the local folder is created before fetching.
        ' CopyModel_X created the matching remote folders.
        For Each rep As DataFile In DataFileContainer.AllReportFiles

            Dim dir As String = Path.GetDirectoryName(Path.Combine(resultsPath, rep.FileName))

            If Not Directory.Exists(dir) Then
                Directory.CreateDirectory(dir)
            End If

            retFileName = Path.Combine(resultsPath, rep.FileName)

            If File.Exists(retFileName) Then
                File.Delete(retFileName)
            End If

            If Me.Client.GetFile(rep.FileName, Me.runDir, resultsPath) Then
                NumOK += 1
            Else
                NumNotOK += 1
            End If
        Next

        For Each FileName As String In ASModel.Model.StdOutputFiles
            If FileName = ASModel.Model.PathInfo.RepListFileName Then
                'was handled above
            Else

                retFileName = Path.Combine(resultsPath, FileName)

                If File.Exists(retFileName) Then
                    File.Delete(retFileName)
                End If

                If Me.Client.GetFile(FileName, Me.runDir, resultsPath) Then
                    NumOK += 1
                Else
                    NumNotOK += 1
                End If
            End If
        Next

        ' The client's error text is copied into LastError only when some fetch failed.
        If NumNotOK > 0 Then
            LastError = Me.Client.GetError()
        End If

        StatusChanged("Run Finished")

        Me.[m_PrepOK] = (NumOK > 0 AndAlso NumNotOK = 0)

        Return Me.[m_PrepOK]
    End Function

    ''' <summary>
    ''' Resolves both paths to full form and requires the candidate to start with the base plus a
    ''' separator, ignoring case. A sibling such as r2 or a name like r\..\x therefore fails for
    ''' base r.
    ''' </summary>
    Private Shared Function IsInsideFolder(ByVal baseDir As String, ByVal candidate As String) As Boolean
        Dim root As String = Path.GetFullPath(baseDir).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim full As String = Path.GetFullPath(candidate)
        Return full.StartsWith(root, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' True => this run can prep itself and its results
    ''' </summary>
    Public Overrides Function PrepareForResultSaving() As Boolean

        Return [m_PrepOK]

    End Function

    ''' <summary>
    ''' Returns False while the run is NotStarted or Running. For the terminal states listed it sets
    ''' LastError, frees CurRun and returns True. For Finished, exit code 0 clears LastError, 115
    ''' gets its own message and any other code a generic one.
    ''' </summary>
    Public Overrides Function RunCompleted() As Boolean
        Dim cont As Boolean = False

        Dim ret As Integer

        SyncLock StateMutex

            Select Case Me.[m_Status]
                Case ASConst.RunStatus.NotStarted
                    Return False
                Case ASConst.RunStatus.Running

                    Return False
                Case ASConst.RunStatus.Finished

                    ret = Client.GetExitCode()

                    CurRun = Nothing

                    If ret = 0 Then
                        LastError = Nothing
                    ElseIf ret = 115 Then 'This error code sometimes happens when the model gets stuck (always because of input param error)
                        LastError = "The run failed, because the model could not continue.  Examine the message file for more information.  The run's exit code was " & ret
                    Else
                        LastError = "The run failed.  Its exit code was " & ret
                    End If
                    Return True

                Case ASConst.RunStatus.StartFailed

                    Me.LastError = "The run could not be started. "
                    If Not IsNothing(Client) Then
                        Me.LastError &= Client.GetError()
                    End If

                    CurRun = Nothing

                    Return True

                Case ASConst.RunStatus.CheckFailed

                    LastError = "The run progress could not be checked."
                    CurRun = Nothing

                    Return True

                Case ASConst.RunStatus.Failed
                    Me.LastError = "The remote execution failed. "
                    If Not IsNothing(Client) Then
                        Me.LastError &= Client.GetError()
                    End If

                    CurRun = Nothing

                    Return True

                Case ASConst.RunStatus.[SaveReportsFailed]
                    CurRun = Nothing

                    Return True
            End Select
        End SyncLock

        Return cont

    End Function

    Public Overrides Function [Status]() As ASConst.RunStatus
        Return [m_Status]
    End Function


#End Region


#Region "Other Implemented Methods"


    ''' <summary>
    ''' Sets the one-time password variable and launches cmd through the client. AsiDir is fetched
    ''' from the area only when it is empty, that is after construction or ResetConnection.
    ''' </summary>
    Private Function StartTheRun() As Boolean

        If AsiDir = String.Empty Then 'as long as we are not reconnecting, set the AsiDir to the AMRemote area
            AsiDir = Area.GetDirectory
        End If

        'Begin Code To Get AM Password
        Dim currentEpochTime As Integer = ASEnvironment.CurrentSeconds + CInt(Client.GetTimeDelta() \ 1000)
        ' The client's time delta, integer-divided by 1000, is added to the current value. The
        ' window then starts 172800 earlier, clamped at 0, and spans 604800. For example, a
        ' current value of 1000000 gives 827200 to 1432000.
        Dim starting As Integer = CInt(IIf(currentEpochTime > 172800, currentEpochTime - 172800, 0))
        Dim ending As Integer = starting + 604800
        ' An empty password leaves the environment variable unset.
        Dim oneTimePassword As String = SimApp.AutoMod.GetOneTimePassword(starting, ending, SimApp.AutoMod.AuthVersion, AsiDir)
        'End Code To Get AM Password

        If oneTimePassword <> [String].Empty Then Client.SetEnvVariable("AsI245X", oneTimePassword)

        If Not Me.Client.StartCommand(cmd) Then
            Me.LastError = Me.Client.GetError()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The kill runs on a background thread so the caller does not wait on the network call;
    ''' Thread.Sleep(0) yields so that thread can start.
    ''' </summary>
    Public Overrides Sub StopExecution()

        ExecutionStopped = True 'Signal that the executor was stopped by the user

        Dim StopThread As Thread = New Thread(AddressOf StopRun)
        StopThread.IsBackground = True
        StopThread.Start()
        Thread.Sleep(0)

    End Sub

    ''' <summary>
    ''' Run information is kept when UserRunTimeExpired is set. Exceptions raised while killing the
    ''' command are swallowed.
    ''' </summary>
    Private Sub StopRun()

        Try
            If Client IsNot Nothing Then Client.KillCommand()
            If Not UserRunTimeExpired Then
                ClearRunInfo()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Public Overrides Sub ClearRunInfo()
        LastError = [String].Empty
        CurRun = Nothing
    End Sub

    ''' <summary>
    ''' Returns true is executor is ready to have a run started on it.  ie. false if it is NOT ready.  I'll admit it's a little confusing, but it makes a little sense.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function ReadyToExecute() As Boolean
        ' Not ready when this executor is in error or the shared area's runtime install failed; in
        ' the second case the area's error is copied into LastError.
        If Me.InError Then
            Return False
        End If

        If Area.Status = AMRemoteArea.RunTimeStatus.Failed Then
            LastError = Area.GetLastError
            Return False
        End If

        Return True

    End Function

    Public Function GetParallelRunMachine() As RunServer
        Return Machine
    End Function

    ''' <summary>
    ''' A missing client counts as not lost, so ThreadedModelRun only reconnects an existing client
    ''' that reports a dropped connection.
    ''' </summary>
    Public Function IsConnectionLost() As Boolean
        If IsNothing(Client) OrElse Not Client.IsConnectionLost() Then
            Return False
        End If

        Return True
    End Function

#End Region

#Region "Thingys about command lines"


    ''' <summary>
    ''' Takes the form:  [path/]runtimefile.exe  [-w -M -R]  [path/]modelfile.mff
    ''' </summary>
    Private cmd As [String] = [String].Empty


#End Region

#Region "Setting Things Up"

    ''' <summary>
    ''' With a model DLL, picks one of four runtime executables from the debug and x64 flags, for
    ''' example amrun64g.exe for a 64-bit debug build. That executable lives in the area's bin
    ''' folder, and the model path is given under the remote base directory, inside runDir when the
    ''' server reports a procserv version. A model EXE runs directly from the remote base with no
    ''' model argument; otherwise the bare name amrun is used.
    ''' </summary>
    Private Sub SetupCmd()

        Dim doRepList As String = " -w -M -R"
        Dim exeName As String
        Dim modelCommand As String

        If ASModel.AutoModModel.HaveDll Then

            Dim b64 As Boolean = ASModel.AutoModModel.IsBuiltDebug

            If b64 Then
                exeName = IIf(ASModel.AutoModModel.IsX64, "amrun64g.exe", "amrung.exe").ToString
            Else
                exeName = IIf(ASModel.AutoModModel.IsX64, "amrun64.exe", "amrun.exe").ToString
            End If

            Dim asiFolder As String = Area.GetDirectory

            exeName = asiFolder & Path.DirectorySeparatorChar & "bin" & Path.DirectorySeparatorChar & exeName

            If runDir IsNot Nothing AndAlso Client.GetProcservVersion IsNot Nothing Then
                modelCommand = Client.GetRemoteBaseDirectory() & Path.DirectorySeparatorChar & runDir & Path.DirectorySeparatorChar & ASModel.Model.Name
            Else
                modelCommand = Client.GetRemoteBaseDirectory() & Path.DirectorySeparatorChar & ASModel.Model.Name
            End If

        ElseIf ASModel.AutoModModel.HaveExe Then
            exeName = Client.GetRemoteBaseDirectory() & Path.DirectorySeparatorChar & ASModel.Model.Name
            modelCommand = ""
        Else
            exeName = "amrun"
            modelCommand = ""
        End If

        cmd = exeName & " " & doRepList & " " & modelCommand

    End Sub

#End Region

#Region "Copying Model"

    ''' <summary>
    ''' Model files to send, rebuilt by GetFiles before every copy.
    ''' </summary>
    Private m_Files As New List(Of String)
    Private MadeDirectories As New Hashtable

    ''' <summary>
    ''' Releases the client and leaves InError set, so CanDoRuns and ReadyToExecute return False
    ''' afterwards.
    ''' </summary>
    Sub Dispose()

        If Not IsNothing(Client) Then
            Client.Dispose()
            Client = Nothing
        End If

        Area = Nothing

        Me.InError = True
        Me.LastError = "Disposed."

    End Sub

    ''' <summary>
    ''' Sends each collected file into runDir, stopping at the first failure. It then creates each
    ''' remote subfolder that report files need, once per folder, so that results can be written
    ''' there.
    ''' </summary>
    Private Sub CopyModel_X()

        GetFiles()

        Dim total As Integer = m_Files.Count
        Dim i As Integer = 0

        For Each f As String In m_Files

            i += 1
            StatusChanged(String.Format("Sending model, file {0} of {1}.", i, total))

            If Not Client.SendFile(f, runDir) Then
                ASConst.Messages.RaiseOnError("Error sending file " & f & ": " & Client.GetError, ASConst.MsgType.eERROR)
                Me.InError = True
                Exit For
            End If
        Next

        Dim existingDirs As New List(Of String)

        For Each theReportFile As DataFile In DataFileContainer.AllReportFiles

            Dim d As String = IO.Path.GetDirectoryName(Path.Combine(runDir, theReportFile.FileName))

            ' Report files directly in runDir need no folder of their own.
            If d = runDir Then Continue For
            If existingDirs.Contains(d) Then Continue For

            If Not Me.Client.MakeDirectory(d) Then
                m_LastError = Client.GetError
                Me.InError = True
                Exit For
            Else
                existingDirs.Add(d)
            End If
        Next

        Me.[m_ModelCopied] = True

    End Sub

    Private Sub GetFiles()
        m_Files.Clear()

        'The EXE file
        If ASModel.AutoModModel.HaveExe() Then
            m_Files.Add(ASModel.Model.PathInfo.ExeFileName)
        End If

        GetFilesInDirectory(ASModel.Model.PathInfo.DirPath)
    End Sub

    ''' <summary>
    ''' Recurses only into subfolders ending in .dir, visiting them before this folder's own files.
    ''' Every file passes through the suffix filter.
    ''' </summary>
    Private Sub GetFilesInDirectory(ByVal thePath As String)

        Dim dirName As String
        Dim theFileName As String

        'First, the subdirs
        For Each dirName In Directory.GetDirectories(thePath)
            If dirName.EndsWith(".dir") Then
                GetFilesInDirectory(dirName)
            End If
        Next

        For Each theFileName In Directory.GetFiles(thePath)
            AddModelFileIfOK(theFileName)

        Next

    End Sub

    ''' <summary>
    ''' Skips names ending in any ExcludeFilter entry and stores the rest relative to BasePath by
    ''' cutting its length plus one separator.
    ''' </summary>
    Private Sub AddModelFileIfOK(ByVal thefilename As [String])

        'Only add if it is not a filtered file
        Dim suffix As [String]

        For Each suffix In AMRemoteRunExecutor.ExcludeFilter
            If thefilename.EndsWith(suffix) Then
                Return
            End If
        Next

        m_Files.Add(thefilename.Substring(ASModel.Model.PathInfo.BasePath.Length + 1))

    End Sub

    ''' <summary>
    ''' Matching uses EndsWith and so is case-sensitive. Entries without a dot, such as exp and
    ''' makefile, exclude any name ending in those letters. The .mff file is left out here because
    ''' ThreadedModelRun sends it for each run.
    ''' </summary>
    Private Shared ReadOnly ExcludeFilter As String() = {".obj", ".c", ".h", "~", ".m", _
      "makefile", "exp", ".def", ".mff"}

    ''' <summary>
    ''' Also held while a lost connection is rebuilt.
    ''' </summary>
    Private Shared ModelMutex As New Object() 'deadlock avoidance as only one client can copy model
#End Region

#Region "Constructor and Related Methods"
    ''' <summary>
    ''' subDir becomes the runDir suffix, so 2 gives AMRR2. No client exists until the first run
    ''' connects.
    ''' </summary>
    Public Sub New(ByVal _machine As RunServer, ByVal _area As AMRemoteArea, ByVal subDir As Integer)
        MyBase.New(RunExecutor.RunExecType.AM_REMOTE, _machine)

        Machine = _machine
        Area = _area
        runDir = "AMRR" & subDir.ToString
        ResetConnection()

    End Sub

    ''' <summary>
    ''' Clears the error flag, the model-copied flag and the cached AsiDir, then disposes the
    ''' client. The next ThreadedModelRun therefore reconnects and resends the whole model.
    ''' </summary>
    Public Sub ResetConnection()
        Me.InError = False
        Me.[m_ModelCopied] = False

        Me.AsiDir = [String].Empty

        If Not IsNothing(Client) Then
            Client.Dispose()
            Client = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Opens a new connection using the server's name and port, with BasePath as the local root. On
    ''' failure it records the error, sets InError and leaves Client as Nothing. On success it sets
    ''' ASI, HOME and PATH for the remote command and rebuilds cmd, which depends on the
    ''' connection's base directory.
    ''' </summary>
    Private Function StartClient() As Boolean

        Client = New RemoteRunnerClient(Machine.Name, Machine.Port, ASModel.Model.PathInfo.BasePath, Nothing)


        If Not Client.DoConnect() Then
            LastError = Client.GetError()
            InError = True
            Client.Dispose()
            Client = Nothing

            Return False

        End If

        Dim asiFolder As String = Area.GetDirectory

        'Set up a directory for this remote execution server on the remote
        Client.SetEnvVariable("ASI", asiFolder)
        Client.SetEnvVariable("HOME", Client.GetRemoteBaseDirectory)
        ' The area's bin and lib folders, joined by the path separator, are placed ahead of the
        ' existing PATH.
        Client.PrependEnvVariable("PATH", asiFolder & Path.DirectorySeparatorChar & "bin" & Path.PathSeparator & asiFolder & Path.DirectorySeparatorChar & "lib")

        SetupCmd()

        Return True

    End Function
#End Region

End Class
