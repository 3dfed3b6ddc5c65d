''' <summary>
''' Shows a ChartFX line chart of an optimization analysis's fitness by generation, with four
''' series: best fitness, best in the generation, parents' average and children' average. Forms are
''' made only through the shared Display method, which either reuses a form already open for the
''' analysis or registers and shows a new one in the shared OpenDialogs list. Each form subscribes
''' to model, analysis and run events when its handle is created and unsubscribes when closing.
''' Progress and used-run events, which may arrive on other threads, are marshalled to the UI thread
''' and then rebuild the whole chart from the analysis.
''' </summary>
Public Class ProgressGraphFrm


#Region " Singleton management "
    ''' <summary>
    ''' Shared registry of live forms. Display adds each new form, FormClosing removes it, and
    ''' EditDialog and CloseAll search it by analysis reference. It can hold several forms for one
    ''' analysis when they were made with the create-new flag.
    ''' </summary>
    Private Shared OpenDialogs As New List(Of ProgressGraphFrm)

    ''' <summary>
    ''' Private so forms come only from Display, which also registers them. InitializeForAnalysis
    ''' must run first because UpdateChartDisplay reads m_Analysis.
    ''' </summary>
    Private Sub New(ByVal theAnalysis As OptimizationAnalysis)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeForAnalysis(theAnalysis)

        Initialized = True

        Call UpdateChartDisplay()

    End Sub

    ''' <summary>
    ''' Each AddHandler here has a matching RemoveHandler in FormClosing. A subscription added here
    ''' without its removal there would keep a closed form referenced by the shared event, and its
    ''' handler would keep running.
    ''' </summary>
    Private Sub ProgressGraphFrm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated

        'Add Handler for the ModelClosed event 
        AddHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler

        'Add Handler for the AnalysisDeleted event 
        AddHandler AnalysisContainer.OnAnalysisDeleted, AddressOf AnalysisDeleted_Handler

        AddHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf OnAnalysisNameChanged

        'Add Handler for the UsedRunAdded and UsedRunRemoved events
        AddHandler RunContainer.OnUsedRunAdded, AddressOf OnUsedRunAdded_Handler
        AddHandler RunContainer.OnUsedRunRemoved, AddressOf OnUsedRunRemoved_Handler

    End Sub

    Private Sub ProgressGraphFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Removed first so EditDialog and CloseAll never find a form that is closing.
        OpenDialogs.Remove(Me)

        'Remove Handler for the ModelClosed event
        RemoveHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler

        'Remove Handler for the AnalysisNameChanged event
        RemoveHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf OnAnalysisNameChanged

        'Remove Handler for the AnalysisDeleted event
        RemoveHandler AnalysisContainer.OnAnalysisDeleted, AddressOf AnalysisDeleted_Handler

        'Remove Handler for the UsedRunAdded and UsedRunRemoved events
        RemoveHandler RunContainer.OnUsedRunAdded, AddressOf OnUsedRunAdded_Handler
        RemoveHandler RunContainer.OnUsedRunRemoved, AddressOf OnUsedRunRemoved_Handler

        ' Detaches the progress subscription made in InitializeForAnalysis.
        RemoveHandler m_Analysis.OnProgressChanged, AddressOf OnProgressChanged_Handler

    End Sub

    Private Sub ModelClosed_Handler()

        Me.Close()

    End Sub

    Private Sub AnalysisDeleted_Handler(ByVal theAnalysys As Analysis)

        ' Compares by reference, so only deletion of the charted analysis closes this form.
        If Not IsNothing(m_Analysis) AndAlso theAnalysys Is m_Analysis Then

            Me.Close()

        End If

    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub NewResponseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewResponseToolStripMenuItem.Click

        ASEnvironment.NewResponse()

    End Sub

    Private Sub HelpToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem1.Click

        'Display the ProgressGraphFrm help
        AutoStatHelp.DisplayHelp(AutoStatHelp.HelpIDs.Responses_OptimizationProgress)

    End Sub

    ''' <summary>
    ''' Neither argument is compared. Any rename event rebuilds the window title, chart title and
    ''' menu texts from m_Analysis.Name.
    ''' </summary>
    Private Sub OnAnalysisNameChanged(ByVal theAnalysis As Analysis, ByVal theOrginalName As String)

        If Not IsNothing(m_Analysis) Then

            Me.Text = String.Format("Optimization Progress for {0}", m_Analysis.Name)
            Chart1.Titles(0).Text = String.Format("Optimization Progress for {0}", m_Analysis.Name)
            Call InitializeMenuItemText()

        End If

    End Sub

    Private Sub OnUsedRunAdded_Handler(ByVal theRun As Run, ByVal theAnalysis As Analysis)

        ' A call from another thread queues this same handler on the UI thread with the same
        ' arguments. The queued call then takes the Else branch.
        If Me.InvokeRequired Then

            ' Static, so the delegate is built once per form and reused on later cross-thread
            ' calls.
            Static OneParameterDelegate As RunContainer.OnUsedRunsChangedDelegate = AddressOf OnUsedRunAdded_Handler

            Me.BeginInvoke(OneParameterDelegate, New Object() {theRun, theAnalysis})

        Else

            ' Run changes for other analyses are ignored.
            If theAnalysis Is m_Analysis Then

                Call UpdateChartDisplay()

            End If

        End If

    End Sub

    Private Sub OnUsedRunRemoved_Handler(ByVal theRun As Run, ByVal theAnalysis As Analysis)

        If Me.InvokeRequired Then

            Static OneParameterDelegate As RunContainer.OnUsedRunsChangedDelegate = AddressOf OnUsedRunRemoved_Handler

            Me.BeginInvoke(OneParameterDelegate, New Object() {theRun, theAnalysis})

        Else

            If theAnalysis Is m_Analysis Then

                Call UpdateChartDisplay()

            End If

        End If

    End Sub

    Private Sub OnProgressChanged_Handler()

        ' Same marshalling pattern as the run handlers, with an empty argument array.
        If Me.InvokeRequired Then

            Static NoParameterDelegate As OptimizationAnalysis.OnProgressChangedDelegate = AddressOf OnProgressChanged_Handler

            Me.BeginInvoke(NoParameterDelegate, New Object() {})

        Else

            Call UpdateChartDisplay()

        End If

    End Sub

    Private Sub OpenNewMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CreateNewToolStripMenuItem.Click

        ' Passes True, so a new form always opens even when one already exists for this analysis.
        Call Display(m_Analysis, True)

    End Sub

    Private Sub CloseAllMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseAllToolStripMenuItem.Click

        ' Create a temp list so we don't modify the collection while
        'iterating through it
        Dim CloseList As New List(Of ProgressGraphFrm)

        ' Picks the other forms sharing this analysis by reference. Me is excluded and closed
        ' last. Each Close fires FormClosing, which removes that form from OpenDialogs.
        For Each ThisDialog As ProgressGraphFrm In OpenDialogs

            If m_Analysis Is ThisDialog.m_Analysis AndAlso ThisDialog IsNot Me Then

                CloseList.Add(ThisDialog)

            End If

        Next

        For Each ThisDialog As ProgressGraphFrm In CloseList

            ThisDialog.Close()

        Next

        Me.Close()

    End Sub

#End Region

#Region " Properties "
    ''' <summary>
    ''' Set once in InitializeForAnalysis and not replaced afterwards.
    ''' </summary>
    Dim m_Analysis As OptimizationAnalysis = Nothing

    'Property - Initialized
    Private m_Initialized As Boolean = False
    Private Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
        Set(ByVal Value As Boolean)
            m_Initialized = Value

        End Set
    End Property

    ''' <summary>
    ''' Order matches SeriesNames and slots 0 to 3 of ChartObjects. Each value is passed to
    ''' GetYValue to pick a series.
    ''' </summary>
    Public Enum OptSeries
        BEST_FITNESS
        BEST_IN_GEN
        PARENT_AVG
        CHILD_AVG
    End Enum
    Private ReadOnly SeriesNames() As String = {"Best Fitness", "Best Fitness in this Generation", "Parents' Average Fitness", "Childrens' Average Fitness"}

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' A Nothing analysis does nothing. Without the flag, an existing form is restored if minimized
    ''' and activated instead. Otherwise a new form is built, registered and shown.
    ''' </summary>
    Public Shared Sub Display(ByVal theAnalysis As OptimizationAnalysis, Optional ByVal theCreateNewFlag As Boolean = False)

        If IsNothing(theAnalysis) Then Exit Sub

        Dim OutputDialog As ProgressGraphFrm = Nothing

        If Not theCreateNewFlag Then

            OutputDialog = EditDialog(theAnalysis)

            If Not IsNothing(OutputDialog) Then

                If OutputDialog.WindowState = Windows.Forms.FormWindowState.Minimized Then

                    OutputDialog.WindowState = Windows.Forms.FormWindowState.Normal

                End If

                OutputDialog.Activate()

                Exit Sub

            End If

        End If

        OutputDialog = New ProgressGraphFrm(theAnalysis)

        OpenDialogs.Add(OutputDialog)

        'Show the form
        OutputDialog.Show()

    End Sub

