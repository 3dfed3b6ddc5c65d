''' <summary>
''' Lets the user build a list of values for the selected factor. A single factor uses a list box; a
''' combination factor uses a grid with one column per sub-factor. The current entry comes from the
''' DataEditorValue control, and Add, Replace and Delete edit the list or grid; for a combination,
''' each sub-factor's last entry is kept by name until a full row can be built. SetFactorInfo must
''' be called first to subscribe to FactorInfo events. When this editor is active, a selection
''' change saves the view into the previous factor's editor data, then reloads, and the change type
''' it records steers both steps.
''' </summary>
Public Class ValueFactorEditor
    Implements IFactorEditor

    ''' <summary>
    ''' Kinds of selection change, classified in OnSelectedFactorChanged_Handler from whether the
    ''' previous and new selections are combinations; WithinCombo means moving between sub-factors
    ''' of the same combination, where the grid is kept as it is.
    ''' </summary>
    Private Enum FactorChangeType
        SingleToCombo
        ComboToSingle
        ComboToCombo
        SingleToSingle
        WithinCombo
        None
    End Enum

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Must run before use: CheckBoxDescription returns empty and ignores writes until then, and
    ''' the handlers and most methods dereference m_FactorInfo.
    ''' </summary>
    Public Sub SetFactorInfo(ByVal theFactorInfo As FactorInfo)
        m_FactorInfo = theFactorInfo
        AddHandler m_FactorInfo.OnSelectedFactorChanged, AddressOf OnSelectedFactorChanged_Handler
        AddHandler m_FactorInfo.OnFactorEditorDataSet, AddressOf OnFactorEditorDataSet_Handler
        Initialized = True
    End Sub

    Public Property CheckBoxDescription As String Implements IFactorEditor.CheckBoxDescription
        Get
            If (Not Initialized) Then Return String.Empty
            Return DataEditorValue.CheckBoxDescription
        End Get
        Set(value As String)
            If Not Initialized Then Return
            DataEditorValue.CheckBoxDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Saves the displayed values for theFactor into FactorInfo; a False result makes the selection
    ''' handler reselect the previous factor. Nothing gives False.
    ''' </summary>
    Public Function ValidateAndUpdateCurrentData(ByVal theFactor As Factor) As Boolean Implements IFactorEditor.ValidateAndUpdateCurrentData
        If IsNothing(theFactor) Then Return False
        Select Case m_CurrentChangeType
            ' Moving inside one combination only remembers the current entry for the sub-factor
            ' being left; the grid rows are saved later, when the combination itself is left.
            Case FactorChangeType.WithinCombo
                Dim aEditorData As EditorData = DataEditorValue.GetEditorData
                If Not theFactor.DataType.ValidEditorDataForType(aEditorData) Then Return False
                UpdateEditorDataForFactor(theFactor, aEditorData)
            ' Leaving a combination saves the grid into the previous combination's sub-factors,
            ' which the combo save reads from m_PrevComboFactor rather than from theFactor.
            Case FactorChangeType.ComboToCombo, FactorChangeType.ComboToSingle
                Return ValidateAndUpdateCurrentDataForComboFactor(theFactor)
            Case FactorChangeType.SingleToCombo, FactorChangeType.SingleToSingle
                Return ValidateAndUpdateCurrentDataForSingleFactor(theFactor)
            ' No change was classified, as for a call from outside the selection handler, so the
            ' current combination state decides which view is saved.
            Case FactorChangeType.None
                If m_FactorInfo.IsComboFactor Then
                    Return ValidateAndUpdateCurrentDataForComboFactor(theFactor)
                Else
                    Return ValidateAndUpdateCurrentDataForSingleFactor(theFactor)
                End If
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Passes the multi-entry editor type and the type name of the entry control's data type to
    ''' FactorInfo's check and returns its answer.
    ''' </summary>
    Public Function VerifyEditorTypesMatch() As Boolean Implements IFactorEditor.VerifyEditorTypesMatch
        Return (m_FactorInfo.AllFactorEditorDataSameType(FactorEditorData.EditorType.MultiEntry, DataEditorValue.Type.ToString()))
    End Function

    Public Property IsActiveEditor() As Boolean Implements IFactorEditor.IsActiveEditor
        Get
            Return m_IsActiveEditor
        End Get
        Set(ByVal value As Boolean)
            m_IsActiveEditor = value
        End Set
    End Property

    Public ReadOnly Property Type() As AutoStat.FactorEditorData.EditorType Implements IFactorEditor.Type
        Get
            Return FactorEditorData.EditorType.MultiEntry
        End Get
    End Property

    ''' <summary>
    ''' Adds the current entry without duplicates. For a combination it first records the entry for
    ''' the selected sub-factor, then builds a row from every sub-factor's remembered entry; if any
    ''' has none, no row is added. An identical existing row is selected instead.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim aData As EditorData = DataEditorValue.GetEditorData
        If (Not ValidateEditorData(aData)) Then Return
        If m_FactorInfo.IsComboFactor Then
            UpdateEditorDataForFactor(m_FactorInfo.SelectedFactor, aData)
            Dim aRowParms As EditorData() = GenerateRowParms()
            If Not IsNothing(aRowParms) Then
                'first check if it already exists
                If Not RowExists(aRowParms) Then
                    dgvValues.Rows.Add(aRowParms)
                    DataGridViewSetSelectedRow(dgvValues.Rows.Count - 1)
                End If
            End If
        Else
            lstValues.BeginUpdate()
            ' Contains uses EditorData's equality, so a value equal to one already listed is not
            ' added again.
            If Not lstValues.Items.Contains(aData) Then lstValues.Items.Add(aData)
            lstValues.EndUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Like Add, but first removes the selected row or list item; if the new row then equals a
    ''' remaining row, that row is selected and nothing is added, so the net effect is a delete.
    ''' </summary>
    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        Dim aData As EditorData = DataEditorValue.GetEditorData
        If (Not ValidateEditorData(aData)) Then Return
        If m_FactorInfo.IsComboFactor Then
            UpdateEditorDataForFactor(m_FactorInfo.SelectedFactor, aData)
            Dim aRowParms As EditorData() = GenerateRowParms()
            If Not IsNothing(aRowParms) Then
                ' Deleting before the duplicate check lets a replacement equal to the selected row
                ' be added again, now as the last row.
                DeleteSelectedRows()
                'then check if it already exists
                If Not RowExists(aRowParms) Then
                    dgvValues.Rows.Add(aRowParms)
                    DataGridViewSetSelectedRow(dgvValues.Rows.Count - 1)
                End If
            End If
        Else
            lstValues.BeginUpdate()
            If Not IsNothing(lstValues.SelectedItem) Then lstValues.Items.Remove(lstValues.SelectedItem)
            If Not lstValues.Items.Contains(aData) Then lstValues.Items.Add(aData)
            lstValues.EndUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected grid rows or the selected list item, beeping when nothing is selected.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If m_FactorInfo.IsComboFactor Then
            DeleteSelectedRows()
        Else
            lstValues.BeginUpdate()
            If Not IsNothing(lstValues.SelectedItem) Then
                lstValues.Items.Remove(lstValues.SelectedItem)
            Else
                Beep()
            End If
            lstValues.EndUpdate()
        End If
    End Sub


    ''' <summary>
    ''' Acts only in the active editor. Example: combination A is in m_PrevComboFactor and the user
    ''' picks a sub-factor of combination B; IsComboFactor is True and GetFactor() is not A, so the
    ''' change is ComboToCombo and A's grid is saved before B's grid is built.
    ''' </summary>
    Private Sub OnSelectedFactorChanged_Handler(ByVal theFactor As Factor)
        If Not IsActiveEditor Then Return
        'find out what type of change happened
        m_CurrentChangeType = FactorChangeType.SingleToSingle
        If Not IsNothing(m_PrevComboFactor) Then
            If m_FactorInfo.IsComboFactor Then
                If m_FactorInfo.GetFactor() Is m_PrevComboFactor Then
                    m_CurrentChangeType = FactorChangeType.WithinCombo
                Else
                    m_CurrentChangeType = FactorChangeType.ComboToCombo
                End If
            Else
                m_CurrentChangeType = FactorChangeType.ComboToSingle
            End If
        Else
            If m_FactorInfo.IsComboFactor Then m_CurrentChangeType = FactorChangeType.SingleToCombo
        End If

        Dim aPrevFactor As Factor
        aPrevFactor = m_FactorInfo.PrevFactor
        If Not IsNothing(aPrevFactor) Then
            ' Reselecting the same factor saves and reloads nothing; this also covers the
            ' SelectFactor call below, which restores the previous selection after a failed save.
            If aPrevFactor Is theFactor Then
                m_CurrentChangeType = FactorChangeType.None
                Return
            End If
            ' On a failed save the selection is pushed back to the previous factor so its values
            ' can be corrected; PrevFactor is left unchanged.
            If Not ValidateAndUpdateCurrentData(aPrevFactor) Then
                m_FactorInfo.SelectFactor(aPrevFactor)
                m_CurrentChangeType = FactorChangeType.None
                Return
            End If
        End If
        ' Set only after a successful save, so the next change saves against this factor.
        m_FactorInfo.PrevFactor = theFactor
        ' Within a combination the editor choice is kept. IsActiveEditor is tested again on the
        ' next line, so the reload happens only if this editor is still active after the automatic
        ' choice.
        If m_CurrentChangeType <> FactorChangeType.WithinCombo Then m_FactorInfo.AutoSelectBestEditorForSelectedFactor()
        If IsActiveEditor Then OnFactorEditorDataSet_Handler()
        ' Reset so that callers outside this handler, such as the host calling
        ' ValidateAndUpdateCurrentData, see None.
        m_CurrentChangeType = FactorChangeType.None
    End Sub

    ''' <summary>
    ''' Loads the selected factor's stored values into the view. DataType is cleared first, so the
    ''' entry control keeps no stale type when no factor is selected.
    ''' </summary>
    Private Sub OnFactorEditorDataSet_Handler()
        If Not IsActiveEditor Then Return
        Dim aFactor As Factor = m_FactorInfo.SelectedFactor
        Dim aRangeLoaded As Boolean = False
        DataEditorValue.DataType = Nothing
        If IsNothing(aFactor) Then
            lstValues.Items.Clear()
            dgvValues.Rows.Clear()
            dgvValues.Columns.Clear()
            dgvValues.Visible = False
            lstValues.Visible = True
            Return
        End If
        ' Remembers the combination, so the next selection change can tell WithinCombo from
        ' ComboToCombo and save into the right sub-factors.
        If m_FactorInfo.IsComboFactor Then
            m_PrevComboFactor = m_FactorInfo.GetFactor()
        Else
            m_PrevComboFactor = Nothing
        End If

        DataEditorValue.DataType = aFactor.DataType
        ' Data file factors fill the entry control's combo box with their alternative data files.
        ' The match is by type name, so only the exact DataFileType class is handled here.
        Select Case aFactor.DataType.GetType().ToString()
            Case GetType(DataFileType).ToString()
                Dim aDataFileFactor As DataFileFactor = aFactor
                Dim aDataFileList As New List(Of Object)
                For Each aDataFile As DataFile In aDataFileFactor.AltContents
                    aDataFileList.Add(aDataFile)
                Next
                DataEditorValue.InitializeComboBoxDataSource(True, aDataFileList)
        End Select

        ' Within a combination the grid and its unsaved rows are kept; only the single entry shown
        ' is refreshed at the end.
        If m_CurrentChangeType <> FactorChangeType.WithinCombo Then
            lstValues.Items.Clear()
            dgvValues.Rows.Clear()
            dgvValues.Columns.Clear()
            If m_FactorInfo.IsComboFactor Then
                lstValues.Visible = False
                ' The row count is the shortest multi-entry list among the sub-factors. A
                ' sub-factor with no editor data, or with a non-multi-entry editor, makes it 0,
                ' which gives a grid with headers and no rows. Example: lists of 3 and 5 entries
                ' give 3 rows, pairing entries by index.
                Dim aRowMin As Integer = Integer.MaxValue
                Dim aCF As CombinationFactor = m_FactorInfo.GetFactor()
                For Each aSubFactor As Factor In aCF.Factors
                    Dim aFED As FactorEditorData = m_FactorInfo.GetFactorEditorData(aSubFactor)
                    If (Not IsNothing(aFED) AndAlso aFED.Type = FactorEditorData.EditorType.MultiEntry) Then
                        If aRowMin > aFED.GetEditorDataList(Nothing).Count Then
                            aRowMin = aFED.GetEditorDataList(Nothing).Count
                        End If
                    Else
                        aRowMin = 0
                        Exit For
                    End If
                Next
                For Each aSubFactor As Factor In aCF.Factors
                    dgvValues.Columns.Add(aSubFactor.Name, aSubFactor.Name)
                    dgvValues.Columns(aSubFactor.Name).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                Next
                For aRowIdx As Integer = 0 To aRowMin - 1
                    dgvValues.Rows.Add()
                    Dim aColIdx As Integer = 0
                    For Each aSubFactor As Factor In aCF.Factors
                        Dim fed As FactorEditorData = m_FactorInfo.GetFactorEditorData(aSubFactor)
                        dgvValues.Rows.Item(dgvValues.Rows.Count - 1).Cells(aColIdx).Value = fed.GetEditorDataList(aSubFactor)(aRowIdx)
                        aColIdx += 1
                    Next
                Next
                dgvValues.Visible = True
            Else 'single factor
                dgvValues.Visible = False
                Dim afed As FactorEditorData = m_FactorInfo.GetFactorEditorData(aFactor)
                If Not IsNothing(afed) Then
                    Dim afelist As List(Of EditorData) = afed.GetEditorDataList(aFactor)
                    ' High/low and begin/end/increment data are a range held in the first entry;
                    ' it is shown in the entry control and the list stays empty.
                    If afed.Type = FactorEditorData.EditorType.HighLow Then
                        DataEditorValue.SetEditorData(afelist(0))
                        aRangeLoaded = True
                    ElseIf afed.Type = FactorEditorData.EditorType.BeginEndIncrement Then
                        DataEditorValue.SetEditorData(afelist(0))
                        aRangeLoaded = True
                    Else
                        For Each ed As EditorData In afelist
                            lstValues.Items.Add(ed)
                        Next
                    End If
                End If
                lstValues.Visible = True
            End If
        End If
        ' Unless a range entry was loaded, shows the remembered value or the default for the
        ' selected factor, without warning when neither exists.
        If Not aRangeLoaded Then DataEditorValue.SetEditorData(GetEditorDataForFactor(aFactor, False))
    End Sub

    Private Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
        Set(ByVal value As Boolean)
            m_Initialized = value
        End Set
    End Property

    ''' <summary>
    ''' Leaves exactly one row selected; an out-of-range index, such as -1 on an empty grid, just
    ''' clears the selection.
    ''' </summary>
    Private Sub DataGridViewSetSelectedRow(ByVal theIndex As Integer)
        For Each aRow As DataGridViewRow In dgvValues.Rows
            aRow.Selected = False
        Next
        If theIndex >= 0 AndAlso theIndex < dgvValues.Rows.Count Then
            dgvValues.Rows.Item(theIndex).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Keyed by factor name, so factors with the same name share one remembered entry; the last
    ''' write wins.
    ''' </summary>
    Private Sub UpdateEditorDataForFactor(ByVal theFactor As Factor, ByVal theEData As EditorData)
        If m_FactorEditorData.ContainsKey(theFactor.Name) Then
            m_FactorEditorData(theFactor.Name) = theEData
        Else
            m_FactorEditorData.Add(theFactor.Name, theEData)
        End If
    End Sub

    ''' <summary>
    ''' Beeps when no cells are selected; otherwise removes each row index returned by
    ''' ASEnvironment.SelectedRowIndexes.
    ''' </summary>
    Private Sub DeleteSelectedRows()
        If 0 = dgvValues.SelectedCells.Count Then
            Beep()
            Return
        End If
        For Each aRowIdx As Integer In ASEnvironment.SelectedRowIndexes(dgvValues)
            dgvValues.Rows.RemoveAt(aRowIdx)
        Next
    End Sub

    ''' <summary>
    ''' Lookup order: the remembered entry, then the factor's default value converted to editor
    ''' data, then Nothing. A failed conversion always shows an error, while the missing-value
    ''' message appears only when WarnIfNothing is True.
    ''' </summary>
    Private Function GetEditorDataForFactor(ByVal theFactor As Factor, Optional ByVal WarnIfNothing As Boolean = True) As EditorData
        If m_FactorEditorData.ContainsKey(theFactor.Name) Then
            Return m_FactorEditorData(theFactor.Name)
        ElseIf Not IsNothing(theFactor.DefaultValue) Then
            Dim aEDfromValue As EditorData = theFactor.DefaultValue.Value.ASValueToEditorData
            If Not IsNothing(aEDfromValue) Then Return aEDfromValue
            MsgBox(ASConst.Messages.ConvertToEditorDataFailed(theFactor.Name, ASEnvironment.GetClassName(theFactor.DefaultValue.Value.GetType.ToString)), MsgBoxStyle.Critical, "Possible Internal Error")
        Else
            If WarnIfNothing Then MsgBox(ASConst.Messages.EnterValue(theFactor.Name), MsgBoxStyle.Exclamation, "Invalid Value")
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the row in sub-factor order, which matches the column order set up when the grid is
    ''' loaded. Returns Nothing at the first sub-factor with no entry, after GetEditorDataForFactor
    ''' has warned.
    ''' </summary>
    Private Function GenerateRowParms() As EditorData()
        Dim aEDArray(m_FactorInfo.ComboFactor.Factors.Count) As EditorData
        For aIndex As Integer = 0 To m_FactorInfo.ComboFactor.Factors.Count - 1
            Dim aFactor As Factor = m_FactorInfo.ComboFactor.Factors.Item(aIndex)
            Dim aEDSource As EditorData = GetEditorDataForFactor(aFactor)
            If Not IsNothing(aEDSource) Then
                aEDArray(aIndex) = aEDSource
            Else
                Return Nothing
            End If
        Next
        Return aEDArray
    End Function

    ''' <summary>
    ''' A row matches when each cell equals the parameter at the same position. The matching row is
    ''' selected as a side effect, which Add and Replace rely on to show the existing row.
    ''' </summary>
    Private Function RowExists(ByVal theParms As EditorData()) As Boolean
        If dgvValues.Rows.Count > 0 Then
            For Each aDVRow As DataGridViewRow In dgvValues.Rows
                Dim aCounter As Integer = 0
                Dim aFound As Boolean = True
                For Each aCell As DataGridViewCell In aDVRow.Cells
                    If aCell.Value.Equals(theParms(aCounter)) = False Then
                        aFound = False
                        Exit For
                    End If
                    aCounter += 1
                Next
                If aFound Then
                    DataGridViewSetSelectedRow(aDVRow.Index)
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Beeps and fails when no factor is selected; otherwise returns the selected factor's data
    ''' type verdict on the entry.
    ''' </summary>
    Private Function ValidateEditorData(ByVal theData As EditorData) As Boolean
        If IsNothing(m_FactorInfo.SelectedFactor) Then
            Beep()
            Return False
        End If
        If (Not m_FactorInfo.SelectedFactor.DataType.ValidEditorDataForType(theData)) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Each list item becomes one entry of a new multi-entry editor data, which is handed to
    ''' FactorInfo for the factor; an empty list is refused with a message.
    ''' </summary>
    Private Function ValidateAndUpdateCurrentDataForSingleFactor(ByVal theFactor As Factor) As Boolean
        If 0 = lstValues.Items.Count Then
            MsgBox(ASConst.Messages.NoValues(theFactor.Name), MsgBoxStyle.Exclamation, "Invalid Value")
            Return False
        End If
        Dim aFactorEditorData As New FactorEditorData(theFactor, FactorEditorData.EditorType.MultiEntry)
        For Each aEditorData As EditorData In lstValues.Items
            aFactorEditorData.AddEditorData(aEditorData)
        Next
        m_FactorInfo.UpdateFactorEditorData(aFactorEditorData)
        Return True
    End Function

    ''' <summary>
    ''' Saves each grid column into its sub-factor of the previous combination, one entry per row in
    ''' row order, so all sub-factors get lists of equal length. Sub-factors with no column are
    ''' skipped, and theFactor itself is not used.
    ''' </summary>
    Private Function ValidateAndUpdateCurrentDataForComboFactor(ByVal theFactor As Factor) As Boolean
        If 0 = dgvValues.Rows.Count Then
            MsgBox(ASConst.Messages.NoValues(m_PrevComboFactor.Name), MsgBoxStyle.Exclamation, "Invalid Value")
            Return False
        End If
        Dim aCF As CombinationFactor = TryCast(m_PrevComboFactor, CombinationFactor)
        If IsNothing(aCF) Then Return False
        For Each aFactor As Factor In aCF.Factors
            Dim aDVColumn As System.Windows.Forms.DataGridViewColumn = dgvValues.Columns(aFactor.Name)
            If IsNothing(aDVColumn) Then
                Continue For
            End If
            Dim aFactorEditorData As New FactorEditorData(aFactor, FactorEditorData.EditorType.MultiEntry)
            For AR As Integer = 0 To dgvValues.RowCount - 1
                aFactorEditorData.AddEditorData(dgvValues.Rows(AR).Cells(aDVColumn.Index).Value)
            Next
            m_FactorInfo.UpdateFactorEditorData(aFactorEditorData)
        Next
        Return True
    End Function


    Private m_Initialized As Boolean = False
    Private m_FactorInfo As FactorInfo = Nothing
    Private m_IsActiveEditor As Boolean = False
    ''' <summary>
    ''' The combination last loaded into the view, or Nothing after a single factor; set only when
    ''' the view is loaded.
    ''' </summary>
    Private m_PrevComboFactor As Factor = Nothing
    ''' <summary>
    ''' Set during the selection handler and reset to None at each of its exits, so calls made at
    ''' other times see None.
    ''' </summary>
    Private m_CurrentChangeType As FactorChangeType = FactorChangeType.None
    ''' <summary>
    ''' Last valid entry per sub-factor name, used to build combination rows; entries are added or
    ''' overwritten here but never removed.
    ''' </summary>
    Private m_FactorEditorData As New Dictionary(Of String, EditorData)
End Class
