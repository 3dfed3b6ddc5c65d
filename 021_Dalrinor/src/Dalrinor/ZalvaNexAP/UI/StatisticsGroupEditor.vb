' A user control for building an ordered list of statistic groups, where each group is an entity
' type, an optional entity name, an optional related entity and a statistic. The editor keeps one
' working group, itsStatGroup, in step with four cascading combo boxes: entity type feeds name
' options, which feed related-entity options, which feed statistic options. The Add, Replace,
' Remove and move buttons change the bound APStatisticGroupCollection, never the list view
' directly. The list view is rebuilt only through the collection's ListChanged events.
' itsUpdatingControlsFlag stops the combo handlers from re-entering while one cascade is running.
Imports System.ComponentModel
Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.Collections
Imports System.Collections.Specialized

Namespace Dalrinor.ZalvaNexAP.UI
<Description("Component for displaying and editing AP entity statistic groups"), _
ToolboxItem(True), _
DesignTimeVisible(True)> _
Public Class StatisticsGroupEditor
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.InitializeData()
        Me.InitializeControls()
    End Sub


#Region "Component Properties"
    ''' <summary>
    ''' Text shown in the entity-name list for "track every entity of this type"; new instances and
    ''' list items start with it until AllOption changes it.
    ''' </summary>
    Public Shared ReadOnly DEFAULT_ALL_OPTION As String = "(all)"

    ''' <summary>
    ''' Shared by every instance and filled only by the first one to run InitializeData, because of
    ''' its Count = 0 check; it maps a NameType to the property name used as a combo box member.
    ''' </summary>
    Private Shared itsDisplayTypeLookup As New ListDictionary(New CaseInsensitiveComparer)
    Private itsValueMember As String
    Private itsDisplayMember As String
    Private itsDisplayType As NameType
    ''' <summary>
    ''' Set while one handler runs a cascade of updates, so the SelectedIndexChanged events caused
    ''' by rebinding the other combos return early instead of starting their own cascade.
    ''' </summary>
    Private itsUpdatingControlsFlag As Boolean = False
    Private itsAllOption As String
    ''' <summary>
    ''' The group being edited; the Update* methods copy control values into it, and Add or Replace
    ''' passes this instance to the collection.
    ''' </summary>
    Private itsStatGroup As New APStatisticGroup

    ''' <summary>
    ''' Null until StatisticGroupCollection is assigned; the control stays disabled while it is
    ''' null.
    ''' </summary>
    Private itsStatGroups As APStatisticGroupCollection
    Private itsModel As APModel

    ''' <summary>
    ''' Values start as abbreviated names for ValueMember and long names for DisplayMember.
    ''' </summary>
    Private Sub InitializeData()
        With itsDisplayTypeLookup
            If .Count = 0 Then
                .Add(NameType.Abbreviated, "ShortName")
                .Add(NameType.LongName, "LongName")
            End If
        End With

        itsValueMember = itsDisplayTypeLookup.Item(NameType.Abbreviated)
        itsDisplayType = NameType.LongName
        itsDisplayMember = itsDisplayTypeLookup.Item(itsDisplayType)

        itsAllOption = DEFAULT_ALL_OPTION
    End Sub

    ''' <summary>
    ''' Binds the entity-type list once; the control is disabled until a collection is supplied.
    ''' </summary>
    Private Sub InitializeControls()
        ComboBoxExAutoComplete.AddAutoComplete(cbxEntityName)

        With cbxEntityType
            .BeginUpdate()
            .DataSource = APEntityType.GetAll
            .ValueMember = Me.ValueMember
            .DisplayMember = Me.DisplayMember
            .EndUpdate()
        End With
        Me.Enabled = False
    End Sub

    ''' <summary>
    ''' Changing it goes through DisplayMember, so every combo box and list item switches between
    ''' short and long names.
    ''' </summary>
    <Description("Gets or sets the display type that is used for data displayed in this control.")> _
    Public Property DisplayType() As NameType
        Get
            Return itsDisplayType
        End Get
        Set(ByVal value As NameType)
            itsDisplayType = value
            Me.DisplayMember = itsDisplayTypeLookup.Item(itsDisplayType)
        End Set
    End Property

    <Description("Gets or sets the 'all' option when specifying all entities of a certain entity type.")> _
    Public Property AllOption() As String
        Get
            Return itsAllOption
        End Get
        Set(ByVal value As String)
            ' The renamed option is written into the existing name list in place and pushed to
            ' each list item, so rows already marked track-all show the new text.
            If value <> itsAllOption Then
                ' The option is only in the name list when the current type allows tracking all
                ' entities, so only then is it looked up and replaced.
                If itsStatGroup.EntityType.CanTrackAllEntStatsForThisType Then
                    Dim l As IList = cbxEntityName.DataSource
                    Dim idx As Integer = l.IndexOf(itsAllOption)
                    If idx <> -1 Then l.Item(idx) = value
                End If

                For Each listItem As StatGroupListViewItem In lvEntityStats.Items
                    listItem.AllOption = value
                Next

                itsAllOption = value
            End If
        End Set
    End Property

    Public Property StatisticGroupCollection() As APStatisticGroupCollection
        Get
            Return itsStatGroups
        End Get
        Set(ByVal value As APStatisticGroupCollection)
            ' Reassigning the same collection does nothing, which avoids adding its ListChanged
            ' handler a second time.
            If value Is itsStatGroups Then Exit Property

            ' The old collection is unhooked first so that its later changes no longer reach this
            ' list view.
            If Not IsNothing(itsStatGroups) Then Me.WatchCollection(itsStatGroups, False)
            itsStatGroups = value
            ' A null collection disables the whole control and leaves the list view as it was.
            Me.Enabled = Not IsNothing(itsStatGroups)

            If Me.Enabled Then
                lvEntityStats.Items.Clear()

                For Each statGrp As APStatisticGroup In itsStatGroups
                    Me.AddToListView(statGrp)
                Next

                Me.WatchCollection(itsStatGroups)
                Me.UpdateListManipulationControls()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the selected DateTimeIncrement of the duration unit combo; selection
    ''' changes raise DurationStatisticUnitChanged.
    ''' </summary>
    Public Property DurationStatisticUnit() As DateTimeIncrement
        Get
            Return itsDurationStatUnitComboBox.SelectedItem
        End Get
        Set(ByVal value As DateTimeIncrement)
            itsDurationStatUnitComboBox.SelectedItem = value
        End Set
    End Property

    Public Event DurationStatisticUnitChanged As EventHandler

    Private ReadOnly Property ValueMember() As String
        Get
            Return itsValueMember
        End Get
    End Property

    ''' <summary>
    ''' The setter walks the direct child controls: combo boxes get the new member name, and list
    ''' view items get the current itsDisplayType and redraw their columns.
    ''' </summary>
    Private Property DisplayMember() As String
        Get
            Return itsDisplayMember
        End Get
        Set(ByVal value As String)
            itsDisplayMember = value

            For Each cntl As Control In Me.Controls
                If TypeOf cntl Is ComboBox Then
                    Dim cbx As ComboBox = CType(cntl, ComboBox)

                    cbx.DisplayMember = itsDisplayMember

                ElseIf TypeOf cntl Is ListView Then
                    Dim lsv As ListView = CType(cntl, ListView)

                    Dim stlvItem As StatGroupListViewItem
                    For Each obj As Object In lsv.Items
                        stlvItem = CType(obj, StatGroupListViewItem)
                        stlvItem.DisplayType = itsDisplayType
                    Next
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Entity names come from the model's enumerator, so a new model rebuilds the name options and
    ''' the cascade below them.
    ''' </summary>
    Public Property Model() As APModel
        Get
            Return itsModel
        End Get
        Set(ByVal value As APModel)
            If value Is itsModel Then Exit Property

            itsModel = value
            Me.UpdateEntityNameOptions()
        End Set
    End Property
