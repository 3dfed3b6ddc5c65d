Option Explicit On 

Imports System.Collections
Imports System.ComponentModel
Imports System.Data
Imports System.Globalization.CultureInfo
Imports System.IO

Imports ZalvaNexAP.Applications.SimAppsSharedDefs.Common
Imports Dalrinor.ZalvaNexAP.Common.CommonConstants
Imports Dalrinor.ZalvaNexAP.Common.CommonProcedures
Imports Dalrinor.ZalvaNexAP.Common.AMEnvironment

Imports Dalrinor.ZalvaNexAP.Common.AMEnvironment.AMAction
Imports Dalrinor.ZalvaNexAP.Common.APAddIn
Imports Dalrinor.ZalvaNexAP.Excel.APExcel
Imports Dalrinor.FileSystemListView

Partial Public Class APMainForm
    Inherits System.Windows.Forms.Form

#Region " Shared Variables "

#End Region ' Shared Variables

#Region " Menu Handlers "
    '~~~ Begin Navigate ~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    '~~~ Navigate - Right Click ~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    Private Sub mnuRCModelRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCModelRemove.Click
        ' This acts on the node under the last mouse press, which can differ from the
        ' highlighted selection.
        removeTreeNode(mouseDownNode, True)
    End Sub

    Private Sub mnuRCModelRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCModelRun.Click
        ' Only model nodes run. Any other node type does nothing.
        If TypeOf mouseDownNode Is APModelNode Then
            APSimulation.runAPModel(mouseDownNode)
        ElseIf TypeOf mouseDownNode Is AMModelNode Then
            DirectCast(mouseDownNode, AMModelNode).RunAutoModModel()
        End If
    End Sub

    Private Sub mnuRCModelRename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCModelRename.Click
        mouseDownNode.BeginEdit()
    End Sub

    Private Sub mnuRCModelAutoStat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCModelAutoStat.Click
        ' This returns quietly when the last mouse press was not on a node.
        If IsNothing(mouseDownNode) Then Exit Sub
        If TypeOf mouseDownNode Is APModelNode Then
            LaunchAutoStatForZalvaNex(mouseDownNode)
        ElseIf TypeOf mouseDownNode Is AMModelNode Then
            LaunchAutoMod(DirectCast(mouseDownNode, AMModelNode).Model, Dalrinor.ZalvaNexAP.Common.AMEnvironment.AMAction.AutoStat, "")
        End If
    End Sub

    ''' <summary>
    ''' Each Text change is bracketed by turning OwnerDraw off and then on again. Keep the pair
    ''' so the item is owner-drawn again once its caption is set.
    ''' </summary>
    Private Sub ModelRightClick_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModelRightClick.Popup
        '   When the popup event occurs, build the appropriate menu
        mnuRCLeft.OwnerDraw = False
        ' With no selection the caption is just "&Left". Otherwise it shows the current pick,
        ' for example "&Left (M1)".
        If SelectedLeftID = "" Then
            mnuRCLeft.Text = "&Left"
        Else
            mnuRCLeft.Text = "&Left (" & SelectedLeftID & ")"
        End If
        mnuRCLeft.OwnerDraw = True
        mnuRCRight.OwnerDraw = False
        If SelectedRightID = "" Then
            mnuRCRight.Text = "&Right"
        Else
            mnuRCRight.Text = "&Right (" & SelectedRightID & ")"
        End If
        mnuRCRight.OwnerDraw = True
    End Sub

    Private Sub mnuRCLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCLeft.Click
        ' The cast requires an APModelNode; any other node type throws InvalidCastException.
        ' The third argument is True here and False in mnuRCRight_Click, which is the only
        ' difference between the two handlers.
        LogAPCompareSelection(mouseDownNode.Text, DirectCast(mouseDownNode, APModelNode).model.PathName, True, True)
    End Sub

    Private Sub mnuRCRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCRight.Click
        LogAPCompareSelection(mouseDownNode.Text, DirectCast(mouseDownNode, APModelNode).model.PathName, False, True)
    End Sub

    '~~~ Navigate - Folder ~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    Private Sub mnuFoldNewModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFoldNewModel.Click
        ' False creates a new model and True adds an existing one. The target is the folder
        ' under the last mouse press.
        APModelNode.openOrCreateModel(False, mouseDownNode)
    End Sub
    Private Sub mnuFoldExistModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFoldExistModel.Click
        APModelNode.openOrCreateModel(True, mouseDownNode)
    End Sub
    Private Sub mnuFoldAddFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFoldAddFolder.Click
        APFolderNode.createNewFolder("New Folder", mouseDownNode)
    End Sub
    Private Sub mnuFoldRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFoldRename.Click
        mouseDownNode.BeginEdit()
    End Sub
    Private Sub mnuFoldDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFoldDelete.Click
        removeTreeNode(mouseDownNode, True)
    End Sub
    Private Sub mnuFldNewAMModel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFldNewAMModel.Click
        AMModelNode.OpenOrCreateModel(False, mouseDownNode)
    End Sub
    Private Sub mnuFldOpenAMModel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFldOpenAMModel.Click
        AMModelNode.OpenOrCreateModel(True, mouseDownNode)
    End Sub

    '~~~ Navigate - Project ~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    Private Sub mnuProjNewAMModel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuProjNewAMModel.Click
        AMModelNode.OpenOrCreateModel(False, mouseDownNode)
    End Sub
    Private Sub mnuProjOpenAMModel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuProjOpenAMModel.Click
        AMModelNode.OpenOrCreateModel(True, mouseDownNode)
    End Sub
    Private Sub mnuProjAddNewModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjAddNewModel.Click
        APModelNode.openOrCreateModel(False, mouseDownNode)
    End Sub
    Private Sub mnuProjAddExistModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjAddExistModel.Click
        APModelNode.openOrCreateModel(True, mouseDownNode)
    End Sub
    Private Sub mnuProjAddFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjAddFolder.Click
        APFolderNode.createNewFolder("New Folder", mouseDownNode)
    End Sub
    Private Sub mnuProjRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjRename.Click
        mouseDownNode.BeginEdit()
    End Sub
    Private Sub mnuProjClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjClose.Click
        ' Closing goes ahead on any answer except Cancel, which keeps the project open.
        If APProjectNode.saveProject(mouseDownNode, APProjectSaveAction.Closing) <> MsgBoxResult.Cancel Then
            APProjectNode.closeProject(mouseDownNode)
        End If
    End Sub

    '~~~ End Navigate ~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    '~~~ Begin File ~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    '~~~ File - New Drop ~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    Private Sub mnuNewDropModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' SelectedNode is Nothing when nothing is selected, and Nothing is passed on as is.
        APModelNode.openOrCreateModel(False, CType(MainTreeView.SelectedNode, APTreeNode))
    End Sub
    Private Sub mnuNewDropProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        APProjectNode.createNewProject("New Project", Nothing)
    End Sub
    Private Sub mnuNewDropFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        APFolderNode.createNewFolder("New Folder", Nothing)
    End Sub

    '~~~ File - Open Drop ~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    Private Sub mnuOpenDropModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        APModelNode.openOrCreateModel(True, CType(MainTreeView.SelectedNode, APTreeNode))
    End Sub
    Private Sub mnuOpenDropProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        APProjectNode.openExistingProject()
    End Sub

