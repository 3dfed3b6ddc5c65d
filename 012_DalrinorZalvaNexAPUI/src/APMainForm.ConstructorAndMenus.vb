' Builds the main MDI window's startup state and routes its menu commands to the tree-node,
' simulation and launcher helpers. The constructor sorts command-line arguments into project files
' and an optional model name. It then shows a splash unless a model is to be run unattended,
' checks the install folder named by APEnvironment.ASIEnvVar, and reads the configuration. After
' that it registers executables found in bin when none are configured, disables menu items whose
' tools are absent, and finally loads the projects. When a model name was given, the constructor
' stores that model's node and HandleCreated later hides the form and runs it. The menu handlers
' mostly dispatch on the type of the tree's selected node, or of mouseDownNode for right-click
' items, to APModelNode or AMModelNode operations, and keep one graph editor and one search window
' at a time.
Imports System.IO

Imports Dalrinor.Utilities.FileSystem
Imports Dalrinor.Utilities.FileVersioning
Imports Dalrinor.Utilities.GeneralUtilities

Imports System.Security.AccessControl

Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.Common.APAddIn
Imports ZalvaNexAP.Applications.SimAppsSharedDefs
Imports ZalvaNexAP.Applications.SimAppsSharedDefs.Common
Imports Dalrinor.ZalvaNexAP.Common.AMEnvironment

