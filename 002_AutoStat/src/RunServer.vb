''' <summary>
''' Describes a server that carries out runs: whether it is enabled, its name, how many runs it
''' takes, its port and a version string. The local server is recognised by its special name
''' together with port 0, and that test steers both the version getter and the setter. ReadXML and
''' WriteXML move the properties through shared XML helpers and report exceptions instead of
''' throwing them; the parameterless constructor exists for that reading.
''' </summary>
Public Class RunServer

#Region "Fields"
  ''' <summary>
  ''' A server is local only when it has this name and port 0; IsLocalServer checks both.
  ''' </summary>
  Public Const LocalServerName As String = "Local" 'special name for localhost
  Public Const OldLocalName As String = "AutoStatLocalRunServer"
  Private m_Enabled As Boolean = True
  Private m_Name As String = String.Empty
  Private m_NumRuns As Integer = 1
  Private m_Port As Integer = 0
  Private m_Version As String = String.Empty 'not saved in Model XML
  Public ReadOnly ServerMutex As New Object 'SyncLock this object to update #Runs
#End Region

#Region "Constructors"
  
  Public Sub New(ByVal theEnabledFlag As Boolean, _
                 ByVal theName As String, _
                 ByVal theNumRuns As Integer, _
                 ByVal thePort As Integer, _
                 Optional ByVal theVersion As String = "")
    'Named Sim
    m_Enabled = theEnabledFlag
    m_Name = theName
    m_NumRuns = theNumRuns
    m_Port = thePort
    m_Version = theVersion
  End Sub
  ''' <summary>
  ''' Constructor for the local server. Port 0 and the special name make IsLocalServer True, so the
  ''' Version setter ignores later assignments.
  ''' </summary>
  Public Sub New(ByVal theEnabledFlag As Boolean, ByVal theNumRuns As Integer)
    'Local sim
    m_Enabled = theEnabledFlag
    m_Name = LocalServerName
    m_NumRuns = theNumRuns
    m_Port = 0
    m_Version = String.Empty
  End Sub
  Public Sub New()
    'Needed for XML Deserialization
  End Sub


  Public Function ReadXML(ByVal aNode As Xml.XmlNode) As Boolean
    Dim retval As Boolean = True
    Try
      ' A False from the helper is passed straight back. Exceptions are reported as errors without
      ' being rethrown and also give False.
      If Not AutoStat.ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode) Then
        Return False
      End If
    Catch aEx As Exception
      ASConst.Messages.RaiseOnError_Exception(aEx, False, ASConst.MsgType.eERROR)
      Return False
    End Try

    Return retval
  End Function
  Public Function WriteXML(ByVal OutFile As Xml.XmlTextWriter) As Boolean

    Dim retval As Boolean = True

    Try
      ' Same result rules as ReadXML: False from the helper or from a caught exception.
      If Not AutoStat.ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, True) Then
        Return False
      End If
    Catch aEx As Exception
      ASConst.Messages.RaiseOnError_Exception(aEx, False, ASConst.MsgType.eERROR)
      Return False
    End Try
    Return retval
  End Function
#End Region

#Region "Properties"
  Public Property Enabled() As Boolean
    Get
      Return m_Enabled
    End Get
    Set(ByVal value As Boolean)
      m_Enabled = value
    End Set
  End Property
  Public Property Name() As String
    Get
      Return m_Name
    End Get
    Set(ByVal value As String)
      m_Name = value
    End Set
  End Property
  Public Property NumRuns() As Integer
    Get
      Return m_NumRuns
    End Get
    Set(ByVal value As Integer)
      m_NumRuns = value
    End Set
  End Property

  Public Property Port() As Integer
    Get
      Return m_Port
    End Get
    Set(ByVal value As Integer)
      m_Port = value
    End Set
  End Property

  Public Property Version() As String
    Get
      ' With a model open, an AutoMod model reports the AutoMod version for every server. Other
      ' model types report the ZalvaNex version only for the local server. Otherwise the stored
      ' value is returned.
      If ASModel.ModelOpen Then
        If ASModel.Type = ASModel.ModelType.AutoMod Then
          Return SimApp.AutoMod.VersionAsString
        ElseIf IsLocalServer Then
          Return SimApp.ZalvaNex.VersionAsString
        End If
      End If

      Return Me.m_Version
    End Get
    Set(ByVal value As String)
      ' The local server's version is never stored. For other servers, an empty value is stored as
      ' "Can't Connect".
      If Not IsLocalServer Then 'don't bother, auto sync'd
        If value = String.Empty Then
          Me.m_Version = "Can't Connect"
        Else
          Me.m_Version = value
        End If
      End If
    End Set
  End Property

  Public ReadOnly Property AuthVersion() As String
    Get
      ' Joins the first two dot-separated parts of the stored version, e.g. "8.1.4" gives "81"; a
      ' value without a dot, such as "Can't Connect", gives an empty string. Reads m_Version
      ' directly, not the model-dependent Version getter.
      Dim temp() As String = Me.m_Version.Split("."c)
      If temp.Count > 1 Then
        Return String.Format("{0}{1}", temp(0), temp(1))
      End If
      Return String.Empty

    End Get
  End Property

  Public ReadOnly Property IsLocalServer() As Boolean
    Get
      ' Example: name "Local" with port 5000 is not the local server.
      If m_Name <> LocalServerName Then Return False
      If m_Port <> 0 Then Return False
      Return True
    End Get
  End Property
#End Region

End Class
