Option Strict Off

Imports System.Xml
Imports System.Globalization

''' <summary>
''' One simulation run: its factor values, run control and random number set, and after it ran,
''' the response values read from its reports (one value per snap), kept in astat.runs.xml.
''' </summary>
Public Class Run

  ''' <summary>
  ''' -1 marks a run without an Id; ReadXML rejects a node whose Id stays negative.
  ''' </summary>
  Private m_Id As Integer = -1
  ''' <summary>
  ''' Id of the run's random number set; ReadXML rebuilds m_RandomSeed from it.
  ''' </summary>
  Private m_RngId As Integer = 0
  Private m_FVals As FactorValuePairList
  Private m_RunControl As RunControl
  Private m_RandomSeed As RandomSeed
  Private m_IsErrorRun As Boolean = False
  Private m_Machine As String = String.Empty
  Private m_ServerInfo As String = String.Empty
  Private m_RunTime As Double = 0
  Private m_ErrorReasons As New List(Of String)
  Private m_AuditResults As New AuditResultList
  ''' <summary>
  ''' Maps each response name to its values, one per snap. GetResponseData, SetResponseData and
  ''' WriteXML lock on this dictionary.
  ''' </summary>
  Private m_ResponseData As New Dictionary(Of String, List(Of Double))

  ''' <summary>
  ''' Used before ReadXML; the Id stays -1 until it is read.
  ''' </summary>
  Public Sub New()
  End Sub

  ''' <summary>
  ''' A new run gets the next free Id; theParent is not used by plain runs. The run keeps its
  ''' factor values without those at the factor's default, as the samples it fits are keyed.
  ''' </summary>
  Public Sub New(ByVal theParent As Object, ByVal theVals As FactorValuePairList, ByVal theRunControl As RunControl, ByVal theRngId As Integer)
    ' Each call takes a fresh Id from the shared counter, even for runs that are never kept.
    m_Id = IDManager.NextID()
    m_FVals = theVals
    ' When theVals is Nothing, m_FVals stays Nothing. Otherwise the run keeps a clone, and only
    ' the clone loses its default values, not the caller's list.
    If Not IsNothing(theVals) Then
      m_FVals = theVals.Clone
      m_FVals.RemoveDefaultValues()
    End If
    m_RunControl = theRunControl
    m_RngId = theRngId
  End Sub

#Region "Properties"
  ''' <summary>Set only when a run list renumbers its runs.</summary>
  Public Property Id As Integer
    Get
      Return m_Id
    End Get
    Set(ByVal value As Integer)
      m_Id = value
    End Set
  End Property
  Public ReadOnly Property RngId As Integer
    Get
      Return m_RngId
    End Get
  End Property
  Public ReadOnly Property FVals As FactorValuePairList
    Get
      Return m_FVals
    End Get
  End Property
  Public ReadOnly Property FValsHashCode As Integer
    Get
      ' Runs without a factor value list all hash to 0.
      If IsNothing(m_FVals) Then Return 0
      Return m_FVals.GetHashCode
    End Get
  End Property
  Public ReadOnly Property RunControl As RunControl
    Get
      Return m_RunControl
    End Get
  End Property
  Public Property RandomSeed As RandomSeed
    Get
      Return m_RandomSeed
    End Get
    Set(ByVal value As RandomSeed)
      m_RandomSeed = value
    End Set
  End Property
  Public Property IsErrorRun As Boolean
    Get
      Return m_IsErrorRun
    End Get
    Set(ByVal value As Boolean)
      m_IsErrorRun = value
    End Set
  End Property
  Public Property Machine As String
    Get
      Return m_Machine
    End Get
    Set(ByVal value As String)
      m_Machine = value
    End Set
  End Property
  Public Property ServerInfo As String
    Get
      Return m_ServerInfo
    End Get
    Set(ByVal value As String)
      m_ServerInfo = value
    End Set
  End Property
  ''' <summary>Seconds the run took; negative when it was stopped.</summary>
  Public Property RunTime As Double
    Get
      Return m_RunTime
    End Get
    Set(ByVal value As Double)
      m_RunTime = value
    End Set
  End Property
  Public ReadOnly Property ErrorReasons As List(Of String)
    Get
      Return m_ErrorReasons
    End Get
  End Property
  Public ReadOnly Property AuditResults As AuditResultList
    Get
      Return m_AuditResults
    End Get
  End Property
  ''' <summary>The run's own folder in the model's .astat folder (Run1, Run2 ...), where its reports are kept.</summary>
  Public ReadOnly Property ReportPath As String
    Get
      ' Depends on the model loaded now and on m_Id: Id 7 gives AStatPath\Run7, so renumbering a
      ' run changes its folder.
      Return IO.Path.Combine(ASModel.Model.PathInfo.AStatPath, "Run" & m_Id.ToString)
    End Get
  End Property
