' Keeps the main MDI window's model commands in step with the node selected in the project tree,
' and opens or reuses the child form that shows an AutoMod model node.
' ActivateSelectedAutoModModel picks or creates that form according to the single-window menu
' check, then calls EnableEditAndImport. EnableEditAndImport sets toolbar buttons, menu items and
' the node's own form buttons from the node's type and file state, and returns whether the model
' is usable. The tree focus, form activation and MDI child events call EnableEditAndImport and
' RefreshModelFormIfNecessary again, so the commands and the active child stay current. Around
' each child setup, Show or Activate, the shared ZalvaNexAP.IgnoreMDIChildResize flag is set True
' and then set back to False. The rest handles closing (aborting running simulations, saving
' projects, writing configuration), the status-bar progress display, tree expansion and scrolling,
' and choosing a right-click menu for each node type.
#Region " Imports "

Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.IO
Imports System.Threading.Thread

Imports Microsoft.Win32

Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.DBClass
Imports Dalrinor.SimGUI.SharedDefs

#End Region

Partial Public Class APMainForm
    Inherits Form

#Region " ModelController "

    ''' <summary>
    ''' Shows theModelNode in a model form, choosing among four cases from the single-window menu
    ''' check and from whether a suitable form already exists. theModelNode must not be Nothing,
    ''' since its properties are read and written in every case.
    ''' </summary>
    Public Sub ActivateSelectedAutoModModel(ByVal theModelNode As AMModelNode)

        Dim activeModelForm As AMModelForm

        ' Clear any text that might be displayed on the status bar
        Me.setStatusBarText("")

        ' Make sure there's an Model Form open
        activeModelForm = Nothing

        Dim formWindow As Form
        ' Takes the first AMModelForm among the MDI children and stops there; in single-window
        ' mode that form is reused for whichever AutoMod model is chosen. Other child types, such
        ' as APModelForm, are not counted.
        For Each formWindow In MdiChildren

            If TypeOf formWindow Is AMModelForm Then
                activeModelForm = DirectCast(formWindow, AMModelForm)
                Exit For
            End If

        Next

        ' If any simulation data is in the view, store it.
        If TypeOf ActiveMdiChild Is AMModelForm Then
            ' Runs before any form is swapped, created or activated, so the stored options belong
            ' to the model the user was looking at.
            DirectCast(ActiveMdiChild, AMModelForm).StoreResultsViewOptions()
        End If

        If mnuUseSingleWindow.Checked Then

            If IsNothing(activeModelForm) Then
                ' 1. No Model Form is Open and we want to use a single window
                activeModelForm = New AMModelForm
                ' The node's ModelForm and the form's ModelNode are set to point at each other
                ' before Show, so both sides are linked when the form first appears.
                theModelNode.ModelForm = activeModelForm

                With activeModelForm
                    ' The flag stays True only across the size, state and Show steps. The same
                    ' pairing wraps the setup in every branch below.
                    ZalvaNexAP.IgnoreMDIChildResize = True
                    .Size = New Size(ZalvaNexAP.modelFormWidth, ZalvaNexAP.modelFormHeight)
                    .ModelNode = theModelNode
                    .MdiParent = Me
                    ' Only a remembered Maximized state is applied; otherwise the new form keeps
                    ' its default state at the stored width and height.
                    If ZalvaNexAP.MDIChildWindowstate = FormWindowState.Maximized Then
                        .WindowState = FormWindowState.Maximized
                    End If
                    .Show()
                    ZalvaNexAP.IgnoreMDIChildResize = False
                    ' The results view, the selected tree path and the runs panel width are
                    ' restored only after Show, from the shared ResultsViewOptions.
                    .itsModelResultsView.View = ZalvaNexAP.ResultsViewOptions.View
                    .itsModelResultTreeView.SelectedPath = ZalvaNexAP.ResultsViewOptions.ViewPath
                    .pnlRuns.Width = ZalvaNexAP.ResultsViewOptions.RunViewWidth
                End With
            Else
                ' 2. Model Form is Open, but the wrong model
                activeModelForm.ModelNode.ModelForm = Nothing
                ' The old node is unhooked from the reused form just before this, so it no longer
                ' points at a form that now shows a different model.
                theModelNode.ModelForm = activeModelForm

                activeModelForm.ModelNode = theModelNode

                With activeModelForm

                    ZalvaNexAP.IgnoreMDIChildResize = True
                    ' A minimized form is set to Maximized if that is the remembered MDI child
                    ' state, or to Normal otherwise, before Activate is called.
                    If .WindowState = FormWindowState.Minimized Then
                        ' MDI activate won't unmimimze a form.
                        If ZalvaNexAP.MDIChildWindowstate = FormWindowState.Maximized Then
                            .WindowState = FormWindowState.Maximized
                        Else
                            .WindowState = FormWindowState.Normal
                        End If
                    End If
                    .Activate()
                    ZalvaNexAP.IgnoreMDIChildResize = False

                End With
            End If

        Else

            ' In multi-window mode each node keeps its own form, so the test is on the node's
            ' ModelForm, not on the first AMModelForm found above.
            If IsNothing(theModelNode.ModelForm) Then
                ' 3. No Model Form is Open and we want to use multiple windows
                activeModelForm = New AMModelForm
                theModelNode.ModelForm = activeModelForm
                ' Both links are made before the size and MdiParent are set, unlike case 1, which
                ' sets ModelNode inside the With block.
                activeModelForm.ModelNode = theModelNode
                With activeModelForm

                    ZalvaNexAP.IgnoreMDIChildResize = True
                    .Size = New Size(ZalvaNexAP.modelFormWidth, ZalvaNexAP.modelFormHeight)
                    .MdiParent = Me
                    If ZalvaNexAP.MDIChildWindowstate = FormWindowState.Maximized Then
                        .WindowState = FormWindowState.Maximized
                    End If
                    .Show()
                    ZalvaNexAP.IgnoreMDIChildResize = False
                    .itsModelResultsView.View = ZalvaNexAP.ResultsViewOptions.View
                    .itsModelResultTreeView.SelectedPath = ZalvaNexAP.ResultsViewOptions.ViewPath
                    .pnlRuns.Width = ZalvaNexAP.ResultsViewOptions.RunViewWidth
                End With
            Else
                ' 4. Model Form is Open and we want to use the right one
                activeModelForm = theModelNode.ModelForm
                ' The node's existing form is reused: only its window state and activation change,
                ' and its results view options are not reloaded.
                With activeModelForm

                    ZalvaNexAP.IgnoreMDIChildResize = True
                    If .WindowState = FormWindowState.Minimized Then
                        ' MDI activate won't unmimimze a form.
                        If ZalvaNexAP.MDIChildWindowstate = FormWindowState.Maximized Then
                            .WindowState = FormWindowState.Maximized
                        Else
                            .WindowState = FormWindowState.Normal
                        End If
                    End If
                    .Activate()
                    ZalvaNexAP.IgnoreMDIChildResize = False

                End With
            End If

        End If

        ' Besides refreshing the commands for this node, a False result is taken to mean the model
        ' is missing or unusable.
        If Not EnableEditAndImport(theModelNode) Then
            ' If the model has been removed, change its settings and give it the
            ' image for a missing model.
            If Not theModelNode.AlreadyWarned Then
                ' AlreadyWarned is set before FixMissingModel, so later activations of the same
                ' node skip the fix while the flag stays True.
                theModelNode.AlreadyWarned = True
                AMModelNode.FixMissingModel(theModelNode)
            End If
        End If

        ' this is to refix the issue with the helicopter ride.
        ' essentially, sometimes the main form would continuel be
        ' raludy focused, usually occured when the model form was NOT
        ' maxmized when you open it up. * VERY HACKISH *
        MainTreeView.Focus()

    End Sub

    ''' <summary>
    ''' Sets the enabled and visible state of the main form's model commands, and of the node's open
    ''' form, from the node's type and its model's state. Returns False for Nothing, a project or
    ''' folder node, a model node whose edit and import both end up disabled, an AutoMod node that
    ''' is neither new nor existing, or any exception. All other cases reach True.
    ''' </summary>
    Public Function EnableEditAndImport(ByVal theNode As APTreeNode) As Boolean
        Try

            ' Nothing, a project node and a folder node all disable every model command and hide
            ' the AutoMod edit and import items.
            If IsNothing(theNode) OrElse TypeOf theNode Is APProjectNode OrElse TypeOf theNode Is APFolderNode Then
                cmdImportModel.Enabled = False
                cmdRunModel.Enabled = False
                cmdEditModel.Enabled = False
                mnuModelEdit.Enabled = False
                mnuModelImport.Enabled = False
                mnuModelQuickEdit.Enabled = False
                mnuModelSelImport.Enabled = False
                mnuModelRun.Enabled = False
                mnuModelRemove.Enabled = False
                mnuModelAutoStat.Enabled = False
                mnuGraphsModel.Enabled = False
                btnEditAMModel.Enabled = False
                btnImportAMModel.Enabled = False
                mnuAMModelEdit.Visible = False
                mnuAMModelImport.Visible = False
                Return False

            ElseIf TypeOf theNode Is APModelNode Then
                ' A ZalvaNexAP model hides the AutoMod items and shows the quick edit, selective
                ' import and graphs items, which the AutoMod branch hides.
                btnEditAMModel.Enabled = False
                btnImportAMModel.Enabled = False
                mnuAMModelEdit.Visible = False
                mnuAMModelImport.Visible = False
                mnuModelQuickEdit.Visible = True
                mnuModelSelImport.Visible = True
                mnuGraphsModel.Visible = True

                Dim theModelNode As APModelNode = CType(theNode, APModelNode)
                mnuModelRemove.Enabled = True
                ' A new model gets every command enabled at once, without any file check.
                ' IsNewModel is cleared here, so later calls go through the file checks below.
                If theModelNode.model.IsNewModel Then
                    ' Because we got the model definition file from the templates, we know it's 
                    ' from a current version of SimDesignerApp

                    theModelNode.model.IsNewModel = False

                    cmdImportModel.Enabled = True
                    cmdRunModel.Enabled = True
                    cmdEditModel.Enabled = True
                    mnuModelEdit.Enabled = True
                    mnuModelImport.Enabled = True
                    mnuModelQuickEdit.Enabled = True
                    mnuModelSelImport.Enabled = True
                    mnuModelRun.Enabled = True
                    ' AutoStat stays disabled unless APEnvironment reports it installed; the same
                    ' rule is used in the options-file branch.
                    mnuModelAutoStat.Enabled = APEnvironment.AutoStatForZalvaNexAPInstalled
                    mnuGraphsModel.Enabled = True

                    If Not IsNothing(theModelNode.modelForm) Then
                        With theModelNode.modelForm
                            .cmdEdit.Enabled = True
                            .cmdImport.Enabled = True
                            .cmdRun.Enabled = True

                        End With
                    End If

                    Return True
                Else
                    ' When the model's files are gone, every command is disabled, including those
                    ' on its open form. Only Remove stays enabled, and setLookOfModelNode still
                    ' runs afterwards.
                    If Not theModelNode.model.Exists Then
                        cmdImportModel.Enabled = False
                        cmdRunModel.Enabled = False
                        cmdEditModel.Enabled = False
                        mnuModelEdit.Enabled = False
                        mnuModelImport.Enabled = False
                        mnuModelQuickEdit.Enabled = False
                        mnuModelSelImport.Enabled = False
                        mnuModelRun.Enabled = False
                        mnuModelAutoStat.Enabled = False
                        mnuGraphsModel.Enabled = False
                        If Not IsNothing(theModelNode.modelForm) Then
                            With theModelNode.modelForm
                                .cmdEdit.Enabled = False
                                .cmdImport.Enabled = False
                                .cmdRun.Enabled = False

                            End With
                        End If

                    Else

                        ' Import, run, AutoStat and graphs depend on the options file, while edit
                        ' and quick edit depend on the definition file, which is checked
                        ' separately below. For example, a model with an options file but no
                        ' definition file can be imported and run, but not edited.
                        If theModelNode.model.HasOptionsFile Then
                            cmdImportModel.Enabled = True
                            mnuModelImport.Enabled = True
                            mnuModelSelImport.Enabled = True
                            cmdRunModel.Enabled = True
                            mnuModelRun.Enabled = True
                            mnuModelAutoStat.Enabled = APEnvironment.AutoStatForZalvaNexAPInstalled
                            mnuGraphsModel.Enabled = True
                            If Not IsNothing(theModelNode.modelForm) Then
                                With theModelNode.modelForm
                                    .cmdImport.Enabled = True
                                    .cmdRun.Enabled = True

                                End With
                            End If

                        Else

                            cmdImportModel.Enabled = False
                            mnuModelImport.Enabled = False
                            mnuModelSelImport.Enabled = False
                            cmdRunModel.Enabled = False
                            mnuModelRun.Enabled = False
                            mnuModelAutoStat.Enabled = False
                            mnuGraphsModel.Enabled = False
                            If Not IsNothing(theModelNode.modelForm) Then
                                With theModelNode.modelForm
                                    .cmdImport.Enabled = False
                                    .cmdRun.Enabled = False

                                End With
                            End If

                        End If

                        If theModelNode.model.HasModelDefinitionFile Then
                            cmdEditModel.Enabled = True
                            mnuModelEdit.Enabled = True
                            mnuModelQuickEdit.Enabled = True
                            If Not IsNothing(theModelNode.modelForm) Then
                                theModelNode.modelForm.cmdEdit.Enabled = True
                            End If

                        Else
                            cmdEditModel.Enabled = False
                            mnuModelEdit.Enabled = False
                            mnuModelQuickEdit.Enabled = False
                            If Not IsNothing(theModelNode.modelForm) Then
                                theModelNode.modelForm.cmdEdit.Enabled = False
                            End If

                        End If
                    End If

                    ' Runs for both the missing and the existing model, after the commands are
                    ' set, but not for a new model, which returns earlier.
                    theModelNode.setLookOfModelNode()

                    ' Returns False only when import and edit both ended disabled; a model with
                    ' either one enabled falls through to True at the end.
                    If Not cmdImportModel.Enabled AndAlso Not cmdEditModel.Enabled Then
                        Return False
                    End If
                End If

            ElseIf TypeOf theNode Is AMModelNode Then
                Dim theAMModelNode As AMModelNode = CType(theNode, AMModelNode)

                ' The node's look is updated before its CanEdit, CanImport and CanRun values are
                ' read below.
                theAMModelNode.SetLookOfAMModelNode()
                mnuModelRemove.Enabled = True

                ' For an AutoMod node, edit, import and run follow the node's own flags. The
                ' ZalvaNexAP edit and import menu items are disabled, and the AutoMod ones are
                ' shown instead.
                btnEditAMModel.Enabled = theAMModelNode.CanEdit
                mnuModelEdit.Enabled = False
                mnuAMModelEdit.Enabled = theAMModelNode.CanEdit
                mnuAMModelEdit.Visible = True
                btnImportAMModel.Enabled = theAMModelNode.CanImport
                mnuModelImport.Enabled = False
                mnuAMModelImport.Enabled = theAMModelNode.CanImport
                mnuAMModelImport.Visible = True
                cmdRunModel.Enabled = theAMModelNode.CanRun
                mnuModelRun.Enabled = theAMModelNode.CanRun
                ' AutoStat needs both a runnable node and an AutoStat for the selected AutoMod.
                mnuModelAutoStat.Enabled = (theAMModelNode.CanRun AndAlso _
                                            AMEnvironment.SelectedAutoMod.HasAutoStat)

                cmdImportModel.Enabled = False
                cmdEditModel.Enabled = False
                mnuModelQuickEdit.Visible = False
                mnuModelSelImport.Visible = False
                mnuGraphsModel.Visible = False

                ' The node's open form is refreshed before the new-or-exists test, so it is
                ' refreshed even when False is returned.
                If Not IsNothing(theAMModelNode.ModelForm) Then
                    theAMModelNode.ModelForm.RefreshAutoModModelForm()
                End If

                ' A node that is neither new nor existing returns False, which
                ' ActivateSelectedAutoModModel then treats as a missing model.
                If theAMModelNode.Model.IsNewModel OrElse theAMModelNode.Model.Exists Then

                    ' Updating the tree will need to get the run info
                    If Not theAMModelNode.CreateInProgress Then
                        ' IsNewModel is cleared only once creation has finished, so a node that is
                        ' still being created keeps passing the test above.
                        theAMModelNode.Model.IsNewModel = False
                    End If
                Else
                    Return False
                End If
            End If


        Catch e As Exception
            ' ActivateSelectedAutoModModel treats this False the same way as a missing model.
            Return False

        End Try

        ' Any exception is caught above and returns False, so the controls stay as far as they were
        ' set.
        Return True
    End Function

#End Region

#Region " MainForm "

    ''' <summary>
    ''' Shows or hides the ZalvaNexAP and AutoMod command sets from the two menu checks and stores
    ''' the choice in APEnvironment.
    ''' </summary>
    Private Sub SetZalvaNexAPandAutoModControlsVisible()
        ' Each check is read once; every item below follows exactly one of the two values.
        Dim zalvaNexAPControlsVisible As Boolean = mnuAPControls.Checked
        Dim autoModControlsVisible As Boolean = mnuAMControls.Checked

        APEnvironment.APControlsDisplayed = zalvaNexAPControlsVisible
        APEnvironment.AMControlsDisplayed = autoModControlsVisible

        cmdNewModel.Visible = zalvaNexAPControlsVisible
        cmdOpenModel.Visible = zalvaNexAPControlsVisible
        cmdEditModel.Visible = zalvaNexAPControlsVisible
        cmdImportModel.Visible = zalvaNexAPControlsVisible
        Separator2.Visible = zalvaNexAPControlsVisible
        Separator3.Visible = zalvaNexAPControlsVisible

        mnuNewModel.Visible = zalvaNexAPControlsVisible
        mnuOpenModel.Visible = zalvaNexAPControlsVisible
        mnuAuthorize.Visible = zalvaNexAPControlsVisible
        mnuFile_Bar4.Visible = zalvaNexAPControlsVisible
        mnuGraphs.Visible = zalvaNexAPControlsVisible
        mnuProjAddNewModel.Visible = zalvaNexAPControlsVisible
        mnuProjAddExistModel.Visible = zalvaNexAPControlsVisible
        mnuProgSep1.Visible = zalvaNexAPControlsVisible
        mnuFoldNewModel.Visible = zalvaNexAPControlsVisible
        mnuFoldExistModel.Visible = zalvaNexAPControlsVisible
        mnuFldSep1.Visible = zalvaNexAPControlsVisible
        mnuModelNewModel.Visible = zalvaNexAPControlsVisible
        mnuModelOpenModel.Visible = zalvaNexAPControlsVisible
        mnuModel_Bar3.Visible = zalvaNexAPControlsVisible
        mnuModelQuickEdit.Visible = zalvaNexAPControlsVisible
        mnuModelSelImport.Visible = zalvaNexAPControlsVisible
        mnuToolsAutoStat.Visible = zalvaNexAPControlsVisible
        mnuWizard.Visible = zalvaNexAPControlsVisible
        mnuRelNotes.Visible = zalvaNexAPControlsVisible
        mnuAPHelp.Visible = zalvaNexAPControlsVisible
        mnuFrameworkHelp.Visible = zalvaNexAPControlsVisible

        mnuHelp_Bar2.Visible = zalvaNexAPControlsVisible
        mnuUpgradeProj.Visible = zalvaNexAPControlsVisible

        btnCreateAMModel.Visible = autoModControlsVisible
        btnOpenAMModel.Visible = autoModControlsVisible
        btnEditAMModel.Visible = autoModControlsVisible
        btnImportAMModel.Visible = autoModControlsVisible
        Separator4.Visible = autoModControlsVisible
        Separator5.Visible = autoModControlsVisible

        mnuNewAMModel.Visible = autoModControlsVisible
        mnuOpenAMModel.Visible = autoModControlsVisible
        mnuProjNewAMModel.Visible = autoModControlsVisible
        mnuProjOpenAMModel.Visible = autoModControlsVisible
        mnuProj_Bar1.Visible = autoModControlsVisible
        mnuFldOpenAMModel.Visible = autoModControlsVisible
        mnuFldNewAMModel.Visible = autoModControlsVisible
        mnuFold_Bar1.Visible = autoModControlsVisible
        mnuModelNewAMModel.Visible = autoModControlsVisible
        mnuModelOpenAMModel.Visible = autoModControlsVisible
        mnuModelSep1.Visible = autoModControlsVisible
        mnuAutoModVersionSearch.Visible = autoModControlsVisible
        mnuTool_Bar2.Visible = autoModControlsVisible
        mnuUtilities.Visible = autoModControlsVisible
        mnuACE.Visible = autoModControlsVisible
        mnuAMEdit.Visible = autoModControlsVisible
        mnuASIConfig.Visible = autoModControlsVisible
        mnuAutoView.Visible = autoModControlsVisible
        mnuDTrace.Visible = autoModControlsVisible
        mnuModelZip.Visible = autoModControlsVisible
        mnuOPC.Visible = autoModControlsVisible
        mnuProcServ.Visible = autoModControlsVisible
        mnuTxt2HTML.Visible = autoModControlsVisible

        mnuAMHelp.Visible = autoModControlsVisible
        mnuAMDoc.Visible = autoModControlsVisible
        mnuAMSep.Visible = autoModControlsVisible
        mnuBrowseAutoMod.Visible = autoModControlsVisible

        ' The default search type changes only when exactly one set is shown. With both sets, or
        ' neither, shown it keeps its previous value.
        If zalvaNexAPControlsVisible AndAlso _
           Not autoModControlsVisible Then
            ModelSearch.DefaultSearchType = ModelSearch.ModelSearchType.ZalvaNexAP
        ElseIf autoModControlsVisible AndAlso _
           Not zalvaNexAPControlsVisible Then
            ModelSearch.DefaultSearchType = ModelSearch.ModelSearchType.AutoMod
        End If

    End Sub

    ''' <summary>
    ''' Chooses the tree's context menu from the node type. ModelRightClick is shared by both model
    ''' kinds, so on each call the ZalvaNexAP and AutoMod items are swapped in visibility and their
    ''' enabled state is reset. Any other node type that is not Nothing gets ProjectRightClick.
    ''' </summary>
    Private Sub SetTreeViewRightClickMenu(ByVal theNode As APTreeNode)

        If IsNothing(theNode) Then
            MainTreeView.ContextMenu = TreeRightClick
        ElseIf TypeOf theNode Is APModelNode Then
            mnuRCModelImport.Visible = True
            mnuRCModelEdit.Visible = True
            mnuRCAMImport.Visible = False
            mnuRCAMEdit.Visible = False
            MainTreeView.ContextMenu = ModelRightClick
            ' Import and run share one enabled state, taken from the options file; edit follows
            ' the definition file, matching EnableEditAndImport.
            mnuRCModelImport.Enabled = CType(theNode, APModelNode).model.HasOptionsFile
            mnuRCModelRun.Enabled = mnuRCModelImport.Enabled
            mnuRCModelEdit.Enabled = CType(theNode, APModelNode).model.HasModelDefinitionFile
            mnuRCAPCompare.Visible = True
            ' Here AutoStat needs the run item enabled and AutoStat installed.
            mnuRCModelAutoStat.Enabled = (mnuRCModelRun.Enabled AndAlso APEnvironment.AutoStatForZalvaNexAPInstalled)
        ElseIf TypeOf theNode Is AMModelNode Then
            MainTreeView.ContextMenu = ModelRightClick
            mnuRCModelImport.Visible = False
            mnuRCModelEdit.Visible = False
            mnuRCAMImport.Visible = True
            mnuRCAMEdit.Visible = True

            With CType(theNode, AMModelNode)
                mnuRCAMImport.Enabled = .CanImport
                mnuRCModelRun.Enabled = .CanRun
                mnuRCAMEdit.Enabled = .CanEdit
            End With

            mnuRCAPCompare.Visible = False
            ' Compare is hidden for AutoMod nodes, and AutoStat follows the same rule as in
            ' EnableEditAndImport.
            mnuRCModelAutoStat.Enabled = (CType(theNode, AMModelNode).CanRun AndAlso _
                                        AMEnvironment.SelectedAutoMod.HasAutoStat)

        ElseIf TypeOf theNode Is APFolderNode Then
            MainTreeView.ContextMenu = FolderRightClick
        Else : MainTreeView.ContextMenu = ProjectRightClick
        End If

    End Sub

    ''' <summary>
    ''' Expands every root node and everything below it.
    ''' </summary>
    Private Sub expandAllNodes()
        Dim theNode As APTreeNode
        For Each theNode In MainTreeView.Nodes
            expandNode(theNode)
        Next
    End Sub

    ''' <summary>
    ''' Children are expanded before the node itself, depth first, so every level under the node
    ''' ends up open.
    ''' </summary>
    Private Sub expandNode(ByVal theNode As APTreeNode)
        Dim childNode As APTreeNode
        For Each childNode In theNode.Nodes
            expandNode(childNode)
        Next
        theNode.Expand()
    End Sub

    Private Sub collapseAllNodes()
        Dim theNode As APTreeNode
        For Each theNode In MainTreeView.Nodes
            collapseNode(theNode)
        Next
    End Sub

    ''' <summary>
    ''' Children are collapsed first, so a node that is reopened later shows its descendants still
    ''' collapsed.
    ''' </summary>
    Private Sub collapseNode(ByVal theNode As APTreeNode)
        Dim childNode As APTreeNode
        For Each childNode In theNode.Nodes
            collapseNode(childNode)
        Next
        theNode.Collapse()
    End Sub

    ''' <summary>
    ''' Opens the file with its associated program through Process.Start. Any failure is shown in a
    ''' message box and is not rethrown.
    ''' </summary>
    Public Sub startProcessForFile(ByVal fileName As String)
        Try
            Process.Start(fileName)

        Catch e As Exception
            MsgBox("Unable to open: " & fileName, MsgBoxStyle.Exclamation, "SimController")
            Return

        End Try
    End Sub

    ''' <summary>
    ''' When yValue is not above the value from the previous call, brings into view the item just
    ''' above the selected node. That item is the deepest expanded last descendant of the previous
    ''' sibling, or the parent when the node is first among its siblings. lastYValue is updated on
    ''' every call that has a selected node.
    ''' </summary>
    Private Sub scrollMainTreeView(ByVal yValue As Integer)
        Dim theNode As APTreeNode = CType(MainTreeView.SelectedNode, APTreeNode)
        If IsNothing(theNode) Then
            Return
        End If

        Dim foundNode As Boolean = False
        If yValue <= lastYValue Then
            If theNode.Index <> 0 Then
                theNode = CType(theNode.PrevNode, APTreeNode)

                ' Descends through LastNode while the current node is expanded and has children.
                ' Example: if the previous sibling A is expanded and its last child B is
                ' collapsed, the loop moves to B and makes it visible.
                Do Until foundNode
                    If theNode.IsExpanded AndAlso Not IsNothing(theNode.LastNode) Then
                        theNode = CType(theNode.LastNode, APTreeNode)

                    Else
                        theNode.EnsureVisible()
                        foundNode = True

                    End If
                Loop
            Else
                If Not IsNothing(theNode.Parent) Then
                    theNode.Parent.EnsureVisible()
                End If

            End If
        End If


        lastYValue = yValue

    End Sub

    ''' <summary>
    ''' Runs the base handler first, then may set e.Cancel. It cancels when the user declines to
    ''' stop running models, or when a project save or Excel close returns Cancel. The configuration
    ''' is written only when nothing cancelled.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As CancelEventArgs)

        MyBase.OnClosing(e)

        Dim theNode As APTreeNode

        Dim runningModelCount As Integer = 0
        With ZalvaNexAP.RunningModels

            ' The count is read under the list's SyncRoot lock, and that lock is released before
            ' the message box is shown.
            SyncLock .SyncRoot
                runningModelCount = .Count
            End SyncLock
        End With

        If runningModelCount > 0 Then
            Dim warningMessage As String
            If runningModelCount = 1 Then
                ' Example: with 3 running models the message begins "There are 3 models current
                ' running."
                warningMessage = "There is 1 model current running." & vbCr & "Do you want to cancel this run?"
            Else
                warningMessage = "There are " & runningModelCount & " models current running." & vbCr & _
                                "Do you want to cancel these runs?"
            End If

            If MsgBox(warningMessage, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, _
            "Model Running") = MsgBoxResult.No Then
                e.Cancel = True
                Return
            End If

            With ZalvaNexAP.RunningModels

                SyncLock .SyncRoot
                    Dim theSim As APSimulation
                    ' Holding the lock for the whole loop, each pass aborts the simulation at
                    ' index 0 and then removes it, until the list is empty.
                    Do Until .Count = 0
                        theSim = CType(.Item(0), APSimulation)
                        theSim.abortSimulation()
                        .Remove(theSim)
                    Loop
                End SyncLock
            End With

        End If

        ' Need to check to see if any Model Forms need to be saved
        For Each theNode In MainTreeView.Nodes
            ' Each root node is saved and then has its Excel windows closed, in turn. A Cancel
            ' from either step stops the close at that node; earlier nodes have already been
            ' handled, and any running models have already been aborted.
            If APProjectNode.saveProject(theNode, APProjectSaveAction.Closing) = MsgBoxResult.Cancel Then
                e.Cancel = True
                Return
            End If

            If APExcel.closeAllExcelForTreeNode(theNode) = MsgBoxResult.Cancel Then
                e.Cancel = True
                Return
            End If
        Next

        ' Reached only when no step above cancelled the close.
        writeConfigurationFile()

    End Sub

    Public Sub setStatusBarText(Optional ByVal statusText As String = "")

        StatusBarPanel1.Text = statusText

    End Sub

    ''' <summary>
    ''' Puts the text in the first status panel, resets the bar to 0 with maxValue as its Maximum,
    ''' and places it 5 pixels to the right of that panel's width. The caller advances the returned
    ''' bar, and closeMainProgressBar hides it again.
    ''' </summary>
    Public Function initMainProgressBar(ByVal maxValue As Integer, ByVal statusBarText As String) As ProgressBar

        StatusBarPanel1.Text = statusBarText & " "

        With mainProgressBar
            .Maximum = maxValue
            .Value = 0
            .Location = New Point(StatusBarPanel1.Width + 5, .Location.Y)
            .Visible = True
        End With

        StatusBarPanel1.Text = statusBarText

        Return mainProgressBar

    End Function

    ''' <summary>
    ''' Hides the bar and replaces the status text; with no argument the panel is cleared.
    ''' </summary>
    Public Sub closeMainProgressBar(Optional ByVal statusBarText As String = "")

        StatusBarPanel1.Text = statusBarText
        mainProgressBar.Visible = False

    End Sub

    Private Sub MainTreeView_GotFocus(ByVal sender As Object, ByVal e As EventArgs) _
    Handles MainTreeView.GotFocus

        ' Re-applies the command states whenever the tree gets focus with a model node selected.
        ' Project and folder selections leave the commands as they are.
        If Not IsNothing(MainTreeView.SelectedNode) AndAlso _
            (TypeOf MainTreeView.SelectedNode Is APModelNode OrElse _
             TypeOf MainTreeView.SelectedNode Is AMModelNode) Then
            EnableEditAndImport(CType(MainTreeView.SelectedNode, APTreeNode))
        End If

    End Sub

    Private Sub APMainForm_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.SizeChanged

        ' While tracking is on, the size is stored only when both the current and the last
        ' recorded state are Normal; any other change only records the state. So after leaving
        ' Maximized, the first Normal resize records the state and only later resizes are stored.
        If trackResize Then
            If (WindowState = FormWindowState.Normal) AndAlso _
               (mainWindowState = FormWindowState.Normal) Then
                mainFormHeight = Size.Height
                mainFormWidth = Size.Width

            Else
                mainWindowState = WindowState

            End If
        End If

    End Sub

    Private Sub APMainForm_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Activated

        ' With runModelThenExit set, the window is hidden on every activation. Otherwise
        ' activation turns size tracking on, so resizes before the first activation are never
        ' stored.
        If runModelThenExit Then
            Visible = False

        Else

            trackResize = True

            If Not IsNothing(MainTreeView.SelectedNode) AndAlso _
                (TypeOf MainTreeView.SelectedNode Is APModelNode OrElse _
                 TypeOf MainTreeView.SelectedNode Is AMModelNode) Then
                EnableEditAndImport(CType(MainTreeView.SelectedNode, APTreeNode))
            End If

            RefreshModelFormIfNecessary()
        End If


    End Sub

    ''' <summary>
    ''' Forwards to whichever of the two model form types is active. Any other active child, such as
    ''' ModelSearch, or no child at all, is ignored.
    ''' </summary>
    Public Sub RefreshModelFormIfNecessary(Optional ByVal ResultsOnly As Boolean = False)

        If IsNothing(ActiveMdiChild) Then
            ' Do nothing
        ElseIf TypeOf ActiveMdiChild Is APModelForm Then
            CType(ActiveMdiChild, APModelForm).RefreshModelFormIfNecessary(ResultsOnly)
        ElseIf TypeOf ActiveMdiChild Is AMModelForm Then
            CType(ActiveMdiChild, AMModelForm).RefreshModelFormIfNecessary(ResultsOnly)
        End If

    End Sub

    Private Sub APMainForm_MdiChildActivate(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.MdiChildActivate

        ' Every switch between MDI children refreshes the newly active model form.
        RefreshModelFormIfNecessary()

    End Sub

    ''' <summary>
    ''' Returns the first ModelSearch among the MDI children, or Nothing when none is open.
    ''' </summary>
    Public Function FindModelSearchForm() As ModelSearch

        Dim formWindow As Form
        For Each formWindow In MdiChildren

            If TypeOf formWindow Is ModelSearch Then
                Return DirectCast(formWindow, ModelSearch)
            End If

        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Each help item whose file APEnvironment reports as absent is disabled, and NOT_INSTALLED is
    ''' appended to its text.
    ''' </summary>
    Private Sub CheckForZalvaNexAPHelpFiles()

        If Not APEnvironment.HasAPReleaseNotes Then
            mnuRelNotes.Enabled = False
            mnuRelNotes.Text &= NOT_INSTALLED
        End If

        If Not APEnvironment.HasAPHelp Then
            mnuAPHelp.Enabled = False
            mnuAPHelp.Text &= NOT_INSTALLED
        End If

        If Not APEnvironment.HasFrameworkHelp Then
            mnuFrameworkHelp.Enabled = False
            mnuFrameworkHelp.Text &= NOT_INSTALLED
        End If

    End Sub

#End Region

    Delegate Sub NoParmsDelegate()

End Class