#End Region

#Region "Event Handling Methods"
    ''' <summary>
    ''' Raises DurationStatisticUnitChanged; derived classes can override it to react before or
    ''' instead of handlers.
    ''' </summary>
    Protected Overridable Overloads Sub OnDurationStatisticUnitChanged(ByVal e As EventArgs)
        RaiseEvent DurationStatisticUnitChanged(Me, e)
    End Sub

#Region "Control Updating Methods"
    Private Sub UpdateEntityType()
        itsStatGroup.EntityType = cbxEntityType.SelectedItem
    End Sub

    ''' <summary>
    ''' Copies the name choice into the working group and derives IsTrackAll from it.
    ''' </summary>
    Private Sub UpdateEntityName()
        With itsStatGroup
            Dim entType As APEntityType = .EntityType

            Dim entName As String = Nothing
            Dim txtSel As String = CStr(cbxEntityName.SelectedItem)
            Dim tckAllFlag As Boolean = False

            If cbxEntityName.Enabled Then
                entName = txtSel
                ' In an editable combo, typed text that matches no list entry leaves SelectedItem
                ' null, so the text is used instead; for example "  Pump " becomes "Pump", and
                ' blank text becomes no name.
                If IsNothing(entName) Then entName = cbxEntityName.Text

                entName = entName.Trim
                If entName.Length = 0 Then entName = Nothing
            End If

            .EntityName = entName

            ' IsTrackAll is set only when the name equals the all option and the entity type
            ' permits it; any other name is stored as an explicit entity name.
            If Not IsNothing(entName) AndAlso entName = itsAllOption Then
                tckAllFlag = entType.CanTrackAllEntStatsForThisType
            End If

            .IsTrackAll = tckAllFlag
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the name list for the current entity type: the all option first if allowed, then
    ''' the model's entity names if names are needed.
    ''' </summary>
    Private Sub UpdateEntityNameOptions()
        Dim entType As APEntityType = itsStatGroup.EntityType

        Dim flag As Boolean = False
        ' The list stays a fixed drop-down list unless the type needs names, which makes it
        ' editable so unlisted names can be typed.
        Dim style As ComboBoxStyle = ComboBoxStyle.DropDownList
        Dim coll As New BindingList

        If entType IsNot Nothing Then
            With entType
                If .CanTrackAllEntStatsForThisType Then
                    flag = True
                    coll.Add(itsAllOption)
                End If

                If .NeedsNameForStats Then
                    flag = True
                    If Not IsNothing(itsModel) Then
                        Dim entNameEnum As IEnumerator = itsModel.GetEnumerator(entType)
                        While entNameEnum.MoveNext()
                            coll.Add(entNameEnum.Current.ToString())
                        End While
                    End If

                    style = ComboBoxStyle.DropDown
                End If
            End With
        End If

        With cbxEntityName
            .BeginUpdate()
            .DropDownStyle = style
            .DataSource = coll
            .Enabled = flag
            .EndUpdate()
        End With

        ' New options can change the selected name, so the name and then everything that depends
        ' on it are refreshed in cascade order.
        Me.UpdateEntityName()
        Me.UpdateRelatedEntityOptions()
    End Sub

    Private Sub UpdateRelatedEntity()
        With itsStatGroup
            Dim relEnt As APEntityType.RelatedEntity = Nothing

            If .CanUseRelatedEntity Then relEnt = cbxRelatedEntities.SelectedItem
            .RelatedEntity = relEnt
        End With
    End Sub

    ''' <summary>
    ''' When the group can use a related entity, the list holds the entity type's related entities,
    ''' with NO_RELATION first if the type can also track stats by itself; otherwise the list is
    ''' empty and disabled.
    ''' </summary>
    Private Sub UpdateRelatedEntityOptions()
        With itsStatGroup
            Dim entType As APEntityType = .EntityType
            Dim flag As Boolean = .CanUseRelatedEntity
            Dim relEnts As New ArrayList

            If flag Then
                If entType.CanTrackStats Then relEnts.Add(APEntityType.RelatedEntity.NO_RELATION)
                relEnts.AddRange(entType.RelatedEntities)
                flag = True
            End If

            With cbxRelatedEntities
                .BeginUpdate()
                .DataSource = relEnts
                .DisplayMember = Me.DisplayMember
                .ValueMember = Me.ValueMember
                .Enabled = flag
                .EndUpdate()
            End With

            Me.UpdateRelatedEntity()
        End With

        Me.UpdateStatisticOptions()
    End Sub

    Private Sub UpdateStatistic()
        itsStatGroup.Statistic = cbxStatistics.SelectedItem
    End Sub

    ''' <summary>
    ''' Refills the statistics for the group's AbsoluteEntityType, then copies the selection back
    ''' into the group.
    ''' </summary>
    Private Sub UpdateStatisticOptions()
        With itsStatGroup
            Dim entType As APEntityType = .AbsoluteEntityType
            ' Captured before the DataSource is replaced, because rebinding resets the selection;
            ' the old statistic is reselected if possible, or else the first entry.
            Dim selStat As APStatistic = cbxStatistics.SelectedItem

            With cbxStatistics
                .BeginUpdate()
                .DataSource = APStatistic.GetAll(entType)
                .DisplayMember = Me.DisplayMember
                .ValueMember = Me.ValueMember

                If Not IsNothing(selStat) Then
                    .SelectedItem = selStat
                ElseIf .Items.Count > 0 Then
                    .SelectedIndex = 0
                End If

                .EndUpdate()
            End With

            Me.UpdateStatistic()
        End With
    End Sub

    ''' <summary>
    ''' Enables each list button from the working group and the list view selection.
    ''' </summary>
    Private Sub UpdateListManipulationControls()
        Dim entsSelected As Boolean = itsStatGroup.IsComplete() And Not IsNothing(itsStatGroups)
        Dim selCount As Integer = lvEntityStats.SelectedItems.Count
        Dim selIdx As Integer = -1

        Dim statGrp As APStatisticGroup
        Dim cnt As Integer = 0
        If Not IsNothing(itsStatGroups) Then cnt = itsStatGroups.Count

        ' Adding or replacing is blocked when an equal group is already in the collection, which
        ' keeps duplicates out.
        If entsSelected Then
            For Each statGrp In itsStatGroups
                If statGrp.Equals(itsStatGroup) Then
                    entsSelected = False
                    Exit For
                End If
            Next
        End If

        If selCount = 1 Then
            selIdx = lvEntityStats.SelectedIndices(0)
        End If

        btnAdd.Enabled = entsSelected

        With btnReplace
            .Enabled = (selCount = 1) AndAlso entsSelected
        End With

        btnRemove.Enabled = selCount > 0
        btnRemoveAll.Enabled = lvEntityStats.Items.Count > 0

        With btnUp
            ' Up needs one selected row that is not first; Down needs one selected row that is not
            ' last, so with 3 groups and row 2 selected, 2 < 2 fails and Down is disabled.
            .Enabled = (cnt > 1) AndAlso (selCount = 1) AndAlso (selIdx > 0)
        End With

        With btnDown
            .Enabled = (cnt > 1) AndAlso (selCount = 1) AndAlso (selIdx < itsStatGroups.Count - 1)
        End With
    End Sub

    ''' <summary>
    ''' Loads the first selected row into the combo boxes; each assignment sets off the normal
    ''' cascade, which refills the dependent lists before the next value is set.
    ''' </summary>
    Private Sub DisplaySelectedStatGroup()
        If lvEntityStats.SelectedItems.Count > 0 Then
            Dim lvItem As StatGroupListViewItem
            Dim statGrp As APStatisticGroup

            lvItem = CType(lvEntityStats.SelectedItems.Item(0), StatGroupListViewItem)
            statGrp = lvItem.StatisticGroup

            If Not IsNothing(statGrp) Then
                With statGrp
                    cbxEntityType.SelectedItem = .EntityType

                    ' A track-all group shows the all option instead of its stored name; an empty
                    ' name leaves the text unchanged.
                    If .IsTrackAll Then
                        cbxEntityName.Text = itsAllOption
                    ElseIf .EntityName.Length > 0 Then
                        cbxEntityName.Text = .EntityName
                    End If

                    cbxRelatedEntities.SelectedItem = .RelatedEntity

                    cbxStatistics.SelectedItem = .Statistic
                End With
            End If
        End If

        Me.UpdateListManipulationControls()
    End Sub

    ''' <summary>
    ''' Starts a fresh working group after Add or Replace, then reads the current control values
    ''' into it, so the controls keep their selections.
    ''' </summary>
    Private Sub ResetStatGroup()
        itsStatGroup = New APStatisticGroup()
        Me.UpdateEntityType()
        Me.UpdateEntityName()
        Me.UpdateRelatedEntity()
        Me.UpdateStatistic()
        Me.UpdateListManipulationControls()
    End Sub

    ''' <summary>
    ''' Called with monitor False to detach; the default attaches the ListChanged handler.
    ''' </summary>
    Private Sub WatchCollection(ByVal statGroups As APStatisticGroupCollection, Optional ByVal monitor As Boolean = True)
        With statGroups
            If monitor Then
                AddHandler .ListChanged, AddressOf Me.statGroups_ListChanged
            Else
                RemoveHandler .ListChanged, AddressOf Me.statGroups_ListChanged
            End If
        End With
    End Sub

    Private Sub AddToListView(ByVal statGroup As APStatisticGroup)
        Me.AddToListView(-1, statGroup)
    End Sub

    ''' <summary>
    ''' An index of -1 appends; any other index inserts at that position, matching the collection's
    ''' index for ItemAdded.
    ''' </summary>
    Private Sub AddToListView(ByVal index As Integer, ByVal statGroup As APStatisticGroup)
        Dim listItem As New StatGroupListViewItem(statGroup)
        listItem.AllOption = itsAllOption
        listItem.DisplayType = itsDisplayType

        If index = -1 Then
            lvEntityStats.Items.Add(listItem)
        Else
            lvEntityStats.Items.Insert(index, listItem)
        End If
    End Sub

    ''' <summary>
    ''' For a selected entry whose text ends in the "&lt;#&gt;" marker, selects those three
    ''' characters so typing replaces them.
    ''' </summary>
    Private Sub HighlightExpandedNames(ByVal cbx As ComboBox)
        With cbx
            ' Check to see if text is expanded and highlight additional name text if appropriate
            If Not IsNothing(.SelectedItem) AndAlso .Text.EndsWith("<#>") Then
                If .SelectionLength = 0 OrElse .SelectionLength = .Text.Length Then
                    Dim adjSelDel As New AdjustSelectionHandler(AddressOf AdjustSelection)
                    ' Deferred with BeginInvoke so the selection is set after the combo box
                    ' finishes its own selection and focus handling.
                    .BeginInvoke(adjSelDel, cbx)
                End If
            End If
        End With
    End Sub

    Private Delegate Sub AdjustSelectionHandler(ByVal cbx As ComboBox)

    ''' <summary>
    ''' For text "Server 1&lt;#&gt;" (length 11), SelectionStart becomes 8 and SelectionLength 3,
    ''' covering "&lt;#&gt;".
    ''' </summary>
    Private Sub AdjustSelection(ByVal cbx As ComboBox)
        With cbx
            .SelectionStart = .Text.Length - 3
            .SelectionLength = 3
        End With
    End Sub
