' Shows a warmup chart for one analysis: for each checked response, it plots the per-snap average
' across the analysis's used runs, optionally smoothed over a trailing window and scaled to a 0–1
' range. The nested ResponseValues class computes the raw averages and scaling once per response,
' and the form caches them by response name. Each redraw takes the cached averages with the
' current window and normalize settings and feeds them to the chart. Model, analysis, response and
' run events keep the list, the cache and the chart in step. A shared list of open forms lets
' Display reuse an existing window for an analysis.
Imports ChartFX.WinForms

Public Class WarmupGraphFrm
#Region " Class Members "
    ''' <summary>
    ''' Class responsible for holding the average run data based on the SnapCount supplied to the constructor
    ''' </summary>
    ''' <remarks></remarks>
    Private Class ResponseValues
        ' All responses values (Average Run Values) for a single Response
        ' These are raw values
        Private m_AvgRunVals As Generic.List(Of Double) = Nothing
        ''' <summary>
        ''' Min and max start at opposite extremes so the first average always replaces both; they
        ''' track only averaged snaps, never NaN gaps.
        ''' </summary>
        Private m_MinVal As Double = Double.MaxValue
        Private m_MaxVal As Double = Double.MinValue
        ''' <summary>
        ''' Linear scaling factors applied as ANorm * value + BNorm. They are set at the end of
        ''' CalculateRunAverages so the plotted minimum maps to 0 and the maximum to 1.
        ''' </summary>
        Private m_ANorm As Double = 0.0
        Private m_BNorm As Double = 0.0

        Public Sub New(ByVal theResponse As Response, ByVal theAnalysis As WarmupAnalysis)
            CalculateRunAverages(theResponse, theAnalysis)
        End Sub

        ''' <summary>
        ''' Calcluated and populates m_AvgRunVals which contains the Average value for this response over all Runs
        ''' that contain a list of valid values.
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub CalculateRunAverages(ByVal theResponse As Response, ByVal theAnalysis As WarmupAnalysis)
            m_AvgRunVals = New Generic.List(Of Double)
            ' With no used runs the list stays empty. UpdateChartDisplay exits before asking for
            ' values in that case, so the count check in GetAllValues is not reached.
            If theAnalysis.UsedRuns.Count = 0 Then Exit Sub

            Dim fnTotalSnaps As Integer = theAnalysis.NumSnaps
            Dim fnValue As Double
            ' VB array bounds are upper indices, so each array holds NumSnaps + 1 slots, 0 through
            ' NumSnaps.
            Dim fnRunCount(fnTotalSnaps) As Double
            Dim fnCumulative(fnTotalSnaps) As Double
            Dim fnAvgResp As Double
            Dim fnSnap As Integer

            For fnSnap = 0 To fnTotalSnaps
                fnCumulative(fnSnap) = 0
                fnRunCount(fnSnap) = 0
            Next

            For Each fnRun As Run In theAnalysis.UsedRuns
                Dim Samples() As Double = theResponse.GetAllSamples(fnRun, theAnalysis.GetWarmupOutput.SampleMethod)
                If IsNothing(Samples) = False Then
                    ' Response Value
                    Dim fnIndex As Integer = 0
                    For Each fnValue In Samples
                        ' NaN samples and values at or above Single.MaxValue are left out of both
                        ' the sum and the count. Each snap is then averaged only over the runs
                        ' that gave a usable value there.
                        If Double.IsNaN(fnValue) = False AndAlso fnValue < Single.MaxValue Then
                            fnCumulative(fnIndex) = fnCumulative(fnIndex) + fnValue
                            fnRunCount(fnIndex) = fnRunCount(fnIndex) + 1
                        End If

                        fnIndex += 1
                        ' Stops reading a run's samples once the per-snap arrays are full, so a
                        ' run with extra samples cannot index past them.
                        If fnIndex > fnTotalSnaps Then Exit For
                    Next
                End If
            Next

            ' Only snaps 0 to NumSnaps - 1 become averages, so the list length matches the
            ' SnapCount that GetAllValues expects. For example, runs giving 4 and NaN at a snap
            ' average to 4, with a count of 1.
            For fnSnap = 0 To fnTotalSnaps - 1
                If fnRunCount(fnSnap) > 0 Then
                    fnAvgResp = fnCumulative(fnSnap) / fnRunCount(fnSnap)
                    m_AvgRunVals.Add(fnAvgResp)

                    If (fnAvgResp > m_MaxVal) Then m_MaxVal = fnAvgResp
                    If (fnAvgResp < m_MinVal) Then m_MinVal = fnAvgResp
                Else
                    ' A snap no run had a usable value for is kept as NaN so later positions stay
                    ' aligned with their snap index.
                    m_AvgRunVals.Add(Double.NaN)
                End If
            Next

            ' A flat series cannot be stretched to 0–1, so it is shifted instead: with min = max =
            ' 3, ANorm = 1 and BNorm = -2.5, so 3 plots at 0.5.
            If Math.Abs(m_MaxVal - m_MinVal) < 0.0001 Then
                m_ANorm = 1.0
                m_BNorm = -m_MinVal + 0.5
            Else
                ' Example: min 2 and max 6 give ANorm 0.25 and BNorm -0.5, so 2 maps to 0, 4 to
                ' 0.5 and 6 to 1.
                m_ANorm = 1.0 / (m_MaxVal - m_MinVal)
                m_BNorm = -m_ANorm * m_MinVal
            End If
        End Sub

        ''' <summary>
        ''' Obtains an array of data points for this response for a point graph.
        ''' </summary>
        ''' <param name="SnapCount"></param>
        ''' <param name="PointsToAverage"></param>
        ''' <param name="Normalized"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetAllValues(ByVal SnapCount As Integer, _
                                     ByVal PointsToAverage As Integer, _
                                     ByVal Normalized As Boolean) As Generic.List(Of Double)

            Dim fnValues As New Generic.List(Of Double)
            Dim fnIndex As Integer
            Dim fnResp As Double
            Dim fnSnap As Integer

            ' A length mismatch is reported and answered with a full row of the 1.0E+108 marker.
            ' The chart still gets one entry per snap, so the series stays aligned with the
            ' labels.
            If m_AvgRunVals.Count <> SnapCount Then
                ASConst.Messages.RaiseOnError("Error: In ""WarmupGraphFrm.ResponseValues.GetAllValues"" There are '" + _
                                              m_AvgRunVals.Count.ToString() + "' and '" + _
                                              SnapCount.ToString() + "' were expected.", ASConst.MsgType.eERROR)
                For fnSnap = 0 To SnapCount - 1
                    ' 1.0E+108 is the marker this method uses for every position with no value;
                    ' normalization below passes it through unchanged.
                    fnValues.Add(1.0E+108)
                Next
                Return fnValues
            End If

            ' A window of 0 or 1 means raw averages are returned, with NaN swapped for the marker.
            If PointsToAverage < 2 Then
                ' No Averaging
                For Each fnResp In m_AvgRunVals
                    If Double.IsNaN(fnResp) Then
                        fnValues.Add(1.0E+108)
                    Else
                        fnValues.Add(fnResp)
                    End If
                Next
            Else
                ' Averaging
                For fnSnap = 1 To SnapCount
                    ' Trailing window: position fnSnap - 1 averages items fnSnap - PointsToAverage
                    ' through fnSnap - 1. With a window of 3 over 5 snaps, the first two positions
                    ' get the marker, the third averages items 0–2, the fourth 1–3 and the fifth
                    ' 2–4.
                    If fnSnap < PointsToAverage Then
                        ' Don't have enough data yet
                        fnValues.Add(1.0E+108)
                    Else
                        ' Have enough data
                        Dim fnCum As Double = 0.0
                        Dim fnCount As Double = 0.0
                        For fnIndex = 1 To PointsToAverage
                            ' NaN gaps are skipped inside the window, so the mean is taken over
                            ' the valid points only; a window of all NaN yields the marker.
                            If Double.IsNaN(m_AvgRunVals.Item(fnSnap - fnIndex)) = False Then
                                fnCount = fnCount + 1
                                fnCum = fnCum + m_AvgRunVals.Item(fnSnap - fnIndex)
                            End If
                        Next
                        If fnCount > 0.0 Then
                            fnValues.Add(fnCum / fnCount)
                        Else
                            fnValues.Add(1.0E+108)
                        End If
                    End If
                Next
            End If

            ' Normalize values
            If Normalized Then
                Dim fnNormalValues As New Generic.List(Of Double)

                For Each fnVal As Double In fnValues
                    ' The marker is compared exactly and left unscaled so gaps stay recognisable
                    ' after normalization.
                    If fnVal <> 1.0E+108 Then
                        fnNormalValues.Add(m_ANorm * fnVal + m_BNorm)
                    Else
                        fnNormalValues.Add(fnVal)
                    End If
                Next
                fnValues.Clear()
                Return fnNormalValues
            Else
                Return fnValues
            End If

        End Function
    End Class

    ''' <summary>
    ''' Shared registry of every open graph form. Display adds to it, and FormClosing removes each
    ''' form, so it lists only forms that have not started closing.
    ''' </summary>
    Private Shared OpenDialogs As Generic.List(Of WarmupGraphFrm) = New Generic.List(Of WarmupGraphFrm)

    Private m_Analysis As WarmupAnalysis = Nothing
    Private m_Initialized As Boolean = False
    ''' <summary>
    ''' Mirror of NumAvgWindow's value, used to skip redraws when the spinner reports the same whole
    ''' number again.
    ''' </summary>
    Private m_NumAvgPoints As Integer = 0
    Private m_Normalized As Boolean = False
    ''' <summary>
    ''' Checked-item count at the last redraw, compared in ItemChecked so a redraw happens only when
    ''' the count really changes.
    ''' </summary>
    Private m_CheckedCount As Integer = 0
    ''' <summary>
    ''' Cache of computed averages keyed by response name. Renames re-key entries, deletions remove
    ''' them, and used-run changes clear the whole cache because every average depends on the run
    ''' set.
    ''' </summary>
    Private m_ResponseValues As New Generic.Dictionary(Of String, ResponseValues)
