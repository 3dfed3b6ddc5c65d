''' <summary>
''' Prepares a remote run server by copying the runtime files to it. The file list is read once from
''' the installed list file into a shared master list under a lock, and each instance copies it into
''' its own list. CopyAMRunTime connects to the server's process service, retrying for about 30
''' seconds, then fetches the remote base directory and sends each file. It records Failed or
''' Finished in a lock-guarded status. ValidatedForRuns and ResetRunValidation gate a one-time check
''' of that status before runs.
''' </summary>
Public Class AMRemoteArea
  Private _Machine As RunServer
  Private _Client As RemoteRunnerClient
  Private _RemoteDir As String = String.Empty
  Private _LastError As String = String.Empty
  ''' <summary>
  ''' Written by the copy and read by other callers, so it is touched only under StatusMutex,
  ''' through the Status property or inside ValidatedForRuns.
  ''' </summary>
  Private m_Status As RunTimeStatus = RunTimeStatus.NotStarted
  Private StatusMutex As New Object

  Private m_FileList As New List(Of String)
  ''' <summary>
  ''' Shared by every instance so the list file is parsed once per process; FilesMutex guards it.
  ''' </summary>
  Private Shared MasterFileList As New List(Of String)
  Private m_ValidatedRuns As Boolean = False

  Private Shared FilesMutex As New Object

  Public Enum RunTimeStatus
    NotStarted
    WaitCopy
    Finished
    Failed
  End Enum

  Public Sub New(ByVal theServer As RunServer)
    _Machine = theServer
  End Sub

  ''' <summary>
  ''' On the first call after construction or a reset, it sets WaitCopy and returns False unless the
  ''' copy finished and the connection is still up, so the caller knows to copy again. Later calls
  ''' return True until ResetRunValidation clears the flag.
  ''' </summary>
  Public Function ValidatedForRuns() As Boolean
    SyncLock StatusMutex
      If Not m_ValidatedRuns Then
        m_ValidatedRuns = True
        If m_Status <> RunTimeStatus.Finished OrElse IsConnectionLost() Then
          m_Status = RunTimeStatus.WaitCopy
          Return False
        Else
          Return True
        End If
      Else
        Return True
      End If
    End SyncLock
  End Function

  Public Sub ResetRunValidation()
    m_ValidatedRuns = False
  End Sub
  Public Sub SetupAMRunTime(ByVal aExec As AMRemoteRunExecutor)
    ' if the list is already full, we still need to ensure that we have checked it out to get this computer ready for runs.
    If m_FileList.Count = 0 Then
      ' read the list of files if another process hasn't already done so.
      SyncLock FilesMutex
        ' An empty master list, e.g. after a read that failed on its first line, leaves m_FileList
        ' empty, so no copy is attempted and the status is unchanged.
        If MasterFileList.Count = 0 Then
          ReadFileList()
        End If
        m_FileList.AddRange(MasterFileList)
      End SyncLock
    End If
    If m_FileList.Count > 0 Then
      ' Cleared so GetDirectory returns empty until a new connection supplies the directory.
      _RemoteDir = String.Empty
      CopyAMRunTime(aExec)
    End If
  End Sub

  Public Property Status() As RunTimeStatus
    Get
      SyncLock StatusMutex
        Return m_Status
      End SyncLock
    End Get
    Set(ByVal value As RunTimeStatus)
      SyncLock StatusMutex
        m_Status = value
      End SyncLock
    End Set
  End Property

  Public Function GetDirectory() As String
    Return _RemoteDir
  End Function

  Public Function IsReady() As Boolean
    Return (Status = RunTimeStatus.Finished)
  End Function

  Public Function GetLastError() As String
    Return _LastError
  End Function

  Public Sub Dispose()

    If _Client IsNot Nothing Then
      _Client.Dispose()
      _Client = Nothing
    End If
    ' With the client gone, IsConnectionLost returns False afterwards.
    _LastError = "Disposed."
  End Sub

  Public Function IsConnectionLost() As Boolean
    Return _Client IsNot Nothing AndAlso _Client.IsConnectionLost
  End Function

  Public Sub CleanUp()
  End Sub

  Public Sub CopyAMRunTime(ByVal aExec As AMRemoteRunExecutor)
    ' attempt to contact the server.

    Dim sTime As Long = ASEnvironment.CurrentMilliSeconds
    Dim SuccessOnRetry As Boolean = False
    ' Any earlier client is disposed so each copy starts on a fresh connection.
    If _Client IsNot Nothing Then
      _Client.Dispose()
      _Client = Nothing
    End If
    ' Each failed attempt disposes the client, waits 5 seconds and tries again. The time check
    ' comes after each failure, so a failure seen at 31 s sets Failed and ends the method.
    While True
      _Client = New RemoteRunnerClient(_Machine.Name, _Machine.Port, ASEnvironment.ASIEnvVar, Nothing)
      Dim rv As Boolean = _Client.DoConnect
      If rv Then
        Exit While
      Else
        ASConst.Messages.RaiseOnError("Couldn't connect to process server on " & _Machine.Name & ": " & _Client.GetError, ASConst.MsgType.eERROR)
        ' Marks that at least one attempt failed, so a later success is reported as an info
        ' message.
        SuccessOnRetry = True
        _Client.Dispose()
        _Client = Nothing
        If ((ASEnvironment.CurrentMilliSeconds() - sTime) > 30000) Then
          ' Give up if we've been trying for more than 30 seconds
          ASConst.Messages.RaiseOnError("Giving up on trying to connect to process server on " & _Machine.Name, ASConst.MsgType.eERROR)
          Status = RunTimeStatus.Failed
          _LastError = "Failed to connect to the process server on " & _Machine.Name & "."
          Exit Sub
        Else
          System.Threading.Thread.Sleep(5000)
        End If
      End If
    End While
    If SuccessOnRetry = True Then
      ASConst.Messages.RaiseOnError("Process server on " & _Machine.Name & " successfully connected.", ASConst.MsgType.eINFO)
    End If
    _RemoteDir = _Client.GetRemoteBaseDirectory
    If _RemoteDir Is Nothing OrElse _RemoteDir = String.Empty Then
      _LastError = "Can't get remote base directory: " & _Client.GetError
      Status = RunTimeStatus.Failed
      Exit Sub
    End If
    Dim lFileCount As Integer = m_FileList.Count
    Dim lCurrentCount As Integer = 0
    ' Names are relative to the install folder. Each file is checked locally and then sent, and
    ' the first missing or failing file ends the copy with Failed and its message in _LastError.
    For Each sRelFileName As String In m_FileList
      lCurrentCount += 1
      ' Progress is reported through the executor for each file, e.g. "file 3 of 12".
      aExec.StatusChanged(String.Format("Sending AutoMod runtime, file {0} of {1}.", lCurrentCount, lFileCount))
      Dim sLocalName As String = System.IO.Path.Combine(ASEnvironment.ASIEnvVar, sRelFileName)
      If Not System.IO.File.Exists(sLocalName) Then
        _LastError = "The file " & sLocalName & " does not exist."
        ASConst.Messages.RaiseOnError(_LastError, ASConst.MsgType.eERROR)
        Status = RunTimeStatus.Failed
        Exit Sub
      Else
        If Not _Client.SendFile(sRelFileName, String.Empty) Then
          _LastError = "Error sending file " & sLocalName & ": " & _Client.GetError
          ASConst.Messages.RaiseOnError(_LastError, ASConst.MsgType.eERROR)
          Status = RunTimeStatus.Failed
          Exit Sub
        End If
      End If
    Next
    ' Reached only after every file was sent, which is the state IsReady and ValidatedForRuns look
    ' for.
    Status = RunTimeStatus.Finished
  End Sub

  '  when first running simulations, we need to make sure 
  '  that all the files in the file list are copied to the
  '  client computers.
  Private Function ReadFileList() As Boolean
    Dim r As System.IO.StreamReader = Nothing
    ' Picks the 64-bit or 32-bit runtime list by the application's platform flag.
    Dim s As String = IIf(SimApp.AutoMod.IsX64, ASModel.Model.PathInfo.RunTimex64FileName, ASModel.Model.PathInfo.RunTimex86FileName).ToString

    ' Don't include stuff inside #if DEBUG.
    Dim InDebugSection As Boolean = False
    Try
      r = New System.IO.StreamReader(s)
      Dim sLine As String = r.ReadLine
      While (sLine IsNot Nothing)
        sLine = Trim(sLine)
        ' Lines between "#if DEBUG" and "#endif" are skipped, as are other lines starting with "#"
        ' and blank lines, and the rest are added after trimming. Nesting is not tracked, so the
        ' first "#endif" ends a debug section.
        If sLine.StartsWith("#if DEBUG") Then
          InDebugSection = True
        ElseIf sLine.StartsWith("#endif") Then
          InDebugSection = False
        ElseIf Not sLine.StartsWith("#") AndAlso Not InDebugSection AndAlso sLine <> String.Empty Then
          ' add the file to the list.
          MasterFileList.Add(sLine)
        End If
        sLine = r.ReadLine
      End While
      ' Adds the two viewer DLLs when the list file did not name them, without duplicating them.
      AddMissingRunTimeFiles()
      Return True
    Catch e As IO.IOException
      _LastError = "Can't read " & s & ": " & e.Message
      ' Lines already read before the failure stay in the master list.
      ASConst.Messages.RaiseOnError("Error: The file " & s & " could not be read.  This file should be installed during your AutoMod installation.", ASConst.MsgType.eERROR)
      Return False
    Finally
      ' Close errors are ignored so they cannot replace the result of the read.
      Try
        If Not IsNothing(r) Then
          r.Close()
        End If
      Catch ex As Exception
        'do nothing
      End Try
    End Try
  End Function

  Private Sub AddMissingRunTimeFiles()
    Dim sFiles() As String = {"bin/DirectViz.dll", "bin/MeshViz.dll"}

    For Each sFile As String In sFiles
      If Not MasterFileList.Contains(sFile) Then
        MasterFileList.Add(sFile)
      End If
    Next
  End Sub


End Class
