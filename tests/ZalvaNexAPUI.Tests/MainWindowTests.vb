Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Xml
Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.Graphs.UI
Imports Dalrinor.ZalvaNexAP.UI
Imports Dalrinor.ZalvaNexAP.APAddInMgr
Imports Program = Dalrinor.ZalvaNexAP.UI.ZalvaNexAP

''' <summary>
''' The main program's jobs through its own window and classes, with a project and a model made by
''' hand in an install tree in the temp folder. APMainForm.New reads the process's command line,
''' which here is the test runner's, so the window is built as New builds it less that reading.
''' </summary>
Public Class MainWindowTests
    Implements IDisposable

    ''' <summary>
    ''' Root is built once, when the class is first used, and Work and ModelPath are derived from
    ''' it; shared initializers run in textual order, so Root must stay above them.
    ''' </summary>
    Private Shared ReadOnly Root As String = MakeRoot()
    Private Shared ReadOnly Work As String = Path.Combine(Root, "work")
    ''' <summary>
    ''' ModelPath is the Line.asd folder that MakeRoot creates, not a file; the definition sits
    ''' beside it as Line.xmdx. Several tests compare a model's PathName with this exact string.
    ''' </summary>
    Private Shared ReadOnly ModelPath As String = Path.Combine(Work, "models", "Line.asd")
    ''' <summary>
    ''' Shared, so one window serves every test in the class; xUnit makes a new instance for each
    ''' test, and only the first constructor call builds the form.
    ''' </summary>
    Private Shared m_Form As APMainForm

    ''' <summary>
    ''' Deletes any tree left by an earlier run so each run starts from the same files. It then lays
    ''' out bin, lib and work\models, with the Line.asd folder, the Line.xmdx definition, an empty
    ''' options.def and an empty add-in in lib.
    ''' </summary>
    Private Shared Function MakeRoot() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "ZalvaNexAPUI.Tests")
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Directory.CreateDirectory(Path.Combine(dir, "bin"))
        Directory.CreateDirectory(Path.Combine(dir, "lib"))
        ' CreateDirectory makes every missing parent, so work and work\models come into being here
        ' too.
        Directory.CreateDirectory(Path.Combine(dir, "work", "models", "Line.asd"))
        File.WriteAllText(Path.Combine(dir, "work", "models", "Line.xmdx"), "model definition")
        File.WriteAllText(Path.Combine(dir, "work", "models", "Line.asd", "options.def"), "")
        File.WriteAllText(Path.Combine(dir, "lib", "ZalvaNexAPModelEditor.xlam"), "")
        ' Set for the whole process before any test body runs, because Root is built when the
        ' class is first touched.
        Environment.SetEnvironmentVariable("ASI", dir)
        Return dir
    End Function

    ''' <summary>
    ''' Runs before each test; the window is built once, but messages are pumped every time.
    ''' </summary>
    Public Sub New()
        If m_Form Is Nothing Then
            ' GetUninitializedObject allocates the form without running APMainForm.New. The base
            ' Form constructor is then run on that object, so Form's own state exists before
            ' InitializeComponent builds the controls; reversing the two calls would leave
            ' InitializeComponent working on an unconstructed Form.
            m_Form = CType(FormatterServices.GetUninitializedObject(GetType(APMainForm)), APMainForm)
            GetType(Form).GetConstructor(Type.EmptyTypes).Invoke(m_Form, Nothing)
            GetType(APMainForm).GetMethod("InitializeComponent", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(m_Form, Nothing)
            ' The program code reaches the window and the options dialog through these shared
            ' fields, so they are set before any menu is clicked.
            Program.mainForm = m_Form
            Program.options = New APOptionsForm
            ' Tests expect UTF-8 output; the options test changes this shared value and sets it
            ' back.
            APEnvironment.EncodingFormat = "UTF-8"
            ' Showing the window gives it and its tree handles, which node Bounds and
            ' PointToScreen need in the drag tests.
            m_Form.Show()
        End If
        ' Runs messages left queued by the previous test before this one starts.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Closes every MDI child and empties the tree, so each test starts with an empty tree and may
    ''' take Tree.Nodes(0) as the project it just opened.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each child As Form In m_Form.MdiChildren
            child.Close()
        Next
        Tree.Nodes.Clear()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' MainTreeView is non-public, so it is read through reflection each time.
    ''' </summary>
    Private Shared ReadOnly Property Tree() As TreeView
        Get
            Return CType(GetType(APMainForm).GetProperty("MainTreeView", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(m_Form, Nothing), TreeView)
        End Get
    End Property

    ''' <summary>
    ''' Rewrites Plant.apj on each call: one folder, Lines, holding one model, Line, whose attribute
    ''' values are the ones ProjectFileRoundTrip checks after a save.
    ''' </summary>
    Private Shared Function WriteProject() As String
        Dim file As String = Path.Combine(Work, "Plant.apj")
        IO.File.WriteAllText(file, _
            "<?xml version=""1.0""?>" & vbLf & _
            "<Project ProjectName=""Plant"" NodeExpanded=""True"">" & vbLf & _
            "  <Folder FolderName=""Lines"" NodeExpanded=""True"">" & vbLf & _
            "    <Model ModelID=""Line"" PathName=""" & ModelPath & """ RunLength=""24"" Server=""None"" RunType=""2"" NamedRunName=""Shift1""" & _
            " NumberOfRuns=""5"" SeedIncrement=""7"" Comment=""made by hand"" Description=""test line"" EncodingFormat=""UTF-8"">" & vbLf & _
            "      <RuntimeGraphOption>1</RuntimeGraphOption>" & vbLf & _
            "    </Model>" & vbLf & _
            "  </Folder>" & vbLf & _
            "</Project>" & vbLf)
        Return file
    End Function

    ''' <summary>
    ''' Relies on an empty tree, so that the project just read is Nodes(0).
    ''' </summary>
    Private Shared Function OpenProject() As APProjectNode
        APProjectNode.readProject(WriteProject(), Tree)
        Return CType(Tree.Nodes(0), APProjectNode)
    End Function

    ''' <summary>
    ''' The first child of the first child; in the WriteProject layout that is the Line model inside
    ''' the Lines folder.
    ''' </summary>
    Private Shared Function Line(ByVal project As TreeNode) As APModelNode
        Return CType(project.Nodes(0).Nodes(0), APModelNode)
    End Function

    ''' <summary>
    ''' Looks up the menu item by its non-public property name and clicks it, then pumps messages so
    ''' work posted by the click runs before the test goes on.
    ''' </summary>
    Private Shared Sub Click(ByVal menuItem As String)
        CType(GetType(APMainForm).GetProperty(menuItem, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(m_Form, Nothing), MenuItem).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Calls a private event handler directly with the tree as sender, so no real mouse or keyboard
    ''' input is needed.
    ''' </summary>
    Private Shared Sub Raise(ByVal handler As String, ByVal e As EventArgs)
        GetType(APMainForm).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(m_Form, New Object() {Tree, e})
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub ProjectFileRoundTrip()
        ' Save through the program, then read the saved file back into an empty tree, so every
        ' attribute must survive both writing and reading.
        Dim project As APProjectNode = OpenProject()
        Dim copy As String = Path.Combine(Work, "Copy.apj")
        ' Pointing the project at Copy.apj makes the save write there and leaves Plant.apj
        ' untouched for the other tests.
        project.project.fileName = copy
        Assert.Equal(MsgBoxResult.Yes, APProjectNode.saveProject(project, APProjectSaveAction.Save))
        ' Emptying the tree makes the reloaded copy Nodes(0).
        Tree.Nodes.Clear()

        APProjectNode.readProject(copy, Tree)
        Assert.Equal("Plant", Tree.Nodes(0).Text)
        Assert.Equal("Lines", Tree.Nodes(0).Nodes(0).Text)
        With Line(Tree.Nodes(0)).model
            Assert.Equal("Line", .ID)
            Assert.Equal(ModelPath, .PathName)
            ' RunLength="24" reads as the single 24.0.
            Assert.Equal(24.0F, .runLength)
            ' RunType="2" in the file reads as NamedRun; RuntimeGraphOption 1 reads as AllSelected
            ' below.
            Assert.Equal(APRuntype.NamedRun, .RunType)
            Assert.Equal("Shift1", .namedRunName)
            Assert.Equal(7L, .seedIncrement)
            Assert.Equal("made by hand", .Comment)
            Assert.Equal("test line", .Description)
            Assert.Equal(RuntimeGraphs.AllSelected, .RuntimeGraphs)
        End With
    End Sub

    <Fact>
    Public Sub OldSpjProjectIsUpgradedWhenSaved()
        Dim spj As String = Path.Combine(Work, "Old.spj")
        ' An old project holds PICBUTTON blocks in braces, with one tab-separated key and value
        ' per line. PROPMODEL gives the model path without extension, PROPDAYS the run length and
        ' PROPRUNTYPE the run type by name.
        File.WriteAllText(spj, "PICBUTTON" & vbLf & "{" & vbLf & vbTab & "Simulation" & vbLf & vbTab & "USERNAME" & vbTab & "OldLine" & vbLf & _
            vbTab & "PROPMODEL" & vbTab & Path.Combine(Work, "models", "Line") & vbLf & vbTab & "PROPDAYS" & vbTab & "12" & vbLf & _
            vbTab & "PROPRUNTYPE" & vbTab & "Confidence Run" & vbLf & vbTab & "PROPCOMM" & vbTab & "from spj" & vbLf & "}" & vbLf)
        APProjectNode.readProject(spj, Tree)
        Dim project As APProjectNode = CType(Tree.Nodes(0), APProjectNode)
        ' The project takes its name from the file name, Old.spj giving "Old".
        Assert.Equal("Old", project.Text)
        Assert.True(project.project.isOldFormat)
        ' In the old format the model sits directly under the project, with no folder between
        ' them.
        With CType(project.Nodes(0), APModelNode).model
            Assert.Equal("OldLine", .ID)
            ' PROPMODEL names work\models\Line, yet the model read back has the Line.asd folder as
            ' its path.
            Assert.Equal(ModelPath, .PathName)
            Assert.Equal(12.0F, .runLength)
            Assert.Equal(APRuntype.ConfidenceRun, .RunType)
            Assert.Equal("from spj", .Comment)
        End With

        ' Saving an old project writes a new file beside it: Old.spj becomes Old.apj, fileName
        ' switches to it, and the old-format flag clears.
        Assert.Equal(MsgBoxResult.Yes, APProjectNode.saveProject(project, APProjectSaveAction.Save))
        Dim apj As String = Path.ChangeExtension(spj, ".apj")
        Assert.Equal(apj, project.project.fileName)
        Assert.False(project.project.isOldFormat)
        Dim doc As New XmlDocument
        doc.Load(apj)
        ' The model stays a direct child of Project in the written XML, as it was in the tree.
        Dim model As XmlElement = CType(doc.SelectSingleNode("/Project/Model"), XmlElement)
        Assert.Equal("OldLine", model.GetAttribute("ModelID"))
        ' The run length is written as "12", not "12.0".
        Assert.Equal("12", model.GetAttribute("RunLength"))
        ' RunType is stored as the enum's integer value, not as the "Confidence Run" text the spj
        ' held.
        Assert.Equal(CStr(CInt(APRuntype.ConfidenceRun)), model.GetAttribute("RunType"))
    End Sub

    <Fact>
    Public Sub NewProjectAndFolderFromTheFileMenu()
        Click("mnuNewProject")
        ' The tree is empty after Dispose, so the new project is Nodes(0).
        Dim project As APProjectNode = Assert.IsType(Of APProjectNode)(Tree.Nodes(0))
        Assert.Equal("New Project", project.Text)
        ' New Folder adds under the selected node, so the project is selected first.
        Tree.SelectedNode = project
        Click("mnuNewFolder")
        Dim folder As APFolderNode = Assert.IsType(Of APFolderNode)(project.Nodes(0))
        Assert.Equal("New Folder", folder.Text)
        Assert.True(APProjectNode.projectHasChanged(project))
    End Sub

    <Fact>
    Public Sub RenameAModelRenamesItAndMarksTheProjectChanged()
        Dim project As APProjectNode = OpenProject()
        Dim model As APModelNode = Line(project)
        ' A project just read counts as unchanged, so the later True is caused by the rename.
        Assert.False(APProjectNode.projectHasChanged(project))
        ' The label edit is passed in as though the user had typed Line2 on the model node.
        Raise("MainTreeView_AfterLabelEdit", New NodeLabelEditEventArgs(model, "Line2"))
        Assert.Equal("Line2", model.model.ID)
        Assert.True(APProjectNode.projectHasChanged(project))
        ' A blank name is refused.
        Dim blank As New NodeLabelEditEventArgs(model, "  ")
        ' A name of only spaces is refused through CancelEdit, and the ID keeps its earlier value.
        Raise("MainTreeView_AfterLabelEdit", blank)
        Assert.True(blank.CancelEdit)
        Assert.Equal("Line2", model.model.ID)
    End Sub

    <Fact>
    Public Sub DeleteAFolderRemovesItsModelsFromTheProject()
        Dim project As APProjectNode = OpenProject()
        ' TreeNodeRelatedMethods is not public, so it is fetched by name from the program's
        ' assembly and its method is invoked through reflection.
        Dim methods As Type = GetType(APMainForm).Assembly.GetType("Dalrinor.ZalvaNexAP.UI.TreeNodeRelatedMethods")
        ' Removes the Lines folder; the definition file on disk is still there afterwards.
        methods.GetMethod("removeTreeNode").Invoke(Nothing, New Object() {project.Nodes(0), False})
        Assert.Equal(0, project.Nodes.Count)
        Assert.True(File.Exists(Path.Combine(Work, "models", "Line.xmdx")))
    End Sub

    <Fact>
    Public Sub DragAModelOntoItsProject()
        Dim project As APProjectNode = OpenProject()
        Dim model As APModelNode = Line(project)
        ' DragEventArgs carries screen coordinates. A point two pixels inside the project's node
        ' bounds is turned into screen space, so the handler's hit test finds the project.
        Dim target As Drawing.Point = Tree.PointToScreen(New Drawing.Point(project.Bounds.X + 2, project.Bounds.Y + 2))
        ' Key state 0: no button or modifier is down.
        Raise("MainTreeView_DragDrop", New DragEventArgs(New DataObject(model), 0, target.X, target.Y, DragDropEffects.Move, DragDropEffects.Move))
        Assert.Same(project, model.Parent)
        ' The model has left the Lines folder, which now holds nothing.
        Assert.Equal(0, project.Nodes(0).Nodes.Count)
    End Sub

    <Fact>
    Public Sub DragAFolderIntoAFolderButNotOntoAnAutoModModelItHolds()
        Dim project As APProjectNode = OpenProject()
        Dim lines As APTreeNode = CType(project.Nodes(0), APTreeNode)
        Dim spare As New APFolderNode("Spare")
        ' Spare sits at project level, beside Lines.
        project.Nodes.Add(spare)
        ' Key state 1 is the left mouse button, held through every drag; ALT is not down.
        Dim dropOn As Action(Of TreeNode, TreeNode) = Sub(moving, target)
                                                          Dim at As Drawing.Point = Tree.PointToScreen(New Drawing.Point(target.Bounds.X + 2, target.Bounds.Y + 2))
                                                          Raise("MainTreeView_DragDrop", New DragEventArgs(New DataObject(moving), 1, at.X, at.Y, DragDropEffects.Move, DragDropEffects.Move))
                                                      End Sub
        ' Dropping Spare on Lines makes it a child of Lines.
        dropOn(spare, lines)
        Assert.Same(lines, spare.Parent)

        Dim modelDir As String = Path.Combine(Work, "models", "Conv.dir")
        Directory.CreateDirectory(modelDir)
        File.WriteAllText(Path.Combine(modelDir, "Conv.mod"), "")
        ' Adds an AutoMod model for Conv.mod into Lines; Single then fails unless exactly one such
        ' node exists.
        AMModelNode.CreateDefaultModelNode(Path.Combine(modelDir, "Conv.mod"), lines, True)
        Dim conv As AMModelNode = lines.Nodes.OfType(Of AMModelNode)().Single()
        ' Nodes inside a collapsed folder have empty bounds, so Lines is expanded to give conv a
        ' point to drop on.
        lines.ExpandAll()
        ' Lines is dropped onto conv, which it holds; afterwards both nodes keep their places.
        dropOn(lines, conv)
        Assert.Same(project, lines.Parent)
        Assert.Same(lines, conv.Parent)
    End Sub

    <Fact>
    Public Sub DropAProjectFileOnTheTreeOpensIt()
        Dim file As String = WriteProject()
        ' A file drop carries a list of paths; the point is 0,0, and the project still opens into
        ' the empty tree.
        Raise("MainTreeView_DragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {file}), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
        Assert.Equal("Plant", Tree.Nodes(0).Text)
    End Sub

    <Fact>
    Public Sub DropAnAutoModModelOnAProjectAndOpenItsWindow()
        Dim project As APProjectNode = OpenProject()
        Dim modelDir As String = Path.Combine(Work, "models", "Conv.dir")
        Directory.CreateDirectory(modelDir)
        File.WriteAllText(Path.Combine(modelDir, "Conv.mod"), "")
        ' With the point at 0,0, the selected project is where the test expects the dropped model
        ' to go.
        Tree.SelectedNode = project
        Raise("MainTreeView_DragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {Path.Combine(modelDir, "Conv.mod")}), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
        Dim model As AMModelNode = Nothing
        ' The project also holds the Lines folder, so the AutoMod node is found by type; if
        ' several match, the last one is kept.
        For Each node As TreeNode In project.Nodes
            If TypeOf node Is AMModelNode Then model = CType(node, AMModelNode)
        Next
        Assert.NotNull(model)
        Assert.Equal("Conv", model.Model.ID)
        ' Opening the model window fills txtID from the model's ID.
        m_Form.ActivateSelectedAutoModModel(model)
        Assert.Equal("Conv", model.ModelForm.Controls.Find("txtID", True)(0).Text)
    End Sub

    <Fact>
    Public Sub AnAutoModLaunchThatFailsLeavesTheModelFree()
        ' The model's folder is gone, so no command file can be written: each launch fails after its message.
        Dim node As New AMModelNode("Gone", New AMModel("Gone", Path.Combine(Work, "gone", "Gone")))
        node.Model.RunWithoutInteraction = True
        ' A WinForms timer ticks on the UI thread, so it also fires inside a message box's modal
        ' loop. Every 100 ms it sets OK on each open MessageBoxForm, which closes that box and
        ' lets each launch call return.
        Dim answer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler answer.Tick, Sub()
                                    For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "MessageBoxForm").ToArray()
                                        box.DialogResult = DialogResult.OK
                                    Next
                                End Sub
        answer.Start()
        node.BuildAutoModModel()
        node.CreateAutoModModel()
        node.RunAutoModModel()
        answer.Dispose()
        ' After all three failed launches, no in-progress flag is left set.
        Assert.False(node.BuildInProgress OrElse node.CreateInProgress OrElse node.RunInProgress)
    End Sub

    <Fact>
    Public Sub ModelWindowShowsTheModelsSettingsAndRunOptions()
        Dim model As APModelNode = Line(OpenProject())
        ' Activating the model creates its window, which the node then holds as modelForm.
        m_Form.ActivateSelectedZalvaNexAPModel(model)
        Dim window As APModelForm = model.modelForm
        Assert.NotNull(window)
        ' Finds a control by name anywhere in the window, searching nested containers too.
        Dim text As Func(Of String, String) = Function(name) window.Controls.Find(name, True)(0).Text
        Assert.Equal("Line", text("txtID"))
        Assert.Equal("made by hand", text("txtComment"))
        ' txtDays shows RunLength 24, and cboRunType shows RunType 2 as "Named-Run".
        Assert.Equal("24", text("txtDays"))
        Assert.Equal("None", text("cboServer"))
        Assert.Equal("Named-Run", text("cboRunType"))
        Assert.Equal("Shift1", text("txtRunName"))
    End Sub

    <Fact>
    Public Sub GraphsTabListsTheModelsGraphs()
        ' A graph definition in the model's Line.asg folder, written through the model's graph collection.
        Dim definitions As New APModel("Line", ModelPath)
        definitions.Graphs.Add(definitions.Graphs.NewGraph("Flow"))
        Dim model As APModelNode = Line(OpenProject())
        m_Form.ActivateSelectedZalvaNexAPModel(model)
        Dim window As APModelForm = model.modelForm
        Dim tabs As TabControl = CType(window.Controls.Find("modelTabControl", True)(0), TabControl)
        Dim graphs As ListView = CType(window.Controls.Find("lvGraphs", True)(0), ListView)
        ' Selects a tab and pumps messages. On tabGraphs it waits up to 20 seconds for the list to
        ' become visible; on any other tab the loop ends after one pass.
        Dim show As Action(Of String) = Sub(tab)
                                            tabs.SelectedTab = CType(window.Controls.Find(tab, True)(0), TabPage)
                                            Dim until As Date = Now.AddSeconds(20)
                                            Do
                                                Application.DoEvents()
                                            Loop Until graphs.Visible OrElse tab <> "tabGraphs" OrElse Now > until
                                        End Sub
        ' The first showing loads the graphs on pool threads; back on the tab later, the list shows at once.
        show("tabGraphs")
        show("tabDetails")
        show("tabGraphs")
        Assert.True(graphs.Visible)
        Assert.Equal(New String() {"Flow"}, graphs.Items.Cast(Of ListViewItem).Select(Function(item) item.Text).ToArray())
    End Sub

    <Fact>
    Public Sub RestoreGraphsInGlobalGraphsBringsBackADefaultGraph()
        ' A default graph, written through the defaults collection. Loading the defaults for the
        ' restore then ends almost at once, as a rule before the loading dialog has shown.
        APEnvironment.GraphDefaults.Add(APEnvironment.GraphDefaults.NewGraph("Flow"))
        Click("mnuGraphEditor")
        ' The graph editor opens as an MDI child, found by its type.
        Dim window As Form = Array.Find(m_Form.MdiChildren, Function(f) TypeOf f Is APCannedGraphEditor)
        Dim editor As Control = window.Controls.Find("itsGraphEditor", True)(0)
        ' The restore dialog is answered once it shows: every graph selected, then Restore.
        Dim answer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler answer.Tick, Sub()
                                    Dim dialog As Form = Application.OpenForms.OfType(Of RestoreDefaultGraphs)().FirstOrDefault()
                                    If dialog Is Nothing Then Return
                                    answer.Stop()
                                    CType(dialog.Controls.Find("btnSelectAll", True)(0), Button).PerformClick()
                                    CType(dialog.Controls.Find("Button1", True)(0), Button).PerformClick()
                                End Sub
        answer.Start()
        ' The restore menu item is non-public on APGraphEditor; clicking it opens the dialog,
        ' whose modal loop lets the timer tick.
        CType(GetType(APGraphEditor).GetProperty("mnuGraphRestore", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(editor, Nothing), MenuItem).PerformClick()
        answer.Dispose()
        ' Flow is back in the active graphs, and the editor window stays open after the restore.
        Assert.True(APEnvironment.Graphs.Contains("Flow"))
        Assert.False(window.IsDisposed)
    End Sub

    <Fact>
    Public Sub SingleWindowModeReusesOneModelWindow()
        Dim project As APProjectNode = OpenProject()
        ' A second node for the same model path, added directly to the project, so it becomes
        ' Nodes(1) after the Lines folder.
        APModelNode.createDefaultModelNode(ModelPath, project, True)
        Dim first As APModelNode = Line(project)
        Dim second As APModelNode = CType(project.Nodes(1), APModelNode)
        ' Counts the open model windows among the MDI children.
        Dim modelWindows As Func(Of Integer) = Function() Array.FindAll(m_Form.MdiChildren, Function(f) TypeOf f Is APModelForm).Length
        m_Form.ActivateSelectedZalvaNexAPModel(first)
        m_Form.ActivateSelectedZalvaNexAPModel(second)
        ' By default both activations share one window.
        Assert.Equal(1, modelWindows())
        Click("mnuUseSingleWindow")
        m_Form.ActivateSelectedZalvaNexAPModel(first)
        ' After the toggle, activating the first model again opens a window of its own.
        Assert.Equal(2, modelWindows())
        Click("mnuUseSingleWindow")
        ' Toggling back closes the extra window, leaving one.
        Assert.Equal(1, modelWindows())
    End Sub

    <Fact>
    Public Sub ModelEditorOpensTheModelInExcel()
        Tree.SelectedNode = Line(OpenProject())
        Click("mnuModelEdit")
        ' The Excel object for this model path; its run list records each macro the program
        ' called, in order.
        Dim excel As Microsoft.Office.Interop.Excel.Application = APExcelMgr.getAPExcelForModel(ModelPath, False).xlModelEditor
        Assert.Equal("ZalvaNexAPModelEditor.xlam", excel.ActiveWorkbook.Name)
        Dim runs As New List(Of String)
        For Each run As Microsoft.Office.Interop.Excel.MacroRun In excel.MacroRuns
            runs.Add(run.Macro)
        Next
        Assert.Contains("ZalvaNexAPModelEditor.xlam!AP_OLE_SetAddInManager", runs)
        ' The last run is the edit. Its argument is the definition path plus ";false":
        ' work\models\Line.asd gives work\models\Line.xmdx;false.
        Dim edit As Microsoft.Office.Interop.Excel.MacroRun = excel.MacroRuns(excel.MacroRuns.Count - 1)
        Assert.Equal("ZalvaNexAPModelEditor.xlam!AP_OLE_EditModel", edit.Macro)
        Assert.Equal(Path.Combine(Work, "models", "Line") & ".xmdx;false", edit.Arguments(0))
    End Sub

    <Fact>
    Public Sub QuickEditTakesTheDefinitionFileAndSelectiveImportTheOptionsFile()
        Tree.SelectedNode = Line(OpenProject())
        Click("mnuModelQuickEdit")
        Dim runs As IList(Of Microsoft.Office.Interop.Excel.MacroRun) = APExcelMgr.getAPExcelForModel(ModelPath, False).xlModelEditor.MacroRuns
        ' Quick edit takes the same .xmdx path as the full editor.
        Assert.Equal("ZalvaNexAPModelEditor.xlam!AP_OLE_QuickEdit", runs(runs.Count - 1).Macro)
        Assert.Equal(Path.Combine(Work, "models", "Line") & ".xmdx;false", runs(runs.Count - 1).Arguments(0))
        Click("mnuModelSelImport")
        runs = APExcelMgr.getAPExcelForModel(ModelPath, False).xlModelEditor.MacroRuns
        Assert.Equal("ZalvaNexAPModelEditor.xlam!AP_OLE_SelectiveImport", runs(runs.Count - 1).Macro)
        ' Selective import takes options.def inside the .asd folder instead:
        ' Line.asd\options.def;false.
        Assert.Equal(ModelPath & "\options.def;false", runs(runs.Count - 1).Arguments(0))
    End Sub

    <Fact>
    Public Sub FindModelAddsTheModelsFoundOnDiskToAProject()
        ' The new project gets its own root node, which the test expects at Nodes(0) once a model
        ' is added.
        Dim project As APProjectNode = APProjectNode.createNewProject("Found", Nothing)
        Click("mnuModelSearch")
        Dim search As ModelSearch = m_Form.FindModelSearchForm()
        Dim ctl As Func(Of String, Control) = Function(name) search.Controls.Find(name, True)(0)
        ctl("txtPath").Text = Work
        ' The search runs over Work for ZalvaNexAP models only, and the OK button is taken as the
        ' sign that it has finished.
        CType(ctl("rdoZalvaNexAP"), RadioButton).Checked = True
        CType(ctl("btnSearch"), Button).PerformClick()
        Dim until As Date = Now.AddSeconds(20)
        ' Waits up to 20 seconds, pumping messages, for btnOK to be enabled.
        While Not ctl("btnOK").Enabled AndAlso Now < until
            Application.DoEvents()
        End While
        CType(ctl("btnOK"), Button).PerformClick()
        Application.DoEvents()
        ' The model found is the Line.asd folder, which is added to the project.
        Dim found As APModelNode = Assert.IsType(Of APModelNode)(project.Nodes(0))
        Assert.Equal(ModelPath, found.model.PathName)
    End Sub

    <Fact>
    Public Sub OptionsSetTheFoldersAndTheOutputEncoding()
        ' Queued before the menu click, so it runs from the message loop once the options window
        ' is up: it fills in the fields and presses OK.
        m_Form.BeginInvoke(New MethodInvoker(Sub()
                                                 Dim options As Form = Program.options
                                                 Dim ctl As Func(Of String, Control) = Function(name) options.Controls.Find(name, True)(0)
                                                 ctl("txtProject").Text = Work
                                                 ctl("txtAPModel").Text = Path.Combine(Work, "models")
                                                 ctl("txtAMModel").Text = Work
                                                 ctl("cboOutFormat").Text = "UTF-16 Little Endian"
                                                 ' Clearing "ask to save" shows up below as
                                                 ' AutoSaveProjects being True.
                                                 CType(ctl("chkAskToSaveProject"), CheckBox).Checked = False
                                                 CType(ctl("cmdOK"), Button).PerformClick()
                                             End Sub))
        Click("mnuToolsOptions")
        Assert.False(Program.options.Visible)
        ' The stored project folder uses backslashes, so slashes are turned into backslashes
        ' before comparing.
        Assert.Equal(Work.Replace("/"c, "\"c), APEnvironment.defaultProjectDirectory)
        Assert.Equal(Path.Combine(Work, "models"), APEnvironment.DefaultAPModelDirectory)
        Assert.Equal("UTF-16 Little Endian", APEnvironment.EncodingFormat)
        Assert.True(APEnvironment.AutoSaveProjects)
        ' EncodingFormat is shared, so UTF-8 is put back for the tests that follow.
        APEnvironment.EncodingFormat = "UTF-8"
    End Sub

    <Fact>
    Public Sub OptionsKeepTheBackupSettingAndForgetARemovalLeftByClosingTheWindow()
        ' Added to the shared server list so the first dialog has an entry to remove.
        Dim alpha As New APServer("alpha", 5000)
        Program.servers.Add(alpha)
        AMEnvironment.AutoModBackup = False
        Dim ctl As Func(Of String, Control) = Function(name) Program.options.Controls.Find(name, True)(0)
        ' The first opening selects the server on its tab, removes it, then closes the window
        ' without OK.
        m_Form.BeginInvoke(New MethodInvoker(Sub()
                                                 Dim servers As ListView = CType(ctl("lstServers"), ListView)
                                                 CType(servers.Parent.Parent, TabControl).SelectedTab = CType(servers.Parent, TabPage)
                                                 servers.Items(0).Selected = True
                                                 CType(ctl("cmdRemove"), Button).PerformClick()
                                                 Program.options.Close()
                                             End Sub))
        Click("mnuToolsOptions")
        ' The second opening sets the folders and presses OK; afterwards the removal has not taken
        ' effect, and the backup setting is still False.
        m_Form.BeginInvoke(New MethodInvoker(Sub()
                                                 ctl("txtProject").Text = Work
                                                 ctl("txtAPModel").Text = Work
                                                 ctl("txtAMModel").Text = Work
                                                 CType(ctl("cmdOK"), Button).PerformClick()
                                             End Sub))
        Click("mnuToolsOptions")
        Assert.False(Program.options.Visible)
        Assert.True(Program.servers.Contains(alpha))
        Assert.False(AMEnvironment.AutoModBackup)
        ' Shared state is put back for the tests that follow.
        Program.servers.Remove(alpha)
        AMEnvironment.AutoModBackup = True
    End Sub

    <Fact>
    Public Sub ModelEditOpensAModelDefinitionFileInTheModelEditor()
        Dim xmdx As String = Path.Combine(Work, "models", "Line.xmdx")
        Dim runs As New IO.StringWriter
        ' Trace output is captured into a string writer. The listener is removed in Finally, so
        ' later tests do not write to it even when Main throws.
        Dim listener As New Diagnostics.TextWriterTraceListener(runs)
        Diagnostics.Trace.Listeners.Add(listener)
        Try
            ' ModelEdit.exe is loaded from the test assembly's folder, and its Main is called with
            ' the definition path, expecting 0.
            Dim modelEdit As Type = Assembly.LoadFrom(Path.Combine(Path.GetDirectoryName(GetType(MainWindowTests).Assembly.Location), "ModelEdit.exe")).GetType("Dalrinor.ModelEdit.UI.ModelEdit")
            Assert.Equal(0, modelEdit.GetMethod("Main").Invoke(Nothing, New Object() {New String() {xmdx}}))
        Finally
            Diagnostics.Trace.Listeners.Remove(listener)
        End Try
        ' The trace shows the add-in's Auto_Open and then EditModel, with the definition path as
        ' its argument.
        Assert.Contains("run ZalvaNexAPModelEditor.xlam!Auto_Open()", runs.ToString())
        Assert.Contains("run ZalvaNexAPModelEditor.xlam!AP_OLE_EditModel(" & xmdx & ")", runs.ToString())
    End Sub

End Class
