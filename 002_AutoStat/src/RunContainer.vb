''' <summary>
''' Holds the model's runs in two shared lists, one for completed runs and one for error runs, each
''' guarded by locking the list itself, and announces additions and deletions through shared events.
''' Runs arrive from a loaded model document through ReadXML or from a report parser through AddRun.
''' WriteXML writes both lists back out, setting each run's error flag to match the list it sits in.
''' Deleting runs removes them from a list, raises events, queues their reports for deletion and can
''' reset run IDs and save the model runs; DeleteAllRuns holds back the reset and the save until
''' both lists are empty. Init must be called so that closing the model empties both lists and
''' hard-resets the IDs.
''' </summary>
Public NotInheritable Class RunContainer ' Static Class
  Private Sub New()

  End Sub
#Region "Hidden"

  Public Shared Function ReadXML(ByVal InFile As Xml.XmlDocument) As Boolean
    Dim RunsNode As Xml.XmlNodeList
    Dim MainNode As Xml.XmlNode, RunNode As Xml.XmlNode
    Dim m_aRun As Run
    ' Both element names are the full type names of RunContainer and Run, the same names WriteXML
    ' writes.
    Dim m_RunsNodeStr As String = GetType(RunContainer).ToString
    Dim m_RunStr As String = GetType(Run).ToString

    Try
      RunsNode = InFile.DocumentElement.SelectNodes(m_RunsNodeStr)
      ' When there is no runs section, nothing is read and no event is raised, but the result is
      ' still True; more than one section is rejected as an invalid format.
      If RunsNode.Count = 1 Then
        MainNode = RunsNode.Item(0)
        'Parse Runs
        For Each RunNode In MainNode.SelectNodes(m_RunStr)
          m_aRun = New Run
          ' A run that fails to read is dropped without a message. Each run that is read is passed
          ' to the ID manager before it is added.
          If m_aRun.ReadXML(RunNode) Then
            Run.IDManager.UpdateNextIDs(m_aRun)
            ' SkipGUIEvent is True, so loading raises OnRunCompleted for each completed run and
            ' nothing for error runs. OnReadRunsFinished fires once, after every run has been
            ' added.
            AddRun(m_aRun, True)
          End If
        Next

        RaiseEvent OnReadRunsFinished()
      ElseIf RunsNode.Count > 1 Then
        Throw New NotSupportedException(ASConst.Messages.INVALID_FORMAT(IO.Path.GetFileName(InFile.BaseURI)))
      End If

    Catch aex As Exception
      ' Any exception, including the NotSupportedException above, is shown to the user and turned
      ' into False. Runs added before the failure stay in the lists.
      ASEnvironment.Msg(aex.Message, MsgBoxStyle.Critical, "AutoStat")
      Return False
    End Try

    Return True

  End Function
  Public Shared Function WriteXML(ByVal OutFile As Xml.XmlTextWriter) As Boolean
    OutFile.WriteStartElement(GetType(RunContainer).ToString)
    ' The flag is set from the list, not kept from the run, so ReadXML sends each run back through
    ' AddRun into the same list.
    For Each r As Run In DoneRuns
      r.IsErrorRun = False
      r.WriteXML(OutFile)
    Next

    SyncLock m_ErrorRuns
      For Each er As Run In m_ErrorRuns
        er.IsErrorRun = True
        er.WriteXML(OutFile)
      Next
    End SyncLock

    OutFile.WriteEndElement()
    Return True

  End Function

  Public Delegate Sub OnReadRunsFinishedDelegate()
  Public Shared Event OnReadRunsFinished As OnReadRunsFinishedDelegate
#End Region

