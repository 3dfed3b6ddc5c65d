' Connects the line-graph form to the rest of the application: construction, model event
' subscriptions, and the controls that trigger redraws. Response and used-run events may arrive on
' another thread and are re-posted to the form's thread with BeginInvoke before they touch the
' list or the cache. Subscriptions are added when the window handle is created and removed in
' FormClosing, together with the form's entry in OpenDialogs. Check state, selection and the
' confidence combo each lead to UpdateChartDisplay, guarded by Initialized so nothing redraws
' before the analysis is set.
Partial Public Class LineGraphFrm

    ''' <summary>
    ''' Private, so forms are created only through Display. Filling the combo and the response list
    ''' can raise change events while Initialized is still False, so those handlers return early,
    ''' and the explicit UpdateChartDisplay at the end draws the first chart.
    ''' </summary>
    Private Sub New(ByVal theAnalysis As Analysis)
        InitializeComponent()

        cboConfidenceLevel.DataSource = ASConst.ConfidenceIntervals.AllIntervals
        cboConfidenceLevel.SelectedItem = "None"

        ASEnvironment.AddAllResponsesToControl(lstViewResponses)
        InitializeForAnalysis(theAnalysis)
        Me.Initialized = True
        UpdateChartDisplay()
    End Sub

    ''' <summary>
    ''' Each handler added here has a matching RemoveHandler in FormClosing; otherwise the shared
    ''' events would keep referencing the closed form and keep calling into it.
    ''' </summary>
    Private Sub LineGraphFrm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        AddHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        AddHandler AnalysisContainer.OnAnalysisDeleted, AddressOf AnalysisDeleted_Handler
        AddHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf OnAnalysisNameChanged
        AddHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        AddHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        AddHandler ResponseContainer.OnResponseNameChanged, AddressOf OnResponseNameChanged_Handler
        AddHandler RunContainer.OnUsedRunAdded, AddressOf OnUsedRunAdded_Handler
        AddHandler RunContainer.OnUsedRunRemoved, AddressOf OnUsedRunRemoved_Handler
    End Sub

    Private Sub LineGraphFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        OpenDialogs.Remove(Me)
        RemoveHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        RemoveHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf OnAnalysisNameChanged
        RemoveHandler AnalysisContainer.OnAnalysisDeleted, AddressOf AnalysisDeleted_Handler
        RemoveHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        RemoveHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        RemoveHandler ResponseContainer.OnResponseNameChanged, AddressOf OnResponseNameChanged_Handler
        RemoveHandler RunContainer.OnUsedRunAdded, AddressOf OnUsedRunAdded_Handler
        RemoveHandler RunContainer.OnUsedRunRemoved, AddressOf OnUsedRunRemoved_Handler
    End Sub

    Private Sub ModelClosed_Handler()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Re-reads the name from m_Analysis rather than from the event arguments.
    ''' </summary>
    Private Sub OnAnalysisNameChanged(ByVal theAnalysis As Analysis, ByVal theOrginalName As String)
        If Not IsNothing(m_Analysis) Then
            Me.Text = String.Format("Graph for {0}", m_Analysis.Name)
            Chart1.Titles(0).Text = m_Analysis.Name
            Call Me.InitializeMenuItemText()
        End If
    End Sub

    Private Sub OnResponseCreatedGUI_Handler(ByVal theResponse As Response)
        ASEnvironment.AddObjectToControl(lstViewResponses, theResponse)
    End Sub

    ''' <summary>
    ''' Removes the deleted responses from the list and the cache. Comparing the checked count
    ''' before and after shows whether a drawn series vanished, and only then is the chart redrawn.
    ''' m_CheckedCount is synced so the next check event compares against the new count.
    ''' </summary>
    Private Sub OnResponseDeleted_Handler(ByVal theResponses As List(Of Object))
        If Me.InvokeRequired Then
            'WE ARE SENDING A MESSAGE FROM ANOTHER THREAD TO RUN THIS CODE IN OUR THREAD
            Static lDeletedDelegate As New ResponseContainer.OnResponseDeletedDelegate(AddressOf OnResponseDeleted_Handler)
            Me.BeginInvoke(lDeletedDelegate, theResponses)
        Else
            'WE ARE IN OUR THREAD
            Dim lCurrentCheckedCount As Integer = lstViewResponses.CheckedItems.Count
            ASEnvironment.RemoveObjectsFromControl(lstViewResponses, theResponses)
            For Each lResponse As Response In theResponses
                m_ResponseValues.Remove(lResponse.Name)
            Next
            m_CheckedCount = lstViewResponses.CheckedItems.Count
            If lCurrentCheckedCount <> lstViewResponses.CheckedItems.Count Then
                Call Me.UpdateChartDisplay()
            End If
        End If
    End Sub

    Private Sub OnResponseNameChanged_Handler(ByVal theResponse As Response, ByVal theOrginalName As String)
        If Me.InvokeRequired Then
            'WE ARE SENDING A MESSAGE FROM ANOTHER THREAD TO RUN THIS CODE IN OUR THREAD
            Static lNameChangedDelegate As New ResponseContainer.OnResponseNameChangedDelegate(AddressOf OnResponseNameChanged_Handler)
            Me.BeginInvoke(lNameChangedDelegate, theResponse, theOrginalName)
        Else
            'WE ARE IN OUR THREAD
            Dim lChecked As Boolean = False
            For Each lItem As ListViewItem In lstViewResponses.Items
                If theOrginalName = lItem.Text Then
                    lChecked = lItem.Checked
                End If
            Next
            ASEnvironment.RefreshObjectInControl(lstViewResponses, theResponse)
            ' Cached values move to the new key so later lookups by the new name still hit.
            If m_ResponseValues.ContainsKey(theOrginalName) Then
                Dim lValues As SeriesValues = m_ResponseValues(theOrginalName)
                m_ResponseValues.Remove(theOrginalName)
                m_ResponseValues.Add(theResponse.Name, lValues)
            End If

            'ONLY UPDATE THE CHART IF THE CHANGED RESPONSE IS CHECKED(DISPLAYED)
            If lChecked Then
                Call Me.UpdateChartDisplay()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A change in used runs alters every statistic, so the whole cache is dropped and rebuilt by
    ''' the redraw; events for other analyses are ignored.
    ''' </summary>
    Private Sub OnUsedRunAdded_Handler(ByVal theRun As Run, ByVal theAnalysis As Analysis)
        If Me.InvokeRequired Then
            'WE ARE SENDING A MESSAGE FROM ANOTHER THREAD TO RUN THIS CODE IN OUR THREAD
            Static lRunAddedDelegate As New RunContainer.OnUsedRunsChangedDelegate(AddressOf OnUsedRunAdded_Handler)
            Me.BeginInvoke(lRunAddedDelegate, theRun, theAnalysis)
        Else
            'WE ARE IN OUR THREAD
            If theAnalysis Is m_Analysis Then
                Me.m_ResponseValues.Clear()
                Call Me.UpdateChartDisplay()
            End If
        End If
    End Sub

    Private Sub OnUsedRunRemoved_Handler(ByVal theRun As Run, ByVal theAnalysis As Analysis)
        If Me.InvokeRequired Then
            'WE ARE SENDING A MESSAGE FROM ANOTHER THREAD TO RUN THIS CODE IN OUR THREAD
            Static lRunRemovedDelegate As New RunContainer.OnUsedRunsChangedDelegate(AddressOf OnUsedRunRemoved_Handler)
            Me.BeginInvoke(lRunRemovedDelegate, theRun, theAnalysis)
        Else
            'WE ARE IN OUR THREAD
            If theAnalysis Is m_Analysis Then
                Me.m_ResponseValues.Clear()
                Call Me.UpdateChartDisplay()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes the form only when its own analysis is deleted.
    ''' </summary>
    Private Sub AnalysisDeleted_Handler(ByVal theAnalysys As Analysis)
        If Not IsNothing(m_Analysis) Then
            If theAnalysys Is m_Analysis Then
                Me.Close()
            End If
        End If
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub NewResponseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewResponseToolStripMenuItem.Click
        Call ASEnvironment.NewResponse()
    End Sub

    Private Sub HelpToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem1.Click
        Call AutoStatHelp.DisplayHelp(90)
    End Sub

    ''' <summary>
    ''' Keeps check and selection in step: checking an item selects it, and unchecking a selected
    ''' item clears the selection. The two list handlers trigger each other, so redraws are gated on
    ''' the checked count changing, e.g. checking a third item moves m_CheckedCount from 2 to 3 and
    ''' redraws once.
    ''' </summary>
    Private Sub lstViewResponses_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstViewResponses.ItemChecked
        If Me.Initialized = False Then
            Exit Sub
        End If
        If e.Item.Checked AndAlso e.Item.Selected = False Then
            e.Item.Selected = True
        ElseIf e.Item.Checked = False AndAlso e.Item.Selected Then
            lstViewResponses.SelectedItems.Clear()
        End If
        If m_CheckedCount <> lstViewResponses.CheckedItems.Count Then
            m_CheckedCount = lstViewResponses.CheckedItems.Count
            UpdateChartDisplay()
        End If
    End Sub

    ''' <summary>
    ''' Selecting an unchecked item checks it, which raises ItemChecked and leads to the redraw.
    ''' </summary>
    Private Sub lstViewResponses_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstViewResponses.SelectedIndexChanged
        If Me.Initialized = False Then
            Exit Sub
        End If
        If lstViewResponses.SelectedItems.Count > 0 AndAlso lstViewResponses.SelectedItems(0).Checked = False Then
            lstViewResponses.SelectedItems(0).Checked = True
        End If
    End Sub

    ''' <summary>
    ''' A negative index means the combo has no selection. Otherwise the chart is redrawn only when
    ''' the level text differs from m_SelectedCI, the string the cached offsets are looked up by.
    ''' </summary>
    Private Sub cboConfidenceLevel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboConfidenceLevel.SelectedIndexChanged
        If Me.Initialized = True Then
            If cboConfidenceLevel.SelectedIndex < 0 Then
                Exit Sub
            End If
            If m_SelectedCI <> cboConfidenceLevel.SelectedItem.ToString Then
                m_SelectedCI = cboConfidenceLevel.SelectedItem.ToString
                Call UpdateChartDisplay()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Passes the create flag so a second form opens for the same analysis instead of reactivating
    ''' this one.
    ''' </summary>
    Private Sub OpenNewMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateNewToolStripMenuItem.Click
        LineGraphFrm.Display(m_Analysis, True)
    End Sub

    ''' <summary>
    ''' Other forms for this analysis are gathered first and closed afterwards, because each Close
    ''' runs FormClosing, which removes the form from OpenDialogs and would break the enumeration in
    ''' progress; this form closes last.
    ''' </summary>
    Private Sub CloseAllMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseAllToolStripMenuItem.Click
        Dim lDupWindows As New List(Of LineGraphFrm)

        For Each lDialog As LineGraphFrm In LineGraphFrm.OpenDialogs
            If lDialog.m_Analysis Is m_Analysis Then
                If lDialog IsNot Me Then
                    lDupWindows.Add(lDialog)
                End If
            End If
        Next

        For Each lDialog As LineGraphFrm In lDupWindows
            lDialog.Close()
        Next

        Me.Close()
    End Sub
End Class
