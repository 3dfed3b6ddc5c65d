Option Strict On
Option Explicit On


Imports System.Windows.Forms.ListView
Imports ActiveSResultsSpace
Imports AutoStat.AnalysisContainer
Imports AutoStat.ASEnvironment
Imports AutoStat.ASModel

Partial Public Class AnalysisFrm
    Inherits System.Windows.Forms.Form

#Region "Event Handlers"

    Private Sub OnFactorDeleted_Handler(ByVal theFactors As List(Of Object))
        'See if the deleted factors is being used in this factor.

        For Each deletedFactor As Factor In theFactors
            ' Dropping the current item stops a later selection change from saving editor data for
            ' a factor that no longer exists.
            If Not IsNothing(CurrentConstFactorLVI) Then
                'Remove the deleted factor from CurrentConstFactorLVI if is there.
                If CurrentConstFactorLVI.Tag Is deletedFactor Then CurrentConstFactorLVI = Nothing
            End If

            ' Editor data is keyed by factor name, so this handler must drop the entry and the
            ' rename handler must re-key it.
            If m_ConstFactorEditorData.ContainsKey(deletedFactor.Name) Then
                m_ConstFactorEditorData.Remove(deletedFactor.Name)
            End If

            'Remove the deleted factor from lstViewConstFactors if is there.
            RemoveObjectFromControl(lstViewConstFactors, deletedFactor.Name)

            If CanHaveVaryFactors Then
                If Not IsNothing(CurrentVaryFactorLVI) Then
                    'Remove the deleted factor from CurrentVaryFactorLVI if is there.
                    If CurrentVaryFactorLVI.Tag Is deletedFactor Then CurrentVaryFactorLVI = Nothing
                End If

                If m_VaryFactorEditorData.ContainsKey(deletedFactor.Name) Then
                    m_VaryFactorEditorData.Remove(deletedFactor.Name)
                End If

                'Remove the deleted factor from lstViewVaryFactors if is there.
                RemoveObjectFromControl(lstViewVaryFactors, deletedFactor.Name)
            End If

            If m_AnalysisType = AnalysisContainer.AnalysisType.OPTIMIZATION Then
                'Remove the deleted factors from responses.
                Dim dgvRow As DataGridViewRow
                ' Only rows whose first cell reads "Factor" have a combo box in the second cell
                ' listing factor names.
                For Each dgvRow In dgvResponse.Rows
                    If Not IsNothing(dgvRow.Cells(ASConst.ComboCRNColGenTypeIndex).Value) Then
                        If dgvRow.Cells(ASConst.ComboCRNColGenTypeIndex).Value.ToString = "Factor" Then
                            Dim dgvcmboColumn As DataGridViewComboBoxCell = CType(dgvRow.Cells(ASConst.ComboCRNColNameIndex), DataGridViewComboBoxCell)
                            ' Clear the cell value before removing the name from its items, so the
                            ' combo cell never holds a value missing from its item list, which the
                            ' grid reports through DataError.
                            If Not IsNothing(dgvcmboColumn.Value) AndAlso dgvcmboColumn.Value.ToString = deletedFactor.Name Then
                                dgvcmboColumn.Value = Nothing
                            End If
                            dgvcmboColumn.Items.Remove(deletedFactor.Name)
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    Private Sub OnFactorNameChanged_Handler(ByVal theFactor As Factor, _
                                            ByVal theOrginalName As String)
        'Just update the factor name in the list views.
        If CanHaveVaryFactors Then RefreshObjectInControl(lstViewVaryFactors, theFactor)
        RefreshObjectInControl(lstViewConstFactors, theFactor)

        If m_AnalysisType = AnalysisContainer.AnalysisType.OPTIMIZATION Then
            'if changed factor listed in responses then change that factor also.
            Dim dgvRow As DataGridViewRow
            For Each dgvRow In dgvResponse.Rows
                If Not IsNothing(dgvRow.Cells(ASConst.ComboCRNColGenTypeIndex).Value) Then
                    If dgvRow.Cells(ASConst.ComboCRNColGenTypeIndex).Value.ToString = "Factor" Then
                        Dim dgvcmboColumn As DataGridViewComboBoxCell = CType(dgvRow.Cells(ASConst.ComboCRNColNameIndex), DataGridViewComboBoxCell)
                        ' The new name is added first so a row that held the old name can move to
                        ' it while its value stays in the item list; the old name is then removed.
                        dgvcmboColumn.Items.Add(theFactor.Name)
                        If Not IsNothing(dgvcmboColumn.Value) AndAlso dgvcmboColumn.Value.ToString = theOrginalName Then
                            dgvcmboColumn.Value = theFactor.Name
                        End If
                        dgvcmboColumn.Items.Remove(theOrginalName)
                    End If
                End If
            Next
        End If

        'Replace the old with factor editor in Dictionary.
        If m_ConstFactorEditorData.ContainsKey(theOrginalName) Then
            ' A Dictionary key cannot be renamed, so the entry is removed and added again under
            ' the new name. Add throws if the new name is already a key.
            Dim newFED As IFactorEditorData = m_ConstFactorEditorData.Item(theOrginalName)
            m_ConstFactorEditorData.Remove(theOrginalName)
            m_ConstFactorEditorData.Add(theFactor.Name, newFED)
        End If

        If m_VaryFactorEditorData.ContainsKey(theOrginalName) Then
            Dim newFED As IFactorEditorData = m_VaryFactorEditorData.Item(theOrginalName)
            m_VaryFactorEditorData.Remove(theOrginalName)
            m_VaryFactorEditorData.Add(theFactor.Name, newFED)
        End If
    End Sub

    Private Sub OnAnalysisDeleted_Handler(ByVal theAnalysis As Analysis)
        'If the analysis being deleted is the one being edited, cancel this form.
        If Not IsNothing(m_EditAnalysis) Then
            ' Closes through the Cancel path so the dialog result is Cancel.
            If m_EditAnalysis Is theAnalysis Then btnCancel_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub OnModelPropertiesChanged_Handler(ByVal theOldProperties As IModelProperties)
        ' Cleared again when OK-New or OK-Run goes ahead.
        ModelPropertiesChanged = True

        ' Only the Default setting follows the model; custom warmup and snap values are kept.
        If cboRunControl.SelectedItem.ToString = "Default" Then
            SetRunControlFromModelProperties()
            SetWarmupLabelMessage()
        End If

        ' Runs only when randomness actually flips, so a count the user typed survives other
        ' property changes. An edited analysis gets back its stored count. A new one gets the
        ' type's default when the model is random, else 1.
        If numReplications.Enabled <> Model.Properties.Random Then
            numReplications.Enabled = Model.Properties.Random
            If Not IsNothing(m_EditAnalysis) Then
                numReplications.Value = m_EditAnalysis.Replications
            Else
                numReplications.Value = If(Model.Properties.Random, ASConst.Defaults.AnalysisReplications(m_AnalysisType), 1)
            End If
        End If
    End Sub

    Private Sub OnDefaultWarmupChanged_Handler()
        If cboRunControl.SelectedItem.ToString = "Default" Then
            SetRunControlFromModelProperties()
            SetWarmupLabelMessage()
        End If
    End Sub

