#Region " Imports "

Imports System.ComponentModel
Imports System.IO

Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.Graphs

Imports SysaVo.ChartFX

#End Region

Namespace Dalrinor.ZalvaNexAP.Graphs.UI

	''' Specifies that the chart has a time-mode or statistic-mode view.
	''' Specifies that the chart is specialized to chart monitoring data.
	<DescriptionAttribute("ZalvaNex AP specific data chart builder."), _
	ToolboxItem(True), DesignTimeVisible(True)> _
	Public Class APChart
		Implements IChart

#Region " Construction "

		''' Initializes a new instance of the ZalvaNex AP chart UI.
		Public Sub New()

			' This call is required by the Windows Form Designer.
			InitializeComponent()

			' Add any initialization code after InitializeComponent() call.
			InitializeChart(itsChart)

			' Hooked after the chart is initialised. DisplaySamplesAtTime detaches and reattaches
			' it around its own scroll changes.
			AddHandler itsSampleScrollBar.ValueChanged, AddressOf OnSampleScrollChanged

		End Sub

#End Region

#Region " IChart Event Forwarders "

		''' Occurs when the value of the Dirty property changes.
		''' Forwarded from the underlying chart control.
		Public Event DirtyChanged As EventHandler Implements IChart.DirtyChanged

		''' Occurs when the ChartType property changes.
		''' Forwarded from the underlying chart control.
		Public Event ChartTypeChanged As ChartTypeChangedEventHandler Implements IChart.ChartTypeChanged

		''' Occurs when the SupportXValues property changes.
		''' Forwarded from the underlying chart control.
		Public Event SupportXValuesChanged As EventHandler Implements IChart.SupportXValuesChanged

		''' Occurs when the HasAxis property changes.
		''' Forwarded from the underlying chart control.
		Public Event HasAxisChanged As EventHandler Implements IChart.HasAxisChanged

		''' Occurs when the date view changes.
		''' Forwarded from the underlying chart control.
		Public Event DateViewChanged As EventHandler Implements IChart.DateViewChanged

		''' Occurs when the 3D viewing option changes.
		''' Forwarded from the underlying chart control.
		Public Event Show3DChanged As EventHandler

		''' Occurs when the series legend option changes.
		''' Forwarded from the underlying chart control.
		Public Event SeriesLegendChanged As EventHandler

		''' Occurs when the legend option changes.
		''' Forwarded from the underlying chart control
		Public Event LegendChanged As EventHandler

		''' Occurs when the toolbar option changes.
		''' Forwarded from the underlying chart control.
		Public Event ToolBarChanged As EventHandler

		''' Occurs when the cluster option changes.
		''' Forwarded from the underlying chart control.
		Public Event ClusterChanged As EventHandler

		''' Occurs when the point labels option changes.
		''' Forwarded from the underlying chart control.
		Public Event PointLabelsChanged As EventHandler

		''' Occurs when the smooth option changes.
		''' Forwarded from the underlying chart control.
		Public Event SmoothChanged As EventHandler

#End Region

#Region " Interface "

		''' Gets or sets whether chart details can be changed through the interface
		<DescriptionAttribute("Controls whether chart details can be changed through the interface.")> _
		Public Property [ReadOnly]() As Boolean
			Get
				Return itsChart.ReadOnly
			End Get
			Set(ByVal value As Boolean)
				If value <> itsChart.ReadOnly Then
					Cursor = Cursors.WaitCursor
					itsChart.ReadOnly = value
					' Controls are enabled on leaving read-only mode only when there is a graph
					' with at least one sample time.
					If Not value Then
						' itsGraph may not updated if ReadOnly is true
						itsChart.ControlsEnabled = Not IsNothing(itsGraph) AndAlso itsGraph.SampleTimes.Count > 0
					End If
					Cursor = Cursors.Default
				End If
			End Set
		End Property

		''' Gets or sets whether the cleanliness of the chart is determined
		''' only by whether the image displays on the chart.
		''' Default value: True.
		Public Property CleanOnlyDisplay() As Boolean
			Get
				Return itsCleanOnlyDisplayFlag
			End Get
			Set(ByVal value As Boolean)
				If (itsCleanOnlyDisplayFlag <> value) Then
					Cursor = Cursors.WaitCursor

					' Handlers are removed before the flag changes and re-added afterwards, so no
					' handler is attached twice. ModeChanged and TimeLabelerChanged are hooked
					' only when clean-only display is off.
					Watch(itsGraph, False)
					itsCleanOnlyDisplayFlag = value
					Watch(itsGraph, True, (Not itsCleanOnlyDisplayFlag))

					If (Not IsNothing(itsGraph)) Then
						DisplayGraph(itsGraph)
					End If

					Cursor = Cursors.Default
				End If
			End Set
		End Property

		''' Gets or sets whether sample graph display.
		''' Default value: False.
		Public Property Sample() As Boolean
			Get
				Return itsSampleLabel.Visible
			End Get
			Set(ByVal value As Boolean)
				itsSampleLabel.Visible = value
			End Set
		End Property

		''' Gets or sets which graph shows in the chart.
		''' Default value: Nothing (a null reference).
		Public Property Graph() As APGraph
			Get
				Return itsGraph
			End Get
			Set(ByVal value As APGraph)
				' Reassigning the same graph does nothing, not even a redisplay.
				If (itsGraph Is value) Then : Return : End If

				If (Not IsNothing(itsGraph)) Then

					' stop watching
					Watch(itsGraph, False)

					' Only detached when the old graph reports this control as its chart.
					If (itsGraph.Chart Is Me) Then
						itsGraph.ChartData.Chart = Nothing
					End If

				End If

				' Set new graph.
				itsGraph = value

				' watch this graph
				Watch(itsGraph, True, Not itsCleanOnlyDisplayFlag)

				If (Not IsNothing(itsGraph)) Then DisplayGraph(itsGraph)

				' The chart starts with the dirty state of the graph it now shows.
				If (Not IsNothing(itsGraph)) Then Dirty = itsGraph.Dirty

			End Set
		End Property

		''' Gets or sets whether an unsaved change exists in the
		''' underlying chart control.
		''' Default value determined by derived chart controls.
		''' Event: DirtyChanged
		Public Property Dirty() As Boolean Implements IChart.Dirty
			Get
				Return itsDirtyFlag
			End Get
			Set(ByVal value As Boolean)
				' The inequality check stops the loop between this setter and OnChartDirtyChanged,
				' which feeds the chart's Dirty value back here.
				If (itsDirtyFlag <> value) Then
					itsDirtyFlag = value

					itsChart.Dirty = value

					If (Not IsNothing(itsGraph)) Then
						itsGraph.Dirty = value
					End If

					OnDirtyChanged(EventArgs.Empty)
				End If
			End Set
		End Property

		''' Gets or sets the date and time at which the run starts.
		''' Default value determined by derived chart controls.
		Public Property Start() As Date Implements IChart.Start
			Get
				Return itsChart.Start
			End Get
			Set(ByVal value As Date)
				itsChart.Start = value
			End Set
		End Property

		''' Gets or sets how long the run is (in days).
		''' Default value determined by derived chart controls.
		Public Property RunLength() As Double Implements IChart.RunLength
			Get
				Return itsChart.RunLength
			End Get
			Set(ByVal value As Double)
				itsChart.RunLength = value
			End Set
		End Property

		''' Gets or sets what time is represented by the end of the chart.
		''' Default value determined by derived chart controls.
		Public Property ClockTime() As Double Implements IChart.ClockTime
			Get
				Return itsChart.ClockTime
			End Get
			Set(ByVal value As Double)
				itsChart.ClockTime = value
			End Set
		End Property

		''' Gets or sets whether the toolbar is shown.
		''' Default value determined by derived chart controls.
		<DescriptionAttribute("Controls whether the toolbar is shown.")> _
	  Public Property ToolBar() As Boolean
			Get
				Return itsChart.ToolBar
			End Get
			Set(ByVal value As Boolean)
				itsChart.ToolBar = value
			End Set
		End Property

		''' Gets whether the X values are used to specify data points.
		''' Default value determined by derived chart controls.
		''' Event: SupportXValuesChanged
		Public Overloads ReadOnly Property SupportXValues() As Boolean Implements IChart.SupportXValues
			Get
				Return itsChart.SupportXValues
			End Get
		End Property

		''' Gets whether the axes are displayed.
		''' Default value determined by derived chart controls.
		''' Event: HasAxisChanged
		Public ReadOnly Property HasAxis() As Boolean Implements IChart.HasAxis
			Get
				Return itsChart.HasAxis
			End Get
		End Property

		''' Gets the x-axis of the chart.
		Public ReadOnly Property AxisX() As IAxis Implements IChart.AxisX
			Get
				Return itsChart.AxisX
			End Get
		End Property

		''' Gets the y-axis of the chart.
		Public ReadOnly Property AxisY() As IAxis Implements IChart.AxisY
			Get
				Return itsChart.AxisY
			End Get
		End Property

		''' Gets or sets the current chart type.
		Public Overloads Property ChartType() As ChartType Implements IChart.ChartType
			Get
				Return itsChart.ChartType
			End Get
			Set(ByVal value As ChartType)
				itsChart.ChartType = value
			End Set
		End Property

		''' Gets or sets the chart title.
		Public Property Title() As String Implements IChart.Title
			Get
				Return itsChart.Title
			End Get
			Set(ByVal value As String)
				itsChart.Title = value
			End Set
		End Property

		''' Gets the collection of value labels.
		''' Each item represents the value labels for each series.
		Public ReadOnly Property ValueLabels() As IList Implements IChart.ValueLabels
			Get
				Return itsChart.ValueLabels
			End Get
		End Property

		''' Gets the collection of series labels.
		''' Each item represents the label of a series.
		Public ReadOnly Property SeriesLabels() As IList Implements IChart.SeriesLabels
			Get
				Return itsChart.SeriesLabels
			End Get
		End Property

		''' Gets or sets the data object used to contain data.
		Public Property DataSource() As Object Implements IChart.DataSource
			Get
				Return itsChart.DataSource
			End Get
			Set(ByVal value As Object)
				itsChart.DataSource = value
			End Set
		End Property

		''' Gets or sets whether the chart is displayed in 3D mode.
		''' Default value determined by derived chart controls.
		''' Event: Show3DChanged
		Public Property Show3D() As Boolean
			Get
				Return itsChart.Chart3D
			End Get
			Set(ByVal value As Boolean)
				If (itsChart.Chart3D <> value) Then
					itsChart.Chart3D = value
					OnShow3DChanged(EventArgs.Empty)
				End If
			End Set
		End Property

		''' Gets or sets whether the series legend is displayed.
		''' Default value determined by derived chart controls.
		''' Event: SeriesLegendChanged
		Public Property SeriesLegend() As Boolean
			Get
				Return itsChart.SerLegBox
			End Get
			Set(ByVal value As Boolean)
				If (itsChart.SerLegBox <> value) Then
					itsChart.SerLegBox = value
					OnSeriesLegendChanged(EventArgs.Empty)
				End If
			End Set
		End Property

		''' Gets or sets whether the legend is displayed.
		''' Default value determined by derived chart controls.
		''' Event: LegendChanged
		Public Property Legend() As Boolean
			Get
				Return itsChart.LegendBox
			End Get
			Set(ByVal value As Boolean)
				' value is legend box is visible/not visible
				If (itsChart.LegendBox <> value) Then
					itsChart.LegendBox = value
					If value Then
						' FirstLabel is saved before zeroing and restored when the legend is
						' hidden again.
						itsFirstLabel = AxisX.FirstLabel
						AxisX.FirstLabel = 0
					Else
						AxisX.FirstLabel = itsFirstLabel
					End If
					OnLegendChanged(EventArgs.Empty)
				End If
			End Set
		End Property


		''' Gets or sets whether the cluster option is enabled.
		''' Default value determined by derived chart controls.
		''' Event: ClusterChanged
		Public Property Cluster() As Boolean
			Get
				Return itsChart.Cluster
			End Get
			Set(ByVal value As Boolean)
				If (itsChart.Cluster <> value) Then
					itsChart.Cluster = value
					OnClusterChanged(EventArgs.Empty)
				End If
			End Set
		End Property

		''' Gets or sets whether the point labels option is enabled.
		''' Default value determined by derived chart controls.
		''' Event: PointLabelsChanged
		Public Property PointLabels() As Boolean
			Get
				Return itsChart.PointLabels
			End Get
			Set(ByVal value As Boolean)
				If (itsChart.PointLabels <> value) Then
					itsChart.PointLabels = value
					OnPointLabelsChanged(EventArgs.Empty)
				End If
			End Set
		End Property

		''' Gets or sets whether the smooth option is enabled.
		''' Default value determined by derived chart controls.
		''' Event: SmoothChanged
		Public Property Smooth() As Boolean
			Get
				Return (itsChart.SmoothFlags <> SmoothFlags.None)
			End Get
			Set(ByVal value As Boolean)
				' Smoothing is all or nothing. The getter treats any nonzero flags as on.
				Dim flags As SmoothFlags = SmoothFlags.None
				If value Then : flags = SmoothFlags.All : End If

				If (itsChart.SmoothFlags <> flags) Then
					itsChart.SmoothFlags = flags

					' Keeps the toolbar command's check mark in step with the setting.
					itsChart.Commands(SmoothCommandID).Checked = value

					OnSmoothChanged(EventArgs.Empty)
				End If
			End Set
		End Property

		''' Restores the default chart settings.
		Public Sub Restore()
			' Re-load watcher.
			Dim graph As APGraph = itsGraph
			' Clearing Graph first unhooks the handlers while the graph restores itself. It also
			' gets past the same-instance early return in the Graph setter, so the reassignment
			' below rehooks and redisplays. Expects a graph to be set.
			Me.Graph = Nothing
			graph.Restore()

			Me.Graph = graph
		End Sub

#End Region

#Region "Additional Properties and Methods"

		Public Function GetMaxSampleIndex() As Integer
			Return GetMaxSampleIndex(itsGraph)
		End Function

		''' <summary>
		''' Returns the index of the last sample time not later than RunLength. Example: times {0,
		''' 2, 4, 6, 8} and RunLength 7.5; 8 exceeds it, the closest index is 4 (value 8), which
		''' still exceeds it, so the result is 3 (value 6). If every sample exceeds RunLength, the
		''' result is 0. Expects at least one sample time; callers check Count first.
		''' </summary>
		Public Function GetMaxSampleIndex(ByVal graph As APGraph) As Integer
			Dim index As Integer = graph.SampleTimes.Count - 1

			If graph.SampleTimes(index) > RunLength Then
				index = graph.SampleTimes.ClosestIndex(RunLength)
				If graph.SampleTimes(index) > RunLength Then
					index -= 1
					If index < 0 Then
						index = 0
					End If
				End If
			End If

			Return index
		End Function

        Public Sub SetDateRange(ByVal model As APModel)
            If Not IsNothing(model) Then
                Dim runLength As Double = model.GetTotalRunLength()
                ' Zero or negative run length falls back to 7 days.
                If runLength <= 0 Then
                    runLength = 7
                End If
                itsChart.SetDateRange(model.GetStartDate(), runLength)
            Else
                itsChart.SetDefaultDateRange()
            End If

            ' -1 is NoValue: no sample time is selected.
            itsChart.ClockTime = -1
        End Sub

        Dim itsFirstLabel As Integer = 0
        Public Sub BeginUpdate() Implements IChart.BeginUpdate
            itsChart.BeginUpdate()
            ' Must turn off First label on X Axis so labels don't get cut off with legend box.
            ' the Legend property set will turn on again the EndUpdate() below.
            If Legend AndAlso AxisX.FirstLabel <> 0 Then
                itsFirstLabel = AxisX.FirstLabel
                AxisX.FirstLabel = 0
            End If
        End Sub

        Public Sub EndUpdate() Implements IChart.EndUpdate
            If Legend AndAlso AxisX.FirstLabel <> 0 Then
                itsFirstLabel = AxisX.FirstLabel
                AxisX.FirstLabel = 0
            End If
            itsChart.EndUpdate()
        End Sub

        Public Sub Serialize(ByVal stream As System.IO.Stream) Implements IChart.Serialize
            itsChart.Serialize(stream)
        End Sub

        Public Sub Deserialize(ByVal stream As System.IO.Stream) Implements IChart.Deserialize
            itsChart.Deserialize(stream)
            ' Deserializing replaces chart settings, so the custom commands and legend flags are
            ' applied again.
            ConfigureCustomCommands(itsChart)
            ConfigureLegends(itsChart)
        End Sub

        Public Sub SetDateRange(ByVal start As Date, ByVal runLength As Double) Implements IChart.SetDateRange
            itsChart.SetDateRange(start, runLength)
        End Sub

        Public Sub SetDefaultDateRange() Implements IChart.SetDefaultDateRange
            itsChart.SetDefaultDateRange()
        End Sub

        Public Sub Print()
            itsChart.Printer.Print()
        End Sub

        Public Sub PrintDialog()
            itsChart.Printer.PrintDialog()
        End Sub

        Public Sub PrintPreview()
            itsChart.Printer.PrintPreview()
        End Sub

        Public Sub PageSetup()
            itsChart.Printer.PageSetup()
        End Sub

		''' Exports the chart to a file in a file format.
		Public Overloads Sub Export(ByVal format As FileFormat, ByVal fileName As String)
			Cursor = Cursors.WaitCursor

			Select Case (format)

				Case FileFormat.Bitmap : itsChart.Export(SysaVo.ChartFX.FileFormat.Bitmap, fileName)

				Case FileFormat.ContinuousReport
					' Only continuous report graphs export in this format; for any other graph
					' nothing is written.
					If (TypeOf itsGraph Is APContinuousReportGraph) Then _
					  DirectCast(itsGraph, APContinuousReportGraph).Export(fileName)

				Case FileFormat.Graph
					If (Not IsNothing(itsGraph)) Then
						' Import(Me) runs before Save, so the file reflects what it takes from
						' this chart.
						itsGraph.ChartData.Import(Me)
						itsGraph.Save(fileName)
					End If

				Case FileFormat.Text : itsChart.Export(SysaVo.ChartFX.FileFormat.Text, fileName)

				Case FileFormat.Metafile : itsChart.Export(SysaVo.ChartFX.FileFormat.Metafile, fileName)

			End Select

			Cursor = Cursors.Default
		End Sub

		''' Exports the chart to an image within the clipboard.
		Public Overloads Sub Export(ByVal format As FileFormat)
			Cursor = Cursors.WaitCursor

			' Only bitmap, metafile and text go to the clipboard; other formats do nothing.
			Select Case (format)

				Case FileFormat.Bitmap : itsChart.Export(SysaVo.ChartFX.FileFormat.Bitmap)

				Case FileFormat.Metafile : itsChart.Export(SysaVo.ChartFX.FileFormat.Metafile)

				Case FileFormat.Text : itsChart.Export(SysaVo.ChartFX.FileFormat.Text)

			End Select

			Cursor = Cursors.Default
		End Sub

#End Region

#Region " Graph Watching "

		''' Creates/removes handlers to allow a graph to watch for
		''' events that may require updating the chart.
		''' @param graph The graph whose events are to be handled.
		Private Sub Watch(ByVal graph As APGraph, Optional ByVal monitor As Boolean = True, Optional ByVal editing As Boolean = False)
			' A Nothing graph is ignored, so callers need no check.
			If (graph Is Nothing) Then : Return : End If

			With graph
				If (monitor) Then
					AddHandler .BeforeChartUpdate, AddressOf OnBeforeChartUpdate
					AddHandler .AfterChartUpdate, AddressOf OnAfterChartUpdate
					AddHandler .DirtyChanged, AddressOf OnGraphDirtyChanged

					If (editing) Then
						AddHandler .ModeChanged, AddressOf OnModeChanged
						AddHandler .TimeLabelerChanged, AddressOf OnTimeLabelerChanged
						' Called once at hook time so the graph's current labeler is watched
						' immediately.
						OnTimeLabelerChanged(graph, EventArgs.Empty)
					End If

				Else ' Unhook everything
					RemoveHandler .BeforeChartUpdate, AddressOf OnBeforeChartUpdate
					RemoveHandler .AfterChartUpdate, AddressOf OnAfterChartUpdate

					' Removing handlers that were never added, for example when editing was False,
					' does nothing in Visual Basic.
					RemoveHandler .ModeChanged, AddressOf OnModeChanged

					RemoveHandler .DirtyChanged, AddressOf OnGraphDirtyChanged

					RemoveHandler .TimeLabelerChanged, AddressOf OnTimeLabelerChanged
					' The time labeler stops being watched together with its graph.
					Watch(itsWatchingTimeLabeler, False)
				End If
			End With
		End Sub

		''' Creates/removes handlers to allow a time labeler to be watched.
		''' @param labeler The time labeler to watch.
		''' @param monitor True if watching; False otherwise.
		Private Sub Watch(ByVal labeler As APTimeLabeler, Optional ByVal monitor As Boolean = True)
			' A Nothing labeler is ignored; the watched labeler field is left as it was.
			If (labeler Is Nothing) Then : Return : End If

			With labeler
				If (monitor) Then
					' Both format events lead to the same redraw of the clock-time label.
					AddHandler labeler.FormatChange, AddressOf OnTimeLblFormatChange
					AddHandler labeler.FormatDetailChange, AddressOf OnTimeLblFormatChange
					itsWatchingTimeLabeler = labeler

				Else ' Unhook everything
					RemoveHandler labeler.FormatChange, AddressOf OnTimeLblFormatChange
					RemoveHandler labeler.FormatDetailChange, AddressOf OnTimeLblFormatChange
					itsWatchingTimeLabeler = Nothing
				End If
			End With
		End Sub

#End Region

#Region " Event Forwarders "

		''' Raises the DirtyChanged event.
		''' Forwarded from the underlying chart control.
		Protected Overridable Sub OnDirtyChanged(ByVal e As EventArgs)
			RaiseEvent DirtyChanged(Me, e)
		End Sub

		''' Raises the ChartTypeChanged event.
		''' Forwarded from the underlying chart control.
		Protected Sub OnChartTypeChanged(ByVal e As ChartTypeChangedEventArgs)
			RaiseEvent ChartTypeChanged(Me, e)
		End Sub

		''' Raises the SupportXValuesChanged event.
		''' Forwarded from the underlying chart control.
		Protected Sub OnSupportXValuesChanged(ByVal e As EventArgs)
			RaiseEvent SupportXValuesChanged(Me, e)
		End Sub

		''' Raises the HasAxisChanged event.
		''' Forwarded from the underlying chart control.
		Protected Sub OnHasAxisChanged(ByVal e As EventArgs)
			RaiseEvent HasAxisChanged(Me, e)
		End Sub

		''' Raises the DateViewChanged event.
		''' Forwarded from the underlying chart control.
		Protected Sub OnDateViewChanged(ByVal e As EventArgs)
			RaiseEvent DateViewChanged(Me, e)
		End Sub

		''' Raises the Show3DChanged event.
		''' Forwarded from the underlying chart control.
		Protected Overridable Sub OnShow3DChanged(ByVal e As EventArgs)
			RaiseEvent Show3DChanged(Me, e)
		End Sub

		''' Raises the SeriesLegendChanged event.
		''' Forwarded from the underlying chart control.
		Protected Overridable Sub OnSeriesLegendChanged(ByVal e As EventArgs)
			RaiseEvent SeriesLegendChanged(Me, e)
		End Sub

		''' Raises the LegendChanged event.
		''' Forwarded from the underlying chart control.
		Protected Overridable Sub OnLegendChanged(ByVal e As EventArgs)
			RaiseEvent LegendChanged(Me, e)
		End Sub

		''' Raises the ToolBarChanged event.
		''' Forwarded from the underlying chart control.
		Protected Overridable Sub OnToolBarChanged(ByVal e As EventArgs)
			RaiseEvent ToolBarChanged(Me, e)
		End Sub

		''' Raises the ClusterChanged event.
		''' Forwarded from the underlying chart control.
		Protected Overridable Sub OnClusterChanged(ByVal e As EventArgs)
			RaiseEvent ClusterChanged(Me, e)
		End Sub

		''' Raises the PointLabelsChanged event.
		''' Forwarded from the underlying chart control.
		Protected Overridable Sub OnPointLabelsChanged(ByVal e As EventArgs)
			RaiseEvent PointLabelsChanged(Me, e)
		End Sub

		''' Raises the SmoothChanged event.
		''' Forwarded from the underlying chart control.
		Protected Overridable Sub OnSmoothChanged(ByVal e As EventArgs)
			RaiseEvent SmoothChanged(Me, e)
		End Sub

#End Region

#Region " Event Handlers "

		Private Sub OnChartDirtyChanged(ByVal sender As Object, ByVal e As EventArgs) Handles itsChart.DirtyChanged
			' The chart's dirty state flows through Dirty, which also updates the graph and raises
			' DirtyChanged.
			Me.Dirty = CType(sender, APChartFXChart).Dirty
		End Sub

		Private Sub OnInternalGraphCommand(ByVal sender As Object, ByVal e As CommandUIEventArgs) Handles itsChart.UserCommand
			Dim chart As APChartFXChart = DirectCast(sender, APChartFXChart)
			If Not IsNothing(itsGraph) Then
				Select Case (e.ID)
					Case GraphCommandID.TimeMode
						itsGraph.Mode = GraphMode.Time
						e.Handled = True

					Case GraphCommandID.StatisticMode
						itsGraph.Mode = GraphMode.Statistic
						e.Handled = True

					Case GraphCommandID.ViewInIncrements

						Dim command As Command = chart.Commands(GraphCommandID.ViewInIncrements)
						itsGraph.ViewIndividualTimes = command.Checked
						e.Handled = True
				End Select
			End If
		End Sub

		' Handle commands associated with the chart.
		Private Sub OnChartInternalCommand(ByVal sender As Object, ByVal e As CommandUIEventArgs) Handles itsChart.InternalCommand
			Select Case (e.ID)

				Case CommandID.Chart3D
					Me.Show3D = Not Me.Show3D
					e.Handled = True

				Case CommandID.SerLegBox
					Me.SeriesLegend = Not Me.SeriesLegend
					e.Handled = True

				Case CommandID.LegendBox
					Me.Legend = Not Me.Legend
					e.Handled = True

				Case CommandID.ToolBar
					Me.ToolBar = Not Me.ToolBar
					e.Handled = True

				Case CommandID.Cluster
					Me.Cluster = Not Me.Cluster
					e.Handled = True

				Case 29469 ' Point labels
					Me.PointLabels = Not Me.PointLabels
					e.Handled = True

				Case SmoothCommandID
					Me.Smooth = Not Me.Smooth
					e.Handled = True

			End Select
		End Sub

		''' Handles a request by the chart control to update the
		''' chart type.
		Private Sub OnChartChartTypeChanged(ByVal sender As Object, ByVal e As ChartTypeChangedEventArgs) Handles itsChart.ChartTypeChanged
			OnChartTypeChanged(e)
		End Sub

		''' Handles a request by the chart control to update the
		''' SupportXValues property.
		Private Sub OnChartSupportXValuesChanged(ByVal sender As Object, ByVal e As EventArgs) Handles itsChart.SupportXValuesChanged
			OnSupportXValuesChanged(e)
		End Sub

		Private Sub OnChartHasAxisChanged(ByVal sender As Object, ByVal e As EventArgs) Handles itsChart.HasAxisChanged
			' Legend flags depend on whether axes are shown, so they are reapplied when that
			' changes.
			ConfigureLegends(DirectCast(sender, APChartFXChart))
			OnHasAxisChanged(e)
		End Sub

		Private Sub OnToolBarChanged(ByVal sender As Object, ByVal e As EventArgs) Handles itsChart.ToolBarChanged
			OnToolBarChanged(e)
		End Sub

		''' Handles a request by the chart control to update the
		''' date view.
		Private Sub OnDateViewChanged(ByVal sender As Object, ByVal e As EventArgs) Handles itsChart.DateViewChanged
			Dim graphExists As Boolean = Not IsNothing(itsGraph)

			Dim clockTime As Double = Me.ClockTime
			' A clock time past the run length is pulled back to the last sample inside the run,
			' or to NoValue when there are no samples.
			If (graphExists AndAlso (Me.ClockTime >= 0) AndAlso (Me.ClockTime > Me.RunLength)) Then
				If (itsGraph.SampleTimes.Count > 0) Then
					clockTime = itsGraph.SampleTimes.Item(GetMaxSampleIndex)
				Else
					clockTime = NoValue
				End If
			End If

			' The event is forwarded only when the clock time needed no correction. Otherwise the
			' corrected value is assigned instead.
			If (clockTime = Me.ClockTime) Then
				OnDateViewChanged(e)

				' When the graph is bound to another chart, it is briefly bound to this one and
				' released again so it updates here.
				If (graphExists AndAlso (Not itsGraph.ChartData.Chart Is Me)) Then
					BeginUpdateFromGraph(itsGraph)
					EndUpdateFromGraph(itsGraph)
				End If

			Else
				Me.ClockTime = clockTime
			End If
		End Sub

		Private Sub OnBeforeChartUpdate(ByVal sender As Object, ByVal e As CancelEventArgs)
			Dim cancel As Boolean = e.Cancel

			Dim graph As APGraph = CType(sender, APGraph)
			Dim numSampleTimes As Integer = graph.SampleTimes.Count

			Dim hasExcludedSamples As Boolean = False
			If (graph.ChartData.Chart Is Me) Then
				' The wait cursor set here is reset in OnAfterChartUpdate under the same chart
				' check.
				Cursor = Cursors.WaitCursor

				' True means ClockTime was just moved, and the update at the old time is
				' cancelled.
				cancel = UpdateClockTimeIfNeeded()

				If ((Not cancel) AndAlso (Me.ClockTime >= 0) AndAlso (numSampleTimes > 0)) Then

					Dim maxScrollIndex As Integer = GetMaxSampleIndex(graph)
					Dim currentMaxScrollIndex As Integer = GetMax(itsSampleScrollBar)

					If (currentMaxScrollIndex <> maxScrollIndex) Then

						' If the thumb sat on the last position before the range changed, it is
						' moved to the new last sample so the view keeps following the newest
						' data. Setting the value goes through OnSampleScrollChanged and changes
						' ClockTime, so this update is cancelled in favour of the one that change
						' causes.
						Dim scrollToLast As Boolean = (currentMaxScrollIndex = GetValue(itsSampleScrollBar))
						SetMax(itsSampleScrollBar, maxScrollIndex)

						If (scrollToLast) Then
							cancel = True
							SetValue(itsSampleScrollBar, maxScrollIndex)
						End If

					End If

				End If

				' The excluded-samples warning shows only when the run extends past the last
				' sample time that was kept.
				If (itsGraph.Samples.HasExcludedSamples AndAlso (numSampleTimes > 0)) Then _
				  hasExcludedSamples = (Me.RunLength > graph.SampleTimes.Item(numSampleTimes - 1))

				' Set chart data.
				e.Cancel = cancel
				If (Not cancel) Then
					itsChart.ControlsEnabled = (numSampleTimes > 0)
					itsSampleTimesExcludedPanel.Visible = hasExcludedSamples
					DisplaySamplesAtTime(Me.ClockTime)
				End If
			End If
		End Sub

		Private Sub OnAfterChartUpdate(ByVal sender As Object, ByVal e As EventArgs)
			Dim graph As APGraph = CType(sender, APGraph)

			' Save first label here. It could of been set during Update under Legends.
			itsFirstLabel = AxisX.FirstLabel
			' Must turn off First label on X Axis so labels don't get cut off with legend box.
			If Legend Then AxisX.FirstLabel = 0

			If (graph.ChartData.Chart Is Me) Then
				Cursor = Cursors.Default
			End If
		End Sub

		Private Sub DisableChartUpdate(ByVal sender As Object, ByVal e As ComponentModel.CancelEventArgs)
			e.Cancel = True
		End Sub

		Private Sub OnModeChanged(ByVal sender As Object, ByVal e As EventArgs)
			Dim commandIndex As Integer
			Dim graph As APGraph = CType(sender, APGraph)

			Select Case (graph.Mode)
				Case GraphMode.Time : commandIndex = GraphCommandID.TimeMode
				Case GraphMode.Statistic : commandIndex = GraphCommandID.StatisticMode
			End Select

			If (Not itsChart.Commands(commandIndex).Checked) Then
				itsChart.Commands(commandIndex).Checked = True
			End If

		End Sub

		Private Sub OnGraphDirtyChanged(ByVal sender As Object, ByVal e As EventArgs)
			Dim graph As APGraph = CType(sender, APGraph)
			If (graph Is itsGraph) Then
				' Graph events may arrive on another thread, so the update is marshalled to the
				' control's thread.
				If (Not Me.InvokeRequired) Then
					OnGraphDirtyChanged()
				Else
					Dim UpdateGraphDirty As New MethodInvoker(AddressOf OnGraphDirtyChanged)
					Me.Invoke(UpdateGraphDirty)
				End If
			End If
		End Sub

		Private Sub OnGraphDirtyChanged()
			Dim graph As APGraph = itsGraph

			' With clean-only display, the chart is refreshed and marked clean only when the graph
			' becomes clean. Dirty graph states are not shown. Otherwise Dirty simply mirrors the
			' graph.
			If (itsCleanOnlyDisplayFlag) Then
				If (Not graph.Dirty) Then
					DisplayGraph(graph)
					Dirty = False
				End If

			Else
				Dirty = graph.Dirty

			End If

		End Sub

		Private Sub OnTimeLblFormatChange(ByVal sender As Object, ByVal e As EventArgs)
			DisplayTime(itsGraph.ChartData.ClockTime)
		End Sub

		Protected Overridable Sub OnTimeLabelerChanged(ByVal sender As Object, ByVal e As EventArgs)
			' Only one labeler is watched at a time. The previous one is unhooked before the
			' graph's current labeler is hooked.
			Watch(itsWatchingTimeLabeler, False)
			Watch(itsGraph.TimeLabeler, True)
		End Sub

		' Handles the change of the value of the scroll bar.
		Private Sub OnSampleScrollChanged(ByVal sender As Object, ByVal e As EventArgs)
			Dim hScroll As HScrollBar = CType(sender, HScrollBar)
			' Value indexes SampleTimes directly; the scroll range is kept at 0..GetMaxSampleIndex
			' by DisplaySamplesAtTime and OnBeforeChartUpdate.
			Dim clockTime As Double = itsGraph.SampleTimes.Item(hScroll.Value)
			If (clockTime <> itsChart.ClockTime) Then
				itsChart.ClockTime = clockTime
			Else
				' If the time is unchanged, assigning ClockTime would not signal a change, so the
				' date-view handler is called directly to refresh.
				OnDateViewChanged(itsChart, e)
			End If
		End Sub

#End Region

#Region " Private "

		''' Initializes a chart for ZalvaNex AP.
		Private Sub InitializeChart(ByVal chart As APChartFXChart)
			' The images must be added before ConfigureCustomCommands, which reads the two image
			' indices.
			Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly

			With chart
				' Add custom images.
				itsTimeImageIndex = _
				  .Commands.AddPicture(Image.FromStream(assembly.GetManifestResourceStream("TimeMode.ico")))
				itsStatImageIndex = _
				  .Commands.AddPicture(Image.FromStream(assembly.GetManifestResourceStream("StatisticMode.ico")))

				' Add custom commands.
				ConfigureCustomCommands(itsChart)
				ConfigureLegends(itsChart)

				' Adjust the toolbar.
				.ToolBarObj.InsertAt(4, 1)
				' Item 4 is written before the first three items are removed, so it refers to the
				' layout after the insert.
				.ToolBarObj.Item(4) = chart.Commands(GraphCommandID.GraphMode).ID
				.ToolBarObj.RemoveAt(0, 3)

				' Expand menus with our command compositions.
				With .Commands(CommandID.Edit)
					' Two sub-commands are inserted at position 4, which the next two lines fill.
					.InsertSubCommands(2, 4)
					.SubCommandID(4) = GraphCommandID.GraphMode
					.SubCommandID(5) = GraphCommandID.ViewInIncrements
				End With
			End With
		End Sub

		Private Sub ConfigureCustomCommands(ByVal chart As APChartFXChart)
			With chart

				' Add time mode
				With .Commands.AddCommand(GraphCommandID.TimeMode)
					.Style = CommandStyle.RadioButton Or CommandStyle.ShowImage Or CommandStyle.ShowText
					.Picture = itsTimeImageIndex
					.Text = "Time"
					.Checked = (IsNothing(itsGraph) OrElse (itsGraph.Mode = GraphMode.Time))
				End With

				' Add statistic mode
				With .Commands.AddCommand(GraphCommandID.StatisticMode)
					.Style = CommandStyle.RadioButton Or CommandStyle.ShowText
					.Picture = itsStatImageIndex
					.Text = "Statistic"
					.Checked = (IsNothing(itsGraph) OrElse (itsGraph.Mode = GraphMode.Statistic))
				End With

				' Add graph mode
				With .Commands.AddCommand(GraphCommandID.GraphMode)
					.Style = CType(328, CommandStyle)
					.Text = "Mode"
					' Makes room for the two mode sub-commands filled in below.
					.SubCommandID.InsertSubCommands(2, 0)
					.SubCommandID(0) = chart.Commands(GraphCommandID.TimeMode).ID
					.SubCommandID(1) = chart.Commands(GraphCommandID.StatisticMode).ID
				End With

				' Add view individual times command
				With .Commands.AddCommand(GraphCommandID.ViewInIncrements)
					.Style = CommandStyle.ToggleButton Or CommandStyle.ShowText
					.Picture = -1
					.Text = "Scroll Through Times"
					.Checked = False
				End With

			End With
		End Sub

		Private Shared Sub ConfigureLegends(ByVal chart As APChartFXChart)
			' Series and value legends swap their flag sets depending on whether axes are present.
			If (chart.HasAxis) Then
				chart.SerLegBoxObj.Flags = ClusteredLegendFlags
				chart.LegendBoxObj.Flags = MarkerLegendFlags
			Else
				chart.SerLegBoxObj.Flags = MarkerLegendFlags
				chart.LegendBoxObj.Flags = ClusteredLegendFlags
			End If
			' 2010-03-18: These two lines are needed here. Restores some sort of spacing in very specific situations
			chart.SerLegBoxObj.SizeToFit()
			chart.LegendBoxObj.SizeToFit()
		End Sub

		Private Sub DisplayGraph(ByVal graph As APGraph)
			' Marshals to the UI thread and re-enters this method there with the same graph.
			If Not Me.InvokeRequired Then
				BeginUpdateFromGraph(graph, True)

				OnModeChanged(graph, EventArgs.Empty)

				' Set chart details to match desired details of graph.
				itsChart.ControlsEnabled = (graph.SampleTimes.Count > 0)

				EndUpdateFromGraph(graph)
			Else
				Dim display As New DisplayGraphHandler(AddressOf DisplayGraph)
				Me.Invoke(display, New Object() {graph})
			End If
		End Sub

		Private Sub BeginUpdateFromGraph(ByVal graph As APGraph, Optional ByVal readChartData As Boolean = False)
			' Remembered so EndUpdateFromGraph can restore it. The field is only non-Nothing
			' between BeginUpdateFromGraph and EndUpdateFromGraph.
			itsGraphOldChart = graph.ChartData.Chart

			' Chart data is pushed into this control only when asked (from DisplayGraph). The
			' date-view path rebinds without copying.
			If (readChartData) Then graph.ChartData.Export(Me)

			graph.ChartData.Chart = Me
		End Sub

		Private Sub EndUpdateFromGraph(ByVal graph As APGraph)
			' With clean-only display, the graph is handed back to the chart it had before.
			' DisableChartUpdate is attached only around that assignment, so any BeforeChartUpdate
			' it raises is cancelled and nothing is redrawn for the old chart.
			If ((itsCleanOnlyDisplayFlag) AndAlso Not (itsGraphOldChart Is Me)) Then
				AddHandler graph.BeforeChartUpdate, AddressOf DisableChartUpdate
				graph.ChartData.Chart = itsGraphOldChart
				RemoveHandler graph.BeforeChartUpdate, AddressOf DisableChartUpdate
			End If

			' Cleared so a stale chart is not restored by a later EndUpdateFromGraph.
			itsGraphOldChart = Nothing
		End Sub

		''' If the graph has sample times, then set the clock time to
		''' the last time.
		Private Function UpdateClockTimeIfNeeded() As Boolean
			Dim clockTime As Double = Me.ClockTime

			Dim graphExists As Boolean = Not IsNothing(itsGraph)
			Dim sampleIndex As Integer = -1

			Dim changed As Boolean = False

			' A clock time that is not one of the sample times snaps to the last sample inside the
			' run. With no graph, no samples or a negative clock time, it becomes NoValue. Returns
			' True only when ClockTime was actually reassigned.
			If (graphExists AndAlso (clockTime >= 0)) Then
				sampleIndex = itsGraph.SampleTimes.IndexOf(clockTime)
				If ((sampleIndex = -1) AndAlso (itsGraph.SampleTimes.Count > 0)) Then
					sampleIndex = GetMaxSampleIndex
					clockTime = itsGraph.SampleTimes.Item(sampleIndex)
				End If
			End If

			If (sampleIndex = -1) Then : clockTime = APChart.NoValue : End If

			If (clockTime <> Me.ClockTime) Then
				Me.ClockTime = clockTime
				changed = True
			End If

			' Return whether clock time was changed.
			Return changed
		End Function

		Private Sub DisplaySamplesAtTime(ByVal clockTime As Double)

			Dim maxScrollIndex As Integer = 0
			Dim scrollIndex As Integer = 0

			Dim graphExists As Boolean = Not IsNothing(itsGraph)
			Dim sampleIndex As Integer = -1
			Dim hasExcludedSamples As Boolean = False

			If (graphExists) Then
				sampleIndex = itsGraph.SampleTimes.IndexOf(clockTime)
			End If

			' The scroll handler is detached while Maximum and Value are set from code. Otherwise
			' those assignments would run OnSampleScrollChanged, which writes ClockTime and starts
			' another update from inside this one.
			RemoveHandler itsSampleScrollBar.ValueChanged, AddressOf OnSampleScrollChanged

			' With no matching sample, Maximum and Value stay 0, leaving a single-position scroll
			' bar.
			If (sampleIndex >= 0) Then
				maxScrollIndex = GetMaxSampleIndex
				scrollIndex = sampleIndex
			End If

			' Update chart to display scroll bar.
			SetVisible(itsGraphControlsPanel, (Not clockTime < 0))

			' Maximum is set before Value so the new value is within range when assigned.
			SetMax(itsSampleScrollBar, maxScrollIndex)
            SetValue(itsSampleScrollBar, scrollIndex)

			DisplayTime(clockTime)

			Dim command As Command = itsChart.Commands(GraphCommandID.ViewInIncrements)
			If (graphExists) AndAlso (command.Checked <> itsGraph.ViewIndividualTimes) Then
				command.Checked = itsGraph.ViewIndividualTimes
			End If
			command = Nothing

			' Reattached only after all programmatic scroll changes, so later handler calls come
			' only from the user or from SetValue in OnBeforeChartUpdate.
			AddHandler itsSampleScrollBar.ValueChanged, AddressOf OnSampleScrollChanged
		End Sub

		Private Sub DisplayTime(ByVal clockTime As Double)
			Dim clockTimeString As String = String.Empty
			If (clockTime >= 0) Then
				' Clock time is in days. Example: 1.5 days * 864,000,000,000 ticks per day =
				' 1,296,000,000,000 ticks, which is 36 hours.
				Dim clockTimeSpan As New TimeSpan(CType(clockTime * System.TimeSpan.TicksPerDay, Long))
				clockTimeString = itsGraph.TimeLabeler.FormatLabel(clockTimeSpan)
			End If
			SetText(itsClockTimeLabel, clockTimeString)
		End Sub

