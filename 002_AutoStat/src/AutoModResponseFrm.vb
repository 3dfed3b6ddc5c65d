Public Class AutoModResponseFrm
    Implements IResponseDefinition

    Private Shared OpenDialogs As New List(Of AutoModResponseFrm)
    Private Sub New(Optional ByVal theResponse As AMResponse = Nothing)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        cboReportAs.DataSource = ASConst.ReportAsTypes.AllReportAsTypes
        cboReportAs.SelectedItem = "raw total"
        cboTimeUnits.DataSource = ASConst.TimeUnits.AllTimeUnits
        ' "Days" is the same default unit used for new responses and in
        ' ResponseDefinitionChanging.
        cboTimeUnits.SelectedItem = "Days"
        InitializeSystemList()
        InitForResponseEdit(theResponse)
    End Sub
    ''' <summary>
    ''' The handlers are attached here and removed in FormClosing, so a closed dialog no longer
    ''' reacts to the model closing or to responses being deleted.
    ''' </summary>
    Private Sub AutoModResponseFrm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        AddHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        AddHandler ResponseContainer.OnResponseDeleted, AddressOf ResponseDeleted_Handler
    End Sub
    Private Sub AutoModResponseFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Removing it lets Display open a new dialog for the same response later.
        OpenDialogs.Remove(Me)
        RemoveHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        RemoveHandler ResponseContainer.OnResponseDeleted, AddressOf ResponseDeleted_Handler
    End Sub

    '*** Editing an existing response ***
    Public Shared Sub Display(Optional ByVal theResponse As AMResponse = Nothing)
        'Find out if this response is already open for editing.
        Dim NewFrm As AutoModResponseFrm
        ' Dialogs are matched by reference to the response, so Display opens at most one dialog
        ' per existing response. A new response always gets a fresh dialog.
        If Not IsNothing(theResponse) Then
            NewFrm = EditDialog(theResponse)
            If Not IsNothing(NewFrm) Then
                ' A minimized dialog is restored before it is brought to the front.
                If NewFrm.WindowState = System.Windows.Forms.FormWindowState.Minimized Then NewFrm.WindowState = System.Windows.Forms.FormWindowState.Normal
                NewFrm.Activate()
                Return
            End If
        End If
        'The response isn't currently being edited, so create a new dialog box
        'for editing.
        NewFrm = New AutoModResponseFrm(theResponse)
        OpenDialogs.Add(NewFrm)
        NewFrm.Show()
    End Sub

    Private Shared ReadOnly Property EditDialog(ByVal theResponse As AMResponse) As AutoModResponseFrm
        Get
            'Find out if a response edit dialog for the
            'specified response instance is already open.
            'If so, return a reference to that form.  Otherwise
            'return nothing.
            For Each FrmInstance As AutoModResponseFrm In OpenDialogs
                If theResponse Is FrmInstance.m_EditResponse Then
                    Return FrmInstance
                End If
            Next
            Return Nothing
        End Get
    End Property

    Private m_EditResponse As AMResponse = Nothing      'Holds a reference to a currently defined response
    'that is being edited in this form.

    Public Sub InitForResponseEdit(ByVal theResponse As AMResponse)
        'Get a previously defined response in an editable form. This method also 
        'supports editing brand new responses which may be partially filled in.
        If Not IsNothing(theResponse) Then
            'loading a specified response into the control dialog for editing
            'In this case, the responses are references (pointers) so we
            'can manipulate stuff in the event managers just to the 
            'extent that we are aware things are changing under certain
            'circumstances and notify the user.
            m_EditResponse = theResponse
            lstSystem.SelectedItem = theResponse.System
            cboEntity.SelectedItem = theResponse.EntityType
            ' lstEntity allows several selections, so it is cleared first to leave only the stored
            ' entity selected.
            lstEntity.SelectedItems.Clear()
            lstEntity.SelectedItem = theResponse.Entity
            lstStatistic.SelectedItem = theResponse.Statistic
            ' An empty stored Report As keeps the "raw total" default.
            If theResponse.ReportAs <> String.Empty Then cboReportAs.SelectedItem = theResponse.ReportAs
            numTime.Value = theResponse.ReportTime
            cboTimeUnits.SelectedItem = theResponse.ReportUnits
            ' The name is set last because the selection changes above rewrite txtName while
            ' automatic naming is on. A stored name that differs from the generated one turns
            ' automatic naming off through txtName_TextChanged.
            If txtName.Text <> theResponse.Name Then txtName.Text = theResponse.Name
        End If
    End Sub
    Private Sub InitializeSystemList()
        'Add all the root systems to the list box.
        Dim sys As ASEntity
        lstSystem.BeginUpdate()
        For Each sys In ASModel.AutoModModel.Definition.Systems().Values
            lstSystem.Items.Add(sys)
        Next
        ' Selecting the first system raises lstSystem_SelectedIndexChanged, which fills the entity
        ' type, entity and statistic lists in turn.
        If lstSystem.Items.Count > 0 Then lstSystem.SelectedIndex = 0
        lstSystem.EndUpdate()
    End Sub

    '*** Event handlers for registered events.***
    Private Sub ModelClosed_Handler()
        Me.Close()
    End Sub
    Private Sub ResponseDeleted_Handler(ByVal theResponses As List(Of Object))
        'If one of the responses being deleted is the one we're being
        'used to edit in this dialog (or create a new response), then
        'automatically close this dialog without saving anything.
        If Not IsNothing(m_EditResponse) Then
            Dim Rsp As Response
            For Each Rsp In theResponses
                If Rsp Is m_EditResponse Then
                    ' The form is closing, so the remaining responses need not be checked.
                    Me.Close()
                    Return
                End If
            Next
        End If
    End Sub

    '*** Event handlers related to GUI events ***
    Private Sub lstSystem_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSystem.SelectedIndexChanged
        AutoSelectInProgress = True         'Start of application-generated change block
        cboEntity.BeginUpdate()
        cboEntity.Items.Clear()
        ' Lists are filled only for AutoMod models. Otherwise they stay empty and DefinitionValid
        ' refuses the definition.
        If ASModel.Type = ASModel.ModelType.AutoMod AndAlso lstSystem.SelectedIndex >= 0 Then
            Dim Mdl As AMModel = DirectCast(ASModel.Model, AMModel)
            For Each TheEntity As AMString In Mdl.Definition.ResponseEntityTypesForSystem(DirectCast(lstSystem.SelectedItem, ASEntity))
                cboEntity.Items.Add(TheEntity)
            Next
        End If
        If cboEntity.Items.Count > 0 Then cboEntity.SelectedIndex = 0
        cboEntity.EndUpdate()
        If AutoNaming Then txtName.Text = Me.DefaultName
        AutoSelectInProgress = False        'End of application-generated change block
    End Sub
    Private Sub cboEntity_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEntity.SelectedIndexChanged
        Dim WasAutoSelecting As Boolean = AutoSelectInProgress
        AutoSelectInProgress = True         'Start of application-generated change block
        lstEntity.BeginUpdate()
        lstEntity.Items.Clear()
        If ASModel.Type = ASModel.ModelType.AutoMod AndAlso lstSystem.SelectedIndex >= 0 AndAlso cboEntity.SelectedIndex >= 0 Then
            Dim Mdl As AMModel = DirectCast(ASModel.Model, AMModel)
            For Each TheEntity As ASEntity In Mdl.Definition.ResponseEntitiesForType(DirectCast(lstSystem.SelectedItem, ASEntity), DirectCast(cboEntity.SelectedItem, AMString))
                lstEntity.Items.Add(TheEntity)
            Next
            If lstEntity.Items.Count > 0 Then lstEntity.SelectedIndex = 0
        End If
        lstEntity.EndUpdate()
        ' Restores the caller's flag instead of clearing it. When this runs from the system
        ' handler the flag stays True, so only the outermost handler regenerates the name, and it
        ' does so once.
        AutoSelectInProgress = WasAutoSelecting 'There's a conditional scenario for AutoSelectInProgress
        If Not AutoSelectInProgress AndAlso AutoNaming Then txtName.Text = Me.DefaultName
        'End of application-generated change block
    End Sub
    Private Sub lstEntity_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstEntity.SelectedIndexChanged
        Dim WasAutoSelecting As Boolean = AutoSelectInProgress
        AutoSelectInProgress = True         'Start of application-generated change block
        lstStatistic.BeginUpdate()
        Dim CurrentSelection As String = String.Empty
        ' The statistic is remembered by its text so it can be reselected after the list is
        ' rebuilt for the new entity selection.
        If Not IsNothing(lstStatistic.SelectedItem) Then CurrentSelection = lstStatistic.SelectedItem.ToString()
        lstStatistic.Items.Clear()
        If ASModel.Type = ASModel.ModelType.AutoMod AndAlso lstSystem.SelectedIndex >= 0 AndAlso cboEntity.SelectedIndex >= 0 Then
            Dim StatList As List(Of AutoModSchema.Response)
            Dim Mdl As AMModel
            m_EntList.Clear()
            For Each Ent As ASEntity In lstEntity.SelectedItems
                m_EntList.Add(Ent)
            Next
            Mdl = DirectCast(ASModel.Model, AMModel)
            StatList = Mdl.Definition.StatisticsForTypeAndEntities(DirectCast(lstSystem.SelectedItem, ASEntity), DirectCast(cboEntity.SelectedItem, AMString), m_EntList)
            For Each TheStat As AutoModSchema.Response In StatList
                lstStatistic.Items.Add(TheStat)
            Next
            If lstStatistic.Items.Count > 0 Then
                'If we were able to reselect a previously selected statistic, 
                'then don't need to set to SelectedIndex = 0.
                Dim SelItem As Boolean = False
                If CurrentSelection <> String.Empty Then
                    Dim Item As Object
                    For Each Item In lstStatistic.Items
                        If Item.ToString = CurrentSelection Then
                            lstStatistic.SelectedItem = Item
                            SelItem = True
                            Exit For
                        End If
                    Next
                End If
                If Not SelItem Then lstStatistic.SelectedIndex = 0
            End If
        End If
        lstStatistic.EndUpdate()
        lstEntity.EndUpdate()
        AutoSelectInProgress = WasAutoSelecting 'There's a conditional scenario for AutoSelectInProgress
        If Not AutoSelectInProgress AndAlso AutoNaming Then txtName.Text = Me.DefaultName
        'End of application-generated change block
    End Sub
    Private Sub lstStatistic_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstStatistic.SelectedIndexChanged
        If sender Is lstStatistic Then
            If Not IsNothing(lstStatistic.SelectedItem) Then
                Dim Rsp As AutoModSchema.Response = DirectCast(lstStatistic.SelectedItem, AutoModSchema.Response)
                'Enable the Report As option for total type responses. Disable otherwise.
                cboReportAs.Enabled = (Rsp.StatType = AutoModSchema.StatType.Total)
            Else
                'Disable Report As option because no statistic is selected
                cboReportAs.Enabled = False
            End If

            ' Enabling or disabling cboReportAs does not change its selection, so the handler is
            ' called directly to bring numTime and cboTimeUnits in line.
            cboReportAs_SelectedIndexChanged(Nothing, Nothing)
        End If
        If Not AutoSelectInProgress AndAlso AutoNaming Then txtName.Text = Me.DefaultName
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Short-circuit order matters: validation, then dependency confirmation, then creation.
        ' The dialog closes only when all three succeed.
        If DirectCast(Me, IResponseDefinition).DefinitionValid AndAlso DirectCast(Me, IResponseDefinition).EditOK AndAlso DirectCast(Me, IResponseDefinition).CreateNewResponse() Then Me.Close()
    End Sub
    Private Sub btnOkNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOkNew.Click
        ' Clearing the name turns automatic naming back on, so the next selection change fills it
        ' in again.
        If DirectCast(Me, IResponseDefinition).DefinitionValid AndAlso DirectCast(Me, IResponseDefinition).EditOK AndAlso DirectCast(Me, IResponseDefinition).CreateNewResponse() Then txtName.Text = String.Empty
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        AutoStatHelp.DisplayHelp(118)
    End Sub
    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        ' Automatic naming stays on only while the trimmed name is blank or equals the generated
        ' name. Typing anything else stops the selection handlers from overwriting it.
        AutoNaming = (Trim(txtName.Text) = String.Empty OrElse Trim(txtName.Text) = DefaultName)
    End Sub
    Private Sub cboReportAs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboReportAs.SelectedIndexChanged
        ' The time controls apply only when Report As is enabled and set to "total per time
        ' length".
        Dim Enable As Boolean = (cboReportAs.Enabled AndAlso Not IsNothing(cboReportAs.SelectedItem) AndAlso _
                                 cboReportAs.SelectedItem.ToString = "total per time length")
        numTime.Enabled = Enable
        cboTimeUnits.Enabled = Enable
    End Sub

    '*** Class private variables, properties, and methods to support
    '*** class operation.
    Private m_AutoSelectInProgress As Boolean = True
    Private Property AutoSelectInProgress() As Boolean
        Get
            Return m_AutoSelectInProgress
        End Get
        Set(ByVal value As Boolean)
            m_AutoSelectInProgress = value
        End Set
    End Property
    Private m_AutoNaming As Boolean = True
    Private Property AutoNaming() As Boolean
        Get
            Return m_AutoNaming
        End Get
        Set(ByVal value As Boolean)
            m_AutoNaming = value
        End Set
    End Property
    Private ReadOnly Property DefaultName() As String
        Get
            Dim Name As String = String.Empty
            ' Empty unless a system, at least one entity and a statistic are selected. For
            ' example, "S:E1:Avg" for one entity and "S:<ENTITY>:Avg" for several.
            If (lstSystem.SelectedIndex >= 0 AndAlso lstEntity.SelectedIndices.Count > 0 AndAlso lstStatistic.SelectedIndex >= 0) Then
                Name = lstSystem.SelectedItem.ToString() & ":"
                If lstEntity.SelectedIndices.Count > 1 Then
                    Name &= "<ENTITY>:"
                Else
                    Name &= lstEntity.SelectedItem.ToString() & ":"
                End If
                Name &= lstStatistic.SelectedItem.ToString()
            Else
                Return String.Empty
            End If
            Return Name
        End Get
    End Property
    Private m_EntList As New List(Of ASEntity)
    Private Function ResponseDefinitionChanging() As Boolean
        'Returns true if this response is one where a response is being
        'edited and changes are being made to one or more of the 
        'response definition parameters (e.g., system, entity, statistic).
        If IsNothing(m_EditResponse) Then Return False
        ' Comparisons are by reference, so a different object with the same text still counts as a
        ' change.
        If m_EditResponse.System IsNot lstSystem.SelectedItem Then Return True
        ' With several entities selected, the definition counts as unchanged as long as the edited
        ' response's entity is among them.
        If lstEntity.SelectedItems.Count > 1 Then
            Dim foundEntInScope As Boolean = False
            For Each Ent As ASEntity In lstEntity.SelectedItems
                If Ent Is m_EditResponse.Entity Then
                    foundEntInScope = True
                    Exit For
                End If
            Next
            If Not foundEntInScope Then Return True
        ElseIf m_EditResponse.Entity IsNot lstEntity.SelectedItem Then
            Return True
        End If
        If m_EditResponse.Statistic IsNot lstStatistic.SelectedItem Then Return True
        If cboReportAs.Enabled Then
            If m_EditResponse.ReportAs <> cboReportAs.SelectedItem.ToString() Then Return True
        Else
            If m_EditResponse.ReportAs <> "" Then Return True
        End If
        If numTime.Enabled Then
            If m_EditResponse.ReportTime <> numTime.Value Then Return True
            If m_EditResponse.ReportUnits <> cboTimeUnits.SelectedItem.ToString() Then Return True
        Else
            ' With the time controls disabled a new response would get 1 Days, so any other stored
            ' time or units counts as a change.
            If Not m_EditResponse.ReportTime = 1 Then Return True
            If m_EditResponse.ReportUnits <> "Days" Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' For the "Table" entity type, returns False only when the selection mixes entries containing
    ''' "[", "|" and "]" with entries that lack them. Any other entity type returns False.
    ''' </summary>
    Private Function IsTableWithoutMixedTypes() As Boolean
        If cboEntity.SelectedItem.ToString().Equals("Table", StringComparison.OrdinalIgnoreCase) Then
            Dim TestResults As String
            Dim MixedEntities As Integer = 0
            Dim SingleEntities As Integer = 0
            For Each Index As Integer In lstEntity.SelectedIndices
                TestResults = lstEntity.Items(Index).ToString()
                If TestResults.Contains("[") AndAlso TestResults.Contains("|") AndAlso TestResults.Contains("]") Then
                    MixedEntities += 1
                Else
                    SingleEntities += 1
                End If
            Next
            If SingleEntities > 0 AndAlso MixedEntities > 0 Then
                Return False
            Else
                Return True
            End If
        End If
        Return False
    End Function

    Private ReadOnly Property IResponseDefinition_EditOK() As Boolean Implements IResponseDefinition.EditOK
        Get
            Dim DependencyDeleted As Boolean
            Dim ChangesOK As Boolean = False
            Dim DependentList As List(Of Object)
            If Not IsNothing(m_EditResponse) AndAlso ResponseDefinitionChanging() Then
                'Changes are being made to a response definition that may have dependencies
                DependentList = ResponseContainer.Dependencies(DirectCast(m_EditResponse, Response), False)
                ' If dependents exist, the change goes ahead only when the user answers Yes. Any
                ' other answer makes EditOK False and nothing is saved.
                If DependentList.Count > 0 Then
                    'Present the user with a basic dependency report
                    Dim DepReport As ConfirmDeleteFrm = New ConfirmDeleteFrm(DependentList)
                    DependencyDeleted = (DepReport.ShowDialog() = System.Windows.Forms.DialogResult.Yes)
                    DepReport.Dispose()
                End If
                If DependencyDeleted OrElse DependentList.Count = 0 Then
                    ChangesOK = True
                End If
            Else
                ChangesOK = True
            End If
            Return ChangesOK
        End Get
    End Property
    Private ReadOnly Property IResponseDefinition_DefinitionValid() As Boolean Implements IResponseDefinition.DefinitionValid
        Get
            Dim Result As Boolean = False
            Dim TrimName As String = Trim(txtName.Text)
            If TrimName <> String.Empty Then
                If NamesOK() Then
                    If lstSystem.SelectedIndex < 0 Then
                        MsgBox("A system must be selected.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Invalid Selection")
                    ElseIf cboEntity.SelectedIndex < 0 OrElse lstEntity.SelectedIndex < 0 Then
                        MsgBox("An entity must be selected.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Invalid Selection")
                    ElseIf lstStatistic.SelectedIndex < 0 Then
                        MsgBox("A statistic must be selected.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Invalid Selection")
                    Else
                        Result = True
                    End If
                End If
            Else
                MsgBox("The Name cannot be empty.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Invalid Selection")
            End If
            Return Result
        End Get
    End Property
    Private Function NamesOK() As Boolean
        'Check for two things:
        ' 1. If in a new definition we make sure no response with the same name exists.
        ' 2. If we're changing an existing definition that we aren't changing to
        '    a name that already exists.
        Dim NewName As String = Trim(txtName.Text)

        ' Each entity gets its own expanded name here, built the same way as in
        ' IResponseDefinition_CreateNewResponse, so every name that will be created is checked.
        If lstEntity.SelectedItems.Count > 1 Then
            Dim Ent As ASEntity
            For Each Ent In lstEntity.SelectedItems
                'Compute entity-expanded response names in the case where
                'there are entities being iterated over at this level. But
                'also support responses that group the statistic across all
                'entities being iterate over.
                If txtName.Text.Contains("<ENTITY>") Then
                    NewName = Trim(txtName.Text).Replace("<ENTITY>", Ent.ToString())
                Else
                    NewName = Ent.ToString & " " & Trim(txtName.Text)
                End If
                If ResponseContainer.ResponseExists(NewName) Then
                    'The name exists, make sure that it's not the same as the response
                    'thas is being changed (i.e., a name change for an existing
                    'respones), in which case that is OK.
                    If IsNothing(m_EditResponse) OrElse (m_EditResponse.Name <> NewName) Then
                        MsgBox(ASConst.Messages.NAME_EXISTS(NewName), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Invalid Selection")
                        Return False
                    End If
                End If
            Next
        Else
            'No looping over entities, just one singular top level entity name
            If ResponseContainer.ResponseExists(NewName) Then
                If IsNothing(m_EditResponse) OrElse (m_EditResponse.Name <> NewName) Then
                    MsgBox(ASConst.Messages.NAME_EXISTS(NewName), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Invalid Selection")
                    Return False
                End If
            End If
        End If
        Return True
    End Function
    Private Function IResponseDefinition_CreateNewResponse() As Boolean Implements IResponseDefinition.CreateNewResponse
        Dim TopLevelEntCount As Integer = lstEntity.SelectedItems.Count
        Dim PreviousName As String = Trim(txtName.Text)
        ' IsChanged must be read before m_EditResponse is cleared on the next line, because
        ' ResponseDefinitionChanging returns False whenever m_EditResponse is Nothing.
        Dim IsChanged As Boolean = ResponseDefinitionChanging, m_TempResponse As AMResponse = m_EditResponse
        ' After this the form no longer counts as editing any response. EditDialog stops matching
        ' it, and a later OK, New creates fresh responses instead of changing this one.
        m_EditResponse = Nothing

        Dim ResponseList As New List(Of ASEntity)
        For Each Ent As ASEntity In lstEntity.SelectedItems
            ResponseList.Add(Ent)
        Next
        If Not IsNothing(m_TempResponse) Then
            If Not IsChanged Then
                If ResponseList.Count > 1 Then
                    If txtName.Text.Contains("<ENTITY>") Then
                        PreviousName = Trim(txtName.Text).Replace("<ENTITY>", m_TempResponse.Entity.ToString)
                    Else
                        PreviousName = m_TempResponse.Entity.ToString & " " & Trim(txtName.Text)
                    End If
                    If m_TempResponse.Name <> PreviousName AndAlso _
                            m_TempResponse.Name <> Trim(txtName.Text) Then
                        m_TempResponse.Name = PreviousName
                    End If
                    ' An unchanged edit keeps the existing response for its own entity, so new
                    ' responses are created only for the other selected entities.
                    ResponseList.Remove(m_TempResponse.Entity)
                Else
                    If PreviousName <> m_TempResponse.Name Then m_TempResponse.Name = PreviousName
                    ' With one entity and no definition change only the name can differ, so
                    ' nothing new is created.
                    Return True
                End If
            Else
                'Delete the previously defined response
                ResponseContainer.Delete(m_TempResponse)
            End If
        End If
        Dim NewResponse As AMResponse
        For Each NewEnt As ASEntity In ResponseList
            ' With a single entity PreviousName stays the trimmed text box name. With several,
            ' each name is expanded per entity: "S:<ENTITY>:Avg" gives "S:E1:Avg" and "S:E2:Avg",
            ' while "Total" gives "E1 Total" and "E2 Total". This must match the expansion in
            ' NamesOK.
            If TopLevelEntCount > 1 Then
                If txtName.Text.Contains("<ENTITY>") Then
                    PreviousName = Trim(txtName.Text).Replace("<ENTITY>", NewEnt.ToString)
                Else
                    PreviousName = NewEnt.ToString & " " & Trim(txtName.Text)
                End If
            End If
            ' The "", 1, "Days" defaults are the same values ResponseDefinitionChanging expects
            ' when Report As or the time controls are disabled.
            NewResponse = New AMResponse(PreviousName, _
                                         DirectCast(lstSystem.SelectedItem, ASEntity), _
                                         DirectCast(cboEntity.SelectedItem, AMString), _
                                         NewEnt, _
                                         DirectCast(lstStatistic.SelectedItem, AutoModSchema.Response), _
                                         "", 1, "Days")
            If cboReportAs.Enabled Then NewResponse.ReportAs = cboReportAs.SelectedItem.ToString()
            If numTime.Enabled Then
                NewResponse.ReportTime = numTime.Value
                NewResponse.ReportUnits = cboTimeUnits.SelectedItem.ToString()
            End If
            'Once the response is defined, parse the reports file
            'to look for available reports
            RunContainer.ParseReports(NewResponse)
        Next
        Return True
    End Function
End Class
