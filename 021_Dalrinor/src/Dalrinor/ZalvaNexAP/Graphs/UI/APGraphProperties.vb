' Provides an editor for one graph: an APChart preview sits in a panel, and the graph's settings
' are shown in controls whose edits are written straight into the graph being edited. Assigning
' Graph unhooks the edit handlers from the old graph, swaps the chart's graph, fills the controls
' with DisplayData and only then hooks the handlers again, so filling the controls never writes
' back into the graph. CommitChanges pulls the chart's edits into the graph, updates the graph
' list entry found under the original name, raises ChangesCommitted and takes a backup;
' AbortChanges and the "No" answer restore the chart and redisplay. The Options object's change
' events are watched to refresh the name display and the sampling summary. Continuous-report
' graphs also get the sampling, statistics and runtime sections, while other graphs hide them.
Imports Dalrinor.ZalvaNexAP.UI.ControlUtils
Imports System.ComponentModel
Imports Dalrinor.ZalvaNexAP.Collections
Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.UI

Imports ChartFX.WinForms

Namespace Dalrinor.ZalvaNexAP.Graphs.UI
''' -----------------------------------------------------------------------------
''' <summary>
''' Provides a control for editing the details of a graph.
''' </summary>
''' -----------------------------------------------------------------------------
<DesignTimeVisible(True), ToolboxItem(True), _
 Description("Provides a control for editing the details of a graph.")> _
Partial Public Class APGraphProperties

   ''' <summary>
   ''' Holds the graph being edited, and Graph reads through it. Its Dirty flag decides whether
   ''' commit and abort do any work, and WithEvents lets OnDirtyChanged follow that flag.
   ''' </summary>
   Private WithEvents itsChart As APChart

   ''' <summary>
   ''' Uses a new default options object.
   ''' </summary>
   Public Sub New()
      Me.New(New APGraphEditorOptions())
   End Sub

   ''' <summary>
   ''' InitializeComponent must run before Options is assigned, because the Options setter writes to
   ''' the notification list and the statistics editor. Graph returns Nothing while itsChart is
   ''' still unset, so the sampling summary built here has a blank start time and run length.
   ''' </summary>
   Public Sub New(ByVal editorOptions As APGraphEditorOptions)
      MyBase.New()

      'This call is required by the Windows Form Designer.
      InitializeComponent()

      Options = editorOptions
      itsChart = New APChart
      ' The chart is editable and fills the preview panel, so its edits set Dirty.
      itsChart.ReadOnly = False
      itsChart.CleanOnlyDisplay = False
      itsChart.Dock = DockStyle.Fill
      pnlPreview.Controls.Add(itsChart)

      ' Gives the interval unit combo a default before any graph is shown.
      cbxSamplingIntervalUnit.SelectedItem = DateTimeIncrement.DAY
   End Sub

#Region " Properties "

   Public Event ChangesCommitted As EventHandler
   Public Event ChangesAborted As EventHandler
   ''' <summary>
   ''' When Nothing, CommitChanges may prompt before saving a continuous-report graph. Graph's
   ''' setter passes it to the chart's date range and DisplayStats passes it to the statistics
   ''' editor, so it should be set before Graph.
   ''' </summary>
   Private itsModel As APModel
   ''' <summary>
   ''' Optional. When set, commits add to it or update it, and name edits are checked against it for
   ''' clashes.
   ''' </summary>
   Private itsGraphList As APGraphCollection
   ''' <summary>
   ''' Name the graph had when it was assigned or last committed. Because name edits reach the graph
   ''' at once, this is the only key that still finds the graph's entry in the list. It is empty
   ''' when there is no graph.
   ''' </summary>
   Private itsOriginalGraphName As String = String.Empty
   Private itsOptions As APGraphEditorOptions

   Public Property GraphList() As APGraphCollection
      Get
         Return itsGraphList
      End Get
      Set(ByVal value As APGraphCollection)
         itsGraphList = value
      End Set
   End Property

   ''' <summary>
   ''' Same cast, applied to the graph currently being edited.
   ''' </summary>
   Public Function GetCRGraphDef() As APContinuousReportGraphDef
      Return GetCRGraphDef(Graph)
   End Function

   Public Function HasCRGraphDef() As Boolean
      Return (TypeOf Graph Is APContinuousReportGraphDef)
   End Function

   ''' <summary>
   ''' Returns Nothing for a null graph or for any graph that is not a continuous-report definition,
   ''' so callers test the result instead of the type.
   ''' </summary>
   Public Shared Function GetCRGraphDef(ByVal graph As APGraph) As APContinuousReportGraphDef
      Dim dataContainer As APContinuousReportGraphDef = Nothing
      If Not IsNothing(graph) AndAlso TypeOf graph Is APContinuousReportGraphDef Then
         dataContainer = CType(graph, APContinuousReportGraphDef)
      End If
      Return dataContainer
   End Function

   ''' <summary>
   ''' Returns True at once when the chart is not dirty. Otherwise the result defaults to Yes, and
   ''' only a model-less continuous-report graph is run through the options prompt. Yes saves, No
   ''' discards the edits and still counts as success, and any other answer keeps the edits and
   ''' returns False. Any exception is shown in a message box and returns False.
   ''' </summary>
   Public Function CommitChanges() As Boolean
      Dim success As Boolean = False
      Dim result As DialogResult = System.Windows.Forms.DialogResult.Yes
      Dim indexInGraphList As Integer

      If itsChart.Dirty Then
         Try
            Cursor = Cursors.WaitCursor
            ' Graphs edited without a model may need confirmation before a continuous-report
            ' definition is saved.
            If itsModel Is Nothing AndAlso HasCRGraphDef() Then
               result = Options.PromptForNonGenenicGraphIfNeeded(GetCRGraphDef())
            End If
            Select Case result
               Case System.Windows.Forms.DialogResult.Yes
                  ' Validate name first
                  ValidateFileName(Graph.Name)
                  Graph.ChartData.Import(itsChart)
                  If Not IsNothing(itsGraphList) Then
                     ' Looks the graph up by its original name, because OnGraphNameChanged has
                     ' already put the new name on the graph.
                     indexInGraphList = itsGraphList.IndexOf(itsOriginalGraphName)
                     If indexInGraphList <> -1 Then
                        ' After a rename the index is looked up again under the new name before
                        ' the slot is written.
                        If NameHasChanged Then
                           itsGraphList.Rename(itsOriginalGraphName, Graph.Name)
                           indexInGraphList = itsGraphList.IndexOf(Graph.Name)
                        End If
                        ' The slot is overwritten only when it holds a different object from the
                        ' one being edited.
                        If itsGraphList(indexInGraphList) IsNot Graph Then
                           itsGraphList(indexInGraphList) = Graph
                        End If
                     Else
                        ' No entry exists under the original name, so the graph is added as a new
                        ' one.
                        itsGraphList.Add(Graph)
                     End If
                  End If
                  ' Handlers run before the backup and before Dirty is cleared.
                  OnChangesCommitted(EventArgs.Empty)
                  Graph.Backup()
                  ' Later commits then find the entry under the name just saved. For example,
                  ' "Cost" renamed to "Margin" is found as "Margin" next time.
                  itsOriginalGraphName = Graph.Name
                  itsChart.Dirty = False
                  success = True
               ' Discards the edits like AbortChanges does, but raises no ChangesAborted event.
               Case System.Windows.Forms.DialogResult.No
                  RestoreGraph()
                  success = True
               ' These answers leave the edits in place and success stays False, so btnOK keeps
               ' the editor open.
               Case System.Windows.Forms.DialogResult.Cancel, System.Windows.Forms.DialogResult.Abort, System.Windows.Forms.DialogResult.Retry, System.Windows.Forms.DialogResult.Ignore
            End Select
         Catch Ex As Exception
            ReportError(Ex)
         Finally
            Cursor = System.Windows.Forms.Cursors.Default
         End Try
      Else
         success = True
      End If
      Return success
   End Function

   ''' <summary>
   ''' Returns True with no event when there is nothing to undo. ChangesAborted is raised only after
   ''' the restore succeeds, and a failure is reported and returns False.
   ''' </summary>
   Public Function AbortChanges() As Boolean
      Dim success As Boolean = False

      If itsChart.Dirty Then
         Try
            Cursor = Cursors.WaitCursor
            RestoreGraph()
            success = True
            OnChangesAborted(EventArgs.Empty)
         Catch Ex As Exception
            ReportError(Ex)
         Finally
            Cursor = System.Windows.Forms.Cursors.Default
         End Try
      Else
         success = True
      End If
      Return success
   End Function

   ''' <summary>
   ''' The edit handlers are unhooked while the chart is restored and the controls refilled, so
   ''' repopulating the controls does not write their values back into the graph. They are hooked
   ''' again at the end.
   ''' </summary>
   Private Sub RestoreGraph()
      Dim originalGraph As APGraph = Graph
      UnhookHandlersForEditing()
      itsChart.Restore()
      itsChart.Dirty = False
      DisplayData(originalGraph)
      HookupHandlersForEditing()
   End Sub

   ''' <summary>
   ''' Does nothing for a null graph. The sampling, statistics and runtime sections are shown only
   ''' for continuous-report graphs.
   ''' </summary>
   Private Sub DisplayData(ByVal graph As APGraph)
      Dim hasGraph As Boolean = Not IsNothing(graph)
      Dim isCRGraph As Boolean = False
      Dim graphDef As APContinuousReportGraphDef

      graphDef = GetCRGraphDef(graph)
      isCRGraph = Not IsNothing(graphDef)

      If hasGraph Then
         With graph
            DisplayGeneral(.Name, .Description, .UseNameAsTitle)
            DisplayLabels(.ValueLabelMask, .LabelStepper, .TimeLabeler)
         End With

         tbSampling.Visible = isCRGraph
         tbStatistitcs.Visible = isCRGraph
         grpRuntimeOptions.Visible = isCRGraph

         If isCRGraph Then
            With graphDef
               ' Statistics are displayed before sampling so that the notification list already
               ' has its entity type when DisplaySampling selects a notification.
               DisplayRuntime(.RuntimeGraph, .RuntimeRefresh)
               DisplayStats(.StatisticGroups, .Unit)
               DisplaySampling(.Sampling)
            End With
         End If
      End If
   End Sub

   ''' <summary>
   ''' Builds the sampling summary label from a resource template. Interval sampling shows the
   ''' chart's start time, formatted with DateFormat, and its run length, both blank when there is
   ''' no graph. Event sampling shows the entity name, using the configured name type, and the
   ''' selected notification, each blank when nothing is available.
   ''' </summary>
   Private Sub RefreshSamplingDetails()
      Dim detailsMsg As String = String.Empty
      Dim startTime As String = String.Empty
      Dim runLength As String = String.Empty
      Dim notificationEntity As String = String.Empty
      Dim notificationStatus As String = String.Empty

      If radSamplingInterval.Checked Then
         If Not IsNothing(Graph) Then
            startTime = itsChart.Start.ToString(DateFormat)
            runLength = itsChart.RunLength.ToString()
         End If
         detailsMsg = ResourceFactory.Format("SamplingDetails.Interval", startTime, runLength)
      Else
         With lbxSamplingEventNotification
            If Not IsNothing(.EntityType) Then
               notificationEntity = .EntityType.Name(EntityStatisticNameType)
            End If
            If .SelectedItems.Count > 0 Then
               notificationStatus = .SelectedItem.Description
            End If
         End With
         detailsMsg = ResourceFactory.Format("SamplingDetails.Event", notificationEntity, notificationStatus)
      End If

      lblSamplingDetails.Text = detailsMsg
   End Sub

   ''' <summary>
   ''' Rejects a null or empty name and any name holding a character Windows forbids in file names,
   ''' throwing ArgumentException with a resource message. For example, "Q1/Q2" fails at the '/'.
   ''' </summary>
   Private Sub ValidateFileName(ByVal fileName As String)
      If fileName Is Nothing OrElse fileName.Length = 0 Then
         Throw New ArgumentException(ResourceFactory.GetString("GraphName.Empty"))
      Else
         ' A Static local, so the array is built once per instance and kept between calls.
         Static invalidChars() As Char = New Char() {"/"c, "\"c, ":"c, "*"c, "?"c, """"c, "<"c, ">"c, "|"c}
         For Each nextChar As Char In invalidChars
            If fileName.IndexOf(nextChar) <> -1 Then
               Throw New ArgumentException(ResourceFactory.GetString("GraphName.InvalidChars"))
            End If
         Next
      End If
   End Sub

   ''' <summary>
   ''' Shows the message in an error box with the product caption.
   ''' </summary>
   Private Sub ReportError(ByVal err As String)
      MessageBox.Show(err, "ZalvaNex AP", MessageBoxButtons.OK, MessageBoxIcon.Error)
   End Sub

   Private Sub ReportError(ByVal ex As Exception)
      ReportError(ex.Message)
   End Sub

