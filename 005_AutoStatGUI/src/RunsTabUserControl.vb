Imports AutoStat

''' <summary>
''' Shows either the completed or the error runs in one tree. Both node lists are kept current in
''' the background so the view can switch without rebuilding the nodes.
''' </summary>
Public Class RunsTabUserControl

#Region "Declarations"

    'A container for references to the TreeNodes that represent completed runs (used to toggle between completed and error runs in the TreeView).
    Private m_CompletedRunNodes As New List(Of TreeNode)

    'A container for references to the TreeNodes that represent error runs (used to toggle between completed runs and error runs in the TreeView).
    Private m_ErrorRunNodes As New List(Of TreeNode)

    'Keep track of whether TreeView is currently displaying completed runs (vs error runs).
    Private m_ShowingCompletedRuns As Boolean = True

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Registers handlers on container and model events that may be raised off the UI thread. Each
    ''' handler marshals itself with BeginInvoke.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'Assign a custom IComparer for sorting the tree nodes in the treeview control.
        RunsTreeView.TreeViewNodeSorter = New ASEnvironment.ASRunTreeNodeSorter

        'Handle the ASModel.OnModelClosed event (used to clear the Runs TreeView when the model is closed).
        AddHandler ASModel.OnModelClosed, AddressOf OnModelClosed_Handler

        ' Used to show the report and animation buttons that match the opened model's type.
        AddHandler ASModel.OnModelOpened, AddressOf OnModelOpened_handler
        'Handle the ModelProperties changed event (used to update the text of the "Open {0}.report with {1}" menu option.
        AddHandler ModelProperties.OnModelPropertiesChanged, AddressOf ModelProperties_Handler
        'Handle the RunContainer.OnRunCompletedGUI event (used to add a tree node to the TreeView when a run completes).
        AddHandler RunContainer.OnRunCompletedGUI, AddressOf OnRunCompletedGUI_Handler
        'Handle the RunContainer.OnReadRunsFinished event (used to populate the run TreeView when runs are read).
        AddHandler RunContainer.OnReadRunsFinished, AddressOf OnReadRunsFinished_Handler
        'Handle the RunContainer.OnRunsDeleted event (used to remove a tree node from the TreeView when a run is deleted).
        AddHandler RunContainer.OnRunsDeletedGUI, AddressOf OnRunsDeletedGUI_Handler
        'Handle the RunContainer.OnErrorRunAdded event (used to add a tree node to the TreeView when an error run is added).
        AddHandler RunContainer.OnErrorRunAdded, AddressOf OnErrorRunAdded_Handler
        'Handle the RunContainer.OnErrorRunsDeleted event (used to remove a tree node from the TreeView when an error run is deleted).
        AddHandler RunContainer.OnErrorRunsDeleted, AddressOf OnErrorRunsDeleted_Handler

        'Handle the ResponseContainer.OnResponseCreated event (used to create columns in the treeview).
        AddHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        'Handle the ResponseContainer.OnResponseDeleted event (used to remove columns in the treeview).
        AddHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler

        'Handle the AuditContainer.OnAuditResultsChanged event (used to update audit column in runs treeview).
        AddHandler AuditContainer.OnAuditResultsChanged, AddressOf OnAuditResultsChanged_Handler

        'Handle the ReportViewerSelectionChanged event (used to update the checked state of the report menu options).
        AddHandler ASEnvironment.OnAutoModReportViewerSelectionChanged, AddressOf OnAutoModReportViewerSelectionChanged_Handler

        'Hide buttons that are not supported in all tabs.
        TSBtnViewReports.Visible = False
        ' These stay hidden until OnModelOpened_handler sets them from the model type.
        ' OnModelClosed_Handler hides them again.
        TSBtnViewAPReports.Visible = False
        TSBtnRunAnimation.Visible = False
        ToolStripSeparator1.Visible = False
        ToolStripSeparator3.Visible = False

    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Processes the KeyDown event from the MainForm. If the event
    ''' was caused by the Delete key being pressed, the selected 
    ''' runs are deleted.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DeleteKeyPressed_Handler()
        ' This runs the same path as the toolbar button, including the confirmation box. It does
        ' nothing unless RunsTreeView_AfterSelect last found at least one selected run.
        If TSBtnDeleteRun.Enabled = True Then
            'Delete the selected runs.
            TSBtnDeleteRun_Click(Nothing, Nothing)
        End If
    End Sub

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Handles updating the Runs TreeView when a model is closed.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OnModelClosed_Handler()
        With RunsTreeView
            .BeginUpdate()
            ' The selection is cleared before Nodes.Clear, and the first/last references
            ' afterwards, so no list in the tree still points at removed nodes.
            .SelectedNodes = Nothing
            .Nodes.Clear()
            .ClearFirstAndLastNodes()
            .EndUpdate()
        End With

        ' OnReadRunsFinished_Handler appends to these lists without emptying them first. Clearing
        ' them here on model close keeps a later read from adding a second node for each run.
        m_CompletedRunNodes.Clear()
        m_ErrorRunNodes.Clear()

        ' This resets the same buttons and separators as the constructor, so no model-type buttons
        ' remain after close.
        TSBtnViewReports.Visible = False
        TSBtnViewAPReports.Visible = False
        TSBtnRunAnimation.Visible = False
        ToolStripSeparator1.Visible = False
        ToolStripSeparator3.Visible = False
    End Sub

    ''' <summary>
    ''' Handles initializing the Runs TreeView when a model is opened.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OnModelOpened_handler(ByVal theModelPath As String)
        'Because the childform that raises this method isn't created on the main UI thread, 
        'it raises events on a non-UI thread.  If an event handler changes the UI, it throws
        'an exception.
        If Me.InvokeRequired = True Then
            ' A Static local in an instance method is created once per control instance. Later
            ' marshalled calls reuse the same delegate, which is bound to Me.
            Static theDelegate As New ASModel.OnModelOpenedDelegate(AddressOf Me.OnModelOpened_handler)
            ' BeginInvoke queues the call, so the buttons change after this handler returns to the
            ' raising thread. The same method runs again on the UI thread and takes the Else
            ' branch.
            Me.BeginInvoke(theDelegate, New Object() {theModelPath})
        Else
            ' AutoMod models show the split report button, animation and ToolStripSeparator3.
            ' ZalvaNex AP models show TSBtnViewAPReports instead.
            TSBtnViewReports.Visible = (ASModel.Type = ASModel.ModelType.AutoMod)
            TSBtnViewAPReports.Visible = (ASModel.Type = ASModel.ModelType.ZalvaNexAP)
            TSBtnRunAnimation.Visible = (ASModel.Type = ASModel.ModelType.AutoMod)
            ' ToolStripSeparator1 is shown for every model type once a model is open.
            ToolStripSeparator1.Visible = True
            ToolStripSeparator3.Visible = (ASModel.Type = ASModel.ModelType.AutoMod)

            TSMnuModelReport.Text = ReportViewer.AMReportViewerMenuText()
        End If
    End Sub

    ''' <summary>
    ''' Handles updating the "Open {0}.report with {1}" menu item text when the model's report setting has been changed.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ModelProperties_Handler(ByVal theProperties As IModelProperties)
        'Because the childform that raises this method isn't created on the main UI thread,
        'it raises events on a non-UI thread.  If an event handler changes the UI, it throws
        'an exception.
        If Me.InvokeRequired = True Then
            Static theDelegate As New ModelProperties.OnModelPropertiesChangedDelegate(AddressOf Me.ModelProperties_Handler)
            Me.BeginInvoke(theDelegate, New Object() {theProperties})
        Else
            TSMnuModelReport.Text = ReportViewer.AMReportViewerMenuText()
        End If
    End Sub

    ''' <summary>
    ''' Handles the Do All Runs button.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DoAllRunsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DoAllRunsButton.Click
        ASRunExecutionManager.DoAllRuns()
    End Sub

    ''' <summary>
    ''' Handles the Do Some Runs button.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DoSomeRunsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DoSomeRunsButton.Click
        ASRunExecutionManager.DoSomeRuns()
    End Sub

    ''' <summary>
    ''' Handles the Do Runs Until button.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DoRunsUntilButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DoRunsUntilButton.Click
        ASRunExecutionManager.DoRunsUntil()
    End Sub

    ''' <summary>
    ''' Handles switching the run treeview between completed runs and error runs.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub rdoCompletedRuns_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoCompletedRuns.CheckedChanged
        ' The first/last node references are cleared only when the displayed set of nodes was
        ' actually replaced. Re-checking the current view leaves them alone.
        Dim shouldClearFirstLast As Boolean = False

        RunsTreeView.BeginUpdate()
        'If completed runs radio button is checked
        If rdoCompletedRuns.Checked Then
            'If the treeview is currently not showing completed runs then show them, otherwise leave it alone
            If m_ShowingCompletedRuns = False Then
                shouldClearFirstLast = True
                'Indicate we are now showing completed runs
                m_ShowingCompletedRuns = True

                ' The selection is dropped before the nodes are swapped so it cannot hold nodes
                ' from the other list.
                RunsTreeView.SelectedNodes = Nothing

                RunsTreeView.Nodes.Clear()

                'Add all the completed run nodes to the treeview
                For Each theRunNode As TreeNode In m_CompletedRunNodes
                    ' Nodes are re-added in list order with no Sort call here.
                    RunsTreeView.Nodes.Add(theRunNode)
                Next
            End If
        Else
            'If the treeview is currently showing completed runs then show error runs, otherwise leave it alone
            If m_ShowingCompletedRuns = True Then
                shouldClearFirstLast = True
                'Indicate we are no longer showing completed runs
                m_ShowingCompletedRuns = False

                RunsTreeView.SelectedNodes = Nothing

                RunsTreeView.Nodes.Clear()

                'Add all the error run nodes to the treeview
                For Each theRunNode As TreeNode In m_ErrorRunNodes
                    RunsTreeView.Nodes.Add(theRunNode)
                Next
            End If
        End If
        If shouldClearFirstLast Then
            RunsTreeView.ClearFirstAndLastNodes()
        End If
        RunsTreeView.EndUpdate()


        'Enable/Disable the toolbar buttons based on what has been selected
        RunsTreeView_AfterSelect(Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Handles enabling/disabling the toolbar buttons based on what is selected in the treeview.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RunsTreeView_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles RunsTreeView.AfterSelect
        If RunsTreeView.SelectedNodes.Count > 0 Then
            ' Counts selected nodes tagged with a Run. Child nodes with other tags are ignored.
            ' The loop stops at 2 because the rules below only need to tell 0, 1 and more than 1
            ' apart.
            Dim responseNodeCount As Integer = 0
            For Each theNode As TreeNode In RunsTreeView.SelectedNodes
                If IsNothing(theNode.Tag) = False AndAlso TypeOf theNode.Tag Is Run Then
                    responseNodeCount += 1
                    If responseNodeCount > 1 Then Exit For
                End If
            Next
            ' Enabling a hidden button has no visible effect. Visibility is set separately by
            ' model type in OnModelOpened_handler.
            TSBtnViewReports.Enabled = (responseNodeCount > 0)
            TSBtnViewAPReports.Enabled = (responseNodeCount > 0)
            TSBtnMsgFile.Enabled = (responseNodeCount > 0)
            TSBtnDeleteRun.Enabled = (responseNodeCount > 0)
            ' Runs can only be made error runs from the completed view. TSBtnErrorRun_Click
            ' repeats this check because the button state alone does not stop a direct call.
            TSBtnErrorRun.Enabled = (responseNodeCount > 0 AndAlso rdoCompletedRuns.Checked = True)
            ' Animation needs exactly one selected run, and only AutoMod models have it. Selecting
            ' two runs disables the button even though the click handler would use just the first.
            TSBtnRunAnimation.Enabled = (responseNodeCount = 1 AndAlso ASModel.Type = ASModel.ModelType.AutoMod)
        Else
            TSBtnViewReports.Enabled = False
            TSBtnViewAPReports.Enabled = False
            TSBtnMsgFile.Enabled = False
            TSBtnDeleteRun.Enabled = False
            TSBtnErrorRun.Enabled = False
            TSBtnRunAnimation.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Handles updating the UI when a run is completed.  
    ''' </summary>
    ''' <param name="theRun">The run that is completed.</param>
    ''' <remarks></remarks>
    Private Sub OnRunCompletedGUI_Handler(ByVal theRun As Run)
        If RunsTreeView.InvokeRequired = True Then
            ' The node is created in the Else branch, on the UI thread only. The background call
            ' only queues theRun.
            Static theDelegate As New RunContainer.OnRunCompletedDelegate(AddressOf Me.OnRunCompletedGUI_Handler)
            Me.BeginInvoke(theDelegate, New Object() {theRun})
        Else
            Dim aRunNode As TreeNode = ASRunTreeNode.CreateRunTreeNode(theRun, True, Nothing)

            ' The node is kept in the completed list even while error runs are displayed, so it
            ' shows up the next time the view is switched back.
            m_CompletedRunNodes.Add(aRunNode)

            If m_ShowingCompletedRuns = True Then
                RunsTreeView.BeginUpdate()

                'Finding the highest run so far is ok since we created all the runs completed so far sorted by run number
                Dim highestRun As Integer = Integer.MaxValue
                ' DirectCast throws if the last node's Tag is not a Run, and a Nothing Tag fails
                ' on .Id. Either failure falls back to MaxValue, so it forces a sort instead of
                ' stopping the handler.
                Try
                    If RunsTreeView.Nodes.Count > 0 Then
                        highestRun = DirectCast(RunsTreeView.Nodes(RunsTreeView.Nodes.Count - 1).Tag, Run).Id
                    End If
                Catch ex As Exception
                    highestRun = Integer.MaxValue
                End Try


                RunsTreeView.Nodes.Add(aRunNode)

                'Note: in most cases, the node added will be the last node in the treeview so sorting the treeview should not hurt anything.
                'However, the completed runs may not be finished, in order, so, we need to sort the treeview in these cases because
                'individual nodes may actually need to be inserted in the tree based on their sort order.  We saved the highest run
                'number above so we can avoid sorting unless we need to.

                If theRun.Id < highestRun Then
                    RunsTreeView.Sort()
                End If

                RunsTreeView.EndUpdate()
            End If

            ' Delete Unused follows RunContainer.RunCount, not the displayed view. It is updated
            ' after every completion, read, add and delete.
            TSBtnDeleteUnused.Enabled = (RunContainer.RunCount > 0)
        End If
    End Sub

    ''' <summary>
    ''' Handles populating the UI when the runs are first read.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OnReadRunsFinished_Handler()
        'If we don't do this we get problems with visual studio if the beginupdate is done while OnRunContainerRead() is 
        'still going on because the treeview hasn't been initialized.  For example, this problem can happen if the user chooses
        'to Reread runs in the middle of reading the existing runs - sometimes the beginupdate would blow up because the treeview
        'wasn't initialized.
        If RunsTreeView.InvokeRequired = True Then
            Static theDelegate As New RunContainer.OnReadRunsFinishedDelegate(AddressOf Me.OnReadRunsFinished_Handler)
            ' BeginInvoke returns at once. The node lists are filled later on the UI thread, not
            ' before the raising code continues.
            Me.BeginInvoke(theDelegate, New Object() {})
        Else
            ' This is declared outside the loops because both For Each loops below reuse it as
            ' their loop variable.
            Dim theRunNode As TreeNode = Nothing

            'Check if there are any completed runs and add them to treeview if so.
            For Each aRun As Run In RunContainer.DoneRuns
                ' The lists are appended to, not replaced, so they are expected to be empty when
                ' runs are read. In the shown code only OnModelClosed_Handler empties them.
                m_CompletedRunNodes.Add(ASRunTreeNode.CreateRunTreeNode(aRun, True, Nothing))
            Next

            'Check if there are any error runs and add them to the treeview if so.
            For Each aRun As Run In RunContainer.ErrorRuns
                m_ErrorRunNodes.Add(ASRunTreeNode.CreateRunTreeNode(aRun, False, Nothing))
            Next

            RunsTreeView.BeginUpdate()

            If m_ShowingCompletedRuns = True Then 'Runs to place in the treeview: completed only
                If m_CompletedRunNodes.Count > 0 Then 'If we actually have runs...
                    For Each theRunNode In m_CompletedRunNodes
                        RunsTreeView.Nodes.Add(theRunNode)
                    Next
                End If
            Else
                If m_ErrorRunNodes.Count > 0 Then 'If we actually have runs...
                    For Each theRunNode In m_ErrorRunNodes
                        RunsTreeView.Nodes.Add(theRunNode)
                    Next
                End If
            End If

            'Sort the nodes based on run number.
            RunsTreeView.Sort()
            RunsTreeView.EndUpdate()

            TSBtnDeleteUnused.Enabled = (RunContainer.RunCount > 0)

            'Enable/Disable the toolbar buttons based on what has been selected
            RunsTreeView_AfterSelect(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Handles removing the run from the UI when a run is deleted.
    ''' </summary>
    ''' <param name="theRuns">The runs.</param>
    ''' <remarks></remarks>
    Private Sub OnRunsDeletedGUI_Handler(ByVal theRuns As List(Of Run))
        'We need to check this because the event can be raised from a non UI thread.
        If RunsTreeView.InvokeRequired = True Then
            Static theDelegate As New RunContainer.OnRunsDeletedDelegate(AddressOf Me.OnRunsDeletedGUI_Handler)
            Me.BeginInvoke(theDelegate, New Object() {theRuns})
        Else
            Dim aTreeNode As TreeNode

            For Each aRun As Run In theRuns
                ' Only the completed list is searched. Error-run removals arrive through
                ' OnErrorRunsDeleted_Handler.
                aTreeNode = ASRunTreeNode.GetTreeNode(m_CompletedRunNodes, aRun)

                If IsNothing(aTreeNode) = False Then
                    m_CompletedRunNodes.Remove(aTreeNode)
                End If
            Next

            If m_ShowingCompletedRuns = True Then
                RunsTreeView.BeginUpdate()
                ' The view is rebuilt from the list instead of removing single nodes. The
                ' selection is dropped first so it holds no nodes that are about to leave the
                ' tree.
                RunsTreeView.SelectedNodes = Nothing
                RunsTreeView.Nodes.Clear()

                If m_CompletedRunNodes.Count > 0 Then
                    For Each aTreeNode In m_CompletedRunNodes
                        RunsTreeView.Nodes.Add(aTreeNode)
                    Next
                End If

                'Clear the TreeView first and last tree nodes references
                'because they may now be invalid.
                'The tree nodes will be deleted, but not disposed of properly.
                RunsTreeView.ClearFirstAndLastNodes()
                RunsTreeView.EndUpdate()
                ' The selection is now empty, so this disables the run-specific buttons.
                RunsTreeView_AfterSelect(Nothing, Nothing)
            End If

            TSBtnDeleteUnused.Enabled = (RunContainer.RunCount > 0)
        End If
    End Sub

    ''' <summary>
    ''' Handles updating the UI when an error run is added.
    ''' </summary>
    ''' <param name="theRun">The run that is completed.</param>
    ''' <remarks></remarks>
    Private Sub OnErrorRunAdded_Handler(ByVal theRun As Run)
        If RunsTreeView.InvokeRequired = True Then
            Static theDelegate As New RunContainer.OnRunCompletedDelegate(AddressOf Me.OnErrorRunAdded_Handler)
            Me.BeginInvoke(theDelegate, New Object() {theRun})
        Else
            Dim aRunNode As TreeNode = ASRunTreeNode.CreateRunTreeNode(theRun, False, Nothing)

            m_ErrorRunNodes.Add(aRunNode)

            ' An error run is only added to the tree while error runs are shown. The tree is then
            ' sorted on every add, with no highest-run check like the completed path.
            If m_ShowingCompletedRuns = False Then
                RunsTreeView.BeginUpdate()
                RunsTreeView.Nodes.Add(aRunNode)
                RunsTreeView.Sort()
                RunsTreeView.EndUpdate()
            End If

            TSBtnDeleteUnused.Enabled = (RunContainer.RunCount > 0)

            'Enable/Disable the toolbar buttons based on what has been selected
            RunsTreeView_AfterSelect(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Handles removing the error run from the UI when an error run is deleted.
    ''' Can also handle the situation where multiple error runs are deleted since the error runs
    ''' treeview nodes are recreated if any error run is deleted (this is basically the same
    ''' way things are done in the OnRunsDeletedGUI handler)
    ''' </summary>
    ''' <param name="theRuns">A list of error runs that were deleted.</param>
    ''' <remarks>The passed in runs are used to avoid removing nodes that don't belong to those runs.
    ''' If we tried to remove nodes for runs that didn't belong to those runs we would get exceptions
    ''' because dictionaries used by ASAuditTreeNode aren't initialized when the treeview nodes are 
    ''' recreated when the error runs treeview nodes are recreated.  This situation can happen as a result
    ''' of user code when the Run object is made an error run in Model.Errs.</remarks>
    Private Sub OnErrorRunsDeleted_Handler(ByVal theRuns As List(Of Run))
        'We need to check this because the event can be raised from a non UI thread.
        If RunsTreeView.InvokeRequired = True Then
            Static theDelegate As New RunContainer.OnRunsDeletedDelegate(AddressOf Me.OnErrorRunsDeleted_Handler)
            Me.BeginInvoke(theDelegate, New Object() {theRuns})
        Else
            Dim aTreeNode As TreeNode

            For Each aRun As Run In theRuns
                'We just make sure we only remove nodes that belong to the passed in runs.
                aTreeNode = ASRunTreeNode.GetTreeNode(m_ErrorRunNodes, aRun)

                If IsNothing(aTreeNode) = False Then
                    m_ErrorRunNodes.Remove(aTreeNode)
                End If
            Next


            If m_ShowingCompletedRuns = False Then
                RunsTreeView.BeginUpdate()
                RunsTreeView.SelectedNodes = Nothing
                RunsTreeView.Nodes.Clear()

                If m_ErrorRunNodes.Count > 0 Then
                    For Each aTreeNode In m_ErrorRunNodes
                        RunsTreeView.Nodes.Add(aTreeNode)
                    Next
                End If

                'Clear the TreeView first and last tree nodes references
                'because they may now be invalid.
                'The tree nodes will be deleted, but not disposed of properly.
                RunsTreeView.ClearFirstAndLastNodes()
                RunsTreeView.EndUpdate()
                RunsTreeView_AfterSelect(Nothing, Nothing)
            End If

            TSBtnDeleteUnused.Enabled = (RunContainer.RunCount > 0)
        End If
    End Sub

    ''' <summary>
    ''' Handles updating the UI when a response is added to the current set of saved outputs.
    ''' </summary>
    ''' <param name="theResponse">The response that was added to the currrent set of saved outputs.</param>
    ''' <remarks></remarks>
    Private Sub OnResponseCreatedGUI_Handler(ByVal theResponse As Response)
        'We need to check this because the event can be raised from a non UI thread.
        If RunsTreeView.InvokeRequired = True Then
            Static theDelegate As New ResponseContainer.OnResponseCreatedDelegate(AddressOf Me.OnResponseCreatedGUI_Handler)
            Me.BeginInvoke(theDelegate, New Object() {theResponse})
        Else
            Dim aTreeNode As TreeNode

            RunsTreeView.BeginUpdate()

            'Look for any Run treenodes that need to have a response treenode created for them.
            'Do this for completed and error run treenodes.
            For Each theRun As Run In RunContainer.DoneRuns
                'Make sure that the run was actually completed and had the response in the current set of saved outputs - the run has to exist in the treeview.
                aTreeNode = ASRunTreeNode.GetTreeNode(m_CompletedRunNodes, theRun)
                If IsNothing(aTreeNode) = True Then
                    aTreeNode = ASRunTreeNode.GetTreeNode(m_ErrorRunNodes, theRun)
                End If

                If IsNothing(aTreeNode) = False Then
                    ASRunTreeNode.UpdateResponseNode(aTreeNode, theRun, theResponse)
                End If
            Next

            RunsTreeView.EndUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Handles updating the UI when a response is no longer part of the set of current saved outputs.
    ''' </summary>
    ''' <param name="theResponses">The responses that were removed from the current set of saved outputs.</param>
    ''' <remarks>For each treenode, checks to see if the attached run is completed.  If so, the response list is iterated
    ''' and any response nodes for non-current responses are deleted (the current responses are not affected).  If the 
    ''' run isn't completed, then all the response nodes are removed from the treenode.</remarks>
    Private Sub OnResponseDeleted_Handler(ByVal theResponses As List(Of Object))
        'We need to check this because the event can be raised from a non UI thread.
        If RunsTreeView.InvokeRequired = True Then
            Static theDelegate As New ResponseContainer.OnResponseDeletedDelegate(AddressOf Me.OnResponseDeleted_Handler)
            Me.BeginInvoke(theDelegate, New Object() {theResponses})
        Else
            RunsTreeView.BeginUpdate()
            ' Every item in theResponses must be a Response. The For Each conversion throws
            ' InvalidCastException on any other object.
            For Each theResponse As Response In theResponses
                ASRunTreeNode.RemoveAllResponseNodesForResponse(m_CompletedRunNodes, theResponse)
                ASRunTreeNode.RemoveAllResponseNodesForResponse(m_ErrorRunNodes, theResponse)
            Next
            RunsTreeView.EndUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Handles updating the UI when the audit results for runs have been updated.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OnAuditResultsChanged_Handler()
        'We need to check this because the event can be raised from a non UI thread.
        If RunsTreeView.InvokeRequired = True Then
            Static theDelegate As New AuditContainer.OnAuditChangedDelegate(AddressOf Me.OnAuditResultsChanged_Handler)
            Me.BeginInvoke(theDelegate, New Object() {})
        Else
            RunsTreeView.BeginUpdate()
            ' Only completed run nodes get audit updates. DirectCast requires every completed
            ' node's Tag to be a Run.
            For Each runNode As TreeNode In m_CompletedRunNodes
                ASRunTreeNode.UpdateAuditNode(runNode, DirectCast(runNode.Tag, Run))
            Next
            RunsTreeView.EndUpdate()
        End If

    End Sub

    ''' <summary>
    ''' Handles updating the UI when the selected AutoMod report viewer is changed.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OnAutoModReportViewerSelectionChanged_Handler()
        'We need to check this because the event can be raised from a non UI thread.
        If Me.InvokeRequired = True Then
            Static theDelegate As New ASEnvironment.ReportViewerSelectionChangedDelegate(AddressOf Me.OnAutoModReportViewerSelectionChanged_Handler)
            Me.BeginInvoke(theDelegate, New Object() {})
        Else
            ' The two items are always set to opposite check states.
            TSMnuModelReport.Checked = ASEnvironment.AMViewReport
            TSMnuReports.Checked = Not ASEnvironment.AMViewReport
        End If
    End Sub


    ''' <summary>
    ''' Handles the split button click event (passes
    ''' through to selected menu item's click event handler).
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TSBtnViewReports_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnViewReports.ButtonClick
        ' The split button repeats whichever menu item is checked.
        ' OnAutoModReportViewerSelectionChanged_Handler keeps exactly one of them checked.
        If TSMnuModelReport.Checked = True Then
            TSMnuModelReport_Click(sender, e)
        Else
            TSMnuReports_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Handles opening report files using the defined report generator application.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TSMnuModelReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSMnuModelReport.Click
        ' The viewer choice is stored even when nothing is selected or no run is found.
        ASEnvironment.AMViewReport = True

        If RunsTreeView.SelectedNodes.Count > 0 Then
            Dim theRuns As New List(Of Run)
            Dim aRun As Run

            For Each theNode As TreeNode In RunsTreeView.SelectedNodes
                aRun = TryCast(theNode.Tag, Run)
                If IsNothing(aRun) = False Then
                    theRuns.Add(aRun)
                End If
            Next

            If theRuns.Count > 0 Then
                ReportViewer.OpenAutoModReports(theRuns)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles opening report files using Microsoft Excel.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TSMnuReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSMnuReports.Click
        ' Choosing this item stores the opposite viewer choice, which the split button then
        ' follows.
        ASEnvironment.AMViewReport = False

        If RunsTreeView.SelectedNodes.Count > 0 Then
            Dim theRuns As New List(Of Run)
            Dim aRun As Run

            For Each theNode As TreeNode In RunsTreeView.SelectedNodes
                aRun = TryCast(theNode.Tag, Run)
                If IsNothing(aRun) = False Then
                    theRuns.Add(aRun)
                End If
            Next

            If theRuns.Count > 0 Then
                ReportViewer.OpenReports(theRuns)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles opening auto plot report files.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TSBtnViewAPReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnViewAPReports.Click
        If RunsTreeView.SelectedNodes.Count > 0 Then
            Dim theRuns As New List(Of Run)
            Dim aRun As Run

            For Each theNode As TreeNode In RunsTreeView.SelectedNodes
                aRun = TryCast(theNode.Tag, Run)
                If IsNothing(aRun) = False Then
                    theRuns.Add(aRun)
                End If
            Next

            If theRuns.Count > 0 Then
                ReportViewer.OpenReports(theRuns)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles opening message files.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TSBtnMsgFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMsgFile.Click
        If RunsTreeView.SelectedNodes.Count > 0 Then
            Dim theRuns As New List(Of Run)
            Dim aRun As Run

            For Each theNode As TreeNode In RunsTreeView.SelectedNodes
                aRun = TryCast(theNode.Tag, Run)
                If IsNothing(aRun) = False Then
                    theRuns.Add(aRun)
                End If
            Next

            If theRuns.Count > 0 Then
                ReportViewer.OpenMessageFiles(theRuns)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles making selected runs into error runs.
    ''' </summary>
    ''' <remarks>
    ''' Note that this button is not even enabled for error runs.
    ''' If a run is accidentally made an error run in Model.Errs, then a user 
    ''' could use this button to make the run not an error run and 
    ''' then make the run alive again by using the Unmark button and 
    ''' then finally Reread all the runs.  Then, when the run is made 
    ''' an error run again and remade alive, the data will show up in 
    ''' summary reports automatically.</remarks>
    Private Sub TSBtnErrorRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnErrorRun.Click
        ' This repeats the AfterSelect rule, so a direct call in the error view does nothing.
        If rdoErrorRuns.Checked = True Then Exit Sub

        If RunsTreeView.SelectedNodes.Count > 0 Then
            Dim theRuns As New List(Of Run)
            Dim aRun As Run

            For Each theNode As TreeNode In RunsTreeView.SelectedNodes
                aRun = TryCast(theNode.Tag, Run)
                If IsNothing(aRun) = False Then
                    theRuns.Add(aRun)
                End If
            Next

            If theRuns.Count > 0 Then
                'Clear the selected treenodes.  This is done because the selected runs can't be converted into error runs until they are removed from the treeview.
                'Trying to make a run an error run when it wasn't removed from the treeview was causing crashes.
                RunsTreeView.SelectedNodes = Nothing
                ' SelectedNode is cleared as well as SelectedNodes, so neither still refers to a
                ' run that MakeErrorRun moves.
                RunsTreeView.SelectedNode = Nothing

                RunContainer.MakeErrorRun(theRuns)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles starting an animation for the selected run.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TSBtnRunAnimation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnRunAnimation.Click
        If RunsTreeView.SelectedNodes.Count > 0 Then
            Dim aRun As Run

            For Each theNode As TreeNode In RunsTreeView.SelectedNodes
                aRun = TryCast(theNode.Tag, Run)
                If IsNothing(aRun) = False Then
                    ' Only the first Run-tagged node, in SelectedNodes order, is animated. Any
                    ' others are ignored.
                    ASRunExecutionManager.DoRunWithAnimation(aRun)
                    Exit Sub
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Handles deleting the current selected run(s).
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TSBtnDeleteRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnDeleteRun.Click
        If RunsTreeView.SelectedNodes.Count > 0 Then
            Dim theRuns As New List(Of Run)
            Dim aRun As Run

            For Each theNode As TreeNode In RunsTreeView.SelectedNodes
                aRun = TryCast(theNode.Tag, Run)
                If IsNothing(aRun) = False Then
                    theRuns.Add(aRun)
                End If
            Next

            If theRuns.Count > 0 Then
                Dim msg As String = "Deleted runs cannot be restored once deleted.  Are you sure you want to delete this run?"
                ' The message switches to the plural for more than one run. For example, 3 runs
                ' gives "these 3 runs".
                If theRuns.Count > 1 Then
                    msg = String.Format("Deleted runs cannot be restored once deleted.  Are you sure you want to delete these {0} runs?", theRuns.Count.ToString)
                End If

                Dim theResult As MsgBoxResult = MsgBox(msg, MsgBoxStyle.YesNo, "Confirm")
                If theResult = MsgBoxResult.Yes Then

                    'Clear the selected treenodes.  This is done because the selected runs can't be deleted until they are removed from the treeview.
                    'Trying to delete a run when it wasn't removed from the treeview was causing crashes.
                    RunsTreeView.SelectedNodes = Nothing
                    ' Both selection properties are cleared before the delete starts, for the same
                    ' reason as in TSBtnErrorRun_Click.
                    RunsTreeView.SelectedNode = Nothing

                    ' The selected runs came from the displayed view, so the radio button decides
                    ' which container's delete is used.
                    If rdoCompletedRuns.Checked = True Then
                        RunContainer.DeleteRuns(theRuns, False, True, True)
                    Else
                        RunContainer.DeleteErrorRuns(theRuns, True, True)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles deleting unused runs.
    ''' </summary>
    ''' <remarks>
    ''' Error runs are not added as responses to any actual analysis.
    ''' </remarks>
    Private Sub TSBtnDeleteUnused_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnDeleteUnused.Click
        Dim unusedRuns As List(Of Run) = RunContainer.UnusedRuns()

        ' An empty result shows a notice and deletes nothing.
        If unusedRuns.Count > 0 Then
            Dim theResult As MsgBoxResult
            theResult = MsgBox(ASConst.Messages.OK_TO_DELETE_UNUSED_RUNS(unusedRuns.Count), MsgBoxStyle.YesNo, "Warning")

            If theResult = MsgBoxResult.Yes Then
                ' Unused runs are deleted through the completed-run path only.
                RunContainer.DeleteRuns(unusedRuns, False, True, True)
            End If
        Else
            MsgBox("All runs are used by at least one analysis. None will be deleted.", MsgBoxStyle.Information, "Notice")
        End If
    End Sub

    ''' <summary>
    ''' Handles displaying the help documentation.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TSBtnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnHelp.Click
        ' The help topic number is passed through as it stands.
        AutoStatHelp.DisplayHelp(129)
    End Sub

#End Region

End Class