#End Region


#Region " Private methods "
    ''' <summary>
    ''' Returns the first registered form whose analysis is the same reference, or Nothing.
    ''' </summary>
    Private Shared ReadOnly Property EditDialog(ByVal theAnalysis As Analysis) As ProgressGraphFrm
        Get

            For Each ThisDialog As ProgressGraphFrm In OpenDialogs

                If theAnalysis Is ThisDialog.m_Analysis Then

                    Return ThisDialog

                End If

            Next

            Return Nothing

        End Get
    End Property

    Private Sub InitializeForAnalysis(ByVal theAnalysis As OptimizationAnalysis)

        m_Analysis = theAnalysis
        ' This subscription is removed in FormClosing.
        AddHandler m_Analysis.OnProgressChanged, AddressOf OnProgressChanged_Handler
        Me.Text = String.Format("Optimization Progress for {0}", m_Analysis.Name)
        Call InitializeMenuItemText()

        ASEnvironment.DisableChartCommands(Chart1)
        Chart1.Titles(0).Text = String.Format("Optimization Progress for {0}", m_Analysis.Name)

    End Sub

    Private Sub InitializeMenuItemText()

        CreateNewToolStripMenuItem.Text = String.Format("New {0} for {1}", "Progress Graph", m_Analysis.Name)
        CloseAllToolStripMenuItem.Text = String.Format("Close All {0}s for {1}", "Progress Graph", m_Analysis.Name)

    End Sub

    ''' <summary>
    ''' Rebuilds everything on each call. Data is cleared, fresh lists are bound through a new
    ''' ListProvider, and the series names and axis settings are set again.
    ''' </summary>
    Private Sub UpdateChartDisplay()

        Chart1.Data.Clear()

        Dim SeriesCount As Integer = SeriesNames.Count
        ' Declared with upper bound SeriesCount (4), so it has five slots: indices 0 to 3 for the
        ' Y series and 4 for the X labels.
        Dim ChartObjects(SeriesCount) As Object
        Dim Provider As ChartFX.WinForms.DataProviders.ListProvider

        Dim i As Integer = 0

        ChartObjects(0) = GetProgressYValues(OptSeries.BEST_FITNESS)
        ChartObjects(1) = GetProgressYValues(OptSeries.BEST_IN_GEN)
        ChartObjects(2) = GetProgressYValues(OptSeries.PARENT_AVG)
        ChartObjects(3) = GetProgressYValues(OptSeries.CHILD_AVG)
        ' With NumXPoints 3, each Y list holds three values and this list holds "0", "1", "2", so
        ' the points line up.
        ChartObjects(SeriesCount) = GetAxisXPointLabels()

        Provider = New ChartFX.WinForms.DataProviders.ListProvider(ChartObjects)

        Chart1.DataSourceSettings.DataSource = Provider

        Chart1.Series(0).Text = SeriesNames(0)
        Chart1.Series(1).Text = SeriesNames(1)
        Chart1.Series(2).Text = SeriesNames(2)
        Chart1.Series(3).Text = SeriesNames(3)

        Chart1.AxisX.Title.Text = GetAxisXTitle()
        ' Y axis labels are shown with two decimals.
        Chart1.AxisY.LabelsFormat.Decimals = 2

    End Sub

    ''' <summary>
    ''' Reads one value per point for the given series. If NumXPoints is zero or negative, the loop
    ''' does not run and the list is empty.
    ''' </summary>
    Private Function GetProgressYValues(ByVal theSeries As OptSeries) As Object

        Dim ThisList As New List(Of Double)
        Dim NumPoints As Integer

        NumPoints = m_Analysis.NumXPoints

        For i As Integer = 0 To NumPoints - 1

            Dim ThisValue As Double = m_Analysis.GetYValue(i, theSeries)

            ' NaN values are replaced by the fixed value 1.0E+108, so the list passed to the chart
            ' holds no NaN.
            If Double.IsNaN(ThisValue) Then

                ThisList.Add(1.0E+108)

            Else

                ThisList.Add(ThisValue)

            End If

        Next

        Return ThisList

    End Function

    ''' <summary>
    ''' Labels are the zero-based point indices as strings, one per point, matching the length of
    ''' the Y lists.
    ''' </summary>
    Private Function GetAxisXPointLabels() As List(Of String)

        Dim CatList As New List(Of String)
        Dim NumPoints As Integer

        NumPoints = m_Analysis.NumXPoints

        For i As Integer = 0 To NumPoints - 1

            CatList.Add(i.ToString)

        Next

        GetAxisXPointLabels = CatList

    End Function

    Private Function GetAxisXTitle() As String

        ' Fixed title; each X point is a generation.
        GetAxisXTitle = "Generation"

    End Function

#End Region

End Class