#End Region ' Menu Handlers

#Region " Button Handlers "
    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles MainToolBar.ButtonClick
        '   Handle the toolbar button clicks.
        If e.Button Is cmdNewProject Then
            '   Create new project
            APProjectNode.createNewProject("New Project", Nothing)
        ElseIf e.Button Is cmdOpenProject Then
            '   Open existing project
            APProjectNode.openExistingProject()
        ElseIf e.Button Is cmdNewModel Then
            '   Create new model
            APModelNode.openOrCreateModel(False, CType(MainTreeView.SelectedNode, APTreeNode))
        ElseIf e.Button Is cmdOpenModel Then
            '   Open existing model
            APModelNode.openOrCreateModel(True, CType(MainTreeView.SelectedNode, APTreeNode))
        ElseIf e.Button Is cmdEditModel Then
            '~~~ Open Model Editor
            APExcel.OpenModelEditor(CType(MainTreeView.SelectedNode, APTreeNode), Dalrinor.ZalvaNexAP.Common.APAddIn.OLEAction.Edit)
        ElseIf e.Button Is cmdImportModel Then
            '~~~ Import Data
            APExcel.OpenModelEditor(CType(MainTreeView.SelectedNode, APTreeNode), Dalrinor.ZalvaNexAP.Common.APAddIn.OLEAction.Import)
        ElseIf e.Button Is cmdRunModel Then
            '~~~ Run Simulation
            If TypeOf MainTreeView.SelectedNode Is APModelNode Then
                APSimulation.runAPModel(CType(MainTreeView.SelectedNode, APTreeNode))
            ElseIf TypeOf MainTreeView.SelectedNode Is AMModelNode Then
                DirectCast(MainTreeView.SelectedNode, AMModelNode).RunAutoModModel()
            End If
        ElseIf e.Button Is cmdSaveProject Then
            '   Save project
            APProjectNode.saveProject(CType(MainTreeView.SelectedNode, APTreeNode), APProjectSaveAction.Save)
        ElseIf e.Button Is cmdSaveAllProjects Then
            '   Save all projects
            APProjectNode.saveAllProjects(MainTreeView)
        ElseIf e.Button Is btnCreateAMModel Then
            '~~~ Create New AutoMod Model
            AMModelNode.OpenOrCreateModel(False, CType(MainTreeView.SelectedNode, APTreeNode))
        ElseIf e.Button Is btnOpenAMModel Then
            '~~~ Open Existing AutoMod Model
            AMModelNode.OpenOrCreateModel(True, CType(MainTreeView.SelectedNode, APTreeNode))
        ElseIf e.Button Is btnEditAMModel Then
            '~~~ Open AutoMod Model from Editor
            AMModelNode.EditAutoModModel(CType(MainTreeView.SelectedNode, APTreeNode))
        ElseIf e.Button Is btnImportAMModel Then
            '~~~ Import External AutoMod Model
            AMModelNode.ImportAutoModModel(CType(MainTreeView.SelectedNode, APTreeNode))
        End If
        ' The toolbar is repainted after every click, including clicks that matched no branch.
        MainToolBar.Refresh()
    End Sub
