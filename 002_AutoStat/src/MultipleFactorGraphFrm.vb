' Draws a chart for a multiple-factor analysis: the mean of each checked response across the
' levels of one chosen factor. There is one line series per combination of checked levels of the
' other factors, and optional lower and upper confidence bounds are drawn as scatter series. Forms
' are created only through the shared Display method, which keeps the shared OpenDialogs list so
' an existing window for the same analysis is reused. Computed means and half-widths are cached
' per response name and series name. The cache is cleared or pruned when runs, responses or names
' change. Event handlers do nothing until the constructor sets Initialized. Model events are
' subscribed when the handle is created and removed when the form closes.
Imports ChartFX.WinForms
Imports System.Threading

Public Class MultipleFactorGraphFrm

    ''' <summary>
    ''' Private so that windows come only from Display, which adds them to OpenDialogs. The order
    ''' matters. The confidence combo is set to "None" while Initialized is still False, so its
    ''' handler returns early. InitializeForAnalysis fills m_FactorNames. Initialized is set before
    ''' cboFactors is bound, so the selection made by binding reaches
    ''' cboFactors_SelectedIndexChanged, which fills the factor-level list and draws the first
    ''' chart.
    ''' </summary>
    Private Sub New(ByVal theAnalysis As MultFactorAnalysis)
        InitializeComponent()

        cboConfidenceLevel.DataSource = ASConst.ConfidenceIntervals.AllIntervals
        cboConfidenceLevel.SelectedItem = "None"

        ASEnvironment.AddAllResponsesToControl(lstViewResponses)
        InitializeForAnalysis(theAnalysis)
        Me.Initialized = True
        cboFactors.DataSource = m_FactorNames
    End Sub

    '****************************************************************
    'Form level vars
    '****************************************************************
    Private m_Analysis As MultFactorAnalysis = Nothing
    ''' <summary>
    ''' While False, every list and combo handler returns at once, so events raised while the
    ''' controls are being filled do not redraw a half-built form.
    ''' </summary>
    Private m_Initialized As Boolean = False
    ''' <summary>
    ''' Last seen number of checked responses. The handlers redraw only when the live count differs
    ''' from this value.
    ''' </summary>
    Private m_CheckedRespCount As Integer = 0
    ''' <summary>
    ''' Last seen number of checked factor levels, compared the same way by
    ''' lstFactorValues_ItemChecked.
    ''' </summary>
    Private m_CheckedFacCount As Integer = 0
    ''' <summary>
    ''' Descriptive column headers in column order. Their position is also used as the axis number
    ''' in UpdateChartDisplay, and this list is the data source of cboFactors.
    ''' </summary>
    Private m_FactorNames As New List(Of String)
    ''' <summary>
    ''' Text of the selected confidence combo item. "None" suppresses the bound series. Any other
    ''' value must match one of the keys in SeriesValues.GetCIOffsetValues, or no bounds are drawn.
    ''' </summary>
    Private m_SelectedCI As String = "None"
    ''' <summary>
    ''' One GroupInfo per factor name. Its ListViewItems are kept for the life of the form, so a
    ''' level's checked state survives switching the plotted factor.
    ''' </summary>
    Private m_AllGroupInfo As New Dictionary(Of String, GroupInfo)
    ''' <summary>
    ''' Cache keyed by response name, then by series name. Because the keys are names, renamed and
    ''' deleted responses must have their entries removed, as the handlers below do.
    ''' </summary>
    Private m_ResponseValues As New Dictionary(Of String, Dictionary(Of String, SeriesValues))
    Private ThreadID As Integer = 0

    '****************************************************************
    '   Support classes
    '****************************************************************
    Private Class GroupInfo

        ''' <summary>
        ''' GroupInfo pairs a ListViewGroup for one factor with the level items that belong to it.
        ''' The items are held here, not only in the list view, so they exist even while their
        ''' factor is the plotted one and hidden.
        ''' </summary>
        Public Sub New(ByVal theGrp As ListViewGroup)
            m_Group = theGrp
        End Sub

        Public Sub AddNode(ByVal theListViewItem As ListViewItem)
            Me.Nodes.Add(theListViewItem)
        End Sub

        ReadOnly Property Group() As ListViewGroup
            Get
                Return m_Group
            End Get
        End Property

        ReadOnly Property Nodes() As List(Of ListViewItem)
            Get
                Return m_Nodes
            End Get
        End Property

        ''' <summary>
        ''' Counts the checked level items. A result of zero for any non-plotted factor makes the
        ''' series count in UpdateChartDisplay zero, so nothing is drawn.
        ''' </summary>
        ReadOnly Property CheckedItemCount() As Integer
            Get
                Dim theCount As Integer = 0
                For Each aNode As ListViewItem In Me.Nodes
                    If aNode.Checked Then
                        theCount += 1
                    End If
                Next

                Return theCount
            End Get
        End Property

        ''' <summary>
        ''' Returns the positions of the checked items within Nodes, in order. These equal axis
        ''' point indexes because CreateGroupInfo adds the nodes in axis point order. For example,
        ''' with levels A, B and C where A and C are checked, the result is {0, 2}.
        ''' </summary>
        ReadOnly Property SelectedIndexes() As List(Of Integer)
            Get
                Dim theIndexes As New List(Of Integer)
                Dim theIndex As Integer = 0
                For Each aNode As ListViewItem In m_Nodes
                    If aNode.Checked Then
                        theIndexes.Add(theIndex)
                    End If
                    theIndex += 1
                Next

                Return theIndexes
            End Get
        End Property

        Private m_Group As ListViewGroup = Nothing
        Private m_Nodes As New List(Of ListViewItem)

    End Class

    '**************************************************************************
    '   Stores response series information
    '**************************************************************************
    Private Class SeriesValues

        ''' <summary>
        ''' SeriesValues holds, for one response and one fixed combination of non-plotted levels,
        ''' the mean at each point of the plotted axis. It also holds the confidence half-widths for
        ''' all four levels, so changing the confidence level needs no recomputation.
        ''' </summary>
        Public Sub New(ByVal theMFGF As MultipleFactorGraphFrm, _
                       ByVal theResponse As Response, _
                       ByVal theIndexes() As Integer)
            InitializeAllValues(theMFGF, theResponse, theIndexes)
        End Sub

        ''' <summary>
        ''' Walks every point n of the current axis and reads the statistics cell where the other
        ''' axes are fixed by theIndexes. The offset lists are created only when the response
        ''' supports confidence intervals. Otherwise they stay Nothing and GetCIOffsetValues returns
        ''' Nothing.
        ''' </summary>
        Public Sub InitializeAllValues(ByVal theMFGF As MultipleFactorGraphFrm, _
                                       ByVal theResponse As Response, _
                                       ByVal theIndexes() As Integer)
            Dim HasCIs As Boolean = theResponse.CanDoConfidenceIntervals()
            If HasCIs Then
                ' The lists are filled from AllIntervals entries 1 to 4, and entry 0 is never
                ' parsed. They are read back by the fixed keys "0.8", "0.9", "0.95" and "0.99", so
                ' those entries must appear in that order.
                For i As Integer = 0 To 3
                    m_CIOffset(i) = New List(Of Double)
                Next
            End If

            Dim theOrigIndex As Integer
            Dim theStats As SummaryStatistics
            For n As Integer = 0 To theMFGF.SummaryStats.GetNumPointsOnAxis(theMFGF.CurAxis) - 1
                ' The plotted-axis slot is overwritten only for the GetStats call and then
                ' restored, so the caller's array leaves unchanged.
                theOrigIndex = theIndexes(theMFGF.CurAxis)
                theIndexes(theMFGF.CurAxis) = n
                theStats = theMFGF.SummaryStats.GetStats(theIndexes, theResponse)
                theIndexes(theMFGF.CurAxis) = theOrigIndex
                If Not IsNothing(theStats) Then
                    m_SeriesVals.Add(theStats.Average)
                    If HasCIs Then
                        For k As Integer = 0 To 3
                            ' A half-width needs more than one sample. A single-sample cell gets
                            ' NaN, which GetCIValues turns into a missing bound while the mean is
                            ' still drawn.
                            If theStats.NumberOfSamples > 1.0 Then
                                ' Parsed with the en-US number format, so a string such as "0.95"
                                ' reads correctly whatever decimal separator the user's culture
                                ' uses.
                                m_CIOffset(k).Add(theStats.GetHalfWidth(Double.Parse(ASConst.ConfidenceIntervals.AllIntervals(k + 1), ASEnvironment.EnUSCI.NumberFormat)))
                            Else
                                m_CIOffset(k).Add(Double.NaN)
                            End If
                        Next
                    End If
                Else
                    ' An empty cell is stored as NaN. Its offsets are 0, but the bound is still
                    ' hidden because GetAllValues maps the NaN to the value that GetCIValues
                    ' treats as missing.
                    m_SeriesVals.Add(Double.NaN)
                    If HasCIs Then
                        For k As Integer = 0 To 3
                            m_CIOffset(k).Add(0)
                        Next
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Returns a new list each time, with NaN replaced by 1.0E+108. GetCIValues compares
        ''' against that exact value to skip bounds for missing means.
        ''' </summary>
        Public Function GetAllValues() As List(Of Double)
            Dim theVals As New List(Of Double)
            For Each aValue As Double In m_SeriesVals
                If Double.IsNaN(aValue) Then
                    theVals.Add(1.0E+108)
                Else
                    theVals.Add(aValue)
                End If
            Next

            Return theVals
        End Function

        ''' <summary>
        ''' Returns Nothing for "None", for any unknown string, and for responses without confidence
        ''' intervals, because their lists were never created.
        ''' </summary>
        Public Function GetCIOffsetValues(ByVal theCI As String) As List(Of Double)
            Select Case theCI
                Case "0.8"
                    Return m_CIOffset(0)
                Case "0.9"
                    Return m_CIOffset(1)
                Case "0.95"
                    Return m_CIOffset(2)
                Case "0.99"
                    Return m_CIOffset(3)
            End Select

            Return Nothing
        End Function

        Private m_SeriesVals As New List(Of Double)
        Private m_CIOffset() As List(Of Double) = {Nothing, Nothing, Nothing, Nothing}

    End Class
#Region " Response Event handlers"
    ''' <summary>
    ''' The shared events are subscribed here and removed in FormClosing. Each open form receives
    ''' them, and a closed form is no longer referenced by them.
    ''' </summary>
    Private Sub MultipleFactorGraphFrm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        AddHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        AddHandler AnalysisContainer.OnAnalysisDeleted, AddressOf AnalysisDeleted_Handler
        AddHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf OnAnalysisNameChanged

        AddHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        AddHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        AddHandler ResponseContainer.OnResponseNameChanged, AddressOf OnResponseNameChanged_Handler
        AddHandler RunContainer.OnUsedRunAdded, AddressOf OnUsedRunAdded_Handler
        AddHandler RunContainer.OnUsedRunRemoved, AddressOf OnUsedRunRemoved_Handler
    End Sub

    Private Sub MultipleFactorGraphFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Removing the form first means Display and EditDialog stop finding it, and
        ' CloseAllMenuItem_Click will not close it again.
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
#End Region
#Region " Event Handlers"
    Private Sub ModelClosed_Handler()
        Me.Close()
    End Sub

    ''' <summary>
    ''' The arguments are ignored and the current name of this form's analysis is reread, so any
    ''' rename refreshes the title, the chart title and the menu texts.
    ''' </summary>
    Private Sub OnAnalysisNameChanged(ByVal theAnalysis As Analysis, ByVal theOrginalName As String)
        If Not IsNothing(m_Analysis) Then
            Me.Text = String.Format("Graph for {0}", m_Analysis.Name)
            Chart1.Titles(0).Text = m_Analysis.Name
            Me.InitializeMenuItemText()
        End If

    End Sub

    Private Sub OnResponseCreatedGUI_Handler(ByVal theResponse As Response)
        ASEnvironment.AddObjectToControl(lstViewResponses, theResponse)
    End Sub

    ''' <summary>
    ''' Calls from another thread are posted to the UI thread with BeginInvoke, and the posted call
    ''' runs the Else branch.
    ''' </summary>
    Private Sub OnResponseDeleted_Handler(ByVal theResponses As List(Of Object))
        If Me.InvokeRequired Then
            Static theDelegate As New ResponseContainer.OnResponseDeletedDelegate(AddressOf OnResponseDeleted_Handler)
            Me.BeginInvoke(theDelegate, theResponses)
        Else
            ' The checked count is taken before removal, so the chart is redrawn only when a
            ' deleted response was among the charted ones.
            Dim cnt As Integer = lstViewResponses.CheckedItems.Count
            ASEnvironment.RemoveObjectsFromControl(lstViewResponses, theResponses)

            'Clear out the vals
            Dim theResp As Response
            ' Cache entries are dropped by name, so a later response with the same name does not
            ' reuse stale values.
            For Each aResp As Object In theResponses
                theResp = CType(aResp, Response)
                m_ResponseValues.Remove(theResp.Name)
            Next

            'Update chart if a response was removed...
            m_CheckedRespCount = lstViewResponses.CheckedItems.Count
            If cnt <> lstViewResponses.CheckedItems.Count Then UpdateChartDisplay()
        End If
    End Sub

    Private Sub OnResponseNameChanged_Handler(ByVal theResponse As Response, ByVal theOrginalName As String)
        If Me.InvokeRequired Then
            Static theDelegate As New ResponseContainer.OnResponseNameChangedDelegate(AddressOf OnResponseNameChanged_Handler)
            Me.BeginInvoke(theDelegate, theResponse, theOrginalName)
        Else
            'Find the item checked state
            Dim IsChecked As Boolean = False
            ' Searches by the original name because the item text still holds it until
            ' RefreshObjectInControl runs below.
            For Each aLVItem As ListViewItem In lstViewResponses.Items
                If theOrginalName = aLVItem.Text Then
                    IsChecked = aLVItem.Checked
                End If
            Next
            ' After the refresh, the cache entry under the old name is removed, and the values are
            ' rebuilt under the new name on the next draw.
            ASEnvironment.RefreshObjectInControl(lstViewResponses, theResponse)

            'Clear out the vals
            m_ResponseValues.Remove(theOrginalName)

            ' Redraws only when the renamed response was checked, because its series name in the
            ' legend has changed.
            If IsChecked Then UpdateChartDisplay()
        End If
    End Sub

    ''' <summary>
    ''' Any change to the runs of this analysis can change every statistic, so the whole cache is
    ''' discarded before redrawing. Events for other analyses are ignored.
    ''' </summary>
    Private Sub OnUsedRunAdded_Handler(ByVal theRun As Run, ByVal theAnalysis As Analysis)
        If Me.InvokeRequired Then
            Static theThreadID As Integer = 0
            theThreadID = Thread.CurrentThread.ManagedThreadId
            Static theDelegate As New RunContainer.OnUsedRunsChangedDelegate(AddressOf OnUsedRunAdded_Handler)
            Me.BeginInvoke(theDelegate, theRun, theAnalysis)
        Else
            If theAnalysis Is m_Analysis Then
                m_ResponseValues.Clear()
                UpdateChartDisplay()
            End If
        End If
    End Sub

    Private Sub OnUsedRunRemoved_Handler(ByVal theRun As Run, ByVal theAnalysis As Analysis)
        If Me.InvokeRequired Then
            Static theDelegate As New RunContainer.OnUsedRunsChangedDelegate(AddressOf OnUsedRunRemoved_Handler)
            Me.BeginInvoke(theDelegate, theRun, theAnalysis)
        Else
            If theAnalysis Is m_Analysis Then
                m_ResponseValues.Clear()
                UpdateChartDisplay()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes this window only when its own analysis is the one deleted.
    ''' </summary>
    Private Sub AnalysisDeleted_Handler(ByVal theAnalysys As Analysis)
        If Not IsNothing(m_Analysis) AndAlso theAnalysys Is m_Analysis Then
            Me.Close()
        End If
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub NewResponseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewResponseToolStripMenuItem.Click
        ASEnvironment.NewResponse()
    End Sub

    Private Sub HelpToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem1.Click
        AutoStatHelp.DisplayHelp(91)
    End Sub

    ''' <summary>
    ''' Keeps selection in step with checking. Checking an item selects it, and unchecking the
    ''' selected item clears the selection. Together with lstViewResponses_SelectedIndexChanged,
    ''' clicking a response both selects and checks it.
    ''' </summary>
    Private Sub lstViewResponses_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstViewResponses.ItemChecked
        If Not Me.Initialized Then Return

        If e.Item.Checked AndAlso Not e.Item.Selected Then
            e.Item.Selected = True
        ElseIf Not e.Item.Checked AndAlso e.Item.Selected Then
            lstViewResponses.SelectedItems.Clear()
        End If

        If m_CheckedRespCount <> lstViewResponses.CheckedItems.Count Then
            m_CheckedRespCount = lstViewResponses.CheckedItems.Count
            UpdateChartDisplay()
        End If
    End Sub

    ''' <summary>
    ''' Selecting an unchecked response checks it. That raises ItemChecked, which does the redraw,
    ''' so no redraw is needed here.
    ''' </summary>
    Private Sub lstViewResponses_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstViewResponses.SelectedIndexChanged
        If Not Me.Initialized Then Return
        If lstViewResponses.SelectedItems.Count > 0 Then
            If Not lstViewResponses.SelectedItems(0).Checked Then
                lstViewResponses.SelectedItems(0).Checked = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any change in the number of checked levels changes the set of series, so the chart is
    ''' rebuilt.
    ''' </summary>
    Private Sub lstFactorValues_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstFactorValues.ItemChecked
        If Not Me.Initialized Then Return
        If m_CheckedFacCount <> lstFactorValues.CheckedItems.Count Then
            m_CheckedFacCount = lstFactorValues.CheckedItems.Count
            UpdateChartDisplay()
        End If
    End Sub

    Private Sub lstFactorValues_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstFactorValues.MouseClick
    End Sub

    Private Sub lstFactorValues_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstFactorValues.MouseDown
    End Sub

    Private Sub lstFactorValues_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstFactorValues.MouseUp
    End Sub

    Private Sub lstFactorValues_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFactorValues.SelectedIndexChanged
        If Not Me.Initialized Then Return
        If lstFactorValues.SelectedItems.Count > 0 Then
        Else
        End If
    End Sub

    ''' <summary>
    ''' A negative index happens while the combo is rebound. Only a real change redraws, and the
    ''' half-widths for the new level are already cached.
    ''' </summary>
    Private Sub cboConfidenceLevel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboConfidenceLevel.SelectedIndexChanged
        If Not Me.Initialized Then Return
        If cboConfidenceLevel.SelectedIndex < 0 Then Return

        If m_SelectedCI <> cboConfidenceLevel.SelectedItem.ToString Then
            m_SelectedCI = cboConfidenceLevel.SelectedItem.ToString
            UpdateChartDisplay()
        End If
    End Sub

    ''' <summary>
    ''' Switching the plotted factor changes which factors appear as checkable groups and which one
    ''' forms the X axis, so the level list is rebuilt before the chart.
    ''' </summary>
    Private Sub cboFactors_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFactors.SelectedIndexChanged
        If Not Me.Initialized Then Return
        If cboFactors.SelectedIndex < 0 Then Return

        UpdateFactorsListView()
        UpdateChartDisplay()
    End Sub

    Private Sub OpenNewMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CreateNewToolStripMenuItem.Click
        ' Passing True skips the reuse of an existing window and opens another one on the same
        ' analysis.
        Display(m_Analysis, True)
    End Sub

    Private Sub CloseAllMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseAllToolStripMenuItem.Click
        ' Matching forms are gathered first and closed afterwards. Closing removes a form from
        ' OpenDialogs in FormClosing, and changing the list during the For Each would throw.
        Dim theForms As New List(Of MultipleFactorGraphFrm)
        For Each aForm As MultipleFactorGraphFrm In OpenDialogs
            If Me.m_Analysis Is aForm.m_Analysis AndAlso Not aForm Is Me Then theForms.Add(aForm)
        Next

        'Now we close all the forms
        For Each aForm As MultipleFactorGraphFrm In theForms
            aForm.Close()
        Next

        'Now we close me...
        Me.Close()
    End Sub
#End Region
#Region " Private Properties"

    Private Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
        Set(ByVal value As Boolean)
            m_Initialized = value
        End Set
    End Property

    ''' <summary>
    ''' The combo index is used directly as an axis number. The code relies on factor combo order,
    ''' m_FactorNames order and summary-stats axis numbers being the same.
    ''' </summary>
    Private ReadOnly Property CurAxis() As Integer
        Get
            Return Me.cboFactors.SelectedIndex
        End Get
    End Property

    ''' <summary>
    ''' Re-read and cast on every call rather than stored, so it reflects the analysis's current
    ''' output.
    ''' </summary>
    Private ReadOnly Property SummaryStats() As MultFactorAnalysis.SummaryStats
        Get
            Return CType(m_Analysis.GetSummaryStatsOutput, MultFactorAnalysis.SummaryStats)
        End Get
    End Property
#End Region
#Region " Shared Display Function/Property/Data"

    '******************************************************************************************
    'Shows or activates any opened dialog concerning this analysis if found.
    'Otherwise, it creates a new dialog and shows it.
    '******************************************************************************************
    Public Shared Sub Display(ByVal theAnalysis As MultFactorAnalysis, Optional ByVal theCreateNewFlag As Boolean = False)
        ' The output check comes before construction because the constructor reads SummaryStats
        ' through CreateGroupInfo.
        If IsNothing(theAnalysis) Then Return
        Dim theDialog As MultipleFactorGraphFrm = Nothing
        If Not theCreateNewFlag Then
            'Find a dialog that has been opened on theAnalysis.
            theDialog = EditDialog(theAnalysis)

            If Not IsNothing(theDialog) Then
                If theDialog.WindowState = FormWindowState.Minimized Then theDialog.WindowState = FormWindowState.Normal
                theDialog.Activate()
                Return
            End If
        End If

        'See if we can display a summary for the analysis
        If IsNothing(theAnalysis.GetSummaryStatsOutput) Then
            MsgBox(ASConst.Messages.CantDisplayOutputForm("Multiple Factor Graph"), MsgBoxStyle.Critical, "Possible Internal Error")
            Return
        End If

        'Create a new dialog
        theDialog = New MultipleFactorGraphFrm(theAnalysis)
        ' Registered before Show, so events raised while showing can already find this window
        ' through EditDialog.
        OpenDialogs.Add(theDialog)
        theDialog.Show()
    End Sub

    '******************************************************************************************
    'Returns the opened dialog concerning this analysis if found.
    'Returns nothing if not found.
    '******************************************************************************************
    Private Shared ReadOnly Property EditDialog(ByVal theAnalysis As Analysis) As MultipleFactorGraphFrm
        Get
            ' Returns the first registered form for the analysis. When several were opened with
            ' Create New, the earliest one still open is activated.
            For Each aForm As MultipleFactorGraphFrm In OpenDialogs
                If theAnalysis Is aForm.m_Analysis Then
                    Return aForm
                End If
            Next

            Return Nothing
        End Get
    End Property

    Private Shared OpenDialogs As New List(Of MultipleFactorGraphFrm)
#End Region
#Region " Private functions"
    '******************************************************************************************
    'Initializes this instance for the given analysis.
    '******************************************************************************************
    Private Sub InitializeForAnalysis(ByVal theAnalysis As MultFactorAnalysis)
        m_Analysis = theAnalysis
        Text = String.Format("Graph for {0}", m_Analysis.Name)
        InitializeMenuItemText()
        ASEnvironment.DisableChartCommands(Chart1)
        Chart1.Titles(0).Text = m_Analysis.Name
        ' Must run after m_Analysis is set, because CreateGroupInfo reads SummaryStats from it.
        CreateGroupInfo()
    End Sub

    Private Sub InitializeMenuItemText()
        CreateNewToolStripMenuItem.Text = String.Format("New {0} for {1}", "Multiple Factor Graph", m_Analysis.Name)
        CloseAllToolStripMenuItem.Text = String.Format("Close All {0}s for {1}", "Multiple Factor Graph", m_Analysis.Name)
    End Sub

    ''' <summary>
    ''' Builds one GroupInfo per descriptive column, named by header row 0. Its level items come
    ''' from the axis with the same name, in point order. If no axis matches, the group has no
    ''' items, and UpdateChartDisplay then draws nothing. The combo's DataSource is released first
    ''' because m_FactorNames is rebuilt while bound to it. A repeated factor name makes
    ''' Dictionary.Add throw.
    ''' </summary>
    Private Sub CreateGroupInfo()
        m_AllGroupInfo.Clear()
        Me.cboFactors.DataSource = Nothing
        m_FactorNames.Clear()
        Dim theFactorName As String = String.Empty
        Dim theGroupInfo As GroupInfo = Nothing
        Dim theNode As ListViewItem = Nothing
        Dim theSumStat As MultFactorAnalysis.SummaryStats = Me.SummaryStats
        For theFactCol As Integer = 0 To theSumStat.GetNumDescCols - 1
            theFactorName = theSumStat.GetDescriptionHeader(0, theFactCol)
            m_FactorNames.Add(theFactorName)

            theGroupInfo = New GroupInfo(New ListViewGroup(theFactorName, HorizontalAlignment.Left))

            'Find the axis with the description header
            For theAxis As Integer = 0 To theSumStat.GetNumAxes - 1
                If theSumStat.GetAxisName(theAxis).Equals(theFactorName) Then
                    'Found the axis - now create the nodes for this group
                    For theAxisPt As Integer = 0 To theSumStat.GetNumPointsOnAxis(theAxis) - 1
                        theGroupInfo.AddNode(New ListViewItem(theSumStat.GetName(theAxis, theAxisPt)))
                    Next
                End If
            Next

            m_AllGroupInfo.Add(theFactorName, theGroupInfo)

        Next
    End Sub
