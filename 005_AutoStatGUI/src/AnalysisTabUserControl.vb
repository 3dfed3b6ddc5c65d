' Shows every analysis as a top-level tree node tagged with its Analysis object, with one child
' per output type tagged with that type's enum value. The constructor subscribes to events from
' AnalysisContainer, ModelProperties and ASModel, and the handlers keep the tree and the
' required-runs label in step with them. Handlers that check InvokeRequired re-post themselves
' through BeginInvoke, so tree changes happen on the control's thread. The buttons and the
' double-click act on the analysis found by climbing from the selected node to its root.
Imports AutoStat
Imports AutoStat.AnalysisContainer

Public Class AnalysisTabUserControl

#Region " Events appesringhere other than updating treenode "

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        tvAnalysis.TreeViewNodeSorter = New ASEnvironment.ASAnalysisTreeNodeSorter

        ' These are subscriptions to events on the types themselves rather than on an instance, so
        ' one control receives changes made from anywhere in the program.
        AddHandler AnalysisContainer.OnAnalysisCreated, AddressOf OnAnalysisCreated_Handler
        AddHandler AnalysisContainer.OnReadAnalysesFinished, AddressOf OnReadAnalysesFinished_Handler
        AddHandler AnalysisContainer.OnAnalysisDeleted, AddressOf OnAnalysisDeleted_Handler
        AddHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf OnAnalysisNameChanged_Handler
        AddHandler AnalysisContainer.OnAnalysisRunsNeededChanged, AddressOf OnAnalysisRunsNeededChanged_Handler
        AddHandler ModelProperties.OnModelPropertiesChanged, AddressOf OnModelPropertiesChanged_Handler
        AddHandler ASModel.OnModelClosed, AddressOf OnModelClosed_Handler

        AnalysisTypeComboBox.DataSource = ASConst.AnalysisTypes.AllAnalysisTypes
        ' Index 0 needs AllAnalysisTypes to be non-empty; NewButton_Click compares the selected
        ' string against these display names.
        AnalysisTypeComboBox.SelectedIndex = 0

        ' The label stays blank until a node is selected.
        lblRequiredRunsMessage.Text = String.Empty

    End Sub

#End Region

