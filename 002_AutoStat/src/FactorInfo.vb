''' <summary>
''' Displays one factor: a single factor appears in a label, and a combination factor lists its
''' component factors in a combo box. The class keeps per-factor editor data keyed by factor name
''' and a list of candidate editors. After editor data is set, it asks the host, through a
''' registered callback, to switch to the editor that best suits the data. Editors and the callback
''' must be registered before editor data is set, or no editor is requested. Most members do nothing
''' or return Nothing until the constructor marks the instance initialized.
''' </summary>
Public Class FactorInfo

#Region "Member Data"
    ' Our stats
    Private m_Initialized As Boolean = False

    ' The factor we are representing
    Private m_Factor As Factor = Nothing
    ''' <summary>
    ''' Cleared by SetFactor; otherwise changed only through the PrevFactor property.
    ''' </summary>
    Private m_PrevFactor As Factor = Nothing

    ' True if the factor is a combined factor
    Private m_IsComboFactor As Boolean = False

    ' The editor currently showing
    Private m_ActiveEditor As IFactorEditor = Nothing

    ' Our list of available editors
    Private m_AvailableEditors As New List(Of IFactorEditor)

    ''' <summary>
    ''' Gate for the combo box handler: it stays False while the code fills or selects items itself,
    ''' so those changes do not raise OnSelectedFactorChanged.
    ''' </summary>
    Dim m_OKtoRaiseEvent As Boolean = False

    ' The delegates
    Public Delegate Sub EditorChangeRequestDelegate(ByVal theEditor As IFactorEditor)
    ''' <summary>
    ''' Host callback that receives the editor the auto-select routines choose; while it is Nothing,
    ''' no editor change is ever requested.
    ''' </summary>
    Private ChangeRequestFuncPtr As EditorChangeRequestDelegate = Nothing

    ' Editor Data for each of our factors (including the component factors of the combined factor)
    Private m_FactorEditorData As New Dictionary(Of String, FactorEditorData)
#End Region

#Region "Events"
    Public Delegate Sub OnSelectedFactorChangedDelegate(ByVal theFactor As Factor)
    ''' <summary>
    ''' Raised once at the end of InitializeForFactor, and again whenever the user changes the combo
    ''' box selection while the gate is open.
    ''' </summary>
    Public Event OnSelectedFactorChanged As OnSelectedFactorChangedDelegate

    Public Delegate Sub OnFactorEditorDataSetDelegate()
    ''' <summary>
    ''' Raised when editor data is replaced, and when the active editor changes while a factor is
    ''' set.
    ''' </summary>
    Public Event OnFactorEditorDataSet As OnFactorEditorDataSetDelegate
#End Region

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeForFactor()

        ' Set only after the first InitializeForFactor, so during construction the IsComboFactor
        ' setter is ignored; m_Factor is still Nothing then, so nothing is lost.
        Initialized = True
    End Sub

    ''' <summary>
    ''' Rebuilds the display for the new factor and raises OnSelectedFactorChanged, but keeps any
    ''' stored editor data; callers replace that through FactorEditorData.
    ''' </summary>
    Public Sub SetFactor(ByVal value As Factor)
        If Not Initialized Then Exit Sub

        m_Factor = value
        Me.PrevFactor = Nothing

        InitializeForFactor()
    End Sub

    Public Function GetFactor() As Factor
        If Not Initialized Then Return Nothing

        Return (m_Factor)
    End Function

    Public Property PrevFactor() As Factor
        Get
            Return (m_PrevFactor)
        End Get
        Set(ByVal value As Factor)
            m_PrevFactor = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns data only after the active editor validates its entries; the setter
    ''' discards all stored entries and loads the new ones.
    ''' </summary>
    Public Property FactorEditorData() As IFactorEditorData
        Get
            If Not Initialized Then Return (Nothing)

            Return (GetFactorEditorData())
        End Get
        Set(ByVal value As IFactorEditorData)
            If Not Initialized Then Return
            SetFactorEditorData(value)
        End Set
    End Property

    ''' <summary>
    ''' Can be changed from outside once initialized; ComboFactor and both auto-select routines
    ''' depend on it.
    ''' </summary>
    Public Property IsComboFactor() As Boolean
        Get
            Return (m_IsComboFactor)
        End Get
        Set(ByVal value As Boolean)
            If Not Initialized Then Exit Property

            m_IsComboFactor = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing if the flag is False, or if the flag is True but the held factor is not a
    ''' CombinationFactor.
    ''' </summary>
    Public ReadOnly Property ComboFactor() As CombinationFactor
        Get
            If IsComboFactor Then
                Return (TryCast(m_Factor, CombinationFactor))
            End If
            Return (Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Nothing is ignored, so an active editor can be replaced but not cleared. Setting the current
    ''' editor again turns its flag off and then back on.
    ''' </summary>
    Public Property ActiveEditor() As IFactorEditor
        Get
            If Not Initialized Then Return (Nothing)
            Return (m_ActiveEditor)
        End Get
        Set(ByVal value As IFactorEditor)
            If Not Initialized Then Exit Property
            If IsNothing(value) Then Exit Property

            ' Make the last one inactive
            If Not IsNothing(m_ActiveEditor) Then
                m_ActiveEditor.IsActiveEditor = False
            End If

            m_ActiveEditor = value
            m_ActiveEditor.IsActiveEditor = True

            If Not IsNothing(m_Factor) Then
                RaiseEvent OnFactorEditorDataSet()
            End If
        End Set
    End Property

    ''' <summary>
    ''' For a single factor the combo box is emptied to index -1, so this returns m_Factor; for a
    ''' combination it returns the selected component.
    ''' </summary>
    Public ReadOnly Property SelectedFactor() As Factor
        Get
            If IsNothing(m_Factor) Then Return (Nothing)
            If cboFactor.SelectedIndex >= 0 Then
                Return (CType(cboFactor.SelectedItem, Factor))
            End If
            Return (m_Factor)
        End Get
    End Property

    ''' <summary>
    ''' Editors are not checked for duplicates; their order decides ties in the selection loops.
    ''' </summary>
    Public Sub AddEditor(ByVal theEditor As IFactorEditor)
        m_AvailableEditors.Add(theEditor)
    End Sub

    ''' <summary>
    ''' Suppresses OnSelectedFactorChanged, but the handler still updates the details label. The
    ''' gate is reopened afterwards whatever its previous state.
    ''' </summary>
    Public Sub SelectFactor(ByVal theFactor As Factor)
        m_OKtoRaiseEvent = False
        cboFactor.SelectedItem = theFactor
        m_OKtoRaiseEvent = True
    End Sub

    Public Sub SetChangeRequestFuncPtr(ByVal FuncPtr As EditorChangeRequestDelegate)
        ChangeRequestFuncPtr = FuncPtr
    End Sub

    ''' <summary>
    ''' Applies only to a non-combination factor, and only when there are at least two editors and a
    ''' callback. An editor whose type matches the stored data wins. Otherwise the choice falls back
    ''' to BeginEndIncrement or HighLow for numeric factors and MultiEntry for others.
    ''' </summary>
    Public Sub AutoSelectBestEditorForSelectedFactor()
        If IsComboFactor Then Exit Sub

        Dim theEditor As IFactorEditor = Nothing

        If m_AvailableEditors.Count > 1 Then
            If Not IsNothing(ChangeRequestFuncPtr) Then
                Dim theFactor As Factor = SelectedFactor

                If Not IsNothing(theFactor) Then
                    Dim theFED As FactorEditorData = GetFactorEditorData(theFactor)

                    If Not IsNothing(theFED) Then
                        ' Factor already defined, try to set to the editor to the type it was originally done in
                        For Each possibleEditor As IFactorEditor In m_AvailableEditors
                            If possibleEditor.Type = theFED.Type Then
                                theEditor = possibleEditor
                                Exit For
                            End If
                        Next

                        ' If not found then try to figure a type
                        If IsNothing(theEditor) Then
                            ' This fallback has no Exit For, so the last matching editor wins.
                            ' Example: editors [HighLow, BeginEndIncrement] with a stored OneEntry
                            ' type on a numeric factor gives BeginEndIncrement.
                            For Each possibleEditor As IFactorEditor In m_AvailableEditors
                                If theFactor.IsNumeric Then
                                    If (possibleEditor.Type = (AutoStat.FactorEditorData.EditorType.BeginEndIncrement)) _
                                        OrElse (possibleEditor.Type = (AutoStat.FactorEditorData.EditorType.HighLow)) Then
                                        theEditor = possibleEditor
                                    End If
                                Else
                                    If possibleEditor.Type = AutoStat.FactorEditorData.EditorType.MultiEntry Then
                                        theEditor = possibleEditor
                                    End If
                                End If
                            Next
                        End If
                    Else
                        ' No factor data defined yet. Try to figure a type
                        For Each possibleEditor As IFactorEditor In m_AvailableEditors
                            If theFactor.IsNumeric Then
                                If (possibleEditor.Type = AutoStat.FactorEditorData.EditorType.BeginEndIncrement) _
                                    OrElse (possibleEditor.Type = AutoStat.FactorEditorData.EditorType.HighLow) Then
                                    theEditor = possibleEditor
                                    Exit For
                                End If
                            Else
                                If possibleEditor.Type = AutoStat.FactorEditorData.EditorType.MultiEntry Then
                                    theEditor = possibleEditor
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        End If

        ' The method never sets ActiveEditor itself; it only passes an editor that is not already
        ' active to the host callback.
        If Not IsNothing(theEditor) Then
            If Not theEditor.IsActiveEditor Then
                ChangeRequestFuncPtr(theEditor)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Entries are keyed by the factor's name, so data for another factor with the same name
    ''' overwrites this one.
    ''' </summary>
    Public Sub UpdateFactorEditorData(ByVal theFED As FactorEditorData)
        If m_FactorEditorData.ContainsKey(theFED.Factor.Name) Then
            m_FactorEditorData(theFED.Factor.Name) = theFED
        Else
            m_FactorEditorData.Add(theFED.Factor.Name, theFED)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when no entry exists under the factor's name.
    ''' </summary>
    Public Function GetFactorEditorData(ByVal theFactor As Factor) As FactorEditorData
        If m_FactorEditorData.ContainsKey(theFactor.Name) Then
            Return (m_FactorEditorData(theFactor.Name))
        End If
        Return (Nothing)
    End Function

    ''' <summary>
    ''' Checks each stored entry and stops at the first whose type differs, showing a message for
    ''' that factor's key and returning False. An empty store returns True.
    ''' </summary>
    Public Function AllFactorEditorDataSameType(ByVal theType As FactorEditorData.EditorType, _
                                                ByVal theEditorName As String) As Boolean
        For Each key As String In m_FactorEditorData.Keys
            Dim theFED As FactorEditorData = m_FactorEditorData(key)

            If theFED.Type <> theType Then
                MsgBox(ASConst.Messages.FactorNeedsValue(key, theEditorName), _
                       MsgBoxStyle.Exclamation, "Missing Entry")
                Return (False)
            End If
        Next
        Return (True)
    End Function