#End Region '   Button Handlers

#Region " Main TreeView Event Handlers "
    ''' <summary>
    ''' ignoreTreeSelect swallows exactly one AfterSelect and then clears itself.
    ''' MainTreeView_DragOver sets it just before moving the selection, so hovering over nodes
    ''' during a drag does not open model windows.
    ''' </summary>
    Private Overloads Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles MainTreeView.AfterSelect
        '   Handle the Main TreeView select node events here
        If ignoreTreeSelect Then
            ignoreTreeSelect = False
            Exit Sub
        End If

        With e
            ' The right-click menu is updated before the Nothing check, so it is reset even
            ' when no node is selected.
            SetTreeViewRightClickMenu(CType(.Node, APTreeNode))
            If IsNothing(.Node) Then Exit Sub

            ' Model nodes return early. ActivateSelectedZalvaNexAPModel calls
            ' EnableEditAndImport itself.
            If TypeOf .Node Is APModelNode Then
                ActivateSelectedZalvaNexAPModel(CType(.Node, APModelNode))
                Exit Sub
            ElseIf TypeOf .Node Is AMModelNode Then
                ActivateSelectedAutoModModel(CType(.Node, AMModelNode))
                Exit Sub
            ElseIf TypeOf .Node Is APProjectNode Then
                ' A project node shows its file name in the status bar. Folders and other
                ' nodes clear it.
                setStatusBarText(CType(.Node, APProjectNode).project.fileName)
            Else
                setStatusBarText("")
            End If

            Call EnableEditAndImport(CType(.Node, APTreeNode))
        End With
    End Sub

    Private Sub TreeView1_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles MainTreeView.BeforeCollapse
        With e
            If TypeOf .Node Is APFolderNode Then
                ' Index 10 is the collapsed-folder image and 11 the expanded one. Both the
                ' normal and selected indexes are set, so the icon does not change when the
                ' node is selected.
                .Node.SelectedImageIndex = 10
                .Node.ImageIndex = 10
            End If
        End With
    End Sub

    Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles MainTreeView.BeforeExpand
        With e
            If TypeOf .Node Is APFolderNode Then
                .Node.SelectedImageIndex = 11
                .Node.ImageIndex = 11
            End If
        End With
    End Sub

    Private Sub MainTreeView_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles MainTreeView.AfterLabelEdit
        ' With Resume Next, a failure on any line below moves on to the next one. The node is
        ' still flagged changed at the end.
        On Error Resume Next
        ' Label is Nothing when the edit was cancelled. The node then keeps its old text and
        ' is not flagged changed.
        If IsNothing(e.Label) Then Exit Sub
        ' An empty or blank name is rejected, and the label reverts to its previous text.
        If e.Label.Trim() = String.Empty Then
            e.CancelEdit = True
            Exit Sub
        End If

        Dim theAPModelNode As APModelNode
        Dim theAMModelNode As AMModelNode
        If TypeOf e.Node Is APModelNode Then
            theAPModelNode = DirectCast(e.Node, APModelNode)
            ' The model ID takes the label exactly as typed, without trimming; " M1 " keeps
            ' its spaces.
            theAPModelNode.model.ID = e.Label
            If Not IsNothing(theAPModelNode.modelForm) Then
                With theAPModelNode.modelForm
                    .Text = e.Label
                    .txtID.Text = e.Label
                    .Activate()
                End With
            End If
        ElseIf TypeOf e.Node Is AMModelNode Then
            theAMModelNode = DirectCast(e.Node, AMModelNode)
            theAMModelNode.Model.ID = e.Label
            If Not IsNothing(theAMModelNode.ModelForm) Then
                With theAMModelNode.ModelForm
                    .Text = e.Label
                    .txtID.Text = e.Label
                    .Activate()
                End With
            End If
        End If
        ' Every node type that is renamed is flagged changed, including folders and projects.
        DirectCast(e.Node, APTreeNode).changed = True
    End Sub

    Private Sub MainTreeView_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles MainTreeView.BeforeLabelEdit
        '   Make sure the main MDI window is selected in order to prevent a
        '   model window from losing its data when the focus is moved to 
        '   the tree view (by a right-click).
        If Not Me.ActiveMdiChild Is Nothing Then _
                Me.MdiChildren(0).Activate()
    End Sub

    Private Sub MainTreeView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MainTreeView.MouseDown
        ' GetNodeAt returns Nothing for a click on empty space. mouseDownNode, not the
        ' selected node, is the node every right-click handler acts on.
        mouseDownNode = DirectCast(MainTreeView.GetNodeAt(e.X, e.Y), APTreeNode)        ' mouseDownNode is the last node mouse was down on
        lastYValue = e.Y            ' this is used for scrolling -- variable is supposed to keep track of the last position of mouse
        SetTreeViewRightClickMenu(mouseDownNode)
    End Sub

    Private Sub MainTreeView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MainTreeView.DragDrop
        Dim ProjectPath As String
        Dim InvalidDataDrop As Boolean = True
        ALTKeyDown = (e.KeyState And 32) <> 0
        ' Only a sender whose runtime type name is exactly "TreeView" takes the node-move
        ' branch.
        Dim dropTarget As Boolean = "TreeView" = sender.GetType().Name
        If dropTarget Then
            '   Dropped a model, project or folder node onto a non-root node of the tree view.
            Dim movingNode As APTreeNode = CType(e.Data.GetData("Dalrinor.ZalvaNexAP.UI.APModelNode", False), APTreeNode)
            If IsNothing(movingNode) Then movingNode = CType(e.Data.GetData("Dalrinor.ZalvaNexAP.UI.APProjectNode", False), APTreeNode)
            If IsNothing(movingNode) Then movingNode = CType(e.Data.GetData("Dalrinor.ZalvaNexAP.UI.APFolderNode", False), APTreeNode)
            If IsNothing(movingNode) Then movingNode = CType(e.Data.GetData("Dalrinor.ZalvaNexAP.UI.AMModelNode", False), APTreeNode)
            If Not IsNothing(movingNode) Then
                ' DragEventArgs gives screen coordinates, so they are converted to client
                ' coordinates before GetNodeAt. MouseDown already gets client coordinates.
                ' Dropping on empty space gives Nothing as the target. If moveAPTreeNode
                ' returns False, the selection is restored below.
                Dim destNode As APTreeNode = CType(MainTreeView.GetNodeAt(MainTreeView.PointToClient(New Point(e.X, e.Y))), APTreeNode)
                If moveAPTreeNode(movingNode, destNode) Then InvalidDataDrop = False
            Else
                ' No known node format was found, so the drop is handled as a list of files.
                dropTarget = False
            End If
        End If
        If Not dropTarget Then
            '   We're not dragging anything, and AND a TreeView type isn't the sender 
            '   of the drop event. Dropping a one or more project files.
            ignoreTreeSelect = False
            ' Nothing comes back when the data holds no file list. The checks below then skip
            ' the whole loop.
            Dim filenames As Array = CType(e.Data.GetData(DataFormats.FileDrop, False), Array)
            '   DragDrop fires even if the drop is invalid, like off the edge of the form.
            Dim projectfiles As New ArrayList
            If Not IsNothing(filenames) AndAlso filenames.Length > 0 Then
                For Each ProjectPath In filenames
                    ' Each path is tested in this order, and the first test that matches
                    ' decides: project, ZalvaNex AP model, AutoMod model, non-ASCII path,
                    ' unknown. Project paths are collected and read together after the loop.
                    ' Each model is added straight away under the selected node, which is the
                    ' node DragOver last hovered.
                    If validProjectFile(ProjectPath) Then
                        projectfiles.Add(ProjectPath)
                        InvalidDataDrop = False
                    ElseIf ValidAPModelFile(ProjectPath) Then
                        InvalidDataDrop = False
                        ' The path is rebuilt as basePathWithoutASD plus ".asd", so the node
                        ' is always created with a path ending in ".asd".
                        ProjectPath = basePathWithoutASD(ProjectPath) & ".asd"
                        APModelNode.createDefaultModelNode(ProjectPath, CType(mainForm.MainTreeView.SelectedNode, APTreeNode), True)
                    ElseIf AMPath.IsAMOInARC(ProjectPath) OrElse AMPath.IsMODInDIR(ProjectPath) Then
                        InvalidDataDrop = False
                        AMModelNode.CreateDefaultModelNode(ProjectPath, CType(mainForm.MainTreeView.SelectedNode, APTreeNode), True)
                    ElseIf Not EncodingFormats.IsASCII(ProjectPath) Then
                        issueMessage("The model path name is non-ASCII." & vbCrLf &
                                     "ZalvaNex AP does not support non-ASCII characters in path and file names.", _
                                     MsgBoxStyle.Critical, "Unable to Open Model", 1009)
                    Else
                        MsgBox("Can't open file: " & ProjectPath, MsgBoxStyle.Exclamation, "Unknown File Type")
                    End If
                Next
                ' This call runs whenever at least one file was dropped, even if none of them
                ' was a project file.
                APProjectNode.readProjects(projectfiles)
            End If
        End If
        ' DragOver moved the selection to whatever node was under the cursor. If nothing was
        ' accepted, go back to the node saved in DragEnter. The flag is cleared first so that
        ' this restore runs AfterSelect normally and reactivates that node's window.
        If InvalidDataDrop Then
            ignoreTreeSelect = False
            If Not IsNothing(originalSelectedNode) Then MainTreeView.SelectedNode = originalSelectedNode
        End If
    End Sub

    ''' <summary>
    ''' DragEnter records the selection that DragDrop and DragLeave restore after DragOver has
    ''' moved it around.
    ''' </summary>
    Private Sub MainTreeView_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MainTreeView.DragEnter
        '   Need last node to be able to change back
        originalSelectedNode = CType(MainTreeView.SelectedNode, APTreeNode)
        ' Move is offered for every drag, whether it carries tree nodes or files from outside.
        e.Effect = DragDropEffects.Move     ' they dragged it onto the tree, so we're move one node to a new location
    End Sub

    Private Sub MainTreeView_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MainTreeView.DragOver
        '   The mouse is moved over the form during a drag-and-drop 
        '    event. We need to account for the scrolling bars in the window

        Dim selection As APTreeNode = CType(MainTreeView.GetNodeAt(MainTreeView.PointToClient(New Point(e.X, e.Y))), APTreeNode)
        ' Set the flag before assigning SelectedNode, because the assignment raises
        ' AfterSelect at once. The flag is cleared again in DragDrop and DragLeave.
        ignoreTreeSelect = True
        MainTreeView.SelectedNode = selection
        scrollMainTreeView(e.X)     ' scrolling tree view window
    End Sub

    Private Sub MainTreeView_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles MainTreeView.ItemDrag
        '   The source of a drag-and-drop operation has been found. Start
        '    the drag-and-drop operations
        DoDragDrop(e.Item, DragDropEffects.Move)     ' using item as the type of thing we're moving
    End Sub

    Private Sub MainTreeView_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainTreeView.DragLeave
        '   The mouse has left the treeview.  Do nothing.
        ignoreTreeSelect = False
        If Not IsNothing(originalSelectedNode) Then MainTreeView.SelectedNode = originalSelectedNode
    End Sub

    Private Sub MainTreeView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainTreeView.DoubleClick
        If TypeOf MainTreeView.SelectedNode Is APModelNode Then
            ' A model whose file no longer exists goes to FixMissingModel instead of opening a
            ' window.
            If Not DirectCast(MainTreeView.SelectedNode, APModelNode).model.Exists Then
                APModelNode.FixMissingModel(DirectCast(MainTreeView.SelectedNode, APModelNode))
            Else
                ActivateSelectedZalvaNexAPModel(CType(MainTreeView.SelectedNode, APModelNode))
            End If
        ElseIf TypeOf MainTreeView.SelectedNode Is AMModelNode Then
            If Not DirectCast(MainTreeView.SelectedNode, AMModelNode).Model.Exists Then
                AMModelNode.FixMissingModel(DirectCast(MainTreeView.SelectedNode, AMModelNode))
            Else
                ActivateSelectedAutoModModel(CType(MainTreeView.SelectedNode, AMModelNode))
            End If
        End If
    End Sub

    Private Sub MainTreeView_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MainTreeView.KeyUp
        ' Only the Delete key removes a node. It acts on the selected node, not on
        ' mouseDownNode.
        If e.KeyCode <> Keys.Delete Then Exit Sub
        With MainTreeView
            removeTreeNode(.SelectedNode, True)
        End With
    End Sub

#End Region ' Main TreeView Event Handlers

#Region " Activation Functions "

    ''' <summary>
    ''' At most one AMExeSearch window exists. An open one is activated rather than a second
    ''' being created.
    ''' </summary>
    Public Sub ActivateAMSearchDialog()
        Dim theForm As Form
        Dim amSearchForm As AMExeSearch
        For Each theForm In Me.MdiChildren
            If TypeOf theForm Is AMExeSearch Then
                theForm.Activate()
                Exit Sub
            End If
        Next

        '   IgnoreMDIChildResize is set to prevent the updating of Form Size variables,
        '    since we want to open the model form to the current size of the MDI window.
        IgnoreMDIChildResize = True
        amSearchForm = New AMExeSearch
        amSearchForm.MdiParent = Me
        ' A new child starts maximized when the other MDI children are maximized.
        If MDIChildWindowstate = FormWindowState.Maximized Then amSearchForm.WindowState = FormWindowState.Maximized
        amSearchForm.Show()
        ' Clear the flag only after Show, so the resize caused by showing the form does not
        ' overwrite the stored form sizes.
        IgnoreMDIChildResize = False
    End Sub

    Private Sub AutoModSelectionChangeHandler()
        Dim theTreeNode As APTreeNode
        Dim theForm As Form

        '   Change the appearance of all AutoMod models whose eligibility
        '    for selection has changed.
        If MainTreeView.GetNodeCount(False) > 0 Then
            For Each theTreeNode In MainTreeView.Nodes
                AutoModSelectionChanged(theTreeNode)
            Next
        End If

        '   Update settings in all open AutoMod models
        For Each theForm In MdiChildren
            ' Only AutoMod model windows are refreshed. Other MDI children are left alone.
            If TypeOf theForm Is AMModelForm Then DirectCast(theForm, AMModelForm).RefreshAutoModModelForm()
        Next

        SetAutoModUtilitiesMenuEnabled()
    End Sub

    ''' <summary>
    ''' Each menu item mirrors exactly one Has flag of SelectedAutoMod. A new utility item needs
    ''' its own line here.
    ''' </summary>
    Private Sub SetAutoModUtilitiesMenuEnabled()
        '   Enable or disable menu items containing Utilites Executables according to their
        '   status in SelectedAutoMod.
        mnuACE.Enabled = SelectedAutoMod.HasACE
        mnuAMEdit.Enabled = SelectedAutoMod.HasAMEdit
        mnuASIConfig.Enabled = SelectedAutoMod.HasASIConfig
        mnuAutoView.Enabled = SelectedAutoMod.HasAutoView
        mnuDTrace.Enabled = SelectedAutoMod.HasDTrace
        mnuGraphicsTool.Enabled = SelectedAutoMod.HasGraphicsTool
        mnuModelZip.Enabled = SelectedAutoMod.HasModelZip
        mnuOPC.Enabled = SelectedAutoMod.HasOPC
        mnuProcServ.Enabled = SelectedAutoMod.HasProcServ
        mnuTxt2HTML.Enabled = SelectedAutoMod.HasText2HTML
        mnuAMHelp.Enabled = SelectedAutoMod.HasAMHelp
        mnuAMDoc.Enabled = SelectedAutoMod.HasAMWelcome
        mnuGraphEdit.Enabled = SelectedAutoMod.HasGraphicsEdit
        mnuPathEdit.Enabled = SelectedAutoMod.HasPathEdit
    End Sub

    Private Sub RefreshSelectedNode()
        ' When called from another thread, the call is posted to the UI thread and returns at
        ' once, so the refresh happens later. The Static delegate is created once and reused.
        If InvokeRequired Then
            Static refreshDelegate As New NoParmsDelegate(AddressOf RefreshSelectedNode)
            BeginInvoke(refreshDelegate)
        ElseIf Not IsNothing(MainTreeView.SelectedNode) Then
            Call EnableEditAndImport(CType(MainTreeView.SelectedNode, APTreeNode))
        End If
    End Sub

    Private Sub AutoModSelectionChanged(ByVal theNode As APTreeNode)
        Dim childNode As APTreeNode

        ' AutoMod model nodes are restyled, and their children are not visited. Every other
        ' node type is searched recursively.
        If TypeOf theNode Is AMModelNode Then
            DirectCast(theNode, AMModelNode).SetLookOfAMModelNode()
        Else
            For Each childNode In theNode.Nodes
                AutoModSelectionChanged(childNode)
            Next
        End If
    End Sub

    Public Sub ActivateSelectedZalvaNexAPModel(ByVal theModelNode As APModelNode)
        '   This procedure either creates a new APModelForm for the model opened by the user
        '    or activates an existing window for the model.

        Dim theForm As Form
        ' This holds the first APModelForm among the MDI children. Only single-window mode
        ' uses it.
        Dim modelForm As APModelForm = Nothing
        setStatusBarText("")

        '   Check for the presence of an existing APModelForm
        For Each theForm In Me.MdiChildren
            If TypeOf theForm Is APModelForm Then
                modelForm = CType(theForm, APModelForm)
                Exit For
            End If
        Next

        '   Store the results view options for the current active APModelForm.
        '   PopulateAPModelForm() sets these results view options into the 
        '    ResultsView option structure are used by every new APModelForm 
        '    to determine the size of its results view. 
        If TypeOf ActiveMdiChild Is APModelForm Then DirectCast(ActiveMdiChild, APModelForm).StoreResultsViewOptions()

        ' In single-window mode, one APModelForm is shared by all ZalvaNex AP models and is
        ' relinked to whichever node is activated.
        If mnuUseSingleWindow.Checked Then
            '   Use a single APModelForm window
            If IsNothing(modelForm) Then
                modelForm = New APModelForm()

                '   Make a two-way link between modelForm and theModelNode
                theModelNode.modelForm = modelForm

                With modelForm
                    '   IgnoreMDIChildResize is set to prevent the updating of Form Size variables,
                    '    since we want to open the model form to the current size of the MDI window.
                    IgnoreMDIChildResize = True

                    '   Set the initial sizes of the form. PopulateAPModelForm sets these values, using
                    '    the height of the main mdi form and the value in modelFormWidth.
                    .Size = New Size(modelFormWidth, modelFormHeight)

                    '   Call PopulateAPModelForm to create the form control and a treeview node for the model.
                    .populateAPModelForm(theModelNode)

                    ' MdiParent is set after populating and before Show. The maximized state
                    ' can only be copied once the form is an MDI child.
                    .MdiParent = Me
                    If MDIChildWindowstate = FormWindowState.Maximized Then .WindowState = FormWindowState.Maximized
                    .Show()
                    IgnoreMDIChildResize = False

                    '   Set the RunsViewPane to the desired width
                    .itsModelResultsView.View = ZalvaNexAP.ResultsViewOptions.View
                    .itsModelResultTreeView.SelectedPath = ZalvaNexAP.ResultsViewOptions.ViewPath
                    .itsRunsViewPanel.Width = ZalvaNexAP.ResultsViewOptions.RunViewWidth

                    '   Keep the graph editor window size sticky as well
                    ZalvaNexAP.GraphEditorViewOptions.Export(.itsGraphEditor, False)
                End With
            Else
                '   Relink objects
                modelForm.modelNode.modelForm = Nothing
                ' The previous node's link was cleared just above. This keeps only one node
                ' pointing at the shared form before both links move to theModelNode.
                theModelNode.modelForm = modelForm
                modelForm.modelNode = theModelNode

                With modelForm
                    '   IgnoreMDIChildResize is set to prevent the updating of Form Size variables,
                    '    since we want to open the model form to the current size of the MDI window.
                    IgnoreMDIChildResize = True

                    '   Call PopulateAPModelForm to update the form control with the data in the 
                    '   selected model.
                    .populateAPModelForm(theModelNode)

                    '   If the Extensions tab is selected, populate the label list with the model
                    '   extensions.
                    If .modelTabControl.SelectedTab.Text = "Extensions" Then APModelNode.PopulateExtensionList(theModelNode)

                    '   Activate the modelForm
                    If .WindowState = FormWindowState.Minimized Then
                        ' A minimized window is restored to match the other children:
                        ' maximized if they are maximized, otherwise normal.
                        If MDIChildWindowstate = FormWindowState.Maximized Then
                            .WindowState = FormWindowState.Maximized
                        Else
                            .WindowState = FormWindowState.Normal
                        End If
                    End If
                    .Activate()
                    IgnoreMDIChildResize = False
                End With
            End If
        Else
            ' In multi-window mode each node owns its own form. Nothing means this model has
            ' not been opened yet.
            If IsNothing(theModelNode.modelForm) Then
                '   Create a new model form instance

                modelForm = New APModelForm()

                '   Make a two-way link between modelForm and theModelNode
                theModelNode.modelForm = modelForm
                modelForm.modelNode = theModelNode

                With modelForm
                    '   IgnoreMDIChildResize is set to prevent the updating of Form Size variables,
                    '    since we want to open the model form to the current size of the MDI window.
                    IgnoreMDIChildResize = True

                    '   Set the initial sizes of the form. PopulateAPModelForm sets these values.
                    .Size = New Size(modelFormWidth, modelFormHeight)

                    '   Call PopulateAPModelForm to create the form control and a treeview node for the model.
                    .populateAPModelForm(theModelNode)

                    .MdiParent = Me
                    If MDIChildWindowstate = FormWindowState.Maximized Then .WindowState = FormWindowState.Maximized
                    .Show()
                    IgnoreMDIChildResize = False

                    '   Set the RunsViewPane to the desired width
                    .itsModelResultsView.View = ZalvaNexAP.ResultsViewOptions.View
                    .itsModelResultTreeView.SelectedPath = ZalvaNexAP.ResultsViewOptions.ViewPath
                    .itsRunsViewPanel.Width = ZalvaNexAP.ResultsViewOptions.RunViewWidth

                    '   Keep the graph editor window size sticky as well
                    ZalvaNexAP.GraphEditorViewOptions.Export(.itsGraphEditor, False)
                End With
            Else
                '   Populate an existing modelForm with data 
                With theModelNode.modelForm
                    '   IgnoreMDIChildResize is set to prevent the updating of Form Size variables,
                    '    since we want to open the model form to the current size of the MDI window.
                    IgnoreMDIChildResize = True

                    '   If the form is minimized, restore it
                    If .WindowState = FormWindowState.Minimized Then
                        If MDIChildWindowstate = FormWindowState.Maximized Then
                            .WindowState = FormWindowState.Maximized
                        Else
                            .WindowState = FormWindowState.Normal
                        End If
                    End If
                    .Activate()

                    IgnoreMDIChildResize = False
                End With
            End If
        End If

        ' When EnableEditAndImport returns False, FixMissingModel is offered only once per
        ' node. alreadyWarned stops repeat prompts on later activations.
        If Not EnableEditAndImport(theModelNode) Then
            If Not theModelNode.alreadyWarned Then
                theModelNode.alreadyWarned = True
                APModelNode.FixMissingModel(theModelNode)
            End If
        End If

        ' Focus returns to the tree after the window is shown, so keys such as Delete and the
        ' arrows act on the tree.
        MainTreeView.Focus()
    End Sub

#End Region ' Activation Functions

End Class
