Public Class OutliersGraphFrm
    Private Shared m_Instance As OutliersGraphFrm = Nothing
    Private m_Initialized As Boolean = False
    ''' <summary>
    ''' Any real value replaces these sentinels. ReCalculate and UpdateChart treat the sentinels as
    ''' meaning the min/max has not been computed.
    ''' </summary>
    Private m_MinVal As Double = Double.MaxValue 'The minimum value of a sample that a Used Run has
    Private m_MaxVal As Double = Double.MinValue 'The maximum value of a sample that a Used Run has

    Private m_SelResp As Response = Nothing 'The selected Response
    ''' <summary>
    ''' Maps each used run to its last sample value for m_SelResp. m_RunsInRange maps a bin index to
    ''' the runs in that bin.
    ''' </summary>
    Private m_UsedRuns As New Dictionary(Of Run, Double)
    Private m_RunsInRange As New Dictionary(Of Int32, List(Of Run))

    Private m_BinInfo As Double() = New Double() {0, 0, 0}     'our local copy of first and last tick, and their width
    Private m_BinCnt As Int32 = 0                   'Number of bins we are to draw
    Private m_Warmup As Double = 0  'The minimum run time
    Private m_WarmupTime As Time = Nothing

    '****************************************************************
    '   Enumarations to make things easier to read instead of using
    '   integers for array indexing.
    '****************************************************************
    Private Class BinRange
        ' BinInfo(FirstVal) is the left hand side of the first bin.  BinInfo(lastVal) is the RightHand side of the last bin.
        ' BinInfo(Width) is the width of each Bin.
        Public Shared ReadOnly FirstVal As Int32 = 0
        Public Shared ReadOnly LastVal As Int32 = 1
        Public Shared ReadOnly Width As Int32 = 2
        Private Shared ReadOnly PossibleWidths As Double() = New Double() {2.0, 1.1, 1.0, 0.9, 0.8, 0.7, 0.6, 0.5, 0.4, 0.3, 0.2, 0.15, 0.125, 0.1, 0.0}

        Private Sub New()
        End Sub

        '*******************************************************************
        'Inputs: NumBins is the number of bins
        'theMin Is the min value, theMax is the max value
        'Outputs: an array of three doubles:
        '           The first element is <= theMin and is the left hand side of the first bin.
        '           The second element is >= theMax.
        '           The width of each bin is in the 3rd position of outArray.
        '           The width is a power of 10 times one of the PossibleWidths.
        '
        'The magnitude of the optimal width is CeilingPowerOf10(TheMax-TheMin/(NumBins-1)).
        'Since the possible widths are not continuous, (they are disjoint) we calculate the
        'interval that theMax-theMin/(NumBins-1) fits into.  If the bins don't reach theMax,
        'the next larger width is tried.
        '*******************************************************************
        Public Shared Function CalculateTics(ByVal NumBins As Int32, ByVal theMin As Double, ByVal theMax As Double) As Double()
            Dim idx As Int32
            Dim Range As Double
            Dim RawWidth As Double
            Dim MagWidth As Double
            Dim FloorPowOf10 As Double
            Dim MaxValue As Double
            Dim ScaledIdeal As Double
            Dim ScaledReal As Double
            Dim outArray As Double()

            outArray = New Double() {0, 0, 0}

            ' When every value is equal, width 1 is used and NumBins / 2 is a floating division.
            ' With 10 bins and a value of 3.7, FirstVal is 3 - 5 = -2 and LastVal is 8, so 3.7
            ' falls in bin 5.
            If theMin = theMax Then
                outArray(FirstVal) = Math.Floor(theMin) - (NumBins / 2)
                outArray(Width) = 1
                outArray(LastVal) = outArray(Width) * NumBins + outArray(FirstVal)
                Return outArray
            End If

            Range = theMax - theMin ' Nothing's accomplished if NumBins <= 1.
            ' NumBins is limited to 5 through 100 by the NumBins control and its handler, so the
            ' divisor is at least 4.
            RawWidth = Range / (NumBins - 1)

            ' MagWidth is the smallest power of 10 not below RawWidth, so ScaledIdeal lies in
            ' (0.1, 1]. For values from 0 to 47 with 10 bins, RawWidth is 47 / 9 = 5.22, MagWidth
            ' is 10 and ScaledIdeal is 0.522.
            FloorPowOf10 = Math.Ceiling(Math.Log(RawWidth) / Math.Log(10))
            MagWidth = Math.Pow(10, FloorPowOf10)
            ScaledIdeal = RawWidth / MagWidth

            ' Make algorithm't speed independent of machine precision.
            idx = 0
            Do
                idx += 1
                ' After 100 passes the message is shown and the last computed array is returned as
                ' it is.
                If idx > 100 Then
                    MsgBox("Internal Error in TicMarkUtil: Can't get tick mark info.  ScaledIdeal " & ScaledIdeal.ToString)
                    Exit Do
                End If

                Dim i As Int32

                ScaledReal = Double.NaN
                ' Takes the entry just above the first width that ScaledIdeal exceeds, so the
                ' chosen width is never below the ideal one. For 0.522 the first smaller entry is
                ' 0.5, which gives 0.6. The trailing 0.0 matches any positive ScaledIdeal, so the
                ' smallest pick is 0.1.
                For i = 1 To PossibleWidths.Length - 1
                    If ScaledIdeal > PossibleWidths(i) Then
                        ScaledReal = PossibleWidths(i - 1)
                        Exit For
                    End If
                Next
                If Double.IsNaN(ScaledReal) Then
                    MsgBox("Didn't initialize scaledReal")
                End If

                ' Scale tic labels.
                MaxValue = MagWidth * ScaledReal

                ' Establish mins and maxs.
                outArray(FirstVal) = MaxValue * Math.Floor(theMin / MaxValue)
                outArray(Width) = MaxValue
                outArray(LastVal) = outArray(Width) * (NumBins - 1) + outArray(FirstVal)
                ' FirstVal is the largest multiple of the width at or below theMin, so a min of -3
                ' with width 6 gives -6. LastVal is FirstVal plus NumBins - 1 widths, which is the
                ' left edge of the last bin. For 0 to 47 this gives width 6, FirstVal 0 and
                ' LastVal 54, which reaches 47, so the loop ends.
                If outArray(LastVal) >= theMax Then
                    Exit Do
                End If
                ' Raising the chosen width by 1% makes the next pass pick the next larger entry:
                ' 0.6 becomes 0.606, which picks 0.7. This widens the bins until they reach
                ' theMax.
                ScaledIdeal = ScaledReal * 1.01
            Loop
            Return outArray
        End Function

    End Class

