' Draws a ChartFX line chart of per-statistic averages for the responses checked in the list, with
' optional confidence-interval bounds, one chart per form. Display either brings forward the form
' already tied to an analysis, found through the shared OpenDialogs list, or creates and registers
' a new one. UpdateChartDisplay rebuilds the whole chart each time. For every checked response it
' pulls averages, plus lower and upper bounds when a level other than "None" is chosen, from
' SeriesValues objects cached by response name in m_ResponseValues, then appends x-axis labels
' built from the summary-statistics descriptions. Averages, offsets and labels all index the same
' summary statistics, so their counts must agree.
Partial Public Class LineGraphFrm

    ''' <summary>
    ''' The analysis this form charts; set in InitializeForAnalysis and compared by reference to
    ''' find, close or refresh the form.
    ''' </summary>
    Private m_Analysis As Analysis = Nothing
    Private m_Initialized As Boolean = False
    ''' <summary>
    ''' Last known number of checked responses; a redraw happens only when the current count
    ''' differs, which filters out the repeated check and selection events the list raises.
    ''' </summary>
    Private m_CheckedCount As Integer = 0
    ''' <summary>
    ''' Confidence level text as shown in the combo box. "None" suppresses bound series, and any
    ''' other value must match a string SeriesValues.GetCIOffsetValues recognises or no offsets are
    ''' found.
    ''' </summary>
    Private m_SelectedCI As String = "None"
    ''' <summary>
    ''' Computed series cached by response name, so toggling checks or changing level doesn't
    ''' recompute statistics; renames re-key it and used-run changes clear it.
    ''' </summary>
    Private m_ResponseValues As New Dictionary(Of String, SeriesValues)

    ''' <summary>
    ''' Every form currently open, across all analyses; entries are added in Display, removed in
    ''' FormClosing, and searched by analysis reference in EditDialog and Close All.
    ''' </summary>
    Private Shared OpenDialogs As New List(Of LineGraphFrm)

    Private Property Initialized() As Boolean
        Get
            Return Me.m_Initialized
        End Get
        Set(ByVal vNewBool As Boolean)
            Me.m_Initialized = vNewBool
        End Set
    End Property

    ''' <summary>
    ''' Without theCreateNewFlag, an existing form for the same analysis is restored from minimized
    ''' and activated instead of opening a second one. A Nothing analysis is ignored, and an
    ''' analysis without summary-stats output gets an error box and no form.
    ''' </summary>
    Public Shared Sub Display(ByVal theAnalysis As Analysis, Optional ByVal theCreateNewFlag As Boolean = False)
        If IsNothing(theAnalysis) Then
            Exit Sub
        End If

        Dim lDialogBox As LineGraphFrm = Nothing
        If theCreateNewFlag = False Then
            lDialogBox = EditDialog(theAnalysis)
            If Not IsNothing(lDialogBox) Then
                If lDialogBox.WindowState = FormWindowState.Minimized Then
                    lDialogBox.WindowState = FormWindowState.Normal
                End If
                lDialogBox.Activate()
                Exit Sub
            End If
        End If
        If IsNothing(theAnalysis.GetSummaryStatsOutput()) Then
            MsgBox(ASConst.Messages.CantDisplayOutputForm("Line Graph"), MsgBoxStyle.Critical, "Possible Internal Error")
            Exit Sub
        End If
        lDialogBox = New LineGraphFrm(theAnalysis)

        ' Registered before Show so Close All and later Display calls can find the form.
        OpenDialogs.Add(lDialogBox)
        lDialogBox.Show()
    End Sub

    ''' <summary>
    ''' Linear scan by reference; returns the first form found for the analysis, or Nothing.
    ''' </summary>
    Private Shared ReadOnly Property EditDialog(ByVal theAnalysis As Analysis) As LineGraphFrm
        Get
            For Each lDialog As LineGraphFrm In OpenDialogs
                If lDialog.m_Analysis Is theAnalysis Then
                    Return lDialog
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Must run before Initialized is set and before the first UpdateChartDisplay, since every
    ''' chart method reads m_Analysis.
    ''' </summary>
    Private Sub InitializeForAnalysis(ByVal theAnalysis As Analysis)
        m_Analysis = theAnalysis

        Me.Text = String.Format("Graph for {0}", m_Analysis.Name)
        Call Me.InitializeMenuItemText()
        'Should be done in designer but does not work there, never know why????
        ASEnvironment.DisableChartCommands(Chart1)

        Chart1.Titles(0).Text = m_Analysis.Name
        Chart1.AxisX.Title.Text = GetAxisXTitle()
    End Sub

    Private Sub InitializeMenuItemText()
        CreateNewToolStripMenuItem.Text = String.Format("New {0} for {1}", "Line Graph", m_Analysis.Name)
        CloseAllToolStripMenuItem.Text = String.Format("Close All {0}s for {1}", "Line Graph", m_Analysis.Name)
    End Sub

    ''' <summary>
    ''' Clears the chart and, unless the analysis has no used runs or nothing is checked, rebuilds
    ''' every series from scratch. Numeric lists go into lList in the same order their SeriesInfo
    ''' entries go into lSeriesList, so Chart1.Series(n) takes its name, color and style from
    ''' lSeriesList(n).
    ''' </summary>
    Private Sub UpdateChartDisplay()
        Chart1.Data.Clear()

        If m_Analysis.UsedRuns.Count = 0 Then
            Exit Sub
        End If

        Dim lList As New List(Of List(Of Double))
        Dim lDataArray As Object()
        Dim lSeriesList As New List(Of SeriesInfo)
        Dim lProvider As ChartFX.WinForms.DataProviders.ListProvider
        Dim lSecondCounter As Integer = 0

        ' lSecondCounter advances once per checked response, even one with no values, so a
        ' response and its bound series share ASConst.ChartSeriesColor(n) for its position n among
        ' checked items.
        For Each lItem As ListViewItem In lstViewResponses.CheckedItems
            Dim lResponse As Response = CType(lItem.Tag, Response)
            Dim lValues As List(Of Double) = GetResponseValues(lResponse)
            If Not IsNothing(lValues) Then
                lList.Add(lValues)
                lSeriesList.Add(New SeriesInfo(lResponse.Name, ASConst.ChartSeriesColor(lSecondCounter), True))
            End If
            ' Bounds are added lower first, then upper, both unnamed and drawn as scatter points
            ' with horizontal-line markers instead of lines.
            If lResponse.CanDoConfidenceIntervals() AndAlso m_SelectedCI <> "None" Then
                lValues = GetCIValues(lResponse, True)
                If Not IsNothing(lValues) Then
                    lList.Add(lValues)
                    lSeriesList.Add(New SeriesInfo(String.Empty, ASConst.ChartSeriesColor(lSecondCounter), False))
                End If
                lValues = GetCIValues(lResponse, False)
                If Not IsNothing(lValues) Then
                    lList.Add(lValues)
                    lSeriesList.Add(New SeriesInfo(String.Empty, ASConst.ChartSeriesColor(lSecondCounter), False))
                End If
            End If
            lSecondCounter += 1
        Next
        Dim lCount As Integer = lList.Count
        If lCount = 0 Then
            Exit Sub
        End If

        ' ReDim gives lCount + 1 slots: with 2 checked responses and bounds on, lList holds 6
        ' lists, slots 0 to 5 take them and slot 6 takes the x-axis labels.
        ReDim lDataArray(lCount)
        lCount = 0
        For Each lSeries As List(Of Double) In lList
            lDataArray(lCount) = lSeries
            lCount += 1
        Next
        lDataArray(lCount) = GetAxisXPointLabels()

        lProvider = New ChartFX.WinForms.DataProviders.ListProvider(lDataArray)
        Chart1.DataSourceSettings.DataSource = lProvider

        lCount = 0
        For Each lSeries As SeriesInfo In lSeriesList
            Chart1.Series(lCount).Text = lSeries.Name
            Chart1.Series(lCount).Color = lSeries.Color
            If lSeries.IsLine Then
                'This seems like a bad place to care about the gallery type.
                Chart1.Series(lCount).Gallery = ChartFX.WinForms.Gallery.Lines
                Chart1.Series(lCount).MarkerShape = ChartFX.WinForms.MarkerShape.Marble
                Chart1.Series(lCount).MarkerSize = 3
            Else
                'This seems like a bad place to care about the gallery type.
                Chart1.Series(lCount).Gallery = ChartFX.WinForms.Gallery.Scatter
                Chart1.Series(lCount).MarkerShape = ChartFX.WinForms.MarkerShape.HorizontalLine
                Chart1.Series(lCount).MarkerSize = 5
            End If
            lCount += 1
        Next
        Chart1.AxisY.LabelsFormat.Decimals = 2
    End Sub

    ''' <summary>
    ''' Creates and caches a SeriesValues on first use; either way the averages are checked against
    ''' the current number of summary statistics, which is the number of x-axis points.
    ''' </summary>
    Private Function GetResponseValues(ByVal theResponse As Response) As List(Of Double)
        If m_ResponseValues.ContainsKey(theResponse.Name) Then
            Return m_ResponseValues(theResponse.Name).GetAllValues(m_Analysis.GetSummaryStatsOutput.GetNumStats)
        End If

        Dim lValue As New SeriesValues(theResponse, m_Analysis)
        Me.m_ResponseValues.Add(theResponse.Name, lValue)
        Return lValue.GetAllValues(m_Analysis.GetSummaryStatsOutput.GetNumStats)
    End Function

    ''' <summary>
    ''' Each bound point is the average minus or plus the half-width for the selected level. Returns
    ''' Nothing when the level has no offsets or the two lists differ in length. Points holding the
    ''' 1.0E+108 placeholder keep it on both bounds, e.g. averages {4.0, 1.0E+108} with offsets
    ''' {0.5, 0.0} give a lower bound of {3.5, 1.0E+108}.
    ''' </summary>
    Private Function GetCIValues(ByVal theResp As Response, ByVal theLowerCIFlag As Boolean) As List(Of Double)
        Dim lOrginal As List(Of Double) = GetResponseValues(theResp)
        Dim lCIOff As List(Of Double) = GetCIOffsetValues(theResp)
        If IsNothing(lCIOff) Then
            Return Nothing
        End If

        If lOrginal.Count <> lCIOff.Count Then
            Return Nothing
        End If
        Dim i As Integer
        Dim lCI As New List(Of Double)
        i = 0
        For Each lNum As Double In lOrginal
            If lNum = 1.0E+108 Then
                lCI.Add(lNum)
            ElseIf theLowerCIFlag Then
                lCI.Add(lNum - lCIOff.Item(i))
            Else
                lCI.Add(lNum + lCIOff.Item(i))
            End If
            i += 1
        Next
        Return lCI
    End Function

    ''' <summary>
    ''' Shares the cache with GetResponseValues, so whichever runs first creates the entry; returns
    ''' Nothing for "None" or any unrecognised level.
    ''' </summary>
    Private Function GetCIOffsetValues(ByVal theResponse As Response) As List(Of Double)
        If m_ResponseValues.ContainsKey(theResponse.Name) Then
            Return m_ResponseValues(theResponse.Name).GetCIOffsetValues(m_SelectedCI)
        End If

        Dim lValue As New SeriesValues(theResponse, m_Analysis)
        Me.m_ResponseValues.Add(theResponse.Name, lValue)
        Return lValue.GetCIOffsetValues(m_SelectedCI)
    End Function

    ''' <summary>
    ''' One label per summary statistic, joining that row's description columns with single spaces,
    ''' e.g. columns "Shift" and "1" give "Shift 1".
    ''' </summary>
    Private Function GetAxisXPointLabels() As List(Of String)
        Dim lList As New List(Of String)
        Dim lSSLabel As String
        Dim lSSOutput As SummaryStatsOutput = m_Analysis.GetSummaryStatsOutput

        For lSScount As Integer = 0 To lSSOutput.GetNumStats - 1
            lSSLabel = String.Empty
            For lDesc As Integer = 0 To lSSOutput.GetNumDescCols() - 1
                If lDesc > 0 Then
                    lSSLabel &= " "
                End If
                lSSLabel &= lSSOutput.GetDescription(lSScount, lDesc)
            Next
            lList.Add(lSSLabel)
        Next

        Return lList
    End Function

    Private Function GetAxisXTitle() As String
        Return m_Analysis.GetSummaryStatsOutput.GetLabel
    End Function

End Class