#Region " Private Handlers "

    Private Sub OnAnalysisCreated_Handler(ByVal theAnalysis As AutoStat.Analysis)
        If tvAnalysis.InvokeRequired Then
            ' The Static delegate is built on the first cross-thread call and reused after that.
            ' BeginInvoke queues the same handler with the same argument and returns at once, so
            ' the Else branch runs later on the UI thread.
            Static ac As OnAnalysisCreatedDelegate = AddressOf OnAnalysisCreated_Handler
            Me.BeginInvoke(ac, New Object() {theAnalysis})
        Else
            tvAnalysis.BeginUpdate()

            ' Add the analysis name to the analysis list in the GUI
            Dim newNode As New TreeNode(theAnalysis.ToString)
            ' Only root nodes carry an Analysis in Tag; GetAnalysisFromSelectedTreeNode casts the
            ' root's Tag.
            newNode.Tag = theAnalysis
            Dim lst As ArrayList = ASConst.OutputTypes.GetOutputTypes(theAnalysis.OutputTypes)
            For Each outputtype As String In lst
                Dim child As New TreeNode(outputtype)
                ' Child tags hold the output-type enum, not an Analysis, so they must never be
                ' cast to Analysis.
                child.Tag = ASConst.OutputTypes.GetTypeAsEnum(outputtype)
                newNode.Nodes.Add(child)
            Next
            tvAnalysis.Nodes.Add(newNode)
            ' Sorting straight after the add keeps the new root in sorter order.
            tvAnalysis.Sort()
            tvAnalysis.EndUpdate()
        End If
    End Sub

    Private Sub OnReadAnalysesFinished_Handler()
        If tvAnalysis.InvokeRequired Then
            Static ad As OnReadAnalysesFinishedDelegate = AddressOf OnReadAnalysesFinished_Handler
            Me.BeginInvoke(ad, New Object() {})
        Else
            tvAnalysis.BeginUpdate()
            ' Builds the same node shape as OnAnalysisCreated_Handler for each analysis in the
            ' container and sorts only once, after the loop.
            For Each outer As Analysis In AnalysisContainer.AllAnalyses
                Dim newNode As New TreeNode(outer.ToString)
                newNode.Tag = outer
                Dim lst As ArrayList = ASConst.OutputTypes.GetOutputTypes(outer.OutputTypes)
                For Each outputtype As String In lst
                    Dim child As New TreeNode(outputtype)
                    child.Tag = ASConst.OutputTypes.GetTypeAsEnum(outputtype)
                    newNode.Nodes.Add(child)
                Next
                tvAnalysis.Nodes.Add(newNode)
            Next
            tvAnalysis.Sort()
            tvAnalysis.EndUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the create handler, this one does not check InvokeRequired. It matches root text
    ''' against Name and removes only the first match; leaving right after Remove stops the For Each
    ''' from going on over a collection it has just changed.
    ''' </summary>
    Private Sub OnAnalysisDeleted_Handler(ByVal theAnalysis As AutoStat.Analysis)
        ' Remove the analysis name from the analysis list in the GUI
        For Each inner As TreeNode In tvAnalysis.Nodes
            If inner.Text = theAnalysis.Name Then
                tvAnalysis.Nodes.Remove(inner)
                Exit Sub
            End If
        Next
    End Sub

    Private Sub OnAnalysisNameChanged_Handler(ByVal theAnalysis As AutoStat.Analysis, ByVal theOrginalName As String)
        ASEnvironment.RefreshObjectInControl(tvAnalysis, theAnalysis)
        ' Sort after taking new name
        tvAnalysis.BeginUpdate()
        tvAnalysis.Sort()
        tvAnalysis.EndUpdate()
    End Sub

    Private Sub OnAnalysisRunsNeededChanged_Handler(ByVal theAnalysis As AutoStat.Analysis)
        If Me.InvokeRequired Then
            Static ae As OnAnalysisChangedDelegate = AddressOf OnAnalysisRunsNeededChanged_Handler
            Me.BeginInvoke(ae, New Object() {theAnalysis})
        Else
            ' Passing the analysis means the label changes only if that analysis is the selected
            ' one.
            UpdateRunEstimate(theAnalysis)
        End If

    End Sub

    Private Sub OnModelPropertiesChanged_Handler(ByVal theOldProperties As IModelProperties)
        If Me.InvokeRequired Then
            Static af As ModelProperties.OnModelPropertiesChangedDelegate = AddressOf OnModelPropertiesChanged_Handler
            Me.BeginInvoke(af, New Object() {theOldProperties})
        Else
            ' Only a change to Random refreshes the estimate; Nothing makes UpdateRunEstimate
            ' refresh for whatever is selected.
            If ASModel.Model.Properties.Random <> theOldProperties.Random Then UpdateRunEstimate(Nothing)
        End If
    End Sub

    Private Sub OnModelClosed_Handler()
        tvAnalysis.BeginUpdate()
        ' Removes every node, both roots and their output-type children.
        tvAnalysis.Nodes.Clear()
        tvAnalysis.EndUpdate()
    End Sub

#End Region

#Region " UI Controls "

    Private Sub NewButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewButton.Click
        Try
            ' Cases must match the display strings in AllAnalysisTypes exactly. An unmatched
            ' string opens nothing.
            Select Case AnalysisTypeComboBox.SelectedItem.ToString
                Case "Factorial DOE" : AnalysisFrm.Display(GetType(FactorialDOEAnalysis))
                Case "Optimization" : AnalysisFrm.Display(GetType(OptimizationAnalysis))
                Case "Sensitivity Analysis" : AnalysisFrm.Display(GetType(SensitivityAnalysis))
                Case "Single Scenario" : AnalysisFrm.Display(GetType(SingleScenarioAnalysis))
                Case "Vary Multiple Factors" : AnalysisFrm.Display(GetType(MultFactorAnalysis))
                Case "Vary One Factor" : AnalysisFrm.Display(GetType(SingleFactorAnalysis))
                Case "Warmup" : AnalysisFrm.Display(GetType(WarmupAnalysis))
            End Select
        Catch ex As Exception
            ' Any exception from opening the form is shown as a message instead of escaping the
            ' click.
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub EditButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditButton.Click
        ' Get the analysis
        Dim anA As Analysis = GetAnalysisFromSelectedTreeNode()

        If Not IsNothing(anA) Then
            Try
                AnalysisFrm.Display(anA)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    Private Sub DeleteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteButton.Click

        ' Get the analysis name
        Dim anA As Analysis = GetAnalysisFromSelectedTreeNode()
        If Not IsNothing(anA) Then

            ' With an empty dependency list no dialog is shown. Any removal from the tree comes
            ' through OnAnalysisDeleted_Handler when the container raises that event.
            Dim deps As List(Of Object) = AnalysisContainer.Dependencies(anA, True)
            If deps.Count > 0 Then
                Using deleteDialog As New ConfirmDeleteFrm(deps)
                    deleteDialog.ShowDialog()
                End Using
            End If
            ' Call the after select to fix command button.
            If IsNothing(tvAnalysis.SelectedNode) Then
                ' With no selection left, the select handler is called directly to disable the
                ' buttons and blank the label.
                tvAnalysis_AfterSelect(Nothing, Nothing)
            End If
        End If
    End Sub

    Private Sub DisplayResultsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisplayResultsButton.Click
        ' Pass the buck to AnalysisTreeView_DoubleClick
        AnalysisTreeView_DoubleClick(sender, e)
    End Sub

    Private Sub HelpButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpButton.Click
        ' Dispay the context help.
        AutoStatHelp.DisplayHelp(30)
    End Sub

    Private Sub tvAnalysis_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvAnalysis.AfterSelect

        ' All three buttons share one rule: enabled exactly when any node, root or child, is
        ' selected.
        EditButton.Enabled = Not IsNothing(tvAnalysis.SelectedNode)
        DeleteButton.Enabled = Not IsNothing(tvAnalysis.SelectedNode)
        DisplayResultsButton.Enabled = Not IsNothing(tvAnalysis.SelectedNode)

        UpdateRunEstimate(Nothing)
    End Sub

    Private Sub AnalysisTreeView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvAnalysis.DoubleClick
        Dim node As TreeNode = tvAnalysis.SelectedNode
        ' The text passed is the selected node's own text, which is an output-type name when a
        ' child is selected, while the analysis is always the root's.
        If Not IsNothing(node) Then ASEnvironment.ShowOutputDialog(tvAnalysis.SelectedNode.Text, GetAnalysisFromSelectedTreeNode)
    End Sub

#End Region

#Region "Private Helper Functions "

    ''' <summary>
    ''' A Nothing argument forces a refresh for the current selection. An actual analysis refreshes
    ''' the label only when it is the selected one. For example, a runs change for B while A is
    ''' selected leaves A's message in place.
    ''' </summary>
    Public Sub UpdateRunEstimate(ByVal theAnalysis As AutoStat.Analysis)
        If Not IsNothing(tvAnalysis.SelectedNode) Then
            Dim selectedAnalysis As AutoStat.Analysis = GetAnalysisFromSelectedTreeNode()
            If IsNothing(theAnalysis) OrElse selectedAnalysis Is theAnalysis Then
                Dim message As String = String.Empty
                message = ASEnvironment.FormatRequiredRunsMessage(selectedAnalysis)
                lblRequiredRunsMessage.Text = message
            End If
        Else
            lblRequiredRunsMessage.Text = String.Empty
        End If
    End Sub

    Private Function GetAnalysisFromSelectedTreeNode() As AutoStat.Analysis
        Dim theAnalysis As AutoStat.Analysis = Nothing
        Try
            Dim node As TreeNode = tvAnalysis.SelectedNode
            If Not IsNothing(node) Then
                ' Climbing parents reaches the analysis root from any depth, so a selected
                ' output-type child yields its analysis.
                Do While Not IsNothing(node.Parent)
                    node = node.Parent
                Loop
                ' A failed cast is caught by the empty Catch, so the function returns Nothing, and
                ' callers treat that the same as having no selection.
                theAnalysis = DirectCast(node.Tag, AutoStat.Analysis)
            End If
        Catch ex As Exception
        End Try
        Return theAnalysis
    End Function

#End Region

End Class