#Region "Public Methods"
    ''' <summary>
    ''' The constructor is private so the form is only created through Display.
    ''' </summary>
    Private Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.

        lblDisplaying.Text = String.Format("Displaying {0} of {1} runs.", 0, RunContainer.DoneRuns.Count)

        '
        '   Initialize the form
        '
        Initialize()
    End Sub

    ''' <summary>
    ''' Handlers are added only once the window handle exists, because BeginInvoke in them needs it.
    ''' These are shared events, so they are removed in FormClosing; otherwise a closed form would
    ''' still receive them.
    ''' </summary>
    Private Sub OutliersGraphFrm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        '
        'register all handlers
        AddHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        AddHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        AddHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        AddHandler ResponseContainer.OnResponseNameChanged, AddressOf OnResponseNameChanged_Handler
        AddHandler RunContainer.OnRunCompletedGUI, AddressOf OnRunCompletedGUI_Handler
        AddHandler RunContainer.OnRunsDeletedGUI, AddressOf OnRunsDeletedGUI_Handler
    End Sub

    Private Sub OutliersGraphFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '
        '   Make it so you can display the form again
        m_Instance = Nothing

        '
        '   unregister all handlers
        RemoveHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        RemoveHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        RemoveHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        RemoveHandler ResponseContainer.OnResponseNameChanged, AddressOf OnResponseNameChanged_Handler
        RemoveHandler RunContainer.OnRunCompletedGUI, AddressOf OnRunCompletedGUI_Handler
        RemoveHandler RunContainer.OnRunsDeletedGUI, AddressOf OnRunsDeletedGUI_Handler

        '
        '   Close all of the outlier runs windows that are associated with this form
        DisplayRunsFrm.CloseObsoleteOutlierDialogs(-1)
    End Sub

    ''' <summary>
    ''' Only one instance is kept. A second call restores and activates the open form instead of
    ''' creating another.
    ''' </summary>
    Public Shared Sub Display()
        '
        ' checks to see if there is an instance of the form already created,
        ' if so just activate it, else create it...
        If Not IsNothing(m_Instance) Then
            '
            'in case the window is minimized, make it normal size
            If m_Instance.WindowState = FormWindowState.Minimized Then
                m_Instance.WindowState = FormWindowState.Normal
            End If
            '
            ' bring to front and return
            m_Instance.Activate()
            Return
        End If

        '
        ' create an instance of the window, and display it
        m_Instance = New OutliersGraphFrm
        m_Instance.Show()
    End Sub