#End Region

#Region "Displays"
   Private Sub DisplayGeneral(ByVal name As String, ByVal description As String, ByVal useNameAsTitle As Boolean)
      txtName.Text = name
      txtDescription.Text = description
      chkUseNameAsTitle.Checked = useNameAsTitle
   End Sub

   Private Sub DisplayRuntime(ByVal runtimeGraph As Boolean, ByVal refresh As Decimal)
      chkRuntime.Checked = runtimeGraph
      ' NumericUpDown throws ArgumentOutOfRangeException if the refresh value lies outside the
      ' control's Minimum and Maximum.
      numRefresh.Value = refresh
   End Sub

   ''' <summary>
   ''' Binds the collection and model, then raises a fake Reset list change so that the
   ''' event-sampling controls follow the first statistic group's entity type.
   ''' </summary>
   Private Sub DisplayStats(ByVal stats As APStatisticGroupCollection, ByVal unit As DateTimeIncrement)
      itsStatsEditor.StatisticGroupCollection = stats
      itsStatsEditor.Model = itsModel
      OnStatisticGroupListChanged(stats, New ListChangedEventArgs(ListChangedType.Reset, -1))
      itsStatsEditor.DurationStatisticUnit = unit
   End Sub

   ''' <summary>
   ''' Checks the radio that matches the sampling's runtime type, and any other type leaves the
   ''' radios as they are. Checking a radio fires OnSamplingOptionChanged, which is wired by Handles
   ''' and so is active even while the edit handlers are unhooked.
   ''' </summary>
   Private Sub DisplaySampling(ByVal sampling As IContinuousReportSampling)
      Dim intervalSampling As IntervalSampling
      Dim eventSampling As EventSampling

      If TypeOf sampling Is IntervalSampling Then
         intervalSampling = CType(sampling, IntervalSampling)
         radSamplingInterval.Checked = True
         txtSamplingIntervalAmt.Text = intervalSampling.Amount.ToString()
         cbxSamplingIntervalUnit.SelectedItem = intervalSampling.Unit
      ElseIf TypeOf sampling Is EventSampling Then
         eventSampling = CType(sampling, EventSampling)
         radSamplingEvent.Checked = True
         lbxSamplingEventNotification.SelectedItem = eventSampling.Notification
      End If

      RefreshSamplingDetails()
   End Sub

   ''' <summary>
   ''' Fills the value mask, the label step and the time-label controls. The step unit is disabled
   ''' for categorical graphs, and the whole step group only when the chart data has no axis.
   ''' </summary>
   Private Sub DisplayLabels(ByVal valueMask As String, ByVal labelStepper As APLabelStepper, ByVal timeLabeler As APTimeLabeler)
      cbxValueLblFormat.SelectedMask = valueMask
      With labelStepper
         ' IIf evaluates both branches and returns Object, hence the trailing ToString. An amount
         ' of 2.5 shows "2.5", while 0 or less shows the localized auto string.
         txtStepAmount.Text = IIf(.Amount > 0, .Amount.ToString(), ResourceFactory.GetString("GraphStep.Auto")).ToString()
         cbxStepUnit.SelectedUnit = .Unit
         lblStepUnit.Enabled = Not .Graph.Categorical
         cbxStepUnit.Enabled = Not .Graph.Categorical
         grpStep.Enabled = .Graph.ChartData.HasAxis
      End With

      With timeLabeler
         cbxTimeLblDateFormat.SelectedMask = .DateTimeFormatMask
         numTimeLblModelSecsDecimals.Value = .ModelSecondPrecision
         cbxTimeLblCounterUnit.SelectedItem = .CounterUnit
         ' Checks the first radio whose Tag text equals the format's ToString text and stops
         ' there.
         For Each ctrl As Control In grpTimeLabels.Controls
            If TypeOf ctrl Is RadioButton Then
               Dim btn As RadioButton = CType(ctrl, RadioButton)
               If btn.Tag.ToString = .Format.ToString Then
                  btn.Checked = True
                  Exit For
               End If
            End If
         Next
      End With
   End Sub
#End Region

   ''' <summary>
   ''' Only a Cancel close tries to undo the edits, and if AbortChanges fails the close is
   ''' cancelled.
   ''' </summary>
   Protected Overrides Sub OnClosing(ByVal e As CancelEventArgs)
      MyBase.OnClosing(e)
      If DialogResult = System.Windows.Forms.DialogResult.Cancel Then
         e.Cancel = Not AbortChanges()
      End If
   End Sub

   ''' <summary>
   ''' Takes a backup of the graph as loaded, so Graph must be assigned before the editor loads.
   ''' </summary>
   Protected Overrides Sub OnLoad(ByVal e As EventArgs)
      MyBase.OnLoad(e)

      itsChart.ToolBar = True
      itsChart.Graph.Backup()
      txtName.Select()

   End Sub

   ''' <summary>
   ''' Closes only when CommitChanges succeeds. Validation errors and prompt cancellations keep the
   ''' editor open.
   ''' </summary>
   Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
      If CommitChanges() Then
         Me.Close()
         Me.DialogResult = DialogResult.OK
      End If
   End Sub

   ''' <summary>
   ''' The result is ignored because failures are already reported inside CommitChanges.
   ''' </summary>
   Private Sub btnApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnApply.Click
      CommitChanges()
   End Sub

   ''' <summary>
   ''' Apply is enabled only while the chart holds uncommitted edits.
   ''' </summary>
   Private Sub OnDirtyChanged(ByVal sender As Object, ByVal e As EventArgs) Handles itsChart.DirtyChanged
      Dim chartControl As IChart = CType(sender, IChart)

      btnApply.Enabled = chartControl.Dirty

   End Sub

   ''' <summary>
   ''' Keeps event sampling tied to the entity type of the first statistic group. Changes at index 0
   ''' adopt that group's type. A delete or reset re-reads group 0, or, when no groups remain,
   ''' disables event sampling and falls back to interval. For example, deleting the last group
   ''' checks the interval radio, and while editing that replaces the sampling through
   ''' OnSamplingChangeToInterval.
   ''' </summary>
   Private Sub OnStatisticGroupListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
      Dim sgc As APStatisticGroupCollection = CType(sender, APStatisticGroupCollection)
      Dim newType As APEntityType
      Dim changedGroup As APStatisticGroup
      If e.ListChangedType = ListChangedType.ItemAdded OrElse e.ListChangedType = ListChangedType.ItemChanged OrElse e.ListChangedType = ListChangedType.ItemMoved Then
         If e.NewIndex = 0 Then
            changedGroup = sgc.Item(e.NewIndex)
            radSamplingEvent.Enabled = True
            lbxSamplingEventNotification.EntityType = changedGroup.AbsoluteEntityType
         End If
      ElseIf e.ListChangedType = ListChangedType.ItemDeleted OrElse e.ListChangedType = ListChangedType.Reset Then
         If sgc.Count > 0 Then
            radSamplingEvent.Enabled = True
            newType = sgc.Item(0).AbsoluteEntityType
            ' Assigned only when the type actually differs.
            If lbxSamplingEventNotification.EntityType IsNot newType Then
               lbxSamplingEventNotification.EntityType = newType
            End If
         Else
            radSamplingEvent.Enabled = False
            If radSamplingEvent.Checked Then
               radSamplingInterval.Checked = True
            End If
         End If
      End If
   End Sub

   ''' <summary>
   ''' Writes the trimmed name into the graph at once, even when it is invalid, and uses validity
   ''' only to enable OK and Apply. A name is invalid when it is empty, or when it differs
   ''' case-insensitively from the original and already exists in the list. For example, with
   ''' original "Cost", typing "cost" stays valid, while typing "Profit" is invalid when "Profit" is
   ''' already listed.
   ''' </summary>
   Private Sub OnGraphNameChanged(ByVal sender As Object, ByVal e As EventArgs)
      Dim nameIsValid As Boolean = True
      Dim currentGraph As APGraph = Me.Graph
      Dim newName As String = DirectCast(sender, TextBox).Text.Trim()

      nameIsValid = nameIsValid AndAlso newName.Length > 0

      If nameIsValid AndAlso Not IsNothing(itsGraphList) Then
         Dim nameIsAvailable As Boolean = Not itsGraphList.Contains(itsOriginalGraphName)
         nameIsAvailable = nameIsAvailable OrElse Me.NameHasChanged(newName)
         If nameIsAvailable Then
            nameIsValid = Not itsGraphList.Contains(newName)
         End If
      End If

      currentGraph.Name = newName
      btnOK.Enabled = nameIsValid
      ' Apply also requires uncommitted chart edits.
      btnApply.Enabled = nameIsValid AndAlso itsChart.Dirty
   End Sub

   Private Sub OnGraphDescriptionChanged(ByVal sender As Object, ByVal e As EventArgs)
      Graph.Description = CType(sender, System.Windows.Forms.TextBox).Text
   End Sub

   ''' <summary>
   ''' Wired by Handles, so it only toggles enablement. Writing the flag to the graph is left to
   ''' OnGraphRuntimeFlagCheckedChanged, which is hooked only while editing.
   ''' </summary>
   Private Sub chkRuntime_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRuntime.CheckedChanged
      Dim runtime As Boolean = CType(sender, CheckBox).Checked

      lblRefresh.Enabled = runtime
      numRefresh.Enabled = runtime
      lblRefreshUnits.Enabled = runtime
   End Sub

   ''' <summary>
   ''' Has no effect for graphs that are not continuous-report definitions.
   ''' </summary>
   Private Sub OnGraphRuntimeFlagCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
      If HasCRGraphDef() Then
         GetCRGraphDef().RuntimeGraph = CType(sender, CheckBox).Checked
      End If
   End Sub

   Private Sub OnGraphRuntimeRefreshChanged(ByVal sender As Object, ByVal e As EventArgs)
      If HasCRGraphDef() Then
         GetCRGraphDef().RuntimeRefresh = CType(sender, NumericUpDown).Value
      End If
   End Sub


   Private Sub OnGraphUseNameAsTitleFlagCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
      Graph.UseNameAsTitle = CType(sender, CheckBox).Checked
   End Sub

   ''' <summary>
   ''' Both radios fire this handler on a switch, one unchecking and one checking, so the summary is
   ''' rebuilt only for the one that became checked.
   ''' </summary>
   Private Sub OnSamplingOptionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radSamplingEvent.CheckedChanged, radSamplingInterval.CheckedChanged
      Dim radio As RadioButton = CType(sender, RadioButton)
      lblSamplingIntervalTime.Enabled = radSamplingInterval.Checked
      txtSamplingIntervalAmt.Enabled = radSamplingInterval.Checked
      cbxSamplingIntervalUnit.Enabled = radSamplingInterval.Checked
      lbxSamplingEventNotification.Enabled = radSamplingEvent.Checked
      If radio.Checked Then
         RefreshSamplingDetails()
      End If
   End Sub

   ''' <summary>
   ''' Replaces the sampling with a new interval built from the amount text and unit that are
   ''' currently shown.
   ''' </summary>
   Private Sub OnSamplingChangeToInterval(ByVal sender As Object, ByVal e As System.EventArgs)
      Cursor = Cursors.WaitCursor
      If HasCRGraphDef() Then
         If CType(sender, RadioButton).Checked Then
            GetCRGraphDef().Sampling = New IntervalSampling(CDbl(txtSamplingIntervalAmt.Text), cbxSamplingIntervalUnit.SelectedItem)
         End If
      End If
      Cursor = Cursors.Default
   End Sub

   ''' <summary>
   ''' Enter applies the amount without waiting for focus to leave, and Handled stops further key
   ''' processing.
   ''' </summary>
   Private Sub txtSamplingIntervalAmt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSamplingIntervalAmt.KeyDown
      If e.KeyCode = Keys.Enter Then
         OnSamplingIntervalAmountChange(sender, e)
         e.Handled = True
      End If
   End Sub

   ''' <summary>
   ''' Applies only when the current sampling is interval-based. Unparsable or non-positive text
   ''' becomes 1 and the box shows "1". For example, "0" stores 1, and "abc" fails to parse, so the
   ''' starting value of 1.0 is kept.
   ''' </summary>
   Private Sub OnSamplingIntervalAmountChange(ByVal sender As Object, ByVal e As EventArgs)
      If HasCRGraphDef() Then
         Dim txtSamplingInterval As TextBox = CType(sender, TextBox)
         Dim amount As Double = 1.0
         If TypeOf GetCRGraphDef().Sampling Is IntervalSampling Then
            Cursor = Cursors.WaitCursor
            Try
               amount = Double.Parse(txtSamplingInterval.Text)
               If amount <= 0 Then
                  amount = 1.0
                  txtSamplingInterval.Text = "1"
               End If
            Catch ex As Exception
               txtSamplingInterval.Text = "1"
            End Try
            CType(GetCRGraphDef().Sampling, IntervalSampling).Amount = amount
            Cursor = Cursors.Default
         End If
      End If
   End Sub

   ''' <summary>
   ''' Changes only the unit of an existing interval sampling, and has no effect for event sampling.
   ''' </summary>
   Private Sub OnSamplingIntervalUnitChange(ByVal sender As Object, ByVal e As EventArgs)
      If HasCRGraphDef() Then
         Dim unitComboBox As DateTimeUnitComboBox = CType(sender, DateTimeUnitComboBox)
         If TypeOf GetCRGraphDef().Sampling Is IntervalSampling Then
            Cursor = Cursors.WaitCursor
            CType(GetCRGraphDef().Sampling, IntervalSampling).Unit = unitComboBox.SelectedItem
            Cursor = Cursors.Default
         End If
      End If
   End Sub

   ''' <summary>
   ''' Replaces the sampling with event sampling on the notification currently selected.
   ''' </summary>
   Private Sub OnSamplingChangeToEvent(ByVal sender As Object, ByVal e As System.EventArgs)
      If HasCRGraphDef() Then
         If CType(sender, RadioButton).Checked Then
            Cursor = Cursors.WaitCursor
            GetCRGraphDef().Sampling = New EventSampling(lbxSamplingEventNotification.SelectedItem)
            Cursor = Cursors.Default
         End If
      End If
   End Sub

   ''' <summary>
   ''' Updates the notification of an existing event sampling and refreshes the summary to match.
   ''' </summary>
   Private Sub OnSamplingNotificationTypeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
      If HasCRGraphDef() Then
         Dim notificationsListBox As NotificationTypeListBox = CType(sender, NotificationTypeListBox)
         If TypeOf GetCRGraphDef().Sampling Is EventSampling Then
            Cursor = Cursors.WaitCursor
            CType(GetCRGraphDef().Sampling, EventSampling).Notification = notificationsListBox.SelectedItem
            RefreshSamplingDetails()
            Cursor = Cursors.Default
         End If
      End If
   End Sub

   ''' <summary>
   ''' Copies the statistics editor's duration unit into the continuous-report definition.
   ''' </summary>
   Private Sub OnGraphStatUnitChanged(ByVal sender As Object, ByVal e As EventArgs)
      If HasCRGraphDef() Then
         GetCRGraphDef().Unit = itsStatsEditor.DurationStatisticUnit
      End If
   End Sub

   ''' <summary>
   ''' Wired by Handles and only enables the detail controls of the chosen format. The format itself
   ''' is written by OnTimeLabelOptionChanged, which is hooked only while editing.
   ''' </summary>
   Private Sub OnTimeLabelOptionChange(ByVal sender As Object, ByVal e As EventArgs) Handles radTimeLblModelSeconds.CheckedChanged, radTimeLblDate.CheckedChanged, radTimeLblDuration.CheckedChanged, radTimeLblCounter.CheckedChanged
      lblTimeLblDateFormat.Enabled = radTimeLblDate.Checked
      cbxTimeLblDateFormat.Enabled = radTimeLblDate.Checked

      lblTimeLblModelSecsDecimals.Enabled = radTimeLblModelSeconds.Checked
      numTimeLblModelSecsDecimals.Enabled = radTimeLblModelSeconds.Checked

      lblTimeLblCounterUnit.Enabled = radTimeLblCounter.Checked
      cbxTimeLblCounterUnit.Enabled = radTimeLblCounter.Checked

   End Sub

   ''' <summary>
   ''' Only the radio that became checked writes, converting its Tag to an integer and then to
   ''' TimeLabelFormat.
   ''' </summary>
   Private Sub OnTimeLabelOptionChanged(ByVal sender As Object, ByVal e As EventArgs)
      Dim radio As RadioButton = CType(sender, RadioButton)
      If radio.Checked Then
         Cursor = Cursors.WaitCursor
         Graph.TimeLabeler.Format = CType(CType(radio.Tag, Integer), TimeLabelFormat)
         Cursor = Cursors.Default
      End If

   End Sub

   Private Sub OnTimeLabelCounterUnitChange(ByVal sender As Object, ByVal e As EventArgs)
      Cursor = Cursors.WaitCursor
      Graph.TimeLabeler.CounterUnit = DirectCast(CType(sender, ComboBox).SelectedItem, DateTimeIncrement)
      Cursor = Cursors.Default
   End Sub

   Private Sub OnTimeLabelDateFormatChange(ByVal sender As Object, ByVal e As EventArgs)
      Cursor = Cursors.WaitCursor
      Graph.TimeLabeler.DateTimeFormatMask = CType(sender, DateTimeFormatComboBox).SelectedMask
      Cursor = Cursors.Default
   End Sub

   Private Sub OnTimeLabelModelSecsDecimalsChange(ByVal sender As Object, ByVal e As EventArgs)
      Cursor = Cursors.WaitCursor
      ' Convert.ToInt32 rounds a Decimal to the nearest integer, with halves going to the even
      ' value.
      Graph.TimeLabeler.ModelSecondPrecision = Convert.ToInt32(DirectCast(sender, NumericUpDown).Value)
      Cursor = Cursors.Default
   End Sub

   ''' <summary>
   ''' Enter commits the step amount immediately, just as leaving the box does.
   ''' </summary>
   Private Sub txtStepAmount_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtStepAmount.KeyDown
      If e.KeyCode = Keys.Enter Then
         OnLabelStepAmountChange(sender, e)
         e.Handled = True
      End If
   End Sub

   ''' <summary>
   ''' Text equal to the auto string (ignoring case) or text that does not parse leaves the amount
   ''' at 0. Any amount of 0 or less is shown as the auto string and is stored as computed. For
   ''' example, "3" stores 3, while "Auto" and "x" store 0.
   ''' </summary>
   Private Sub OnLabelStepAmountChange(ByVal sender As Object, ByVal e As EventArgs)
      Dim stepAmountTextBox As TextBox = CType(sender, TextBox)
      Dim autoString As String = ResourceFactory.GetString("GraphStep.Auto")
      Dim stepAmount As Double = 0.0

      Cursor = Cursors.WaitCursor
      If String.Compare(stepAmountTextBox.Text, autoString, True) <> 0 Then
         Try
            stepAmount = Double.Parse(stepAmountTextBox.Text)
         Catch ex As Exception

         End Try
      End If
      If stepAmount <= 0.0 Then
         stepAmountTextBox.Text = autoString
      End If
      Graph.LabelStepper.Amount = stepAmount
      Cursor = Cursors.Default
   End Sub

   Private Sub OnLabelStepUnitChange(ByVal sender As Object, ByVal e As EventArgs)
      Cursor = Cursors.WaitCursor
      Graph.LabelStepper.Unit = DirectCast(sender, LabelStepUnitComboBox).SelectedUnit
      Cursor = Cursors.Default
   End Sub

   ''' <summary>
   ''' The step unit is meaningless for categorical graphs, so it is disabled when the graph turns
   ''' categorical.
   ''' </summary>
   Private Sub OnGraphCategoricalChanged(ByVal sender As Object, ByVal e As System.EventArgs)
      Dim changedGraph As APGraph = CType(sender, APGraph)
      Dim vis As Boolean = Not changedGraph.Categorical
      lblStepUnit.Enabled = vis
      cbxStepUnit.Enabled = vis
   End Sub

   ''' <summary>
   ''' Step settings apply only when the chart has an axis.
   ''' </summary>
   Private Sub OnChartHasAxisChanged(ByVal sender As Object, ByVal e As EventArgs)
      Dim newVisibility As Boolean
      Dim chart As IChart = CType(sender, IChart)
      newVisibility = chart.HasAxis
      grpStep.Enabled = newVisibility
   End Sub

   Private Sub OnValueLabelFormatChange(ByVal sender As Object, ByVal e As EventArgs)
      Dim valueMaskCombo As ValueLabelFormatComboBox = CType(sender, ValueLabelFormatComboBox)
      Graph.ValueLabelMask = valueMaskCombo.SelectedMask
   End Sub

   ''' <summary>
   ''' Needs a non-null Graph, and every AddHandler here has a matching RemoveHandler in
   ''' UnhookHandlersForEditing. Hooking twice without unhooking would make each edit run twice.
   ''' Statistic handlers are added only for continuous-report graphs.
   ''' </summary>
   Private Sub HookupHandlersForEditing()
      Dim graphDef As APContinuousReportGraphDef = GetCRGraphDef()

      If Not IsNothing(graphDef) Then
         AddHandler graphDef.StatisticGroups.ListChanged, AddressOf OnStatisticGroupListChanged
         AddHandler itsStatsEditor.DurationStatisticUnitChanged, AddressOf OnGraphStatUnitChanged
      End If
      AddHandler txtName.TextChanged, AddressOf OnGraphNameChanged
      AddHandler txtDescription.TextChanged, AddressOf OnGraphDescriptionChanged
      AddHandler chkRuntime.CheckedChanged, AddressOf OnGraphRuntimeFlagCheckedChanged
      AddHandler chkUseNameAsTitle.CheckedChanged, AddressOf OnGraphUseNameAsTitleFlagCheckedChanged
      AddHandler numRefresh.ValueChanged, AddressOf OnGraphRuntimeRefreshChanged
      AddHandler radTimeLblCounter.CheckedChanged, AddressOf OnTimeLabelOptionChanged
      AddHandler radTimeLblDate.CheckedChanged, AddressOf OnTimeLabelOptionChanged
      AddHandler radTimeLblModelSeconds.CheckedChanged, AddressOf OnTimeLabelOptionChanged
      AddHandler radTimeLblDuration.CheckedChanged, AddressOf OnTimeLabelOptionChanged
      AddHandler cbxTimeLblCounterUnit.SelectedIndexChanged, AddressOf OnTimeLabelCounterUnitChange
      AddHandler cbxTimeLblDateFormat.SelectedIndexChanged, AddressOf OnTimeLabelDateFormatChange
      AddHandler numTimeLblModelSecsDecimals.ValueChanged, AddressOf OnTimeLabelModelSecsDecimalsChange
      AddHandler txtStepAmount.Leave, AddressOf OnLabelStepAmountChange
      AddHandler cbxStepUnit.SelectedIndexChanged, AddressOf OnLabelStepUnitChange
      AddHandler Graph.CategoricalChanged, AddressOf OnGraphCategoricalChanged
      AddHandler Graph.ChartData.HasAxisChanged, AddressOf OnChartHasAxisChanged
      AddHandler cbxValueLblFormat.SelectedIndexChanged, AddressOf OnValueLabelFormatChange
      AddHandler radSamplingInterval.CheckedChanged, AddressOf OnSamplingChangeToInterval
      AddHandler txtSamplingIntervalAmt.Leave, AddressOf OnSamplingIntervalAmountChange
      AddHandler cbxSamplingIntervalUnit.SelectedIndexChanged, AddressOf OnSamplingIntervalUnitChange
      AddHandler radSamplingEvent.CheckedChanged, AddressOf OnSamplingChangeToEvent
      AddHandler lbxSamplingEventNotification.SelectedIndexChanged, AddressOf OnSamplingNotificationTypeChanged
   End Sub

   ''' <summary>
   ''' Must run while the same graph is still attached, since it reads Graph and its statistic
   ''' groups to find what to detach. Graph's setter and RestoreGraph both call it before changing
   ''' anything.
   ''' </summary>
   Private Sub UnhookHandlersForEditing()
      Dim graphDef As APContinuousReportGraphDef = GetCRGraphDef()

      If Not IsNothing(graphDef) Then
         RemoveHandler graphDef.StatisticGroups.ListChanged, AddressOf OnStatisticGroupListChanged
         RemoveHandler itsStatsEditor.DurationStatisticUnitChanged, AddressOf OnGraphStatUnitChanged
      End If
      RemoveHandler txtName.TextChanged, AddressOf OnGraphNameChanged
      RemoveHandler txtDescription.TextChanged, AddressOf OnGraphDescriptionChanged
      RemoveHandler chkRuntime.CheckedChanged, AddressOf OnGraphRuntimeFlagCheckedChanged
      RemoveHandler chkUseNameAsTitle.CheckedChanged, AddressOf OnGraphUseNameAsTitleFlagCheckedChanged
      RemoveHandler numRefresh.ValueChanged, AddressOf OnGraphRuntimeRefreshChanged
      RemoveHandler radTimeLblCounter.CheckedChanged, AddressOf OnTimeLabelOptionChanged
      RemoveHandler radTimeLblDate.CheckedChanged, AddressOf OnTimeLabelOptionChanged
      RemoveHandler radTimeLblModelSeconds.CheckedChanged, AddressOf OnTimeLabelOptionChanged
      RemoveHandler radTimeLblDuration.CheckedChanged, AddressOf OnTimeLabelOptionChanged
      RemoveHandler cbxTimeLblCounterUnit.SelectedIndexChanged, AddressOf OnTimeLabelCounterUnitChange
      RemoveHandler cbxTimeLblDateFormat.SelectedIndexChanged, AddressOf OnTimeLabelDateFormatChange
      RemoveHandler numTimeLblModelSecsDecimals.ValueChanged, AddressOf OnTimeLabelModelSecsDecimalsChange
      RemoveHandler txtStepAmount.Leave, AddressOf OnLabelStepAmountChange
      RemoveHandler cbxStepUnit.SelectedIndexChanged, AddressOf OnLabelStepUnitChange
      RemoveHandler Graph.CategoricalChanged, AddressOf OnGraphCategoricalChanged
      RemoveHandler Graph.ChartData.HasAxisChanged, AddressOf OnChartHasAxisChanged
      RemoveHandler cbxValueLblFormat.SelectedIndexChanged, AddressOf OnValueLabelFormatChange
      RemoveHandler radSamplingInterval.CheckedChanged, AddressOf OnSamplingChangeToInterval
      RemoveHandler txtSamplingIntervalAmt.Leave, AddressOf OnSamplingIntervalAmountChange
      RemoveHandler cbxSamplingIntervalUnit.SelectedIndexChanged, AddressOf OnSamplingIntervalUnitChange
      RemoveHandler radSamplingEvent.CheckedChanged, AddressOf OnSamplingChangeToEvent
      RemoveHandler lbxSamplingEventNotification.SelectedIndexChanged, AddressOf OnSamplingNotificationTypeChanged
   End Sub

#Region " Options "
   ''' <summary>
   ''' The date format changes how the start time appears in the sampling summary.
   ''' </summary>
   Private Sub OnOptionDateFormatChanged(ByVal sender As Object, ByVal e As EventArgs)
      RefreshSamplingDetails()
   End Sub

   ''' <summary>
   ''' The name type drives both the statistics editor and the entity name in the sampling summary.
   ''' </summary>
   Private Sub OnOptionEntityStatNameTypeChanged(ByVal sender As Object, ByVal e As EventArgs)
      Dim editorOptions As APGraphEditorOptions = CType(sender, APGraphEditorOptions)
      itsStatsEditor.DisplayType = editorOptions.EntityStatisticNameType
      RefreshSamplingDetails()
   End Sub

   Private Sub OnOptionNotificationNameTypeChanged(ByVal sender As Object, ByVal e As EventArgs)
      Dim editorOptions As APGraphEditorOptions = CType(sender, APGraphEditorOptions)
      lbxSamplingEventNotification.NameType = editorOptions.NotificationNameType
   End Sub

   Private Sub OnOptionStatGroupAllOptionChanged(ByVal sender As Object, ByVal e As EventArgs)
      Dim editorOptions As APGraphEditorOptions = CType(sender, APGraphEditorOptions)
      itsStatsEditor.AllOption = editorOptions.StatisticGroupAllOption
   End Sub

   ''' <summary>
   ''' A null options object is ignored, and monitor=False detaches the same four handlers that True
   ''' attaches.
   ''' </summary>
   Private Sub Watch(ByVal options As APGraphEditorOptions, Optional ByVal monitor As Boolean = True)
      If options Is Nothing Then Return
      With options
         If monitor Then
            AddHandler .DateFormatChanged, AddressOf OnOptionDateFormatChanged
            AddHandler .EntityStatisticNameTypeChanged, AddressOf OnOptionEntityStatNameTypeChanged
            AddHandler .NotificationNameTypeChanged, AddressOf OnOptionNotificationNameTypeChanged
            AddHandler .StatisticGroupAllOptionChanged, AddressOf OnOptionStatGroupAllOptionChanged
         Else
            RemoveHandler .DateFormatChanged, AddressOf OnOptionDateFormatChanged
            RemoveHandler .EntityStatisticNameTypeChanged, AddressOf OnOptionEntityStatNameTypeChanged
            RemoveHandler .NotificationNameTypeChanged, AddressOf OnOptionNotificationNameTypeChanged
            RemoveHandler .StatisticGroupAllOptionChanged, AddressOf OnOptionStatGroupAllOptionChanged
         End If
      End With
   End Sub
#End Region

   Public Property Model() As APModel
      Get
         Return itsModel
      End Get
      Set(ByVal value As APModel)
         itsModel = value
      End Set
   End Property

   ''' <summary>
   ''' Passes straight through to the chart.
   ''' </summary>
   Public Property Sample() As Boolean
      Get
         Return itsChart.Sample
      End Get
      Set(ByVal value As Boolean)
         itsChart.Sample = value
      End Set
   End Property