#End Region

#Region "Control Event Handling Methods"
    ''' <summary>
    ''' This handler sets the flag without checking it, so an entity-type change always runs the
    ''' full cascade.
    ''' </summary>
    Private Sub cbxEntityType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbxEntityType.SelectedIndexChanged
        itsUpdatingControlsFlag = True
        Me.UpdateEntityType()
        Me.UpdateEntityNameOptions()
        Me.UpdateListManipulationControls()
        itsUpdatingControlsFlag = False
    End Sub

    Private Sub cbxEntityName_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbxEntityName.SelectedIndexChanged
        If itsUpdatingControlsFlag Then Exit Sub

        itsUpdatingControlsFlag = True
        Me.UpdateEntityName()
        Me.UpdateRelatedEntityOptions()
        Me.UpdateListManipulationControls()
        itsUpdatingControlsFlag = False

        ' Runs after the flag is cleared, so the marker selection applies to the value just
        ' chosen.
        Me.HighlightExpandedNames(sender)
    End Sub

    ''' <summary>
    ''' Typing changes only the name; the related-entity options are rebuilt only when a list entry
    ''' is selected.
    ''' </summary>
    Private Sub cbxEntityName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbxEntityName.TextChanged
        If itsUpdatingControlsFlag Then Exit Sub

        itsUpdatingControlsFlag = True
        Me.UpdateEntityName()
        Me.UpdateListManipulationControls()
        itsUpdatingControlsFlag = False
    End Sub

    Private Sub cbxEntityName_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles cbxEntityName.GotFocus
        Me.HighlightExpandedNames(sender)
    End Sub

    Private Sub cbxRelatedEntities_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbxRelatedEntities.SelectedIndexChanged
        If itsUpdatingControlsFlag Then Exit Sub

        itsUpdatingControlsFlag = True
        Me.UpdateRelatedEntity()
        Me.UpdateStatisticOptions()
        Me.UpdateListManipulationControls()
        itsUpdatingControlsFlag = False
    End Sub

    Private Sub cbxStatistics_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbxStatistics.SelectedIndexChanged
        If itsUpdatingControlsFlag Then Exit Sub

        itsUpdatingControlsFlag = True
        Me.UpdateStatistic()
        Me.UpdateListManipulationControls()
        itsUpdatingControlsFlag = False
    End Sub

    Private Sub itsDurationStatUnitComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsDurationStatUnitComboBox.SelectedIndexChanged
        Me.OnDurationStatisticUnitChanged(EventArgs.Empty)
    End Sub

    Private Sub lvEntityStats_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvEntityStats.SelectedIndexChanged
        If itsUpdatingControlsFlag Then Exit Sub

        Me.DisplaySelectedStatGroup()
    End Sub

    ''' <summary>
    ''' Delete reuses the Remove button handler, and Alt+Up or Alt+Down moves the single selected
    ''' group.
    ''' </summary>
    Private Sub lvEntityStats_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lvEntityStats.KeyUp
        If lvEntityStats.SelectedItems.Count > 0 Then
            Select Case e.KeyCode
                Case Keys.Delete
                    btnRemove_Click(sender, e)
                    e.Handled = True

                Case Keys.Up, Keys.Down
                    If e.Alt Then
                        Me.MoveStatGroup(e.KeyCode = Keys.Up)
                        e.Handled = True
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Mirrors each collection change into the list view at the same index, which keeps row
    ''' positions and collection positions equal.
    ''' </summary>
    Private Sub statGroups_ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
        Dim statGroups As APStatisticGroupCollection = sender

        Select Case e.ListChangedType
            Case ListChangedType.ItemAdded
                Me.AddToListView(e.NewIndex, statGroups.Item(e.NewIndex))

            Case ListChangedType.ItemChanged
                Dim lvItem As StatGroupListViewItem = lvEntityStats.Items(e.NewIndex)
                lvItem.StatisticGroup = statGroups.Item(e.NewIndex)

            Case ListChangedType.ItemDeleted
                ' For a deletion, NewIndex holds the position of the removed item.
                lvEntityStats.Items.RemoveAt(e.NewIndex)

            Case ListChangedType.ItemMoved
                With Me.lvEntityStats
                    .BeginUpdate()
                    ' Removing and reinserting the row raises selection changes; the flag keeps
                    ' them from loading the row into the editor midway.
                    itsUpdatingControlsFlag = True
                    Dim lvItem As ListViewItem = .Items(e.OldIndex)
                    ' Selection is read before removal so that a moved selected row can be
                    ' scrolled into view afterwards.
                    Dim sel As Boolean = lvItem.Selected

                    .Items.Remove(lvItem)
                    .Items.Insert(e.NewIndex, lvItem)
                    itsUpdatingControlsFlag = False
                    .EndUpdate()
                    Me.UpdateListManipulationControls()

                    If sel Then lvItem.EnsureVisible()
                End With

            Case ListChangedType.Reset
                lvEntityStats.Items.Clear()
        End Select
    End Sub
