Option Strict Off

Imports System.IO
Imports System.Globalization

''' <summary>
''' Reads response values from a run's reports (one value per snap), keeps them in the run, and
''' hands finished runs and new responses to their containers.
''' A user response reads the cell at its column, its row offset below each snap separator line
''' of its report. An AutoMod response reads, in its system's table report, the column named by
''' its statistic on each row of its entity, one row per snap.
''' </summary>
Public Class ASReportParser
  Private m_Run As Run
  Private m_Response As Response

  Private Sub New(ByVal theRun As Run, ByVal theResponse As Response)
    m_Run = theRun
    m_Response = theResponse
  End Sub
  Public ReadOnly Property Run As Run
    Get
      Return m_Run
    End Get
  End Property
  Public ReadOnly Property Response As Response
    Get
      Return m_Response
    End Get
  End Property

  ''' <summary>A finished run: its responses are read and it is audited, then it is added.</summary>
  Public Shared Sub AddParsingRequest(ByVal theRun As Run)
    If Not theRun.IsErrorRun Then
      For Each r As Response In ResponseContainer.AllResponses
        ParseResponse(theRun, r)
      Next
      AuditRun(theRun)
    End If
    RunContainer.AddRun(New ASReportParser(theRun, Nothing))
  End Sub

  ''' <summary>A new response: its values are read from every done run, then it is added.</summary>
  Public Shared Sub AddParsingRequest(ByVal theResponse As Response)
    For Each r As Run In RunContainer.DoneRuns
      ParseResponse(r, theResponse)
    Next
    ResponseContainer.AddResponse(New ASReportParser(Nothing, theResponse))
  End Sub

  ''' <summary>The audits changed: the done runs are audited again.</summary>
  Public Shared Sub AddParsingRequest(ByVal IsResponseAudit As Boolean)
    For Each r As Run In RunContainer.DoneRuns
      AuditRun(r)
    Next
    AuditContainer.RaiseOnAuditResultsChangedEvent()
    ' The setup window's "Executing Audits" dialog closes once the runs are audited again.
    If Not IsNothing(ProgressDialogFrm.Instance(False)) Then ProgressDialogFrm.Instance(False).CloseInstance()
  End Sub

  Private Shared Sub AuditRun(ByVal theRun As Run)
    AuditContainer.Auditor.ExecuteMsgFileAudit(theRun)
    theRun.AuditResults.UpdateResults(AuditResult.AuditType.Message, New List(Of String)(AuditContainer.Auditor.Results))
    ' The entity audits: each audited entity's statistic in each snap of the run's report.
    AuditContainer.Auditor.Reset()
    For Each kv As KeyValuePair(Of String, List(Of AutoModAuditDef)) In AuditContainer.AutoModAuditReportFiles
      Dim rows As List(Of String()) = If(ReadTable(Path.Combine(theRun.ReportPath, kv.Key)), New List(Of String()))
      For Each a As AutoModAuditDef In kv.Value
        For Each ent As ASEntity In a.EntityList
          Dim vals As List(Of Double) = TableValues(rows, ent.Name, a.StatResp.ColumnName)
          For i As Integer = 0 To theRun.RunControl.SnapCount - 1
            AuditContainer.Auditor.ExecuteAudit(a, ent, If(i < vals.Count, vals(i), Double.NaN), theRun.RunControl.GetSnapLenOf(i).INUnits(Units.SECONDS))
          Next
        Next
      Next
    Next
    theRun.AuditResults.UpdateResults(AuditResult.AuditType.AutoMod, New List(Of String)(AuditContainer.Auditor.Results))
    ' The response audits: each of the run's values of the response.
    Dim failures As New List(Of String)
    For Each a As ResponseAuditDef In AuditContainer.AllResponseAudits
      Dim r As Response = ResponseContainer.Get(a.ResponseName)
      For Each v As Double In r.GetAllSamples(theRun, r.DefaultSampleMethod)
        If a.DoCompare(v, a.Compare, a.Value) Then failures.Add(ASConst.AuditMessages.ResponseOutOfRange(a.ResponseName, a.Compare, a.Value, v))
      Next
    Next
    theRun.AuditResults.UpdateResults(AuditResult.AuditType.Response, failures)
  End Sub

  Private Shared Sub ParseResponse(ByVal theRun As Run, ByVal theResponse As Response)
    Try
      Dim vals As List(Of Double) = ReadValues(theRun, theResponse)
      If Not IsNothing(vals) Then theRun.SetResponseData(theResponse, vals)
    Catch ex As Exception
      ASConst.Messages.RaiseOnError(String.Format("{0}, response {1}: {2}", theRun, theResponse.Name, ex.Message), ASConst.MsgType.eWARNING)
    End Try
  End Sub

  ''' <summary>The response's values in the run, one per snap, or Nothing when its report is missing.</summary>
  Public Shared Function ReadValues(ByVal theRun As Run, ByVal theResponse As Response) As List(Of Double)
    If TypeOf theResponse Is UserResponse Then
      Dim ur As UserResponse = CType(theResponse, UserResponse)
      Dim rows As List(Of String()) = ReadTable(Path.Combine(theRun.ReportPath, Path.GetFileName(ur.ReportFileName)))
      If IsNothing(rows) Then Return Nothing
      Dim separator As String = If(IsNothing(ur.DataFile), String.Empty, ur.DataFile.SnapSeparator)
      Return UserValues(rows, separator, ur.Row, ur.Col)
    ElseIf TypeOf theResponse Is AMResponse Then
      Dim am As AMResponse = CType(theResponse, AMResponse)
      If IsNothing(am.Entity) OrElse IsNothing(am.Statistic) Then Return Nothing
      Dim rows As List(Of String()) = ReadTable(Path.Combine(theRun.ReportPath, am.ReportFileName))
      If IsNothing(rows) Then Return Nothing
      Return TableValues(rows, am.Entity.Name, am.Statistic.ColumnName)
    End If
    Return Nothing
  End Function

  Private Shared Function ReadTable(ByVal theFile As String) As List(Of String())
    If Not File.Exists(theFile) Then Return Nothing
    Dim rows As New List(Of String())
    For Each line As String In File.ReadAllLines(theFile)
      rows.Add(line.Split(ControlChars.Tab))
    Next
    Return rows
  End Function

  Private Shared Function ToValue(ByVal theCell As String) As Double
    Dim d As Double
    If Double.TryParse(theCell.Trim, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
    Return Response.VAL_UNDEFINED
  End Function

  ''' <summary>The cell theCol of the row theRow lines below each separator line (from the top when there is none).</summary>
  Public Shared Function UserValues(ByVal theRows As List(Of String()), ByVal theSeparator As String, ByVal theRow As Integer, ByVal theCol As Integer) As List(Of Double)
    Dim starts As New List(Of Integer)
    If theSeparator <> String.Empty Then
      For i As Integer = 0 To theRows.Count - 1
        For Each c As String In theRows(i)
          If c.ToLower.StartsWith(theSeparator.ToLower) Then
            starts.Add(i)
            Exit For
          End If
        Next
      Next
    End If
    If starts.Count = 0 Then starts.Add(-1)
    Dim vals As New List(Of Double)
    For Each s As Integer In starts
      Dim r As Integer = s + theRow
      If r >= 0 AndAlso r < theRows.Count AndAlso theCol < theRows(r).Length Then vals.Add(ToValue(theRows(r)(theCol)))
    Next
    Return vals
  End Function

  ''' <summary>For each row whose first cell is the entity, the cell under the last header naming the column.</summary>
  Public Shared Function TableValues(ByVal theRows As List(Of String()), ByVal theEntity As String, ByVal theColumn As String) As List(Of Double)
    Dim vals As New List(Of Double)
    Dim col As Integer = -1
    For Each row As String() In theRows
      Dim h As Integer = Array.FindIndex(row, Function(c As String) String.Compare(c.Trim, theColumn, True) = 0)
      If h > 0 Then
        col = h
      ElseIf col > 0 AndAlso row.Length > col AndAlso (row(0).Trim = theEntity OrElse row(0).Trim = New AMString(theEntity).ToString) Then
        vals.Add(ToValue(row(col)))
      End If
    Next
    Return vals
  End Function
End Class

''' <summary>
''' Moves a run's reports from where the engine wrote them into the run's own folder: the model's
''' base folder (the executor's sub folder for AutoMod runs in a sub folder, its report folder for
''' ZalvaNex runs through the controller). The standard output files are copied.
''' </summary>
Public Class AMRunReportResultSaver
  Inherits RunResultSaver
  Public Overrides Function SaveResults(ByVal thisRun As Run, ByVal theExec As RunExecutor) As Boolean
    Try
      m_DestPath = thisRun.ReportPath
      If TypeOf theExec Is AMSubDirRunExecutor Then
        m_ReportSrcPath = CType(theExec, AMSubDirRunExecutor).SubDir
      ElseIf TypeOf theExec Is APRemoteRunExecutor Then
        m_ReportSrcPath = CType(theExec, APRemoteRunExecutor).ReportDir
      Else
        m_ReportSrcPath = ASModel.Model.PathInfo.BasePath
      End If
      m_FactorSrcPath = m_ReportSrcPath
      Directory.CreateDirectory(m_DestPath)
      ' The standard files first: the list of reports among them names the reports to move.
      For Each f As String In ASModel.Model.StdOutputFiles
        If File.Exists(Path.Combine(m_ReportSrcPath, Path.GetFileName(f))) Then CopyFile(Path.GetFileName(f), True, True)
      Next
      For Each f As String In ASModel.Model(thisRun)
        If File.Exists(Path.Combine(m_ReportSrcPath, f)) Then CopyFile(f, False, True)
      Next
    Catch ex As Exception
      m_ErrorMessage = ex.Message
      Return False
    End Try
    Return True
  End Function
End Class