#Region "Properties"
    ''' <summary>
    ''' Only the constructor sets this to True.
    ''' </summary>
    Private Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
        Set(ByVal value As Boolean)
            m_Initialized = value
        End Set
    End Property
#End Region

#Region "Private Support Functions"
    ''' <summary>
    ''' Remembers the last MultiEntry editor and the last BeginEndIncrement or HighLow editor, then
    ''' picks one from the combined factor's numeric flag and the component types.
    ''' </summary>
    Private Sub AutoSelectBestEditorForComboFactor()
        If Not (IsComboFactor) Then Exit Sub

        Dim theEditor As IFactorEditor = Nothing

        ' MultiEntry if any either are multientry, begin end or editor is none the same type
        Dim MultiEntryEditor As IFactorEditor = Nothing

        ' BeginEnd if all are beginend or highlow (mixture of BeginEnd or HighLow for each component factor allowed)
        Dim BeginEndEditor As IFactorEditor = Nothing

        If m_AvailableEditors.Count > 1 Then
            If Not IsNothing(ChangeRequestFuncPtr) Then
                ' Factor already defined, Choose multientry if any set as MultiEntry
                For Each possibleEditor As IFactorEditor In m_AvailableEditors
                    If possibleEditor.Type = AutoStat.FactorEditorData.EditorType.MultiEntry Then
                        MultiEntryEditor = possibleEditor
                    ElseIf (possibleEditor.Type = AutoStat.FactorEditorData.EditorType.BeginEndIncrement) _
                        OrElse (possibleEditor.Type = AutoStat.FactorEditorData.EditorType.HighLow) Then
                        BeginEndEditor = possibleEditor
                    End If
                Next

                If Not GetFactor().IsNumeric Then
                    theEditor = MultiEntryEditor
                Else
                    ' See if all the editors are the same type of factors
                    Dim theType As FactorEditorData.EditorType = AutoStat.FactorEditorData.EditorType.BeginEndIncrement
                    Dim firstTime As Boolean = True
                    Dim sameType As Boolean = True

                    Dim anyBeginEnd As Boolean = False
                    Dim anyHighLow As Boolean = False

                    ' Examples: [OneEntry, OneEntry] is one type, OneEntry, and gives
                    ' BeginEndEditor. [OneEntry, MultiEntry] mixes types and gives
                    ' MultiEntryEditor. [HighLow, BeginEndIncrement] includes a range type and
                    ' gives BeginEndEditor.
                    For Each theFED As FactorEditorData In m_FactorEditorData.Values
                        If firstTime Then
                            theType = theFED.Type
                            firstTime = False
                        Else
                            If theType <> theFED.Type Then
                                sameType = False
                            End If
                        End If

                        If theFED.Type = AutoStat.FactorEditorData.EditorType.BeginEndIncrement Then
                            anyBeginEnd = True
                        End If
                        If theFED.Type = AutoStat.FactorEditorData.EditorType.HighLow Then
                            anyHighLow = True
                        End If
                    Next

                    ' With an empty store, theType stays BeginEndIncrement and no range type is
                    ' seen, so MultiEntryEditor is chosen.
                    If (Not anyBeginEnd) AndAlso Not (anyHighLow) _
                    AndAlso ((Not sameType) OrElse Not (theType = AutoStat.FactorEditorData.EditorType.OneEntry)) Then
                        theEditor = MultiEntryEditor
                    Else
                        theEditor = BeginEndEditor
                    End If
                End If
            End If
        End If

        ' Same hand-off as the single-factor routine: only an inactive editor is passed to the
        ' callback.
        If Not IsNothing(theEditor) Then
            If Not theEditor.IsActiveEditor Then
                ChangeRequestFuncPtr(theEditor)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes the event gate while rebuilding the controls, resets the combination flag, fills
    ''' either the label or the combo box, then raises the selection event once by hand.
    ''' </summary>
    Private Sub InitializeForFactor()
        m_OKtoRaiseEvent = False

        IsComboFactor = False

        If IsNothing(m_Factor) Then
            cboFactor.Visible = False
            ' DataSource is cleared before SelectedIndex is set to -1, so the empty state does not
            ' depend on a previous binding.
            cboFactor.DataSource = Nothing
            cboFactor.SelectedIndex = -1

            lblFactorName.Visible = True
            lblFactorName.Text = String.Empty
            lblFactorDetails.Text = String.Empty
        ElseIf TypeOf (m_Factor) Is CombinationFactor Then
            Dim theCF As CombinationFactor = CType(m_Factor, CombinationFactor)

            cboFactor.Visible = True

            cboFactor.Items.Clear()
            For Each theFactor As Factor In theCF.Factors
                cboFactor.Items.Add(theFactor)
            Next

            ' Assumes the combination has at least one component; an empty Factors list makes
            ' Items(0) fail. The handler runs here but raises no event because the gate is closed.
            cboFactor.SelectedItem = cboFactor.Items(0)
            lblFactorName.Visible = False
            IsComboFactor = True
        Else
            cboFactor.Visible = False
            cboFactor.DataSource = Nothing
            cboFactor.SelectedIndex = -1

            lblFactorName.Text = m_Factor.Name
            lblFactorName.Visible = True
            lblFactorDetails.Text = m_Factor.UserInfo
        End If

        ' For a null factor this passes Nothing; for a combination it passes the first component.
        RaiseEvent OnSelectedFactorChanged(Me.SelectedFactor)

        m_OKtoRaiseEvent = True
    End Sub

    ''' <summary>
    ''' The details label always follows the selection. The event fires only for changes the code
    ''' itself did not make.
    ''' </summary>
    Private Sub cboFactor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cboFactor.SelectedIndexChanged
        If cboFactor.SelectedIndex < 0 Then
            lblFactorDetails.Text = String.Empty
            Exit Sub
        End If

        Dim theFactor As Factor = CType(cboFactor.SelectedItem, Factor)

        lblFactorDetails.Text = theFactor.UserInfo

        If m_OKtoRaiseEvent Then
            RaiseEvent OnSelectedFactorChanged(theFactor)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing without a factor or an active editor. A single factor's entry is returned
    ''' only if the active editor accepts the current data for SelectedFactor.
    ''' </summary>
    Private Function GetFactorEditorData() As IFactorEditorData
        If IsNothing(m_Factor) OrElse _
            IsNothing(m_ActiveEditor) Then Return (Nothing)

        If TypeOf (m_Factor) Is CombinationFactor Then
            Return (GetComboFactorEditorData())
        Else
            ' Validation runs before the lookup so the returned entry reflects the editor's
            ' current contents.
            If Not ActiveEditor.ValidateAndUpdateCurrentData(SelectedFactor) Then
                Return (Nothing)
            End If

            If m_FactorEditorData.ContainsKey(m_Factor.Name) Then
                Return (m_FactorEditorData(m_Factor.Name))
            End If
        End If
        Return (Nothing)
    End Function

    ''' <summary>
    ''' Both validation and the editor type check must pass. A new ComboFactorEditorData is then
    ''' built from all stored entries; it is Nothing when the store is empty.
    ''' </summary>
    Private Function GetComboFactorEditorData() As ComboFactorEditorData
        If Not ActiveEditor.ValidateAndUpdateCurrentData(SelectedFactor) OrElse _
            Not (ActiveEditor.VerifyEditorTypesMatch()) Then
            Return (Nothing)
        End If

        Dim theCFED As ComboFactorEditorData = Nothing

        If m_FactorEditorData.Keys.Count > 0 Then
            theCFED = New ComboFactorEditorData(m_Factor)
            For Each theFED As FactorEditorData In m_FactorEditorData.Values
                theCFED.AddFactorEditorData(theFED)
            Next
        End If
        Return (theCFED)
    End Function

    ''' <summary>
    ''' Clearing first means data from a previous factor never mixes with the new data.
    ''' </summary>
    Private Sub SetFactorEditorData(ByVal theData As IFactorEditorData)
        m_FactorEditorData.Clear()

        If Not IsNothing(theData) Then
            If TypeOf (theData) Is ComboFactorEditorData Then
                Dim theCFED As ComboFactorEditorData = CType(theData, ComboFactorEditorData)
                For Each theFED As FactorEditorData In theCFED.FactorEditorData.Values
                    ' Uses Add, so two components with the same name would throw here.
                    m_FactorEditorData.Add(theFED.Factor.Name, theFED)
                Next

                AutoSelectBestEditorForComboFactor()
            Else
                m_FactorEditorData.Add(theData.Factor.Name, CType(theData, FactorEditorData))
                AutoSelectBestEditorForSelectedFactor()
            End If
        End If
        ' Raised even when Nothing was passed, so listeners also see the store being emptied.
        RaiseEvent OnFactorEditorDataSet()
    End Sub
#End Region
End Class