#End Region

#Region "List View Manipulation Methods"
    ''' <summary>
    ''' The working group goes into the collection, which adds the row through ListChanged; a fresh
    ''' working group then replaces it.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        itsStatGroups.Add(itsStatGroup)
        Me.ResetStatGroup()
    End Sub

    ''' <summary>
    ''' Finds the selected row's group in the collection by IndexOf and puts the working group at
    ''' that index, which updates the row through ItemChanged.
    ''' </summary>
    Private Sub btnReplace_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReplace.Click
        If lvEntityStats.SelectedItems.Count > 0 Then
            Dim lvItem As StatGroupListViewItem
            lvItem = lvEntityStats.SelectedItems.Item(0)

            Dim statGrp As APStatisticGroup = lvItem.StatisticGroup
            If Not IsNothing(statGrp) Then
                Dim idx As Integer = itsStatGroups.IndexOf(statGrp)

                If idx <> -1 Then
                    itsStatGroups.Item(idx) = itsStatGroup
                    Me.ResetStatGroup()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes each selected row's group from the collection; the rows are removed by the
    ''' ItemDeleted events, not here.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemove.Click
        Dim lvItem As StatGroupListViewItem
        Dim statGrp As APStatisticGroup

        For Each lvItem In lvEntityStats.SelectedItems
            statGrp = lvItem.StatisticGroup
            If Not IsNothing(statGrp) Then itsStatGroups.Remove(statGrp)
        Next
        Me.UpdateListManipulationControls()
    End Sub

    Private Sub btnRemoveAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemoveAll.Click
        itsStatGroups.Clear()
        Me.UpdateListManipulationControls()
    End Sub

    Private Sub btnUp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUp.Click
        Me.MoveStatGroup(True)
    End Sub

    Private Sub btnDown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDown.Click
        Me.MoveStatGroup(False)
    End Sub

    ''' <summary>
    ''' True moves the selected group one place up, False one place down; the collection's Move
    ''' raises ItemMoved, which moves the row.
    ''' </summary>
    Private Sub MoveStatGroup(ByVal forward As Boolean)
        Dim off As Integer = -1

        If lvEntityStats.SelectedIndices.Count = 1 Then
            Dim idx As Integer = lvEntityStats.SelectedIndices(0)
            If Not forward Then off = 1

            Dim newIdx As Integer = idx + off
            ' Keeps the target inside the collection, so moving the first row up (0 - 1 = -1) or
            ' the last row down does nothing.
            If 0 <= newIdx AndAlso newIdx < itsStatGroups.Count Then
                itsStatGroups.Move(idx, newIdx)
            End If
        End If
    End Sub