#Region " Form Control Updates"
    ''' <summary>
    ''' The number of line series is the count of checked responses times the count of checked
    ''' levels of each non-plotted factor. For example, with 2 responses, Speed with 3 checked
    ''' levels and Load with 2 while Temp is plotted, there are 2 × 3 × 2 = 12 mean series, and each
    ''' may gain two bound series.
    ''' </summary>
    Private Sub UpdateChartDisplay()
        ' The chart is cleared first, so every early return below leaves an empty chart rather
        ' than a stale one.
        Me.Chart1.Data.Clear()

        If Me.m_Analysis.UsedRuns.Count = 0 Then Return
        If Me.cboFactors.SelectedIndex < 0 Then Return

        'Initialize stuff we need
        Dim theStats As MultFactorAnalysis.SummaryStats = Me.SummaryStats
        If IsNothing(theStats) Then Return

        Dim theSeriesValues As New List(Of List(Of Double))
        Dim theSeriesInfo As New List(Of SeriesInfo)
        Dim theSeriesCount As Integer = 0

        'Need to Determine number of series, measured in numruns * numfact
        Dim theNumRuns As Integer = lstViewResponses.CheckedItems.Count
        Dim theSelFac As String = Me.cboFactors.SelectedItem.ToString
        For Each aFact As String In m_FactorNames
            If Not aFact = theSelFac Then
                'Multiply the number of rows by the checked count
                theNumRuns *= m_AllGroupInfo(aFact).CheckedItemCount
            End If
        Next

        ' Zero when no response is checked or some other factor has no checked level.
        If theNumRuns = 0 Then Return

        'Initialize arrays...
        Dim AllIndexes As New List(Of List(Of Integer))
        ' For each axis, the positions of its checked levels. This is indexed by axis number on
        ' the assumption that factor order equals axis order.
        For Each aFact As String In m_FactorNames
            AllIndexes.Add(m_AllGroupInfo(aFact).SelectedIndexes)
        Next

        Dim theNumAxes As Integer = theStats.GetNumAxes
        ' The plotted axis is limited to the single position 0, so the loop runs over every
        ' combination of checked levels on the other axes only.
        Dim theML As New MultiLoop(theNumAxes)
        For i As Integer = 0 To theNumAxes - 1
            If i = Me.CurAxis Then
                theML.LoopBegEnd(i, 0, 0)
            Else
                theML.LoopBegEnd(i, 0, AllIndexes.Item(i).Count - 1)
            End If
        Next

        'Ready to do some real work
        Dim theSeriesName As String
        Dim theIndexes() As Integer
        Dim aListItem As ListViewItem
        Dim theResp As Response
        Dim theBaseVals As List(Of Double)
        For Each aListItem In lstViewResponses.CheckedItems
            theResp = CType(aListItem.Tag, Response)
            theML.Reset()
            While Not theML.Finished
                ' A new array each pass converts loop positions into real point indexes. For
                ' example, with checked levels {0, 2}, loop position 1 gives point 2. The plotted
                ' slot is set to 0 because SeriesValues sweeps it itself.
                ReDim theIndexes(0 To theML.CurIndex.Length - 1)
                'Determine Indexes...
                For n As Integer = 0 To theIndexes.Length - 1
                    If n = Me.CurAxis Then
                        theIndexes(n) = 0
                    Else
                        theIndexes(n) = AllIndexes.Item(n).Item(theML.CurIndex(n))
                    End If
                Next
                theSeriesName = GetSeriesName(theResp, theIndexes)
                theBaseVals = GetResponseValues(theSeriesName, theResp, theIndexes)
                If Not IsNothing(theBaseVals) Then
                    theSeriesValues.Add(theBaseVals)
                    ' The colour comes from theSeriesCount, not the series index, so a mean line
                    ' and its two bounds share one colour.
                    theSeriesInfo.Add(New SeriesInfo(theSeriesName, ASConst.ChartSeriesColor(theSeriesCount), True))
                End If

                'Check to see if we add confidence intervals
                If theResp.CanDoConfidenceIntervals AndAlso m_SelectedCI <> "None" Then
                    theBaseVals = GetCIValues(theSeriesName, theResp, theIndexes, True)
                    If Not IsNothing(theBaseVals) Then
                        theSeriesValues.Add(theBaseVals)
                        theSeriesInfo.Add(New SeriesInfo(String.Empty, ASConst.ChartSeriesColor(theSeriesCount), False))
                    End If
                    theBaseVals = GetCIValues(theSeriesName, theResp, theIndexes, False)
                    If Not IsNothing(theBaseVals) Then
                        theSeriesValues.Add(theBaseVals)
                        theSeriesInfo.Add(New SeriesInfo(String.Empty, ASConst.ChartSeriesColor(theSeriesCount), False))
                    End If
                End If

                theSeriesCount += 1
                theML.Increment()
            End While
        Next

        'Now redo the chart
        Dim theSeriesArrayVals() As Object
        Dim theNumSeries As Integer = theSeriesValues.Count
        If theNumSeries = 0 Then Return
        ' Holds one more slot than there are series. Values fill slots 0 to N-1 and the X labels
        ' fill slot N.
        ReDim theSeriesArrayVals(0 To theNumSeries)
        Dim theInc As Integer = 0
        For Each aSeries As List(Of Double) In theSeriesValues
            theSeriesArrayVals(theInc) = aSeries
            theInc += 1
        Next

        'Last member is the labels array
        theSeriesArrayVals(theNumSeries) = Me.GetAxisXPointLabels

        Dim theProvider As New ChartFX.WinForms.DataProviders.ListProvider(theSeriesArrayVals)
        Chart1.DataSourceSettings.DataSource = theProvider

        'Now the series
        theInc = 0
        ' theSeriesInfo was appended in step with theSeriesValues, so each index styles the
        ' matching data series.
        For Each aSeries As SeriesInfo In theSeriesInfo
            Chart1.Series(theInc).Text = aSeries.Name
            Chart1.Series(theInc).Color = aSeries.Color
            If aSeries.IsLine Then
                Chart1.Series(theInc).Gallery = ChartFX.WinForms.Gallery.Lines
                Chart1.Series(theInc).MarkerShape = ChartFX.WinForms.MarkerShape.Diamond
                Chart1.Series(theInc).MarkerSize = 3
            Else
                Chart1.Series(theInc).Gallery = ChartFX.WinForms.Gallery.Scatter
                Chart1.Series(theInc).MarkerShape = ChartFX.WinForms.MarkerShape.Cross
                Chart1.Series(theInc).MarkerSize = 5
            End If
            theInc += 1
        Next

        'Set the axis title
        Chart1.AxisX.Title.Text = GetAxisXTitle()
        ' Y labels are shown with two decimals whatever the magnitude of the means.
        Chart1.AxisY.LabelsFormat.Decimals = 2

    End Sub

    ''' <summary>
    ''' Looks up the SeriesValues for this response and series name, creating and caching it on
    ''' first use. The series name encodes the response and every non-plotted level, so a cached
    ''' entry matches what a fresh computation with theIndexes would produce.
    ''' </summary>
    Private Function GetResponseValues(ByVal theSeriesName As String, _
                                       ByVal theResponse As Response, _
                                       ByVal theIndexes() As Integer) As List(Of Double)
        Dim theDict As Dictionary(Of String, SeriesValues) = Nothing
        If m_ResponseValues.ContainsKey(theResponse.Name) Then
            theDict = m_ResponseValues.Item(theResponse.Name)
        Else
            theDict = New Dictionary(Of String, SeriesValues)
            m_ResponseValues.Add(theResponse.Name, theDict)
        End If

        'Next, get the response queue...
        If theDict.ContainsKey(theSeriesName) Then Return theDict(theSeriesName).GetAllValues

        'Not added yet, so add it
        Dim theSeriesVals As New SeriesValues(Me, theResponse, theIndexes)
        theDict.Add(theSeriesName, theSeriesVals)
        Return theSeriesVals.GetAllValues
    End Function

    ''' <summary>
    ''' Each bound is the mean minus or plus the half-width at the selected level. For example, a
    ''' mean of 10 with a half-width of 1.5 gives 8.5 and 11.5. A missing mean or a NaN half-width
    ''' yields the missing marker. Nothing is returned when no offsets exist or the two lists differ
    ''' in length.
    ''' </summary>
    Private Function GetCIValues(ByVal theSeriesName As String, _
                                 ByVal theResp As Response, _
                                 ByVal theIndexes() As Integer, _
                                 ByVal theLowerCIFlag As Boolean) As List(Of Double)
        Dim theBaseVals As List(Of Double) = GetResponseValues(theSeriesName, theResp, theIndexes)
        Dim theOffsetVals As List(Of Double) = GetCIOffsetValues(theSeriesName, theResp, theIndexes)

        If IsNothing(theOffsetVals) OrElse theBaseVals.Count <> theOffsetVals.Count Then Return Nothing

        Dim theVals As New List(Of Double)
        Dim theInc As Integer = 0
        For Each aBaseVal As Double In theBaseVals
            If aBaseVal = 1.0E+108 OrElse Double.IsNaN(theOffsetVals(theInc)) Then
                theVals.Add(1.0E+108)
            Else
                If theLowerCIFlag Then
                    theVals.Add(aBaseVal - theOffsetVals(theInc))
                Else
                    theVals.Add(aBaseVal + theOffsetVals(theInc))
                End If
            End If
            theInc += 1
        Next

        Return theVals
    End Function

    ''' <summary>
    ''' Uses the same cache path as GetResponseValues, so the means and offsets always come from one
    ''' SeriesValues object.
    ''' </summary>
    Private Function GetCIOffsetValues(ByVal theSeriesName As String, _
                                       ByVal theResponse As Response, _
                                       ByVal theIndexes() As Integer) As List(Of Double)
        Dim theDict As Dictionary(Of String, SeriesValues) = Nothing
        If m_ResponseValues.ContainsKey(theResponse.Name) Then
            theDict = m_ResponseValues.Item(theResponse.Name)
        Else
            theDict = New Dictionary(Of String, SeriesValues)
            m_ResponseValues.Add(theResponse.Name, theDict)
        End If

        'Next, get the response queue...
        If theDict.ContainsKey(theSeriesName) Then
            Return theDict(theSeriesName).GetCIOffsetValues(m_SelectedCI)
        End If
        'Not added yet, so add it
        Dim theSeriesVals As New SeriesValues(Me, theResponse, theIndexes)
        theDict.Add(theSeriesName, theSeriesVals)
        Return theSeriesVals.GetCIOffsetValues(Me.m_SelectedCI)
    End Function

    ''' <summary>
    ''' Builds the legend text from the response name and each non-plotted axis level. For example,
    ''' response Yield with the Speed axis at High, while Temp is plotted, gives "Yield Speed =
    ''' High". Trim drops the trailing space.
    ''' </summary>
    Private Function GetSeriesName(ByVal theResponse As Response, ByVal theIndexes() As Integer) As String
        Dim retValue As String = theResponse.Name & " "
        For n As Integer = 0 To Me.SummaryStats.GetNumAxes - 1
            If n <> Me.CurAxis Then
                retValue &= Me.SummaryStats.GetAxisName(n) & " = " & Me.SummaryStats.GetName(n, theIndexes(n)) & " "
            End If
        Next

        Return Trim(retValue)
    End Function

    ''' <summary>
    ''' Returns the point names of the plotted axis in point order, which matches the length and
    ''' order of every series SeriesValues builds.
    ''' </summary>
    Private Function GetAxisXPointLabels() As List(Of String)
        Dim theStrs As New List(Of String)
        Dim theStat As MultFactorAnalysis.SummaryStats = Me.SummaryStats
        Dim theCurAxis As Integer = Me.cboFactors.SelectedIndex
        If theCurAxis >= 0 AndAlso theCurAxis <= theStat.GetNumAxes Then
            For n As Integer = 0 To theStat.GetNumPointsOnAxis(theCurAxis) - 1
                theStrs.Add(theStat.GetName(theCurAxis, n))
            Next
        End If

        Return theStrs
    End Function

    Private Function GetAxisXTitle() As String
        Return Me.cboFactors.SelectedItem.ToString
    End Function

    ''' <summary>
    ''' Shows groups only for the factors that are not plotted. The same ListViewItem objects are
    ''' removed and re-added, so check marks persist across factor switches. BeginUpdate and
    ''' EndUpdate suppress repainting while the list is rebuilt.
    ''' </summary>
    Private Sub UpdateFactorsListView()
        Dim theSelectedFact As String = cboFactors.SelectedItem.ToString
        Dim theGroupInfo As GroupInfo = Nothing

        lstFactorValues.BeginUpdate()
        lstFactorValues.Items.Clear()
        lstFactorValues.Groups.Clear()
        For Each aFactor As String In m_FactorNames
            If aFactor <> theSelectedFact Then
                theGroupInfo = m_AllGroupInfo(aFactor)
                lstFactorValues.Groups.Add(theGroupInfo.Group)
                For Each aNode As ListViewItem In theGroupInfo.Nodes
                    ' The group must already be in lstFactorValues.Groups, as added just above,
                    ' for this assignment to place the item under it.
                    aNode.Group = theGroupInfo.Group
                    lstFactorValues.Items.Add(aNode)
                Next
            End If
        Next
        lstFactorValues.EndUpdate()
    End Sub
#End Region
#End Region

End Class