#End Region

#Region " Delegates "

        Private Delegate Sub DisplayGraphHandler(ByVal graph As APGraph)
        Delegate Sub SetTextHandler(ByVal control As Control, ByVal text As String)
        Delegate Sub SetVisibleHandler(ByVal control As Control, ByVal visible As Boolean)
        Delegate Sub SetValueHandler(ByVal scrollBar As ScrollBar, ByVal value As Integer)
        Delegate Function GetVisibleHandler(ByVal control As Control) As Boolean
        Delegate Function GetValueHandler(ByVal scrollBar As ScrollBar) As Integer

        Private Shared Sub SetText(ByVal control As Control, ByVal text As String)
            ' Each helper invokes itself on the control's thread when called from another one.
            If Not control.InvokeRequired Then
                control.Text = text
            Else
                Dim change As New SetTextHandler(AddressOf SetText)
                control.Invoke(change, New Object() {control, text})
            End If
        End Sub

        Private Shared Sub SetVisible(ByVal control As Control, ByVal visible As Boolean)
            If Not control.InvokeRequired Then
                control.Visible = visible
            Else
                Dim change As New SetVisibleHandler(AddressOf SetVisible)
                control.Invoke(change, New Object() {control, visible})
            End If
        End Sub

        Private Shared Sub SetMax(ByVal scrollBar As ScrollBar, ByVal value As Integer)
            If Not scrollBar.InvokeRequired Then
                scrollBar.Maximum = value
            Else
                Dim change As New SetValueHandler(AddressOf SetMax)
                scrollBar.Invoke(change, New Object() {scrollBar, value})
            End If
        End Sub

        Private Shared Sub SetValue(ByVal scrollBar As ScrollBar, ByVal value As Integer)
            If Not scrollBar.InvokeRequired Then
                scrollBar.Value = value
            Else
                Dim change As New SetValueHandler(AddressOf SetValue)
                scrollBar.Invoke(change, New Object() {scrollBar, value})
            End If
        End Sub

        Private Shared Function GetVisible(ByVal control As Control) As Boolean
            If Not control.InvokeRequired Then
                Return control.Visible
            Else
                Dim change As New GetVisibleHandler(AddressOf GetVisible)
                Return CBool(control.Invoke(change, New Object() {control}))
            End If
        End Function

        Private Shared Function GetMax(ByVal scrollBar As ScrollBar) As Integer
            If Not scrollBar.InvokeRequired Then
                Return scrollBar.Maximum
            Else
                Dim change As New GetValueHandler(AddressOf GetMax)
                Return CInt(scrollBar.Invoke(change, New Object() {scrollBar}))
            End If
        End Function

        Private Shared Function GetValue(ByVal scrollBar As ScrollBar) As Integer
            If Not scrollBar.InvokeRequired Then
                Return scrollBar.Value
            Else
                Dim change As New GetValueHandler(AddressOf GetValue)
                Return CInt(scrollBar.Invoke(change, New Object() {scrollBar}))
            End If
        End Function