#End Region

    Private Sub AnalysisFrm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        'If deactivate occurs after selecting value of varying
        'factor, and not press enter the Start button, there will be infinite loop
        'since SelectedIndexChanged handler raised again when deactivate the handler.
        If m_AnalysisType = AnalysisContainer.AnalysisType.OPTIMIZATION Then
            btnOK.Focus()
        End If
    End Sub

    Private Sub cboRunControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRunControl.SelectedIndexChanged
        ' Skipped while the form is being filled, so setting the initial selection does not open
        ' the custom dialog.
        If Not Initialized Then Exit Sub

        If cboRunControl.SelectedItem.ToString = "Custom" Then
            ' The dialog starts from the current values. On Cancel they stay unchanged, but the
            ' run control still counts as custom.
            Using customFrm As New CustomRunControlFrm(m_WarmupTime, m_WarmupUnits, m_SnapLength, m_SnapUnits)
                Dim dlgResult As DialogResult = customFrm.ShowDialog()
                If dlgResult = Windows.Forms.DialogResult.OK Then
                    m_WarmupTime = customFrm.WarmupLength
                    m_WarmupUnits = customFrm.WarmupTimeUnits
                    m_SnapLength = customFrm.SnapLength
                    m_SnapUnits = customFrm.SnapTimeUnits
                End If
            End Using
            m_HasCustomRunControl = True
        Else
            SetRunControlFromModelProperties()
            m_HasCustomRunControl = False
        End If

        SetWarmupLabelMessage()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If AllValidationOK(False) Then Me.Close() Else ValidationStatus.Text = "Validation Failed."


    End Sub

    Private Sub btnOKNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOKNew.Click

        If AllValidationOK(False) Then
            ' Clears the status and the properties-changed flag before the form resets for another
            ' analysis.
            ValidationStatus.Text = String.Empty
            ModelPropertiesChanged = False
            ResetForNextAnalysis()
        Else
            ValidationStatus.Text = "Validation Failed."
        End If


    End Sub

    Private Sub btnOKRun_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOKRun.Click

        If AllValidationOK(True) Then
            ' This branch also decides the case where there is no edited analysis after
            ' validation; that case gets the no-runs notice too.
            If Not IsNothing(m_EditAnalysis) AndAlso m_EditAnalysis.NumberOfRunsNeeded <> 0 Then
                Dim bIsOptimization As Boolean = TypeOf m_EditAnalysis Is OptimizationAnalysis
                ModelPropertiesChanged = False

                Select Case MsgBox(ASConst.Messages.OK_TO_DO_RUNS(ASEnvironment.FormatRequiredRunsMessage(m_EditAnalysis), bIsOptimization), _
                      MsgBoxStyle.YesNo, "Confirm")
                    Case MsgBoxResult.Yes
                        ' If the runs are declined or do not start, the form stays open with its
                        ' settings.
                        If Not ASRunExecutionManager.DoRunsForAnalysis(m_EditAnalysis) Then Exit Sub
                    Case Else
                        Exit Sub
                End Select
            Else
                MsgBox("No runs need to be executed.", MsgBoxStyle.Information, "Notice")
            End If

            Me.Close()
        Else
            ValidationStatus.Text = "Validation Failed."
        End If

    End Sub

    Private Sub btn_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.LostFocus, btnOKNew.LostFocus, btnOKRun.LostFocus
        ' Clears "Validation Failed." once focus leaves any OK button so the message does not
        ' linger.
        ValidationStatus.Text = String.Empty
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        'Cancel keeps the current settings so just exit the form.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' Analysis types without a case here show no help.
        Select Case m_AnalysisType
            Case AnalysisContainer.AnalysisType.FACTORIAL_DOE
                AutoStatHelp.DisplayHelp(46)
            Case AnalysisContainer.AnalysisType.OPTIMIZATION
                AutoStatHelp.DisplayHelp(103)
            Case AnalysisContainer.AnalysisType.SENSITIVITY
                AutoStatHelp.DisplayHelp(5)
            Case AnalysisContainer.AnalysisType.SINGLE_SCENARIO
                AutoStatHelp.DisplayHelp(7)
            Case AnalysisContainer.AnalysisType.MULTI_FACTOR
                AutoStatHelp.DisplayHelp(8)
            Case AnalysisContainer.AnalysisType.SINGLE_FACTOR
                AutoStatHelp.DisplayHelp(6)
            Case AnalysisContainer.AnalysisType.WARMUP
                AutoStatHelp.DisplayHelp(137)
        End Select

    End Sub

    Private Sub cboSetUsing_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSetUsing.SelectedIndexChanged
        'Use switch statement to set the editor visible.

        Static bInProcess As Boolean = False
        ' Re-entry guard. Setting cboSetUsing.SelectedItem below raises this event again, and the
        ' nested call exits at once. This call then goes on with the item now selected, so the
        ' second Select shows the editor that was actually chosen.
        If bInProcess Then Exit Sub

        bInProcess = True

        'See if is it OK to proceed.
        Dim bIsOK As Boolean = True

        'Validate first the current editor if there is one before changing to another editor.
        Select Case cboSetUsing.SelectedItem.ToString
            Case "Minimum and Maximum"
                ' bIsOK goes False when the chosen editor is already the active one, which leaves
                ' the editors as they are.
                If HighLowFactorEditor1.IsActiveEditor Then bIsOK = False
                'If factor has not yet been selected, there is nothing else we can do here,
                'except do the default, at present anyway.
                If Not IsNothing(VaryFactorInfo.SelectedFactor) Then
                    If Not VaryFactorInfo.SelectedFactor.DataType.IsAddable Then
                        MsgBox("The editor selection is not valid for the factor because the data type of the factor is not numeric. Re-selecting Individual Values.", _
                               MsgBoxStyle.Exclamation, "Invalid Selection")
                        ' Changing the selection here changes what the second Select reads, so a
                        ' non-numeric factor always ends up on the Individual Values editor.
                        cboSetUsing.SelectedItem = "Individual Values"
                        If ValueFactorEditor1.IsActiveEditor Then bIsOK = False
                    End If
                End If
            Case "Begin, End and Increment"
                If BeginEndIncrementFactorEditor1.IsActiveEditor Then bIsOK = False
                'If factor has not yet been selected, there is nothing else we can do here,
                'except do the default, at present anyway.
                If Not IsNothing(VaryFactorInfo.SelectedFactor) Then
                    If Not VaryFactorInfo.SelectedFactor.DataType.IsAddable Then
                        MsgBox("The editor selection is not valid for the factor because the data type of the factor is not numeric. Re-selecting Individual Values.", _
                               MsgBoxStyle.Exclamation, "Invalid Selection")
                        cboSetUsing.SelectedItem = "Individual Values"
                        If ValueFactorEditor1.IsActiveEditor Then bIsOK = False
                    End If
                End If
            Case "Individual Values"
                If ValueFactorEditor1.IsActiveEditor Then bIsOK = False
        End Select

        If bIsOK Then
            ' Hide, disable and undock all three editors first so exactly one ends up filling the
            ' panel. VaryFactorInfo.ActiveEditor is the editor that
            ' lstViewVaryFactors_SelectedIndexChanged refocuses when it rejects a change.
            HighLowFactorEditor1.Visible = False
            BeginEndIncrementFactorEditor1.Visible = False
            ValueFactorEditor1.Visible = False

            HighLowFactorEditor1.Enabled = False
            BeginEndIncrementFactorEditor1.Enabled = False
            ValueFactorEditor1.Enabled = False

            HighLowFactorEditor1.Dock = DockStyle.None
            BeginEndIncrementFactorEditor1.Dock = DockStyle.None
            ValueFactorEditor1.Dock = DockStyle.None

            Select Case cboSetUsing.SelectedItem.ToString
                Case "Minimum and Maximum"
                    HighLowFactorEditor1.Dock = DockStyle.Fill
                    HighLowFactorEditor1.Enabled = True
                    HighLowFactorEditor1.Visible = True
                    'Set ActiveEditor property of FactorInfo control.
                    VaryFactorInfo.ActiveEditor = HighLowFactorEditor1
                Case "Begin, End and Increment"
                    BeginEndIncrementFactorEditor1.Dock = DockStyle.Fill
                    BeginEndIncrementFactorEditor1.Enabled = True
                    BeginEndIncrementFactorEditor1.Visible = True
                    VaryFactorInfo.ActiveEditor = BeginEndIncrementFactorEditor1
                Case "Individual Values"
                    ValueFactorEditor1.Dock = DockStyle.Fill
                    ValueFactorEditor1.Enabled = True
                    ValueFactorEditor1.Visible = True
                    VaryFactorInfo.ActiveEditor = ValueFactorEditor1
            End Select

        End If

        bInProcess = False

    End Sub


    Private Sub numParCnt_ValueChanged(ByVal sender As Object, _
                                       ByVal theNewValue As Double) Handles numParCnt.ValueChanged
        ' Offspring per generation is the parent count times 7; for example, 5 parents give 35.
        ' CType rounds halves to even, so 2.5 counts as 2.
        lblOffSpring.Text = String.Format("There will be {0} offspring in each generation.", _
                                          (CType(theNewValue, Integer) * 7).ToString)
    End Sub

    Private Sub cboResolution_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboResolution.SelectedIndexChanged
        If m_AnalysisType = AnalysisContainer.AnalysisType.FACTORIAL_DOE Then
            ' The message depends on how many vary factors are checked, which is why ItemChecked
            ' calls this handler too.
            lblResolutionMessage.Text = FactorialDOEAnalysis.ResolutionCheck.Message(cboResolution.SelectedIndex, _
                                                                                     lstViewVaryFactors.CheckedItems.Count)
        End If
    End Sub

    Private Sub lstViewVaryFactors_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstViewVaryFactors.ItemChecked
        'If valid Vary Factor, this will happen in SelectedIndexChanged event.
        If Not Initialized Then Exit Sub

        Static bInProcess As Boolean = False
        If bInProcess Then Exit Sub

        'Only one vary factor (This was addded in 4.0.4. Should there ever be more than one?).
        If m_VaryOnlyOneFactor Then
            ' Unchecking the other items below raises ItemChecked again, and the guard stops those
            ' nested calls. It is set only in one-factor mode but always cleared at the end.
            bInProcess = True
            If lstViewVaryFactors.CheckedItems.Count > 1 Then
                Dim item As ListViewItem
                For Each item In lstViewVaryFactors.CheckedItems
                    If e.Item IsNot item Then
                        item.Checked = False
                    End If
                Next
            End If
        End If

        ' Checking an unselected item selects it, which runs the save-and-select logic in
        ' SelectedIndexChanged. Unchecking the selected item drops it as the current factor.
        ' Clearing the selection then raises SelectedIndexChanged with nothing selected and real
        ' arguments, so that handler returns without saving.
        If e.Item.Checked AndAlso Not e.Item.Selected Then
            'See if action was suppressed in the ItemSelected event because an invalid cell was clicked.
            e.Item.Selected = True
        ElseIf Not e.Item.Checked AndAlso e.Item.Selected Then
            CurrentVaryFactorLVI = Nothing
            lstViewVaryFactors.SelectedItems.Clear()
        End If

        If m_AnalysisType = AnalysisContainer.AnalysisType.FACTORIAL_DOE Then
            cboResolution_SelectedIndexChanged(Nothing, Nothing)
        End If

        bInProcess = False

    End Sub

    Private Sub lstViewVaryFactors_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstViewVaryFactors.KeyDown

        VaryFactor_ExpectingUserSelection = True

    End Sub

    Private Sub lstViewVaryFactors_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstViewVaryFactors.MouseDown

        VaryFactor_ExpectingUserSelection = True

    End Sub

    Private Sub lstViewVaryFactors_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstViewVaryFactors.SelectedIndexChanged

        'ProcessInUse prevents re-enterance of this method if there are 2 or more factors
        'selected in lstViewFactors.
        'If user selects multiple factors and will trigger multiple itemSelected event. But the cell 
        'editing will only applied to the first selected item in the lstViewFactors.

        'bProcessInUse prevent another event raised when confirm message is popup to be displayed if deselect.
        Static bProcessInUse As Boolean = False

        Dim bDeselected As Boolean = False
        Dim selectedLVI As ListViewItem = Nothing

        If Not Initialized Then Exit Sub

        If lstViewVaryFactors.SelectedItems.Count > 0 Then
            selectedLVI = lstViewVaryFactors.SelectedItems(0)
        Else
            ' With nothing selected, a real list event is only the gap between deselecting one
            ' item and selecting the next, so it is ignored. A direct call with both arguments
            ' Nothing is taken as a deliberate deselection.
            If (Not IsNothing(sender)) AndAlso (Not IsNothing(e)) Then Exit Sub
            If IsNothing(sender) AndAlso IsNothing(e) Then
                bDeselected = True
            End If
        End If

        If bProcessInUse Then Exit Sub
        bProcessInUse = True

        'Since settings we specify here for the current factor may undergo change
        'if user selects another factor (that is, if  we assign a value other than
        'the validated value of the factor currently being set by user in the SelectedIndexChanged,
        'the ItemCheckChanged event will occur with settings we assigned and yet to be validated for the factor). 

        'To define a property that gets the state of whether the current factor have been checked
        'or determine that we need to validate the factor that is currently being set OR we need to just
        'select the factor in lstViewFactors. This is like a mutex protecting the lines with a lock.

        Dim bOK As Boolean = True

        If Not IsNothing(CurrentVaryFactorLVI) Then
            ' In one-factor mode a plain switch to another factor skips this block, so the pending
            ' factor's editor data is not saved. The pending factor is validated only on
            ' deselection or when several factors may vary.
            If Not m_VaryOnlyOneFactor OrElse bDeselected Then
                'Ignore when selecting itSelf.
                If Not IsNothing(selectedLVI) AndAlso selectedLVI Is CurrentVaryFactorLVI Then
                    bProcessInUse = False
                    Exit Sub
                End If
                ' Only a change started by a key or mouse press on the list saves the pending
                ' factor. Any other selection change is rejected and the editor keeps focus.
                If VaryFactor_ExpectingUserSelection Then
                    Dim factorBeingEdited As Factor = CType(CurrentVaryFactorLVI.Tag, Factor)
                    Dim fed As IFactorEditorData = VaryFactorInfo.FactorEditorData

                    ' Nothing from FactorEditorData keeps the selection on the factor being
                    ' edited.
                    If Not IsNothing(fed) Then
                        'Add the edit data object to the Dictionary of all edited factors.
                        If m_VaryFactorEditorData.ContainsKey(factorBeingEdited.Name) Then
                            m_VaryFactorEditorData.Item(factorBeingEdited.Name) = fed
                        Else
                            m_VaryFactorEditorData.Add(factorBeingEdited.Name, fed)
                        End If
                        'Since valid, we no longer need the current factor LVI. Hence set to nothing.
                        CurrentVaryFactorLVI = Nothing
                    Else
                        bOK = False
                    End If
                Else
                    bOK = False
                End If
            End If
        End If

        If bOK Then
            'If the data entered by user is valid for the CurrentFactor, or no factor is
            'pending editing, then it is OK to let us select the factor user picked.
            If Not IsNothing(selectedLVI) Then
                ' Checking the item raises ItemChecked. That handler finds the item already
                ' selected, so it only applies the one-factor rule and the resolution message.
                selectedLVI.Checked = True
                CurrentVaryFactorLVI = selectedLVI
            End If
            bProcessInUse = False
            Exit Sub
        End If

        'Put the focus back on the editor for the factor being edited, and do not let the
        'editor SelectedIndexChanged code be run again.
        CType(VaryFactorInfo.ActiveEditor, UserControl).Focus()
        ' The reselection below raises this event again, but bProcessInUse is still True, so that
        ' call returns at once.
        VaryFactor_ExpectingUserSelection = False
        CurrentVaryFactorLVI.Selected = True

        'Also, don't let the ItemCheck handler re-execute the Select code. We have already done it.
        If Not IsNothing(selectedLVI) Then
            ' The clicked item is unchecked unless values were saved for it earlier, so a rejected
            ' click leaves no new factor checked.
            Dim selectedFactor As Factor = CType(selectedLVI.Tag, Factor)
            If Not m_VaryFactorEditorData.ContainsKey(selectedFactor.Name) Then
                selectedLVI.Checked = False
            End If
        End If
        bProcessInUse = False
    End Sub

    Private Sub lstViewConstFactors_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstViewConstFactors.ItemChecked
        'If valid Const Factor, this will happen in SelectedIndexChanged event.
        If Not Initialized Then Exit Sub

        If e.Item.Checked AndAlso Not e.Item.Selected Then
            'See if action was suppressed in the ItemSelected event because an invalid cell was clicked.
            e.Item.Selected = True
        ElseIf Not e.Item.Checked AndAlso e.Item.Selected Then
            CurrentConstFactorLVI = Nothing
            lstViewConstFactors.SelectedItems.Clear()
        End If

    End Sub

    Private Sub lstViewConstFactors_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstViewConstFactors.KeyDown
        ConstFactor_ExpectingUserSelection = True

    End Sub

    Private Sub lstViewConstFactors_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstViewConstFactors.MouseDown
        ConstFactor_ExpectingUserSelection = True

    End Sub

    Private Sub lstViewConstFactors_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstViewConstFactors.SelectedIndexChanged
        'ProcessInUse prevents re-enterance of this method if there are 2 or more factors
        'selected in lstViewFactors.
        'If user selects multiple factors and will trigger multiple itemSelected event. But the cell 
        'editing will only applied to the first selected item in the lstViewFactors.

        'bProcessInUse prevent another event raised when confirm message is popup to be displayed if deselect.
        Static bProcessInUse As Boolean = False

        Dim selectedLVI As ListViewItem = Nothing

        If Not Initialized Then Exit Sub

        If lstViewConstFactors.SelectedItems.Count > 0 Then
            selectedLVI = lstViewConstFactors.SelectedItems(0)
        Else
            If (Not IsNothing(sender)) AndAlso (Not IsNothing(e)) Then Exit Sub
        End If

        If bProcessInUse Then Exit Sub
        bProcessInUse = True

        'Since settings we specify here for the current factor may undergo change
        'if user selects another factor (that is, if  we assign a value other than
        'the validated value of the factor currently being set by user in the SelectedIndexChanged,
        'the ItemCheckChanged event will occur with settings we assigned and yet to be validated for the factor). 

        'To define a property that gets the state of whether the current factor have been checked
        'or determine that we need to validate the factor that is currently being set OR we need to just
        'select the factor in lstViewFactors. This is like a mutex protecting the lines with a lock.

        Dim bOK As Boolean = True
        ' Unlike the vary list, a pending constant factor is always validated before another is
        ' selected; there is no one-factor rule here.
        If Not IsNothing(CurrentConstFactorLVI) Then
            'Ignore when selecting itSelf.
            If Not IsNothing(selectedLVI) AndAlso selectedLVI Is CurrentConstFactorLVI Then
                bProcessInUse = False
                Exit Sub
            End If

            If ConstFactor_ExpectingUserSelection Then
                Dim factorBeingEdited As Factor = CType(CurrentConstFactorLVI.Tag, Factor)
                Dim fed As IFactorEditorData = ConstFactorInfo.FactorEditorData
                If Not IsNothing(fed) Then
                    'Add the edit data object to the Dictionary of all edited factors.
                    If m_ConstFactorEditorData.ContainsKey(factorBeingEdited.Name) Then
                        m_ConstFactorEditorData.Item(factorBeingEdited.Name) = fed
                    Else
                        m_ConstFactorEditorData.Add(factorBeingEdited.Name, fed)
                    End If
                    'Since valid, we no longer need the current factor LVI. Hence set to nothing.
                    CurrentConstFactorLVI = Nothing
                Else
                    bOK = False
                End If
            Else
                bOK = False
            End If
        End If

        If bOK Then
            'If the data entered by user is valid for the CurrentFactor, then it is OK 
            'to let us select the factor user picked.
            If Not IsNothing(selectedLVI) Then
                selectedLVI.Checked = True
                CurrentConstFactorLVI = selectedLVI
            End If
            bProcessInUse = False
            Exit Sub
        End If

        'Put the focus back on the editor for the factor being edited, and do not let the
        'editor SelectedIndexChanged code be run again.
        SingleValueFactorEditor1.Focus()
        ' The constant list always refocuses SingleValueFactorEditor1, whatever editor type is in
        ' use elsewhere.
        ConstFactor_ExpectingUserSelection = False
        CurrentConstFactorLVI.Selected = True

        'Don't let the ItemCheck handler re-execute the Select code. We have already done it.
        If Not IsNothing(selectedLVI) Then
            Dim selectedFactor As Factor = CType(selectedLVI.Tag, Factor)
            If Not m_ConstFactorEditorData.ContainsKey(selectedFactor.Name) Then
                selectedLVI.Checked = False
            End If
        End If
        bProcessInUse = False
    End Sub

