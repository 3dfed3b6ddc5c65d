Imports Dalrinor.ZalvaNexAP.Common
Imports System.IO
Imports System.Threading
Imports System.Xml

''' <summary>
''' This class implements a node to represent a AutoMod model in the project tree
''' </summary>
''' <remarks>
''' Could have derived from SimModelNode, but there seemed to be some pathway complexity implemented that
''' we believe we can do without - especially with a standalone application.  Hence, we are deriving 
''' directly from APTreeNode.
''' </remarks>
Public Class AMModelNode
    Inherits APTreeNode

    ''' <summary>
    ''' The delegate takes no arguments, and the events are Shared, so handlers learn that some
    ''' node finished but not which one.
    ''' </summary>
    Public Delegate Sub OnAutoModCompleteDelegate()

    ''' <summary>
    ''' These events are raised from the thread-pool watcher threads, not the UI thread.
    ''' Handlers that touch Windows Forms controls must marshal back to the UI thread.
    ''' </summary>
    Public Shared Event OnAutoModBuildComplete As OnAutoModCompleteDelegate
    Public Shared Event OnAutoModRunComplete As OnAutoModCompleteDelegate
    Public Shared Event OnAutoModModelCreated As OnAutoModCompleteDelegate
    Private MyModel As AMModel
    Private MyAlreadyWarnedFlag As Boolean = False
    Private MyModelForm As AMModelForm = Nothing
    Private MyBuildingFlag As Boolean = False
    Private MyRunningFlag As Boolean = False
    Private MyCreatingFlag As Boolean = False

    ''' <summary>
    ''' A new AutoMod model node is created whenever a AutoMod model is added to a project
    ''' </summary>
    ''' <param name="theId">A text string used to identify this node</param>
    ''' <param name="theModel">The AutoMod data model for which a node is being created</param>
    Public Sub New(ByVal theId As String, ByVal theModel As AMModel)
        ' The constructor computes the icon and permissions at once, so the model must already
        ' carry its paths and run settings when passed in.
        MyBase.New(theId)
        MyModel = theModel
        SetLookOfAMModelNode()
    End Sub

    ''' <summary>
    ''' Call to obtain the model associated with this node.
    ''' </summary>
    ''' <value>Return the AutoMod model object associated with this node</value>
    ''' <remarks>Read only property</remarks>
    Public ReadOnly Property Model() As AMModel
        Get
            Return MyModel
        End Get
    End Property

    ''' <summary>
    ''' Call to get/set the model form that is displaying parameters associated with this node.
    ''' </summary>
    ''' <value>Return/set the form used to display parameters associated with this node</value>
    ''' <remarks>Read/write property</remarks>
    Public Property ModelForm() As AMModelForm
        Get
            Return MyModelForm
        End Get
        Set(ByVal theModelForm As AMModelForm)
            MyModelForm = theModelForm
        End Set
    End Property

    ''' <summary>
    ''' Call to get/set a flag indicating wheter the 'Import may require backup before loading' message
    ''' has already been presented to the user.
    ''' </summary>
    ''' <value>Return/set wheter the import backup warning has already been presented to the user.</value>
    ''' <remarks>Read/write property</remarks>
    Public Property AlreadyWarned() As Boolean
        Get
            Return (MyAlreadyWarnedFlag)
        End Get
        Set(ByVal theAlreadyWarnedFlag As Boolean)
            MyAlreadyWarnedFlag = theAlreadyWarnedFlag
        End Set
    End Property

    ''' <summary>
    ''' Call to get/set a flag to indicate wheter an AutoMod model build is in progress
    ''' </summary>
    ''' <value>Return/set whether a model build is currently in progress</value>
    ''' <remarks>Read/write property</remarks>
    Public Property BuildInProgress() As Boolean
        Get
            Return MyBuildingFlag
        End Get
        Set(ByVal theBuildingFlag As Boolean)
            MyBuildingFlag = theBuildingFlag
        End Set
    End Property

    ''' <summary>
    ''' Call to get/set a flag to indicate wheter an AutoMod model run is in progress
    ''' </summary>
    ''' <value>Return/set whether a model run is currently in progress</value>
    ''' <remarks>Read/write property</remarks>
    Public Property RunInProgress() As Boolean
        Get
            Return MyRunningFlag
        End Get
        Set(ByVal theRunningFlag As Boolean)
            MyRunningFlag = theRunningFlag
        End Set
    End Property

    ''' <summary>
    ''' Call to get/set a flag to indicate wheter an AutoMod model creation is in progress
    ''' </summary>
    ''' <value>Return/set whether a model creation is currently in progress</value>
    ''' <remarks>Read/write property</remarks>
    Public Property CreateInProgress() As Boolean
        Get
            Return MyCreatingFlag
        End Get
        Set(ByVal theCreatingFlag As Boolean)
            MyCreatingFlag = theCreatingFlag
        End Set
    End Property

    ''' <summary>
    ''' Call to obtain if the file found in the DIR or ARC file is editable.
    ''' </summary>
    ''' <value>Returns if a file is editable.</value>
    ''' <remarks>Read only property</remarks>
    Public ReadOnly Property CanEdit() As Boolean
        Get
            ' Any operation in progress locks out every other action on this node, so the
            ' simulator cannot be started twice for one model.
            If Not MyModel.CanEdit OrElse BuildInProgress OrElse RunInProgress OrElse CreateInProgress Then
                Return False
            Else
                Return True
            End If
        End Get

    End Property

    ''' <summary>
    ''' Call to obtain if the files found in the DIR or ARC file can be imported.
    ''' </summary>
    ''' <value>Returns if a file can be imported.</value>
    ''' <remarks>Read only property</remarks>
    Public ReadOnly Property CanImport() As Boolean
        Get
            If Not MyModel.CanImport OrElse BuildInProgress OrElse RunInProgress OrElse CreateInProgress Then
                Return False
            Else
                Return True
            End If
        End Get

    End Property

    ''' <summary>
    ''' Call to get whether a specific node can be run
    ''' </summary>
    ''' <value>Returns True if the node can be run</value>
    ''' <remarks>Getter Property</remarks>
    Public ReadOnly Property CanRun() As Boolean
        Get
            If Not MyModel.CanRun OrElse BuildInProgress OrElse RunInProgress OrElse CreateInProgress Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Call to get whether a specific node can be built
    ''' </summary>
    ''' <value>Returns True if the model can be built</value>
    ''' <remarks>Getter Property</remarks>
    Public ReadOnly Property CanBuild() As Boolean
        Get
            ' Building follows the same rule as editing.
            Return CanEdit
        End Get
    End Property

    ''' <summary>
    ''' Called to output the tree node data to data file
    ''' </summary>
    ''' <param name="writeFile">The file to which we should write</param>
    Public Overrides Sub writeNodeData(ByRef writeFile As XmlTextWriter)
        ' The element and attribute names here are read back by CreateModelNodeFromXmlNode.
        ' Renaming one on only one side stops saved projects from loading that value.
        With writeFile
            .WriteStartElement("AutoModModel")
            .WriteAttributeString("ModelID", Model.ID)
            .WriteAttributeString("PathName", Model.PathName)
            .WriteAttributeString("Comment", Model.Comment)
            .WriteAttributeString("Description", Model.Description)
            ' Booleans are written with ToString, giving "True" or "False", which
            ' GetBooleanAttribute has to accept.
            .WriteAttributeString("RunWindowless", Model.RunWindowless.ToString())
            .WriteAttributeString("NoInteraction", Model.RunWithoutInteraction.ToString())
            .WriteAttributeString("NamedRunName", Model.RunName)
            .WriteEndElement()
        End With
    End Sub

    ''' <summary>
    ''' Called to set the look of the AutoMod node
    ''' </summary>
    ''' <remarks>
    ''' This method looks at the Settings files to determine if the SimApps file is selected or one is being used as a default.
    ''' It then examines the version recorded in the AMO in the ARC and if they match the in use system then the 
    ''' node is given one icon.  Otherwise, if the AutoMod to be used is later than it is given one icon.  If 
    ''' the selected AutoMod is earlier than the AMO version then it is given a third icon
    ''' </remarks>
    Sub SetLookOfAMModelNode()
        ' The backup flag is cleared first because only some of the branches below set it, and
        ' a stale value from an earlier call would otherwise survive.
        Model.ImportRequiresBackup = False
        ' New models skip the existence check because their files are not expected to exist
        ' yet. A missing existing model is shown in red with icon 35, and every action is
        ' disabled.
        If Not Model.IsNewModel AndAlso Not Model.Exists Then
            Me.ForeColor = Color.Red
            Me.SelectedImageIndex = 35
            Me.ImageIndex = 35
            Model.CanEdit = False
            Model.CanImport = False
            Model.CanRun = False
        Else
            ' The parent's colour is copied back so that a node that was red before being
            ' relocated loses the red once its files are found.
            If Not IsNothing(Parent) Then Me.ForeColor = Parent.ForeColor
            If Model.HasDIRPath AndAlso Model.HasArcPath Then 'has both arc and com file
                ' The ARC version is compared using the selected simulator's bitness, but the
                ' DIR version below uses the model's own IsX64, so the two results can differ
                ' for the same version number.
                Dim ARCvsSelected As Integer = AMEnvironment.SelectedAutoMod.CompareVersion(Model.ARCVersion,
                                                        AMEnvironment.SelectedAutoMod.IsX64)
                Dim COMvsSelected As Integer = AMEnvironment.SelectedAutoMod.CompareVersion(Model.DIRVersion,
                                                        Model.IsX64)
                If ARCvsSelected = 0 AndAlso COMvsSelected = 0 Then 'they are equal, and COM = ARC
                    Me.SelectedImageIndex = 32 'No versions differ
                    Me.ImageIndex = 32
                    Model.CanEdit = True
                    Model.CanImport = True
                    Model.CanRun = Model.MeetsRunCriteria()
                ElseIf COMvsSelected <> 0 AndAlso ARCvsSelected > 0 Then
                    Me.SelectedImageIndex = 34 'Assume model is for higher version of AutoMod
                    Me.ImageIndex = 34
                    Model.CanEdit = False
                    Model.CanImport = False
                    Model.CanRun = False
                Else 'ARC version matches selected but COM version DOES NOT
                    Me.SelectedImageIndex = 33 'Assume model is for earlier version
                    Me.ImageIndex = 33
                    Model.CanEdit = (COMvsSelected = 0)
                    Model.CanImport = (ARCvsSelected < 1)
                    Model.CanRun = (COMvsSelected = 0 AndAlso Model.MeetsRunCriteria)
                    Model.ImportRequiresBackup = (ARCvsSelected < 0)
                End If
            ElseIf Model.HasDIRPath AndAlso Not Model.HasArcPath Then 'import to com but no arc 
                ' Without an ARC there is nothing to import, so import stays off in both
                ' outcomes. Only a matching DIR allows edit and run.
                Dim COMvsHighest As Integer = AMEnvironment.SelectedAutoMod.CompareVersion(Model.DIRVersion,
                                                        Model.IsX64)
                If COMvsHighest = 0 Then
                    Me.SelectedImageIndex = 32 'Assume model is for selected version
                    Me.ImageIndex = 32
                    Model.CanEdit = True
                    Model.CanImport = False 'dir version = selected version
                    Model.CanRun = Model.MeetsRunCriteria()
                Else
                    Me.SelectedImageIndex = 34 'Assume model is for higher version of AutoMod
                    Me.ImageIndex = 34
                    Model.CanEdit = False
                    Model.CanImport = False
                    Model.CanRun = False

                End If
            Else 'doesn't have either
                ' Any model without a DIR path lands here, whether or not it has an ARC. With
                ' no DIR to edit or run, only import can be enabled.
                Dim ARCvsSelected As Integer = AMEnvironment.SelectedAutoMod.CompareVersion(Model.ARCVersion,
                                                        AMEnvironment.SelectedAutoMod.IsX64)
                ' A new model always gets the matching icon, even when the comparison is
                ' nonzero, but CanImport below still follows the comparison.
                If ARCvsSelected = 0 OrElse Model.IsNewModel Then
                    Me.SelectedImageIndex = 32 'Assume model is for selected version
                    Me.ImageIndex = 32
                ElseIf ARCvsSelected < 0 Then
                    Me.SelectedImageIndex = 33 'Assume model is for earlier version
                    Me.ImageIndex = 33
                    Model.ImportRequiresBackup = True
                Else
                    Me.SelectedImageIndex = 34 'Assume model is for higher version of AutoMod
                    Me.ImageIndex = 34
                End If
                ' These assignments apply to all three icon choices above. The backup
                ' assignment therefore decides the final value even in the branch that set it
                ' to True.
                Model.CanEdit = False
                Model.CanRun = False
                Model.CanImport = (ARCvsSelected < 1)
                Model.ImportRequiresBackup = (ARCvsSelected < 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Called to import the files associated with an AutoMod model
    ''' </summary>
    ''' <param name="theNode">The AutoMod node for which model files are to be imported</param>
    Public Shared Sub ImportAutoModModel(ByVal theNode As APTreeNode)
        If TypeOf theNode Is AMModelNode Then
            AMEnvironment.LaunchAutoMod(CType(theNode, AMModelNode).Model, AMEnvironment.AMAction.Import)
        End If
    End Sub

    ''' <summary>
    ''' Called to launch and edit the AMO associated with the node.
    ''' </summary>
    ''' <param name="theNode">Node with AutoMod Model with which NewModel is associated</param>
    Public Shared Sub EditAutoModModel(ByVal theNode As APTreeNode)
        If TypeOf theNode Is AMModelNode Then
            AMEnvironment.LaunchAutoMod(CType(theNode, AMModelNode).Model, AMEnvironment.AMAction.Edit)
        End If
    End Sub

    ''' <summary>
    ''' Method called to run a specific node
    ''' </summary>
    ''' <remarks>
    ''' When the user clicks the button to run a AutoMod model, or double clicks on the model node selected, 
    ''' this method will setup the interface to make it obviouse that a simulation has started so that the
    ''' user won't try to start the same simulation twice and have it crash the application.
    ''' In addition, the method will then spawn a task to complete the actions of generating the run 
    ''' command and starting the simulation.  Once complete, the method will end with the UI unlocked for use.
    ''' </remarks>
    Public Sub RunAutoModModel()
        ' The run flag is set only when a background watcher will later clear it. An
        ' interactive run leaves the node unlocked because no thread would ever reset the
        ' flag.
        If Model.RunWindowless OrElse Model.RunWithoutInteraction Then
            ' Every change to the progress flags locks on this node instance, matching the
            ' lock taken by the Finished methods on the watcher thread.
            SyncLock Me
                RunInProgress = True
            End SyncLock
            ' This refreshes the main form so that the edit and import commands reflect the
            ' flag that was just set.
            ZalvaNexAP.mainForm.EnableEditAndImport(Me)
        End If
        ' model run should be available(e.g. menu), even run is not without interaction.
        Model.SetPreferredResultsNodeName() 'in case user changed options related to TimeStamp
        Dim theAction As AMEnvironment.AMAction = AMEnvironment.AMAction.Run
        ' A model that cannot run without a build is launched with BuildAndRun instead.
        If Not Model.CanRunWithoutBuild Then theAction = AMEnvironment.AMAction.BuildAndRun

        If AMEnvironment.LaunchAutoMod(Model, theAction) Then
            If Model.RunWindowless OrElse Model.RunWithoutInteraction Then
                ' The watcher receives the command file name for the same action that was
                ' launched. Passing a different action would start a different script.
                Call ThreadPool.QueueUserWorkItem(AddressOf StartAutoModRunThread, AMPath.GetCMDFileName(Model, theAction))
            End If
        Else
            RunThreadFinished()
        End If
    End Sub

    ''' <summary>
    ''' Method called to complete building an Automod Model
    ''' </summary>
    ''' <remarks>
    ''' This method starts a thread to complete the build and then exits.
    ''' </remarks>
    Public Sub BuildAutoModModel()
        ' The flag is set before launching so the UI is already locked while the simulator
        ' starts.
        SyncLock Me
            BuildInProgress = True
        End SyncLock
        ZalvaNexAP.mainForm.EnableEditAndImport(Me)
        If AMEnvironment.LaunchAutoMod(Model, AMEnvironment.AMAction.Build) Then

            Call ThreadPool.QueueUserWorkItem(AddressOf StartAutoModBuildThread, AMPath.GetCMDFileName(Model, AMEnvironment.AMAction.Build))
        Else
            BuildThreadFinished()
        End If
    End Sub

    ''' <summary>
    ''' Method that is started to watch a Build Thread for a specific AMModel
    ''' </summary>
    ''' <param name="State">The command file to run</param>
    ''' <remarks>
    ''' This event is set up to detect when the instance of AutoMod completes its run
    ''' 
    ''' </remarks>
    Public Sub StartAutoModBuildThread(ByVal [State] As Object)
        ' This runs on a thread-pool thread. State is the command file path queued by the
        ' launching method.
        Dim BuildFile As String = State
        Dim AutoModToRun As New ProcessStartInfo(BuildFile)
        AutoModToRun.WindowStyle = ProcessWindowStyle.Hidden
        'this should run the command file.  Hopefully, the command file runs the model and, when it completes,
        'the ShutDownAutoMod.vbs will run automod and close it.
        Dim OurProcess = Process.Start(AutoModToRun)
        ' The build is considered finished only when the command process exits. This call
        ' blocks the pool thread until then.
        OurProcess.WaitForExit()
        BuildThreadFinished()
    End Sub
    ''' <summary>
    ''' The thread construted here will idle until the AutoMod model build is complete
    ''' </summary>
    Public Sub BuildThreadFinished()
        ' The flag is cleared before the event is raised so that handlers querying CanBuild or
        ' CanEdit see the node as available again.
        SyncLock Me
            BuildInProgress = False
        End SyncLock
        RaiseEvent OnAutoModBuildComplete()
    End Sub
    ''' <summary>
    ''' Method that is started to watch a Run Thread for a specific AMModel
    ''' </summary>
    ''' <param name="State">The command file to run</param>
    ''' <remarks>
    ''' This event is set up to detect when the instance of AutoMod completes its run
    ''' 
    ''' </remarks>
    Public Sub StartAutoModRunThread(ByVal [State] As Object)

        Dim RunFile As String = State
        Dim AutoModToRun As New ProcessStartInfo(RunFile)
        AutoModToRun.WindowStyle = ProcessWindowStyle.Hidden
        'this should run the command file.  Hopefully, the command file runs the model and, when it completes,
        'the ShutDownAutoMod.vbs will run automod and close it.
        Dim OurProcess = Process.Start(AutoModToRun)
        OurProcess.WaitForExit()
        RunThreadFinished()
    End Sub
    ''' <summary>
    ''' This thread tied to the starting of an AutoMod Model Run
    ''' </summary>
    ''' <remarks>
    ''' When the user starts a AutoMod run by double clicking or by the command menu, a thread is spawned
    ''' to allow the UI to continue processing while the simulation is running.  This task, StartAutoModRunThread,
    ''' will sit idle until the thread completes and when this function is called.  
    ''' </remarks>
    Public Sub RunThreadFinished()
        ' The flag is cleared before the event is raised so that handlers see the node as
        ' runnable again.
        SyncLock Me
            RunInProgress = False
        End SyncLock

        RaiseEvent OnAutoModRunComplete()
    End Sub

    ''' <summary>
    ''' Called to create a new AutoMod Model.
    ''' </summary>
    ''' <remarks>Creates/reports if the file exists and then launches AutoMod</remarks>
    Public Sub CreateAutoModModel()
        SyncLock Me
            CreateInProgress = True
        End SyncLock
        ZalvaNexAP.mainForm.EnableEditAndImport(Me)
        If AMEnvironment.LaunchAutoMod(Model, AMEnvironment.AMAction.NewModel) Then

            Call ThreadPool.QueueUserWorkItem(AddressOf StartAutoModCreateThread, AMPath.GetCMDFileName(Model, AMEnvironment.AMAction.NewModel))
        Else
            SyncLock Me
                CreateInProgress = False
            End SyncLock
            ZalvaNexAP.mainForm.EnableEditAndImport(Me)
        End If
    End Sub

    ''' <summary>
    ''' Method that is started to watch a Create Thread for a specific AMModel
    ''' </summary>
    ''' <param name="State">The command file to run</param>
    ''' <remarks>
    ''' This event is set up to detect when the instance of AutoMod completes its run
    ''' 
    ''' </remarks>
    Public Sub StartAutoModCreateThread(ByVal [State] As Object)
        Dim CreateFile As String = State
        Dim AutoModToRun As New ProcessStartInfo(CreateFile)
        AutoModToRun.WindowStyle = ProcessWindowStyle.Hidden
        'this should run the command file.  Hopefully, the command file runs the model and, when it completes,
        'the ShutDownAutoMod.vbs will run automod and close it.
        Dim OurProcess = Process.Start(AutoModToRun)
        OurProcess.WaitForExit()
        CreateThreadFinished()

    End Sub

    ''' <summary>
    ''' The thread construted here will idle until the AutoMod model creation is complete
    ''' </summary>
    Public Sub CreateThreadFinished()
        ' The flag is cleared before the simulator is relaunched for editing. Otherwise
        ' CanEdit would stay False during that session.
        SyncLock Me
            CreateInProgress = False
        End SyncLock
        'open automod after create to allow user to import, use file as is, or delete file
        AMEnvironment.LaunchAutoMod(Model, AMEnvironment.AMAction.Edit)
        ' The creation event is raised only after the edit launch call returns.
        RaiseEvent OnAutoModModelCreated()
    End Sub

    ''' <summary>
    ''' Method called when the user adds an empty model from the menu options.
    ''' </summary>
    ''' <param name="theOpenFlag">A flag indicating whether to open&amp;use an existing model or open&amp;create new model (True=Yes-open&amp;use; False=No-open&amp;create) </param>
    ''' <param name="theParentNode">The tree node under which the project is to be added</param>
    Public Shared Sub OpenOrCreateModel(ByVal theOpenFlag As Boolean, ByVal theParentNode As APTreeNode)
        Dim OpenModelForm As New AMOpenModelForm(theOpenFlag)
        With OpenModelForm
            ' The project list is filled before the dialog is shown so the user can pick the
            ' destination project.
            APProjectNode.addProjectList(.cboProject, theParentNode)
        End With
        Try
            If OpenModelForm.ShowDialog() = DialogResult.OK Then

                ' An empty path is treated as a silent cancel. Only a non-empty invalid path
                ' produces a message.
                If Not AMPath.ValidAutoModPath(OpenModelForm.ModelPath) Then
                    If OpenModelForm.ModelPath <> String.Empty Then
                        MsgBox("The specified path '" & OpenModelForm.ModelPath & "' is not valid." _
                                                     & vbNewLine & "The model will not be added to the project.",
                           , "Invalid AutoMod Model Path")
                    End If
                    Return
                End If
                Dim myDirName = Path.GetDirectoryName(OpenModelForm.ModelPath)
                ' The folder is created up front so that a model being created has somewhere
                ' to be written.
                If Not Directory.Exists(myDirName) Then Directory.CreateDirectory(myDirName)
                Dim myModelPath As String = AMPath.GetBasePath(OpenModelForm.ModelPath)
                Dim myModelID As String = OpenModelForm.ModelID
                ' When no ID is entered, the model name is used as the ID.
                If myModelID = String.Empty Then myModelID = OpenModelForm.ModelName
                ' The third argument is True only when a new model is being created, which
                ' lets the look logic skip the existence check.
                Dim myModel As New AMModel(myModelID, myModelPath, Not theOpenFlag)
                'determine the destination project for this new model
                Dim myNode As New AMModelNode(myModel.ID, myModel)
                ' This is set before insertion so the node appears locked as soon as it is
                ' shown.
                myNode.CreateInProgress = Not theOpenFlag
                If OpenModelForm.Project <> String.Empty Then 'if no project specified, keep current parent
                    ' The top-level project nodes are searched by text only when the current
                    ' parent belongs to another project. If none matches, a new project is
                    ' created.
                    If IsNothing(theParentNode) OrElse APProjectNode.getProjectNodeForMe(theParentNode).Text <> OpenModelForm.Project Then
                        theParentNode = Nothing
                        For Each aNode As APTreeNode In ZalvaNexAP.mainForm.MainTreeView.Nodes
                            If aNode.Text = OpenModelForm.Project Then
                                theParentNode = aNode
                                Exit For
                            End If
                        Next
                        'if not found, we need to create it
                        If (IsNothing(theParentNode)) Then
                            theParentNode = APProjectNode.createNewProject(OpenModelForm.Project)
                        End If
                    End If
                End If
                'add the node
                insertAPTreeNode(myNode, theParentNode)
                ' Creation starts only after the node is in the tree, because
                ' CreateAutoModModel refreshes the main form for this node.
                If Not theOpenFlag Then
                    myNode.CreateAutoModModel()
                End If
            End If
        Catch ex As Exception
            ' Any failure is reported as an information message. The node may already have
            ' been inserted by then.
            issueMessage(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Method called when a project is opened so that the default project can be created when Auto Mod is read
    ''' that doesn't change any default Sim Apps Settings and does have Settings file.
    ''' </summary>
    ''' <param name="thePath">The path to the Automod simulation model (.mod) file used to create this node</param>
    ''' <param name="theParentNode">The tree node under which to attach this model node in the project tree</param>
    ''' <param name="topMost"> falg indicating whether a new project node should be inerted at the top of the project list or just alphabetically</param>
    Public Shared Sub CreateDefaultModelNode(ByVal thePath As String, ByVal theParentNode As APTreeNode,
                                             ByVal topMost As Boolean)
        ' Nodes for default models are never marked as new, so the existence check applies to
        ' them.
        Dim theModel As New AMModel(AMPath.GetModelName(thePath), AMPath.GetBasePath(thePath), False)
        Dim theNode As New AMModelNode(theModel.ID, theModel)
        insertAPTreeNode(theNode, theParentNode, topMost)
    End Sub

    ''' <summary>
    ''' Method called to create a new AutoMod model node from a .xml file XmlNode
    ''' </summary>
    ''' <param name="theParentNode">The parent node to which this new AutoMod model node is to be attached</param>
    ''' <param name="theXmlNode">The AutoMod model node template</param>
    ''' <returns>The newly created AutoMod model node</returns>
    Public Shared Function CreateModelNodeFromXmlNode(ByRef theParentNode As APTreeNode,
                                                      ByVal theXmlNode As XmlNode) As AMModelNode

        ' These attribute names must match those written by writeNodeData.
        Dim myModelID As String = getAttribute(theXmlNode, "ModelID")
        Dim myPathName As String = getAttribute(theXmlNode, "PathName")
        Dim myModel As New AMModel(myModelID, myPathName)
        ' Settings are applied before the node is constructed, because the constructor
        ' evaluates MeetsRunCriteria and the icon.
        With myModel
            .Comment = getAttribute(theXmlNode, "Comment")
            .Description = getAttribute(theXmlNode, "Description")
            .RunName = getAttribute(theXmlNode, "NamedRunName")
            .RunWindowless = GetBooleanAttribute(theXmlNode, "RunWindowless")
            .RunWithoutInteraction = GetBooleanAttribute(theXmlNode, "NoInteraction")

        End With
        Dim newNode As New AMModelNode(myModelID, myModel)
        ' The node is appended in file order rather than placed through insertAPTreeNode.
        theParentNode.Nodes.Add(newNode)
        Return newNode
    End Function

    ''' <summary>
    ''' This lets the user either remove a node whose model files are missing or point it at a
    ''' new location.
    ''' </summary>
    Public Shared Sub FixMissingModel(ByVal theModelNode As AMModelNode)
        If IsNothing(theModelNode) Then Exit Sub

        ' Nothing happens when the model's files still exist.
        If theModelNode.Model.Exists Then Exit Sub

        Dim PathForm As APLocateModel
        Dim theResult As DialogResult

        PathForm = New APLocateModel(False)

        Beep()
        theResult = PathForm.ShowDialog()
        ' Yes removes the node, and OK relocates it. Any other result leaves the node as it
        ' was.
        If (theResult = DialogResult.Yes) Then
            removeTreeNode(theModelNode)
        ElseIf (theResult = DialogResult.OK) Then
            Dim ModelPath As String = PathForm.ModelPath ' to keep code shorter and more concise
            ' A path to a file that does not exist is ignored without a message.
            If System.IO.File.Exists(ModelPath) Then
                ' The chosen file must be either an AMO inside an ARC or a MOD inside a DIR.
                If Not AMPath.IsAMOInARC(ModelPath) AndAlso Not AMPath.IsMODInDIR(ModelPath) Then
                    MsgBox(
                        "The Selected file is not a valid AutoMod model.  Unable to complete update.",
                        MsgBoxStyle.Exclamation, "SimController")
                    Exit Sub
                End If
                ' Only the base path is stored, and the node is marked changed.
                theModelNode.Model.PathName = AMPath.GetBasePath(ModelPath)
                theModelNode.changed = True
                ' The look is recomputed so the red colour and locked state reflect the new
                ' location.
                theModelNode.SetLookOfAMModelNode()
                ZalvaNexAP.mainForm.EnableEditAndImport(theModelNode)
                ' An open parameter form is rebound to this node so it shows the relocated
                ' model.
                If Not IsNothing(theModelNode.ModelForm) Then theModelNode.ModelForm.ModelNode = theModelNode
                ZalvaNexAP.mainForm.ActivateSelectedAutoModModel(theModelNode)
            End If
        End If
    End Sub
End Class
