Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Threading
Imports ChartFX.WinForms

''' <summary>
''' Form that contains the functionality to draw bar graphs.
''' </summary>
Public Partial Class BarGraphFrm
  Inherits Form

#Region " Embedded Classes "

  ''' <summary>
  ''' Small class that can be used to easily get the average response values for all runs
  ''' or for a particular scenario.
  ''' </summary>
  Private Class ResponseValues
    ''' <summary>
    ''' One average per stat row. Index i matches row i of the summary stats output.
    ''' </summary>
    Private m_AvgRunVals As List(Of Double) = Nothing

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="theResponse">Response Object</param>
    ''' <param name="theAnalysis">Analysis Object</param>
    ''' <remarks>
    ''' </remarks>
    Public Sub New(theResponse As Response, theAnalysis As Analysis)
      MyBase.New()
      InitializeAllValues(theResponse, theAnalysis)
    End Sub

    ''' <summary>
    ''' Initialize all of the values for the supplied response.
    ''' </summary>
    ''' <param name="theResponse">Response Object</param>
    ''' <param name="theAnalysis">Analysis Object</param>
    ''' <remarks>
    ''' </remarks>
    Public Sub InitializeAllValues(theResponse As Response, theAnalysis As Analysis)
      'Clean up the lists
      m_AvgRunVals = New List(Of Double)()

      'get the settings
      Dim theSummaryStatsOutput As SummaryStatsOutput
      ' The summary stats output must exist here. Display refuses to build the form without it.
      theSummaryStatsOutput = theAnalysis.GetSummaryStatsOutput

      'Grab all of the values
      Dim lNumStats As Integer
      lNumStats = theSummaryStatsOutput.GetNumStats

      'Make sure we have some stats.  If we don't then, theres no point going 
      'any farther.
      If lNumStats <= 0 Then Return

      Dim lStatIndex As Integer
      Dim theStats As SummaryStatistics
      Dim lAvgRunValue As Double
      For lStatIndex = 0 To lNumStats - 1
        'Grab the stats associated with this response
        theStats = theSummaryStatsOutput.GetStats(lStatIndex, theResponse)

        'Find out what we are putting in each column.
        If Not IsNothing(theStats) Then
          ' A row with no stats for this response still gets an entry, the invalid marker, so
          ' later rows keep their positions.
          lAvgRunValue = theStats.Average
        Else
          'Insert an invalid value.
          lAvgRunValue = 1.0E+108
        End If

        m_AvgRunVals.Add(lAvgRunValue)
      Next

    End Sub


    ''' <summary>
    ''' The list of all of the run values for this response.  If a scenario index was
    ''' given, then only 1 value will be in this list.  The value corresponds to the
    ''' scenarioIndex that was given.  If no scenarioIndex was given, then the values
    ''' will be the valued across all runs.
    ''' </summary>
    ''' <param name="theBarCount">If drawing accross all runs, the number of bars you expect.</param>
    ''' <param name="theScenarioIndex">If drawing across all runs, no scenario index.  If
    ''' a scenario index was given, you will just have the 1 bar for the given scenarioIndex</param>
    ''' <returns>List of Double</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function GetAllValues(theBarCount As Integer, theScenarioIndex As Integer) As List(Of Double)
      Dim alValues As New List(Of Double)

      ' A cached list whose length differs from the current stat count would shift bars against
      ' the x-axis labels, so a list of invalid markers of the expected length is returned
      ' instead. For example, 4 cached values with 5 expected gives five markers, or one marker
      ' for a scenario graph.
      If m_AvgRunVals.Count <> theBarCount Then
        ASConst.Messages.RaiseOnError("Error: In ""BarGraphFrm.ResponseValues.GetAllValues"" There are '" _
                            & m_AvgRunVals.Count.ToString & "' and '" & theBarCount.ToString & "' were expected.", ASConst.MsgType.eERROR)
        'Return a list of invalid values with the proper size.
        If theScenarioIndex < 0 Then
          Dim lBarIndex As Integer
          For lBarIndex = 0 To theBarCount - 1
            alValues.Add(1.0E+108)
          Next
        Else
          alValues.Add(1.0E+108)
        End If
      Else
        If theScenarioIndex < 0 Then
          For Each value As Double In m_AvgRunVals
            ' NaN averages are replaced by the same invalid marker used for missing stats.
            If Double.IsNaN(value) Then
              alValues.Add(1.0E+108)
            Else
              alValues.Add(value)
            End If
          Next
        Else
          'Only grab the value we want
          If theScenarioIndex < m_AvgRunVals.Count Then
            Dim value As Double = m_AvgRunVals(theScenarioIndex)
            If Double.IsNaN(value) Then
              alValues.Add(1.0E+108)
            Else
              alValues.Add(value)
            End If
          Else
            alValues.Add(1.0E+108)
          End If
        End If
      End If
      Return alValues
    End Function 'GetAllValues

  End Class 'ResponseValues

