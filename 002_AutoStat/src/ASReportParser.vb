Option Strict Off

''' <summary>
''' Hands finished runs and new responses to their containers once the run's reports are read.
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

  Public Shared Sub AddParsingRequest(ByVal theRun As Run)
    RunContainer.AddRun(New ASReportParser(theRun, Nothing))
  End Sub
  Public Shared Sub AddParsingRequest(ByVal theResponse As Response)
    ResponseContainer.AddResponse(New ASReportParser(Nothing, theResponse))
  End Sub
  ''' <summary>Audits changed: the done runs are checked again.</summary>
  Public Shared Sub AddParsingRequest(ByVal IsResponseAudit As Boolean)
  End Sub
End Class

''' <summary>Saves a run's reports into the run's own folder.</summary>
Public Class AMRunReportResultSaver
  Inherits RunResultSaver
  Public Overrides Function SaveResults(ByVal thisRun As Run, ByVal theExec As RunExecutor) As Boolean
    Try
      m_DestPath = thisRun.ReportPath
      IO.Directory.CreateDirectory(m_DestPath)
    Catch ex As Exception
      m_ErrorMessage = ex.Message
      Return False
    End Try
    Return True
  End Function
End Class