#End Region

#Region "EventHandlers"
    Private Sub btnNewResponse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewResponse.Click
        ASEnvironment.NewResponse()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        AutoStatHelp.DisplayHelp(AutoStatHelp.HelpIDs.OutlierGraph_frm)
    End Sub

    Private Sub cboResponse_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboResponse.SelectedIndexChanged
        If Not Initialized Then Return
        Dim justTheChart As Boolean = True
        If cboResponse.SelectedIndex >= 0 Then
            Dim aResp As Response = cboResponse.SelectedItem
            ' Reselecting the response already shown, as the rename handler does, keeps all cached
            ' data and only redraws. Any other selection, or none, clears min/max, used runs and
            ' bins.
            If Not IsNothing(aResp) AndAlso Not IsNothing(m_SelResp) AndAlso aResp Is m_SelResp Then
                justTheChart = False
            Else
                m_SelResp = cboResponse.SelectedItem
            End If
        Else
            m_SelResp = Nothing
        End If
        Reset(justTheChart, justTheChart, justTheChart)
    End Sub

    Private Sub NumWarmup_ValueChanged(ByVal sender As Object, ByVal theNewValue As Double) Handles NumWarmup.ValueChanged
        If Not Initialized Then Return

        Dim warmupVal As Double = theNewValue
        If warmupVal <> m_Warmup Then
            m_Warmup = warmupVal
            CreateWarmupTime()
            ' The warmup decides which runs are used, so everything is recomputed.
            Reset(True, True, True)
        End If
    End Sub

    Private Sub cboTimeUnits_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTimeUnits.SelectedIndexChanged
        If Not Initialized Then Return
        ' Any unit change alters the warmup time, so no value comparison is needed.
        CreateWarmupTime()
        Reset(True, True, True)
    End Sub

    Private Sub NumBins_ValueChanged(ByVal sender As Object, ByVal theNewValue As Double) Handles NumBins.ValueChanged
        If Not Initialized Then Return
        Dim theNewBin As Int32 = theNewValue
        ' Values outside the control's limits are ignored. The bin count only affects the bins, so
        ' min/max and used runs are kept.
        If theNewBin < NumBins.Minimum OrElse theNewBin > NumBins.Maximum Then Return
        If theNewBin <> m_BinCnt Then
            m_BinCnt = theNewBin
            Reset(False, False, True)
        End If
    End Sub

    Private Sub ModelClosed_Handler()
        Me.Close()
    End Sub

    Private Sub OnResponseCreatedGUI_Handler(ByVal theResponse As Response)
        If Me.InvokeRequired() Then
            ' The event may be raised off the UI thread, so the call is reposted to the form's
            ' thread. The delegate is built once and reused.
            Static createdDelegate As New ResponseContainer.OnResponseCreatedDelegate(AddressOf OnResponseCreatedGUI_Handler)
            Me.BeginInvoke(createdDelegate, theResponse)
            Return
        End If

        '
        ' one line, pretty nice
        ASEnvironment.AddObjectToControl(cboResponse, theResponse)
        If cboResponse.SelectedIndex < 0 Then
            If cboResponse.Items.Count > 0 Then
                cboResponse.SelectedIndex = 0
            Else
                cboResponse_SelectedIndexChanged(Nothing, Nothing)
            End If
        End If
    End Sub

    Private Sub OnResponseDeleted_Handler(ByVal theResponses As List(Of Object))
        If Me.InvokeRequired() Then
            Static deletedDelegate As New ResponseContainer.OnResponseDeletedDelegate(AddressOf OnResponseDeleted_Handler)
            Me.BeginInvoke(deletedDelegate, theResponses)
            Return
        End If

        '
        ' one line, pretty nice
        ASEnvironment.RemoveObjectsFromControl(cboResponse, theResponses)
        If cboResponse.SelectedIndex < 0 Then
            If cboResponse.Items.Count > 0 Then
                cboResponse.SelectedIndex = 0
            Else
                ' With no responses left, calling the handler directly while SelectedIndex is -1
                ' clears m_SelResp and the chart.
                cboResponse_SelectedIndexChanged(Nothing, Nothing)
            End If
        End If
    End Sub

    Private Sub OnResponseNameChanged_Handler(ByVal theResponse As Response, ByVal theOrginalName As String)
        If Me.InvokeRequired() Then
            Static nameChangedDelegate As New ResponseContainer.OnResponseNameChangedDelegate(AddressOf OnResponseNameChanged_Handler)
            Me.BeginInvoke(nameChangedDelegate, theResponse, theOrginalName)
            Return
        End If

        '
        ' one line, pretty nice
        If Not IsNothing(m_SelResp) AndAlso m_SelResp Is theResponse Then
            ASEnvironment.RefreshObjectInControl(cboResponse, theResponse)
            ' Setting SelectedItem again restores the selection after the refresh. If this raises
            ' SelectedIndexChanged, the same response is seen and the cached data is kept.
            cboResponse.SelectedItem = theResponse
        Else
            ASEnvironment.RefreshObjectInControl(cboResponse, theResponse)
        End If
    End Sub

    Private Sub OnRunCompletedGUI_Handler(ByVal theRun As Run)
        If Me.InvokeRequired() Then
            Static runCompletedDelegate As New RunContainer.OnRunCompletedDelegate(AddressOf OnRunCompletedGUI_Handler)
            Me.BeginInvoke(runCompletedDelegate, theRun)
            Return
        End If
        If IsNothing(m_SelResp) Then Return

        If AddedAsUsedRun(theRun) Then
            Dim runVal As Double = m_UsedRuns(theRun)
            ' A value outside the current min/max invalidates the bin layout. This is always the
            ' case for the first used run, because of the sentinels. Min/max and bins are rebuilt,
            ' but m_UsedRuns is kept, and it already holds the new run.
            If runVal < m_MinVal OrElse runVal > m_MaxVal Then
                Reset(True, False, True)
            Else
                AddRunToRange(theRun)
                UpdateChartDisplay()
            End If
        Else
            ' The run is not shown, but the total of done runs has changed.
            lblDisplaying.Text = String.Format("Displaying {0} of {1} runs.", m_UsedRuns.Count, RunContainer.DoneRunsCount)
        End If
    End Sub

    Private Sub OnRunsDeletedGUI_Handler(ByVal theRuns As List(Of Run))
        If Me.InvokeRequired() Then
            Static runsDeletedDelegate As New RunContainer.OnRunsDeletedDelegate(AddressOf OnRunsDeletedGUI_Handler)
            Me.BeginInvoke(runsDeletedDelegate, theRuns)
            Return
        End If
        If IsNothing(m_SelResp) Then Return

        Dim origCount As Int32 = m_UsedRuns.Count
        Dim MinMaxChange As Boolean = False

        For Each aRun As Run In theRuns
            ' Once a min or max run is gone, Reset rebuilds every bin, so the remaining runs only
            ' need to leave m_UsedRuns. The exact = test works because m_MinVal and m_MaxVal were
            ' copied from these stored values.
            If MinMaxChange = False Then
                If m_UsedRuns.Keys.Contains(aRun) Then
                    '
                    '   Remember what the old value was
                    '
                    Dim valValue As Double = m_UsedRuns(aRun)
                    '
                    '   If the value is the max or min, need to reset our min max
                    If valValue = m_MinVal OrElse valValue = m_MaxVal Then
                        MinMaxChange = True
                    End If
                    RemoveUsedRun(aRun, valValue)
                End If
            Else
                '
                '   we are resetting the used runs dictionary and runsInRange dictionary
                m_UsedRuns.Remove(aRun)
            End If
        Next

        ' An unchanged count means none of the deleted runs were in use, so only the label needs
        ' the new total.
        If origCount <> m_UsedRuns.Count Then
            If MinMaxChange = True Then
                Reset(True, False, True)            'reset min max runsinrage
            Else
                UpdateChartDisplay()
            End If
        Else
            lblDisplaying.Text = String.Format("Displaying {0} of {1} runs.", m_UsedRuns.Count, RunContainer.DoneRunsCount)
        End If
    End Sub

    'MouseClick occures when a bar is clicked on the graph.
    'In theory, you could have the Add button (click it and then click the pane you want to put the 
    'data on the graph, This is not the case for us since we aren't adding anything nor given direct
    'access to the Data.
    Private Sub Chart1_MouseClick(ByVal sender As Object, ByVal e As ChartFX.WinForms.HitTestEventArgs) Handles Chart1.MouseClick
        If e.HitType = ChartFX.WinForms.HitType.DataPoint Then
            ' e.Point is the zero-based bin index, and the message shows it one-based. ContainsKey
            ' ignores clicks when no bins have been built.
            Dim xIndex As Int32 = e.Point
            If m_RunsInRange.ContainsKey(xIndex) Then
                If m_RunsInRange(xIndex).Count > 0 Then
                    DisplayRunsFrm.Display(xIndex, m_RunsInRange(xIndex))
                Else
                    MsgBox(ASConst.Messages.NoRunsToDisplay("Bin " & (xIndex + 1).ToString), MsgBoxStyle.Exclamation, "AutoStat")
                End If
            End If
        End If
    End Sub

