Imports System.IO
Imports System.Runtime.Remoting
Imports Dalrinor.ZalvaNexAP.Graphs.UI

Public Class ZalvaNexAP
  Inherits Common.APEnvironment

#Region "Private Data"

  Private Shared itsMainForm As APMainForm
  Private Shared itsOptions As APOptionsForm
  Private Shared itsMouseDownNode As APTreeNode
  Private Shared itsOriginalSelectedNode As APTreeNode
  Private Shared itsIgnoreTreeSelectFlag As Boolean
  Private Shared itsALTKeyDownFlag As Boolean
  Private Shared itsLastYValue As Integer
  Private Shared itsMDIChildWindowState As FormWindowState
  Private Shared itsMainWindowState As FormWindowState
  Private Shared itsMainFormHeight As Integer
  Private Shared itsMainFormWidth As Integer
  Private Shared itsModelFormHeight As Integer
  Private Shared itsModelFormWidth As Integer
  Private Shared itsTVWidth As Integer
  Private Shared itsTrackResize As Boolean
  Private Shared itsRunModelThenExitFlag As Boolean


  ''' <summary>
  ''' Both lists are handed out by read-only properties, so callers cannot replace them but can
  ''' still add and remove items; other code fills them, and refreshServerSettings reads the servers
  ''' list as APServer items.
  ''' </summary>
  Private Shared itsRunningModels As New ArrayList
  Private Shared itsServers As New ArrayList
  Private Shared itsIgnoreMDIChildResizeFlag As Boolean = False

  ''' <summary>
  ''' The field is ReadOnly and GraphOptions has no setter, so this one options object lasts for the
  ''' whole process, though its own members can still change.
  ''' </summary>
  Private Shared ReadOnly itsGraphOptions As New APGraphEditorOptions

  Private Shared itsResultViewOptions As New ResultsViewOptions

  Private Shared itsGraphEditorViewOptions As New GraphEditorViewOptions

#End Region


#Region "Public Properties"
  Public Shared Property runModelThenExit() As Boolean
    Get
      Return itsRunModelThenExitFlag
    End Get
    Set(ByVal vNewValue As Boolean)
      itsRunModelThenExitFlag = vNewValue
    End Set
  End Property

  Public Shared Property mainWindowState() As FormWindowState
    Get
      Return itsMainWindowState
    End Get
    Set(ByVal vNewValue As FormWindowState)
      itsMainWindowState = vNewValue
    End Set
  End Property

  Public Shared Property trackResize() As Boolean
    Get
      Return itsTrackResize
    End Get
    Set(ByVal vNewValue As Boolean)
      itsTrackResize = vNewValue
    End Set
  End Property

  Public Shared Property TVWidth() As Integer
    Get
      Return itsTVWidth
    End Get
    Set(ByVal vNewValue As Integer)
      itsTVWidth = vNewValue
    End Set
  End Property

  Public Shared Property mainFormWidth() As Integer
    Get
      Return itsMainFormWidth
    End Get
    Set(ByVal vNewValue As Integer)
      itsMainFormWidth = vNewValue
    End Set
  End Property

  Public Shared Property mainFormHeight() As Integer
    Get
      Return itsMainFormHeight
    End Get
    Set(ByVal vNewValue As Integer)
      itsMainFormHeight = vNewValue
    End Set
  End Property

  Public Shared Property modelFormWidth() As Integer
    Get
      Return itsModelFormWidth
    End Get
    Set(ByVal vNewValue As Integer)
      itsModelFormWidth = vNewValue
    End Set
  End Property

  Public Shared Property modelFormHeight() As Integer
    Get
      Return itsModelFormHeight
    End Get
    Set(ByVal vNewValue As Integer)
      itsModelFormHeight = vNewValue
    End Set
  End Property


  Public Shared ReadOnly Property servers() As ArrayList
    Get
      Return itsServers
    End Get
  End Property

  Public Shared ReadOnly Property RunningModels() As ArrayList
    Get
      Return itsRunningModels
    End Get
  End Property

  Public Shared Property IgnoreMDIChildResize() As Boolean
    Get
      Return itsIgnoreMDIChildResizeFlag
    End Get
    Set(ByVal Value As Boolean)
      itsIgnoreMDIChildResizeFlag = Value
    End Set
  End Property

  Public Shared Property MDIChildWindowstate() As FormWindowState
    Get
      Return itsMDIChildWindowState
    End Get
    Set(ByVal Value As FormWindowState)
      ' While IgnoreMDIChildResize is True, assignments are dropped and the getter keeps returning
      ' the last state accepted before the flag was set.
      If IgnoreMDIChildResize = False Then
        itsMDIChildWindowState = Value
      End If
    End Set
  End Property

  Public Shared Property lastYValue() As Integer
    Get
      Return itsLastYValue
    End Get
    Set(ByVal vNewValue As Integer)
      itsLastYValue = vNewValue
    End Set
  End Property

  Public Shared Property ALTKeyDown() As Boolean
    Get
      Return itsALTKeyDownFlag
    End Get
    Set(ByVal vNewValue As Boolean)
      itsALTKeyDownFlag = vNewValue
    End Set
  End Property

  Public Shared Property ignoreTreeSelect() As Boolean
    Get
      Return itsIgnoreTreeSelectFlag
    End Get
    Set(ByVal vNewValue As Boolean)
      itsIgnoreTreeSelectFlag = vNewValue
    End Set
  End Property

  Public Shared Property originalSelectedNode() As APTreeNode
    Get
      Return itsOriginalSelectedNode
    End Get
    Set(ByVal vNewValue As APTreeNode)
      itsOriginalSelectedNode = vNewValue
    End Set
  End Property

  Public Shared Property mouseDownNode() As APTreeNode
    Get
      Return itsMouseDownNode
    End Get
    Set(ByVal vNewValue As APTreeNode)
      itsMouseDownNode = vNewValue
    End Set
  End Property

  Public Shared Property options() As APOptionsForm
    Get
      Return itsOptions
    End Get
    Set(ByVal vNewValue As APOptionsForm)
      itsOptions = vNewValue
    End Set
  End Property

  Public Shared Property mainForm() As APMainForm
    Get
      Return itsMainForm
    End Get
    Set(ByVal vNewValue As APMainForm)
      itsMainForm = vNewValue
    End Set
  End Property


  Public Shared ReadOnly Property GraphOptions() As APGraphEditorOptions
    Get
      Return itsGraphOptions
    End Get
  End Property

  Public Shared Property ResultsViewOptions() As ResultsViewOptions
    Get
      Return itsResultViewOptions
    End Get
    Set(ByVal vNewValue As ResultsViewOptions)
      itsResultViewOptions = vNewValue
    End Set
  End Property


  Public Shared Property GraphEditorViewOptions() As GraphEditorViewOptions
    Get
      Return itsGraphEditorViewOptions
    End Get
    Set(ByVal vNewValue As GraphEditorViewOptions)
      itsGraphEditorViewOptions = vNewValue
    End Set
  End Property

#End Region

#Region "Defaults Support"

  ''' <summary>
  ''' Each first-use default is built by appending a fixed suffix to ASIEnvVar; for example, if
  ''' ASIEnvVar were "C:\base" this returns "C:\base\asap\models", and the project default would be
  ''' "C:\base\projects".
  ''' </summary>
  Public Shared ReadOnly Property FirstUseDefaultAPModelDirectory() As String
    Get
      Return ASIEnvVar & "\asap\models"
    End Get
  End Property

  Public Shared ReadOnly Property FirstUseDefaultAMModelDirectory() As String
    Get
      Return ASIEnvVar
    End Get
  End Property

  Public Shared ReadOnly Property FirstUseDefaultProjectDirectory() As String
    Get
      Return ASIEnvVar & "\projects"
    End Get
  End Property

  ''' <summary>
  ''' In run-then-exit mode no box is shown: theRetVal becomes the process exit code (0 unless the
  ''' caller passes one) and Ok is returned, so callers carry on as if the user had acknowledged the
  ''' message.
  ''' </summary>
  Public Shared Function issueMessage(ByVal theMessage As String, Optional ByVal theStyle As MsgBoxStyle = MsgBoxStyle.Information, Optional ByVal theTitle As String = "SimController", Optional ByVal theRetVal As Integer = 0) As MsgBoxResult
    If runModelThenExit = True Then
      Environment.ExitCode = theRetVal
      Return MsgBoxResult.Ok
    Else
      Return MsgBox(theMessage, theStyle, theTitle)
    End If
  End Function


#End Region

  ''' <summary>
  ''' Only MDI children that are APModelForm instances are asked to repopulate their server lists;
  ''' any exception, including one from a mainForm that is not yet set, ends the loop silently, so
  ''' later forms keep their old lists.
  ''' </summary>
  Public Shared Sub refreshServersForAllModelForms()
    Try
      Dim theForm As Form
      For Each theForm In mainForm.MdiChildren
        If TypeOf (theForm) Is APModelForm Then
          CType(theForm, APModelForm).populateServerList()
        End If
      Next
    Catch anException As Exception

    End Try
  End Sub

  ''' <summary>
  ''' options must already hold the options form. The server list view is rebuilt from the servers
  ''' list, one row per server with nameAndPort as the item text and version as its subitem. The
  ''' entry boxes are then cleared and the add and remove buttons disabled.
  ''' </summary>
  Public Shared Sub refreshServerSettings()
    With options
      With .lstServers
        .Items.Clear()
        Dim theServer As APServer
        For Each theServer In servers
          With .Items.Add(theServer.nameAndPort)
            .SubItems.Add(theServer.version)
          End With
        Next
      End With
      .txtServer.Text = ""
      .txtPortNumber.Text = ""
      .cmdAddServer.Enabled = False
      .cmdRemove.Enabled = False
    End With
  End Sub

  ''' <summary>
  ''' The constructor is private and every member is Shared, so the class serves as a single
  ''' process-wide store and is never instantiated.
  ''' </summary>
  Private Sub New()

  End Sub

#Region "Run Sim Compare"
  ''' <summary>
  ''' Slot layout is 0 left ID, 1 right ID, 2 left path, 3 right path; empty means that slot has not
  ''' been chosen yet.
  ''' </summary>
  Private Shared MyAPComparSelInfo() As String = New String() {String.Empty, String.Empty, String.Empty, String.Empty}
  ''' <summary>
  ''' Index 0 records whether the left selection is a model and index 1 the right; the two must
  ''' match before a compare can launch automatically.
  ''' </summary>
  Private Shared MyIsModelFlags() As Boolean = New Boolean() {False, False}
  ''' <summary>
  ''' Stays Nothing until CreateControllerInfo succeeds; after that it holds the proxy whose
  ''' contents are sent to the compare program.
  ''' </summary>
  Private Shared MyAPControllerInfo As Global.ZalvaNexAP.Applications.Compare.RemoteLib.APControllerInfo = Nothing

  Public Shared ReadOnly Property SelectedLeftID() As String
    Get
      Return MyAPComparSelInfo(0)
    End Get
  End Property

  Public Shared ReadOnly Property SelectedRightID() As String
    Get
      Return MyAPComparSelInfo(1)
    End Get
  End Property

  Public Shared ReadOnly Property SelectedLeftPath() As String
    Get
      Return MyAPComparSelInfo(2)
    End Get
  End Property

  Public Shared ReadOnly Property SelectedRightPath() As String
    Get
      Return MyAPComparSelInfo(3)
    End Get
  End Property

  ''' <summary>
  ''' Each call fills only one side and leaves the other side's earlier choice in place. The launch
  ''' fires as soon as both sides are complete and of the same kind. For example, left = model A,
  ''' then right = model B launches. A model on the left and a non-model on the right does not.
  ''' </summary>
  Public Shared Sub LogAPCompareSelection(ByVal ID As String, ByVal Path As String, ByVal IsLeft As Boolean, ByVal IsModel As Boolean)
    If IsLeft = True Then
      MyAPComparSelInfo(0) = ID
      MyAPComparSelInfo(2) = Path
      MyIsModelFlags(0) = IsModel
    Else
      MyAPComparSelInfo(1) = ID
      MyAPComparSelInfo(3) = Path
      MyIsModelFlags(1) = IsModel
    End If

    If AutoLaunchAPCompareOK() = True Then
      LaunchSimCompare(True)
    End If
  End Sub

  Public Shared Function AutoLaunchAPCompareOK() As Boolean
    ' Any empty ID or path, or one side flagged as a model while the other is not, blocks the
    ' launch.
    If MyAPComparSelInfo(0) = String.Empty OrElse _
      MyAPComparSelInfo(1) = String.Empty OrElse _
      MyAPComparSelInfo(2) = String.Empty OrElse _
      MyAPComparSelInfo(3) = String.Empty OrElse _
      MyIsModelFlags(0) <> MyIsModelFlags(1) Then
      Return False
    Else
      Return True
    End If
  End Function

  ''' <summary>
  ''' Only the four strings are cleared; MyIsModelFlags keeps its last values, which the next
  ''' LogAPCompareSelection calls overwrite side by side.
  ''' </summary>
  Public Shared Sub ResetCompareSelections()
    MyAPComparSelInfo(0) = String.Empty
    MyAPComparSelInfo(1) = String.Empty
    MyAPComparSelInfo(2) = String.Empty
    MyAPComparSelInfo(3) = String.Empty
  End Sub

  ''' <summary>
  ''' With UseAPModelList the proxy is created on first use and refilled from the tree before the
  ''' program starts. The arguments are a fixed token and the remoting port, so the child can
  ''' connect back. Without it the program starts with no arguments.
  ''' </summary>
  Public Shared Sub LaunchSimCompare(ByVal UseAPModelList As Boolean)
    If SimCompareInstalled Then
      Try
        Dim theArgs As String = String.Empty
        If UseAPModelList Then
          ' If creation fails the field stays Nothing, UpdateControllerInfo returns at once, and
          ' the launch still goes ahead with the port argument.
          If IsNothing(MyAPControllerInfo) Then
            CreateControllerInfo()
          End If
          UpdateControllerInfo()
          theArgs = "CPE-1704-TKS " & Global.ZalvaNexAP.Applications.Compare.RemoteLib.APRemoteConst.GetPortNumber
        End If

        ' Disposing the Process object only releases this side's handle; the started program keeps
        ' running.
        Using theProcess As New Process
          theProcess.StartInfo = New ProcessStartInfo(SimCompare, theArgs)
          theProcess.Start()
        End Using
      Catch ex As Exception
        MsgBox("Unable to Launch Applied SimCompare." & ControlChars.NewLine & ex.Message)
      End Try
    Else
      MsgBox("Unable to find the Applied SimCompare executable:" & ControlChars.NewLine & SimCompare)
    End If
  End Sub


  ''' <summary>
  ''' The proxy is cleared first, so nothing from an earlier launch survives. The current four
  ''' selections are then copied in. If the selection is complete, the local slots are reset after
  ''' the copy, so the next pair starts empty while this pair is still sent.
  ''' </summary>
  Private Shared Sub UpdateControllerInfo()

    If IsNothing(MyAPControllerInfo) Then
      Return
    End If

    MyAPControllerInfo.Clear()
    MyAPControllerInfo.SelectedLeftID = SelectedLeftID
    MyAPControllerInfo.SelectedRightID = SelectedRightID
    MyAPControllerInfo.SelectedLeftPath = SelectedLeftPath
    MyAPControllerInfo.SelectedRightPath = SelectedRightPath

    If AutoLaunchAPCompareOK() = True Then
      ResetCompareSelections()
    End If

    Dim theNode As Global.ZalvaNexAP.Applications.Compare.RemoteLib.APControllerNode
    Dim theTreeNode As APTreeNode
    ' Only top-level tree nodes are examined here; their descendants come in through the recursion
    ' in CreateAPControllerNode.
    For Each theTreeNode In ZalvaNexAP.mainForm.MainTreeView.Nodes
      theNode = CreateAPControllerNode(theTreeNode)
      If Not IsNothing(theNode) Then
        'only nodes with models below are logged
        If theNode.ModelCount > 0 Then
          MyAPControllerInfo.AddNode(CreateAPControllerNode(theTreeNode))
        End If
      End If
    Next

  End Sub

  ''' <summary>
  ''' The tree is mirrored recursively. Project and folder nodes get an empty path, and model nodes
  ''' get their model's PathName. Any other node type returns Nothing, which drops that node and its
  ''' whole subtree from the parent's Nodes. Each node's expanded state is copied, so the receiving
  ''' side can show the same open branches.
  ''' </summary>
  Private Shared Function CreateAPControllerNode(ByVal theTreeNode As APTreeNode) As Global.ZalvaNexAP.Applications.Compare.RemoteLib.APControllerNode
    Dim theControllerNode As Global.ZalvaNexAP.Applications.Compare.RemoteLib.APControllerNode = Nothing

    Dim theNodeText As String = theTreeNode.Text
    Dim thePath As String = String.Empty
    Select Case True
      Case TypeOf (theTreeNode) Is APProjectNode
        theControllerNode = New Global.ZalvaNexAP.Applications.Compare.RemoteLib.APControllerNode(theNodeText, thePath, Global.ZalvaNexAP.Applications.Compare.RemoteLib.APControllerNode.NodeType.Project)
      Case TypeOf (theTreeNode) Is APModelNode
        thePath = CType(theTreeNode, APModelNode).model.PathName
        theControllerNode = New Global.ZalvaNexAP.Applications.Compare.RemoteLib.APControllerNode(theNodeText, thePath, Global.ZalvaNexAP.Applications.Compare.RemoteLib.APControllerNode.NodeType.Model)
      Case TypeOf (theTreeNode) Is APFolderNode
        theControllerNode = New Global.ZalvaNexAP.Applications.Compare.RemoteLib.APControllerNode(theNodeText, thePath, Global.ZalvaNexAP.Applications.Compare.RemoteLib.APControllerNode.NodeType.Folder)
      Case Else
        Return Nothing
    End Select

    Dim theSubNode As Global.ZalvaNexAP.Applications.Compare.RemoteLib.APControllerNode
    Dim theSubTreeNode As APTreeNode
    For Each theSubTreeNode In theTreeNode.Nodes
      theSubNode = CreateAPControllerNode(theSubTreeNode)
      If Not IsNothing(theSubNode) Then
        theControllerNode.Nodes.Add(theSubNode)
      End If
    Next

    theControllerNode.IsExpanded = theTreeNode.IsExpanded

    Return theControllerNode

  End Function

  ''' <summary>
  ''' A TCP channel is registered on the port from GetPortNumber and APControllerInfo is exposed as
  ''' a Singleton. A proxy is then fetched from the well-known URL on that port. The IsNothing guard
  ''' keeps the channel from being registered twice in this process. On any failure a message is
  ''' shown and the field stays Nothing, so the next launch tries again.
  ''' </summary>
  Private Shared Sub CreateControllerInfo()

    If IsNothing(MyAPControllerInfo) Then
      Try

        Dim theServerFormatter As New Channels.BinaryServerFormatterSinkProvider
        Dim theFormatterProvider As New Channels.BinaryClientFormatterSinkProvider
        Dim thePort As String = Global.ZalvaNexAP.Applications.Compare.RemoteLib.APRemoteConst.GetPortNumber
        Dim theProperties As IDictionary = New Hashtable()
        ' Binary deserialization on the server sink runs at the Low filter level.
        theServerFormatter.TypeFilterLevel = Runtime.Serialization.Formatters.TypeFilterLevel.Low
        theProperties.Item("port") = thePort
        theProperties.Item("name") = "ZalvaNexAPController"
        ' With rejectRemoteRequests set, the TCP channel accepts connections only from the local
        ' machine.
        theProperties.Item("rejectRemoteRequests") = True
        Dim theChannel As Channels.IChannel = New Runtime.Remoting.Channels.Tcp.TcpChannel(theProperties, theFormatterProvider, theServerFormatter)

        Channels.ChannelServices.RegisterChannel(theChannel, False)
        RemotingConfiguration.RegisterWellKnownServiceType(GetType(Global.ZalvaNexAP.Applications.Compare.RemoteLib.APControllerInfo), "ZalvaNexAPController", WellKnownObjectMode.Singleton)

        ' Singleton mode means this proxy and the compare program resolve to the same hosted
        ' instance, so data written here is what the other process reads.
        MyAPControllerInfo = CType(Activator.GetObject(GetType(Global.ZalvaNexAP.Applications.Compare.RemoteLib.APControllerInfo), Global.ZalvaNexAP.Applications.Compare.RemoteLib.APRemoteConst.ServerURL(thePort)), Global.ZalvaNexAP.Applications.Compare.RemoteLib.APControllerInfo)
        If IsNothing(MyAPControllerInfo) Then
          Throw New NotSupportedException("Unable to Create the Controller Information")
        End If
      Catch ex As Exception
        MsgBox("An error occurred creating the remote object for the compare application." & ControlChars.NewLine & ex.Message, MsgBoxStyle.Critical, "SimController")
      End Try
    End If

  End Sub

#End Region
End Class