#End Region

#Region " Member Variables "

  ''' <summary>
  ''' Registry of every open bar graph. Display adds a form before showing it and FormClosing
  ''' removes it. EditDialog and Close All search it.
  ''' </summary>
  Private Shared OpenDialogs As New List(Of BarGraphFrm)

  Private m_Analysis As Analysis = Nothing
  ''' <summary>
  ''' -1 means one bar per stat row across all runs. A value of 0 or more draws a single bar for
  ''' that stat row.
  ''' </summary>
  Private m_ScenarioIndex As Integer = -1
  ''' <summary>
  ''' Stays False until construction finishes, so the check and select handlers ignore the items
  ''' added while the list is filled.
  ''' </summary>
  Private m_Initialized As Boolean = False
  ''' <summary>
  ''' Compared with the live checked count so the chart is redrawn only when the count really
  ''' changes.
  ''' </summary>
  Private m_CheckedCount As Integer = 0 'Number of checked responses

  'This is a list to support the averages and standard deviation display.  The key is
  'values are the response name
  Private m_ResponseValues As New Dictionary(Of String, ResponseValues)()

#End Region

#Region " Constructor "

  ''' <summary>
  ''' Constructor
  ''' </summary>
  ''' <param name="theAnalysis">Analysis image will be drawn for.</param>
  ''' <param name="theScenarioIndex">If drawing for a particular scenario, supply
  ''' the scenario index or else -1 will cause the image to be drawn
  ''' accross all runs.</param>
  ''' <param name="theOrgBarGraph">Supply this if and only if there is an original
  ''' form that you want to duplicate.</param>
  ''' <remarks>
  ''' <br>If you want to create a new bar graph then, supply Nothing to indicate that.</br>
  ''' </remarks>
  Private Sub New(theAnalysis As Analysis, theScenarioIndex As Integer, theOrgBarGraph As BarGraphFrm)
    MyBase.new()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call.
    m_ScenarioIndex = theScenarioIndex

    'Populate the list of responses
    If IsNothing(theOrgBarGraph) Then
      ' A new graph starts from the full response list. A duplicate copies each item's text, Tag
      ' (the Response) and checked state.
      ASEnvironment.AddAllResponsesToControl(lstViewResponses)
    Else
      Dim lvwCurr As ListViewItem
      Dim lvwCopy As ListViewItem

      'Copy all of the child objects into the list
      lstViewResponses.BeginUpdate()
      For Each lvwCopy In theOrgBarGraph.lstViewResponses.Items
        lvwCurr = New ListViewItem(lvwCopy.Text)
        lvwCurr.Tag = lvwCopy.Tag
        lvwCurr.Checked = lvwCopy.Checked
        lstViewResponses.Items.Add(lvwCurr)
      Next
      If lstViewResponses.Columns.Count > 0 Then
        lstViewResponses.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
      End If
      lstViewResponses.EndUpdate()

      ' A minimized original is not copied, so the new form keeps its default state and size.
      If theOrgBarGraph.WindowState = FormWindowState.Maximized Then
        Me.WindowState = FormWindowState.Maximized
      ElseIf theOrgBarGraph.WindowState = FormWindowState.Normal Then
        Me.Size = theOrgBarGraph.Size
      End If
    End If

    ' The analysis must be set before Initialized becomes True, because the handlers and
    ' UpdateChartDisplay read m_Analysis.
    InitializeForAnalysis(theAnalysis)
    Initialized = True

    'Redraw the chart
    UpdateChartDisplay()
  End Sub

  ''' <summary>
  ''' Handle the create event like this so that the handle is created before we add
  ''' event handlers, which could cause the handle to be created before we expect it 
  ''' to further down the line.
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks>
  ''' </remarks>
  Private Sub BarGraphFrm_HandleCreated(sender As Object, e As EventArgs) Handles Me.HandleCreated
    'Hook up to necessary model events
    AddHandler ASModel.OnModelClosed, AddressOf Me.ModelClosed_Handler
    AddHandler AnalysisContainer.OnAnalysisDeleted, AddressOf Me.AnalysisDeleted_Handler
    AddHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf Me.OnAnalysisNameChanged
    AddHandler ResponseContainer.OnResponseCreatedGUI, AddressOf Me.OnResponseCreatedGUI_Handler
    AddHandler ResponseContainer.OnResponseDeleted, AddressOf Me.OnResponseDeleted_Handler
    AddHandler ResponseContainer.OnResponseNameChanged, AddressOf Me.OnResponseNameChanged_Handler
    AddHandler RunContainer.OnUsedRunAdded, AddressOf Me.OnUsedRunAdded_Handler
    AddHandler RunContainer.OnUsedRunRemoved, AddressOf Me.OnUsedRunRemoved_Handler
  End Sub

  Private Sub BarGraphFrm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    ' The form leaves the registry first, so Display and Close All no longer find it while it
    ' closes.
    OpenDialogs.Remove(Me)

    'We need to unhook form events
    RemoveHandler ASModel.OnModelClosed, AddressOf Me.ModelClosed_Handler
    RemoveHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf Me.OnAnalysisNameChanged
    RemoveHandler AnalysisContainer.OnAnalysisDeleted, AddressOf Me.AnalysisDeleted_Handler
    RemoveHandler ResponseContainer.OnResponseCreatedGUI, AddressOf Me.OnResponseCreatedGUI_Handler
    RemoveHandler ResponseContainer.OnResponseDeleted, AddressOf Me.OnResponseDeleted_Handler
    RemoveHandler ResponseContainer.OnResponseNameChanged, AddressOf Me.OnResponseNameChanged_Handler
    RemoveHandler RunContainer.OnUsedRunAdded, AddressOf Me.OnUsedRunAdded_Handler
    RemoveHandler RunContainer.OnUsedRunRemoved, AddressOf Me.OnUsedRunRemoved_Handler
    If m_Analysis.GetType Is GetType(MultFactorAnalysis) OrElse m_Analysis.GetType Is GetType(SingleFactorAnalysis) Then
      RemoveHandler Chart1.UserCommand, AddressOf Chart1_UserCommand
    End If
  End Sub

#End Region

#Region " Public Functions "

  ''' <summary>
  ''' <br>Displays a BarGraphFrm for the supplied analysis.  If a scenarioIndex is 
  ''' given, then you will get be displaying a bar graph for a scenario average.</br>
  ''' <br>if the scenarioIndex is not supplied or supplied as -1, then the bar graph
  ''' 'will be drawn accross all runs.  All response values will be treated as averages
  ''' so if you supply data that was collected across all replications or subruns,
  ''' then it will draw a bar for each item that represents the average across all 
  ''' runs.  If you supply data for scenarios, then it will draw the averages accross
  ''' all runs for each scenario.</br>
  ''' </summary>
  ''' <param name="theAnalysis">Analysis to draw results for.</param>
  ''' <param name="theScenarioIndex">Optional scenario index to draw results for.</param>
  ''' <remarks>
  ''' </remarks>
  Public Shared Sub Display(theAnalysis As Analysis, Optional theScenarioIndex As Integer = -1, Optional theOrgBarGraph As BarGraphFrm = Nothing, Optional theCreateNewFlag As Boolean = False)
    ' A missing analysis returns without showing anything.
    If IsNothing(theAnalysis) Then Return

    Dim theBarGraph As BarGraphFrm = Nothing
    ' Unless a new window is forced, an open graph for the same analysis and scenario index is
    ' restored if minimized and brought forward.
    If Not theCreateNewFlag Then
      theBarGraph = [EditDialog](theAnalysis, theScenarioIndex)
      If Not IsNothing(theBarGraph) Then
        If theBarGraph.WindowState = FormWindowState.Minimized Then
          theBarGraph.WindowState = FormWindowState.Normal
        End If
        theBarGraph.Activate()
        Return
      End If
    End If

    ' Building the form needs the summary stats output, so without it an error box is shown and no
    ' form is made.
    If IsNothing(theAnalysis.GetSummaryStatsOutput) Then
      MsgBox(ASConst.Messages.CantDisplayOutputForm("Bar Graph"), vbCritical, "Possible Internal Error")
    Else
      theBarGraph = New BarGraphFrm(theAnalysis, theScenarioIndex, theOrgBarGraph)
      OpenDialogs.Add(theBarGraph)
      theBarGraph.Show()
    End If
  End Sub

#End Region

#Region " Event Handlers "

  ''' <summary>
  ''' Handles the Model closed event.
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Private Sub ModelClosed_Handler()
    Me.Close()
  End Sub

  Private Sub OnAnalysisNameChanged(theAnalysis As Analysis, theOrginalName As String)
    If Not IsNothing(m_Analysis) AndAlso theAnalysis Is m_Analysis Then
      Dim strForTitle As String = m_Analysis.Name
      If m_ScenarioIndex >= 0 Then
        strForTitle += " (Scenario " + Me.GetScenarioLabel + ")"
      End If
      Me.Text = String.Format("Graph for {0}", strForTitle)
      CType(Me.Chart1.Titles(0), ChartFX.WinForms.Title).Text = strForTitle

      InitializeMenuItemText()
    End If
  End Sub

  ''' <summary>
  ''' Respond to a response being created. I am using the overload for the GUI
  ''' so this guarantees when we get the model event, the new response has been
  ''' added to the list box you are iterating through.
  ''' </summary>
  ''' <param name="theResponse"></param>
  ''' <remarks>
  ''' </remarks>
  Private Sub OnResponseCreatedGUI_Handler(theResponse As Response)
    ASEnvironment.AddObjectToControl(lstViewResponses, theResponse)
  End Sub
  ''' <summary>
  ''' Respond to a response being deleted.
  ''' </summary>
  ''' <param name="theResponses"></param>
  ''' <remarks>
  ''' </remarks>
  Private Sub OnResponseDeleted_Handler(theResponses As List(Of Object))
    'Check and see if we are on a different thread.  We do this because if we
    'try to delete a response it has modal dialogs and removing a response can
    'cause dataviews to be removed.  Doing this could cause an infinite loop
    'so we dont want this executing within the models thread.  If we aren't
    'we can call ourselves again on the forms thread.

    If Me.InvokeRequired Then 'We are in a different thread
      ' A Static local in an instance method is kept per form, so the delegate is built once per
      ' form. BeginInvoke queues the call on the form's thread and returns at once, before the
      ' handler runs there.
      Static deletedHandler As New ResponseContainer.OnResponseDeletedDelegate(AddressOf OnResponseDeleted_Handler)
      Me.BeginInvoke(deletedHandler, theResponses)
    Else    'We are in the form thread so we can call the form directly
      ' The checked count is taken before removal so the chart is redrawn only if a checked
      ' response was deleted.
      Dim lOrgCount As Integer = lstViewResponses.CheckedItems.Count
      ASEnvironment.RemoveObjectsFromControl(lstViewResponses, theResponses)

      'Remove used response values
      For Each theResponse As Response In theResponses
        ' Every element of theResponses must be a Response or the cast fails. Names not in the
        ' cache are ignored by Remove.
        m_ResponseValues.Remove(theResponse.Name)
      Next

      m_CheckedCount = lstViewResponses.CheckedItems.Count
      If lOrgCount <> lstViewResponses.CheckedItems.Count Then
        UpdateChartDisplay()
      End If
    End If
  End Sub
  ''' <summary>
  ''' Respond to the response name being changed.
  ''' </summary>
  ''' <param name="theResponse">Response</param>
  ''' <param name="theOrginalName">String</param>
  ''' <remarks>
  ''' </remarks>
  Private Sub OnResponseNameChanged_Handler(theResponse As Response, theOrginalName As String)
    'Check and see if we are on a different thread.  We do this because if we
    'try to delete a response it has modal dialogs and removing a response can
    'cause dataviews to be removed.  Doing this could cause an infinite loop
    'so we dont want this executing within the models thread.  If we aren't
    'we can call ourselves again on the forms thread.

    If Me.InvokeRequired Then 'We are in a different thread
      Static nameChangedHandler As New ResponseContainer.OnResponseNameChangedDelegate(AddressOf OnResponseNameChanged_Handler)
      Me.BeginInvoke(nameChangedHandler, theResponse, theOrginalName)
    Else    'We are in the form thread so we can call the form directly
      'Get the original checked status
      Dim bCheckedStatus As Boolean = False
      ' The checked state is read by the original name before the refresh changes the item text.
      ' If several items share that name, the last one wins.
      For Each lvwCurr As ListViewItem In lstViewResponses.Items
        If theOrginalName = lvwCurr.Text Then
          bCheckedStatus = lvwCurr.Checked
        End If
      Next

      'Refresh the listview
      ASEnvironment.RefreshObjectInControl(lstViewResponses, theResponse)

      'Lets move the values from the list of values.  We want to keep all of the
      'existing values
      If m_ResponseValues.ContainsKey(theOrginalName) Then
        Dim theVal As ResponseValues
        theVal = m_ResponseValues(theOrginalName)
        m_ResponseValues.Remove(theOrginalName)
        m_ResponseValues.Add(theResponse.Name, theVal)
      End If

      'A checked or unchecked item will cause our chart to redraw.  If the name
      'changed and the response column was visible, it has been shown above through
      'the code.  However, if the response column is not visible we want to update
      'our chart if the name changed so we can capture the name change or descriptive
      'name change.
      If bCheckedStatus Then
        UpdateChartDisplay()
      End If
    End If
  End Sub
  ''' <summary>
  ''' Respond to a used run being added.
  ''' </summary>
  ''' <param name="theRun"></param>
  ''' <param name="theAnalysis"></param>
  ''' <remarks>
  ''' </remarks>
  Private Sub OnUsedRunAdded_Handler(theRun As Run, theAnalysis As Analysis)
    'Check and see if we are on a different thread.  We do this because if we
    'try to delete a response it has modal dialogs and removing a response can
    'cause dataviews to be removed.  Doing this could cause an infinite loop
    'so we dont want this executing within the models thread.  If we aren't
    'we can call ourselves again on the forms thread.

    If Me.InvokeRequired Then 'We are in a different thread
      Static runAddedHandler As New RunContainer.OnUsedRunsChangedDelegate(AddressOf OnUsedRunAdded_Handler)
      Me.BeginInvoke(runAddedHandler, theRun, theAnalysis)
    Else    'We are in the form thread so we can call the form directly
      'Check if the run was added to the analysis we are working with.
      If theAnalysis Is m_Analysis Then
        'Lets clear the data in the response values.
        m_ResponseValues.Clear()

        'Redraw any new data
        UpdateChartDisplay()
      End If
    End If
  End Sub
  ''' <summary>
  ''' Respond to a used run being removed.
  ''' </summary>
  ''' <param name="theRun"></param>
  ''' <param name="theAnalysis"></param>
  ''' <remarks>
  ''' </remarks>
  Private Sub OnUsedRunRemoved_Handler(theRun As Run, theAnalysis As Analysis)
    'Check and see if we are on a different thread.  We do this because if we
    'try to delete a response it has modal dialogs and removing a response can
    'cause dataviews to be removed.  Doing this could cause an infinite loop
    'so we dont want this executing within the models thread.  If we aren't
    'we can call ourselves again on the forms thread.

    If Me.InvokeRequired Then 'We are in a different thread
      Static runRemovedHandler As New RunContainer.OnUsedRunsChangedDelegate(AddressOf OnUsedRunRemoved_Handler)
      Me.BeginInvoke(runRemovedHandler, theRun, theAnalysis)
    Else    'We are in the form thread so we can call the form directly
      'Check if the run was removed from the analysis we are working with.
      If theAnalysis Is m_Analysis Then
        'Lets clear the data in the response values.
        m_ResponseValues.Clear()

        'Redraw any new data
        UpdateChartDisplay()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Handles the AnalysisDeleted event
  ''' </summary>
  ''' <param name="theAnalysis">Analysis</param>
  ''' <remarks>
  ''' </remarks>
  Private Sub AnalysisDeleted_Handler(theAnalysis As Analysis)
    If Not IsNothing(m_Analysis) Then
      'My analysis is deleted so lets close the popup too.
      If theAnalysis Is m_Analysis Then
        Me.Close()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Respond to user clicking 'Close'
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks>
  ''' </remarks>
  Private Sub CloseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
      CloseToolStripMenuItem.Click

    Me.DialogResult = Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  ''' <summary>
  ''' Respond to user clicking the 'New Response' Menu item.
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks>
  ''' </remarks>
  Private Sub NewResponseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        NewResponseToolStripMenuItem.Click
    ASEnvironment.NewResponse()
  End Sub

  ''' <summary>
  ''' Respond to user clicking the 'Help' Menu item.
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks>
  ''' </remarks>
  Private Sub HelpToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles _
        HelpToolStripMenuItem1.Click
    AutoStatHelp.DisplayHelp(88)
  End Sub

  ''' <summary>
  ''' Respond to user checked/unchecking items in the list.
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks>
  ''' </remarks>
  Private Sub lstViewResponses_ItemChecked(sender As Object, e As System.Windows.Forms.ItemCheckedEventArgs) Handles _
        lstViewResponses.ItemChecked
    'When a user checks an item.  This can happen when the form loads or if the user
    'actually clicks it.  This routine will also execute with each item that is checked.
    'What this means is that if the form loads with 4 items checked, it will fire 4
    ' times.

    If Not Initialized Then Return

    ' Checking an item also selects it, and unchecking the selected item clears the selection, so
    ' the selection always points at a checked item.
    If e.Item.Checked AndAlso Not e.Item.Selected Then
      e.Item.Selected = True 'this will cause listview_selectedindex changed to fire
    ElseIf Not e.Item.Checked AndAlso e.Item.Selected Then
      'The user unchecked the selected item
      lstViewResponses.SelectedItems.Clear()
    End If

    If m_CheckedCount <> lstViewResponses.CheckedItems.Count Then
      m_CheckedCount = lstViewResponses.CheckedItems.Count
      UpdateChartDisplay()
    End If
  End Sub

  ''' <summary>
  ''' Respond to the selected index changing in the listbox.
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks>
  ''' </remarks>
  Private Sub lstViewResponses_SelectedIndexChanged(sender As Object, e As EventArgs) Handles _
        lstViewResponses.SelectedIndexChanged
    If Not Initialized Then Return

    ' Selecting an unchecked item checks it. The ItemChecked that follows finds the item already
    ' selected, so the two handlers do not loop.
    If lstViewResponses.SelectedItems.Count > 0 AndAlso _
        Not lstViewResponses.SelectedItems(0).Checked Then

      'Setting checked to true will cause the itemChecked event to fire which will
      'cause selectedindexchanged to fire if we arent already checked.
      lstViewResponses.SelectedItems(0).Checked = True
    End If
  End Sub

  ''' <summary>
  ''' Handles the user command from the context menu on the chart.
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks>
  ''' </remarks>
  Private Sub Chart1_UserCommand(sender As Object, e As ChartFX.WinForms.CommandUIEventArgs)
    ' Command id 2 is the "Display Bar Graph for Scenario" command added in InitializeForAnalysis.
    If e.CommandId = 2 AndAlso e.HitType = CType(4, ChartFX.WinForms.HitType) Then
      If m_Analysis.GetType Is GetType(MultFactorAnalysis) OrElse m_Analysis.GetType Is GetType(SingleFactorAnalysis) Then
        ' In an across-all-runs graph there is one bar per stat row, so the clicked point index is
        ' used as the scenario index. Passing Me copies this form's responses, checks and size.
        ' Because the create-new flag is not set, an open graph for that scenario is activated
        ' instead of a second one being made.
        Display(m_Analysis, e.Point, Me)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Handles a user clicking on the 'Open New' menu item
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks>
  ''' </remarks>
  Private Sub OpenNewMenuItem_Click(sender As Object, e As EventArgs) Handles _
        CreateNewToolStripMenuItem.Click

    ' A scenario graph duplicates this form's responses and checks. An across-all-runs graph
    ' starts from the full response list. Both force a new window.
    If m_ScenarioIndex > -1 Then
      Display(m_Analysis, m_ScenarioIndex, Me, True)
    Else
      Display(m_Analysis, m_ScenarioIndex, Nothing, True)
    End If

  End Sub

  ''' <summary>
  ''' Handles a user clicking on the 'Close All' menu item
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks>
  ''' </remarks>
  Private Sub CloseAllMenuItem_Click(sender As Object, e As EventArgs) Handles _
      CloseAllToolStripMenuItem.Click

    ' Closing a form runs FormClosing, which removes it from OpenDialogs. Closing inside the first
    ' loop would change the list being enumerated, so the targets are collected first.
    Dim lCloseList As New List(Of BarGraphFrm)()
    For Each theBarGraph As BarGraphFrm In OpenDialogs

      'Add item if its for my analysis but its not me because we dont
      'want to modify the list we are enumerating.
      If m_Analysis Is theBarGraph.m_Analysis AndAlso theBarGraph IsNot Me Then
        lCloseList.Add(theBarGraph)
      End If
    Next

    For Each theBarGraph As BarGraphFrm In lCloseList
      theBarGraph.Close()
    Next

    ' This form is closed last, after the other graphs for the same analysis.
    Me.Close()

  End Sub