#End Region

#Region "Private Helper Methods"
    '********************************************************
    '   Initialization stuff and properties
    '********************************************************
    Private Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
        Set(ByVal Value As Boolean)
            m_Initialized = Value
        End Set
    End Property

    Private Sub Initialize()
        '
        '   Set the combo box datasources
        cboTimeUnits.DataSource = ASConst.TimeUnits.AllTimeUnits

        If ASModel.Model.Properties.Warmup Then
            NumWarmup.Value = ASModel.Model.Properties.WarmupTime
            cboTimeUnits.SelectedItem = ASModel.Model.Properties.WarmupTimeUnits
        Else
            NumWarmup.Value = 0
            cboTimeUnits.SelectedItem = "Seconds"
        End If
        m_Warmup = NumWarmup.Value
        m_BinCnt = NumBins.ValueAsInteger

        '
        '   Add all the responses and runs to the respective comboBoxes
        ASEnvironment.AddAllResponsesToControl(cboResponse)

        '
        '   Chart Initialization
        ASEnvironment.DisableChartCommands(Chart1)

        '
        '   Allow all of the event handlers to work
        Initialized = True

        ' CreateWarmupTime does nothing until Initialized is set. The value and unit changes above
        ' were ignored by their handlers for the same reason.
        CreateWarmupTime()

        '
        '   update the display
        If cboResponse.Items.Count > 0 Then
            ' Selecting the first response raises SelectedIndexChanged, which does the first full
            ' Reset and draws the chart.
            cboResponse.SelectedIndex = 0
        Else
            cboResponse_SelectedIndexChanged(Nothing, Nothing)
        End If
    End Sub

    Private Sub CreateWarmupTime()
        ' m_WarmupTime must exist before AddedAsUsedRun runs. It is rebuilt whenever the warmup
        ' value or unit changes.
        If Initialized Then m_WarmupTime = New Time(m_Warmup, cboTimeUnits.SelectedItem.ToString)
    End Sub

    '********************************************************
    '   Runs helper methods
    '********************************************************
    '
    ' Will add a run to the dictionary of used runs
    ' if it meets the criteria.  Returns true if added
    '
    Private Function AddedAsUsedRun(ByVal theRun As Run) As Boolean
        '
        '   the run is used if it has just the last snapShot and there is no warmup time,
        '   or if it has the initial snap shot plus the last Snapshot and the warmup time
        '   is not greater than the initial snap shot, otherwise return False
        If Not (theRun.RunControl.SnapCount() = 1 AndAlso m_WarmupTime.IsZero) Then
            ' A run is used only if it has one snapshot and the warmup is zero, or exactly two
            ' snapshots where the first is at least as long as the warmup time. Any other snapshot
            ' count is left out.
            If theRun.RunControl.SnapCount() <> 2 OrElse m_WarmupTime.Compare(theRun.RunControl.GetSnapLenOf(0)) > 0 Then Return False
        End If
        '
        '   get all the samples
        Dim samples() As Double = m_SelResp.GetAllSamples(theRun, SampleMethod.RunSnapsSampleMethod)
        If Not IsNothing(samples) AndAlso samples.Length > 0 Then

            '
            '   We only display the last sample value
            Dim sampleVal As Double = samples(samples.Length - 1)

            '
            '   if for some reason it's an invalid value, return false
            If Double.IsNaN(sampleVal) Then Return False

            ' Dictionary.Add throws on a key that is already present. Swallowing that keeps the
            ' first stored value and still reports the run as used.
            Try
                m_UsedRuns.Add(theRun, sampleVal)
            Catch ex As Exception
            End Try
            Return True
        End If
        Return False
    End Function

    '
    ' this function will add the Run to the proper bin
    '
    Private Sub AddRunToRange(ByVal theRun As Run)
        Dim theVal As Double = m_UsedRuns(theRun)

        ' The bin index is floor((value - FirstVal) / Width), clamped to 0..m_BinCnt - 1, so
        ' values past LastVal go to the last bin. With FirstVal 0 and width 6, 47 goes to bin 7,
        ' and 60 gives 10, which is clamped to 9. m_RunsInRange must already hold every bin index.
        Dim binVal As Integer = Math.Floor((theVal - m_BinInfo(BinRange.FirstVal)) / m_BinInfo(BinRange.Width))
        If binVal < 0 Then
            binVal = 0
        ElseIf binVal >= m_BinCnt Then
            binVal = m_BinCnt - 1
        End If

        m_RunsInRange(binVal).Add(theRun)
    End Sub

    '
    ' this function will remove a run from a bin
    '
    Private Sub RemoveUsedRun(ByVal theRun As Run, ByVal theVal As Double)
        m_UsedRuns.Remove(theRun)
        ' This must use the same formula and the same m_BinInfo as AddRunToRange, or the run is
        ' looked for in the wrong bin and stays listed. m_BinInfo only changes in ReCalculate
        ' after Reset has emptied m_RunsInRange.
        Dim binVal As Integer = Math.Floor((theVal - m_BinInfo(BinRange.FirstVal)) / m_BinInfo(BinRange.Width))
        If binVal < 0 Then
            binVal = 0
        ElseIf binVal >= m_BinCnt Then
            binVal = m_BinCnt - 1
        End If

        m_RunsInRange(binVal).Remove(theRun)
    End Sub

    '
    ' this function will update the Minimum and Maximum Value for the runs
    Private Sub UpdateMinMaxForRun(ByVal theRun As Run)
        '
        '   update our min,max values
        Dim newVal As Double = m_UsedRuns(theRun)
        If m_MinVal > newVal Then
            m_MinVal = newVal
        End If

        If m_MaxVal < newVal Then
            m_MaxVal = newVal
        End If
    End Sub

    '
    '   The following functions are used to keep the db values up to date.
    '   We are updating these values on as as needed basis instead of everytime
    '   the underlying database changes.
    '
    '   Resets the cached data and updates the display.
    Private Sub Reset(ByVal theMinMax As Boolean, ByVal theUsedRuns As Boolean, ByVal theRunsInRange As Boolean)
        '
        '   reset our min and max values if needed
        If theMinMax = True Then
            ' The flags choose what ReCalculate redoes when UpdateChart calls it. Sentinel min/max
            ' values are recomputed from m_UsedRuns, an empty m_UsedRuns rescans all done runs,
            ' and an empty m_RunsInRange rebuilds the bins.
            m_MinVal = Double.MaxValue
            m_MaxVal = Double.MinValue
        End If

        '
        '   Reset our Used Runs, and RunsInRange if needed
        If theUsedRuns = True Then
            m_UsedRuns.Clear()
        End If

        If theRunsInRange = True Then
            '
            '   First, clear out every dictionary of Runs
            For Each aRunList As List(Of Run) In m_RunsInRange.Values
                aRunList.Clear()
            Next
            '
            '   Clear are main dictionary
            m_RunsInRange.Clear()
        End If

        '
        '   Update the display
        UpdateChartDisplay()
    End Sub

    '
    '   This function will recalculate the following on a needed basis since
    '   since it's a somewhat expensive call.  It's not needed everytime the data
    '   in our run db changes and somebody requests the information. 
    '       m_MinVal, m_MaxVal, m_UsedRuns, m_RunsInRange
    '
    Private Sub ReCalculate()
        '
        ' check for updating all fields
        If m_UsedRuns.Count = 0 Then
            '
            '   We must need to re-calculate everything, lets go

            For Each aRun As Run In RunContainer.DoneRuns
                '
                '   if the run is used, update the min and max values
                If AddedAsUsedRun(aRun) Then
                    ' Min/max is gathered in the same pass. If no run qualifies, m_UsedRuns stays
                    ' empty and the next call scans again.
                    UpdateMinMaxForRun(aRun)
                End If
            Next


            '
            ' check for only updating the min\max values
        ElseIf m_MinVal = Double.MaxValue OrElse m_MaxVal = Double.MinValue Then
            '
            ' update min max value
            For Each aRun As Run In m_UsedRuns.Keys
                UpdateMinMaxForRun(aRun)
            Next

        End If   ' end of check for update all fields or min\max values

        '
        '   Need to setup our BinInfo variables so we can use our recalculate the RunsInRange dictionary
        If m_RunsInRange.Count = 0 AndAlso m_UsedRuns.Count > 0 Then

            '
            '   we must have not calculated anything yet on RunsInRange dictionary or need to recalculate
            '
            m_BinInfo = BinRange.CalculateTics(m_BinCnt, m_MinVal, m_MaxVal)

            '
            ' Setup our bin structure
            Dim x As Int32
            ' Bins are rebuilt only after Reset has emptied them and at least one run is used, so
            ' CalculateTics never sees the sentinel min/max.
            For x = 0 To m_BinCnt - 1
                m_RunsInRange.Add(x, New List(Of Run))
            Next

            '
            '   Need to add each used run to a bin
            For Each aRun As Run In m_UsedRuns.Keys
                AddRunToRange(aRun)
            Next

        End If

        '
        '   Make sure the display is correct
        lblDisplaying.Text = String.Format("Displaying {0} of {1} runs.", m_UsedRuns.Count, RunContainer.DoneRunsCount)
    End Sub

    '
    '   Updates the display.  Will update all the calls to the UI
    Private Sub UpdateChartDisplay()
        '
        '   Update the chart
        UpdateChart()

        ' 
        '   update the Outlier Dialogs if there are any
        If DisplayRunsFrm.HasOutlierDialogs Then UpdateOutlierDialogs()
    End Sub

    Private Sub UpdateChart()
        '
        '   Chart setup
        Chart1.Data.Clear()

        ' The data is cleared first so that with no response, or no used runs, the chart is left
        ' empty.
        If IsNothing(m_SelResp) Then Return

        '
        '   make sure to recalculate the bins.  ReCalculate only after
        '   it has been intialized
        ReCalculate()

        '
        '   need to create our datasource
        If m_UsedRuns.Count = 0 OrElse m_MinVal = Double.MaxValue OrElse m_MaxVal = Double.MinValue Then Return

        Dim Arguments As Object()
        Dim XValuesGetter As String()
        Dim dataProv As ChartFX.WinForms.DataProviders.ListProvider
        Dim indValue As Int32

        '# columns = bin counts, x labels
        indValue = 1
        ReDim Arguments(indValue)
        ReDim XValuesGetter(indValue - 1)

        Arguments(0) = GetAllBinRunCounts()
        XValuesGetter(0) = GetAxisXTitle()

        Arguments(indValue) = GetAxisXPointLabels()

        '# create the data provider instance (see .NET documentation list provider)
        dataProv = New ChartFX.WinForms.DataProviders.ListProvider(Arguments)
        '# set the data source
        Chart1.DataSourceSettings.DataSource = dataProv
        Chart1.Series(0).Text = GetAxisXTitle()
        Chart1.Series(0).Color = Color.LawnGreen         'set the bar color
        Chart1.AxisX.LabelAngle = -45                       'Text is drawn at an angle
        Chart1.AxisY.LabelsFormat.Decimals = 2              'Number of decimal places to display for the Y axis
    End Sub

    '
    '   Updates all the open outlier dialogs
    Private Sub UpdateOutlierDialogs()
        '
        '   if there are no more runs, we need to close all the outlier dialogs and return
        If m_UsedRuns.Count = 0 Then
            DisplayRunsFrm.CloseObsoleteOutlierDialogs(-1)
            Return
        End If

        '
        '   Close all the obsolete outlierDialogs
        DisplayRunsFrm.CloseObsoleteOutlierDialogs(m_BinCnt - 1)

        '
        '   Update all of the open Outlier Dialogs
        For x As Int32 = 0 To m_BinCnt - 1
            ' Every bin index from 0 to m_BinCnt - 1 exists here, because m_UsedRuns is not empty
            ' and ReCalculate has built the bins.
            DisplayRunsFrm.UpdateDisplayedRuns(x, m_RunsInRange(x))
        Next
    End Sub

