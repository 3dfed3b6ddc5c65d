Partial Public Class AnalysisFrm
    Inherits System.Windows.Forms.Form

    'For change detection

#Region " Validation "

    ''' <summary>
    ''' Shows a message and returns False at the first failing rule, except for per-factor value
    ''' checks. The overlap check always runs across both the varied and the constant factors.
    ''' </summary>
    Private Function ValidateFactors() As Boolean
        Select Case m_AnalysisType
            Case AnalysisContainer.AnalysisType.FACTORIAL_DOE, AnalysisContainer.AnalysisType.OPTIMIZATION, AnalysisContainer.AnalysisType.SENSITIVITY
                If m_AnalysisType = AnalysisContainer.AnalysisType.FACTORIAL_DOE OrElse m_AnalysisType = AnalysisContainer.AnalysisType.SENSITIVITY Then
                    ' The cap of 11 varied factors applies only to FACTORIAL_DOE and SENSITIVITY;
                    ' OPTIMIZATION has no cap here.
                    If lstViewVaryFactors.CheckedItems.Count > 11 Then
                        MsgBox(ASConst.Messages.TooManyFactorsSelected(lstViewVaryFactors.CheckedItems.Count, 11), MsgBoxStyle.Exclamation, "Error")
                        Return False
                    End If
                End If

                'At least one factor has to vary
                If lstViewVaryFactors.CheckedItems.Count <= 0 Then
                    MsgBox("At least one factor must be checked.", MsgBoxStyle.Exclamation, "Error")
                    Return False
                End If

                'Resolution cannot exceed number of varied factors
                If m_AnalysisType = AnalysisContainer.AnalysisType.FACTORIAL_DOE Then
                    If Not FactorialDOEAnalysis.ResolutionCheck.ValidSelection(cboResolution.SelectedIndex, lstViewVaryFactors.CheckedItems.Count) Then
                        MsgBox(ASConst.Messages.ResolutionDoesntExist(cboResolution.SelectedItem.ToString, lstViewVaryFactors.CheckedItems.Count), MsgBoxStyle.Exclamation, "Error")
                        Return False
                    End If
                End If

                ' Every checked factor is validated before returning, so each invalid factor shows
                ' its own message box in one pass rather than stopping at the first.
                Dim bNeeded As Boolean = False
                For Each lvItem As ListViewItem In lstViewVaryFactors.CheckedItems
                    Dim f As Factor = CType(lvItem.Tag, Factor)
                    ' Throws KeyNotFoundException if a checked factor has no editor data. A
                    ' combination factor's single editor data is checked against each of its
                    ' sub-factors in turn.
                    Dim theIFED As IFactorEditorData = m_VaryFactorEditorData(f.Name)
                    If TypeOf f Is CombinationFactor Then
                        For Each subFactor As Factor In CType(f, CombinationFactor).Factors
                            If Not ValidHighLowMinMaxAddSubtract(theIFED, subFactor) Then
                                bNeeded = True
                            End If
                        Next
                    Else
                        If Not ValidHighLowMinMaxAddSubtract(theIFED, f) Then
                            bNeeded = True
                        End If
                    End If
                Next
                If bNeeded Then Return False
            ' MULTI_FACTOR only checks how many factors are checked; their values do not go
            ' through ValidHighLowMinMaxAddSubtract.
            Case AnalysisContainer.AnalysisType.MULTI_FACTOR 'At least two factors have to vary
                If lstViewVaryFactors.CheckedItems.Count < 2 Then
                    MsgBox("At least two factors must be given values.", MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If
            Case AnalysisContainer.AnalysisType.SINGLE_FACTOR
                If lstViewVaryFactors.CheckedItems.Count = 0 Then
                    MsgBox("One factor must be given values.", MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If
                If lstViewVaryFactors.CheckedItems.Count > 1 Then
                    MsgBox("Only one factor may be given values.", MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If
        End Select

        'Can't have variable factor also set as constant
        'Note:  If the same factor is in lstViewVaryFactors and lstViewConstFactors, then
        'both listviews have the factor checked.
        'When we select an alternate factor in lstViewConstFactors, then the original variable factor is made constant,
        'and the newly selected variable factor is in lstViewVaryFactors -- it was there a-priori
        If lstViewVaryFactors.CheckedIndices.Count > 0 AndAlso lstViewConstFactors.CheckedIndices.Count > 0 Then
            ' Factors are compared by their displayed Text, so two different factors showing the
            ' same text are also rejected.
            For Each LVVaryFactors As ListViewItem In lstViewVaryFactors.CheckedItems
                For Each LVConstFactors As ListViewItem In lstViewConstFactors.CheckedItems
                    If LVVaryFactors.Text = LVConstFactors.Text Then
                        MsgBox(ASConst.Messages.VARY_CONST_SAME_FACTOR(LVVaryFactors.Text), MsgBoxStyle.Exclamation, "Invalid Selection")
                        Return False
                    End If
                Next
            Next
        End If

        'puts both the checked Vary and Const factors into 1 list
        Dim varFactors As New List(Of Factor)
        For Each item As ListViewItem In lstViewVaryFactors.CheckedItems
            varFactors.Add(CType(item.Tag, Factor))
        Next
        For Each item As ListViewItem In lstViewConstFactors.CheckedItems
            varFactors.Add(CType(item.Tag, Factor))
        Next

        'checks to see that no factors from the list overlap other
        'factors in the list
        If varFactors.Count > 1 Then
            ' Each pair is compared once, and the first overlap found stops validation. For
            ' example, 2 varied plus 2 constant factors give 4 entries and 6 pairs, which also
            ' catches overlap between a varied and a constant factor.
            For outer As Integer = 0 To varFactors.Count - 2
                Dim fac1 As Factor = varFactors.Item(outer)
                For inner As Integer = outer + 1 To varFactors.Count - 1
                    Dim fac2 As Factor = varFactors.Item(inner)
                    If Factor.Overlap(fac1, fac2) Then
                        MsgBox(ASConst.Messages.FACTORS_OVERLAP(fac1.Name, fac2.Name), MsgBoxStyle.Exclamation, "Invalid Selection")
                        Return False
                    End If
                Next
            Next
        End If

        Return True
    End Function

    Private Function ValidHighLowMinMaxAddSubtract(ByVal theIFED As IFactorEditorData, ByVal theFactor As Factor) As Boolean
        If m_AnalysisType = AnalysisContainer.AnalysisType.SENSITIVITY Then
            If theIFED.GetEditorType(theFactor) = FactorEditorData.EditorType.HighLow Then
                ' Index 0 holds the low value and index 1 the high value, so a high-low entry
                ' needs at least two editor data items.
                Dim lowEditorData As EditorData = theIFED.GetEditorDataList(theFactor)(0)
                Dim highEditorData As EditorData = theIFED.GetEditorDataList(theFactor)(1)
                Dim ASV1 As ASValue = theFactor.DataType(lowEditorData, theFactor)
                Dim ASV2 As ASValue = theFactor.DataType(highEditorData, theFactor)
                ' If either value cannot be produced, the factor passes this check without any
                ' message.
                If IsNothing(ASV1) OrElse IsNothing(ASV2) Then Return True
                Dim ASAns As ASValue = theFactor.DataType.Add(ASV1, ASV2)
                If IsNothing(ASAns) OrElse Not ASAns.Valid Then
                    MsgBox(ASConst.Messages.AddSubtractCreatesInvalidValue(theFactor.Name, ASV1.ToString, ASV2.ToString, True), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If
                ASAns = theFactor.DataType.Subtract(ASV1, ASV2)
                If IsNothing(ASAns) OrElse Not ASAns.Valid Then
                    MsgBox(ASConst.Messages.AddSubtractCreatesInvalidValue(theFactor.Name, ASV1.ToString, ASV2.ToString, False), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If
            End If
        Else
            'Validate that no high-low factors have the high and low set to the same value
            If theIFED.GetEditorType(theFactor) = FactorEditorData.EditorType.HighLow AndAlso theIFED.GetEditorDataList(theFactor)(0).Equals(theIFED.GetEditorDataList(theFactor)(1)) Then
                MsgBox(ASConst.Messages.HighLowSameValues(theFactor.Name, m_AnalysisType = AnalysisContainer.AnalysisType.FACTORIAL_DOE), MsgBoxStyle.Exclamation, "Invalid Selection")
                Return False
            End If

            If m_AnalysisType = AnalysisContainer.AnalysisType.OPTIMIZATION Then
                If theIFED.GetEditorType(theFactor) = FactorEditorData.EditorType.MultiEntry AndAlso theIFED.GetEditorDataList(theFactor).Count < 2 Then
                    MsgBox(ASConst.Messages.MustHaveAtLeastTwoValues(theFactor.Name), MsgBoxStyle.Exclamation, "Invalid Selection")
                    Return False
                End If
            End If
        End If
        Return True
    End Function

#End Region

#Region " Create Analysis "

    ''' <summary>
    ''' Returns True when the form no longer matches m_EditAnalysis, and False when nothing differs
    ''' or no analysis is being edited. ModelPropertiesChanged is checked first, then the run
    ''' control, then type-specific settings, then constant factors.
    ''' </summary>
    Private Function AnalysisDefinitionChanging() As Boolean
        If IsNothing(m_EditAnalysis) Then Return False
        If ModelPropertiesChanged Then Return True

        'The m_EditAnalysis can get out of sync with the gui in two ways:
        '   1) The form can be modified by Drag/Drop after calling LoadAnalysisToForm
        '   2) We are loading from file and the version of the analysis is old
        If m_AnalysisType <> AnalysisContainer.AnalysisType.WARMUP Then
            ' WARMUP skips these common checks because its own case below compares replications
            ' and snapshot settings directly against the controls.
            If numReplications.Value <> m_EditAnalysis.Replications OrElse _
                m_HasCustomRunControl <> m_EditAnalysis.HasCustomRunControl OrElse _
                m_WarmupTime <> m_EditAnalysis.WarmupTime OrElse _
                m_WarmupUnits <> m_EditAnalysis.WarmupUnits OrElse _
                m_SnapLength <> m_EditAnalysis.SnapLength OrElse _
                m_SnapUnits <> m_EditAnalysis.SnapUnits Then Return True
        End If

        Select Case m_AnalysisType
            Case AnalysisContainer.AnalysisType.FACTORIAL_DOE
                'If VaryFactorData in ED has same factors but changed properties
                If VaryFactorValuesChanging(m_EditAnalysis.VaryFactorData) Then Return True
                Dim ED As FactorialDOEAnalysis = CType(m_EditAnalysis, FactorialDOEAnalysis)
                'If Resolution is changed
                If ASConst.ResolutionType.MapGUI_To_LegacyCore(cboResolution.SelectedItem.ToString) <> ED.Resolution Then Return True
                'DO NOT TEST FOR DIFFERENT CHECKBOXES -- Because they don't matter for an ED analysis
            Case AnalysisContainer.AnalysisType.OPTIMIZATION
                'If VaryFactorData in ED has same factors but different editor data
                If VaryFactorValuesChanging(m_EditAnalysis.VaryFactorData) Then Return True
                Dim ED As OptimizationAnalysis = CType(m_EditAnalysis, OptimizationAnalysis)
                'If MaxRepsPerSolution is changed
                If ED.MaxRepsPerSolution <> numMaxRep.ValueAsInteger Then Return True
                'If NumParentsInGen is changed
                If ED.NumParentsInGen <> numParCnt.ValueAsInteger Then Return True
                'If TerminateGenCnt is changed
                If ED.TerminateGenCnt <> numGenCnt.ValueAsInteger Then Return True
                'If TerminatePercent is changed
                If ED.TerminatePercent <> numGenPer.ValueAsInteger Then Return True
                'If MaxGenerations is changed
                If ED.MaxGenerations <> numMaxGen.ValueAsInteger Then Return True
                'If DoAllAnalyses is changed
                If ED.IncludeInDoAll <> chkDoAnalysis.Checked Then Return True

                ' A missing response counts as a change, which also keeps the Response accesses
                ' below from running on Nothing.
                If IsNothing(ED.Response) Then Return True
                'If BetterFitnessScores is changed
                If ED.Response.BetterFitnessScores <> cboHiLo.SelectedItem.ToString Then Return True
                'If RespName <> table's name
                If ED.Response.Name <> txtFFRName.Text Then Return True
                ' Any exception while comparing the grid, such as CDec on a coefficient cell that
                ' is not a number, counts as a change, so the analysis is rebuilt rather than kept
                ' as is.
                Try
                    ' Rows are matched to the definition by position, so the same rows in a
                    ' different order count as a change.
                    If ED.Response.Definition.Count <> dgvResponse.Rows.Count Then Return True
                    Dim index As Integer = -1
                    For Each rowDef As OptRespRowDef In ED.Response.Definition
                        index += 1
                        'the name of the OResponse does not have to match because combobox values were equal and selected program proceeded
                        If rowDef.EntityType = CStr(dgvResponse.Rows(index).Cells(ASConst.ComboCRNColGenTypeIndex).Value) Then
                            If rowDef.EntityName <> CStr(dgvResponse.Rows(index).Cells(ASConst.ComboCRNColNameIndex).Value) Then Return True
                            If rowDef.Coefficient <> CDec(dgvResponse.Rows(index).Cells(ASConst.ComboCRNColConValIndex).Value) Then Return True
                            If rowDef.MinMaxValue <> CStr(dgvResponse.Rows(index).Cells(ASConst.ComboCRNColOptDirIndex).Value) Then Return True
                        Else
                            Return True
                        End If
                    Next
                    '  no changes
                Catch ex As Exception
                    Return True
                End Try
            Case AnalysisContainer.AnalysisType.SENSITIVITY
                'If VaryFactorData in ED has same factors but different editor data
                If VaryFactorValuesChanging(m_EditAnalysis.VaryFactorData) Then Return True
                'DO NOT TEST FOR DIFFERENT CHECKBOXES -- Because they don't matter for a SA
            Case AnalysisContainer.AnalysisType.SINGLE_SCENARIO
                'No settable model properties, only run definition properties
            Case AnalysisContainer.AnalysisType.MULTI_FACTOR
                'If VaryFactorData in ED has same factors but different editor data
                If VaryFactorValuesChanging(m_EditAnalysis.VaryFactorData) Then Return True
                'If CRN is changed
                If chkCRN.Checked Then
                    ' Only a stored CRN of 2 matches a checked box; any other stored value matches
                    ' an unchecked box.
                    If m_EditAnalysis.CRN <> 2 Then Return True
                Else
                    If m_EditAnalysis.CRN = 2 Then Return True
                End If
                'DO NOT TEST FOR DIFFERENT CHECKBOXES
            Case AnalysisContainer.AnalysisType.SINGLE_FACTOR
                'If VaryFactorData in ED has same factors but different editor data
                If VaryFactorValuesChanging(m_EditAnalysis.VaryFactorData) Then Return True
                'If CRN is changed
                If chkCRN.Checked Then
                    If m_EditAnalysis.CRN <> 2 Then Return True
                Else
                    If m_EditAnalysis.CRN = 2 Then Return True
                End If
                'DO NOT TEST FOR DIFFERENT CHECKBOXES
            Case AnalysisContainer.AnalysisType.WARMUP
                Dim ED As WarmupAnalysis = CType(m_EditAnalysis, WarmupAnalysis)
                If numReplications.Value <> ED.Replications _
                   OrElse numSnapCount.Value <> ED.NumSnaps _
                   OrElse numSnapLength.Value <> ED.SnapLength _
                   OrElse cboTimeUnits.SelectedItem.ToString <> ED.SnapUnits Then Return True
        End Select

        ' Constant factors are compared for every analysis type, including WARMUP and
        ' SINGLE_SCENARIO.
        If ConstantFactorValuesChanging(m_EditAnalysis.ConstFactorData) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Reports a change if the number of checked constants differs, if a checked factor has no
    ''' stored data, or if its stored data is not Equal to the form's current data.
    ''' </summary>
    Private Function ConstantFactorValuesChanging(ByVal theData As Dictionary(Of String, IFactorEditorData)) As Boolean
        If theData.Count <> lstViewConstFactors.CheckedItems.Count Then
            Return True
        Else
            For Each LVFactors As ListViewItem In lstViewConstFactors.CheckedItems
                Dim F As Factor = CType(LVFactors.Tag, Factor)
                Dim bFound As Boolean = False
                For Each IFED As IFactorEditorData In theData.Values
                    ' Factors are matched by object identity, not by name; a different Factor
                    ' instance with the same name is treated as not found and therefore as a
                    ' change.
                    If F Is IFED.Factor Then
                        bFound = True
                        ' m_ConstFactorEditorData must have an entry for every checked constant
                        ' factor's name, or Item throws KeyNotFoundException.
                        If IFED.Equals(m_ConstFactorEditorData.Item(F.Name)) Then Exit For
                        'NOT Equal = Value has changed (DOE factors can have changed from hi-low to multi-value)
                        Return True
                    End If
                Next
                If Not bFound Then Return True
            Next
        End If

        Return False
    End Function

    ''' <summary>
    ''' Uses the same rules as ConstantFactorValuesChanging, applied to the varied factors and
    ''' m_VaryFactorEditorData.
    ''' </summary>
    Private Function VaryFactorValuesChanging(ByVal theData As Dictionary(Of String, IFactorEditorData)) As Boolean
        If theData.Count <> lstViewVaryFactors.CheckedItems.Count Then
            Return True
        Else
            For Each LVFactors As ListViewItem In lstViewVaryFactors.CheckedItems
                Dim F As Factor = CType(LVFactors.Tag, Factor)
                Dim bFound As Boolean = False
                For Each IFED As IFactorEditorData In theData.Values
                    If F Is IFED.Factor Then
                        bFound = True
                        If IFED.Equals(m_VaryFactorEditorData.Item(F.Name)) Then Exit For
                        'NOT Equal = Value has changed (DOE factors can have changed from hi-low to multi-value)
                        Return True
                    End If
                Next
                If Not bFound Then Return True
            Next
        End If
        Return False
    End Function

    Private Function CreateNewAnalysis(ByVal OkToSetAnalysis As Boolean) As Boolean
        Dim sName As String = Trim(txtName.Text)

        'Check to see if the AnalDef changed
        Dim bAnalysisDefinitionChanging As Boolean = AnalysisDefinitionChanging()

        Dim A As Analysis = m_EditAnalysis     'Analysis being edited or null if the user is creating a new one

        ' The name is not part of AnalysisDefinitionChanging, so a rename alone keeps the same
        ' object and only re-adds it to the container, with no changed event.
        If Not IsNothing(A) Then
            'If user is editing analysis, does not change the name -- update analysis name/properties
            If sName <> A.Name Then A.Name = sName
            ' CreateOrUpdateAnalysis may return a different object. m_EditAnalysis keeps its old
            ' reference unless OkToSetAnalysis is True.
            If bAnalysisDefinitionChanging Then A = CreateOrUpdateAnalysis(A)
        Else
            'User is creating a new analysis -- let them key in a name later
            A = CreateOrUpdateAnalysis(Nothing)
        End If

        'If AnalysisDefinition changed, re-write AnalysisFile and Fire Event
        'Else just write to container so that it'll be written to file if needed (slowly convert previous analyses files to new version)
        If bAnalysisDefinitionChanging Then
            ' A new analysis always takes the Else branch, because AnalysisDefinitionChanging
            ' returns False when m_EditAnalysis is Nothing, so new analyses are added to the
            ' container and never raise the changed event.
            AnalysisContainer.RaiseAnalysisChangedEvent(A)
        Else
            AnalysisContainer.Add(A, False)
        End If

        'New analyzes must explicitly set m_EditAnalysis
        If OkToSetAnalysis Then m_EditAnalysis = A
        ' Always returns True; callers get no failure signal from this method.
        Return True
    End Function

#End Region

End Class