#End Region

#Region " Constructors and Initializers "
    ''' <summary>
    ''' Private so forms are only made through Display, which also registers them in OpenDialogs.
    ''' </summary>
    Private Sub New(ByVal theAnalysis As WarmupAnalysis)
        MyBase.New()
        InitializeComponent()

        cboTimeUnits.DataSource = ASConst.TimeUnits.AllTimeUnits

        ASEnvironment.AddAllResponsesToControl(lstViewResponses)
        InitializeForAnalysis(theAnalysis)
        ' Initialized is still False here, so control changes made during setup, including the
        ' checks below, hit the early exits in the event handlers. The chart is then drawn once at
        ' the end.
        m_Normalized = chkNormalize.Checked

        ' With fewer than six responses every one is checked by default; with more, the user
        ' picks.
        If lstViewResponses.Items.Count < 6 Then
            For Each fnItem As ListViewItem In lstViewResponses.Items
                fnItem.Checked = True
            Next
        End If

        Initialized = True
        UpdateChartDisplay()
    End Sub

    ''' <summary>
    ''' Subscriptions are made once the window handle exists and are undone in FormClosing, so a
    ''' closed form stops receiving model events.
    ''' </summary>
    Private Sub WarmupGraphFrm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        AddHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        AddHandler AnalysisContainer.OnAnalysisDeleted, AddressOf AnalysisDeleted_Handler
        AddHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf OnAnalysisNameChanged
        AddHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        AddHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        AddHandler ResponseContainer.OnResponseNameChanged, AddressOf OnResponseNameChanged_Handler
        AddHandler RunContainer.OnUsedRunAdded, AddressOf OnUsedRunAdded_Handler
        AddHandler RunContainer.OnUsedRunRemoved, AddressOf OnUsedRunRemoved_Handler
        AddHandler ModelProperties.OnModelPropertiesChanged, AddressOf OnModelPropertiesChanged_Handler
    End Sub

    Private Sub WarmupGraphFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Deregistering here lets Display open a fresh form for this analysis next time.
        OpenDialogs.Remove(Me)
        RemoveHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        RemoveHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf OnAnalysisNameChanged
        RemoveHandler AnalysisContainer.OnAnalysisDeleted, AddressOf AnalysisDeleted_Handler
        RemoveHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        RemoveHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        RemoveHandler ResponseContainer.OnResponseNameChanged, AddressOf OnResponseNameChanged_Handler
        RemoveHandler RunContainer.OnUsedRunAdded, AddressOf OnUsedRunAdded_Handler
        RemoveHandler RunContainer.OnUsedRunRemoved, AddressOf OnUsedRunRemoved_Handler
        RemoveHandler ModelProperties.OnModelPropertiesChanged, AddressOf OnModelPropertiesChanged_Handler
    End Sub

    Private Sub ModelClosed_Handler()
        Me.Close()
    End Sub

#Region " ObjectManipulation Event Handlers "
    '==============================================================================================================
    '======================================== EDIT OBJECT EVENTS ==================================================
    '==============================================================================================================
    Private Sub OnAnalysisNameChanged(ByVal theAnalysis As Analysis, ByVal theOrginalName As String)
        ' The form title is rebuilt from the current analysis name whatever analysis was renamed,
        ' and the menu captions follow.
        If IsNothing(m_Analysis) = False Then
            Me.Text = String.Format("Graph for {0}", m_Analysis.Name)
            InitializeMenuItemText()
        End If
    End Sub

    Private Sub OnResponseCreatedGUI_Handler(ByVal theResponse As Response)
        ASEnvironment.AddObjectToControl(lstViewResponses, theResponse)
    End Sub

    Private Sub OnResponseDeleted_Handler(ByVal theResponses As Generic.List(Of Object))
        ' Events raised off the UI thread are re-posted to it with BeginInvoke. The Static
        ' delegate is built once per method and reused on every marshalled call.
        If Me.InvokeRequired Then
            Static fnDeletedDelegate As New ResponseContainer.OnResponseDeletedDelegate(AddressOf OnResponseDeleted_Handler)
            BeginInvoke(fnDeletedDelegate, theResponses)
        Else
            ' Comparing the checked count before and after removal redraws only when a checked
            ' response was among those deleted.
            Dim fnCnt As Integer = lstViewResponses.CheckedItems.Count
            ASEnvironment.RemoveObjectsFromControl(lstViewResponses, theResponses)
            ' Clear out m_ResponseValues
            For Each fnResponse As Response In theResponses
                m_ResponseValues.Remove(fnResponse.Name)
            Next
            If fnCnt <> lstViewResponses.CheckedItems.Count Then
                UpdateChartDisplay()
            End If
        End If
    End Sub

    Private Sub OnResponseNameChanged_Handler(ByVal theResponse As Response, ByVal theOrginalName As String)
        If Me.InvokeRequired Then
            Static fnNameChangedDelegate As New ResponseContainer.OnResponseNameChangedDelegate(AddressOf OnResponseNameChanged_Handler)
            BeginInvoke(fnNameChangedDelegate, theResponse, theOrginalName)
        Else
            Dim fnNeedsUpdate As Boolean = False
            ' The checked state is read before RefreshObjectInControl updates the item's text,
            ' while it still shows the original name.
            For Each fnViewResponsesItem As ListViewItem In lstViewResponses.Items
                If theOrginalName = fnViewResponsesItem.Text Then
                    fnNeedsUpdate = fnViewResponsesItem.Checked
                End If
            Next
            ASEnvironment.RefreshObjectInControl(lstViewResponses, theResponse)
            ' The cached averages are moved to the new name rather than recomputed, since renaming
            ' does not change the data.
            If m_ResponseValues.ContainsKey(theOrginalName) Then
                Dim fnResponseValue As ResponseValues = m_ResponseValues.Item(theOrginalName)
                m_ResponseValues.Remove(theOrginalName)
                m_ResponseValues.Add(theResponse.Name, fnResponseValue)
            End If
            If fnNeedsUpdate = True Then
                UpdateChartDisplay()
            End If
        End If
    End Sub

    Private Sub OnUsedRunAdded_Handler(ByVal theRun As Run, ByVal theAnalysis As Analysis)
        If Me.InvokeRequired Then
            Static fnRunAddedDelegate As New RunContainer.OnUsedRunsChangedDelegate(AddressOf OnUsedRunAdded_Handler)
            BeginInvoke(fnRunAddedDelegate, theRun, theAnalysis)
        ElseIf theAnalysis Is m_Analysis Then
            m_ResponseValues.Clear()
            UpdateChartDisplay()
        End If
    End Sub

    Private Sub OnUsedRunRemoved_Handler(ByVal theRun As Run, ByVal theAnalysis As Analysis)
        If Me.InvokeRequired Then
            Static fnRunRemovedDelegate As New RunContainer.OnUsedRunsChangedDelegate(AddressOf OnUsedRunRemoved_Handler)
            BeginInvoke(fnRunRemovedDelegate, theRun, theAnalysis)
        ElseIf theAnalysis Is m_Analysis Then
            m_ResponseValues.Clear()
            UpdateChartDisplay()
        End If
    End Sub

    Private Sub OnModelPropertiesChanged_Handler(ByVal theOldProperties As IModelProperties)
        If Me.InvokeRequired Then
            Static fnPropertiesDelegate As New ModelProperties.OnModelPropertiesChangedDelegate(AddressOf OnModelPropertiesChanged_Handler)
            BeginInvoke(fnPropertiesDelegate, theOldProperties)
        Else
            ' Pulls the model's warmup time and units back into the controls so they show the
            ' current settings.
            NumWarmUpTime.Value = ASModel.Model.Properties.WarmupTime
            cboTimeUnits.SelectedItem = ASModel.Model.Properties.WarmupTimeUnits
        End If
    End Sub
    '==============================================================================================================
    '==============================================================================================================
    '==============================================================================================================

    Private Sub AnalysisDeleted_Handler(ByVal theAnalysys As Analysis)
        If IsNothing(m_Analysis) = True Then Exit Sub
        ' A deleted analysis closes only the form showing it, matched by reference.
        If theAnalysys Is m_Analysis Then Me.Close()
    End Sub
#End Region

#Region "Button Event Handlers"
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub NewResponseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewResponseToolStripMenuItem.Click
        ASEnvironment.NewResponse()
    End Sub

    Private Sub HelpToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem1.Click
        AutoStatHelp.DisplayHelp(140)
    End Sub

    Private Sub btnSetWarmupTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetWarmupTime.Click
        ' The model is written and the change event raised only when the time or the units differ
        ' from the controls.
        If (ASModel.Model.Properties.WarmupTime <> NumWarmUpTime.Value) OrElse _
            (ASModel.Model.Properties.WarmupTimeUnits <> cboTimeUnits.SelectedItem.ToString()) Then
            ASModel.Model.Properties.WarmupTime = NumWarmUpTime.Value
            ASModel.Model.Properties.WarmupTimeUnits = cboTimeUnits.SelectedItem.ToString()
            ModelProperties.RaiseOnDefaultWarmupChanged()
        End If
    End Sub

    Private Sub chkNormalize_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNormalize.CheckedChanged
        If Initialized = False Then Exit Sub
        ' The early exit avoids a redraw when the box ends up matching the stored setting.
        If chkNormalize.Checked = m_Normalized Then Exit Sub
        m_Normalized = chkNormalize.Checked
        UpdateChartDisplay()
    End Sub

    Private Sub lstViewResponses_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstViewResponses.ItemChecked
        If Initialized = False Then Exit Sub

        ' Seleting this item if it was checked
        If e.Item.Checked = True AndAlso e.Item.Selected = False Then
            e.Item.Selected = True
        ElseIf e.Item.Checked = False AndAlso e.Item.Selected = True Then
            lstViewResponses.SelectedItems.Clear()
        End If

        ' Updating Chart
        If m_CheckedCount <> lstViewResponses.CheckedItems.Count Then
            m_CheckedCount = lstViewResponses.CheckedItems.Count
            UpdateChartDisplay()
        End If
    End Sub

    Private Sub lstViewResponses_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstViewResponses.SelectedIndexChanged
        If Initialized = False Then Exit Sub
        ' Selecting an unchecked item checks it, which raises ItemChecked and redraws the chart.
        If lstViewResponses.SelectedItems.Count > 0 AndAlso lstViewResponses.SelectedItems(0).Checked = False Then
            lstViewResponses.SelectedItems(0).Checked = True
        End If
    End Sub

    Private Sub NumAvgWindow_ValueChanged(ByVal sender As Object, ByVal theNewValue As Double) Handles NumAvgWindow.ValueChanged
        If Initialized = False Then Exit Sub

        ' The spinner value is truncated to a whole window size; a change that rounds to the same
        ' size does not redraw.
        Dim fnNumAvgPoints As Integer = CInt(theNewValue)
        If m_NumAvgPoints = fnNumAvgPoints Then Exit Sub
        m_NumAvgPoints = fnNumAvgPoints

        UpdateChartDisplay()
    End Sub

    Private Sub OpenNewMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateNewToolStripMenuItem.Click
        ' Opens another form for the same analysis even though one is already open.
        Display(m_Analysis, True)
    End Sub

    Private Sub CloseAllMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseAllToolStripMenuItem.Click
        ' Identify all WarmupGraphFrm's to close
        Dim dialogsToClose As New Generic.List(Of WarmupGraphFrm)
        ' Targets are collected first because each Close runs FormClosing, which removes the form
        ' from OpenDialogs. Removing while enumerating that list would throw.
        For Each fnDlg As WarmupGraphFrm In OpenDialogs
            If Me.m_Analysis Is fnDlg.m_Analysis AndAlso fnDlg IsNot Me Then
                dialogsToClose.Add(fnDlg)
            End If
        Next
        ' Close all these dialogs.
        For Each fnDlg As WarmupGraphFrm In dialogsToClose
            fnDlg.Close()
        Next
        ' Close this dialog
        Me.Close()
    End Sub
#End Region
#End Region

#Region " Private Properties "
    Private Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
        Set(ByVal Value As Boolean)
            m_Initialized = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the first open form whose analysis is the same object, or Nothing when none is open.
    ''' </summary>
    Private Shared ReadOnly Property EditDialog(ByVal theAnalysis As Analysis) As WarmupGraphFrm
        Get
            For Each fnDlg As WarmupGraphFrm In OpenDialogs
                If theAnalysis Is fnDlg.m_Analysis Then Return fnDlg
            Next
            Return Nothing
        End Get
    End Property