#End Region

#Region "ChartHelperMethods"
    '
    'The following function returns a list whose i'th position gives the number of 
    'runs in bin i.
    '
    Private Function GetAllBinRunCounts() As List(Of Double)
        Dim i As Int32
        Dim outList As New List(Of Double)

        For i = 0 To m_BinCnt - 1
            outList.Add(m_RunsInRange(i).Count)
        Next
        Return outList
    End Function

    '
    'Used for couting the bars.  It creates a list with the positions in the list being the
    'interval name it corresponds to.  Otherwise, the bars would be labelled 0, 1, 2, ... 
    Private Function GetAxisXPointLabels() As List(Of String)
        Dim i As Int32
        Dim fltPoint1 As Double
        Dim fltPoint2 As Double
        Dim outList As New List(Of String)
        For i = 0 To m_BinCnt - 1
            ' Each label shows the bin's edges from FirstVal and Width, for example "0 - 6" and "6
            ' - 12" for width 6.
            fltPoint1 = m_BinInfo(BinRange.FirstVal) + i * m_BinInfo(BinRange.Width)
            fltPoint2 = fltPoint1 + m_BinInfo(BinRange.Width)
            outList.Add(fltPoint1.ToString & " - " & fltPoint2.ToString)
        Next
        Return outList
    End Function

    '
    '   xAxis value is the Name of the Response
    Private Function GetAxisXTitle() As String
        If Not IsNothing(m_SelResp) Then Return m_SelResp.Name
        Return String.Empty
    End Function
#End Region
End Class