#Region "Properties"
  '===== Access to list of runs =====
  'theRunID = globally unique ID
  Public Shared ReadOnly Property GetRun(ByVal theRunID As Integer) As Run
    Get
      'completed runs
      SyncLock m_CompletedRuns
        ' Searches the completed runs first and then the error runs, and returns Nothing when
        ' neither list holds the ID.
        For Each r As Run In m_CompletedRuns
          If r.Id = theRunID Then
            Return r
          End If
        Next
      End SyncLock

      'error runs
      SyncLock m_ErrorRuns
        For Each r As Run In m_ErrorRuns
          If r.Id = theRunID Then
            Return r
          End If
        Next
      End SyncLock
      Return Nothing
    End Get
  End Property

  '===== Initialization =====
  Public Shared Sub Init()
    ' When the model closes, ResetContainer empties both lists.
    AddHandler ASModel.OnModelClosed, AddressOf ResetContainer
  End Sub

  '===== Completed Runs =====
  Private Shared m_CompletedRuns As New List(Of Run)
  Public Shared ReadOnly Property RunCount() As Integer
    Get
      ' Counts completed and error runs together, whereas DoneRunsCount counts completed runs
      ' only.
      Return m_CompletedRuns.Count + m_ErrorRuns.Count
    End Get
  End Property
  Public Shared ReadOnly Property DoneRuns() As RunList
    Get
      SyncLock m_CompletedRuns
        ' Callers get a read-only wrapper, so runs can be added or removed only through this
        ' class.
        DoneRuns = New RunList(m_CompletedRuns.AsReadOnly)
      End SyncLock

    End Get
  End Property
  Public Shared ReadOnly Property DoneRunsCount() As Integer
    Get
      SyncLock m_CompletedRuns
        Return m_CompletedRuns.Count
      End SyncLock

    End Get
  End Property
  Public Shared ReadOnly Property HasRuns() As Boolean
    Get
      SyncLock m_CompletedRuns
        ' True when either list holds a run, e.g. zero completed runs and one error run gives
        ' True.
        Return ((m_CompletedRuns.Count + m_ErrorRuns.Count) > 0)
      End SyncLock

    End Get
  End Property
  Public Shared Sub AddRun(ByVal theParser As ASReportParser)
    ' Unlike loading, this path raises the GUI event as well.
    AddRun(theParser.Run)
  End Sub
  Private Shared Sub AddRun(ByVal theRun As Run, Optional ByVal SkipGUIEvent As Boolean = False)
    ' Error runs go to their own list and never raise OnRunCompleted.
    If theRun.IsErrorRun Then
      AddErrorRun(theRun, SkipGUIEvent) 'error runs kept separately, in case we want to expand them in future
    Else
      SyncLock m_CompletedRuns
        m_CompletedRuns.Add(theRun)
      End SyncLock

      ' OnRunCompleted fires for every completed run that is added; OnRunCompletedGUI is held back
      ' only while loading from XML.
      RaiseEvent OnRunCompleted(theRun)
      If Not SkipGUIEvent Then
        RaiseEvent OnRunCompletedGUI(theRun)
      End If
    End If

  End Sub
  Public Shared Event OnRunCompleted As OnRunCompletedDelegate
  Public Delegate Sub OnRunCompletedDelegate(ByVal theRun As Run)
  Public Shared Event OnRunCompletedGUI As OnRunCompletedDelegate

  ''' <summary>
  ''' Single-run wrapper that uses the defaults, so it also resets IDs and saves the model runs.
  ''' </summary>
  Public Shared Sub DeleteRuns(ByVal theRun As Run, Optional ByVal SkipDeleteReports As Boolean = False)
    Dim aRunList As New List(Of Run)
    aRunList.Add(theRun)
    DeleteRuns(aRunList, SkipDeleteReports)
  End Sub

  ''' <summary>
  ''' Removes runs from the completed list only; List.Remove ignores runs that aren't in it, but the
  ''' events still receive the whole list passed in. After the events, reports are queued for
  ''' deletion unless skipped, then IDs are reset and the runs saved, each as its flag says.
  ''' </summary>
  Public Shared Sub DeleteRuns(ByVal theRuns As List(Of Run), _
                               Optional ByVal SkipDeleteReports As Boolean = False, _
                               Optional ByVal SaveRunsXML As Boolean = True, _
                               Optional ByVal ResetIDs As Boolean = True)
    SyncLock m_CompletedRuns
      For Each aRun As Run In theRuns
        m_CompletedRuns.Remove(aRun)
      Next
    End SyncLock

    RaiseEvent OnRunsDeleted(theRuns)
    RaiseEvent OnRunsDeletedGUI(theRuns)

    If Not SkipDeleteReports Then
      Run.ASDeleteReportsManager.AddDeleteRequest(theRuns)
    End If

    If ResetIDs Then ' we can reset the IDs at this point if all runs are being deleted
      Run.IDManager.ResetIDs()
    End If

    If SaveRunsXML Then
      ASModel.SaveModelRuns()
    End If

  End Sub
  Public Shared Event OnRunsDeleted As OnRunsDeletedDelegate
  Public Shared Event OnRunsDeletedGUI As OnRunsDeletedDelegate

  Public Shared Sub DeleteAllRuns()
    Dim aRunList As New List(Of Run)
    'delete regular runs
    SyncLock m_CompletedRuns
      ' Works on a copy so that DeleteRuns doesn't remove items from the list being copied while
      ' the lock is held.
      aRunList.AddRange(m_CompletedRuns)
    End SyncLock

    If (aRunList.Count > 0) Then
      ' The save and the ID reset are turned off here and in the error pass, so each happens once,
      ' after both lists are empty.
      DeleteRuns(aRunList, False, False, False)
    End If

    'delete error runs
    aRunList.Clear()
    SyncLock m_ErrorRuns
      aRunList.AddRange(m_ErrorRuns)
    End SyncLock

    If (aRunList.Count > 0) Then
      DeleteErrorRuns(aRunList, False, False)
    End If

    Run.IDManager.ResetIDs()
    ASModel.SaveModelRuns()
  End Sub

  '===== Error Runs =====
  Private Shared m_ErrorRuns As New List(Of Run)
  Public Shared ReadOnly Property ErrorRuns() As RunList
    Get
      SyncLock m_ErrorRuns
        ErrorRuns = New RunList(m_ErrorRuns.AsReadOnly)
      End SyncLock
    End Get
  End Property
  Public Shared Sub AddErrorRun(ByVal theRun As Run, Optional ByVal SkipGUIEvent As Boolean = False)
    ' The flag is forced on so that WriteXML writes this run as an error run, even if it came from
    ' the completed list.
    theRun.IsErrorRun = True
    SyncLock m_ErrorRuns
      m_ErrorRuns.Add(theRun)
    End SyncLock

    If Not SkipGUIEvent Then
      ' This is the only event raised when an error run is added, and it is skipped while loading.
      RaiseEvent OnErrorRunAdded(theRun)
    End If
  End Sub
  ''' <summary>
  ''' Counterpart of DeleteRuns for the error list. Report deletion is always requested, and only
  ''' OnErrorRunsDeleted fires, with no separate GUI event.
  ''' </summary>
  Public Shared Sub DeleteErrorRuns(ByVal theRuns As List(Of Run), _
                        Optional ByVal SaveRunsXML As Boolean = True, _
                        Optional ByVal ResetIDs As Boolean = True)
    SyncLock m_ErrorRuns
      For Each aRun As Run In theRuns
        m_ErrorRuns.Remove(aRun)
      Next
    End SyncLock

    RaiseEvent OnErrorRunsDeleted(theRuns)
    Run.ASDeleteReportsManager.AddDeleteRequest(theRuns)

    If ResetIDs Then ' we can reset the IDs at this point if all runs are being deleted
      Run.IDManager.ResetIDs()
    End If

    If SaveRunsXML Then
      ASModel.SaveModelRuns()
    End If

  End Sub

  Public Shared Event OnErrorRunAdded As OnRunCompletedDelegate
  Public Delegate Sub OnRunsDeletedDelegate(ByVal theRuns As List(Of Run))
  Public Shared Event OnErrorRunsDeleted As OnRunsDeletedDelegate


  Public Shared Sub MakeErrorRun(ByVal theRun As Run)
    Dim aRunList As New List(Of Run)
    aRunList.Add(theRun) 'just one run
    MakeErrorRun(aRunList)
  End Sub

  Public Shared Sub MakeErrorRun(ByVal theRuns As List(Of Run))
    ' Takes the runs out of the completed list and raises the delete events, but keeps their
    ' reports and IDs and doesn't save yet. Each run is then re-added as an error run, and the
    ' model runs are saved once at the end.
    DeleteRuns(theRuns, True, False, False)
    For Each aRun As Run In theRuns
      aRun.SetErrorReasons("Identified as Error Run by User")
      AddErrorRun(aRun)
    Next
    ASModel.SaveModelRuns()
  End Sub