#End Region

#Region " Properties "

  ''' <summary>
  ''' Gets/Sets whether or not the form has completely initialized.
  ''' </summary>
  ''' <value>Boolean</value>
  ''' <returns>Boolean</returns>
  ''' <remarks>
  ''' </remarks>
  Private Property Initialized() As Boolean
    Get
      Return m_Initialized
    End Get
    Set(Value As Boolean)
      m_Initialized = Value
    End Set
  End Property

#End Region

#Region " Private Functions "

  ''' <summary>
  ''' Returns a BarGraphFrm for the specified analysis (scenarioIndex).
  ''' </summary>
  ''' <param name="theAnalysis">Analysis to find the BarGraph for.</param>
  ''' <param name="theScenarioIndex">Specific scenario to find the bar graph for.</param>
  ''' <value>BarGraphFrm</value>
  ''' <returns>BarGraphFrm</returns>
  ''' <remarks>
  ''' </remarks>
  Private Shared ReadOnly Property [EditDialog](theAnalysis As Analysis, theScenarioIndex As Integer) As BarGraphFrm
    Get
      ' The first match is returned. A forced new window can leave several forms with the same
      ' analysis and scenario index.
      For Each theBarGraph As BarGraphFrm In OpenDialogs
        If theAnalysis Is theBarGraph.m_Analysis AndAlso theScenarioIndex = theBarGraph.m_ScenarioIndex Then
          Return theBarGraph
        End If
      Next

      Return Nothing
    End Get
  End Property 'EditDialog

  ''' <summary>
  ''' Set the passed in analysis for the form.  This should be done before the form
  ''' is applied to ensure the content data is filled.
  ''' </summary>
  ''' <param name="theAnalysis">Analysis to analyze.</param>
  ''' <remarks>
  ''' </remarks>
  Private Sub InitializeForAnalysis(theAnalysis As Analysis)

    m_Analysis = theAnalysis

    Dim strForTitle As String = m_Analysis.Name
    If m_ScenarioIndex >= 0 Then
      strForTitle += " (Scenario " + Me.GetScenarioLabel + ")"
    End If

    'Set the menu item text.
    InitializeMenuItemText()

    'Set the form title
    Me.Text = String.Format("Graph for {0}", strForTitle)

    'Let people graph using scenarios if the scenario is not supplied.
    If m_ScenarioIndex < 0 Then
      'Get the main Graph command from the commandList
      If m_Analysis.GetType Is GetType(MultFactorAnalysis) OrElse m_Analysis.GetType Is GetType(SingleFactorAnalysis) Then
        ' The scenario drill-down command is only offered on across-all-runs graphs of these two
        ' analysis types. FormClosing removes the UserCommand handler under the same type test.
        Dim mainGraphCmd As ChartFX.WinForms.Command = Me.Chart1.Commands.Item(29473)

        Dim displayForScen As ChartFX.WinForms.Command = New ChartFX.WinForms.Command(2)
        displayForScen.Text = "Display Bar Graph for Scenario"

        'Set to -1 so that if it is vebose, no image will be provided. Instead
        'the image will change as we change verbose setting.
        displayForScen.ImageIndex = -1

        'Add the user command to the graph list.
        Me.Chart1.Commands.Add(displayForScen)
        ' Each Insert at 0 pushes earlier entries down, so the final order is 2 then -1, ahead of
        ' the existing subcommands.
        mainGraphCmd.SubCommands.Insert(0, -1)
        mainGraphCmd.SubCommands.Insert(0, 2)
        AddHandler Chart1.UserCommand, New ChartFX.WinForms.CommandUIEventHandler(AddressOf Chart1_UserCommand)
      End If
    End If

    'Hide stuff that cant be customized.
    ASEnvironment.DisableChartCommands(Me.Chart1)

    'Use the label as the chart title
    CType(Me.Chart1.Titles(0), ChartFX.WinForms.Title).Text = strForTitle
    ' Y-axis labels show two decimal places.
    Me.Chart1.AxisY.LabelsFormat.Decimals = 2

  End Sub 'InitializeForAnalysis

  ''' <summary>
  ''' Set the text on the menu item.
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Private Sub InitializeMenuItemText()
    If m_ScenarioIndex > -1 Then
      Me.CreateNewToolStripMenuItem.Text = _
          System.String.Format("New {0} for {1} (Scenario {2})", "Bar Graph", m_Analysis.Name, GetScenarioLabel)
      Me.CloseAllToolStripMenuItem.Text = _
          System.String.Format("Close All {0}s for {1}", "Bar Graph", m_Analysis.Name)
    Else
      Me.CreateNewToolStripMenuItem.Text = _
          System.String.Format("New {0} for {1}", "Bar Graph", m_Analysis.Name)
      Me.CloseAllToolStripMenuItem.Text = _
          System.String.Format("Close All {0}s for {1}", "Bar Graph", m_Analysis.Name)
    End If
  End Sub

  ''' <summary>
  ''' Updates the chart drawing.
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  Private Sub UpdateChartDisplay()

    'This clears the chart data
    Me.Chart1.Data.Clear()
    ' A non-zero count converts to True. With no used runs the chart stays cleared.
    If m_Analysis.UsedRuns.Count Then
      'If there are no stats then we have no data to draw so don't bother.
      If m_Analysis.GetSummaryStatsOutput.GetNumStats() = 0 Then
        ' With no stat rows, or below with no checked responses, the method returns with the chart
        ' already cleared.
        Return
      End If

      Dim lOrigCount As Integer = lstViewResponses.CheckedItems.Count
      If lOrigCount = 0 Then 'No point if we have no columns.
        Return
      End If

      Dim theResponseItem As ListViewItem

      Dim vaAllResponseSeries() As Object = Nothing
      Dim saCurrSeriesName() As String
      Dim lShownSeriesCount As Integer

      ' ReDim takes an upper bound, so this array holds lOrigCount + 1 slots. With 3 checked
      ' responses, slots 0 to 2 hold the value series and slot 3 holds the x-axis labels.
      ReDim vaAllResponseSeries(lOrigCount) 'One extra series for the x-axis labels
      ' The upper bound lOrigCount - 1 gives exactly one name per checked response, in the same
      ' order as the value series.
      ReDim saCurrSeriesName(lOrigCount - 1)

      'Add all of the response items
      Dim lSeriesIndex As Integer = 0
      For Each theResponseItem In lstViewResponses.CheckedItems
        ' Each checked item's Tag must be a Response.
        vaAllResponseSeries(lSeriesIndex) = Me.GetResponseValues(CType(theResponseItem.Tag, Response))
        saCurrSeriesName(lSeriesIndex) = theResponseItem.Text

        lSeriesIndex += 1
      Next 'theResponseItem

      'Add the x-axis labels
      vaAllResponseSeries(lOrigCount) = Me.GetAxisXPointLabels

      'Assign the list provider to the datasource settings.
      Dim theProvider As New ChartFX.WinForms.DataProviders.ListProvider(vaAllResponseSeries)
      ' The series names are set after the provider is assigned, one per checked response in the
      ' same order as the values.
      Chart1.DataSourceSettings.DataSource = theProvider

      'Set the names of the series
      lSeriesIndex = 0
      For Each theCurrSeriesName As String In saCurrSeriesName
        CType(Me.Chart1.Series(lSeriesIndex), ChartFX.WinForms.PointAttributes).Text = theCurrSeriesName
        lSeriesIndex += 1
      Next

      'Add a title for the X-AXIS
      Me.Chart1.AxisX.Title.Text = Me.GetAxisXTitle

    End If 'If UsedRuns.Count
  End Sub 'UpdateChartDisplay

  ''' <summary>
  ''' Get the response values for the specified response.  This is basically just a
  ''' cache.
  ''' </summary>
  ''' <param name="theResponse">Response</param>
  ''' <returns>List of Double</returns>
  ''' <remarks>
  ''' </remarks>
  Private Function GetResponseValues(theResponse As Response) As List(Of Double)
    ' The cache is keyed by response name. The current stat count is passed each time so a stale
    ' entry yields invalid markers rather than misaligned bars.
    If m_ResponseValues.ContainsKey(theResponse.Name) Then
      'return the already stored
      Return m_ResponseValues(theResponse.Name).GetAllValues(m_Analysis.GetSummaryStatsOutput.GetNumStats(), m_ScenarioIndex)
    Else
      'Not yet stored so lets create the new values object and return it.
      Dim newResponseVals As New ResponseValues(theResponse, m_Analysis)
      m_ResponseValues.Add(theResponse.Name, newResponseVals)
      Return newResponseVals.GetAllValues(m_Analysis.GetSummaryStatsOutput.GetNumStats(), m_ScenarioIndex)
    End If
  End Function 'GetResponseValues

  ''' <summary>
  ''' Get the x-axis point labels.
  ''' </summary>
  ''' <returns>List of String</returns>
  ''' <remarks>
  ''' </remarks>
  Private Function GetAxisXPointLabels() As List(Of String)
    GetAxisXPointLabels = New List(Of String)()

    If m_ScenarioIndex < 0 Then
      Dim strCurrLabel As String 'The current label we are working on
      'Create the x-axis labels
      With m_Analysis.GetSummaryStatsOutput
        Dim lColIndex As Integer 'The column index we are working on

        ' One label per stat row, with the description columns joined by single spaces. For
        ' example, descriptions "A" and "1" give "A 1".
        For lRowIndex As Integer = 0 To .GetNumStats - 1 Step 1
          'Initialize the label
          strCurrLabel = String.Empty
          'Create the current label
          For lColIndex = 0 To .GetNumDescCols - 1 Step 1
            If lColIndex > 0 Then
              strCurrLabel += " "
            End If
            strCurrLabel += .GetDescription(lRowIndex, lColIndex)
          Next
          GetAxisXPointLabels.Add(strCurrLabel)
        Next
      End With
    Else
      ' A scenario graph has one bar, so it gets one label.
      GetAxisXPointLabels.Add(Me.GetScenarioLabel())
    End If
  End Function 'GetAxisXPointLabels

  ''' <summary>
  ''' This creates the scenario label.
  ''' </summary>
  ''' <returns>String</returns>
  ''' <remarks>
  ''' This only works for a scenario so expect the scenario index to be decent (Valid argument)
  ''' </remarks>
  Private Function GetScenarioLabel() As String
    ' m_ScenarioIndex must be a valid stat row here. With no description columns the label is
    ' empty.
    Dim strCurrLabel As String = String.Empty

    With m_Analysis.GetSummaryStatsOutput
      Dim lColIndex As Integer 'The column index we are working on

      For lColIndex = 0 To .GetNumDescCols - 1 Step 1
        If lColIndex > 0 Then
          strCurrLabel += " "
        End If
        strCurrLabel += .GetDescription(m_ScenarioIndex, lColIndex)
      Next
    End With
    Return strCurrLabel
  End Function 'GetScenarioLabel

  ''' <summary>
  ''' Get the title of the x-axis.
  ''' </summary>
  ''' <returns>String</returns>
  ''' <remarks>
  ''' </remarks>
  Private Function GetAxisXTitle() As String
    Return m_Analysis.GetSummaryStatsOutput.GetLabel()
  End Function 'GetAxisXTitle

#End Region

End Class 'BarGraphFrm
