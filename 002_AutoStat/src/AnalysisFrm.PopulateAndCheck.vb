Option Strict On
Imports System.Windows.Forms
Imports System.ComponentModel
Imports AutoStatXMLUtilities

Partial Public Class AnalysisFrm
    Inherits System.Windows.Forms.Form

#Region " Private Subs "

    '====================================================================
    'Name:	    InitializeFormForAnalysisType
    'Inputs:	None
    'Returns:   None.
    'Effects:   Hides any *Tab for items that are not used by the 
    '           current analysis type.
    '====================================================================
    Private Sub InitializeFormForAnalysisType()

        'Set up run control drop down
        cboRunControl.DataSource = ASConst.RunControlTypes
        ' Index 0 is the default run control entry. PopulateAnalysisForm switches to index 1 only
        ' when an edited analysis has a custom run control.
        cboRunControl.SelectedIndex = 0

        'Initialize label messages
        lblWarmupMessage.Text = String.Empty
        lblResolutionMessage.Text = String.Empty

        ' Every editor gets its factor info before any editor is registered. Constant factors
        ' always use the single value editor, whatever the analysis type.
        SingleValueFactorEditor1.SetFactorInfo(ConstFactorInfo)
        ValueFactorEditor1.SetFactorInfo(VaryFactorInfo)
        HighLowFactorEditor1.SetFactorInfo(VaryFactorInfo)
        BeginEndIncrementFactorEditor1.SetFactorInfo(VaryFactorInfo)
        ConstFactorInfo.AddEditor(SingleValueFactorEditor1)
        ConstFactorInfo.ActiveEditor = SingleValueFactorEditor1

        'Initalize replications from case properties.
        numReplications.Enabled = ASModel.Model.Properties.Random
        ' Each type removes the tabs it does not use and sets up its own editors. The Case Else
        ' branch leaves the form unconfigured and only sets m_InError, so the caller must check
        ' that flag before showing the dialog.
        Select Case m_AnalysisType
            Case AnalysisContainer.AnalysisType.FACTORIAL_DOE
                Me.Text = "Factorial DOE Analysis"
                'Hide certain tabs
                TabControl1.TabPages.Remove(FitnessFunctionTab)
                TabControl1.TabPages.Remove(OptionsTab)
                TabControl1.TabPages.Remove(RunControlSetupTab)
                'Populate factor list views
                PopulateFactorsListView(lstViewVaryFactors)
                PopulateFactorsListView(lstViewConstFactors)
                'Setup factor editors
                HighLowFactorEditor1.Dock = DockStyle.Fill
                ' Factorial designs edit only high/low levels, so the other two editors are hidden
                ' and the high/low editor is the only one registered and active.
                BeginEndIncrementFactorEditor1.Visible = False
                ValueFactorEditor1.Visible = False
                VaryFactorInfo.AddEditor(HighLowFactorEditor1)
                VaryFactorInfo.ActiveEditor = HighLowFactorEditor1
                'Hide info for Set Values Using
                pnlSetValuesUsing.Visible = False
                'Add in Resolution option
                lblResolution.Visible = True
                cboResolution.Visible = True
                cboResolution.DataSource = ASConst.ResolutionType.AllResolutionTypes
                cboResolution.SelectedIndex = 0
                lblResolutionMessage.Visible = True
            Case AnalysisContainer.AnalysisType.OPTIMIZATION
                Me.Text = "Optimization"
                'Hide certain tabs
                TabControl1.TabPages.Remove(RunControlSetupTab)
                'Populate factor list views
                Me.PopulateFactorsListView(Me.lstViewVaryFactors)
                Me.PopulateFactorsListView(Me.lstViewConstFactors)
                'Setup factor editors
                HighLowFactorEditor1.DataEditorLow.Type = DataEditor.EditType.Minimum
                HighLowFactorEditor1.DataEditorHigh.Type = DataEditor.EditType.Maximum
                BeginEndIncrementFactorEditor1.Visible = False
                ' Both editors are registered here, but no ActiveEditor is set in this branch. The
                ' Set Values Using choice is offered instead.
                VaryFactorInfo.AddEditor(HighLowFactorEditor1)
                VaryFactorInfo.AddEditor(ValueFactorEditor1)
                'Arrange for Set Values Using
                pnlSetValuesUsing.Visible = True
                cboSetUsing.DataSource = ASConst.FactorEditModes.OptimizationMode
                'Hide info for resolution
                pnlResolutionMsg.Visible = False
                pnlResolution.Visible = False
                cboHiLo.DataSource = ASConst.FitnessScores.AllFitnessScores

            Case AnalysisContainer.AnalysisType.SENSITIVITY
                Me.Text = "Sensitivity Analysis"

                'Hide certain tabs
                TabControl1.TabPages.Remove(FitnessFunctionTab)
                TabControl1.TabPages.Remove(OptionsTab)
                TabControl1.TabPages.Remove(RunControlSetupTab)
                'Populate factor list views
                PopulateFactorsListViewWithAddableFactorsOnly(lstViewVaryFactors)
                PopulateFactorsListView(lstViewConstFactors)
                'Setup factor editors
                HighLowFactorEditor1.Dock = DockStyle.Fill
                ' For sensitivity, the low editor holds the base value and the high editor holds a
                ' margin of error, not a second level.
                HighLowFactorEditor1.DataEditorLow.Type = DataEditor.EditType.Value
                HighLowFactorEditor1.DataEditorHigh.Type = DataEditor.EditType.MarginOfError
                BeginEndIncrementFactorEditor1.Visible = False
                ValueFactorEditor1.Visible = False
                VaryFactorInfo.AddEditor(HighLowFactorEditor1)
                VaryFactorInfo.ActiveEditor = HighLowFactorEditor1
                'Hide info for Set Values Using
                pnlSetValuesUsing.Visible = False
                'Hide info for resolution
                pnlResolutionMsg.Visible = False
                pnlResolution.Visible = False

            Case AnalysisContainer.AnalysisType.SINGLE_SCENARIO
                Me.Text = "Single Scenario Analysis"
                'Hide certain tabs
                TabControl1.TabPages.Remove(Me.FactorsToVaryTab)
                TabControl1.TabPages.Remove(FitnessFunctionTab)
                TabControl1.TabPages.Remove(OptionsTab)
                TabControl1.TabPages.Remove(RunControlSetupTab)
                'Populate factor list views
                PopulateFactorsListView(lstViewConstFactors)

            Case AnalysisContainer.AnalysisType.MULTI_FACTOR
                Me.Text = "Vary Multiple Factors Analysis"
                'Hide certain tabs
                TabControl1.TabPages.Remove(FitnessFunctionTab)
                TabControl1.TabPages.Remove(OptionsTab)
                TabControl1.TabPages.Remove(RunControlSetupTab)
                'Populate factor list views
                PopulateFactorsListView(lstViewVaryFactors)
                PopulateFactorsListView(lstViewConstFactors)
                'Setup factor editors
                HighLowFactorEditor1.Visible = False
                VaryFactorInfo.AddEditor(ValueFactorEditor1)
                VaryFactorInfo.AddEditor(BeginEndIncrementFactorEditor1)
                'Arrange for Set Values Using
                pnlSetValuesUsing.Visible = True
                cboSetUsing.DataSource = ASConst.FactorEditModes.VaryFactorsMode
                'Hide info for resolution
                pnlResolutionMsg.Visible = False
                pnlResolution.Visible = False
                'Set CRN 
                chkCRN.Enabled = True
                chkCRN.Checked = ASModel.Model.Properties.CRN
            Case AnalysisContainer.AnalysisType.SINGLE_FACTOR
                Me.Text = "Vary One Factor Analysis"
                'Hide certain tabs
                TabControl1.TabPages.Remove(FitnessFunctionTab)
                TabControl1.TabPages.Remove(OptionsTab)
                TabControl1.TabPages.Remove(RunControlSetupTab)
                'Populate factor list views
                PopulateFactorsListView(lstViewVaryFactors)
                PopulateFactorsListView(lstViewConstFactors)
                'Setup factor editors
                HighLowFactorEditor1.Visible = False
                VaryFactorInfo.AddEditor(ValueFactorEditor1)
                VaryFactorInfo.AddEditor(BeginEndIncrementFactorEditor1)
                'Arrange for Set Values Using
                pnlSetValuesUsing.Visible = True
                cboSetUsing.DataSource = ASConst.FactorEditModes.VaryFactorsMode
                'Hide info for resolution
                pnlResolutionMsg.Visible = False
                pnlResolution.Visible = False
                'Set CRN 
                chkCRN.Enabled = True
                chkCRN.Checked = ASModel.Model.Properties.CRN
                ' SINGLE_FACTOR differs from MULTI_FACTOR only in this flag. Everything above it
                ' is identical.
                m_VaryOnlyOneFactor = True
            Case AnalysisContainer.AnalysisType.WARMUP
                Me.Text = "Warmup Analysis"

                'Hide certain tabs
                TabControl1.TabPages.Remove(FactorsToVaryTab)
                TabControl1.TabPages.Remove(FitnessFunctionTab)
                TabControl1.TabPages.Remove(OptionsTab)
                'Populate factor list views
                PopulateFactorsListView(lstViewConstFactors)
                ' Warmup keeps the run control tab but hides the run control choice.
                ' PopulateAnalysisForm also skips run control setup for this type.
                cboRunControl.Visible = False
                lblRunControl.Visible = False 'this label and cbo should only be
                'visible for repeatable and random - not with the warmup
                cboTimeUnits.DataSource = ASConst.TimeUnits.AllTimeUnits
                lblWarmupMessage.Visible = False 'the warmup label should not 
                'be visible
            Case Else
                MsgBox("An error occurred attempting to create the analysis editor dialog.", _
                        MsgBoxStyle.Critical, "AutoStat")
                m_InError = True
        End Select
    End Sub
    '====================================================================
    'Name:	    PopulateAnalysisForm
    'Inputs:	theAnalysis
    'Returns:   None
    'Effects:   Populates the form with the values from the 
    '           current analysis.
    '====================================================================
    Private Sub PopulateAnalysisForm(ByVal theAnalysis As Analysis)

        'Save pointer to the Analysis (used for editing analyses only)
        m_EditAnalysis = theAnalysis
        ' This stays True for every type except WARMUP.
        Dim initializeRunControl As Boolean = True

        Select Case m_AnalysisType
            Case AnalysisContainer.AnalysisType.FACTORIAL_DOE
                If Not IsNothing(theAnalysis) Then
                    'Set resolution
                    Dim fact As FactorialDOEAnalysis = CType(theAnalysis, FactorialDOEAnalysis)
                    cboResolution.SelectedItem = ASConst.ResolutionType.MapLegacyCore_To_GUI(fact.Resolution)
                End If

            Case AnalysisContainer.AnalysisType.OPTIMIZATION
                If Not IsNothing(theAnalysis) Then
                    'Grab values from the given parameters. 
                    Dim theOptAna As OptimizationAnalysis = CType(theAnalysis, OptimizationAnalysis)
                    ' NumericUpDown.Value throws ArgumentOutOfRangeException when a stored value
                    ' lies outside the control's Minimum and Maximum.
                    Me.numMaxRep.Value = theOptAna.MaxRepsPerSolution
                    Me.numParCnt.Value = theOptAna.NumParentsInGen
                    Me.numGenCnt.Value = theOptAna.TerminateGenCnt
                    Me.numGenPer.Value = theOptAna.TerminatePercent
                    Me.numMaxGen.Value = theOptAna.MaxGenerations
                    Me.chkDoAnalysis.Checked = theOptAna.IncludeInDoAll

                    'Select the fitness function tab as a user's first action
                    'would be to look there (as something is wrong if a user
                    'changes an optimization)
                    Me.TabControl1.SelectedTab = FitnessFunctionTab
                    'Enter in the fitness function.
                    If Not IsNothing(theOptAna.Response) Then
                        Dim theRespRowDef As OptRespRowDef
                        For Each theRespRowDef In theOptAna.Response.Definition
                            'Need to add a row for each factor.
                            Me.dgvResponse.Rows.Add()
                            ' Column order is Type, Name, Coefficient, Direction. DefinitionValid
                            ' reads the cells by these same indices, so the two places must change
                            ' together.
                            Me.dgvResponse.Rows(Me.dgvResponse.Rows.Count - 1).Cells(ASConst.ComboCRNColGenTypeIndex).Value = theRespRowDef.EntityType
                            Me.dgvResponse.Rows(Me.dgvResponse.Rows.Count - 1).Cells(ASConst.ComboCRNColNameIndex).Value = theRespRowDef.EntityName
                            ' The coefficient is stored as text. DefinitionValid converts it back
                            ' with IsNumeric and CDbl.
                            Me.dgvResponse.Rows(Me.dgvResponse.Rows.Count - 1).Cells(ASConst.ComboCRNColConValIndex).Value = theRespRowDef.Coefficient.ToString
                            Me.dgvResponse.Rows(Me.dgvResponse.Rows.Count - 1).Cells(ASConst.ComboCRNColOptDirIndex).Value = theRespRowDef.MinMaxValue
                        Next
                        Me.txtFFRName.Text = theOptAna.Response.Name
                        Me.cboHiLo.SelectedItem = theOptAna.Response.BetterFitnessScores
                    End If
                Else 'use default values
                    ' These are the defaults for a new optimization: 5 reps per solution, 3
                    ' parents, stop after 50 generations within 5 percent, and at most 100
                    ' generations.
                    Me.numMaxRep.Value = 5
                    Me.numParCnt.Value = 3
                    Me.numGenCnt.Value = 50
                    Me.numGenPer.Value = 5
                    Me.numMaxGen.Value = 100
                    Me.chkDoAnalysis.Checked = False
                End If
                'If the datagridview is empty, add an empty row
                If dgvResponse.RowCount = 0 Then
                    AppendRow()
                End If

            ' Visual Basic Case blocks do not fall through. SENSITIVITY and SINGLE_SCENARIO
            ' therefore do nothing here and leave chkCRN untouched.
            Case AnalysisContainer.AnalysisType.SENSITIVITY
            Case AnalysisContainer.AnalysisType.SINGLE_SCENARIO
            Case AnalysisContainer.AnalysisType.MULTI_FACTOR
                If Not IsNothing(theAnalysis) Then
                    ' A stored CRN of 0 means the model default is used. Any other value is
                    ' explicit: 2 checks the box, and other values such as 1 clear it.
                    If theAnalysis.CRN = 0 Then
                        Me.chkCRN.Checked = ASModel.Model.Properties.CRN
                    Else
                        Me.chkCRN.Checked = (theAnalysis.CRN = 2)
                    End If
                End If
            Case AnalysisContainer.AnalysisType.SINGLE_FACTOR
                If Not IsNothing(theAnalysis) Then
                    If theAnalysis.CRN = 0 Then
                        Me.chkCRN.Checked = ASModel.Model.Properties.CRN
                    Else
                        Me.chkCRN.Checked = (theAnalysis.CRN = 2)
                    End If
                End If
            Case AnalysisContainer.AnalysisType.WARMUP
                'No need to initialize the CBOS for Warmup Analysis.
                initializeRunControl = False 'not needed
                If Not IsNothing(theAnalysis) Then
                    Dim theWarmupAnalysis As WarmupAnalysis = CType(theAnalysis, WarmupAnalysis)
                    'Show info for current warmup
                    Me.numSnapCount.Value = theWarmupAnalysis.NumSnaps
                    Me.numSnapLength.Value = theWarmupAnalysis.SnapLength
                    Me.cboTimeUnits.SelectedItem = theWarmupAnalysis.SnapUnits
                Else 'use default values
                    Me.numSnapCount.Value = 40
                    Me.numSnapLength.Value = ASConst.Defaults.Warmup_SnapLen
                    Me.cboTimeUnits.SelectedItem = ASConst.Defaults.Warmup_SnapUnits

                End If
        End Select

        'Set the name
        If Not IsNothing(theAnalysis) Then
            ' The text box is filled from ToString, while DefinitionValid compares the typed text
            ' against Name.
            Me.txtName.Text = theAnalysis.ToString
            ' For a new analysis, the default replication count depends on the analysis type.
            Me.numReplications.Value = theAnalysis.Replications
            'Initialize Constant Factors
            InitializeConstantFactorData(theAnalysis.ConstFactorData)
        Else
            Me.txtName.Text = String.Empty
            'Use default for all other runs except warmup
            Me.numReplications.Value = ASConst.Defaults.AnalysisReplications(m_AnalysisType)
            'Initialize Constant Factors
            InitializeConstantFactorData(Nothing)
        End If

        'Initialize Vary Factors
        If CanHaveVaryFactors Then
            If Not IsNothing(theAnalysis) Then
                ' m_EditAnalysis was set to theAnalysis at the top of this method, so both names
                ' refer to the same object here.
                InitializeVaryFactorData(m_EditAnalysis.VaryFactorData)
            Else 'it has vary factors and the analysis is nothing
                InitializeVaryFactorData(Nothing)
            End If
        End If

        'Determine if we should initialize run control.
        If initializeRunControl Then
            ' AndAlso short-circuits, so HasCustomRunControl is never read on a new analysis.
            If Not IsNothing(theAnalysis) AndAlso _
               m_EditAnalysis.HasCustomRunControl Then
                'Use the time units for the warmup, length, and 
                'snap clock unit types.
                m_WarmupTime = m_EditAnalysis.WarmupTime
                m_WarmupUnits = m_EditAnalysis.WarmupUnits
                m_SnapLength = m_EditAnalysis.SnapLength
                m_SnapUnits = m_EditAnalysis.SnapUnits
                m_HasCustomRunControl = True
                cboRunControl.SelectedIndex = 1
            Else
                'Use case default run control
                SetRunControlFromModelProperties()
            End If
            'Set repeatable label message
            SetWarmupLabelMessage()
        Else
            'Warmup does not use a warmupTime or SnapTime.
            'Just SnapCount and SnapLength which populated above.

        End If

    End Sub
    '====================================================================
    Private Sub PopulateFactorsListView(ByVal theListView As ListView)

        'Suspend arrangement of list view while initializing
        theListView.BeginUpdate()

        Dim theFactor As Factor
        ' Tag keeps the Factor object itself. InitializeConstantFactorData and
        ' InitializeVaryFactorData match items by reference through Tag, not by name.
        For Each theFactor In FactorContainer.AllFactors
            Dim theLVI As New ListViewItem(theFactor.ToString)
            theLVI.Tag = theFactor
            theListView.Items.Add(theLVI)
        Next

        ' This assumes the list view already has at least one column defined. Otherwise Columns(0)
        ' throws.
        theListView.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        'Resume arrangement of list view while initializing
        theListView.EndUpdate()
    End Sub
    '====================================================================
    Private Sub PopulateFactorsListViewWithAddableFactorsOnly(ByVal theListView As ListView)

        'Suspend arrangement of list view while initializing
        theListView.BeginUpdate()

        Dim theFactor As Factor
        For Each theFactor In FactorContainer.AllFactors
            ' Only numeric factors are added, so a stored sensitivity factor that is not numeric
            ' has no item to check.
            If theFactor.IsNumeric Then
                Dim theLVI As New ListViewItem(theFactor.ToString)
                theLVI.Tag = theFactor
                theListView.Items.Add(theLVI)
            End If
        Next

        theListView.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        'Resume arrangement of list view while initializing
        theListView.EndUpdate()
    End Sub
    '====================================================================
    Private Function GetMyActiveFactorEditor() As IFactorEditor

        ' Precedence is high/low, then begin/end/increment, then value. The test is on Enabled,
        ' not Visible. Nothing is returned when no editor is enabled.
        If Me.HighLowFactorEditor1.Enabled Then
            Return Me.HighLowFactorEditor1
        End If

        If Me.BeginEndIncrementFactorEditor1.Enabled Then
            Return Me.BeginEndIncrementFactorEditor1
        End If

        If Me.ValueFactorEditor1.Enabled Then
            Return Me.ValueFactorEditor1
        End If

        Return Nothing

    End Function

    '====================================================================
    Private Sub InitializeConstantFactorData(ByVal theData As Dictionary(Of String, IFactorEditorData))

        'UnCheck anything checked
        Me.lstViewConstFactors.BeginUpdate()
        ' The previous selection and checks are cleared first, so calling this again with new data
        ' leaves no stale checks.
        Me.lstViewConstFactors.SelectedItems.Clear()
        Dim theLVI As System.Windows.Forms.ListViewItem
        For Each theLVI In Me.lstViewConstFactors.Items
            theLVI.Checked = False
        Next

        'Clear out existing editor mapping to factors
        Me.m_ConstFactorEditorData.Clear()

        'Cycle through the Constant Factor data and
        'add each factor editor to the factor info
        If Not IsNothing(theData) Then
            Dim theFactorEditor As IFactorEditorData
            For Each theFactorEditor In theData.Values
                Dim theFactor As Factor = theFactorEditor.Factor
                'Add Editor to Dictionary
                Me.m_ConstFactorEditorData.Add(theFactor.Name, theFactorEditor)
                'Put Check mark in Factor list
                For Each theLVI In Me.lstViewConstFactors.Items
                    ' A factor with no matching list item still gets its editor data stored, but
                    ' it shows no check mark.
                    If theLVI.Tag Is theFactor Then
                        theLVI.Checked = True
                        Exit For
                    End If
                Next
            Next
        End If
        'Resume arrangement of list view while initializing
        Me.lstViewConstFactors.EndUpdate()
    End Sub
    '====================================================================
    Private Sub InitializeVaryFactorData(ByVal theData As Dictionary(Of String, IFactorEditorData))

        'UnCheck anything checked
        Me.lstViewVaryFactors.BeginUpdate()
        Me.lstViewVaryFactors.SelectedItems.Clear()
        Dim theLVI As System.Windows.Forms.ListViewItem
        For Each theLVI In Me.lstViewVaryFactors.Items
            theLVI.Checked = False
        Next

        'Clear out existing editor mapping to factors
        Me.m_VaryFactorEditorData.Clear()

        'Cycle through the Vary Factor data and
        'add each factor editor to the factor info
        If Not IsNothing(theData) Then
            Dim theFactorEditor As IFactorEditorData
            For Each theFactorEditor In theData.Values
                Dim theFactor As Factor = theFactorEditor.Factor
                'Add Editor to Dictionary
                Me.m_VaryFactorEditorData.Add(theFactor.Name, theFactorEditor)
                'Put Check mark in Factor list
                For Each theLVI In Me.lstViewVaryFactors.Items
                    If theLVI.Tag Is theFactor Then
                        theLVI.Checked = True
                        Exit For
                    End If
                Next
            Next
        End If
        'Resume arrangement of list view while initializing
        Me.lstViewVaryFactors.EndUpdate()
    End Sub