#End Region

#Region "Methods"
  ''' <summary>
  ''' A completed run counts as unused when no analysis lists it in UsedRuns; error runs are never
  ''' returned. Works on a copy, so the lock isn't held while the analyses are searched.
  ''' </summary>
  Public Shared Function UnusedRuns() As List(Of Run)
    Dim aUnusedRuns As New List(Of Run)
    Dim bFound As Boolean = False
    Dim aRuns As New List(Of Run)
    SyncLock m_CompletedRuns
      aRuns.AddRange(m_CompletedRuns)
    End SyncLock
    For Each aRun As Run In aRuns
      bFound = False
      For Each aAnalysis As Analysis In AnalysisContainer.AllAnalyses
        If aAnalysis.UsedRuns.Contains(aRun) Then
          bFound = True
          Exit For
        End If
      Next
      If Not bFound Then
        aUnusedRuns.Add(aRun)
      End If
    Next

    Return aUnusedRuns
  End Function


  ''' <summary>
  ''' Writes a tab-separated text file, replacing any existing one. After a header line, it writes
  ''' one line per completed run: the run's text, then for each response the response text followed
  ''' by its values, or "&lt;No Data&gt;".
  ''' </summary>
  Public Shared Sub Debug_RunResponseOutput(ByVal OutFileName As String)
    Dim DebugFile As IO.StreamWriter = New IO.StreamWriter(OutFileName, False)
    DebugFile.WriteLine("RUN" & vbTab & "RESPONSE" & vbTab & "VALUES")
    Dim RunCount As Long = 0
    Dim str As String = String.Empty
    For Each r As Run In DoneRuns
      str = r.ToString & vbTab
      For Each resp As Response In ResponseContainer.AllResponses
        str += resp.ToString & vbTab
        Dim RespVals As IList(Of Double) = r.GetResponseData(resp)
        If Not IsNothing(RespVals) Then
          For Each d As Double In RespVals
            str += d & vbTab
          Next
        Else
          str += "<No Data>"
        End If
      Next
      DebugFile.WriteLine(str)
      str = vbTab
    Next

    DebugFile.Close()
  End Sub


  ''' <summary>
  ''' Clears each run's references before dropping it, then calls HardReset rather than the ResetIDs
  ''' used by deletions.
  ''' </summary>
  Private Shared Sub ResetContainer()
    SyncLock m_CompletedRuns
      For Each aRun As Run In m_CompletedRuns
        aRun.ClearAllRefs()
      Next
      m_CompletedRuns.Clear()
    End SyncLock

    SyncLock m_ErrorRuns
      For Each aRun As Run In m_ErrorRuns
        aRun.ClearAllRefs()
      Next
      m_ErrorRuns.Clear()
    End SyncLock

    Run.IDManager.HardReset()
  End Sub

  'these are used by the ModelContainer (indirectly AnalysisContainer)
  'to eliminate a main-thread dependency
  Public Shared Sub RaiseUsedRunAddedEvent(ByVal theRun As Run, ByVal theAnalysis As Analysis)
    RaiseEvent OnUsedRunAdded(theRun, theAnalysis)
  End Sub

  Public Shared Sub RaiseUsedRunRemovedEvent(ByVal theRun As Run, ByVal theAnalysis As Analysis)
    RaiseEvent OnUsedRunRemoved(theRun, theAnalysis)
  End Sub

  Public Shared Sub RaiseAfterLegacyCoreExecuteRunEvent(ByVal theTRP As ASThreadedRunProcess, _
                                                        ByVal theRunStartedFlag As Boolean, _
                                                        ByVal theRun As Run)
    RaiseEvent AfterLegacyCoreExecuteRun(theTRP, theRunStartedFlag, theRun)
  End Sub

  Public Shared Sub RaiseSamplesManagerRunsChangedEvent(ByVal theAddedFlag As Boolean)
    RaiseEvent OnSamplesManagerRunsChanged(theAddedFlag)
  End Sub
#End Region

#Region " Parse Reports --> Used when Runs are added "

  Public Shared Sub ParseReports(ByVal theRun As Run)

    ' Only queues a request with ASReportParser; this method doesn't parse anything itself.
    ASReportParser.AddParsingRequest(theRun)

  End Sub

  Public Shared Sub ParseReports(ByVal theResponse As Response)

    ASReportParser.AddParsingRequest(theResponse)

  End Sub

#End Region

#Region "Dependency Managment"
  Public Shared Function Dependencies(ByVal theDataFile As DataFile, Optional ByVal IncludeDataFile As Boolean = True) As List(Of Object)
    Dim DependencyList As New List(Of Object)

    Return DependencyList
  End Function

#End Region


  Public Delegate Sub OnUsedRunsChangedDelegate(ByVal theRun As Run, ByVal theAnalysis As AutoStat.Analysis)
  Public Shared Event OnUsedRunAdded As OnUsedRunsChangedDelegate
  Public Shared Event OnUsedRunRemoved As OnUsedRunsChangedDelegate

  Public Delegate Sub AfterLegacyCoreExecuteRunDelegate(ByVal theTRP As ASThreadedRunProcess, _
                                                        ByVal theRunStartedFlag As Boolean, _
                                                        ByVal theRun As Run)
  Public Shared Event AfterLegacyCoreExecuteRun As AfterLegacyCoreExecuteRunDelegate

  Public Delegate Sub OnSamplesManagerRunsChangedDelegate(ByVal theAddedFlag As Boolean)
  Public Shared Event OnSamplesManagerRunsChanged As OnSamplesManagerRunsChangedDelegate

End Class