#End Region

  Public Sub SetErrorReasons(ByVal theReason As String)
    m_ErrorReasons.Add(theReason)
  End Sub

  ''' <summary>The values of a response in this run, one per snap, or Nothing when it has none.</summary>
  Public Function GetResponseData(ByVal theResponse As Response) As IList(Of Double)
    SyncLock m_ResponseData
      Dim l As List(Of Double) = Nothing
      ' Callers get a read-only view of the stored list, not the list itself.
      If m_ResponseData.TryGetValue(theResponse.Name, l) Then Return l.AsReadOnly
    End SyncLock
    Return Nothing
  End Function

  Public Sub SetResponseData(ByVal theResponse As Response, ByVal theValues As List(Of Double))
    SyncLock m_ResponseData
      ' Replaces any earlier values and stores the caller's list itself. The response's cache for
      ' this run is then dropped so it is rebuilt from the new values.
      m_ResponseData(theResponse.Name) = theValues
    End SyncLock
    theResponse.DeleteCacheForRun(Me)
  End Sub

  ''' <summary>Runs are grouped under their factor values.</summary>
  Public Function GetASRunRootNodeInfo(ByVal theAnalysis As Analysis) As ASRunRootNodeInfo
    ' The same text is used as both the label and the key, so runs with equal factor values land
    ' under one node.
    Dim text As String = If(IsNothing(m_FVals) OrElse m_FVals.Count = 0, "Default Factor Values", m_FVals.ToString)
    Return New ASRunRootNodeInfo(text, text)
  End Function

  ''' <summary>A factor whose default changed keeps the value the run was made with.</summary>
  Public Sub UpdateDefaultValues()
    If IsNothing(m_FVals) Then Return
    ' A factor is looked up by reference. Each factor not in the list gets its current default
    ' added, pinning whatever default holds at call time. For example, a run holding only A=5,
    ' with B's default 3, gains B=3, and keeps 3 after B's default becomes 4.
    For Each f As Factor In FactorContainer.AllFactors
      Dim found As Boolean = False
      For Each fvp As FactorValuePair In m_FVals.List
        If fvp.Factor Is f Then found = True
      Next
      If Not found AndAlso Not IsNothing(f.DefaultValue) Then m_FVals.AddFactorValuePair(f.DefaultValue)
    Next
  End Sub

  Public Sub ClearAllRefs()
    If Not IsNothing(m_FVals) Then m_FVals.ClearAllRefs()
    m_ResponseData.Clear()
  End Sub

  Public Overrides Function ToString() As String
    Return "Run " & m_Id.ToString
  End Function

#Region "XML"
  Public Function WriteXML(ByVal OutFile As XmlWriter) As Boolean
    ' The element name is the full type name. ReadXML likewise looks up child nodes by the type
    ' names of FactorValuePairList and RunControl, so moving or renaming these classes changes the
    ' file format.
    OutFile.WriteStartElement(GetType(Run).ToString)
    OutFile.WriteAttributeString("Id", m_Id.ToString(CultureInfo.InvariantCulture))
    OutFile.WriteAttributeString("RngId", m_RngId.ToString(CultureInfo.InvariantCulture))
    OutFile.WriteAttributeString("IsErrorRun", m_IsErrorRun.ToString)
    OutFile.WriteAttributeString("Machine", m_Machine)
    OutFile.WriteAttributeString("ServerInfo", m_ServerInfo)
    ' "R" writes the double in round-trip form, so it reads back to the same value.
    OutFile.WriteAttributeString("RunTime", m_RunTime.ToString("R", CultureInfo.CurrentCulture))
    If Not IsNothing(m_FVals) Then m_FVals.WriteXML(OutFile)
    If Not IsNothing(m_RunControl) Then m_RunControl.WriteXML(OutFile)
    For Each s As String In m_ErrorReasons
      OutFile.WriteElementString("ErrorReason", s)
    Next
    ' The lock keeps SetResponseData from changing the dictionary while it is being enumerated.
    SyncLock m_ResponseData
      For Each kv As KeyValuePair(Of String, List(Of Double)) In m_ResponseData
        OutFile.WriteStartElement("ResponseData")
        OutFile.WriteAttributeString("Response", kv.Key)
        ASEnvironment.XML.WriteDoubleArrayToXML(kv.Value.ToArray, "Values", OutFile)
        OutFile.WriteEndElement()
      Next
    End SyncLock
    OutFile.WriteEndElement()
    Return True
  End Function

  Public Function ReadXML(ByVal aNode As XmlNode) As Boolean
    Try
      ' Missing attributes fall back to their defaults; a missing Id becomes -1 and fails the
      ' check below.
      m_Id = ASEnvironment.XML.GetIntegerAttribute(aNode, "Id", -1)
      m_RngId = ASEnvironment.XML.GetIntegerAttribute(aNode, "RngId", 0)
      m_IsErrorRun = ASEnvironment.XML.GetBooleanAttribute(aNode, "IsErrorRun", False)
      m_Machine = ASEnvironment.XML.GetStringAttribute(aNode, "Machine", String.Empty)
      m_ServerInfo = ASEnvironment.XML.GetStringAttribute(aNode, "ServerInfo", String.Empty)
      m_RunTime = CDbl(ASEnvironment.XML.GetAttribute(aNode, "RunTime", GetType(Double), 0.0))
      If m_Id < 0 Then Return False
      ' After a read, m_FVals is never Nothing, unlike after the constructor. A missing list node
      ' leaves it empty, while a list node that fails to read rejects the run.
      m_FVals = New FactorValuePairList
      Dim n As XmlNode = aNode.SelectSingleNode(GetType(FactorValuePairList).ToString)
      If Not IsNothing(n) AndAlso Not m_FVals.ReadXML(n) Then Return False
      n = aNode.SelectSingleNode(GetType(RunControl).ToString)
      If Not IsNothing(n) Then
        m_RunControl = New RunControl
        If Not m_RunControl.ReadXML(n) Then Return False
      End If
      ' Reasons are appended to any already in the list.
      For Each e As XmlNode In aNode.SelectNodes("ErrorReason")
        m_ErrorReasons.Add(e.InnerText)
      Next
      For Each d As XmlNode In aNode.SelectNodes("ResponseData")
        Dim vals As Double() = ASEnvironment.XML.ReadDoubleArrayFromXML(d.SelectSingleNode("Values"), New Double() {})
        ' A missing Values node gives an empty list, and a missing Response attribute gives the
        ' key String.Empty. If a name repeats, the later node wins.
        m_ResponseData(ASEnvironment.XML.GetStringAttribute(d, "Response", String.Empty)) = New List(Of Double)(vals)
      Next
      ' The seed is rebuilt only when a model is loaded; otherwise it stays Nothing.
      If Not IsNothing(ASModel.Model) Then m_RandomSeed = ASModel.Model.CreateRandomSeed(m_RngId)
    Catch ex As Exception
      ' Fields read before the exception keep their new values.
      ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
      Return False
    End Try
    Return True
  End Function
#End Region

  ''' <summary>Hands out run Ids and random number set Ids; loaded runs move the counters on.</summary>
  Public NotInheritable Class IDManager
    ''' <summary>
    ''' Both counters start at 1 and only move forward between resets.
    ''' </summary>
    Private Shared m_NextID As Integer = 1
    Private Shared m_NextRngID As Integer = 1
    Private Shared ReadOnly m_Lock As New Object

    Public Shared Function NextID() As Integer
      SyncLock m_Lock
        ' The value is taken and the counter advanced inside the lock, so two threads never
        ' receive the same Id.
        NextID = m_NextID
        m_NextID += 1
      End SyncLock
    End Function
    Public Shared Function NextRngID() As Integer
      SyncLock m_Lock
        NextRngID = m_NextRngID
        m_NextRngID += 1
      End SyncLock
    End Function
    Public Shared Sub UpdateNextIDs(ByVal theRun As Run)
      SyncLock m_Lock
        ' Only raises the counters. A loaded run with Id 12 moves a counter of 5 to 13, while Id 3
        ' leaves it at 5.
        If theRun.Id >= m_NextID Then m_NextID = theRun.Id + 1
        If theRun.RngId >= m_NextRngID Then m_NextRngID = theRun.RngId + 1
      End SyncLock
    End Sub
    ''' <summary>Restarts after the highest Id of the runs still held.</summary>
    Public Shared Sub ResetIDs()
      ' The counters go back to 1 and then move past every held run: with done runs 1 to 4 and
      ' error run 9, the next Id is 10.
      HardReset()
      For Each r As Run In RunContainer.DoneRuns
        UpdateNextIDs(r)
      Next
      For Each r As Run In RunContainer.ErrorRuns
        UpdateNextIDs(r)
      Next
      If Not IsNothing(ASModel.Model) Then
        For Each r As Run In ASModel.Model.SetupRuns
          UpdateNextIDs(r)
        Next
      End If
    End Sub
    Public Shared Sub HardReset()
      SyncLock m_Lock
        m_NextID = 1
        m_NextRngID = 1
      End SyncLock
    End Sub
  End Class

  ''' <summary>Deletes the report folders of deleted runs on a background thread.</summary>
  Public NotInheritable Class ASDeleteReportsManager
    Public Shared Sub AddDeleteRequest(ByVal theRuns As List(Of Run))
      ' Paths are collected on the calling thread, so later changes to a run's Id or to the loaded
      ' model do not redirect the deletion.
      Dim paths As New List(Of String)
      For Each r As Run In theRuns
        paths.Add(r.ReportPath)
      Next
      Threading.ThreadPool.QueueUserWorkItem(AddressOf DeleteFolders, paths)
    End Sub
    Private Shared Sub DeleteFolders(ByVal theState As Object)
      For Each p As String In CType(theState, List(Of String))
        Try
          ' Each folder is deleted recursively in its own Try, so one failure raises a warning and
          ' the remaining folders are still deleted.
          If IO.Directory.Exists(p) Then IO.Directory.Delete(p, True)
        Catch ex As Exception
          ASConst.Messages.RaiseOnError(ex.Message, ASConst.MsgType.eWARNING)
        End Try
      Next
    End Sub
  End Class
End Class
