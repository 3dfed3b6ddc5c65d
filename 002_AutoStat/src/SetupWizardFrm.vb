''' <summary>
''' Runs a step-by-step dialog that asks the questions needed to set up a simulation model, and
''' keeps each answer in a property that this form exposes, mostly through IModelProperties. Next
''' validates and saves the visible page's answer, then GetNextDisplayState picks the following page
''' from the live radio choice. Back saves without warnings, then GetPreviousDisplayState retraces
''' the route from the saved properties. SetDisplayState redraws one shared label, one radio-button
''' control and one drop-list control for each page. A per-page flag array, raised by the property
''' setters, decides whether a page is prefilled and whether Next starts enabled. Stepping past the
''' Finished page sets DialogResult to OK and closes the form.
''' </summary>
Public Class SetupWizardFrm
    Implements IModelProperties

    ''' <summary>
    ''' Backing fields for two answers that are public properties here but are not declared as
    ''' IModelProperties members.
    ''' </summary>
    Dim m_MakeWarmupRuns As Boolean
    Dim m_CreateAnalysis As Boolean
    ''' <summary>
    ''' One flag per page, indexed by DisplayState. The bound TOTAL_DISPLAY_STATES (12) gives 13
    ''' elements, 0 to 12. When a page's flag is True, SetDisplayState fills the page from its
    ''' property and enables Next. When it is False, the page starts blank with Next disabled.
    ''' </summary>
    Dim m_Initialized(DisplayState.TOTAL_DISPLAY_STATES) As Boolean
    ''' <summary>
    ''' This is the page whose answer ValidateAndSaveSelection saves and from which both
    ''' Get...DisplayState functions step. SetDisplayState updates it only after the new page has
    ''' been drawn.
    ''' </summary>
    Dim m_CurrentDisplayState As DisplayState = DisplayState.Welcome
    ''' <summary>
    ''' True while SetDisplayState rewrites controls, so the selection handler ignores the change
    ''' events that those programmatic writes raise.
    ''' </summary>
    Dim m_SettingDisplayState As Boolean = False
    ''' <summary>
    ''' No wizard page edits the autosave settings, so they keep these defaults unless set through
    ''' the interface.
    ''' </summary>
    Dim m_AutoSave As Boolean = True
    Dim m_AutoSaveTime As Double = 30.0
    Dim m_AutoSaveTimeUnits As String = "Minutes"

    ''' <summary>
    ''' Wizard pages; their numeric values index m_Initialized. The visiting order comes from
    ''' GetNextDisplayState, not from this declaration order. OK is never drawn: selecting it ends
    ''' the dialog. TOTAL_DISPLAY_STATES only sizes the array and bounds Initialized.
    ''' </summary>
    Private Enum DisplayState
        Welcome = 0
        Random
        LimitExecutionTime
        MaxRunTime
        Warmup
        WarmupLength
        MakeWarmupRuns
        CreateAnalysis
        SnapLength
        CRN
        Finished
        OK
        TOTAL_DISPLAY_STATES
    End Enum

    ''' <summary>
    ''' Without aIMP no property setter runs, so every flag stays False and each question page opens
    ''' blank with Next disabled.
    ''' </summary>
    Public Sub New(Optional ByVal aIMP As IModelProperties = Nothing)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Not IsNothing(aIMP) Then
            ' Any assignment the copy makes through this form's property setters raises that
            ' page's flag as a side effect. The loop below then marks every page, whatever the
            ' copy touched.
            ModelProperties.CopyModelProperties(aIMP, Me)
            ' 12 equals TOTAL_DISPLAY_STATES, so the loop covers the whole array, including the OK
            ' and TOTAL_DISPLAY_STATES entries that no page draws.
            For i As Integer = 0 To 12
                m_Initialized(i) = True
            Next i

        End If
        ' Drawn after the optional copy so the flags are final. Welcome has no input, so Next is
        ' enabled on it either way.
        SetDisplayState(DisplayState.Welcome)
    End Sub


    Private Sub SetupWizardFrm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated

        ' Both input controls share one handler, which works out which of the two is active. The
        ' subscription is tied to the window handle and undone in FormClosing.
        AddHandler WizardRadioButtonsControl1.OnSelectionChanged, AddressOf WizardUserControlOnSelectionChanged
        AddHandler WizardDropListControl1.OnSelectionChanged, AddressOf WizardUserControlOnSelectionChanged

    End Sub

    Private Sub SetupWizardFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing


        ' Closing through the OK page also reaches this handler, because SetDisplayState calls
        ' Me.Close, which raises FormClosing.
        RemoveHandler WizardRadioButtonsControl1.OnSelectionChanged, AddressOf WizardUserControlOnSelectionChanged
        RemoveHandler WizardDropListControl1.OnSelectionChanged, AddressOf WizardUserControlOnSelectionChanged
    End Sub

    Private Sub BackBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackBtn.Click

        'Validate current state and save user input (don't warn user)
        ValidateAndSaveSelection(False)

        ' The validation result is ignored here: a blank or invalid page just leaves its property
        ' unchanged, and the user still moves back. The previous page is chosen from saved
        ' properties, not from the controls.
        SetDisplayState(GetPreviousDisplayState())
    End Sub

    Private Sub NextBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextBtn.Click

        'Validate current state and save user input
        If ValidateAndSaveSelection(True) = True Then
            ' Reached only when the page passed validation, so on yes/no pages exactly one radio
            ' button is checked when GetNextDisplayState reads RadioButton1.
            SetDisplayState(GetNextDisplayState())
        End If
    End Sub

    Private Sub HelpBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpBtn.Click
        ' Fallback ID for the pages the Select does not list, Finished and OK. Each ID is passed
        ' unchanged to AutoStatHelp.DisplayHelp.
        Dim aHelpFileID As Integer = 4
        Select Case m_CurrentDisplayState
            Case DisplayState.Welcome
                aHelpFileID = 133
            Case DisplayState.Random
                aHelpFileID = 132
            Case DisplayState.LimitExecutionTime, DisplayState.MaxRunTime
                aHelpFileID = 134
            Case DisplayState.Warmup
                aHelpFileID = 141
            Case DisplayState.WarmupLength
                aHelpFileID = 139
            Case DisplayState.MakeWarmupRuns, DisplayState.CreateAnalysis
                aHelpFileID = 142
            Case DisplayState.SnapLength
                aHelpFileID = 138
            Case DisplayState.CRN
                aHelpFileID = 10
        End Select
        AutoStatHelp.DisplayHelp(aHelpFileID)
    End Sub

    ''' <summary>
    ''' Bounds-checked read of a page flag: any index at or above TOTAL_DISPLAY_STATES is reported
    ''' as not initialized instead of being read from the array.
    ''' </summary>
    Private Function Initialized(ByVal Index As DisplayState) As Boolean
        If Index >= DisplayState.TOTAL_DISPLAY_STATES Then Return False
        Return m_Initialized(Index)
    End Function

    ''' <summary>
    ''' Enables Next as soon as the active control holds a usable answer, so a page that opened
    ''' blank can be left without redrawing. SetDisplayState enables at most one of the two controls
    ''' on any page, so checking Enabled identifies the active one.
    ''' </summary>
    Private Sub WizardUserControlOnSelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        'Ignore selection changes that happen from within the display state change
        If SettingDisplayState Then Exit Sub

        If WizardDropListControl1.Enabled = True Then
            ' On pages with neither control enabled (Welcome, Finished), neither branch runs and
            ' Next keeps the state SetDisplayState gave it.
            NextBtn.Enabled = WizardDropListControl1.HasValidSelections
        ElseIf WizardRadioButtonsControl1.Enabled = True Then
            NextBtn.Enabled = WizardRadioButtonsControl1.HasValidSelections
        End If

    End Sub

    ''' <summary>
    ''' Forward route. The three branching pages read RadioButton1, the first choice, straight from
    ''' the control rather than from the saved property; both agree because NextBtn saves first.
    ''' Example: on Warmup with the second button checked, the route skips WarmupLength,
    ''' CreateAnalysis and MakeWarmupRuns and goes to SnapLength. OK and any unlisted value return
    ''' the current page.
    ''' </summary>
    Private Function GetNextDisplayState() As DisplayState

        Select Case m_CurrentDisplayState
            Case DisplayState.Welcome
                Return DisplayState.Random
            Case DisplayState.Random
                Return DisplayState.LimitExecutionTime
            Case DisplayState.LimitExecutionTime
                If WizardRadioButtonsControl1.RadioButton1.Checked = True Then
                    Return DisplayState.MaxRunTime
                Else
                    Return DisplayState.Warmup
                End If
            Case DisplayState.MaxRunTime
                Return DisplayState.Warmup
            Case DisplayState.Warmup
                If WizardRadioButtonsControl1.RadioButton1.Checked = True Then
                    Return DisplayState.WarmupLength
                Else
                    Return DisplayState.SnapLength
                End If
            Case DisplayState.WarmupLength
                Return DisplayState.CreateAnalysis
            ' Choosing to create the analysis leads on to MakeWarmupRuns, so MakeWarmupRuns
            ' follows CreateAnalysis in the route even though it precedes it in the enum.
            Case DisplayState.CreateAnalysis
                If WizardRadioButtonsControl1.RadioButton1.Checked = True Then
                    Return DisplayState.MakeWarmupRuns
                Else
                    Return DisplayState.SnapLength
                End If
            Case DisplayState.MakeWarmupRuns
                Return DisplayState.SnapLength
            Case DisplayState.SnapLength
                Return DisplayState.CRN
            Case DisplayState.CRN
                Return DisplayState.Finished
            Case DisplayState.Finished
                Return DisplayState.OK
            Case Else
                Return m_CurrentDisplayState
        End Select
    End Function

    ''' <summary>
    ''' Backward route. It reads saved properties rather than the radio control, because the control
    ''' now shows the current page's question, not the earlier one that decided the branch.
    ''' </summary>
    Private Function GetPreviousDisplayState() As DisplayState

        Select Case m_CurrentDisplayState
            Case DisplayState.Finished
                Return DisplayState.CRN
            Case DisplayState.CRN
                Return DisplayState.SnapLength
            Case DisplayState.SnapLength
                'If the user got here, they did not change Warmup from Yes to No.
                'But since this could happen, make sure when going backwards from here
                'that the Warmup was answered Yes previously.
                If Warmup AndAlso m_Initialized(DisplayState.CreateAnalysis) Then
                    If CreateAnalysis = True Then
                        Return DisplayState.MakeWarmupRuns
                    Else
                        Return DisplayState.CreateAnalysis
                    End If
                Else
                    Return DisplayState.Warmup
                End If
            Case DisplayState.Warmup
                ' A True StopLongRuns means the forward route passed through MaxRunTime, so Back
                ' returns there rather than to the question that chose it.
                If StopLongRuns = True Then
                    Return DisplayState.MaxRunTime
                Else
                    Return DisplayState.LimitExecutionTime
                End If
            Case DisplayState.LimitExecutionTime
                Return DisplayState.Random
            Case DisplayState.Random
                Return DisplayState.Welcome
            Case DisplayState.MakeWarmupRuns
                Return DisplayState.CreateAnalysis
            Case DisplayState.CreateAnalysis
                Return DisplayState.WarmupLength
            Case DisplayState.WarmupLength
                Return DisplayState.Warmup
            Case DisplayState.MaxRunTime
                Return DisplayState.LimitExecutionTime
            Case Else
                ' Welcome and OK stay put. Back is disabled on Welcome, so this case only keeps
                ' the page unchanged.
                Return m_CurrentDisplayState
        End Select
    End Function

    ''' <summary>
    ''' Redraws the form for theState: message text, which input control is visible and enabled,
    ''' button captions, and the stored answer when that page's flag is set. The current page is
    ''' recorded only at the end, so the handlers see the old page while drawing is in progress.
    ''' </summary>
    Private Sub SetDisplayState(ByVal theState As DisplayState)
        ' Raised before any Checked or Value write below, so those writes cannot re-enable Next
        ' through WizardUserControlOnSelectionChanged.
        SettingDisplayState = True
        Select Case theState
            Case DisplayState.Welcome
                WizardRadioButtonsControl1.Enabled = False
                WizardDropListControl1.Enabled = False

                MessageLabel.Text = "Welcome to the AutoStat Setup Wizard.  Please answer the questions in this wizard so that the AutoStat program can set up your model correctly. All answers can be edited later within the AutoStat program."
                ' Welcome is the only page that disables Back. Every route forward from Welcome
                ' goes through Random, which turns it back on.
                BackBtn.Enabled = False
                NextBtn.Enabled = True
                WizardRadioButtonsControl1.Visible = False
                WizardDropListControl1.Visible = False

            Case DisplayState.Random
                WizardDropListControl1.Enabled = False
                WizardRadioButtonsControl1.Enabled = True
                MessageLabel.Text = _
                    "Does your model use random streams, or are all events deterministic?"

                BackBtn.Enabled = True

                WizardRadioButtonsControl1.RadioButton1.Text = "Model is random"
                WizardRadioButtonsControl1.RadioButton2.Text = "Model is deterministic"
                ' The saved answer is shown only when the flag is set. Otherwise both buttons are
                ' cleared, so the user must choose, and ValidateAndSaveSelection rejects the page
                ' until one button is checked.
                If m_Initialized(theState) = True Then
                    WizardRadioButtonsControl1.RadioButton1.Checked = Random
                    WizardRadioButtonsControl1.RadioButton2.Checked = Not (Random)
                Else
                    WizardRadioButtonsControl1.RadioButton1.Checked = False
                    WizardRadioButtonsControl1.RadioButton2.Checked = False
                End If

                ' Next follows the flag, so a preloaded or previously answered page can be passed
                ' straight through.
                NextBtn.Enabled = m_Initialized(theState)

                WizardDropListControl1.Visible = False
                WizardRadioButtonsControl1.Visible = True

            Case DisplayState.LimitExecutionTime
                WizardDropListControl1.Enabled = False
                WizardRadioButtonsControl1.Enabled = True
                MessageLabel.Text = _
                    "When one run of your model takes much longer than the other runs, it often indicates an infinite loop.  Do you want to limit how long AutoStat will let runs take to catch infinite loops in the model?"
                WizardRadioButtonsControl1.RadioButton1.Text = "Yes"
                WizardRadioButtonsControl1.RadioButton2.Text = "No"
                If m_Initialized(theState) = True Then
                    WizardRadioButtonsControl1.RadioButton1.Checked = StopLongRuns
                    WizardRadioButtonsControl1.RadioButton2.Checked = Not (StopLongRuns)
                Else
                    WizardRadioButtonsControl1.RadioButton1.Checked = False
                    WizardRadioButtonsControl1.RadioButton2.Checked = False
                End If

                NextBtn.Enabled = m_Initialized(theState)

                WizardDropListControl1.Visible = False
                WizardRadioButtonsControl1.Visible = True

            Case DisplayState.MaxRunTime
                WizardRadioButtonsControl1.Enabled = False
                WizardDropListControl1.Enabled = True
                MessageLabel.Text = _
                    "Please enter below the longest amount of real time AutoStat should let a model run before stopping it.  Runs that take longer than this will be stopped and added to the list of error runs."
                WizardDropListControl1.DescLabel.Text = "Maximum Run Time"
                If m_Initialized(theState) = True Then
                    WizardDropListControl1.numValue.Value = MaximumExecutionTime
                    WizardDropListControl1.TimeUnitsComboBox.SelectedItem = MaximumExecutionTimeUnits
                Else
                    ' A zero value with no unit fails validation, which keeps Next useless until
                    ' the user enters both.
                    WizardDropListControl1.numValue.Value = 0.0
                    WizardDropListControl1.TimeUnitsComboBox.SelectedItem = Nothing
                End If

                NextBtn.Enabled = m_Initialized(theState)

                WizardRadioButtonsControl1.Visible = False
                WizardDropListControl1.Visible = True

            Case DisplayState.Warmup
                WizardDropListControl1.Enabled = False
                WizardRadioButtonsControl1.Enabled = True
                MessageLabel.Text = _
                    "Does this model require time to warm up (reach a steady state)?"
                WizardRadioButtonsControl1.RadioButton1.Text = "Yes"
                WizardRadioButtonsControl1.RadioButton2.Text = "No"
                If m_Initialized(theState) = True Then
                    WizardRadioButtonsControl1.RadioButton1.Checked = Warmup
                    WizardRadioButtonsControl1.RadioButton2.Checked = Not (Warmup)
                Else
                    WizardRadioButtonsControl1.RadioButton1.Checked = False
                    WizardRadioButtonsControl1.RadioButton2.Checked = False
                End If

                NextBtn.Enabled = m_Initialized(theState)

                WizardDropListControl1.Visible = False
                WizardRadioButtonsControl1.Visible = True

            Case DisplayState.WarmupLength
                WizardRadioButtonsControl1.Enabled = False
                WizardDropListControl1.Enabled = True
                MessageLabel.Text = _
                    "Estimate the time it takes the model to warm up. The AutoStat program uses this estimate as a default."
                WizardDropListControl1.DescLabel.Text = "Warmup Estimate"
                If m_Initialized(theState) = True Then
                    WizardDropListControl1.numValue.Value = WarmupTime
                    WizardDropListControl1.TimeUnitsComboBox.SelectedItem = WarmupTimeUnits
                Else
                    WizardDropListControl1.numValue.Value = 0.0
                    WizardDropListControl1.TimeUnitsComboBox.SelectedItem = Nothing
                End If

                NextBtn.Enabled = m_Initialized(theState)

                WizardRadioButtonsControl1.Visible = False
                WizardDropListControl1.Visible = True

            Case DisplayState.CreateAnalysis
                WizardDropListControl1.Enabled = False
                WizardRadioButtonsControl1.Enabled = True
                Dim AsNum As Integer
                ' The fixed count of 40 feeds both the message and the derived snap length below.
                Dim WarmupReplicationsForTime1 As Integer = 40
                AsNum = 1
                ' AsNum is 5 for a random model and 1 for a deterministic one. It is passed into
                ' the message text built by ASConst.
                If Random = True Then AsNum = 5
                ' Going forward, this page is reached only from WarmupLength, so WarmupTime holds
                ' the estimate just saved. Example: WarmupTime 20 gives 20 * 3 / 40 = 1.5,
                ' expressed in WarmupTimeUnits.
                Dim SnapLength As Double = WarmupTime * 3.0 / WarmupReplicationsForTime1
                MessageLabel.Text = ASConst.SetupWizard.Messages.CreateAnalysis(AsNum, WarmupReplicationsForTime1, SnapLength, WarmupTimeUnits)
                WizardRadioButtonsControl1.RadioButton1.Text = "Create analysis"
                WizardRadioButtonsControl1.RadioButton2.Text = "Do not create analysis"
                If m_Initialized(theState) = True Then
                    WizardRadioButtonsControl1.RadioButton1.Checked = CreateAnalysis
                    WizardRadioButtonsControl1.RadioButton2.Checked = Not (CreateAnalysis)
                Else
                    WizardRadioButtonsControl1.RadioButton1.Checked = False
                    WizardRadioButtonsControl1.RadioButton2.Checked = False
                End If

                NextBtn.Enabled = m_Initialized(theState)

                WizardDropListControl1.Visible = False
                WizardRadioButtonsControl1.Visible = True

            Case DisplayState.MakeWarmupRuns
                WizardDropListControl1.Enabled = False
                WizardRadioButtonsControl1.Enabled = True
                MessageLabel.Text = _
                    "Do you want to make the runs for the warmup analysis immediately upon finishing this wizard?  If not, the runs can be made later using the Execution menu."
                WizardRadioButtonsControl1.RadioButton1.Text = "Yes"
                WizardRadioButtonsControl1.RadioButton2.Text = "No"
                If m_Initialized(theState) = True Then
                    ' This page's radio buttons are filled from MakeWarmupRuns, and leaving the page
                    ' saves into MakeWarmupRuns.
                    WizardRadioButtonsControl1.RadioButton1.Checked = MakeWarmupRuns
                    WizardRadioButtonsControl1.RadioButton2.Checked = Not (MakeWarmupRuns)
                Else
                    WizardRadioButtonsControl1.RadioButton1.Checked = False
                    WizardRadioButtonsControl1.RadioButton2.Checked = False
                End If

                NextBtn.Enabled = m_Initialized(theState)

                WizardDropListControl1.Visible = False
                WizardRadioButtonsControl1.Visible = True

            Case DisplayState.SnapLength
                WizardRadioButtonsControl1.Enabled = False
                WizardDropListControl1.Enabled = True
                MessageLabel.Text = _
                    "What do you want the default snap length to be for snaps which collect statistics?"
                WizardDropListControl1.DescLabel.Text = "Snap Length"

                If m_Initialized(theState) = True Then
                    WizardDropListControl1.numValue.Value = SampleTime
                    WizardDropListControl1.TimeUnitsComboBox.SelectedItem = SampleTimeUnits
                Else
                    WizardDropListControl1.numValue.Value = 0.0
                    WizardDropListControl1.TimeUnitsComboBox.SelectedItem = Nothing
                End If
                NextBtn.Enabled = m_Initialized(theState)

                WizardRadioButtonsControl1.Visible = False
                WizardDropListControl1.Visible = True

            Case DisplayState.CRN
                WizardDropListControl1.Enabled = False
                WizardRadioButtonsControl1.Enabled = True
                MessageLabel.Text = _
                    "Do you want to use Common Random Numbers (CRN) as the default analysis type?"
                ' Restores the Next caption and Help button that the Finished page changes, which
                ' matters when the user steps back from Finished.
                BackBtn.Enabled = True
                NextBtn.Text = "Next >"
                HelpBtn.Enabled = True

                WizardRadioButtonsControl1.RadioButton1.Text = "Yes"
                WizardRadioButtonsControl1.RadioButton2.Text = "No"
                If m_Initialized(theState) = True Then
                    WizardRadioButtonsControl1.RadioButton1.Checked = CRN
                    WizardRadioButtonsControl1.RadioButton2.Checked = Not (CRN)
                Else
                    WizardRadioButtonsControl1.RadioButton1.Checked = False
                    WizardRadioButtonsControl1.RadioButton2.Checked = False
                End If

                NextBtn.Enabled = m_Initialized(theState)

                WizardDropListControl1.Visible = False
                WizardRadioButtonsControl1.Visible = True

            Case DisplayState.Finished
                WizardRadioButtonsControl1.Enabled = False
                WizardDropListControl1.Enabled = False
                MessageLabel.Text = _
                    "You are now finished setting up your model in AutoStat.  " & _
                    "You may rerun this wizard by selecting Setup Wizard from the " & _
                    "Properties menu, or you can change the values " & _
                    "directly using the Model Properties window.  Click Finish to set up " & _
                    "your model and open the AutoStat program.  " & _
                    "If you have chosen to make warmup runs, the runs will begin when " & _
                    "you click Finish."
                BackBtn.Enabled = True
                ' With no visible input on this page, pressing Finish passes validation trivially,
                ' and GetNextDisplayState returns OK.
                NextBtn.Text = "Finish"
                NextBtn.Enabled = True
                HelpBtn.Enabled = False

                WizardRadioButtonsControl1.Visible = False
                WizardDropListControl1.Visible = False

            Case DisplayState.OK
                ' The dialog ends here with OK. The answers stay in this form's properties,
                ' because Close does not clear them.
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
        End Select

        ' Still assigned for OK, after Close has run.
        m_CurrentDisplayState = theState
        SettingDisplayState = False
    End Sub

    ''' <summary>
    ''' Reads the answer from whichever input control is visible, rejects a blank one, and writes it
    ''' to the property of the current page. It returns True when the answer is saved, and also on
    ''' pages without visible input. With WarnUserIfInvalid False, a rejected page returns False
    ''' without any message.
    ''' </summary>
    Private Function ValidateAndSaveSelection( _
        ByVal WarnUserIfInvalid As Boolean) As Boolean

        Dim RadioButtonValue As Boolean = False
        Dim DropListValue As Double = 0.0
        Dim DropListUnitValue As String = String.Empty

        If WizardRadioButtonsControl1.Visible Then
            If WizardRadioButtonsControl1.RadioButton1.Checked = False AndAlso _
                WizardRadioButtonsControl1.RadioButton2.Checked = False Then
                If WarnUserIfInvalid = True Then
                    MsgBox("Please select a value", MsgBoxStyle.Exclamation, "Invalid Selection")
                End If
                Return False
            Else
                RadioButtonValue = WizardRadioButtonsControl1.RadioButton1.Checked
            End If
        ElseIf WizardDropListControl1.Visible Then
            ' Zero counts as no entry, so a time of zero cannot be saved. A unit must also be
            ' picked from the list.
            If WizardDropListControl1.numValue.Value = 0 OrElse WizardDropListControl1.TimeUnitsComboBox.SelectedIndex < 0 Then
                If WarnUserIfInvalid = True Then
                    MsgBox("Please enter a number for " & WizardDropListControl1.DescLabel.Text, MsgBoxStyle.Exclamation, "Invalid Selection")
                End If
                Return False
            Else
                DropListValue = WizardDropListControl1.numValue.Value
                ' SelectedItem cannot be Nothing here because SelectedIndex was checked to be at
                ' least zero above.
                DropListUnitValue = WizardDropListControl1.TimeUnitsComboBox.SelectedItem.ToString()
            End If
        End If

        ' Only the current page's property is written. Welcome, Finished and OK match no case, so
        ' nothing is stored for them. Because each setter raises its page's flag, a saved answer
        ' also makes that page reappear prefilled on Back.
        Select Case m_CurrentDisplayState
            Case DisplayState.Random
                Random = RadioButtonValue

            Case DisplayState.LimitExecutionTime
                StopLongRuns = RadioButtonValue

            Case DisplayState.MaxRunTime
                ' Value and unit are stored as a pair, and both setters raise the same MaxRunTime
                ' flag.
                MaximumExecutionTime = CDec(DropListValue)
                MaximumExecutionTimeUnits = DropListUnitValue

            Case DisplayState.Warmup
                Warmup = RadioButtonValue

            Case DisplayState.WarmupLength
                WarmupTime = CDec(DropListValue)
                WarmupTimeUnits = DropListUnitValue

            Case DisplayState.CreateAnalysis
                CreateAnalysis = RadioButtonValue

            Case DisplayState.MakeWarmupRuns
                MakeWarmupRuns = RadioButtonValue

            Case DisplayState.SnapLength
                SampleTime = CDec(DropListValue)
                SampleTimeUnits = DropListUnitValue

            Case DisplayState.CRN
                CRN = RadioButtonValue

        End Select

        Return True
    End Function