#Region " Control Properties "
   ''' <summary>
   ''' The getter returns Nothing while no chart exists. The setter ignores the same reference.
   ''' Otherwise it detaches from the old graph, assigns the new one and sets the date range from
   ''' Model, then records the original name, displays and hooks. Assigning Nothing clears the
   ''' original name and leaves the controls showing the previous values.
   ''' </summary>
   Public Property Graph() As APGraph
      Get
         Dim answer As APGraph = Nothing
         If Not IsNothing(itsChart) Then
            answer = itsChart.Graph
         End If
         Return answer
      End Get
      Set(ByVal Value As APGraph)
         If Value IsNot Graph Then
            If Not IsNothing(itsChart.Graph) Then
               UnhookHandlersForEditing()
            End If
            itsChart.Graph = Value
            itsChart.SetDateRange(itsModel)
            If Not IsNothing(itsChart.Graph) Then
               itsOriginalGraphName = itsChart.Graph.Name
               DisplayData(itsChart.Graph)
               HookupHandlersForEditing()
            Else
               itsOriginalGraphName = String.Empty
            End If
         End If
      End Set
   End Property
#End Region

   Public ReadOnly Property OriginalGraphName() As String
      Get
         Return itsOriginalGraphName
      End Get
   End Property

   ''' <summary>
   ''' False when there is no graph.
   ''' </summary>
   Public ReadOnly Property NameHasChanged() As Boolean
      Get
         Dim answer As Boolean = False
         If Not IsNothing(Graph) Then
            answer = Me.NameHasChanged(Graph.Name)
         End If
         Return answer
      End Get
   End Property

   ''' <summary>
   ''' Compares case-insensitively, so with original "Cost" the name "COST" counts as unchanged.
   ''' </summary>
   Public ReadOnly Property NameHasChanged(ByVal name As String) As Boolean
      Get
         Return (String.Compare(itsOriginalGraphName, name, True) <> 0)
      End Get
   End Property

   ''' <summary>
   ''' Get or set the <see cref="APGraphEditorOptions">editor options</see> that should
   ''' be used with this graph editor.
   ''' </summary>
   ''' <value>The editor options to display or modify with this graph editor.</value>
   Public Property Options() As APGraphEditorOptions
      Get
         Return Me.itsOptions
      End Get
      Set(ByVal value As APGraphEditorOptions)
         ' Unwatches the old options before watching the new ones, then pushes the new values into
         ' the dependent controls.
         If value IsNot Me.itsOptions Then
            Watch(itsOptions, False)
            itsOptions = value
            Watch(itsOptions, True)
            lbxSamplingEventNotification.NameType = Me.NotificationNameType
            itsStatsEditor.DisplayType = Me.EntityStatisticNameType
            itsStatsEditor.AllOption = Me.StatisticGroupAllOption
            RefreshSamplingDetails()
         End If
      End Set
   End Property

   ''' <summary>
   ''' These pass-through properties dereference the options object, so they throw
   ''' NullReferenceException while Options is Nothing.
   ''' </summary>
   Public Property EntityStatisticNameType() As Dalrinor.ZalvaNexAP.Common.NameType
      Get
         Return Me.itsOptions.EntityStatisticNameType
      End Get
      Set(ByVal value As Dalrinor.ZalvaNexAP.Common.NameType)
         Me.itsOptions.EntityStatisticNameType = value
      End Set
   End Property

   Public Property NotificationNameType() As Dalrinor.ZalvaNexAP.Common.NameType
      Get
         Return Me.itsOptions.NotificationNameType
      End Get
      Set(ByVal value As Dalrinor.ZalvaNexAP.Common.NameType)
         Me.itsOptions.NotificationNameType = value
      End Set
   End Property

   Public Property DateFormat() As String
      Get
         Return Me.itsOptions.DateFormat
      End Get
      Set(ByVal value As String)
         Me.itsOptions.DateFormat = value
      End Set
   End Property

   Public Property PromptOnNonGenericCannedGraph() As Boolean
      Get
         Return Me.itsOptions.PromptOnNonGenericCannedGraph
      End Get
      Set(ByVal value As Boolean)
         Me.itsOptions.PromptOnNonGenericCannedGraph = value
      End Set
   End Property

   Public Property StatisticGroupAllOption() As String
      Get
         Return Me.itsOptions.StatisticGroupAllOption
      End Get
      Set(ByVal value As String)
         Me.itsOptions.StatisticGroupAllOption = value
      End Set
   End Property

   ''' <summary>
   ''' True whenever a model is set, which is also the case in which CommitChanges skips the
   ''' continuous-report prompt.
   ''' </summary>
   Public ReadOnly Property EditingModelSpecificGraphs() As Boolean
      Get
         Return Not IsNothing(itsModel)
      End Get
   End Property

   ''' <summary>
   ''' Raises the <see cref="ChangesCommitted" /> event.
   ''' </summary>
   ''' <param name="e">The data for this event.</param>
   Protected Overridable Sub OnChangesCommitted(ByVal e As EventArgs)
      RaiseEvent ChangesCommitted(Me, e)
   End Sub

   ''' <summary>
   ''' Raises the <see cref="ChangesAborted" /> event.
   ''' </summary>
   ''' <param name="e">The data for this event.</param>
   Protected Overridable Sub OnChangesAborted(ByVal e As EventArgs)
      RaiseEvent ChangesAborted(Me, e)
   End Sub

End Class

End Namespace