#Region "Cross Tab Handlers."

    Private Sub btnNewFactor1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewFactor1.Click, btnNewFactor2.Click

        ' Both new-factor buttons open the same factor list.
        DisplayListFrm.Display(DisplayListFrm.DisplayListType.Factor, Nothing)
    End Sub
#End Region 'Cross Tab Handlers

    'Only used in btnOKRun, btnOKNew and btnOK.
    Private Function AllValidationOK(ByVal OkToSetAnalysis As Boolean) As Boolean

        Me.Cursor = Cursors.WaitCursor

        ' AndAlso stops at the first failing check, so CreateNewAnalysis runs only after the
        ' entry, definition and edit checks all pass. OkToSetAnalysis is True only when called
        ' from btnOKRun.
        If LastFactorEntryValid AndAlso DefinitionValid AndAlso _
           EditOK AndAlso CreateNewAnalysis(OkToSetAnalysis) _
        Then
            AllValidationOK = True
        Else
            AllValidationOK = False
        End If

        Me.Cursor = Cursors.Default

    End Function

    Private Sub SetWarmupLabelMessage()
        Dim msg As String = String.Empty
        ' Example: warmup 1 in "Hours" and snap 2 in "Minutes" gives "Warmup 1 Hour,  Snap length
        ' 2 Minutes".
        If m_WarmupTime = 0 Then
            msg = "No warmup"
        Else
            msg = "Warmup " & m_WarmupTime & " " & m_WarmupUnits
            If m_WarmupTime = 1 Then msg = msg.TrimEnd(New Char() {"s"c})
        End If
        msg = msg & ",  Snap length " & m_SnapLength & " " & m_SnapUnits
        ' TrimEnd drops every trailing "s", not just one, and here it acts on the snap units at
        ' the end of the message.
        If m_SnapLength = 1 Then msg = msg.TrimEnd(New Char() {"s"c})
        lblWarmupMessage.Text = msg
    End Sub

    Private Sub SetRunControlFromModelProperties()
        ' A model with warmup turned off gives 0, which the label shows as "No warmup".
        m_WarmupTime = CDbl(IIf(Model.Properties.Warmup, Model.Properties.WarmupTime, 0.0))
        m_WarmupUnits = Model.Properties.WarmupTimeUnits
        m_SnapLength = Model.Properties.SampleTime
        m_SnapUnits = Model.Properties.SampleTimeUnits
    End Sub

    Private Sub EditorChangeRequestHandler(ByVal theEditor As IFactorEditor)
        ' Setting SelectedItem raises cboSetUsing_SelectedIndexChanged, which swaps the visible
        ' editor. Other editor types leave it unchanged.
        Select Case theEditor.Type
            Case FactorEditorData.EditorType.BeginEndIncrement
                cboSetUsing.SelectedItem = "Begin, End and Increment"
            Case FactorEditorData.EditorType.HighLow
                cboSetUsing.SelectedItem = "Minimum and Maximum"
            Case FactorEditorData.EditorType.MultiEntry
                cboSetUsing.SelectedItem = "Individual Values"
        End Select
    End Sub


End Class
