' Builds or updates an analysis object from the form's controls, and runs the grid where the user
' defines a combined response as rows of type, name, coefficient and direction.
' CreateOrUpdateAnalysis picks the concrete analysis class from m_AnalysisType and copies run
' settings and checked factors into it. For optimization analyses it replaces the stored response
' with one built by GenerateResponseDefinition from the grid rows. The grid handlers keep each row
' consistent: a row's type cell decides which names fill its name combo, and coefficients are
' checked both while typing and on commit. Row insert, append, copy and delete share
' SelectedRowIndexes, whose descending order lets rows be inserted or removed without shifting the
' indexes still to be handled.
Option Explicit On
Option Strict On

Imports AutoStat.ASConst

Partial Public Class AnalysisFrm
    Inherits System.Windows.Forms.Form

#Region "*** VARIABLES:  AnalyisFrm - Creation ***"

#End Region

#Region "*** ADDITIONAL VARIABLES:  AnalysisFrm > AnalysisForm ***"

#End Region

#Region "*** METHODS:  AnalysisFrm > AnalysisForm ***"

    ''' <summary>
    ''' Passing Nothing creates a new analysis of the type in m_AnalysisType, named from the trimmed
    ''' name box. Passing an existing one updates it in place and leaves its name as it is. A
    ''' non-null argument is cast with CType, so it must already be of the class the current
    ''' m_AnalysisType selects, or the cast throws. Factor lists are cleared and rebuilt from the
    ''' checked list items on every call, so unchecking a factor drops it on update. The editor data
    ''' for each factor is looked up by the factor's Name.
    ''' </summary>
    Private Function CreateOrUpdateAnalysis(ByVal theAnalyis As Analysis) As Analysis
        ' The rest of the method branches on this flag: reuse the caller's object or construct a
        ' fresh one.
        Dim bUpdateOperation As Boolean = Not (IsNothing(theAnalyis))
        Dim theAnalysis As Analysis = theAnalyis

        Select Case m_AnalysisType
            Case AnalysisContainer.AnalysisType.FACTORIAL_DOE
                Dim theFactorialDOEAnalysis As FactorialDOEAnalysis
                If bUpdateOperation Then
                    theFactorialDOEAnalysis = CType(theAnalyis, FactorialDOEAnalysis)
                Else
                    theFactorialDOEAnalysis = New FactorialDOEAnalysis(Trim(txtName.Text))
                    theAnalysis = theFactorialDOEAnalysis
                End If
                ' Replication count, custom run control and the warmup and snap values held in the
                ' m_ fields are copied the same way in every branch except WARMUP, which reads
                ' snap settings from its own controls.
                theFactorialDOEAnalysis.Replications = CInt(numReplications.Value)
                theFactorialDOEAnalysis.HasCustomRunControl = m_HasCustomRunControl
                theFactorialDOEAnalysis.WarmupTime = m_WarmupTime
                theFactorialDOEAnalysis.WarmupUnits = m_WarmupUnits
                theFactorialDOEAnalysis.SnapLength = m_SnapLength
                theFactorialDOEAnalysis.SnapUnits = m_SnapUnits
                ' The resolution combo holds display text, and MapGUI_To_LegacyCore turns that
                ' text into the value the factorial analysis stores.
                theFactorialDOEAnalysis.Resolution = _
                    ResolutionType.MapGUI_To_LegacyCore(cboResolution.SelectedItem.ToString())
                ' Clearing first makes the factor data match exactly the currently checked items,
                ' with no leftovers from an earlier save.
                theFactorialDOEAnalysis.ClearConstFactorData()
                For Each theItem As ListViewItem In lstViewConstFactors.CheckedItems
                    Dim theFactor As Factor = CType(theItem.Tag, Factor)
                    theFactorialDOEAnalysis.AddConstFactorData(m_ConstFactorEditorData(theFactor.Name))
                Next theItem
                theFactorialDOEAnalysis.ClearVaryFactorData()
                For Each theItem As ListViewItem In lstViewVaryFactors.CheckedItems
                    Dim theFactor As Factor = CType(theItem.Tag, Factor)
                    theFactorialDOEAnalysis.AddVaryFactorData(m_VaryFactorEditorData(theFactor.Name))
                Next
            Case AnalysisContainer.AnalysisType.OPTIMIZATION
                Dim theOptimizationAnalysis As OptimizationAnalysis
                If bUpdateOperation Then
                    theOptimizationAnalysis = CType(theAnalyis, OptimizationAnalysis)
                Else
                    theOptimizationAnalysis = New OptimizationAnalysis(Trim(txtName.Text))
                    theAnalysis = theOptimizationAnalysis
                End If
                theOptimizationAnalysis.Replications = CInt(numReplications.Value)
                theOptimizationAnalysis.HasCustomRunControl = m_HasCustomRunControl
                theOptimizationAnalysis.WarmupTime = m_WarmupTime
                theOptimizationAnalysis.WarmupUnits = m_WarmupUnits
                theOptimizationAnalysis.SnapLength = m_SnapLength
                theOptimizationAnalysis.SnapUnits = m_SnapUnits
                ' Only the optimization branch sets this flag, and it does so on both create and
                ' update.
                theOptimizationAnalysis.CoreInitialized = True
                theOptimizationAnalysis.ClearConstFactorData()
                For Each theItem As ListViewItem In lstViewConstFactors.CheckedItems
                    Dim theFactor As Factor = CType(theItem.Tag, Factor)
                    theOptimizationAnalysis.AddConstFactorData(m_ConstFactorEditorData(theFactor.Name))
                Next
                theOptimizationAnalysis.ClearVaryFactorData()
                For Each theItem As ListViewItem In lstViewVaryFactors.CheckedItems
                    Dim theFactor As Factor = CType(theItem.Tag, Factor)
                    theOptimizationAnalysis.AddVaryFactorData(m_VaryFactorEditorData(theFactor.Name))
                Next
                ' Genetic search settings are read as integers straight from their numeric
                ' controls.
                theOptimizationAnalysis.MaxRepsPerSolution = numMaxRep.ValueAsInteger
                theOptimizationAnalysis.NumParentsInGen = numParCnt.ValueAsInteger
                theOptimizationAnalysis.TerminateGenCnt = numGenCnt.ValueAsInteger
                theOptimizationAnalysis.TerminatePercent = numGenPer.ValueAsInteger
                theOptimizationAnalysis.MaxGenerations = numMaxGen.ValueAsInteger
                theOptimizationAnalysis.IncludeInDoAll = chkDoAnalysis.Checked
                ' The old response is removed from ResponseContainer before its replacement is
                ' built, so repeated saves of one analysis don't keep stale responses there.
                If Not (IsNothing(theOptimizationAnalysis.Response)) Then ResponseContainer.Delete(CType(theOptimizationAnalysis.Response, AutoStat.Response))
                ' The new response takes its name from the fitness-function name box, its rows
                ' from the grid, and its high/low goal from cboHiLo's selected text.
                Dim theOptResp As New OptimizationResponse(Trim(txtFFRName.Text), _
                                                           GenerateResponseDefinition(), _
                                                           cboHiLo.SelectedItem.ToString())
                theOptimizationAnalysis.Response = theOptResp
                ' The new response is handed to RunContainer.ParseReports only after it is
                ' attached to the analysis.
                RunContainer.ParseReports(theOptResp)
            Case AnalysisContainer.AnalysisType.SENSITIVITY
                Dim theSensitivityAnalysis As SensitivityAnalysis
                If bUpdateOperation Then
                    theSensitivityAnalysis = CType(theAnalyis, SensitivityAnalysis)
                Else
                    theSensitivityAnalysis = New SensitivityAnalysis(Trim(txtName.Text))
                    theAnalysis = theSensitivityAnalysis
                End If
                ' The single-scenario branch below gathers only constant factors. The sensitivity
                ' branch, like the factorial one, also rebuilds vary factors.
                theSensitivityAnalysis.Replications = CInt(numReplications.Value)
                theSensitivityAnalysis.HasCustomRunControl = m_HasCustomRunControl
                theSensitivityAnalysis.WarmupTime = m_WarmupTime
                theSensitivityAnalysis.WarmupUnits = m_WarmupUnits
                theSensitivityAnalysis.SnapLength = m_SnapLength
                theSensitivityAnalysis.SnapUnits = m_SnapUnits
                theSensitivityAnalysis.ClearConstFactorData()
                For Each theItem As ListViewItem In lstViewConstFactors.CheckedItems
                    Dim theFactor As Factor = CType(theItem.Tag, Factor)
                    theSensitivityAnalysis.AddConstFactorData(m_ConstFactorEditorData(theFactor.Name))
                Next
                theSensitivityAnalysis.ClearVaryFactorData()
                For Each theItem As ListViewItem In lstViewVaryFactors.CheckedItems
                    Dim theFactor As Factor = CType(theItem.Tag, Factor)
                    theSensitivityAnalysis.AddVaryFactorData(m_VaryFactorEditorData(theFactor.Name))
                Next
            Case AnalysisContainer.AnalysisType.SINGLE_SCENARIO
                Dim theSingleScenarioAnalysis As SingleScenarioAnalysis
                If bUpdateOperation Then
                    theSingleScenarioAnalysis = CType(theAnalyis, SingleScenarioAnalysis)
                Else
                    theSingleScenarioAnalysis = New SingleScenarioAnalysis(Trim(txtName.Text))
                    theAnalysis = theSingleScenarioAnalysis
                End If
                theSingleScenarioAnalysis.Replications = CInt(numReplications.Value)
                theSingleScenarioAnalysis.HasCustomRunControl = m_HasCustomRunControl
                theSingleScenarioAnalysis.WarmupTime = m_WarmupTime
                theSingleScenarioAnalysis.WarmupUnits = m_WarmupUnits
                theSingleScenarioAnalysis.SnapLength = m_SnapLength
                theSingleScenarioAnalysis.SnapUnits = m_SnapUnits
                theSingleScenarioAnalysis.ClearConstFactorData()
                For Each theItem As ListViewItem In lstViewConstFactors.CheckedItems
                    Dim theFactor As Factor = CType(theItem.Tag, Factor)
                    theSingleScenarioAnalysis.AddConstFactorData(m_ConstFactorEditorData(theFactor.Name))
                Next
            Case AnalysisContainer.AnalysisType.MULTI_FACTOR
                Dim theMultFactorAnalysis As MultFactorAnalysis
                If bUpdateOperation Then
                    theMultFactorAnalysis = CType(theAnalyis, MultFactorAnalysis)
                Else
                    theMultFactorAnalysis = New MultFactorAnalysis(Trim(txtName.Text))
                    theAnalysis = theMultFactorAnalysis
                End If
                theMultFactorAnalysis.Replications = CInt(numReplications.Value)
                theMultFactorAnalysis.HasCustomRunControl = m_HasCustomRunControl
                theMultFactorAnalysis.WarmupTime = m_WarmupTime
                theMultFactorAnalysis.WarmupUnits = m_WarmupUnits
                theMultFactorAnalysis.SnapLength = m_SnapLength
                theMultFactorAnalysis.SnapUnits = m_SnapUnits
                ' CRN is stored as a code, not a Boolean: 2 when the CRN box is checked and 1
                ' otherwise. The single-factor branch uses the same mapping.
                If chkCRN.Checked Then theMultFactorAnalysis.CRN = 2 Else theMultFactorAnalysis.CRN = 1
                theMultFactorAnalysis.ClearConstFactorData()
                For Each theItem As ListViewItem In lstViewConstFactors.CheckedItems
                    Dim theFactor As Factor = CType(theItem.Tag, Factor)
                    theMultFactorAnalysis.AddConstFactorData(m_ConstFactorEditorData(theFactor.Name))
                Next
                theMultFactorAnalysis.ClearVaryFactorData()
                For Each theItem As ListViewItem In lstViewVaryFactors.CheckedItems
                    Dim theFactor As Factor = CType(theItem.Tag, Factor)
                    theMultFactorAnalysis.AddVaryFactorData(m_VaryFactorEditorData(theFactor.Name))
                Next
            Case AnalysisContainer.AnalysisType.SINGLE_FACTOR
                Dim theSingleFactorAnalysis As SingleFactorAnalysis
                If bUpdateOperation Then
                    theSingleFactorAnalysis = CType(theAnalyis, SingleFactorAnalysis)
                Else
                    theSingleFactorAnalysis = New SingleFactorAnalysis(Trim(txtName.Text))
                    theAnalysis = theSingleFactorAnalysis
                End If
                theSingleFactorAnalysis.Replications = CInt(numReplications.Value)
                theSingleFactorAnalysis.HasCustomRunControl = m_HasCustomRunControl
                theSingleFactorAnalysis.WarmupTime = m_WarmupTime
                theSingleFactorAnalysis.WarmupUnits = m_WarmupUnits
                theSingleFactorAnalysis.SnapLength = m_SnapLength
                theSingleFactorAnalysis.SnapUnits = m_SnapUnits
                If chkCRN.Checked Then theSingleFactorAnalysis.CRN = 2 Else theSingleFactorAnalysis.CRN = 1
                theSingleFactorAnalysis.ClearConstFactorData()
                For Each theItem As ListViewItem In lstViewConstFactors.CheckedItems
                    Dim theFactor As Factor = CType(theItem.Tag, Factor)
                    theSingleFactorAnalysis.AddConstFactorData(m_ConstFactorEditorData(theFactor.Name))
                Next
                theSingleFactorAnalysis.ClearVaryFactorData()
                For Each theItem As ListViewItem In lstViewVaryFactors.CheckedItems
                    Dim theFactor As Factor = CType(theItem.Tag, Factor)
                    theSingleFactorAnalysis.AddVaryFactorData(m_VaryFactorEditorData(theFactor.Name))
                Next
            Case AnalysisContainer.AnalysisType.WARMUP
                Dim warmupAnalysis As WarmupAnalysis
                If bUpdateOperation Then
                    warmupAnalysis = CType(theAnalyis, WarmupAnalysis)
                Else
                    warmupAnalysis = New WarmupAnalysis(Trim(txtName.Text))
                    theAnalysis = warmupAnalysis
                End If
                ' Warmup analyses take snap count, length and units from their own controls
                ' instead of the m_ run-control fields. The decimal length is converted to Double.
                warmupAnalysis.Replications = CType(numReplications.Value, Integer)
                warmupAnalysis.NumSnaps = CType(numSnapCount.Value, Integer)
                warmupAnalysis.SnapLength = Convert.ToDouble(CDec(numSnapLength.Value))
                warmupAnalysis.SnapUnits = cboTimeUnits.SelectedItem.ToString()
                ' Both factor lists are cleared, but only constant factors are added back, so a
                ' warmup analysis never carries vary factor data out of this method.
                warmupAnalysis.ClearVaryFactorData()
                warmupAnalysis.ClearConstFactorData()
                For Each theItem As ListViewItem In lstViewConstFactors.CheckedItems
                    Dim theFactor As Factor = CType(theItem.Tag, Factor)
                    warmupAnalysis.AddConstFactorData(m_ConstFactorEditorData(theFactor.Name))
                Next
        End Select
        ' Every branch ends here, so the legacy conversion runs on the finished object whether it
        ' was created or updated.
        theAnalysis.ConvertGUIDataToLegacyDataTypes()
        Return theAnalysis
    End Function

    ''' <summary>
    ''' The Initialized flag is held False while PopulateAnalysisForm(Nothing) refills the controls
    ''' with a blank state, and is set True again only afterward.
    ''' </summary>
    Private Sub ResetForNextAnalysis()
        Me.Initialized = False
        PopulateAnalysisForm(Nothing)
        Me.Initialized = True
    End Sub

    ''' <summary>
    ''' Inserts above the topmost selected row. See InsertNewRow.
    ''' </summary>
    Private Sub btnInsertTerm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInsertTerm.Click
        InsertNewRow()
    End Sub

    ''' <summary>
    ''' Adds a row with default values at the bottom of the grid.
    ''' </summary>
    Private Sub btnAppendTerm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAppendTerm.Click
        AppendRow()
    End Sub

    ''' <summary>
    ''' Duplicates every row that has a selected cell. See CopyRows.
    ''' </summary>
    Private Sub btnDuplicateTerm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDuplicateTerm.Click
        CopyRows()
    End Sub

    ''' <summary>
    ''' Removes every row that has a selected cell. See DeleteRows.
    ''' </summary>
    Private Sub btnDeleteTerm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteTerm.Click
        DeleteRows()
    End Sub