#End Region 'Privates


#Region " Properties "

    '====================================================================
    'Name:	    LastFactorEntryValid
    'Inputs:	None
    'Returns:   True if entry is valid, false otherwise.
    'Effects:   Checks to see of the last factor editor data is valid.
    '====================================================================
    Private ReadOnly Property LastFactorEntryValid() As Boolean
        Get
            'Validation Code from the Const Factor SelectedIndexChanged
            'event.  This forces a process of validation if they select from 
            'either list before applying a structure to the focused list.
            Dim constFactor As Boolean = True
            ' The selection handler is called directly with no sender or arguments to run its
            ' validation. A selection that remains afterwards counts as a failed entry.
            If Not IsNothing(CurrentConstFactorLVI) Then
                lstViewConstFactors.SelectedItems.Clear()
                ConstFactor_ExpectingUserSelection = True
                lstViewConstFactors_SelectedIndexChanged(Nothing, Nothing)
                constFactor = (lstViewConstFactors.SelectedItems.Count = 0)
                If Not constFactor Then
                    ' The tab is switched so the user sees the entry that failed.
                    TabControl1.SelectedTab = ConstantFactorsTab
                End If
            End If

            ' The vary list is checked even when the constant list has already failed. If both
            ' fail, the vary tab is the one left selected.
            Dim varyFactor As Boolean = True
            If Not IsNothing(Me.CurrentVaryFactorLVI) Then
                Me.lstViewVaryFactors.SelectedItems.Clear()
                VaryFactor_ExpectingUserSelection = True
                lstViewVaryFactors_SelectedIndexChanged(Nothing, Nothing)
                varyFactor = (Me.lstViewVaryFactors.SelectedItems.Count = 0)
                If Not varyFactor Then
                    TabControl1.SelectedTab = FactorsToVaryTab
                End If
            End If

            If Not constFactor OrElse Not varyFactor Then Return False
            Return True
        End Get
    End Property
    '====================================================================
    'Name:	    EditOK
    'Inputs:	None
    '====================================================================
    Private ReadOnly Property EditOK() As Boolean
        Get
            'If no analysis then this is not an edit
            If Not IsNothing(m_EditAnalysis) Then
                'If the item has not changed, continue with the edit.
                If Not AnalysisDefinitionChanging() Then
                    ' An edit that does not change the definition skips the dependency prompt
                    ' entirely.
                    Return True
                End If

                'Retrieve dependent objects 
                Dim dependent_objects As List(Of Object) = AnalysisContainer.Dependencies(m_EditAnalysis, False) 'don't need multiple list
                'Prompt the user, if there are no other dependencies, 
                'the optimization analysis does have an initial dependency, so it must 
                'be taken into account
                If TypeOf m_EditAnalysis Is OptimizationAnalysis Then
                    ' An optimization always carries one dependency of its own. The prompt appears
                    ' only from two onward: one dependent object means no prompt, two means a
                    ' prompt.
                    If dependent_objects.Count > 1 Then
                        Using frm As ConfirmDeleteFrm = New ConfirmDeleteFrm(dependent_objects)
                            ' Any result other than Yes, including closing the dialog, cancels the
                            ' save.
                            If frm.ShowDialog <> DialogResult.Yes Then
                                Return False
                            End If
                        End Using
                    End If
                Else 'not an optimization
                    ' Every other type prompts as soon as one dependent object exists.
                    If dependent_objects.Count > 0 Then
                        Using frm As ConfirmDeleteFrm = New ConfirmDeleteFrm(dependent_objects)
                            If frm.ShowDialog <> DialogResult.Yes Then
                                Return False
                            End If
                        End Using
                    End If
                End If
            End If
            'Nothing is going to change, everything else okay, edit/create is confirmed
            Return True
        End Get
    End Property
    '====================================================================
    'Name:	    DefinitionValid
    'Inputs:	None
    'Returns:   True if valid, false otherwise
    'Purpose:   Validations the analysis definition is valid.
    '====================================================================
    Private ReadOnly Property DefinitionValid() As Boolean
        Get
            'Name cannot be null, or already exist for another analysis
            Dim theName As String = Trim(Me.txtName.Text)
            If theName <> String.Empty Then
                If AnalysisContainer.AnalysisExists(theName) Then
                    ' When editing, keeping the analysis's own name is allowed even though that
                    ' name already exists.
                    If IsNothing(m_EditAnalysis) OrElse _
                            m_EditAnalysis.Name <> theName Then
                        'Invalid: The Requirement is that Analysis Names must be unique. 
                        MsgBox(ASConst.Messages.NAME_EXISTS(theName), MsgBoxStyle.Exclamation, _
                        "Invalid Selection")
                        Return False
                    End If
                End If
            Else
                'Invalid: A name must be provided for the requirement.
                MsgBox("The Name cannot be empty.", MsgBoxStyle.Exclamation, "Invalid Selection")
                Return False
            End If

            'Factors must have at least one fully defined factor to vary
            If Not ValidateFactors() Then
                Return False
            End If
            
            Select Case m_AnalysisType
                Case AnalysisContainer.AnalysisType.FACTORIAL_DOE
                    'no Other validations

                Case AnalysisContainer.AnalysisType.OPTIMIZATION
                    Dim theFitnessFxn As String = Trim(txtFFRName.Text)
                    If theFitnessFxn <> String.Empty Then 'is entered
                        If Not IsNothing(m_EditAnalysis) Then 'in edit
                            Dim theAnalysis As OptimizationAnalysis = _
                                    CType(m_EditAnalysis, OptimizationAnalysis)
                            ' When editing, the fitness function may keep its current name. Only a
                            ' new name that belongs to another response is rejected.
                            If Not IsNothing(theAnalysis.Response) Then
                                If theAnalysis.Response.Name <> theFitnessFxn AndAlso _
                                ResponseContainer.ResponseExists(theFitnessFxn) Then
                                    'Invalid: The Requirement is that Names must be unique 
                                    MsgBox(ASConst.Messages.FF_NAME_EXISTS(theFitnessFxn), MsgBoxStyle.Exclamation, _
                                    "Invalid Selection")
                                    Return False
                                End If
                            ElseIf ResponseContainer.ResponseExists(theFitnessFxn) Then
                                'Invalid: The Requirement is that Names must be unique 
                                MsgBox(ASConst.Messages.FF_NAME_EXISTS(theFitnessFxn), MsgBoxStyle.Exclamation, _
                                "Invalid Selection")
                                Return False
                            End If 'no response exists but the analysis does
                        Else 'in create 
                            If ResponseContainer.ResponseExists(theFitnessFxn) Then
                                'Invalid: The Requirement is that Names must be unique 
                                MsgBox(ASConst.Messages.FF_NAME_EXISTS(theFitnessFxn), MsgBoxStyle.Exclamation, _
                                "Invalid Selection")
                                Return False
                            End If
                        End If
                    Else
                        'Invalid: A name must be provided for the requirement.
                        MsgBox("The Fitness Function Name cannot be empty.", MsgBoxStyle.Exclamation, "Invalid Selection")
                        Return False
                    End If
                    If Me.dgvResponse.Rows.Count < 1 Then
                        'Invalid: The fitness function cannot be empty 
                        MsgBox("At least one response or factor term must be defined.", MsgBoxStyle.Exclamation, "Invalid Selection")
                        Return False
                    End If
                    Dim theRowCount As Integer = 0
                    ' theRowCount is the 1-based row number shown in the messages. For example,
                    ' the third grid row is reported as row 3.
                    For Each theDataGridViewRow As DataGridViewRow In Me.dgvResponse.Rows
                        theRowCount += 1
                        'Make sure the type is selected
                        If IsNothing(theDataGridViewRow.Cells(ASConst.ComboCRNColGenTypeIndex).Value) Then
                            'Invalid: A type needs to be selected. 
                            MsgBox(ASConst.Messages.EmptyCell("Type", theRowCount), MsgBoxStyle.Exclamation, _
                    "Invalid Selection")
                            Return False
                        End If
                        'Make sure the name is selected
                        If IsNothing(theDataGridViewRow.Cells(ASConst.ComboCRNColNameIndex).Value) Then
                            'Invalid: A name needs to be selected. 
                            MsgBox(ASConst.Messages.EmptyCell("Name", theRowCount), MsgBoxStyle.Exclamation, _
                    "Invalid Selection")
                            Return False
                        End If
                        'Make sure the coefficient is selected
                        If IsNothing(theDataGridViewRow.Cells(ASConst.ComboCRNColConValIndex).Value) Then
                            'Invalid: A coefficient needs to be entered. 
                            MsgBox(ASConst.Messages.EmptyCell("Coefficient", theRowCount), MsgBoxStyle.Exclamation, _
                    "Invalid Selection")
                            Return False
                        End If

                        'Make sure the Direction is selected
                        If IsNothing(theDataGridViewRow.Cells(ASConst.ComboCRNColOptDirIndex).Value) Then
                            'Invalid: A Direction needs to be selected. 
                            MsgBox(ASConst.Messages.EmptyCell("Direction", theRowCount), MsgBoxStyle.Exclamation, _
                    "Invalid Selection")
                            Return False
                        End If

                        'Check an entry in every column
                        Dim theType As String
                        Dim theEntityName As String
                        Dim theCoeffValue As String
                        Dim theMinMax As String

                        theType = theDataGridViewRow.Cells(ASConst.ComboCRNColGenTypeIndex).Value.ToString
                        theEntityName = theDataGridViewRow.Cells(ASConst.ComboCRNColNameIndex).Value.ToString
                        theCoeffValue = theDataGridViewRow.Cells(ASConst.ComboCRNColConValIndex).Value.ToString
                        theMinMax = theDataGridViewRow.Cells(ASConst.ComboCRNColOptDirIndex).Value.ToString


                        ' A cell can hold a value whose text is empty, so the same four checks
                        ' repeat on the text.
                        If theType = String.Empty Then
                            'Invalid: A type needs to be selected. 
                            MsgBox(ASConst.Messages.EmptyCell("Type", theRowCount), MsgBoxStyle.Exclamation, _
                    "Invalid Selection")
                            Return False
                        End If

                        If theEntityName = String.Empty Then
                            'Invalid: A name needs to be selected. 
                            MsgBox(ASConst.Messages.EmptyCell("Name", theRowCount), MsgBoxStyle.Exclamation, _
                    "Invalid Selection")
                            Return False
                        End If

                        If theCoeffValue = String.Empty Then
                            'Invalid: A coefficient needs to be entered. 
                            MsgBox(ASConst.Messages.EmptyCell("Coefficient", theRowCount), MsgBoxStyle.Exclamation, _
                    "Invalid Selection")
                            Return False
                        End If
                        If theMinMax = String.Empty Then
                            'Invalid: A Direction needs to be selected. 
                            MsgBox(ASConst.Messages.EmptyCell("Direction", theRowCount), MsgBoxStyle.Exclamation, _
                    "Invalid Selection")
                            Return False
                        End If

                        'Check the factor or response exists and has not been deleted
                        If theType = "Response" Then
                            If Not ResponseContainer.ResponseExists(theEntityName) Then
                                'Invalid: The response has been deleted. 
                                MsgBox(ASConst.Messages.EntityDeleted("Response", theEntityName, theRowCount), _
                                   MsgBoxStyle.Exclamation, "Invalid Selection")
                                Return False
                            End If
                        Else
                            If Not FactorContainer.FactorExists(theEntityName) Then
                                'Invalid: The factor has been deleted.
                                MsgBox(ASConst.Messages.EntityDeleted("Factor", theEntityName, theRowCount), _
                                   MsgBoxStyle.Exclamation, "Invalid Selection")
                                Return False
                            End If
                        End If

                        'Coefficient cannot be empty, must be a valid number and ≥ 0
                        If theCoeffValue = String.Empty OrElse Not IsNumeric(theCoeffValue) Then
                            'Invalid: Must enter a Coefficient for a row in order for the fitness function to be valid
                            MsgBox(ASConst.Messages.EnterCoefficient(theRowCount), MsgBoxStyle.Exclamation, _
                    "Invalid Selection")
                            Return False
                        End If
                        ' CDbl and IsNumeric both use the current culture, so the decimal
                        ' separator follows the user's regional settings.
                        If CDbl(theCoeffValue) < 0.0 Then
                            'Invalid: Must enter a Coefficient for a row in order for the fitness function to be valid
                            MsgBox(ASConst.Messages.EnterCoefficient(theRowCount), MsgBoxStyle.Exclamation, _
                    "Invalid Selection")
                            Return False
                        End If


                    Next

                Case AnalysisContainer.AnalysisType.SENSITIVITY
                    'no Other validations

                Case AnalysisContainer.AnalysisType.SINGLE_SCENARIO
                    'no Other validations

                Case AnalysisContainer.AnalysisType.MULTI_FACTOR
                    'no Other validations

                Case AnalysisContainer.AnalysisType.WARMUP
                    'no Other validations

            End Select
            ' Only reached when every check above passed. FACTORIAL_DOE, SENSITIVITY,
            ' SINGLE_SCENARIO, MULTI_FACTOR and WARMUP need nothing beyond the name and factor
            ' checks.
            Return True
        End Get
    End Property

#End Region 'Properties

End Class
