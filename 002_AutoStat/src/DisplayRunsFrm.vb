''' <summary>
''' Shows runs in a tree view in one of three modes: the runs used by one analysis, done runs whose
''' audits failed, or the runs in one bin of an outliers graph. Windows are created only through the
''' shared Display overloads. Each overload reuses a matching open window, tracked in a shared list,
''' a dictionary keyed by bin index or a single shared field, and otherwise builds and shows a new
''' one. A window subscribes to container events once its handle exists and unsubscribes in
''' FormClosing, where it also removes itself from its tracking collection. Event handlers marshal
''' to the UI thread with BeginInvoke and check a Terminating flag under a lock before and after
''' marshalling, then rebuild or patch the tree. Toolbar buttons act on the Run stored in the
''' selected node's Tag.
''' </summary>
Public Class DisplayRunsFrm
    ''' <summary>
    ''' Used-runs windows that are open, searched by EditDialog and removed in FormClosing. Two
    ''' windows can show the same analysis if their ShowFileMenu settings differ.
    ''' </summary>
    Private Shared OpenUsedRunDialogs As New List(Of DisplayRunsFrm)
    ''' <summary>
    ''' Outlier windows keyed by zero-based bin index, so there is at most one window per bin.
    ''' Entries are added by Display(Integer, List) and removed in FormClosing.
    ''' </summary>
    Private Shared OpenOutlierDialogs As New Dictionary(Of Integer, DisplayRunsFrm)
    ''' <summary>
    ''' The single failed-audit window, or Nothing. FormClosing clears it so the next
    ''' Display(Integer) builds a new one.
    ''' </summary>
    Private Shared m_FailedAuditsForm As DisplayRunsFrm = Nothing

    ''' <summary>
    ''' The mode decides which events are subscribed, which tracking collection holds the window and
    ''' where UpdateDisplayedRuns takes its runs from.
    ''' </summary>
    Public Enum FormType
        UsedRuns
        FailedAudit
        Outlier
    End Enum
    Private m_Type As FormType = FormType.UsedRuns
    ''' <summary>
    ''' Root node kind passed to ASRunTreeNode.FindOrCreateRootNode. Each constructor sets it to
    ''' match its mode.
    ''' </summary>
    Private m_RootNodeType As ASRunTreeNode.RootNodeType = ASRunTreeNode.RootNodeType.AllOther
    ''' <summary>
    ''' Stays Nothing in outlier and failed-audit windows, yet it is still passed to
    ''' CreateRunTreeNode in every mode.
    ''' </summary>
    Private m_Analysis As Analysis = Nothing
    ''' <summary>
    ''' Part of the match key EditDialog uses when deciding whether an open window can be reused.
    ''' </summary>
    Private m_ShowingFileMenu As Boolean = False
    ''' <summary>
    ''' Set under Mutex once closing starts. Handlers check it so that calls queued with BeginInvoke
    ''' before the unsubscribe do not touch a closing form.
    ''' </summary>
    Private Terminating As Boolean = False
    Private Mutex As New Object

    ''' <summary>
    ''' Bin index in outlier mode and -1 otherwise. FormClosing uses it as the key to remove.
    ''' </summary>
    Private m_OutlierIndex As Integer = (-1)
    ''' <summary>
    ''' Runs shown in failed-audit and outlier modes. Used-runs mode reads m_Analysis.UsedRuns
    ''' instead.
    ''' </summary>
    Private m_DisplayRuns As New List(Of Run)

    ''' <summary>
    ''' Builds a used-runs window for one analysis; Display is its only caller. A WarmupAnalysis
    ''' gets its own root node type.
    ''' </summary>
    Private Sub New(ByVal theAnalysis As Analysis, ByVal ShowFileMenu As Boolean)
        'User selected to edit a used run

        InitializeComponent()
        m_Analysis = theAnalysis
        If TypeOf theAnalysis Is WarmupAnalysis Then
            m_RootNodeType = ASRunTreeNode.RootNodeType.WarmupAnalysis
        End If
        ' The sorter is set before any node is added, so every later tvRuns.Sort call uses this
        ' ordering rather than plain node text.
        tvRuns.TreeViewNodeSorter = New ASEnvironment.ASRunTreeNodeSorter
        ' ZalvaNex/AP models have no animation rerun and no AutoMod report viewer, so those
        ' buttons are hidden. AutoMod models use the split button instead of the AP report button.
        If ASModel.Type = ASModel.ModelType.ZalvaNexAP Then
            'ZalvaNex/AP
            TSBtnViewReports.Visible = False
            TSBtnRunAnimation.Visible = False
            ToolStripSeparator4.Visible = False
        Else
            'AutoMod
            TSBtnViewAPReports.Visible = False
            ' ModelProperties_Handler refreshes this text later, once the window is subscribed.
            TSMnuModelReport.Text = ReportViewer.AMReportViewerMenuText
        End If

        Me.Text = String.Format("Runs Used By {0}.", m_Analysis.Name)
        Me.SaveToolStripMenuItem.Visible = False
        m_ShowingFileMenu = ShowFileMenu
        ' With the menu hidden, the tree moves to the top and grows by its old top offset so it
        ' fills the freed strip. For example, a tree at Y=24 with height 300 becomes Y=0 with
        ' height 324.
        If ShowFileMenu = False Then
            Me.MainMenu.Visible = False
            Dim TreeViewOrginalLocation = tvRuns.Location
            Me.tvRuns.Location = New Point(0, 0)
            Me.tvRuns.Size = New Size(Me.tvRuns.Size.Width, Me.tvRuns.Size.Height + TreeViewOrginalLocation.Y)
        End If
        ' Called directly to set the initial check marks, because the event subscription only
        ' starts at HandleCreated.
        OnAutoModReportViewerSelectionChanged_Handler()
        ' Fills the tree from m_Analysis.UsedRuns.
        UpdateDisplayedRuns()
    End Sub

    ''' <summary>
    ''' Builds an outlier window for one bin with the menu always hidden. SetDisplayRuns copies the
    ''' given runs into m_DisplayRuns and draws them.
    ''' </summary>
    Private Sub New(ByVal OutlierIndex As Integer, ByVal theRuns As List(Of Run))
        InitializeComponent()
        tvRuns.TreeViewNodeSorter = New ASEnvironment.ASRunTreeNodeSorter
        If ASModel.Type = ASModel.ModelType.ZalvaNexAP Then
            'ZalvaNex/AP
            TSBtnViewReports.Visible = False
            TSBtnRunAnimation.Visible = False
            ToolStripSeparator4.Visible = False
        Else
            'AutoMod
            TSBtnViewAPReports.Visible = False
            TSMnuModelReport.Text = ReportViewer.AMReportViewerMenuText
        End If
        m_Type = FormType.Outlier
        m_RootNodeType = ASRunTreeNode.RootNodeType.Outlier
        m_OutlierIndex = OutlierIndex

        ' The title shows the bin as one-based, so index 0 reads "Bin 1".
        Me.Text = String.Format("Outliers Graph - Runs for Bin {0}", (OutlierIndex + 1).ToString)
        Me.SaveToolStripMenuItem.Visible = False
        m_ShowingFileMenu = False
        Me.MainMenu.Visible = False
        Dim TreeViewOrginalLocation = tvRuns.Location
        Me.tvRuns.Location = New Point(0, 0)
        Me.tvRuns.Size = New Size(Me.tvRuns.Size.Width, Me.tvRuns.Size.Height + TreeViewOrginalLocation.Y)
        OnAutoModReportViewerSelectionChanged_Handler()
        SetDisplayRuns(theRuns)
    End Sub

    ''' <summary>
    ''' Builds the failed-audit window. SetDisplayRuns(Nothing) scans RunContainer.DoneRuns for runs
    ''' whose AuditResults report an error.
    ''' </summary>
    Private Sub New()
        'User wants to display failed audits.
        InitializeComponent()
        tvRuns.TreeViewNodeSorter = New ASEnvironment.ASRunTreeNodeSorter

        If ASModel.Type = ASModel.ModelType.ZalvaNexAP Then
            'ZalvaNex/AP
            TSBtnViewReports.Visible = False
            TSBtnRunAnimation.Visible = False
            ToolStripSeparator4.Visible = False
        Else
            'AutoMod
            TSBtnViewAPReports.Visible = False
            TSMnuModelReport.Text = ReportViewer.AMReportViewerMenuText
        End If
        m_Type = FormType.FailedAudit
        m_RootNodeType = ASRunTreeNode.RootNodeType.Audit
        Me.Text = "Done Runs Which Have Failed Audits"
        Me.SaveToolStripMenuItem.Visible = False
        m_ShowingFileMenu = False
        Me.MainMenu.Visible = False
        Dim TreeViewOrginalLocation = tvRuns.Location
        Me.tvRuns.Location = New Point(0, 0)
        Me.tvRuns.Size = New Size(Me.tvRuns.Size.Width, Me.tvRuns.Size.Height + TreeViewOrginalLocation.Y)
        OnAutoModReportViewerSelectionChanged_Handler()
        SetDisplayRuns(Nothing)
    End Sub

    ''' <summary>
    ''' Subscriptions wait for the handle because the handlers rely on InvokeRequired and
    ''' BeginInvoke. All modes share the first six events. Used-runs mode adds analysis and used-run
    ''' events, and failed-audit mode adds run completion and deletion. Outlier mode takes only the
    ''' shared ones, so its run list changes only through Display or UpdateDisplayedRuns(Integer,
    ''' List).
    ''' </summary>
    Private Sub DisplayRunsFrm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        AddHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        AddHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        AddHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        AddHandler AuditContainer.OnAuditResultsChanged, AddressOf OnAuditResultsChanged_Handler
        AddHandler ModelProperties.OnModelPropertiesChanged, AddressOf ModelProperties_Handler
        AddHandler ASEnvironment.OnAutoModReportViewerSelectionChanged, AddressOf OnAutoModReportViewerSelectionChanged_Handler
        If m_Type = FormType.UsedRuns Then
            AddHandler AnalysisContainer.OnAnalysisDeleted, AddressOf AnalysisDeleted_Handler
            AddHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf OnAnalysisNameChanged
            AddHandler RunContainer.OnUsedRunAdded, AddressOf OnUsedRunAdded_Handler
            AddHandler RunContainer.OnUsedRunRemoved, AddressOf OnUsedRunRemoved_Handler
        ElseIf m_Type = FormType.FailedAudit Then
            AddHandler RunContainer.OnRunCompletedGUI, AddressOf OnRunCompletedGUI_Handler
            AddHandler RunContainer.OnRunsDeletedGUI, AddressOf OnRunsDeletedGUI_Handler
        End If
    End Sub

    ''' <summary>
    ''' Terminating is set first so that queued handlers bail out. Every AddHandler from
    ''' HandleCreated is then undone, and the window leaves its tracking collection so that Display
    ''' will create a fresh one next time.
    ''' </summary>
    Private Sub DisplayRunsFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SyncLock Mutex
            Terminating = True
        End SyncLock

        RemoveHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        RemoveHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        RemoveHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        RemoveHandler AuditContainer.OnAuditResultsChanged, AddressOf OnAuditResultsChanged_Handler
        RemoveHandler ModelProperties.OnModelPropertiesChanged, AddressOf ModelProperties_Handler
        RemoveHandler ASEnvironment.OnAutoModReportViewerSelectionChanged, AddressOf OnAutoModReportViewerSelectionChanged_Handler
        If m_Type = FormType.UsedRuns Then
            OpenUsedRunDialogs.Remove(Me)
            RemoveHandler AnalysisContainer.OnAnalysisDeleted, AddressOf AnalysisDeleted_Handler
            RemoveHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf OnAnalysisNameChanged
            RemoveHandler RunContainer.OnUsedRunAdded, AddressOf OnUsedRunAdded_Handler
            RemoveHandler RunContainer.OnUsedRunRemoved, AddressOf OnUsedRunRemoved_Handler
        ElseIf m_Type = FormType.Outlier Then
            OpenOutlierDialogs.Remove(m_OutlierIndex)
        Else
            RemoveHandler RunContainer.OnRunCompletedGUI, AddressOf OnRunCompletedGUI_Handler
            RemoveHandler RunContainer.OnRunsDeletedGUI, AddressOf OnRunsDeletedGUI_Handler
            m_FailedAuditsForm = Nothing
        End If
    End Sub

    ''' <summary>
    ''' An open used-runs window for the same analysis instance and the same menu setting is
    ''' restored if minimized and brought forward. Otherwise a new window is registered and shown.
    ''' </summary>
    Public Shared Sub Display(ByVal theAnalysis As Analysis, ByVal ShowFileMenu As Boolean)
        'Note that theAnalysis can be a PlaceAnalysis.
        Dim aForm As DisplayRunsFrm = EditDialog(FormType.UsedRuns, theAnalysis, ShowFileMenu)
        If Not IsNothing(aForm) Then
            If aForm.WindowState = FormWindowState.Minimized Then
                aForm.WindowState = FormWindowState.Normal
            End If
            aForm.Activate()
        Else
            aForm = New DisplayRunsFrm(theAnalysis, ShowFileMenu)
            OpenUsedRunDialogs.Add(aForm)
            aForm.Show()
        End If
    End Sub

    ''' <summary>
    ''' An open window for this bin gets the new run list and is brought forward. Otherwise a new
    ''' one is created.
    ''' </summary>
    Public Shared Sub Display(ByVal OutlierIndex As Integer, ByVal theRuns As List(Of Run))
        Dim aForm As DisplayRunsFrm = OutlierDialog(OutlierIndex)
        If Not IsNothing(aForm) Then
            If aForm.WindowState = FormWindowState.Minimized Then
                aForm.WindowState = FormWindowState.Normal
            End If
            aForm.SetDisplayRuns(theRuns)
            aForm.Activate()
        Else
            aForm = New DisplayRunsFrm(OutlierIndex, theRuns)
            ' OutlierDialog already found no entry for this key, so Dictionary.Add does not meet a
            ' duplicate here.
            OpenOutlierDialogs.Add(OutlierIndex, aForm)
            aForm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Restores and activates the single failed-audit window if it is open, otherwise creates and
    ''' shows it.
    ''' </summary>
    Public Shared Sub Display(ByVal I As Integer)
        'Display Used methods which have failed audits
        If Not IsNothing(m_FailedAuditsForm) Then
            If m_FailedAuditsForm.WindowState = FormWindowState.Minimized Then
                m_FailedAuditsForm.WindowState = FormWindowState.Normal
            End If
            m_FailedAuditsForm.Activate()
        Else
            'A new dialog
            m_FailedAuditsForm = New DisplayRunsFrm
            m_FailedAuditsForm.Show()
        End If
    End Sub

    ''' <summary>
    ''' True while any outlier window is registered.
    ''' </summary>
    Public Shared Function HasOutlierDialogs() As Boolean
        Return OpenOutlierDialogs.Count > 0
    End Function

    ''' <summary>
    ''' Refreshes the open window for the bin and does nothing when there is none, so this method
    ''' never creates a window.
    ''' </summary>
    Public Shared Sub UpdateDisplayedRuns(ByVal OutlierIndex As Integer, ByVal theRuns As List(Of Run))
        If OpenOutlierDialogs.ContainsKey(OutlierIndex) Then
            OpenOutlierDialogs(OutlierIndex).SetDisplayRuns(theRuns)
        End If
    End Sub

    ''' <summary>
    ''' Closes outlier windows whose index exceeds MaxIndexToKeep. With keys 0 to 4 and
    ''' MaxIndexToKeep 2, bins 3 and 4 close. Targets are gathered first because Close runs
    ''' FormClosing, which removes keys from OpenOutlierDialogs while they are being enumerated.
    ''' </summary>
    Public Shared Sub CloseObsoleteOutlierDialogs(ByVal MaxIndexToKeep As Integer)
        'Find dialogs to close
        Dim aList As New List(Of DisplayRunsFrm)
        For Each aIndex As Integer In OpenOutlierDialogs.Keys
            If aIndex > MaxIndexToKeep Then
                aList.Add(OpenOutlierDialogs(aIndex))
            End If
        Next
        'Close obsolete dialogs.
        For Each aForm As DisplayRunsFrm In aList
            ' Exceptions from Close are swallowed so that one window failing does not stop the
            ' rest from closing.
            Try
                aForm.Close()
            Catch ex As Exception
                'The form could be in the process of closing
            End Try
        Next
        aList.Clear()
    End Sub

    ''' <summary>
    ''' Copies the list's elements into m_DisplayRuns, so the caller's list is not kept. When the
    ''' list is Nothing, it fills m_DisplayRuns from done runs with audit errors instead. It then
    ''' rebuilds the tree.
    ''' </summary>
    Private Sub SetDisplayRuns(Optional ByVal aRunList As List(Of Run) = Nothing)
        m_DisplayRuns.Clear()
        If Not IsNothing(aRunList) Then
            m_DisplayRuns.AddRange(aRunList)
        Else
            'Find all Done runs which have errors
            For Each aRun As Run In RunContainer.DoneRuns
                If aRun.AuditResults.HasError = True Then
                    m_DisplayRuns.Add(aRun)
                End If
            Next
        End If
        UpdateDisplayedRuns()
    End Sub

    ''' <summary>
    ''' Linear search requiring the same UsedRuns type, the same analysis by reference and the same
    ''' ShowFileMenu. A Nothing analysis never matches.
    ''' </summary>
    Private Shared ReadOnly Property EditDialog(ByVal theType As FormType, ByVal theAnalysis As Analysis, ByVal ShowFileMenu As Boolean) As DisplayRunsFrm
        Get
            For Each aForm As DisplayRunsFrm In OpenUsedRunDialogs
                If aForm.m_Type = FormType.UsedRuns Then
                    If Not IsNothing(theAnalysis) Then
                        'Note that EditDialog can edit a PlaceAnalysis
                        If theAnalysis Is aForm.m_Analysis Then
                            If ShowFileMenu = aForm.m_ShowingFileMenu Then
                                Return aForm
                            End If
                        End If
                    End If
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when no window is registered for the bin.
    ''' </summary>
    Private Shared ReadOnly Property OutlierDialog(ByVal OutlierIndex As Integer) As DisplayRunsFrm
        Get
            If OpenOutlierDialogs.ContainsKey(OutlierIndex) Then
                Return OpenOutlierDialogs.Item(OutlierIndex)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Private Sub ModelClosed_Handler()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only used-runs windows subscribe. The window closes when its own analysis, compared by
    ''' reference, is deleted.
    ''' </summary>
    Private Sub AnalysisDeleted_Handler(ByVal theAnalysis As Analysis)
        If Not IsNothing(m_Analysis) Then
            If theAnalysis Is m_Analysis Then
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the title in step with a rename, using the same format as the constructor.
    ''' </summary>
    Private Sub OnAnalysisNameChanged(ByVal theAnalysis As Analysis, ByVal theOrginalName As String)
        If Not IsNothing(m_Analysis) AndAlso theAnalysis Is m_Analysis Then
            Me.Text = String.Format("Runs Used By {0}.", theAnalysis.Name)
        End If
    End Sub

    ''' <summary>
    ''' Follows the shared handler pattern. It checks Terminating, queues itself on the UI thread
    ''' with BeginInvoke and returns, then checks again on the UI thread because closing may have
    ''' begun while the call waited. The Static delegate is made once per form instance and reused.
    ''' </summary>
    Private Sub OnResponseCreatedGUI_Handler(ByVal theResponse As Response)
        SyncLock Mutex
            If Terminating Then Exit Sub
        End SyncLock
        If tvRuns.InvokeRequired Then
            Static x As New ResponseContainer.OnResponseCreatedDelegate(AddressOf OnResponseCreatedGUI_Handler)
            Me.BeginInvoke(x, theResponse)
            Exit Sub
        End If
        SyncLock Mutex
            If Terminating Then Exit Sub
        End SyncLock

        tvRuns.BeginUpdate()
        'Update the response node for existing Runs.
        Dim theNode As TreeNode
        ' Only done runs that already have a node are updated; GetTreeNode returns Nothing for the
        ' rest.
        For Each aRun As Run In RunContainer.DoneRuns
            theNode = ASRunTreeNode.GetTreeNode(tvRuns, aRun)
            If Not IsNothing(theNode) Then
                ASRunTreeNode.UpdateResponseNode(theNode, aRun, theResponse)
            End If
        Next
        tvRuns.EndUpdate()
    End Sub

    Private Sub OnResponseDeleted_Handler(ByVal theResponses As List(Of Object))
        SyncLock Mutex
            If Terminating Then Exit Sub
        End SyncLock
        If tvRuns.InvokeRequired Then
            Static x As New ResponseContainer.OnResponseDeletedDelegate(AddressOf OnResponseDeleted_Handler)
            Me.BeginInvoke(x, theResponses)
            Exit Sub
        End If
        SyncLock Mutex
            If Terminating Then Exit Sub
        End SyncLock


        ' An empty tree has no root to search. Otherwise only the subtree under the first root
        ' node is searched.
        If tvRuns.Nodes.Count > 0 Then
            tvRuns.BeginUpdate()
            'Remove the response node and set visibility flag.
            Dim theRootNode As TreeNode = tvRuns.Nodes.Item(0)
            For Each aResponse As Response In theResponses
                ASRunTreeNode.RemoveAllResponseNodesForResponse(theRootNode, aResponse)
            Next
            tvRuns.EndUpdate()
        End If
    End Sub

    Private Sub OnAuditResultsChanged_Handler()
        SyncLock Mutex
            If Terminating Then Exit Sub
        End SyncLock
        If tvRuns.InvokeRequired Then
            Static x As New AuditContainer.OnAuditChangedDelegate(AddressOf OnAuditResultsChanged_Handler)
            Me.BeginInvoke(x)
            Exit Sub
        End If
        SyncLock Mutex
            If Terminating Then Exit Sub
        End SyncLock

        Dim RunAuditUpdate As Boolean = True
        ' Failed-audit mode rebuilds its list, because changed audits can add or drop runs. Other
        ' modes keep their list and redraw so the nodes reflect the new results.
        If m_Type = FormType.FailedAudit Then
            'Find all Done runs which have errors
            SetDisplayRuns(Nothing)
        Else
            UpdateDisplayedRuns()
        End If
    End Sub

    ''' <summary>
    ''' Adds one node instead of rebuilding. FindOrCreateRootNode reuses or adds the root, and Sort
    ''' keeps the order. Events for other analyses are ignored.
    ''' </summary>
    Private Sub OnUsedRunAdded_Handler(ByVal theRun As Run, ByVal theAnalysis As Analysis)
        SyncLock Mutex
            If Terminating Then Exit Sub
        End SyncLock
        If Me.InvokeRequired Then
            Static x As New RunContainer.OnUsedRunsChangedDelegate(AddressOf OnUsedRunAdded_Handler)
            Me.BeginInvoke(x, theRun, theAnalysis)
            Exit Sub
        End If
        SyncLock Mutex
            If Terminating Then Exit Sub
        End SyncLock

        If theAnalysis Is m_Analysis Then
            tvRuns.BeginUpdate()
            Dim theParentNode As TreeNode = ASRunTreeNode.FindOrCreateRootNode(tvRuns, theRun, m_RootNodeType, theAnalysis)
            theParentNode.Nodes.Add(ASRunTreeNode.CreateRunTreeNode(theRun, True, m_Analysis))
            theParentNode.Expand()
            tvRuns.Sort()
            tvRuns.EndUpdate()
        End If
    End Sub

    Private Sub OnUsedRunRemoved_Handler(ByVal theRun As Run, ByVal theAnalysis As Analysis)
        SyncLock Mutex
            If Terminating Then Exit Sub
        End SyncLock
        If Me.InvokeRequired Then
            Static x As New RunContainer.OnUsedRunsChangedDelegate(AddressOf OnUsedRunRemoved_Handler)
            Me.BeginInvoke(x, theRun, theAnalysis)
            Exit Sub
        End If
        SyncLock Mutex
            If Terminating Then Exit Sub
        End SyncLock

        ' Searches only children of root nodes for a Tag whose string equals theRun.ToString, and
        ' the first match wins. A node that is its root's only child takes the root with it, so no
        ' empty root remains.
        If theAnalysis Is m_Analysis Then
            'theRun name should be equal to theRun.ToString
            'Find the tree node tag which has the run
            Dim theNode As TreeNode = Nothing
            tvRuns.BeginUpdate()
            For Each theRootNode As TreeNode In tvRuns.Nodes
                For Each aChildNode As TreeNode In theRootNode.Nodes
                    If theRun.ToString = aChildNode.Tag.ToString Then
                        theNode = aChildNode
                        Exit For
                    End If
                Next
                If Not IsNothing(theNode) Then Exit For
            Next
            If Not IsNothing(theNode) Then
                If theNode.Parent.Nodes.Count = 1 Then
                    'There is only one run so remove the parent node
                    tvRuns.Nodes.Remove(theNode.Parent)
                Else
                    tvRuns.Nodes.Remove(theNode)
                End If
            End If
            tvRuns.EndUpdate()
        End If
    End Sub

    ''' <summary>
    ''' A newly completed run is appended and the tree rebuilt only if its audit has an error.
    ''' </summary>
    Private Sub OnRunCompletedGUI_Handler(ByVal theRun As Run)
        SyncLock Mutex
            If Terminating Then Exit Sub
        End SyncLock
        If Me.InvokeRequired Then
            Static x As New RunContainer.OnRunCompletedDelegate(AddressOf OnRunCompletedGUI_Handler)
            Me.BeginInvoke(x, theRun)
            Exit Sub
        End If
        SyncLock Mutex
            If Terminating Then Exit Sub
        End SyncLock

        If theRun.AuditResults.HasError Then
            m_DisplayRuns.Add(theRun)
            UpdateDisplayedRuns()
        End If
    End Sub

    ''' <summary>
    ''' Removes deleted runs and rebuilds only if the count changed. For example, with 5 runs shown
    ''' and 3 deleted of which 1 was shown, the count drops to 4 and the tree is rebuilt.
    ''' </summary>
    Private Sub OnRunsDeletedGUI_Handler(ByVal theRuns As List(Of Run))
        SyncLock Mutex
            If Terminating Then Exit Sub
        End SyncLock
        If Me.InvokeRequired Then
            Static x As New RunContainer.OnRunsDeletedDelegate(AddressOf OnRunsDeletedGUI_Handler)
            Me.BeginInvoke(x, theRuns)
            Exit Sub
        End If
        SyncLock Mutex
            If Terminating Then Exit Sub
        End SyncLock

        Dim theCount As Integer = m_DisplayRuns.Count
        'Remove Runs from the display list
        For Each aRun In theRuns
            m_DisplayRuns.Remove(aRun)
        Next
        If theCount <> m_DisplayRuns.Count Then
            UpdateDisplayedRuns()
        End If
    End Sub

    ''' <summary>
    ''' Has no Terminating check; it only refreshes the menu text.
    ''' </summary>
    Private Sub ModelProperties_Handler(ByVal theProperties As IModelProperties)
        If Me.InvokeRequired Then
            Static x As New ModelProperties.OnModelPropertiesChangedDelegate(AddressOf ModelProperties_Handler)
            Me.BeginInvoke(x, theProperties)
            Exit Sub
        End If

        'Change the text for selecting Report Viewer
        TSMnuModelReport.Text = ReportViewer.AMReportViewerMenuText()
    End Sub

    ''' <summary>
    ''' Mirrors ASEnvironment.AMViewReport onto the two menu items so that exactly one is checked.
    ''' TSBtnViewReports_ButtonClick reads this to pick a viewer.
    ''' </summary>
    Private Sub OnAutoModReportViewerSelectionChanged_Handler()
        If Me.InvokeRequired Then
            Static x As New ASEnvironment.ReportViewerSelectionChangedDelegate(AddressOf OnAutoModReportViewerSelectionChanged_Handler)
            Me.BeginInvoke(x)
            Exit Sub
        End If

        'Set check marks to indicate which report viewer is in use
        TSMnuModelReport.Checked = ASEnvironment.AMViewReport
        TSMnuReports.Checked = Not ASEnvironment.AMViewReport
    End Sub

    ''' <summary>
    ''' The run buttons are enabled only when the selected node's Tag is a Run. Any other node, or
    ''' no selection, disables them.
    ''' </summary>
    Private Sub tvRuns_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvRuns.AfterSelect
        If Not IsNothing(tvRuns.SelectedNode) Then
            Dim aRun As Run = TryCast(tvRuns.SelectedNode.Tag, Run)
            Dim aFlag As Boolean = Not IsNothing(aRun)
            TSBtnViewReports.Enabled = aFlag
            TSBtnViewAPReports.Enabled = aFlag
            TSBtnMsgFile.Enabled = aFlag
            TSBtnDeleteRun.Enabled = aFlag
            TSBtnErrorRun.Enabled = aFlag
            TSBtnRunAnimation.Enabled = aFlag
        Else
            TSBtnViewReports.Enabled = False
            TSBtnViewAPReports.Enabled = False
            TSBtnMsgFile.Enabled = False
            TSBtnDeleteRun.Enabled = False
            TSBtnErrorRun.Enabled = False
            TSBtnRunAnimation.Enabled = False
        End If
    End Sub

#Region "MenuOptions"

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Dim theFileName As String = ASEnvironment.GetSaveAsFileName("Text files (*.txt)|*.txt|All files (*.*)|*.*", 1)
        ' An empty name is treated as a cancelled dialog.
        If theFileName <> String.Empty Then
            'Otherwise, the user canceled the save as operation.
            ASEnvironment.DataFileWriter.WriteDataFile(Me.tvRuns, theFileName)
        End If
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub NewResponseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewResponseToolStripMenuItem.Click
        ASEnvironment.NewResponse()
    End Sub

    Private Sub HelpToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem1.Click
        AutoStatHelp.DisplayHelp(41)
    End Sub

#End Region

#Region "Tool Strip Button"

    ''' <summary>
    ''' The main part of the split button repeats whichever viewer is checked.
    ''' </summary>
    Private Sub TSBtnViewReports_ButtonClick(sender As Object, e As System.EventArgs) Handles TSBtnViewReports.ButtonClick
        If TSMnuModelReport.Checked = True Then
            TSMnuModelReport_Click(sender, e)
        Else
            TSMnuReports_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Stores the choice in ASEnvironment.AMViewReport, so later main-button clicks use it, then
    ''' opens the report if a Run is selected.
    ''' </summary>
    Private Sub TSMnuModelReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSMnuModelReport.Click
        'Open in model report viewer.
        ASEnvironment.AMViewReport = True
        If Not IsNothing(tvRuns.SelectedNode) Then
            Dim aRun As Run = TryCast(tvRuns.SelectedNode.Tag, Run)
            If Not IsNothing(aRun) Then
                ReportViewer.OpenAutoModReport(aRun)
            End If
        End If
    End Sub

    Private Sub TSMnuReports_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSMnuReports.Click
        'Open in Excel or Word based on report name
        ASEnvironment.AMViewReport = False
        If Not IsNothing(tvRuns.SelectedNode) Then
            Dim aRun As Run = TryCast(tvRuns.SelectedNode.Tag, Run)
            If Not IsNothing(aRun) Then
                ReportViewer.OpenReports(aRun)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens reports directly without changing the stored viewer choice.
    ''' </summary>
    Private Sub TSBtnViewAPReports_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnViewAPReports.Click
        If Not IsNothing(tvRuns.SelectedNode) Then
            Dim aRun As Run = TryCast(tvRuns.SelectedNode.Tag, Run)
            If Not IsNothing(aRun) Then
                ReportViewer.OpenReports(aRun)
            End If
        End If
    End Sub

    Private Sub TSBtnMsgFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnMsgFile.Click
        If Not IsNothing(tvRuns.SelectedNode) Then
            Dim aRun As Run = TryCast(tvRuns.SelectedNode.Tag, Run)
            If Not IsNothing(aRun) Then
                ReportViewer.OpenMessageFile(aRun)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts only on the Run in the selected node's Tag, not on the whole list.
    ''' </summary>
    Private Sub TSBtnDeleteRun_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnDeleteRun.Click
        If Not IsNothing(tvRuns.SelectedNode) Then
            Dim aRun As Run = TryCast(tvRuns.SelectedNode.Tag, Run)
            If Not IsNothing(aRun) Then
                RunContainer.DeleteRuns(aRun, False)
            End If
        End If
    End Sub

    Private Sub TSBtnErrorRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnErrorRun.Click
        If Not IsNothing(tvRuns.SelectedNode) Then
            Dim aRun As Run = TryCast(tvRuns.SelectedNode.Tag, Run)
            If Not IsNothing(aRun) Then
                RunContainer.MakeErrorRun(aRun)
            End If
        End If
    End Sub

    Private Sub TSBtnRunAnimation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnRunAnimation.Click
        If Not IsNothing(tvRuns.SelectedNode) Then
            Dim aRun As Run = TryCast(tvRuns.SelectedNode.Tag, Run)
            If Not IsNothing(aRun) Then
                ASRunExecutionManager.DoRunWithAnimation(aRun)
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Clears and rebuilds the whole tree between BeginUpdate and EndUpdate. Failed-audit and
    ''' outlier modes use m_DisplayRuns and pass its count to FindOrCreateRootNode. Used-runs mode
    ''' uses m_Analysis.UsedRuns and passes the analysis.
    ''' </summary>
    Private Sub UpdateDisplayedRuns()
        tvRuns.BeginUpdate()
        tvRuns.Nodes.Clear()

        Dim theParentNode As TreeNode
        If m_Type = FormType.FailedAudit OrElse m_Type = FormType.Outlier Then
            ' An empty failed-audit list still gets a root node built with count 0, so the tree is
            ' not blank. An empty outlier list leaves the tree empty.
            If m_Type = FormType.FailedAudit AndAlso m_DisplayRuns.Count = 0 Then
                'No runs failed an audit
                ASRunTreeNode.FindOrCreateRootNode(tvRuns, Nothing, m_RootNodeType, 0)
            Else
                For Each theRun As Run In m_DisplayRuns
                    theParentNode = ASRunTreeNode.FindOrCreateRootNode(tvRuns, theRun, m_RootNodeType, m_DisplayRuns.Count)
                    theParentNode.Nodes.Add(ASRunTreeNode.CreateRunTreeNode(theRun, True, m_Analysis))
                    theParentNode.Expand()
                Next
                ' Sorting once after all adds keeps the rebuild to a single ordering pass.
                tvRuns.Sort()
            End If
        Else
            For Each theRun As Run In m_Analysis.UsedRuns
                theParentNode = ASRunTreeNode.FindOrCreateRootNode(tvRuns, theRun, m_RootNodeType, m_Analysis)
                theParentNode.Nodes.Add(ASRunTreeNode.CreateRunTreeNode(theRun, True, m_Analysis))
                theParentNode.Expand()
            Next
            tvRuns.Sort()
        End If
        tvRuns.EndUpdate()
    End Sub

End Class