#Region "*** CRN HANDLING METHODS - DataGridView Control AnalysisForm ***"

    Private Sub btnNewFactor3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewFactor3.Click
        ' Opens the factor list window with no item preselected, so the user can define a new
        ' factor.
        DisplayListFrm.Display(DisplayListFrm.DisplayListType.Factor, Nothing)
    End Sub

#End Region

#Region "*** METHODS SUBROUTINES:  AnalysisFrm - COMBO CRN DEFINITION SUPPORT ***"

    Private Sub btnNewResponse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewResponse.Click
        ' Opens the response list window with no item preselected, so the user can define a new
        ' response.
        DisplayListFrm.Display(DisplayListFrm.DisplayListType.Response, Nothing)
    End Sub

    ''' <summary>
    ''' Runs for both user edits and code that sets a cell's Value, including the defaults written
    ''' by AppendRow and InsertNewRow. A type change refills the row's name list. A committed
    ''' coefficient is checked here.
    ''' </summary>
    Private Sub dgvResponse_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvResponse.CellValueChanged
        ' A Static local keeps its count across calls for this form instance, so the debug trace
        ' numbers every value change in order.
        Static tally As Integer = 0
        tally += 1
        ' Header cells report a RowIndex of -1 and have no row to read, so both blocks skip them.
        If e.RowIndex >= 0 Then
            Dim theObject As Object = dgvResponse.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            Dim theText As String
            If IsNothing(theObject) Then theText = "<Nothing>" Else theText = theObject.ToString()
            ' Debug.Print writes only in debug builds.
            Debug.Print(tally.ToString + ": Row: " + e.RowIndex.ToString + _
                        " Col: " + e.ColumnIndex.ToString + _
                        " #Rows: " + dgvResponse.Rows.Count.ToString + _
                        " Value: " + theText)
        End If
        '' check to see if whichever cell was updated was in the 1st column
        ' (CellValueChanged is a DataGridView event)
        If e.RowIndex >= 0 Then
            ' Any type value other than the exact text "Response" is treated as Factor.
            If e.ColumnIndex = ASConst.ComboCRNColGenTypeIndex Then ' Generator type column
                If dgvResponse.Rows(e.RowIndex).Cells(ASConst.ComboCRNColGenTypeIndex).Value.ToString() = "Response" Then
                    SetNameComboBoxCellToDisplayResponse(e.RowIndex)
                Else
                    SetNameComboBoxCellToDisplayFactor(e.RowIndex)
                End If
            ElseIf e.ColumnIndex = ASConst.ComboCRNColConValIndex Then ' Constant col
                '   Make sure the coefficient cell value is numerical and > 0.  If not reset the value to "1".
                Dim theCellValue As Object = _
                    dgvResponse.Rows(e.RowIndex).Cells(ASConst.ComboCRNColConValIndex).Value
                Dim theCellText As String = String.Empty
                If Not (IsNothing(theCellValue)) Then theCellText = theCellValue.ToString()
                ' The coefficient is kept only if it is non-empty, numeric and strictly greater
                ' than zero. For example, "2.5" stays, while "0", "-3" and "abc" are all replaced
                ' with "1".
                If theCellText <> String.Empty AndAlso IsNumeric(theCellText) AndAlso CDbl(theCellText) > 0 Then
                Else
                    ' Writing "1" back raises this event again. The second pass accepts the value,
                    ' so the reset does not loop.
                    dgvResponse.Rows(e.RowIndex).Cells(ASConst.ComboCRNColConValIndex).Value = "1"
                    ' If the cell is still being edited, the editing TextBox is updated too, so
                    ' the user sees "1" rather than the rejected text.
                    If Not (IsNothing(dgvResponse.EditingControl)) Then
                        Dim theEditControl As TextBox = TryCast(dgvResponse.EditingControl, TextBox)
                        If Not (IsNothing(theEditControl)) Then theEditControl.Text = "1"
                    End If
                    MsgBox("The coefficient must be a nonnegative number.  " + _
                           "Resetting the value to 1.", MsgBoxStyle.Exclamation, "Invalid Selection")
                End If
            End If
        End If
    End Sub

#Region "*** Special DataGridView Cell Configuration ***"
    Private Sub dgvResponse_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvResponse.DataError
        ' The grid raises DataError when a cell value can't be formatted or parsed, for example a
        ' combo cell whose value isn't in its Items. Setting these two flags suppresses the
        ' exception and cancels the failing operation instead of letting it reach the user.
        e.ThrowException = False
        e.Cancel = True
    End Sub

    Private Sub dgvResponse_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgvResponse.EditingControlShowing
        ' Event raised when a cell in edit mode either switches between control types- text to combo or vice versa,
        ' or switches to edit mode for the first time'  To ensure that this event is handled
        ' regardless of how user selects a new item on a cell in edit mode, we must handle
        ' this event to ensure that the appropriate SelectionChanged handler is bound to
        ' the underlying control.  For the instance in our app, we must be able to capture
        ' the user's action in changing how they select or enter what factor or response to use
        '
        ' Note, for this event to occur, the user must either select a cell that isn't statically
        ' bound or hit F2 to get into edit mode while the cell has focus.  The latter
        ' action provides the ability to use the keyboard to select items in the combo and
        ' enter text (numeric) values.  Gross difference, however, by hitting F2, the screen
        ' real estate consumed by the combo decreases dramatically; consequently, consumers
        ' often elect not to use F2.
        Dim cb As ComboBox = TryCast(e.Control, ComboBox)
        ' The grid reuses one editing control per control type, so the same ComboBox or TextBox
        ' instance can be shown many times.
        Dim tb As TextBox = TryCast(e.Control, TextBox)
        ' Exactly one of the two casts succeeds for combo or text cells. Any other editing control
        ' gets no handler.
        If Not (IsNothing(cb)) Then
            ' Reset event binding to ComboBox_SelectionChanged event in case we replaced control with ComboBox
            RemoveHandler cb.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
            ' Removing before adding keeps at most one subscription on the reused control.
            ' RemoveHandler does nothing if the handler was not attached.
            AddHandler cb.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
        ElseIf Not (IsNothing(tb)) Then
            ' Reset event binding to TextBox_SelectionChanged event in case we replaced control with TextBox
            RemoveHandler tb.TextChanged, AddressOf TestBox_TextChanged
            AddHandler tb.TextChanged, AddressOf TestBox_TextChanged
        End If
    End Sub

    ''' <summary>
    ''' Runs as the user changes the selection in an open combo, before the cell value is committed.
    ''' This refreshes the name list immediately instead of waiting for CellValueChanged.
    ''' </summary>
    Private Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim newValue As String = String.Empty
        If Not (IsNothing(dgvResponse.CurrentCell)) Then
            ' The sender is the grid's shared editing control, so the row and column are taken
            ' from CurrentCell rather than from the sender.
            If (dgvResponse.CurrentCell.RowIndex >= 0) AndAlso (dgvResponse.CurrentCell.ColumnIndex >= 0) Then
                Dim cb As ComboBox = TryCast(sender, ComboBox)
                If Not (IsNothing(cb)) AndAlso Not (IsNothing(cb.SelectedItem)) Then
                    ' Only the type column reacts to this. Selection changes in other combo
                    ' columns pass through without action.
                    newValue = cb.SelectedItem.ToString()

                    ' Change the wording in the combo box depending on the choice of response or factor
                    If dgvResponse.CurrentCell.ColumnIndex = ASConst.ComboCRNColGenTypeIndex Then
                        If newValue = "Response" Then
                            SetNameComboBoxCellToDisplayResponse(dgvResponse.CurrentCell.RowIndex)
                        Else
                            SetNameComboBoxCellToDisplayFactor(dgvResponse.CurrentCell.RowIndex)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the coefficient on every keystroke while a text cell is being edited.
    ''' </summary>
    Private Sub TestBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not (IsNothing(dgvResponse.CurrentCell)) Then
            If (dgvResponse.CurrentCell.RowIndex >= 0) AndAlso (dgvResponse.CurrentCell.ColumnIndex >= 0) Then
                Dim tb As TextBox = TryCast(sender, TextBox)
                If Not (IsNothing(tb)) Then
                    Dim newValue As String = tb.Text
                    ' Double.MinValue is the starting value, so non-numeric text fails the
                    ' non-negative test below.
                    Dim valueToCheck As Double = Double.MinValue
                    If newValue <> String.Empty Then
                        If IsNumeric(newValue) Then valueToCheck = CDbl(newValue)
                    End If
                    ' Empty text and a lone "." are let through so the user can clear the box or
                    ' begin typing a decimal such as ".5".
                    If (newValue <> String.Empty) And (newValue <> ".") Then
                        ' "0" passes this keystroke check because zero is accepted here. When
                        ' committed, CellValueChanged requires a value above zero and resets it to
                        ' "1". A lone "-" is not numeric, so it triggers the message at once.
                        If valueToCheck >= 0 Then
                        Else
                            MsgBox("The coefficient must be a nonnegative number.  " + _
                                   "Resetting the value to 1.", MsgBoxStyle.Exclamation, "Invalid Selection")
                            ' Setting Text raises TextChanged again. "1" passes, so the reset ends
                            ' there.
                            tb.Text = "1"
                        End If
                    End If
                End If
            End If
        End If
    End Sub