#End Region
#End Region

#Region "Nested ListViewItem Class"
    ''' <summary>
    ''' A list view row that stores its statistic group in Tag and shows the group's entity type,
    ''' name, related entity and statistic in its columns.
    ''' </summary>
    Private Class StatGroupListViewItem
        Inherits ListViewItem

        ''' <summary>
        ''' Sub-item 0 is the row's own text, so the added sub-items give the extra columns indexed
        ''' by the constants below.
        ''' </summary>
        Public Sub New(Optional ByVal statGroup As APStatisticGroup = Nothing)
            Me.SubItems.Add(String.Empty)
            Me.SubItems.Add(String.Empty)
            Me.SubItems.Add(String.Empty)
            Me.SubItems.Add(String.Empty)

            Me.StatisticGroup = statGroup
        End Sub

        ''' <summary>
        ''' Assigning a group redraws all columns from it.
        ''' </summary>
        Public Property StatisticGroup() As APStatisticGroup
            Get
                Return MyBase.Tag
            End Get
            Set(ByVal value As APStatisticGroup)
                MyBase.Tag = value
                Me.UpdateSubItems()
            End Set
        End Property

        ''' <summary>
        ''' Shadows Tag so that setting Tag also redraws the columns through StatisticGroup.
        ''' </summary>
        Public Shadows Property Tag() As Object
            Get
                Return Me.StatisticGroup
            End Get
            Set(ByVal value As Object)
                Me.StatisticGroup = value
            End Set
        End Property

        ''' <summary>
        ''' Redraws only when the value actually changes.
        ''' </summary>
        Public Property DisplayType() As NameType
            Get
                Return itsDisplayType
            End Get
            Set(ByVal value As NameType)
                If itsDisplayType <> value Then
                    itsDisplayType = value
                    Me.UpdateSubItems()
                End If
            End Set
        End Property
        Private itsDisplayType As NameType = NameType.LongName

        <Description("Gets and sets the 'all' option for displaying all entities of a certain entity type")> _
        Public Property AllOption() As String
            Get
                Return itsAllOption
            End Get
            Set(ByVal value As String)
                itsAllOption = value
                ' Only track-all rows show the option text, so other rows keep their entity name.
                If Me.StatisticGroup.IsTrackAll Then Me.SubItems(ENTITY_NAME).Text = itsAllOption
            End Set
        End Property
        Private itsAllOption As String = DEFAULT_ALL_OPTION

        ''' <summary>
        ''' With no group, every column is set to an empty string.
        ''' </summary>
        Private Sub UpdateSubItems()
            Dim statGrp As APStatisticGroup = Me.StatisticGroup
            Dim entType As String = String.Empty
            Dim entName As String = String.Empty
            Dim relEnt As String = String.Empty
            Dim stcName As String = String.Empty

            If Not IsNothing(statGrp) Then
                With statGrp
                    ' Names follow the row's display type; a related entity of Nothing leaves that
                    ' column blank.
                    entType = .EntityType.Name(itsDisplayType)
                    If .IsTrackAll Then
                        entName = itsAllOption
                    Else
                        entName = .EntityName
                    End If

                    If Not IsNothing(.RelatedEntity) Then relEnt = .RelatedEntity.Name(itsDisplayType)
                    stcName = .Statistic.Name(itsDisplayType)
                End With
            End If

            Me.SubItems(ENTITY_TYPE).Text = entType
            Me.SubItems(ENTITY_NAME).Text = entName
            Me.SubItems(RELATED_ENTITY).Text = relEnt
            Me.SubItems(STATISTIC).Text = stcName
        End Sub

        ''' <summary>
        ''' Column positions used by UpdateSubItems and AllOption.
        ''' </summary>
        Private Shared ReadOnly ENTITY_TYPE As Integer = 0
        Private Shared ReadOnly ENTITY_NAME As Integer = 1
        Private Shared ReadOnly RELATED_ENTITY As Integer = 2
        Private Shared ReadOnly STATISTIC As Integer = 3
    End Class
#End Region

End Class
End Namespace