#End Region

#Region " Shared methods "
    Public Shared Sub Display(ByVal theAnalysis As Analysis, Optional ByVal theCreateNewFlag As Boolean = False)
        If IsNothing(theAnalysis) Then Exit Sub

        Dim fnDlg As WarmupGraphFrm = Nothing
        ' Without the create flag an existing form for the analysis is restored from minimized and
        ' brought forward instead of opening a second one.
        If theCreateNewFlag = False Then
            fnDlg = EditDialog(theAnalysis)
            If IsNothing(fnDlg) = False Then
                If fnDlg.WindowState = FormWindowState.Minimized Then fnDlg.WindowState = FormWindowState.Normal
                fnDlg.Activate()
                Exit Sub
            End If
        End If

        fnDlg = New WarmupGraphFrm(theAnalysis)
        OpenDialogs.Add(fnDlg)
        fnDlg.Show()
    End Sub
#End Region

#Region " Private methods "
    Private Sub InitializeForAnalysis(ByVal theAnalysis As WarmupAnalysis)
        m_Analysis = theAnalysis
        ' The designer title is used as a format string, with the analysis name filling its {0}
        ' placeholder.
        Me.Text = String.Format(Text, theAnalysis.Name)
        InitializeMenuItemText()
        ASEnvironment.DisableChartCommands(Chart1)

        ' Header Information
        lblSnapCount.Text = ASConst.SnapCount(theAnalysis.NumSnaps)
        lblSnapLength.Text = ASConst.SnapLength(theAnalysis.SnapLength, _
                                                theAnalysis.SnapUnits)

        ' Set values of controls
        NumWarmUpTime.Value = ASModel.Model.Properties.WarmupTime
        cboTimeUnits.SelectedItem = ASModel.Model.Properties.WarmupTimeUnits
        ' Default window: 5 points when there are at least 10 snaps, otherwise 1, which means no
        ' smoothing. The maximum is the snap count, kept at least 1.
        NumAvgWindow.Value = IIf(theAnalysis.NumSnaps >= 10, 5, 1)
        m_NumAvgPoints = CInt(NumAvgWindow.Value)
        NumAvgWindow.Maximum = IIf(theAnalysis.NumSnaps > 1, theAnalysis.NumSnaps, 1)
    End Sub

    Private Sub InitializeMenuItemText()
        CreateNewToolStripMenuItem.Text = String.Format("New {0} for {1}", "Warmup Graph", m_Analysis.Name)
        CloseAllToolStripMenuItem.Text = String.Format("Close All {0}s for {1}", "Warmup Graph", m_Analysis.Name)
    End Sub

    ''' <summary>
    ''' Updates the chart with the new values
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateChartDisplay()

        ' Clear what we have
        Chart1.Data.Clear()
        ' The count is refreshed even on the early exits below, so ItemChecked compares against
        ' the latest state.
        m_CheckedCount = lstViewResponses.CheckedItems.Count

        ' No runs no display
        If m_Analysis.UsedRuns.Count = 0 Then Exit Sub

        ' Getting response values
        Dim fnNumResponses As Integer = lstViewResponses.CheckedItems.Count
        If fnNumResponses = 0 Then Exit Sub
        ' One slot per checked response plus a final slot at index fnNumResponses for the X axis
        ' labels. The names array holds exactly fnNumResponses entries.
        Dim fnResponseValues(fnNumResponses) As Object
        Dim fnResponseNames(fnNumResponses - 1) As String
        Dim fnIndex As Integer = 0
        ' For each checked response
        For Each fnViewItem As ListViewItem In lstViewResponses.CheckedItems
            ' Each item's Tag is expected to hold its Response object; the DirectCast fails for
            ' anything else.
            fnResponseValues(fnIndex) = GetResponseValues(DirectCast(fnViewItem.Tag, Response))
            fnResponseNames(fnIndex) = fnViewItem.Text
            fnIndex += 1
        Next
        ' Set up point labels
        fnResponseValues(fnNumResponses) = GetAxisXPointLabels()

        ' Associtate data source to data provider
        Dim fnDataProvider As New ChartFX.WinForms.DataProviders.ListProvider(fnResponseValues)
        Chart1.DataSourceSettings.DataSource = fnDataProvider

        fnIndex = 0
        ' Series titles are set by position, matching the order the checked items were added to
        ' the data array.
        For Each fnSeriesTitle As String In fnResponseNames
            Chart1.Series(fnIndex).Text = fnSeriesTitle
            fnIndex += 1
        Next

        ' Setting the axis title based on snap units.
        Chart1.AxisX.Title.Text = GetAxisXTitle()

        ' Set Max decimal points
        Chart1.AxisY.LabelsFormat.Decimals = 2
    End Sub

    ''' <summary>
    ''' Returns list of values for the given response
    ''' </summary>
    ''' <param name="theResponse"> Response </param>
    ''' <returns> Returns a list of doubles containing the response values </returns>
    ''' <remarks></remarks>
    Private Function GetResponseValues(ByVal theResponse As Response) As Generic.List(Of Double)
        ' A cached response reuses its averages, and only the window and normalize settings are
        ' applied again. The first request builds and caches the averages.
        If m_ResponseValues.ContainsKey(theResponse.Name) Then
            Return m_ResponseValues.Item(theResponse.Name).GetAllValues(m_Analysis.NumSnaps, _
                                                                        m_NumAvgPoints, _
                                                                        m_Normalized)
        End If

        ' Add the response value for this response
        Dim fnValue As New ResponseValues(theResponse, m_Analysis)
        m_ResponseValues.Add(theResponse.Name, fnValue)

        Return fnValue.GetAllValues(m_Analysis.NumSnaps, _
                                    m_NumAvgPoints, _
                                    m_Normalized)
    End Function

    Private Function GetAxisXPointLabels() As Generic.List(Of String)
        Dim fnLabels As New Generic.List(Of String)
        Dim fnTimeSoFar As Double = 0.0

        ' Labels are the cumulative end time of each snap: SnapLength 10 over 3 snaps gives "10",
        ' "20" and "30".
        For fnIndex As Integer = 0 To m_Analysis.NumSnaps - 1
            fnTimeSoFar += m_Analysis.SnapLength
            fnLabels.Add(fnTimeSoFar.ToString)
        Next

        Return fnLabels
    End Function

    Private Function GetAxisXTitle() As String
        Return "Time in " + m_Analysis.SnapUnits
    End Function
#End Region

End Class