#End Region

#Region " Fields "

        Private itsGraph As APGraph
        Private itsDirtyFlag As Boolean = False
#End Region

#Region " Variables "

        ''' <summary>
        ''' Clean-only display is on by default.
        ''' </summary>
        Private itsCleanOnlyDisplayFlag As Boolean = True
        Private itsWatchingTimeLabeler As APTimeLabeler
        ''' <summary>
        ''' Set only between BeginUpdateFromGraph and EndUpdateFromGraph.
        ''' </summary>
        Private itsGraphOldChart As IChart = Nothing

#End Region

#Region " Constants "

        Private itsTimeImageIndex As Integer
        Private itsStatImageIndex As Integer

        ''' No value for clocktime.
        Private Const NoValue As Double = -1

        ''' Chart command that toggles smoothing.
        Private Const SmoothCommandID As Integer = 29520

        ''' Legend box flags.
        Private Const ClusteredLegendFlags As LegendBoxFlag = CType(4, LegendBoxFlag)
        Private Const MarkerLegendFlags As LegendBoxFlag = CType(36, LegendBoxFlag)

#End Region

#Region " -Internal- "

		''' <summary>
		''' Command IDs for the custom commands added in ConfigureCustomCommands.
		''' </summary>
		Private Enum GraphCommandID
			TimeMode = 4
			StatisticMode = 5
			GraphMode = 6
			ViewInIncrements = 7
		End Enum

#End Region

    End Class

End Namespace