Partial Public Class APMainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order of steps matters here. Arguments are parsed before InitializeComponent, so the
    ''' splash can be skipped in run-then-exit mode. The install check can end the process before
    ''' any form state is set. Projects are read only after the configuration file, the executable
    ''' list and the menu states are ready. Exit codes 1001 and 1002 end the process without ever
    ''' showing the form when an unattended run cannot be set up.
    ''' </summary>
    Public Sub New()

        'If no arguments (specifying projects to load) then just call the InitializeComponent() method
        'Else, if the last argument is a .apj (or .spj) file, load that project and all the rest of the arguments
        'Finally if the last argument is not a .apj (or .spj) file, check if it a "model.run", execute that command

        Dim itsSplashScreen As SimGUISplash             'SimGUISplash displayed while AppliedSim initializing
        Dim args As String
        Dim argsUnhandled As String
        Dim argVar As String
        ' projectFiles holds paths of project files that exist; it is passed later both to
        ' readProjects and to getModelNode, so the model lookup only searches these projects.
        Dim projectFiles As New ArrayList()
        Dim projectsNotFound As New ArrayList()
        Dim runModelName As String = String.Empty

        ' Each argument except one equal to the executable path is classified.
        ' GetCommandLineArgs(0) is compared on every pass, so any later argument identical to it
        ' is skipped too.
        For Each argVar In System.Environment.GetCommandLineArgs
            If argVar <> System.Environment.GetCommandLineArgs(0) Then
                ' The test is case-insensitive and accepts the extension anywhere after the first
                ' character. For "C:\P\Line.APJ", ToLower gives LastIndexOf(".apj") = 9, which is
                ' greater than 0, so the argument counts as a project. It then goes to
                ' projectFiles if the file exists, otherwise to projectsNotFound.
                If (argVar.ToLower.LastIndexOf(".apj") > 0) OrElse (argVar.ToLower.LastIndexOf(".spj") > 0) Then    'Multiple .apj files specified on command line
                    If File.Exists(argVar) Then
                        projectFiles.Add(argVar)
                    Else
                        projectsNotFound.Add(argVar)
                    End If
                Else
                    ' Every argument that is not a project overwrites runModelName, so when
                    ' several are given only the last one is kept as the model to run.
                    runModelName = argVar
                End If
            End If
        Next argVar

        ' runModelThenExit is a form field read again in HandleCreated; any non-empty model name
        ' switches startup into unattended mode.
        runModelThenExit = (runModelName <> String.Empty)

        If projectsNotFound.Count > 0 Then
            ' In unattended mode a missing project ends the process with code 1001 before any
            ' window appears. Interactively, the missing names are gathered into one warning and
            ' startup continues with the projects that were found.
            If runModelThenExit Then
                Environment.Exit(1001)
                Exit Sub
            Else
                ' For missing "a.apj" and "b.spj" the text is the heading line followed by "a.apj"
                ' and "b.spj", each ending in a carriage return.
                argsUnhandled = "Unable to locate the following projects:" & ControlChars.Cr
                For Each args In projectsNotFound
                    argsUnhandled += args & ControlChars.Cr
                Next args
                issueMessage(argsUnhandled, MsgBoxStyle.Exclamation, "Projects Not Found", 1001)
            End If
        End If

        'Create and display the SimGUISplash form that displays while the initialization is taking place...
        itsSplashScreen = Nothing
        ' The splash exists only in interactive mode. Otherwise itsSplashScreen stays Nothing, and
        ' both readConfigurationFile and the Dispose guard further down receive or test that
        ' Nothing.
        If Not runModelThenExit Then
            itsSplashScreen = New SimGUISplash("Applied SimController", System.Reflection.Assembly.GetExecutingAssembly.GetName.Version, "Initializing...")
            itsSplashScreen.Show()
        End If

        InitializeComponent()

        ' The form subscribes to shared events on AMEnvironment and AMModelNode. The
        ' build-complete, run-complete and model-created events all route to RefreshSelectedNode.
        AddHandler AMEnvironment.OnAutoModSelectionChange, AddressOf AutoModSelectionChangeHandler
        AddHandler AMModelNode.OnAutoModBuildComplete, AddressOf RefreshSelectedNode
        AddHandler AMModelNode.OnAutoModRunComplete, AddressOf RefreshSelectedNode
        AddHandler AMModelNode.OnAutoModModelCreated, AddressOf RefreshSelectedNode

        '(04/05/10) Get the $ASI environment variable.
        Dim ASIEnvVarPath As String = APEnvironment.ASIEnvVar

        '(04/05/10) Convert the path to use backslashes on Windows rather than forward slashes (Microsoft doesn't handle environment variables with backslashes very well)
        APEnvironment.ASIEnvVar = MiscGlobalConstAndMethods.convertForwardToBackSlashes(ASIEnvVarPath)

        'Verify that the ASIEnvVarPath points to a valid folder and check for \bin and \lib subfolders (may be removed later, but currently required)
        If Not (Directory.Exists(ASIEnvVarPath) AndAlso Directory.Exists(Trim(ASIEnvVarPath) & "\bin") AndAlso Directory.Exists(Trim(ASIEnvVarPath) & "\lib")) Then

            ' ASIVarType picks the matching message: a bad $ASI variable, or a bad default path
            ' taken from the running program's folder. Both branches fall through to exit code 1.
            If APEnvironment.ASIVarType = APEnvironment.ASIType.ASIVar Then                                  'asiPath Is a bad system Environment variable $ASI
                MsgBox("The '$ASI' environment variable is not set to a directory that contains a" & vbNewLine & _
                       "complete SimController Installation.  Using your computer's operating system," & vbNewLine & _
                       "set this environment variable to the directory where ZalvaNex AP or AutoMod" & vbNewLine & _
                       "was installed.  You may need to contact your system administrator to obtain" & vbNewLine & _
                       "administrative privileges." & vbNewLine & vbNewLine & _
                       "$ASI = " & ASIEnvVarPath, vbOKOnly + MsgBoxStyle.Critical, _
                       "Invalid ASI Environment Variable")

            Else    'asiPath Is a bad default path to the SimController
                MsgBox("The path from which the SimController is running does not contain a complete" & vbNewLine & _
                       "SimController Installation.  The SimController needs to be re-installed." & vbNewLine & vbNewLine & _
                       "Path = " & Path.GetDirectoryName(Application.ExecutablePath), vbOKOnly + MsgBoxStyle.Critical, _
                       "Incomplete SimController Installation")
            End If

            ' Environment.Exit ends the process at once, so none of the setup below ever runs
            ' against an incomplete install.
            Environment.Exit(1)

        End If

        ' These fields are reset before the configuration file is read. mouseDownNode starts as
        ' Nothing, which the right-click handlers treat as "no model", because TypeOf on Nothing
        ' is False.
        mainForm = Me
        options = New APOptionsForm
        options.itsGraphOptions.Options = GraphOptions
        ignoreTreeSelect = False
        ALTKeyDown = False
        mouseDownNode = Nothing
        trackResize = False

        readConfigurationFile(itsSplashScreen)

        ' Selecting the first root node after the configuration loads gives the menu handlers a
        ' starting node. An empty tree leaves SelectedNode as Nothing, which the handlers check or
        ' dispatch past.
        If MainTreeView.Nodes.Count > 0 Then MainTreeView.SelectedNode = MainTreeView.Nodes(0)

        ' The saved display flags become the check marks before
        ' SetZalvaNexAPandAutoModControlsVisible runs. This is the same check-then-apply order
        ' used by the mnuAPControls and mnuAMControls handlers.
        mnuAMControls.Checked = APEnvironment.AMControlsDisplayed
        mnuAPControls.Checked = APEnvironment.APControlsDisplayed

        SetZalvaNexAPandAutoModControlsVisible()

        ' The bin folder is probed only when the configuration registered no executables. For
        ' ASIEnvVarPath "D:\ASI" the candidates are "D:\ASI\bin\am2.exe" and
        ' "D:\ASI\bin\am264.exe", and each one is added only if its file exists.
        If AMEnvironment.AutoModList.Count = 0 Then

            Dim amExe As String = Path.Combine(Path.Combine(ASIEnvVarPath, "bin"), "am2.exe")
            If File.Exists(amExe) Then
                'Add the AutoMod version 10.2 to the AMEnvironement (the action is ignored if the version has already been added)
                AMEnvironment.AddAutoMod(New AMExecutable(amExe), True)
            End If

            amExe = Path.Combine(Path.Combine(ASIEnvVarPath, "bin"), "am264.exe")

            If File.Exists(amExe) Then
                'Add the AutoMod version 10.2 (64-bit) to the AMEnvironement (the action is ignored if the version has already been added)
                AMEnvironment.AddAutoMod(New AMExecutable(amExe), True)
            End If

        End If

        ' This runs after the executable list is settled, so the utilities menu reflects any
        ' executables just added.
        SetAutoModUtilitiesMenuEnabled()

        ' The splash is disposed only after the lengthy setup is done; in unattended mode it is
        ' Nothing and this line is skipped.
        If Not IsNothing(itsSplashScreen) Then itsSplashScreen.Dispose()    'Make SplashScreen invisible after initialization is done

        'Set status bar to the "Ready" state...
        setStatusBarText("Ready")

        'Reset form size and tree view width to the values when the user last exited APGUI
        Me.Size = New Size(ZalvaNexAP.mainFormWidth, ZalvaNexAP.mainFormHeight)
        ' Restores the tree width and window state kept in ZalvaNexAP. WindowState is applied
        ' after Size, so the saved size becomes the normal bounds behind a maximized or minimized
        ' window.
        MainTreeView.Width = ZalvaNexAP.TVWidth
        Me.WindowState = ZalvaNexAP.mainWindowState

        'Disable Extension Wizard menu item if the Extension Wizard or project template does not exist...
        Dim apExtWizPath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "APExtWizard.exe")
        ' Only the 2010 template is checked here, while mnuWizard_Click also requires the 2005
        ' template and APExtTemplate.xml. The item can therefore stay enabled yet report a missing
        ' template when clicked.
        Dim templateV102FilePath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "APExtWiz2010.Template.xml")
        If Not (File.Exists(apExtWizPath) AndAlso File.Exists(templateV102FilePath)) Then
            ' Each missing tool keeps its menu item visible but disabled, and NOT_INSTALLED is
            ' appended to its caption.
            mnuWizard.Text &= NOT_INSTALLED
            mnuWizard.Enabled = False
        End If

        'Validate the APMacroForms.DLL (check that its a valid version)
        APEnvironment.ValidateAPMacroFormsDLL(APEnvironment.ASIEnvVar)

        If Not APEnvironment.SimCompareInstalled Then
            mnuAPCompare.Text &= NOT_INSTALLED
            mnuAPCompare.Enabled = False
            ' The right-click compare item is disabled together with the main menu one, so neither
            ' path can launch a tool that is not there.
            mnuRCAPCompare.Enabled = False
        End If

        If Not APEnvironment.SimGanttViewerInstalled Then
            mnuSimGanttViewer.Text &= NOT_INSTALLED
            mnuSimGanttViewer.Enabled = False
        End If

        If Not APEnvironment.AutoStatForZalvaNexAPInstalled Then
            mnuToolsAutoStat.Text &= NOT_INSTALLED
            mnuToolsAutoStat.Enabled = False
        End If

        '06/11/2010 Add the RUS application menu item to the Tools dropdown menu (Reminder: The model will have to have a production version 
        'if the user is running a full AutoMod license.  Otherwise, AutoMod will load the demo version of the AutoMod model.)
        If Not APEnvironment.RUSInstalled Then
            mnuRUS.Text &= NOT_INSTALLED
            mnuRUS.Enabled = False  'Since RUS.EXE is not found, disable the menu item (but leave it as visible)
        End If

        CheckForZalvaNexAPHelpFiles()                      'Check for the presence of the various Sim help files...

        ' Opens the command-line projects only after the menus are configured; when no projects
        ' were given an empty list is passed.
        APProjectNode.readProjects(projectFiles)        'Open any projects specified on the command line...
        ' The model is looked up by name among the projects just loaded and stored in
        ' itsRunThenExitModelNode for HandleCreated. If no node matches, the process exits with
        ' code 1002 before the form is shown.
        If runModelThenExit Then

            'If model name also specified on command line... 
            itsRunThenExitModelNode = APModelNode.getModelNode(runModelName, projectFiles)

            If IsNothing(itsRunThenExitModelNode) Then      'Model not found!
                Environment.Exit(1002)
            End If
        End If
    End Sub

    '=== HandleCreated =================================================================
    Private Sub APMainForm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleCreated

        ' HandleCreated fires after the constructor has returned, so the stored node is available
        ' here. In unattended mode the form is hidden before the model runs; nothing in this
        ' handler closes the form afterwards.
        If runModelThenExit Then
            Me.Visible = False
            APSimulation.runAPModel(itsRunThenExitModelNode)
        End If
    End Sub

    '=== mnuNewProject_Click ========================================================
    Private Sub mnuNewProject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNewProject.Click

        ' The project is created with the fixed name "New Project"; the tree's context-menu
        ' handler further down makes the same call.
        APProjectNode.createNewProject("New Project", Nothing)
    End Sub

    '=== mnuNewFolder_Click =========================================================
    Private Sub mnuNewFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewFolder.Click

        APFolderNode.createNewFolder("New Folder", Nothing)
    End Sub

    '=== mnuNewModel_Click =========================================================
    Private Sub mnuNewModel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNewModel.Click

        ' Across the paired New and Open handlers, the first argument is False for New and True
        ' for Open. The selected node is passed along and may be Nothing.
        APModelNode.openOrCreateModel(False, MainTreeView.SelectedNode)
    End Sub

    '=== mnuNewAMModel_Click =======================================================
    Private Sub mnuNewAMModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewAMModel.Click

        ' This is the same New/Open pairing as the AP handlers, but routed to
        ' AMModelNode.OpenOrCreateModel.
        AMModelNode.OpenOrCreateModel(False, MainTreeView.SelectedNode)
    End Sub


    '=== mnuOpenProject_Click =======================================================
    Private Sub mnuOpenProject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOpenProject.Click

        APProjectNode.openExistingProject()
    End Sub

    '=== mnuOpenModel_Click =========================================================
    Private Sub mnuOpenModel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOpenModel.Click

        APModelNode.openOrCreateModel(True, MainTreeView.SelectedNode)
    End Sub

    '=== mnuOpenAMModel_Click =======================================================
    Private Sub mnuOpenAMModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenAMModel.Click

        AMModelNode.OpenOrCreateModel(True, MainTreeView.SelectedNode)
    End Sub

    '=== mnuSave_Click ==============================================================
    Private Sub mnuSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSave.Click

        ' Save, Save As and Close all go through saveProject with the selected node; only the
        ' APProjectSaveAction differs.
        APProjectNode.saveProject(MainTreeView.SelectedNode, APProjectSaveAction.Save)
    End Sub

    '=== mnuSaveAs_Click ============================================================
    Private Sub mnuSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAs.Click

        APProjectNode.saveProject(MainTreeView.SelectedNode, APProjectSaveAction.SaveAs)
    End Sub

    '=== mnuSaveAll_Click ===========================================================
    Private Sub mnuSaveAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveAll.Click

        ' The whole tree is passed rather than one node, so every project in it is offered for
        ' saving.
        APProjectNode.saveAllProjects(MainTreeView)
    End Sub

    '=== mnuCloseProject_Click ======================================================
    Private Sub mnuCloseProject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClose.Click

        ' The Closing save returns a MsgBoxResult. Cancel leaves the project open; any other
        ' result, including a declined save, goes on to closeProject.
        Select Case APProjectNode.saveProject(MainTreeView.SelectedNode, APProjectSaveAction.Closing)
            Case MsgBoxResult.Cancel

            Case Else
                APProjectNode.closeProject(MainTreeView.SelectedNode)
        End Select
    End Sub

    '=== mnuExit_Click ==============================================================
    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExit.Click

        ' Me.Close goes through the form's normal closing events rather than ending the process
        ' directly.
        Me.Close()
    End Sub

    '=== mnuAuthorize_Click =========================================================
    Private Sub mnuAuthorize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAuthorize.Click

        AuthorizeZalvaNexAP(False, "", "")
    End Sub

    '=== mnuRUS_Click ===============================================================
    Private Sub mnuRUS_Click(sender As Object, e As EventArgs) Handles mnuRUS.Click

        ' RUSInstalled is checked again at click time. A failure from Process.Start is shown in a
        ' message instead of propagating out of the handler.
        If APEnvironment.RUSInstalled Then
            Try
                Process.Start(APEnvironment.RUS)
            Catch ex As Exception
                MsgBox("The following error occurred trying to launch the Software Key Setup application: " & ControlChars.NewLine & _
                       ControlChars.NewLine & ex.Message, vbOKOnly + MsgBoxStyle.Critical, "SimController")
            End Try
        Else
            ' When the tool is not installed, the message shows the path held in
            ' APEnvironment.RUS, so the user can see which file is missing.
            MsgBox("Cannot find the Software Key Setup application """ & APEnvironment.RUS & """.", vbOKOnly + MsgBoxStyle.Exclamation, "SimController")
        End If

    End Sub

    '=== mnuModel_Popup =============================================================
    Private Sub mnuModel_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuModel.Popup

        Dim modelNode As APTreeNode = MainTreeView.SelectedNode

        ' With nothing selected, or a non-AutoMod node selected, the ZalvaNex AP edit and import
        ' items are shown.
        Dim showAutoModMenus As Boolean = Not IsNothing(modelNode) AndAlso TypeOf modelNode Is AMModelNode

        ' With an AMModelNode selected, only the AM edit and import items show; otherwise only the
        ' AP ones do. Each click handler below serves both items of its pair and dispatches by
        ' node type.
        mnuModelEdit.Visible = Not showAutoModMenus
        mnuModelImport.Visible = Not showAutoModMenus
        mnuAMModelEdit.Visible = showAutoModMenus
        mnuAMModelImport.Visible = showAutoModMenus

    End Sub

    '=== mnuModelEdit_Click =========================================================
    Private Sub mnuModelEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuModelEdit.Click, mnuAMModelEdit.Click

        ' Dispatches on the node type. Any other node type, or no selection, makes the click do
        ' nothing.
        If TypeOf MainTreeView.SelectedNode Is APModelNode Then
            APExcel.OpenModelEditor(MainTreeView.SelectedNode, OLEAction.Edit)

        ElseIf TypeOf MainTreeView.SelectedNode Is AMModelNode Then
            AMModelNode.EditAutoModModel(MainTreeView.SelectedNode)
        End If

    End Sub

    '=== mnuModelImport_Click =======================================================
    Private Sub mnuModelImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuModelImport.Click, mnuAMModelImport.Click

        ' Import follows the same dispatch as Edit: APModelNode opens the model editor in Import
        ' mode, and AMModelNode uses ImportAutoModModel.
        If TypeOf MainTreeView.SelectedNode Is APModelNode Then
            APExcel.OpenModelEditor(MainTreeView.SelectedNode, OLEAction.Import)

        ElseIf TypeOf MainTreeView.SelectedNode Is AMModelNode Then
            AMModelNode.ImportAutoModModel(MainTreeView.SelectedNode)
        End If

    End Sub

    '=== mnuModelQuickEdit_Click ====================================================
    Private Sub mnuModelQuickEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuModelQuickEdit.Click

        ' QuickEdit and SelectiveImport pass the selected node straight to OpenModelEditor,
        ' without the type test the Edit and Import handlers make.
        APExcel.OpenModelEditor(MainTreeView.SelectedNode, OLEAction.QuickEdit)
    End Sub

    '=== mnuModelRemove_Click =======================================================
    Private Sub mnuModelRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuModelRemove.Click

        ' The guard keeps Nothing away from removeTreeNode. The local holds the node so it can be
        ' assigned back as the selection after the removal call.
        If MainTreeView.SelectedNode Is Nothing Then Exit Sub
        With MainTreeView
            Dim selectedNode As APTreeNode

            selectedNode = .SelectedNode
            removeTreeNode(selectedNode, True)
            .SelectedNode = selectedNode
        End With
    End Sub

    '=== mnuModelRun_Click ==========================================================
    Private Sub mnuModelRun_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuModelRun.Click

        ' AP models run through APSimulation and AM models through their own RunAutoModModel;
        ' other node types are ignored.
        If TypeOf MainTreeView.SelectedNode Is APModelNode Then
            APSimulation.runAPModel(MainTreeView.SelectedNode)

        ElseIf TypeOf MainTreeView.SelectedNode Is AMModelNode Then
            ' This DirectCast cannot fail, because the TypeOf test on the line above has already
            ' confirmed the type.
            DirectCast(MainTreeView.SelectedNode, AMModelNode).RunAutoModModel()
        End If
    End Sub

    '=== mnuModelSelImport_Click ====================================================
    Private Sub mnuModelSelImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuModelSelImport.Click

        APExcel.OpenModelEditor(MainTreeView.SelectedNode, OLEAction.SelectiveImport)
    End Sub

    '=== mnuModelNewModel_Click =====================================================
    Private Sub mnuModelNewModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuModelNewModel.Click

        APModelNode.openOrCreateModel(False, MainTreeView.SelectedNode)
    End Sub

    '=== mnuModelOpenModel_Click ====================================================
    Private Sub mnuModelOpenModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuModelOpenModel.Click

        APModelNode.openOrCreateModel(True, MainTreeView.SelectedNode)
    End Sub

    '=== mnuModelAutoStat_Click =====================================================
    Private Sub mnuModelAutoStat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuModelAutoStat.Click

        ' No selection, or a node that is neither model type, leaves the click doing nothing.
        If Not IsNothing(MainTreeView.SelectedNode) Then
            If TypeOf MainTreeView.SelectedNode Is APModelNode Then
                LaunchAutoStatForZalvaNex(MainTreeView.SelectedNode)
            ElseIf TypeOf MainTreeView.SelectedNode Is AMModelNode Then
                ' AutoMod models are handed to AutoMod's own statistics action. ZalvaNex AP
                ' models go to AutoStat for ZalvaNex instead.
                LaunchAutoMod(CType(MainTreeView.SelectedNode, AMModelNode).Model, AMAction.AutoStat, "")
            End If
        End If

    End Sub

    '=== mnuModelNewAMModel_Click =====================================================
    Private Sub mnuModelNewAMModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuModelNewAMModel.Click

        AMModelNode.OpenOrCreateModel(False, MainTreeView.SelectedNode)
    End Sub

    '=== mnuModelOpenAMModel_Click ====================================================
    Private Sub mnuModelOpenAMModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuModelOpenAMModel.Click

        AMModelNode.OpenOrCreateModel(True, MainTreeView.SelectedNode)
    End Sub

    '=== mnuGraphViewer_Click =======================================================
    Private Sub mnuGraphViewer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGraphViewer.Click

        startProcessForFile(APEnvironment.GetGraphViewer)
    End Sub


    '=== mnuGraphEditor_Click =======================================================
    Private Sub mnuGraphEditor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGraphEditor.Click

        ' Only one graph editor exists at a time; a second click just activates the open one.
        ' IgnoreMDIChildResize is raised only while the child is created and shown. The Closed
        ' handler clears itsEditor, so the next click builds a fresh editor.
        If itsEditor Is Nothing Then
            IgnoreMDIChildResize = True
            itsEditor = New APCannedGraphEditor
            itsEditor.MdiParent = Me
            AddHandler itsEditor.Closed, AddressOf OnGraphEditorClosed
            itsEditor.Show()
            IgnoreMDIChildResize = False
        Else
            itsEditor.Activate()
        End If
    End Sub


    '=== mnuModelGraphs_Click =======================================================
    Private Sub mnuModelGraphs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGraphsModel.Click

        Dim theModel As APModelNode

        If Not IsNothing(MainTreeView.SelectedNode) Then
            If TypeOf MainTreeView.SelectedNode Is APModelNode Then
                theModel = MainTreeView.SelectedNode
                ' The Graphs tab is brought forward only when the model already has an open form;
                ' otherwise the click does nothing.
                If Not IsNothing(theModel.modelForm) Then
                    With theModel.modelForm
                        .modelTabControl.SelectedTab = .tabGraphs
                        .Activate()
                    End With
                End If
            End If
        End If
    End Sub

    '=== OnGraphEditorClosed ========================================================
    Private Sub OnGraphEditorClosed(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The handler is detached before the field is cleared, because itsEditor is the object it
        ' was attached to. Afterwards itsEditor Is Nothing again, which mnuGraphEditor_Click
        ' tests.
        RemoveHandler itsEditor.Closed, AddressOf OnGraphEditorClosed
        itsEditor = Nothing
    End Sub

    '=== mnuAPControls_Click ========================================================
    Private Sub mnuAPControls_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAPControls.Click

        ' The check mark is toggled first and then applied, because
        ' SetZalvaNexAPandAutoModControlsVisible runs after the change; the AM handler below does
        ' the same.
        mnuAPControls.Checked = Not (mnuAPControls.Checked)
        SetZalvaNexAPandAutoModControlsVisible()
    End Sub

    '=== mnuAMControls_Click ========================================================
    Private Sub mnuAMControls_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAMControls.Click

        mnuAMControls.Checked = Not (mnuAMControls.Checked)

        SetZalvaNexAPandAutoModControlsVisible()
    End Sub

    '=== mnuToolsAutoStat_Click =====================================================
    Private Sub mnuToolsAutoStat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsAutoStat.Click
        ' Nothing means no model is passed in, unlike the model menu's AutoStat item, which passes
        ' the selected APModelNode.
        LaunchAutoStatForZalvaNex(Nothing)
    End Sub

    '=== mnuWizard_Click ============================================================
    Private Sub mnuWizard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWizard.Click, mnuUpgradeProj.Click

        ' mVer starts empty and, after the GetApplicationVersion call on asap.exe in $ASI\bin,
        ' becomes the wizard's command-line argument string.
        Dim mVer As String = ""
        Dim mBuildDate As String = String.Empty

        SimGuiVersion.GetApplicationVersion(Path.Combine(APEnvironment.ASIEnvVar & "\bin\", "asap.exe"), mVer, mBuildDate)

        Dim wizName As String = "Extension Wizard"

        ' This handler is shared by two menu items, and the sender picks the mode. For an mVer of
        ' "1.0", the upgrade item starts the wizard with "1.0 UpgradeVCProjMode" and uses
        ' "Extension Upgrade Wizard" in its messages.
        If sender Is mnuUpgradeProj Then
            mVer &= " UpgradeVCProjMode"
            wizName = "Extension Upgrade Wizard"
        End If

        Dim wizFilePath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "APExtWizard.exe")
        Dim apExtWiz2010TemplateFilePath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "APExtWiz2010.Template.xml")
        Dim apExtWiz2005TemplateFilePath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "APExtWiz2005.Template.xml")
        Dim simExtWiz90TemplateFilePath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "APExtTemplate.xml")

        ' All four files must exist before the wizard is launched. A missing executable is
        ' reported first; otherwise the message means one of the three templates is missing.
        If File.Exists(wizFilePath) AndAlso File.Exists(simExtWiz90TemplateFilePath) AndAlso _
               File.Exists(apExtWiz2005TemplateFilePath) AndAlso File.Exists(apExtWiz2010TemplateFilePath) Then

            Try
                Dim wizProcessinfo As Process = New Process
                ' The wizard starts as a separate process and is not waited on; a failure to start
                ' shows the exception text.
                wizProcessinfo.StartInfo = New ProcessStartInfo(wizFilePath, mVer)
                wizProcessinfo.Start()
            Catch ex As Exception
                MsgBox("Unable to Launch the ZalvaNex AP " & wizName & "." & vbCrLf & ex.Message)
            End Try

        ElseIf Not File.Exists(wizFilePath) Then
            MsgBox("Unable to find the ZalvaNex AP " & wizName & " executable.")
        Else
            MsgBox("The ZalvaNex AP Extension Project Template file does not exist.")
        End If

    End Sub

    '=== mnuAPCompare_Click =========================================================
    Private Sub mnuAPCompare_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAPCompare.Click

        ' And binds tighter than OrElse, so this reads "Not A OrElse (B AndAlso C)". Graphs are
        ' compared only when ZalvaNex AP controls are shown and the selected node is not an
        ' AutoMod model. An empty selection with AP controls shown gives True.
        Dim compareGraphs As Boolean = If(Not mnuAPControls.Checked OrElse Not IsNothing(MainTreeView.SelectedNode) _
           AndAlso TypeOf MainTreeView.SelectedNode Is AMModelNode, False, True)

        ' Example: with AP controls shown and an APModelNode selected, the condition is False
        ' OrElse (True AndAlso False), which is False, so If returns True and graphs are compared.
        ' With AP controls hidden, compareGraphs is False whatever is selected.
        LaunchSimCompare(compareGraphs)

    End Sub

    '=== mnuSimGanttViewer_Click =========================================================
    Private Sub mnuSimGanttViewer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSimGanttViewer.Click
        ' String.Empty is passed rather than a file path.
        APEnvironment.LaunchSimGanttViewer(String.Empty)
    End Sub

    '=== mnuModelSearch_Click =======================================================
    Private Sub mnuModelSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuModelSearch.Click

        Dim searchForm As ModelSearch

        ' An existing search window is reused. A new one copies the maximized state of the other
        ' MDI children before it is parented and shown, and IgnoreMDIChildResize is raised during
        ' creation, as for the graph editor.
        searchForm = FindModelSearchForm()
        If Not IsNothing(searchForm) Then
            searchForm.Activate()
        Else
            IgnoreMDIChildResize = True
            searchForm = New ModelSearch(MainImageList)
            If MDIChildWindowstate = FormWindowState.Maximized Then searchForm.WindowState = FormWindowState.Maximized
            searchForm.MdiParent = Me
            searchForm.Show()
            IgnoreMDIChildResize = False
        End If


    End Sub

    '=== mnuAutoModVersionSearch_Click ==============================================
    Private Sub mnuAutoModVersionSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAutoModVersionSearch.Click
        ActivateAMSearchDialog()
    End Sub

    '=== mnuToolsOptions_Click=======================================================
    Private Sub mnuToolsOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsOptions.Click
        APOptionsForm.ActivateOptionsDialog()
    End Sub


#Region "AutoMod Menu Handlers"

    '=== mnuACE_Click =======================================================
    Private Sub mnuACE_Click(sender As System.Object, e As System.EventArgs) Handles mnuACE.Click
        ' Most items here hand an AMUtilities value to LaunchAutoModUtility; AutoView and the
        ' process server use their own launchers.
        LaunchAutoModUtility(AMUtilities.ACE)
    End Sub

    '=== mnuAMEdit_Click =======================================================
    Private Sub mnuAMEdit_Click(sender As System.Object, e As System.EventArgs) Handles mnuAMEdit.Click
        LaunchAutoModUtility(AMUtilities.AMEdit)
    End Sub

    '=== mnuASIConfig_Click =======================================================
    Private Sub mnuASIConfig_Click(sender As System.Object, e As System.EventArgs) Handles mnuASIConfig.Click
        LaunchAutoModUtility(AMUtilities.ASIConfig)
    End Sub

    '=== mnuAutoView_Click =======================================================
    Private Sub mnuAutoView_Click(sender As System.Object, e As System.EventArgs) Handles mnuAutoView.Click
        LaunchAutoView(Nothing, "")
    End Sub

    '=== mnuDTrace_Click =======================================================
    Private Sub mnuDTrace_Click(sender As System.Object, e As System.EventArgs) Handles mnuDTrace.Click
        LaunchAutoModUtility(AMUtilities.DTrace)
    End Sub

    '=== mnuGraphicsTool_Click =======================================================
    Private Sub mnuGraphicsTool_Click(sender As System.Object, e As System.EventArgs) Handles mnuGraphicsTool.Click
        LaunchAutoModUtility(AMUtilities.GraphicsTool)
    End Sub

    '=== mnuModelZip_Click =======================================================
    Private Sub mnuModelZip_Click(sender As System.Object, e As System.EventArgs) Handles mnuModelZip.Click
        LaunchAutoModUtility(AMUtilities.ModelZip)
    End Sub

    '=== mnuOPC_Click =======================================================
    Private Sub mnuOPC_Click(sender As System.Object, e As System.EventArgs) Handles mnuOPC.Click
        LaunchAutoModUtility(AMUtilities.OPC)
    End Sub

    '=== mnuProcServ_Click =======================================================
    Private Sub mnuProcServ_Click(sender As System.Object, e As System.EventArgs) Handles mnuProcServ.Click
        LaunchProcessServer()
    End Sub

    '=== mnuTxt2HTML_Click =======================================================
    Private Sub mnuTxt2HTML_Click(sender As System.Object, e As System.EventArgs) Handles mnuTxt2HTML.Click
        LaunchAutoModUtility(AMUtilities.Text2HTML)
    End Sub

    '=== mnuPathEdit_Click =======================================================
    Private Sub mnuPathEdit_Click(sender As System.Object, e As System.EventArgs) Handles mnuPathEdit.Click
        LaunchAutoModUtility(AMUtilities.PathEditor)
    End Sub

    '=== mnuGraphEdit_Click =======================================================
    Private Sub mnuGraphEdit_Click(sender As System.Object, e As System.EventArgs) Handles mnuGraphEdit.Click
        LaunchAutoModUtility(AMUtilities.GraphicsEditor)
    End Sub

#End Region

    '=== mnuSingleWindow_Click ======================================================
    Private Sub mnuSingleWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUseSingleWindow.Click

        ' Turning single-window mode on immediately closes every model window except the selected
        ' one; turning it off only clears the check.
        If mnuUseSingleWindow.Checked Then
            mnuUseSingleWindow.Checked = False
        Else
            mnuUseSingleWindow.Checked = True
            ' The handler is called directly with Nothing for both arguments, which it never
            ' reads.
            mnuCloseInactiveModelWindows_Click(Nothing, Nothing)
        End If
    End Sub

    '=== mnuCloseInactiveModelWindows_Click =========================================
    Private Sub mnuCloseInactiveModelWindows_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCloseInactiveModelWindows.Click

        ' ignoreForm stays Nothing when nothing is selected, when the node is not a model, or when
        ' the selected model has no window. In those cases every model window closes.
        Dim ignoreForm As Form = Nothing
        Dim modelForm As Form

        If MainTreeView.SelectedNode IsNot Nothing Then
            If TypeOf MainTreeView.SelectedNode Is APModelNode Then
                ignoreForm = DirectCast(MainTreeView.SelectedNode, APModelNode).modelForm
            ElseIf TypeOf MainTreeView.SelectedNode Is AMModelNode Then
                ignoreForm = DirectCast(MainTreeView.SelectedNode, AMModelNode).ModelForm
            End If
        End If

        ' MdiChildren returns an array, so closing forms inside the loop does not disturb the
        ' iteration. MDI children that are not model forms, such as the graph editor or search
        ' window, stay open.
        For Each modelForm In MdiChildren
            If TypeOf modelForm Is APModelForm OrElse TypeOf modelForm Is AMModelForm Then        'Only close the model windows... 
                If ignoreForm IsNot modelForm Then modelForm.Close()
            End If
        Next
    End Sub

    '=== mnuAboutAP_Click ===========================================================
    Private Sub mnuAboutAP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAboutAP.Click

        Dim itsAboutAP As SimGUIAbout

        ' A new About window is created on each click and is not kept in a field, so repeated
        ' clicks open several.
        itsAboutAP = New SimGUIAbout("Applied SimController", System.Reflection.Assembly.GetExecutingAssembly.GetName.Version)
        itsAboutAP.Show()

    End Sub

    '=== mnuRelNotes_Click ==========================================================
    Private Sub mnuRelNotes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRelNotes.Click

        ' The release notes and both help handlers below pass an APEnvironment path to
        ' startProcessForFile; none of them checks that the file exists first.
        startProcessForFile(APEnvironment.APReleaseNotes)
    End Sub

    '=== mnuAPHelp_Click ============================================================
    Private Sub mnuAPHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAPHelp.Click

        startProcessForFile(APEnvironment.APHelp)
    End Sub

    '=== mnuFrameworkHelp_Click =====================================================
    Private Sub mnuFrameworkHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFrameworkHelp.Click

        startProcessForFile(APEnvironment.FrameworkHelp)
    End Sub

    '=== mnuBrowseWeb_Click =========================================================
    Private Sub mnuBrowseWeb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBrowseWeb.Click

        startProcessForFile("www.simvendor.example")
    End Sub

    '=== mnuBrowseAutoMod_Click =====================================================
    Private Sub mnuBrowseAutoMod_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuBrowseAutoMod.Click

        startProcessForFile("http://www.simvendor.example/services-software/library/automod")
    End Sub

    '=== mnuAMHelp_Click ============================================================
    Private Sub mnuAMHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAMHelp.Click

        ' Both help items depend on SelectedAutoMod. When the file is not available the click does
        ' nothing, with no message.
        If SelectedAutoMod.HasAMHelp Then startProcessForFile(SelectedAutoMod.AMHelp)
    End Sub

    '=== mnuAMDoc_Click ============================================================
    Private Sub mnuAMDoc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAMDoc.Click

        If SelectedAutoMod.HasAMWelcome Then startProcessForFile(SelectedAutoMod.AMWelcome)
    End Sub

    '=== mnuTreeNewProj_Click =======================================================
    Private Sub mnuTreeNewProj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTreeNewProj.Click

        APProjectNode.createNewProject("New Project", Nothing)
    End Sub

    '=== mnuTreeOpenProj_Click ======================================================
    Private Sub mnuTreeOpenProj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTreeOpenProj.Click

        APProjectNode.openExistingProject()
    End Sub

    '=== mnuTreeExpand_Click ========================================================
    Private Sub mnuTreeExpand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTreeExpand.Click

        expandAllNodes()
    End Sub

    '=== mnuTreeCollapse_Click ======================================================
    Private Sub mnuTreeCollapse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTreeCollapse.Click

        collapseAllNodes()
    End Sub

    '=== mnuRCModelEdit_Click =======================================================
    '(02/11/09) Added logic to edit both ZalvaNex and AutoMod Models
    Private Sub mnuRCModelEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCModelEdit.Click, mnuRCAMEdit.Click

        ' Right-click items act on mouseDownNode rather than the selection, so they work on the
        ' node under the mouse even when another node is selected. Nothing or another node type
        ' does nothing.
        If TypeOf mouseDownNode Is APModelNode Then
            APExcel.OpenModelEditor(mouseDownNode, OLEAction.Edit)

        ElseIf TypeOf mouseDownNode Is AMModelNode Then
            AMModelNode.EditAutoModModel(mouseDownNode)
        End If

    End Sub

    '=== mnuRCModelImport_Click =====================================================
    '(02/11/09) Added logic to import both ZalvaNex and AutoMod Models
    Private Sub mnuRCModelImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCModelImport.Click, mnuRCAMImport.Click

        If TypeOf mouseDownNode Is APModelNode Then
            APExcel.OpenModelEditor(mouseDownNode, OLEAction.Import)

        ElseIf TypeOf mouseDownNode Is AMModelNode Then
            AMModelNode.ImportAutoModModel(mouseDownNode)
        End If

    End Sub

    '=== mnuRCModelProperties_Click =================================================
    Private Sub mnuRCModelProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCModelProperties.Click
        ' If the right-clicked node is already selected, its model window is activated and the
        ' edit/import state is refreshed. Otherwise the click only selects that node, and a second
        ' Properties click does the activation.
        If MainTreeView.SelectedNode Is mouseDownNode Then
            If TypeOf MainTreeView.SelectedNode Is APModelNode Then
                ActivateSelectedZalvaNexAPModel(MainTreeView.SelectedNode)
            ElseIf TypeOf MainTreeView.SelectedNode Is AMModelNode Then
                ActivateSelectedAutoModModel(MainTreeView.SelectedNode)
            End If
            ' Runs for either model type after activation, so the edit and import items match the
            ' node that was just brought forward.
            EnableEditAndImport(MainTreeView.SelectedNode)
        Else
            MainTreeView.SelectedNode = mouseDownNode
        End If
    End Sub

End Class