#Region "IModelProperties"
    ''' <summary>
    ''' Setters of page-backed properties raise the matching flag, which keeps SetDisplayState and
    ''' GetPreviousDisplayState consistent with whatever was stored, whether by the wizard or during
    ''' the constructor's copy.
    ''' </summary>
    Public Property MakeWarmupRuns() As Boolean
        Get
            Return m_MakeWarmupRuns
        End Get
        Set(ByVal Value As Boolean)
            m_MakeWarmupRuns = Value
            m_Initialized(DisplayState.MakeWarmupRuns) = True
        End Set
    End Property

    Public Property CreateAnalysis() As Boolean
        Get
            Return m_CreateAnalysis
        End Get
        Set(ByVal Value As Boolean)
            m_CreateAnalysis = Value
            m_Initialized(DisplayState.CreateAnalysis) = True
        End Set
    End Property

    ''' <summary>
    ''' Private wrapper around the redraw guard, read by the selection handler and written only by
    ''' SetDisplayState.
    ''' </summary>
    Private Property SettingDisplayState() As Boolean
        Get
            Return m_SettingDisplayState
        End Get
        Set(ByVal Value As Boolean)
            m_SettingDisplayState = Value
        End Set
    End Property

    ''' <summary>
    ''' Interface members without a wizard page, such as this one, raise no flag and change only
    ''' through the interface.
    ''' </summary>
    Public Property AutoSave() As Boolean Implements IModelProperties.AutoSave
        Get
            AutoSave = m_AutoSave
        End Get
        Set(ByVal Value As Boolean)
            m_AutoSave = Value
        End Set
    End Property

    Public Property AutoSaveTime() As Double Implements IModelProperties.AutoSaveTime
        Get
            Return m_AutoSaveTime
        End Get
        Set(ByVal Value As Double)
            m_AutoSaveTime = Value
        End Set
    End Property

    Public Property AutoSaveTimeUnits() As String Implements IModelProperties.AutoSaveTimeUnits
        Get
            Return m_AutoSaveTimeUnits
        End Get
        Set(ByVal Value As String)
            m_AutoSaveTimeUnits = Value
        End Set
    End Property

    Dim m_CRN As Boolean
    Public Property CRN() As Boolean Implements IModelProperties.CRN
        Get
            Return m_CRN
        End Get
        Set(ByVal Value As Boolean)
            m_CRN = Value
            ' Raising the CRN flag lets that page open prefilled and with Next enabled.
            m_Initialized(DisplayState.CRN) = True
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 5. No page edits it.
    ''' </summary>
    Dim m_ErrorRunLimit As Integer = 5
    Public Property ErrorRunLimit() As Integer Implements IModelProperties.ErrorRunLimit
        Get
            Return m_ErrorRunLimit
        End Get
        Set(ByVal Value As Integer)
            m_ErrorRunLimit = Value
        End Set
    End Property

    Dim m_MaximumExecutionTime As Double
    Public Property MaximumExecutionTime() As Double Implements IModelProperties.MaximumExecutionTime
        Get
            Return m_MaximumExecutionTime
        End Get
        Set(ByVal Value As Double)
            m_MaximumExecutionTime = Value
            m_Initialized(DisplayState.MaxRunTime) = True
        End Set
    End Property

    ''' <summary>
    ''' Default unit for the run-time limit. The MaxRunTime page shows it only once that page's flag
    ''' is set, and clears the combo otherwise.
    ''' </summary>
    Dim m_MaximumExecutionTimeUnits As String = "Days"
    Public Property MaximumExecutionTimeUnits() As String Implements IModelProperties.MaximumExecutionTimeUnits
        Get
            Return m_MaximumExecutionTimeUnits
        End Get
        Set(ByVal Value As String)
            m_MaximumExecutionTimeUnits = Value
            m_Initialized(DisplayState.MaxRunTime) = True
        End Set
    End Property

    Dim m_Random As Boolean
    Public Property Random() As Boolean Implements IModelProperties.Random
        Get
            Return m_Random
        End Get
        Set(ByVal Value As Boolean)
            m_Random = Value
            m_Initialized(DisplayState.Random) = True
        End Set
    End Property

    ''' <summary>
    ''' Default viewer program. No page edits it.
    ''' </summary>
    Dim m_MessageFileViewer As String = "notepad.exe"
    Public Property MessageFileViewer() As String Implements IModelProperties.MessageFileViewer
        Get
            Return m_MessageFileViewer
        End Get
        Set(ByVal Value As String)
            m_MessageFileViewer = Value
        End Set
    End Property

    Dim m_SampleTime As Double
    Public Property SampleTime() As Double Implements IModelProperties.SampleTime
        Get
            Return m_SampleTime
        End Get
        Set(ByVal Value As Double)
            m_SampleTime = Value
            ' SampleTime and SampleTimeUnits back the SnapLength page, and each raises its flag.
            m_Initialized(DisplayState.SnapLength) = True
        End Set
    End Property

    ''' <summary>
    ''' No initial unit, so the snap-length unit is Nothing until the page or the constructor's copy
    ''' sets it.
    ''' </summary>
    Dim m_SampleTimeUnits As String
    Public Property SampleTimeUnits() As String Implements IModelProperties.SampleTimeUnits
        Get
            Return m_SampleTimeUnits
        End Get
        Set(ByVal Value As String)
            m_SampleTimeUnits = Value
            m_Initialized(DisplayState.SnapLength) = True
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 10000. No page edits it.
    ''' </summary>
    Dim m_SeedIncrement As Integer = 10000
    Public Property SeedIncrement() As Integer Implements IModelProperties.SeedIncrement
        Get
            Return m_SeedIncrement
        End Get
        Set(ByVal Value As Integer)
            m_SeedIncrement = Value
        End Set
    End Property

    Dim m_StopLongRuns As Boolean
    Public Property StopLongRuns() As Boolean Implements IModelProperties.StopLongRuns
        Get
            Return m_StopLongRuns
        End Get
        Set(ByVal Value As Boolean)
            m_StopLongRuns = Value
            m_Initialized(DisplayState.LimitExecutionTime) = True
        End Set
    End Property

    Dim m_Warmup As Boolean
    Public Property Warmup() As Boolean Implements IModelProperties.Warmup
        Get
            Return m_Warmup
        End Get
        Set(ByVal Value As Boolean)
            m_Warmup = Value
            m_Initialized(DisplayState.Warmup) = True
        End Set
    End Property

    Dim m_WarmupTime As Double
    Public Property WarmupTime() As Double Implements IModelProperties.WarmupTime
        Get
            Return m_WarmupTime
        End Get
        Set(ByVal Value As Double)
            m_WarmupTime = Value
            m_Initialized(DisplayState.WarmupLength) = True
        End Set
    End Property

    Dim m_WarmupTimeUnits As String
    Public Property WarmupTimeUnits() As String Implements IModelProperties.WarmupTimeUnits
        Get
            Return m_WarmupTimeUnits
        End Get
        Set(ByVal Value As String)
            m_WarmupTimeUnits = Value
            m_Initialized(DisplayState.WarmupLength) = True
        End Set
    End Property

    'This shouldn't be called, keep for legacy (Setup always sets Model.Properties to repeat by Default)
    Public Property RepeatErrorRuns() As Boolean Implements IModelProperties.RepeatErrorRuns
        Get
            ' The getter returns a constant and the setter ignores its value, so nothing stored
            ' through the interface changes what is read back.
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
#End Region

End Class