#End Region

#Region "*** ADDITIONS TO SUPPORT MULTI_TYPES OF RESPONSE DATAGRIDVIEW ***"

    ''' <summary>
    ''' The new row's type defaults to Response if any responses exist, otherwise to Factor if any
    ''' factors exist, and otherwise to Response. Writing the type raises CellValueChanged, which
    ''' fills the name combo to match.
    ''' </summary>
    Private Sub AppendRow()
        dgvResponse.Rows.Add()
        If ResponseContainer.AllResponsesForComboResponseForm.Count > 0 Then
            dgvResponse.Rows(dgvResponse.Rows.Count - 1).Cells(ASConst.ComboCRNColGenTypeIndex).Value = "Response"
        ElseIf FactorContainer.AllFactorsForComboResponseForm.Count > 0 Then
            dgvResponse.Rows(dgvResponse.Rows.Count - 1).Cells(ASConst.ComboCRNColGenTypeIndex).Value = "Factor"
        Else
            dgvResponse.Rows(dgvResponse.Rows.Count - 1).Cells(ASConst.ComboCRNColGenTypeIndex).Value = "Response"
        End If
        ' Every new row starts with coefficient "1" and direction "Minimum".
        dgvResponse.Rows(dgvResponse.Rows.Count - 1).Cells(ASConst.ComboCRNColConValIndex).Value = "1"
        dgvResponse.Rows(dgvResponse.Rows.Count - 1).Cells(ASConst.ComboCRNColOptDirIndex).Value = "Minimum"
    End Sub

    ''' <summary>
    ''' The insertion point is the lowest row index among the selected cells, or 0 when nothing is
    ''' selected. For example, with cells selected in rows 3 and 1, the new row goes in at index 1
    ''' and the old row 1 moves to 2.
    ''' </summary>
    Private Sub InsertNewRow()
        Dim theInsertPoint As Integer = Integer.MaxValue
        If dgvResponse.SelectedCells.Count > 0 Then
            For Each theCell As DataGridViewCell In dgvResponse.SelectedCells
                If theCell.RowIndex < theInsertPoint Then theInsertPoint = theCell.RowIndex
            Next
        Else
            theInsertPoint = 0
        End If
        ' Unlike AppendRow, the type here is always "Response", whatever responses or factors
        ' exist.
        dgvResponse.Rows.Insert(theInsertPoint, 1)
        dgvResponse.Rows(theInsertPoint).Cells(ASConst.ComboCRNColGenTypeIndex).Value = "Response"
        dgvResponse.Rows(theInsertPoint).Cells(ASConst.ComboCRNColConValIndex).Value = "1"
        dgvResponse.Rows(theInsertPoint).Cells(ASConst.ComboCRNColOptDirIndex).Value = "Minimum"
    End Sub

    ''' <summary>
    ''' Copies are placed right below the highest selected row. Indexes come in descending order and
    ''' all lie above the insertion point, so inserting never shifts a row still waiting to be
    ''' copied.
    ''' </summary>
    Private Sub CopyRows()
        If dgvResponse.SelectedCells.Count = 0 Then
            Beep()
            Exit Sub
        End If
        Dim theRowToCopy As Integer
        Dim theInsertPoint As Integer
        Dim theRowIndexes As List(Of Integer) = SelectedRowIndexes()
        ' Worked example: selected rows 1 and 5 give indexes [5, 1] and insertion point 6. The
        ' copy of row 5 goes to 6, then the copy of row 1 is also inserted at 6, pushing the first
        ' copy to 7. The copies end up in their original order.
        theInsertPoint = theRowIndexes(0) + 1
        For Each theRowIndex As Integer In theRowIndexes
            theRowToCopy = theRowIndex
            dgvResponse.Rows.Insert(theInsertPoint, 1)
            ' The type is copied before the name, so CellValueChanged has filled the new row's
            ' name list with the right entity before the copied name is written into it.
            dgvResponse.Rows(theInsertPoint).Cells(ASConst.ComboCRNColGenTypeIndex).Value = _
                dgvResponse.Rows(theRowToCopy).Cells(ASConst.ComboCRNColGenTypeIndex).Value
            dgvResponse.Rows(theInsertPoint).Cells(ASConst.ComboCRNColNameIndex).Value = _
                dgvResponse.Rows(theRowToCopy).Cells(ASConst.ComboCRNColNameIndex).Value
            dgvResponse.Rows(theInsertPoint).Cells(ASConst.ComboCRNColConValIndex).Value = _
                dgvResponse.Rows(theRowToCopy).Cells(ASConst.ComboCRNColConValIndex).Value
            dgvResponse.Rows(theInsertPoint).Cells(ASConst.ComboCRNColOptDirIndex).Value = _
                dgvResponse.Rows(theRowToCopy).Cells(ASConst.ComboCRNColOptDirIndex).Value
        Next
    End Sub

    ''' <summary>
    ''' Rows are removed from the highest index downward, so each removal leaves the lower indexes
    ''' still to be removed unchanged.
    ''' </summary>
    Private Sub DeleteRows()
        If dgvResponse.SelectedCells.Count = 0 Then
            Beep()
            Exit Sub
        End If
        Dim theRowIndexes As List(Of Integer) = SelectedRowIndexes()
        For Each theRowIndex As Integer In theRowIndexes
            dgvResponse.Rows.RemoveAt(theRowIndex)
        Next
    End Sub

    '
    '   ColIndex, RowIndex
    '   0           0
    '   1           0       Selected (all in same row)
    '   2           0
    '   0           1
    '   1           1       Selected
    '   0           3
    '   0           5
    '   1           5       Selected
    '
    Private Function SelectedRowIndexes() As List(Of Integer)
        ' Returns each row that has at least one selected cell, once per row, sorted in descending
        ' order. For the selection shown above (rows 1, 0 and 5, in any order), the result is [5,
        ' 1, 0].
        Dim rows As New List(Of Integer)
        For Each theCell As DataGridViewCell In dgvResponse.SelectedCells
            If Not (rows.Contains(theCell.RowIndex)) Then rows.Add(theCell.RowIndex)
        Next theCell
        ' Sort followed by Reverse gives descending order. CopyRows and DeleteRows both depend on
        ' this order.
        rows.Sort()
        rows.Reverse()
        Return rows
    End Function

#End Region

#Region "*** MULTI-FACTOR/RESPONSE DataGridView SUPPORT ROUTINES ***"

    ''' <summary>
    ''' The cell's Tag records which kind of names its list holds. Calls that ask for the kind
    ''' already shown change nothing, so the user's chosen name is not lost.
    ''' </summary>
    Private Sub SetNameComboBoxCellToDisplayResponse(ByVal theRow As Integer)
        If theRow >= 0 Then
            Dim theCell As DataGridViewComboBoxCell = _
                CType(dgvResponse.Rows(theRow).Cells(ASConst.ComboCRNColNameIndex), DataGridViewComboBoxCell)
            If CStr(theCell.Tag) <> "Response" Then
                ' The value is cleared before the items are emptied, so the cell never holds a
                ' value missing from its list.
                theCell.Value = Nothing
                theCell.Items.Clear()
                theCell.Tag = ("Response")
                For Each theResponse As Response In ResponseContainer.AllResponsesForComboResponseForm
                    theCell.Items.Add(theResponse.Name)
                Next
                ' This one-liner is the batch of code to set the selected element for the combobox by setting the Value property
                If theCell.Items.Count > 0 Then
                    ' Defaults the cell to the first response name. If no responses exist, the
                    ' cell stays empty and the user is warned.
                    theCell.Value = theCell.Items(0)
                Else
                    MsgBox(Messages.CantCompleteFitnessFunctionRowNoEntity("Response"), _
                            MsgBoxStyle.Exclamation, "Invalid Selection")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of SetNameComboBoxCellToDisplayResponse, filling the list from FactorContainer's
    ''' factor names and tagging the cell "Factor".
    ''' </summary>
    Private Sub SetNameComboBoxCellToDisplayFactor(ByVal theRow As Integer)
        If theRow >= 0 Then
            Dim theCell As DataGridViewComboBoxCell = _
                CType(dgvResponse.Rows(theRow).Cells(ASConst.ComboCRNColNameIndex), DataGridViewComboBoxCell)
            If CStr(theCell.Tag) <> "Factor" Then
                theCell.Value = Nothing
                theCell.Items.Clear()
                theCell.Tag = "Factor"
                For Each theFactor As Factor In FactorContainer.AllFactorsForComboResponseForm
                    theCell.Items.Add(theFactor.Name)
                Next
                ' This one-liner is the batch of code to set the selected element for the combobox by setting the Value property
                If theCell.Items.Count > 0 Then
                    theCell.Value = theCell.Items(0)
                Else
                    MsgBox(Messages.CantCompleteFitnessFunctionRowNoEntity("Factor"), _
                         MsgBoxStyle.Exclamation, "Invalid Selection")
                End If
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Builds one OptRespRowDef per grid row, in display order, from the type, name, coefficient
    ''' and direction cells. The coefficient is converted with CDec, and every cell read here is
    ''' expected to hold a value.
    ''' </summary>
    Private Function GenerateResponseDefinition() As List(Of ComboRespRowDef)
        Dim theList As New List(Of ComboRespRowDef)
        For Each theRow As DataGridViewRow In dgvResponse.Rows
            theList.Add(New OptRespRowDef(theRow.Cells(ASConst.ComboCRNColGenTypeIndex).Value.ToString(), _
                                          theRow.Cells(ASConst.ComboCRNColNameIndex).Value.ToString(), _
                                          CDec(theRow.Cells(ASConst.ComboCRNColConValIndex).Value), _
                                          theRow.Cells(ASConst.ComboCRNColOptDirIndex).Value.ToString()))
        Next theRow
        ' The list is typed as ComboRespRowDef, and under Option Strict each OptRespRowDef can be
        ' added only because it is that type.
        Return theList
    End Function

#End Region

#End Region

End Class
