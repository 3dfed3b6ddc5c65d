Imports System.ComponentModel
Imports System.Threading

Imports Dalrinor.ZalvaNexAP
Imports Dalrinor.ZalvaNexAP.Collections
Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.UI

Namespace Dalrinor.ZalvaNexAP.Graphs.UI

	<ToolboxItem(True), DesignTimeVisible(True), Description("Provides a control for editing the details of a list of graphs.")> _
	Public Class APGraphEditor

		Public Shared ReadOnly TITLE_FONT As New Font("Arial", 11, FontStyle.Bold)
		Public Shared ReadOnly SECTION_FONT As New Font(TITLE_FONT.FontFamily, 10, FontStyle.Regular)
		Public Shared ReadOnly SECTION_FONT_HEADER As New Font(TITLE_FONT.FontFamily, 10.5, FontStyle.Bold)
		Public Shared ReadOnly SECTION_FONT_ITALIC As New Font(SECTION_FONT, FontStyle.Italic)
		Public Shared ReadOnly SECTION_FONT_BOLD As New Font(SECTION_FONT, FontStyle.Bold)
		Public Shared ReadOnly SECTION_FONT_UNDERLINED As New Font(SECTION_FONT, FontStyle.Underline)

		Private itsCurrentGraph As APContinuousReportGraphDef = Nothing		'the currently selected graph
		Private itsGraphItem As APGraphListViewItem = Nothing	 			'the listview item associated with the current graph

		Private itsModel As APModel											'the model for the graphs
		Private itsChart As APChart											'the graph display for CurrentGraph

		'Collections of the best graphs to display and current loaded graphs
		Private itsMainGraphs As APGraphDirectoryCollection
		Private itsBackedupGraphs As APGraphDirectoryCollection

		Private itsOptions As APGraphEditorOptions							'Options for this instance
		Private itsCharts As SortedList = New SortedList(New CaseInsensitiveComparer())	'Keep track of the charts by graph name

		' Keep track of which loads are in progress
		Private itsLoadingCount As Integer = 0
		Private itsLoadingGraphs As Hashtable = New Hashtable()

		' The pictures animated while loading
		Private itsPictureBoxes As PictureBox()

		Public Sub New()
			Me.New(New APGraphEditorOptions)
		End Sub

		Public Sub New(ByVal editorOptions As APGraphEditorOptions)
			InitializeComponent()

			'Apply the editor options
			Me.Options = editorOptions

			'Set the graph listviews view context menus as the menu for the view menu
			Me.tbbViews.DropDownMenu = Me.lvGraphs.ViewContextMenu
			Me.itsBackupGraphViewToolBarBtn.DropDownMenu = Me.lvGraphBackups.ViewContextMenu

			'Merge the default menu into the custom context menus
			Me.cmnuOptions.MergeMenu(Me.lvGraphs.DefaultContextMenu)
			Me.cmnuReadOnlyOptions.MergeMenu(Me.lvGraphBackups.DefaultContextMenu)

			Watch(Me.lvGraphs)										'Add a watch to handle singel selection
			Watch(Me.lvGraphBackups)								'Add a watch to handle singel selection

			'Update the GUI for the graph lists
			Me.UpdateControls(Me.lvGraphs)							'Set the controls to match
			Me.UpdateControls(Me.lvGraphBackups)					'Set the controls to match            

			' The array order is the order in which DisplayProgress reveals the pictures.
			itsPictureBoxes = New PictureBox() {picGraph1, picGraph2, picGraph3, picGraph4, picGraph5, picGraph6, picGraph7, picGraph8, picGraph9}

		End Sub

		'Returns the graphs to display in the editable graphs list
		Public ReadOnly Property Graphs() As APGraphDirectoryCollection
			Get
				' The collections are chosen lazily. This can still return Nothing when the model
				' does not exist.
				If itsMainGraphs Is Nothing Then
					UpdateAvailableGraphs()
				End If

				Return itsMainGraphs
			End Get
		End Property

		' Return the graph directoty
		Public ReadOnly Property GraphDirectory() As String
			Get
				Return Graphs.GraphDirectory
			End Get
		End Property

		'Return the any global graphs to display in the backedgraphs list
		Public ReadOnly Property BackedupGraphs() As APGraphDirectoryCollection
			Get
				If itsBackedupGraphs Is Nothing Then
					UpdateAvailableGraphs()
				End If

				Return itsBackedupGraphs
			End Get
		End Property

		' Return the backedup graph directoty
		Public ReadOnly Property BackedupGraphDirectory() As String
			Get
				Return BackedupGraphs.GraphDirectory
			End Get
		End Property

		' Gets and sets the model that graphs are maintained for
		Public Property Model() As APModel
			Get
				Return itsModel
			End Get

			Set(ByVal value As APModel)
				SyncLock Me
					If Not (value Is itsModel) Then
						' The loading panel goes up before the collections are swapped. A later
						' load or populate brings the editor panel back.
						lblGraphMessage.Text = ResourceFactory.GetString("LoadingGraph.Initial")
						Me.UpdateDisplay(False)

						' The editor detaches from the old model first, so that model's path
						' changes no longer rebuild this editor's collections.
						If Not IsNothing(itsModel) Then
							RemoveHandler itsModel.PathNameChanged, _
							  AddressOf OnModelPathChanged
						End If

						itsModel = value

						' Passing the new model as state lets the call be dropped if Model changes
						' again before it runs.
						UpdateAndPopulateAvailableGraphs(itsModel)

						If (Not IsNothing(itsModel)) Then
							AddHandler itsModel.PathNameChanged, _
							  AddressOf OnModelPathChanged
						End If
					End If
				End SyncLock
			End Set
		End Property

		'Returns the graph list view the user works with for permanent graphs
		Public ReadOnly Property GraphList() As APGraphListView
			Get
				Return lvGraphs
			End Get
		End Property

		'Returns the graph list view the user works with for readonly graphs that are shared
		'with the model and environment
		Public ReadOnly Property ReadOnlyGraphList() As APGraphListView
			Get
				Return lvGraphBackups
			End Get
		End Property

		'Get/Set the width of the view
		Public Property ViewWidth() As Integer
			Get
				Return itsGraphListsPanel.Width
			End Get
			Set(ByVal Value As Integer)
				itsGraphListsPanel.Width = Value
			End Set
		End Property

		'Get/Set the height of the view
		Public Property ReadOnlyViewHeight() As Integer
			Get
				Return itsBackedGraphsPanel.Height
			End Get
			Set(ByVal Value As Integer)
				itsBackedGraphsPanel.Height = Value
			End Set
		End Property

		'Get/Set the height of the details view
		Public Property DetailsViewHeight() As Integer
			Get
				Return txtProperties.Height
			End Get
			Set(ByVal Value As Integer)
				txtProperties.Height = Value
			End Set
		End Property

#Region "Options"

		' Get/Set the options used for displaying information in the editor
		Public Property Options() As APGraphEditorOptions
			Get
				Return itsOptions
			End Get

			Set(ByVal Value As APGraphEditorOptions)
				If Not (Value Is itsOptions) Then
					' Handlers move from the old options to the new, so only the current options
					' redraw this editor.
					Watch(itsOptions, False)
					itsOptions = Value
					Watch(itsOptions, True)
				End If
			End Set
		End Property

		' Gets/Sets the name type to show for individual statisitics
		Public Property EntityStatisticNameType() As NameType
			Get
				Return Me.itsOptions.EntityStatisticNameType
			End Get
			Set(ByVal value As NameType)
				Me.itsOptions.EntityStatisticNameType = value
			End Set
		End Property

		' Gets/Sets the name type to show for alerts
		Public Property NotificationNameType() As NameType
			Get
				Return Me.itsOptions.NotificationNameType
			End Get
			Set(ByVal value As NameType)
				Me.itsOptions.NotificationNameType = value
			End Set
		End Property

		'Get/Set the display format for the graph's dates
		Public Property DateFormat() As String
			Get
				Return itsOptions.DateFormat
			End Get

			Set(ByVal Value As String)
				itsOptions.DateFormat = Value
			End Set
		End Property

		' Gets/Sets if user should be prompted if a non-generic graph is added as a global graph
		Public Property PromptOnNonGenericGlobalGraph() As Boolean
			Get
				Return Me.itsOptions.PromptOnNonGenericCannedGraph
			End Get

			Set(ByVal Value As Boolean)
				Me.itsOptions.PromptOnNonGenericCannedGraph = Value
			End Set
		End Property

		' Gets/Sets the value used to track all entities for statistics
		Public Property StatisticGroupAllOption() As String
			Get
				Return Me.itsOptions.StatisticGroupAllOption
			End Get

			Set(ByVal Value As String)
				Me.itsOptions.StatisticGroupAllOption = Value
			End Set
		End Property		

#End Region

		'Return if editing model specific graphs
		Public ReadOnly Property EditingModelSpecificGraphs() As Boolean
			Get
				Return Not (IsNothing(itsModel))
			End Get
		End Property

		' Gets whether or not this instance is performing a load
		Public ReadOnly Property IsLoading() As Boolean
			Get
				Return itsLoadingCount > 0
			End Get
		End Property

		' Gets if need to perform a load of the graphs
		Public ReadOnly Property NeedsLoad() As Boolean
			Get
				Dim loadNeeded As Boolean = False

				' A collection that LoadGraphs is already handling does not count as needing a
				' load. The read-only collection is checked only in model mode.
				If Not IsNothing(Me.Graphs) AndAlso _
				  Not Me.Graphs.HasLoadedGraphs AndAlso _
				  Not IsLoadBeingHandled(Me.Graphs) Then
					loadNeeded = True
				End If

				If Not loadNeeded AndAlso Me.EditingModelSpecificGraphs Then
					loadNeeded = Not IsNothing(itsBackedupGraphs) AndAlso _
					  Not itsBackedupGraphs.HasLoadedGraphs AndAlso _
					  Not IsLoadBeingHandled(itsBackedupGraphs)
				End If

				Return loadNeeded
			End Get
		End Property

		' Gets whether the lists need to be populated
		Public ReadOnly Property NeedsToPopulateLists() As Boolean
			Get
				'Compare the list's graph collection and the internal
				Dim needsRefresh As Boolean = False

				' This is a reference comparison. The lists need filling whenever they do not show
				' the exact collection objects currently chosen.
				needsRefresh = Not (itsMainGraphs Is lvGraphs.Graphs)

				If Not needsRefresh AndAlso Me.EditingModelSpecificGraphs Then
					needsRefresh = Not (itsBackedupGraphs Is lvGraphBackups.Graphs)
				End If

				Return needsRefresh
			End Get
		End Property

		' Gets the chart for the current graph
		Private ReadOnly Property CurrentChart() As APChart
			Get
				Return itsChart
			End Get
		End Property

#Region "Graph Details"

		'Get/set the graph
		Private Property CurrentGraph() As APContinuousReportGraphDef
			Get
				Return itsCurrentGraph
			End Get

			Set(ByVal graphT As APContinuousReportGraphDef)
				If Not (graphT Is itsCurrentGraph) Then					
					itsCurrentGraph = graphT										'Keep the graph item
					DisplayGraph(itsCurrentGraph)							'Update the GUI
				End If
			End Set
		End Property

		'Get/Set the listview item related to the current graph
		Private Property CurrentGraphItem() As APGraphListViewItem
			Get
				Return itsGraphItem
			End Get

			Set(ByVal graphItemT As APGraphListViewItem)
				' The Refreshed watch follows the current item, so only that item can redraw the
				' preview.
				If Not (graphItemT Is itsGraphItem) Then
					Dim hasGraphItem As Boolean = Not (graphItemT Is Nothing)

					Watch(itsGraphItem, False)								'Remove the current item watch
					itsGraphItem = graphItemT								'Keep the graph item

					If hasGraphItem Then
						Me.CurrentGraph = graphItemT.Graph					'get/set the graph
					Else
						Me.CurrentGraph = Nothing
					End If

					Watch(itsGraphItem, True)								'Add the current item watch
					UpdateControls(lvGraphs)								'Set the controls to match
					UpdateControls(lvGraphBackups)							'Set the controls to match            
				End If
			End Set
		End Property

		' Gets the graph list view item for the selected graph in the graph list view
		Private ReadOnly Property SelectedGraphItem() As APGraphListViewItem
			Get
				Return Me.SelectedGraphItem(lvGraphs)
			End Get
		End Property

		' Gets the graph list view item for the selected graph in a list view
		Private ReadOnly Property SelectedGraphItem(ByVal listView As APGraphListView) As APGraphListViewItem
			Get
				Dim item As APGraphListViewItem = Nothing

				If listView.SelectedItems.Count > 0 Then
					item = DirectCast(listView.SelectedItems(0), APGraphListViewItem)
				End If

				Return item
			End Get
		End Property

#End Region

		' Ensures the lists have a selection, preferring the model backed up list if applicable
		Public Sub EnsureHasSelection()
			Dim editingModelGraphs As Boolean = Not IsNothing(itsModel)
			Dim activeList As APGraphListView = lvGraphs
			Dim inactiveList As APGraphListView = lvGraphBackups

			' An existing selection is kept unless its item has left its list. Otherwise, in model
			' mode, the first read-only graph is preferred over the first editable one.
			If IsNothing(itsGraphItem) OrElse (itsGraphItem.ListView Is Nothing) Then
				If (editingModelGraphs AndAlso lvGraphBackups.Items.Count > 0) Then
					lvGraphBackups.Items(0).Selected = True
					activeList = lvGraphBackups
					inactiveList = lvGraphs
				ElseIf (lvGraphs.Items.Count > 0) Then
					lvGraphs.Items(0).Selected = True
				End If
			End If

			SetCurrentGraph(activeList, inactiveList)
		End Sub

#Region "Graph Modifications"

		' Creates a new graph with an unused name and shows its properties
		Private Sub NewGraph()
			' This Static local in an instance method lives as long as the editor and is never
			' reset, so numbers are not reused even after a graph is deleted. Example: with
			' pattern & 1 and pattern & 2 taken, the first call names the graph pattern & 3, and
			' the next call starts trying at 4.
			Static nameNumber As Integer = 1

			Dim graphName As String
			Dim namePattern As String = ResourceFactory.GetString("NewGraph.Name")
			Dim graph As New APContinuousReportGraphDef()

			Do
				graphName = namePattern & nameNumber
				nameNumber += 1
			Loop While (Me.Graphs.Contains(graphName))

			graph.Name = graphName
			' Dirty is cleared here. ShowProperties marks the graph dirty only after its dialog
			' handlers are attached.
			graph.Dirty = False

			ShowProperties(graph)
		End Sub

		' Creats copies of the graphs in the list and adds them to the user's graphs
		Private Sub DuplicateGraphs(ByVal list As IList)
			Dim newList As New ArrayList()
			Dim format As String = ResourceFactory.GetString("Copy_Format")
			Dim multipleFormat As String = ResourceFactory.GetString("Copy_Multiple_Format")

			Try
				Me.Cursor = Cursors.WaitCursor

				For Each item As APGraphListViewItem In list
					Const DEFAULT_INDEX As Integer = 1
					Dim newGraphName As String
					Dim copy As APGraph = item.Graph.CloneGraph()
					Dim originalName As String = copy.Name
					Dim index As Integer = DEFAULT_INDEX

					' Don't overwrite any existing graphs with the same name
					newGraphName = String.Format(format, originalName)

					' The first copy uses the single-copy format. On a clash the multi-copy format
					' is tried with 2, 3 and so on until a name is free.
					While Me.Graphs.Contains(newGraphName)
						index += 1
						newGraphName = String.Format(multipleFormat, index, originalName)
					End While

					copy.Name = newGraphName
					Me.Graphs.Add(copy)
					' The selection is kept as indexes found by name in the editable list. Copies
					' of read-only graphs also land in this list.
					newList.Add(lvGraphs.Items.IndexOf(newGraphName))
				Next

				lvGraphs.SelectItems(newList)

			Catch ex As Exception
				ReportError(ex)
			Finally
				Me.Cursor = System.Windows.Forms.Cursors.Default
			End Try
		End Sub

		' Shows the properties of the selected graph
		Private Sub ShowProperties()
			Dim graphT As APContinuousReportGraphDef = CurrentGraph

			If Not (IsNothing(graphT)) Then
				ShowProperties(graphT)
			End If
		End Sub

		' Shows the editing dialog for the specified graph 
		Private Sub ShowProperties(ByVal graphT As APContinuousReportGraphDef)
			Dim edit As Boolean = False
			Dim continueCommand As Boolean = True
			Dim result As DialogResult

			Me.Cursor = Cursors.WaitCursor

			' edit is True when the graph is not the selected item's graph, as with a new graph or
			' a clone. The item watch is dropped without going through CurrentGraphItem, so the
			' preview is not redrawn; ResyncDisplay restores it afterwards.
			If itsGraphItem Is Nothing OrElse Not (itsGraphItem.Graph Is graphT) Then
				Watch(itsGraphItem, False)
				itsGraphItem = Nothing
				edit = True
			End If

			' Check if we are safe to edit.			
			If Me.EditingModelSpecificGraphs Then
				' In model mode, a new or cloned graph whose name already exists among the model
				' graphs needs confirmation before the dialog opens.
				If edit AndAlso Me.Graphs.Contains(graphT.Name) Then
					continueCommand = (MessageBox.Show(Me, _
					 ResourceFactory.Format("NewGraph.OverwriteModelSpecific", graphT.Name), _
					 "ZalvaNex AP ", _
					 MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)
				End If
			End If

			'Show the graph edit dialog
			If continueCommand Then
				Dim itsPropertiesDlg As APGraphProperties = New APGraphProperties()
				itsPropertiesDlg.Model = itsModel
				itsPropertiesDlg.Options = itsOptions
				itsPropertiesDlg.GraphList = Me.Graphs

				itsPropertiesDlg.Graph = graphT
				itsPropertiesDlg.Sample = True

				AddHandler itsPropertiesDlg.ChangesCommitted, AddressOf OnChangesCommitted
				AddHandler itsPropertiesDlg.ChangesAborted, AddressOf OnChangesAborted

				If edit Then
					' should dirty after connecting to allow for storage of original graphs name
					graphT.Dirty = True
				End If

				result = itsPropertiesDlg.ShowDialog(Me)
				itsPropertiesDlg.Dispose()

				' If committing did not select a new item, the display falls back to the lists'
				' current selection.
				If edit AndAlso CurrentGraphItem Is Nothing Then
					ResyncDisplay()
				End If
			End If

			Me.Cursor = Cursors.Default
		End Sub

		Private Sub OnChangesCommitted(ByVal sender As Object, ByVal e As EventArgs)
			' With no current item the dialog was for a new or cloned graph, so it is selected by
			' name in the editable list instead of saved. If the name is not in the list, nothing
			' is selected. An existing graph is saved to its file.
			Dim prompt As Boolean = IsNothing(CurrentGraphItem)
			Dim dlg As APGraphProperties = DirectCast(sender, APGraphProperties)
			'Determine what item was changed.
			Dim graph As APContinuousReportGraphDef = dlg.GetCRGraphDef()

			If prompt Then
				Dim index As Integer = lvGraphs.Items.IndexOf(graph.Name)
				If index <> -1 Then
					If Not IsNothing(SelectedGraphItem(lvGraphs)) Then
						lvGraphs.SelectedItems.Clear()
					End If

					CurrentGraphItem = lvGraphs.Items(index)
					CurrentGraphItem.Selected = True
					CurrentGraphItem.EnsureVisible()
				End If
			Else
				graph.File.Save()
			End If
		End Sub

		Private Sub OnChangesAborted(ByVal sender As Object, ByVal e As EventArgs)
			Dim prompt As Boolean = IsNothing(itsGraphItem)

			If prompt Then
				ResyncDisplay()
			End If
		End Sub

		' The current graph's name may have changed when editing.  Force them all to match
		Private Sub ResyncDisplay()
			Dim item As System.Windows.Forms.ListViewItem = Nothing

			If lvGraphs.SelectedItems.Count > 0 Then
				item = lvGraphs.SelectedItems(0)
			ElseIf (lvGraphBackups.SelectedItems.Count > 0) Then
				item = lvGraphBackups.SelectedItems(0)
			End If

			If Not IsNothing(item) Then
				CurrentGraphItem = DirectCast(item, APGraphListViewItem)
			End If
		End Sub

		' Deletes the specified graphs from the appropriate list
		Private Sub DeleteGraphs(ByVal items As IList)
			Dim prompt As String									'Prompt for deleting

			Dim doDelete As Boolean									'Delete or don't delete
			Dim selectIndex As Integer = -1							'Index reselect 
			Dim postCount As Integer = 0							'List count of list after deletes
			Dim removeGraphs As Boolean = True

			doDelete = False
			Dim deleteItems As New ArrayList()
			' The method works from a copy because callers pass a list view's SelectedItems, which
			' removing graphs can alter during the loop.
			deleteItems.AddRange(items)


			If deleteItems.Count > 0 Then
				Dim item As APGraphListViewItem
				Dim listView As APGraphListView							'The listview

				' Now delete
				item = DirectCast(deleteItems(0), APGraphListViewItem)
				listView = DirectCast(item.ListView, APGraphListView)	'Get the tableview
				selectIndex = item.Index								'Get the indext to select afterwards.
				' postCount drives the reselection below. Example: with 5 items, deleting the last
				' two (the first of them at index 3) gives postCount 3, so index 3 is clamped to
				' 2.
				postCount = listView.Items.Count - deleteItems.Count	'Get post delete count

				' Check if dealing with local removal
				removeGraphs = (Not Me.EditingModelSpecificGraphs OrElse listView Is lvGraphBackups)

				' Display the deleting prompt
				Dim resources As System.Resources.ResourceManager = ResourceFactory.ResourceManager
				Dim actionKey As String = "DeleteGraph.Action"
				Dim nounKey As String

				' removeGraphs only picks the prompt wording. In model mode, deletions from the
				' read-only list use the remove-or-exclude action.
				If (itsModel Is Nothing) Then
					nounKey = "DeleteGraph.Prompt.GlobalGraph"
				Else
					nounKey = "DeleteGraph.Prompt.ModelGraph"

					If removeGraphs Then
						actionKey = "DeleteGraph.Action.RemoveOrExclude"
					End If
				End If

				If (deleteItems.Count > 1) Then
					prompt = ResourceFactory.Format("DeleteGraph.PromptFormat.Multiple", _
					  deleteItems.Count, _
					  resources.GetString(nounKey), _
					  resources.GetString(actionKey))

				Else
					prompt = ResourceFactory.Format("DeleteGraph.PromptFormat.Single", _
					  item.Graph.Name, _
					  resources.GetString(nounKey), _
					  resources.GetString(actionKey))
				End If
				doDelete = (MessageBox.Show(prompt, "ZalvaNex AP", _
				  MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)
				resources = Nothing

				If doDelete Then
					Try
						Me.Cursor = Cursors.WaitCursor

						For Each item In deleteItems
							' Every graph is removed from the collection behind the first item's
							' list. All items are taken to come from that one list.
							listView.Graphs.Remove(item.Graph)
						Next

						'Reaquire selection focus
						If (selectIndex >= postCount) Then
							selectIndex = postCount - 1
						End If

						' If the list is now empty, nothing is reselected.
						If postCount > 0 Then
							listView.Items(selectIndex).Selected = True
						End If

					Catch ex As Exception
						ReportError(ex)
					Finally
						Me.Cursor = Cursors.Default
					End Try
				End If
			End If
		End Sub

#End Region

#Region "Global Related"

		' Saves the specified graphs as global. 
		' Used after selecting a local graph and choosing save Local as global in the context menu
		Private Sub SaveGraphsAsGlobal(ByVal items As IList)
			Dim moveGraphs As ArrayList									'List of graphs to move
			Dim newSelection As ArrayList								'Select these graphs
			Dim item As APGraphListViewItem
			Dim itemIndex As Integer

			If Not (EditingModelSpecificGraphs) OrElse (items.Count < 1) Then
				'Can't add global graphs when editing graphs from the environment
				Return
			End If

			moveGraphs = New ArrayList()
			newSelection = New ArrayList()
			Me.Cursor = Cursors.WaitCursor
			moveGraphs.AddRange(items)

			For Each item In moveGraphs
				Dim graphT As APContinuousReportGraphDef = DirectCast(item.Graph, APContinuousReportGraphDef)
				Dim nameExists As Boolean = APEnvironment.Graphs.Contains(graphT.Name)
				Dim result As DialogResult = DialogResult.Yes

				' Only an existing global name brings up Yes/No/Cancel. No skips this graph,
				' Cancel stops the rest, and a Yes must still pass the non-generic check.
				If (nameExists) Then
					result = MessageBox.Show(ResourceFactory.Format("SaveGraph.ExistingGlobal", _
					  graphT.Name), "ZalvaNex AP", _
					  MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
				End If

				If (result = DialogResult.Yes) Then
					result = Me.Options.PromptForNonGenenicGraphIfNeeded(graphT)
				End If

				If (result = DialogResult.Cancel) Then
					Exit For
				End If

				If (result = DialogResult.Yes) Then
					Try
						' The same graph object moves: it leaves the model's list and goes into
						' the environment graphs, taking the place of an entry of that name if
						' there is one.
						Me.Graphs.Remove(graphT)

						If APEnvironment.Graphs.Contains(graphT) Then
							APEnvironment.Graphs(graphT.Name) = graphT
						Else
							APEnvironment.Graphs.Add(graphT)
						End If

						itemIndex = lvGraphBackups.Items.IndexOf(graphT.Name)
						newSelection.Add(itemIndex)

					Catch ex As Exception
						ReportError(ex)
					End Try
				End If
			Next

			lvGraphBackups.SelectItems(newSelection)
			Me.Cursor = Cursors.Default
		End Sub

#End Region

#Region "Restore Default Related"
		' Shows a dialog for restoring graphs
		Private Sub RestoreGraphs()
			Dim modifiedGraphs As APGraphCollection
			Dim restorableGraphs As APGraphCollection
			Dim editingModel As Boolean
			Dim restoreDlg As New RestoreDefaultGraphs()
			Dim doRestore As Boolean

			editingModel = Not (Me.itsModel Is Nothing)
			doRestore = True
			Me.Cursor = Cursors.WaitCursor

			' Determine restorable graphs
			If editingModel Then
				' In model mode, environment globals are restored into the model's global list,
				' and only missing ones (see MissingGraphsOnly). Otherwise the defaults are
				' restored into the environment graphs.
				modifiedGraphs = Me.itsBackedupGraphs
				restorableGraphs = APEnvironment.Graphs
				' NOTE: be sure resource matches logic above
				restoreDlg.Text = ResourceFactory.GetString("RestoreDialog.Title.ModelRestore")
			Else
				modifiedGraphs = itsMainGraphs
				restorableGraphs = Me.itsBackedupGraphs
				' NOTE: be sure resource matches logic above
				restoreDlg.Text = ResourceFactory.GetString("RestoreDialog.Title.DefaultRestore")
			End If

			' Check if graphs to restore need to be loaded.
			If TypeOf restorableGraphs Is APGraphDirectoryCollection Then
				Dim listing As APGraphDirectoryCollection = _
				   DirectCast(restorableGraphs, APGraphDirectoryCollection)

				' The restore dialog needs the source graphs loaded. Cancelling the loading dialog
				' cancels the restore.
				If Not listing.HasLoadedGraphs Then
					Dim loader As New GraphCollectionLoader(listing, Me)
					doRestore = loader.Load()
				End If
			End If

			If (doRestore) Then
				restoreDlg.RestorableGraphs = restorableGraphs
				restoreDlg.ModifiedGraphs = modifiedGraphs
				restoreDlg.MissingGraphsOnly = editingModel
				doRestore = (restoreDlg.ShowDialog() = DialogResult.OK)

				If (doRestore) Then
					Dim restorer As New GraphCollectionRestorer(restoreDlg.SelectedGraphs, modifiedGraphs, Me)
					restorer.Restore()
				End If
			End If

			restoreDlg.Dispose()
			Me.Cursor = Cursors.Default
		End Sub

		' Coordinates for loading graphs
		Private Class GraphCollectionLoader
			Private itsGraphs As APGraphDirectoryCollection
			Private itsProgressDisplay As ProgressDisplayer
			Private itsGraphEditor As APGraphEditor

			' Creates a new loader
			Public Sub New(ByVal graphsToLoad As APGraphDirectoryCollection, ByVal editor As APGraphEditor)
				itsGraphs = graphsToLoad
				itsGraphEditor = editor
			End Sub

			' Loads the graphs
			Public Function Load() As Boolean
				Dim result As DialogResult

				' Set progress                    
				itsProgressDisplay = New ProgressDisplayer()
				itsProgressDisplay.Text = ResourceFactory.GetString("RestoreProgress.Loading")
				itsProgressDisplay.MaximumProgress = itsGraphs.Count
				itsProgressDisplay.Progress = 0
				itsProgressDisplay.Message = ResourceFactory.GetString("RestoreProgress.PreparingLoad")

				' The loading starts once the dialog is shown, so its completion cannot close the
				' dialog before ShowDialog has shown it.
				AddHandler itsProgressDisplay.Shown, AddressOf OnDialogShown
				result = itsProgressDisplay.ShowDialog(itsGraphEditor)

				Return (DialogResult.OK = result)
			End Function

			' Starts the loading
			Private Sub OnDialogShown(ByVal sender As Object, ByVal e As EventArgs)
				ThreadPool.QueueUserWorkItem(AddressOf LoadGraphs)
			End Sub

			' Actually load the graphs
			Private Sub LoadGraphs(ByVal state As Object)
				' Handlers are attached before IsLoading is checked, so no progress or completion
				' event raised after this point is missed.
				Watch(itsGraphs, True)

				' If this collection is already loading, no second Load starts. The dialog stays
				' open until LoadingComplete arrives or the user cancels.
				If (Not itsGraphs.IsLoading) Then
					itsGraphs.Load()
				End If
			End Sub

			' Handles a graph being loaded
			Private Sub OnLoadingGraph(ByVal sender As Object, ByVal e As LoadingGraphEventArgs)
				' Events arrive on the loading thread, so updates are marshalled to the dialog's
				' thread. Updates stop once the user has cancelled.
				If itsProgressDisplay.InvokeRequired Then
					Dim handler As LoadingGraphEventHandler = AddressOf OnLoadingGraph
					itsProgressDisplay.Invoke(handler, New Object() {sender, e})
				ElseIf (itsProgressDisplay.DialogResult <> DialogResult.Cancel) Then
					itsProgressDisplay.Message = ResourceFactory.Format("RestoreProgress.LoadProgressFormat", e.GraphName)
					' e.Index is zero-based, so the first graph shows progress 1 of
					' MaximumProgress.
					itsProgressDisplay.Progress = e.Index + 1
				End If
			End Sub

			' Handles the loading finishing
			Public Sub OnLoadingComplete(ByVal sender As Object, ByVal e As EventArgs)
				' Setting DialogResult ends ShowDialog. It is left alone after a cancel, so Load
				' returns False and the restore is skipped. Like progress, this is marshalled to the
				' dialog's thread.
				If itsProgressDisplay.InvokeRequired Then
					Dim handler As EventHandler = AddressOf OnLoadingComplete
					itsProgressDisplay.Invoke(handler, New Object() {sender, e})
					Return
				ElseIf (itsProgressDisplay.DialogResult <> DialogResult.Cancel) Then
					itsProgressDisplay.DialogResult = DialogResult.OK
					itsProgressDisplay.Close()
				End If

				' Detaching here keeps a later load of the same collection from reaching this
				' finished loader.
				Watch(itsGraphs, False)
			End Sub

			' Sets for receiving loading notifications
			Private Sub Watch(ByVal watchedGraphs As APGraphDirectoryCollection, ByVal monitor As Boolean)
				If watchedGraphs Is Nothing Then Return

				With watchedGraphs
					If (monitor) Then
						AddHandler .LoadingGraph, AddressOf OnLoadingGraph
						AddHandler .LoadingComplete, AddressOf OnLoadingComplete
					Else
						RemoveHandler .LoadingGraph, AddressOf OnLoadingGraph
						RemoveHandler .LoadingComplete, AddressOf OnLoadingComplete
					End If
				End With
			End Sub
		End Class

		' Coordinates restoring graphs
		Private Class GraphCollectionRestorer
			Private itsGraphsToRestore As APGraphCollection
			Private itsGraphsDestination As APGraphCollection
			Private itsProgressDisplay As ProgressDisplayer
			Private itsGraphEditor As APGraphEditor

			' Creates a new Restorer
			Public Sub New(ByVal graphsToRestore As APGraphCollection, ByVal graphsDestination As APGraphCollection, ByVal editor As APGraphEditor)
				itsGraphsToRestore = graphsToRestore
				itsGraphsDestination = graphsDestination
				itsGraphEditor = editor
			End Sub

			' Restores the graphs
			Public Function Restore() As Boolean
				Dim result As DialogResult = DialogResult.OK

				itsProgressDisplay = New ProgressDisplayer()
				itsProgressDisplay.Text = ResourceFactory.GetString("RestoreProgress.Restoring")
				itsProgressDisplay.MaximumProgress = itsGraphsToRestore.Count
				itsProgressDisplay.Progress = 0
				itsProgressDisplay.Message = ResourceFactory.GetString("RestoreProgress.PreparingRestore")

				' With nothing selected there is no worker and no dialog, and Restore returns
				' True.
				If itsProgressDisplay.MaximumProgress > 0 Then
					ThreadPool.QueueUserWorkItem(AddressOf RestoreGraphs, itsProgressDisplay)
					result = itsProgressDisplay.ShowDialog(itsGraphEditor)
				End If

				Return (DialogResult.OK = result)
			End Function

			' Restores the graphs
			Private Sub RestoreGraphs(ByVal state As Object)
				Dim endIndex As Integer = itsGraphsToRestore.Count - 1
				Dim index As Integer
				Dim sourceGraph As APGraph
				Dim destinationIndex As Integer
				Dim destinationGraph As APGraph
				Dim editingModelGraphs As Boolean = Not (itsGraphEditor.itsModel Is Nothing)
				Dim dlg As Form = DirectCast(state, Form)

				' Be sure dialog is showing.
				If Not IsNothing(dlg) Then Thread.Sleep(50)

				Try
					For index = 0 To endIndex
						sourceGraph = itsGraphsToRestore(index)
						RestoreGraphUpdate(sourceGraph.Name, index)
						destinationIndex = itsGraphsDestination.IndexOf(sourceGraph.Name)

						' In environment mode a clone is stored, so the default graph and the
						' restored graph are separate objects. In model mode the environment's
						' instance itself is placed in the model's list.
						If Not editingModelGraphs Then
							destinationGraph = sourceGraph.CloneGraph()
						Else
							destinationGraph = sourceGraph
						End If

						If (destinationIndex <> -1) Then
							itsGraphsDestination(destinationIndex) = destinationGraph
						Else
							itsGraphsDestination.Add(destinationGraph)
						End If

						' Cancel is checked only after a graph has been placed, so the graph in
						' progress is always finished.
						If (itsProgressDisplay.DialogResult = DialogResult.Cancel) Then
							Exit For
						End If
					Next
				Catch ex As Exception
					itsGraphEditor.ReportError(ex)
				End Try

				If itsProgressDisplay.DialogResult <> DialogResult.Cancel Then
					itsProgressDisplay.DialogResult = DialogResult.OK
					itsProgressDisplay.Close()
				End If
			End Sub

			' Updates the restore progress
			Private Sub RestoreGraphUpdate(ByVal name As String, ByVal index As Integer)
				If (itsProgressDisplay.InvokeRequired) Then
					Dim handler As GraphRestoreProgress = AddressOf RestoreGraphUpdate
					itsProgressDisplay.Invoke(handler, _
					 New Object() {name, index})
				ElseIf itsProgressDisplay.DialogResult <> DialogResult.Cancel Then
					itsProgressDisplay.Message = ResourceFactory.Format("RestoreProgress.RestoreProgressFormat", name)
					' index is zero-based. Example: the third graph shows progress 3.
					itsProgressDisplay.Progress = index + 1
				End If
			End Sub

			' Provides a handler for restoring graphs
			Private Delegate Sub GraphRestoreProgress( _
				ByVal name As String, ByVal index As Integer)
		End Class
#End Region

#Region "Error Handling"
		'Display the error
		Private Sub ReportError(ByVal err As String)
			MessageBox.Show(err, "ZalvaNex AP", _
			  MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Sub

		' Displays the error message from the exception
		Private Sub ReportError(ByVal ex As Exception)
			ReportError(ex.Message)
		End Sub
#End Region

#Region "Graph Display Methods"

		'Returns the chart that displays the graph
		Private Function GetChartForGraph(ByVal graph As APGraph) As APChart
			Dim chart As APChart

			' Charts are cached per graph name, compared case-insensitively (see itsCharts). Graph
			' is reassigned every time, so a cached chart shows the latest object under that name.
			If itsCharts.Contains(graph.Name) Then
				chart = itsCharts(graph.Name)
			Else
				chart = New APChart()					'Create a new graph
				chart.Dock = DockStyle.Fill				'Fill all available space
				chart.ReadOnly = True
				chart.CleanOnlyDisplay = True
				chart.Sample = True
				itsCharts(graph.Name) = chart
			End If

			chart.Graph = graph
			chart.SetDateRange(itsModel)

			Return chart
		End Function

		'Return if there has been a current graph item assigned
		Private Function HasCurrentGraphItem() As Boolean
			Return Not IsNothing(itsCurrentGraph)
		End Function

		' Validates the specified file name
		Private Sub ValidateFileName(ByVal fileName As String)
			' This Static array is built once per editor.
			Static invalidFileNameChars() As Char = New Char() {"/"c, "\"c, ":"c, "*"c, "?"c, """"c, "<"c, ">"c, "|"c}

			' The rename handler calls this after trimming. It rejects empty names and the
			' characters Windows does not allow in file names.
			If fileName Is Nothing OrElse fileName.Length = 0 Then
				Throw New ArgumentException(ResourceFactory.GetString("GraphName.Empty"))
			Else
				For Each ch As Char In invalidFileNameChars
					If fileName.IndexOf(ch) <> -1 Then
						Throw New ArgumentException(ResourceFactory.GetString("GraphName.InvalidChars"))
					End If
				Next
			End If
		End Sub

#End Region

#Region "Graph List Updates"

		' Enum for the type of graph menu
		Private Enum MenuTypes
			Regular = 0
			RegularNoGraph = 1
			ModelSpecific = 2
			ReadOnlyGraphs = 3
			ReadOnlyNoGraph = 4
		End Enum

		' Updates the controls to reflect the state of selected controls and model section
		Private Sub UpdateControls(ByVal listView As APGraphListView)
			Dim menuType As MenuTypes = MenuTypes.Regular
			Dim showControls As Boolean = listView.SelectedItems.Count > 0
			Dim isUserGraphList As Boolean = (listView Is lvGraphs)

			If showControls Then
				If Me.EditingModelSpecificGraphs Then
					If (isUserGraphList) Then
						menuType = MenuTypes.ModelSpecific
					Else
						menuType = MenuTypes.ReadOnlyGraphs
					End If
				Else
					menuType = MenuTypes.Regular
				End If
			Else
				If isUserGraphList Then
					menuType = MenuTypes.RegularNoGraph
				Else
					menuType = MenuTypes.ReadOnlyNoGraph
				End If
			End If

			UpdateContextMenu(listView, menuType)

			If (isUserGraphList) Then
				Me.mnuGraphDelete.Enabled = showControls
				Me.mnuGraphDuplicate.Enabled = showControls
				Me.mnuGraphProperties.Enabled = showControls
				' Rename follows LabelEdit rather than the selection.
				Me.mnuGraphRename.Enabled = listView.LabelEdit
				Me.mnuGraphSaveAsGlobal.Enabled = (showControls AndAlso Me.EditingModelSpecificGraphs)
				Me.tbbProperties.Enabled = showControls
				Me.tbbDelete.Enabled = showControls
				Me.tbbSaveAsGlobal.Enabled = Me.mnuGraphSaveAsGlobal.Enabled
			Else
				Me.itsGraphBackupPropertiesToolBarBtn.Enabled = showControls
				Me.itsGraphBackupRemoveToolBarBtn.Enabled = showControls
				Me.mnuROGraphDuplicate.Enabled = showControls
				Me.mnuROGraphProperties.Enabled = showControls
				Me.mnuROGraphRemove.Enabled = showControls
			End If
		End Sub

		' Updates the context menu
		Private Sub UpdateContextMenu(ByVal listView As APGraphListView, ByVal menuType As MenuTypes)
			Dim menu As ContextMenu = Nothing

			Select Case menuType
				Case MenuTypes.Regular
					menu = Me.cmnuGraphOptions
				Case MenuTypes.ModelSpecific
					menu = Me.cmnuGraphOptions
				Case MenuTypes.ReadOnlyGraphs
					menu = Me.cmnuReadOnlyGraphOptions
				Case MenuTypes.ReadOnlyNoGraph
					menu = Me.cmnuReadOnlyOptions
				Case MenuTypes.RegularNoGraph
					menu = Me.cmnuOptions
			End Select

			listView.ContextMenu = menu
		End Sub

		' Selects the create a view graph from its related item
		Private Sub SetCurrentGraph(ByVal activeList As APGraphListView, ByVal inactiveList As APGraphListView)
			Dim viewGraph As APGraphListViewItem = Nothing

			' The selection handlers are detached while the other list's selection is cleared.
			' That clearing then does not raise SelectedIndexChanged and re-enter here with the
			' lists swapped.
			Watch(activeList, False)
			Watch(inactiveList, False)

			If activeList.SelectedItems.Count > 0 Then
				viewGraph = DirectCast(activeList.SelectedItems(0), APGraphListViewItem)
			End If

			inactiveList.SelectedItems.Clear()
			Me.CurrentGraphItem = viewGraph
			Watch(activeList, True)
			Watch(inactiveList, True)
		End Sub

		' Displays the specified graph
		Private Sub DisplayGraph(ByVal graphT As APContinuousReportGraphDef)
			Dim showGraph As Boolean = Not (IsNothing(graphT))

			Me.Cursor = Cursors.WaitCursor

			With pnlChartDisplay
				.SuspendLayout()

				If showGraph Then
					itsChart = GetChartForGraph(graphT)
					' The panel holds at most one chart, and it is replaced only when a different
					' chart is needed.
					If Not .Controls.Contains(itsChart) Then
						.Controls.Clear()
						.Controls.Add(itsChart)
					End If
				Else
					.Controls.Clear()
				End If

				.ResumeLayout()
			End With

			' The sections are appended in order. Each Display call relies on the selection font
			' and indent set just before its text.
			txtProperties.Clear()

			If (showGraph) Then
				With graphT
					Me.DisplayGeneral(.Name, .Description, .UseNameAsTitle)
					Me.DisplayRuntime(.RuntimeGraph, .RuntimeRefresh)
					Me.DisplayStats(.StatisticGroups)
					Me.DisplaySampling(.Sampling)
				End With
			End If

			Me.lblNoPreviewAvailable.Visible = Not (showGraph)
			Me.pnlChartDisplay.Visible = showGraph
			Me.Cursor = Cursors.Default
		End Sub

		' Updates the available global graphs 
		Private Sub UpdateAndPopulateAvailableGraphs(Optional ByVal state As Object = Nothing)
			' The work runs on the UI thread only. A call from another thread is re-sent through
			' Invoke with the same state, so the model check below still applies.
			If Not Me.InvokeRequired Then
				SyncLock Me
					Dim stateModel As APModel = DirectCast(state, APModel)

					' State carries the model this request was made for. If Model has been set to
					' another model since, the request is stale and is dropped, so the newer
					' model's collections are not replaced.
					If (itsModel Is stateModel) Then
						UpdateAvailableGraphs()
						StartLoadingAsNeeded()
					End If
				End SyncLock
			Else
				Dim handler As New WaitCallback(AddressOf UpdateAndPopulateAvailableGraphs)
				Me.Invoke(handler, New Object() {state})
			End If
		End Sub

		' Updates the graph collections for the editor based on whether we are
		' dealing with the environment or the model
		Private Sub UpdateAvailableGraphs()
			Dim inModelMode As Boolean

			' SyncLock is re-entrant for the same thread, so calls from Model's setter, which
			' already holds the lock, do not block here.
			SyncLock Me
				inModelMode = Not IsNothing(itsModel)
				Me.Enabled = True

				Watch(itsBackedupGraphs, False)
				Watch(itsMainGraphs, False)

				' Charts are cached by graph name only, so the cache is emptied whenever the
				' collections may change. A name from the old set must not bring back its old
				' chart.
				itsCharts.Clear()
				Me.CurrentGraphItem = Nothing
				' Clearing the lists' Graphs makes NeedsToPopulateLists compare unequal, so the
				' next StartLoadingAsNeeded fills the lists with the new collections.
				lvGraphs.Graphs = Nothing
				lvGraphBackups.Graphs = Nothing

				'Set which set of global graphs to count as Backed up graphs
				If inModelMode Then
					' For a model that does not exist, both collections stay Nothing. The Graphs
					' getter then returns Nothing and recomputes on every access.
					If (Me.Model.Exists) Then
						itsBackedupGraphs = itsModel.GlobalGraphs
						itsMainGraphs = itsModel.Graphs
					Else
						itsBackedupGraphs = Nothing
						itsMainGraphs = Nothing
					End If
				Else
					'Add the graphs in APEnvironment.GraphDefaults to Backed up graphs and APEnvironment.Graphs to the User's graphs
					itsBackedupGraphs = APEnvironment.GraphDefaults
					itsMainGraphs = APEnvironment.Graphs
				End If

				lvGraphs.CheckBoxes = inModelMode
				lvGraphBackups.CheckBoxes = inModelMode
				lblCheckForRuntimeGraph.Visible = inModelMode

				Me.tbbSaveAsGlobal.Visible = inModelMode
				Me.tbbRestore.Visible = Not inModelMode
				Me.mnuGraphSaveAsGlobal.Visible = inModelMode
				Me.mnuSeparator1.Visible = inModelMode
				Me.itsBackedGraphsPanel.Visible = inModelMode
				Me.itsGraphListSplitter.Visible = inModelMode
				Me.mnuGraphRestore.Visible = Not inModelMode

				If (inModelMode) Then
					lvGraphs.ToBeCheckedList = itsModel.GraphsToBuild
					lvGraphBackups.ToBeCheckedList = itsModel.GlobalGraphsToBuild
					lblGraphsHeader.Text = ResourceFactory.GetString("GraphType.ModelSpecific")
					lblBackedupGraphHeader.Text = ResourceFactory.GetString("GraphType.Global")
				Else
					lvGraphs.ToBeCheckedList = Nothing
					lvGraphBackups.ToBeCheckedList = Nothing
					lblGraphsHeader.Text = ResourceFactory.GetString("GraphType.Global")
					lblBackedupGraphHeader.Text = String.Empty
				End If

				UpdateControls(lvGraphs)							'Set the controls to match
				UpdateControls(lvGraphBackups)						'Set the controls to match   

				Watch(itsBackedupGraphs, True)
				Watch(itsMainGraphs, True)
				' The editor stays disabled only in model mode for a model that does not exist.
				Me.Enabled = Not (inModelMode AndAlso Not itsModel.Exists)
			End SyncLock
		End Sub

		' Gets whether or not a load is being handled
		Private Function IsLoadBeingHandled(ByVal graphCollection As APGraphDirectoryCollection) As Boolean
			Dim handled As Boolean = False

			If Not (IsNothing(graphCollection)) Then
				SyncLock Me
					handled = itsLoadingGraphs.Contains(graphCollection)
				End SyncLock
			End If

			Return handled
		End Function

		' Sets if a load is being handled
		Private Sub SetLoadBeingHandled(ByVal graphCollection As APGraphDirectoryCollection, _
		 ByVal handled As Boolean)
			If Not (IsNothing(graphCollection)) Then
				SyncLock Me
					If itsLoadingGraphs.Contains(graphCollection) Then
						If Not handled Then
							itsLoadingGraphs.Remove(graphCollection)
						End If
					ElseIf (handled) Then
						' itsLoadingGraphs is used as a set keyed by collection reference. The
						' stored value is never read.
						itsLoadingGraphs(graphCollection) = Nothing
					End If
				End SyncLock
			End If
		End Sub

		' Starts a load if none is occuring.
		Private Sub StartLoading(ByVal loader As WaitCallback)
			Dim alreadyLoading As Boolean

			SyncLock Me
				' itsLoadingCount counts loaders that are queued or running. Only the step from 0
				' to 1 starts the progress animation, but every call still queues its own loader.
				' Example: two calls give a count of 2 and one animation thread, which runs until
				' both RunLoader calls have brought the count back to 0.
				alreadyLoading = (itsLoadingCount > 0)
				itsLoadingCount += 1

				If Not (alreadyLoading) Then
					lblGraphMessage.Text = ResourceFactory.GetString("LoadingGraph.Initial")
					ThreadPool.QueueUserWorkItem(New WaitCallback(AddressOf Me.DisplayProgress), Nothing)
				End If

				ThreadPool.QueueUserWorkItem(New WaitCallback(AddressOf Me.RunLoader), loader)
			End SyncLock
		End Sub

		' Runs the specified loader
		Private Sub RunLoader(ByVal state As Object)
			Dim loader As WaitCallback = DirectCast(state, WaitCallback)
			loader.Invoke(Nothing)

			SyncLock Me
				' This decrement comes only after the loader returns. DisplayProgress polls
				' IsLoading and takes the loading panel down once the count reaches 0.
				itsLoadingCount -= 1
			End SyncLock
		End Sub

		' Starts a load if one is needed and not in the process
		Private Function StartLoadingAsNeeded() As Boolean
			Dim loading As Boolean = False

			' Nothing starts while the editor is hidden; OnEnter and OnParentVisibleChanged call
			' this again. A needed load comes before populating, and populating is not queued
			' while any load runs.
			If (Me.Visible) Then
				If Me.NeedsLoad Then
					StartLoading(AddressOf Me.LoadGraphs)
					loading = True
				ElseIf Not (Me.IsLoading) Then
					If (Me.NeedsToPopulateLists) Then
						StartLoading(AddressOf Me.PopulateGraphs)
						loading = True
					Else
						UpdateDisplay(True)
					End If
				End If
			End If

			Return (loading)
		End Function

		' Loads the editor's graphs
		Public Overloads Sub LoadGraphs(ByVal state As Object)
			Dim editingModelGraphs As Boolean = False
			Dim populate As Boolean = False
			Dim envGraphs As APGraphDirectoryCollection
			Dim modelGraphs As APGraphDirectoryCollection

			SyncLock Me
				' The collections are copied under the lock because Model can be reassigned on the
				' UI thread while this pool thread is loading.
				envGraphs = itsMainGraphs
				modelGraphs = itsBackedupGraphs
				editingModelGraphs = Not IsNothing(itsModel)
			End SyncLock

			' If either collection is already being handled by another loader, this call does
			' nothing and leaves the work to that loader.
			If Not IsLoadBeingHandled(modelGraphs) AndAlso _
			 Not IsLoadBeingHandled(envGraphs) Then
				' Both collections are marked before loading. NeedsLoad then reports False for
				' them, so StartLoadingAsNeeded does not queue a second loader meanwhile.
				SetLoadBeingHandled(envGraphs, True)
				SetLoadBeingHandled(modelGraphs, True)

				' Load graphs for model and environemt
				If (editingModelGraphs) AndAlso _
				 Not IsNothing(modelGraphs) Then
					' Model graphs load first and only in model mode. In environment mode
					' itsBackedupGraphs holds the defaults, which this method does not load.
					LoadGraphs(modelGraphs)
				End If

				If Not IsNothing(envGraphs) Then
					LoadGraphs(envGraphs)
				End If

				SyncLock Me
					' The lists are populated only if neither collection was swapped during the
					' load. After a model change they belong to a newer load.
					populate = (itsMainGraphs Is envGraphs) AndAlso _
					 (itsBackedupGraphs Is modelGraphs)
					SetLoadBeingHandled(envGraphs, False)
					SetLoadBeingHandled(modelGraphs, False)
				End SyncLock

				' Populate graphs if needed
				If (populate) Then
					PopulateGraphs(state)
				End If
			End If

		End Sub

		' Ensures the collection is loaded
		Private Overloads Sub LoadGraphs(ByVal graphCollection As APGraphDirectoryCollection)
			If Not (graphCollection.HasLoadedGraphs) Then
				If Not (graphCollection.IsLoading) Then
					graphCollection.Load()
				Else
					' An empty SyncLock just waits until whichever thread holds SyncRoot releases
					' it. This method blocks that way instead of starting a second Load on a
					' collection that already reports IsLoading.
					SyncLock graphCollection.SyncRoot
					End SyncLock
				End If
			End If
		End Sub

		' Populates the editor's lists with graphs
		Public Overloads Sub PopulateGraphs(ByVal state As Object)
			Dim editingModelGraphs As Boolean = False
			Dim envGraphs As APGraphDirectoryCollection
			Dim modelGraphs As APGraphDirectoryCollection

			SyncLock Me
				envGraphs = itsMainGraphs
				modelGraphs = itsBackedupGraphs
				editingModelGraphs = Not IsNothing(itsModel)
			End SyncLock

			' Set the graphs
			UpdateText(lblGraphMessage, ResourceFactory.GetString("LoadingGraph.PopulatingLists"))

			' Each list is set only if its collection is still current. A model switch during the
			' load leaves the lists to the newer populate.
			If (itsMainGraphs Is envGraphs) Then
				SetGraphs(lvGraphs, envGraphs)
			End If

			If (itsBackedupGraphs Is modelGraphs) Then
				If (editingModelGraphs) Then
					SetGraphs(lvGraphBackups, modelGraphs)
				Else
					' In environment mode the read-only list stays empty, and NeedsToPopulateLists
					' ignores it then.
					SetGraphs(lvGraphBackups, Nothing)
				End If
			End If

			EnsureHasSelectionAndWarnIfNeeded()
		End Sub

		' Ensure the editor has a selection and warns about any missing graphs if editing model graphs
		Private Sub EnsureHasSelectionAndWarnIfNeeded()
			' This is called from a pool thread after populating. The selection and the warning
			' must run on the UI thread.
			If (Me.InvokeRequired) Then
				Me.Invoke(New MethodInvoker(AddressOf EnsureHasSelectionAndWarnIfNeeded))
			Else
				EnsureHasSelection()

				If (Me.EditingModelSpecificGraphs) Then
					lblGraphMessage.Text = ResourceFactory.GetString("LoadingGraph.CheckingGraphBuildLists")
					APEnvironment.WarnIfGraphsToBuildNotFound(itsModel, False)
				End If
			End If
		End Sub

		' Displays progress 
		Private Sub DisplayProgress(ByVal state As Object)
			Dim index As Integer = 0

			UpdateDisplay(False)

			' One more picture is shown every 200 ms. With nine boxes a full row takes about 1.8
			' s; then all are hidden and the cycle restarts.
			Do
				UpdateVisibility(itsPictureBoxes(index), True)
				Thread.Sleep(200)
				index += 1

				If (index = itsPictureBoxes.Length) Then
					index = 0

					For Each picBx As PictureBox In itsPictureBoxes
						UpdateVisibility(picBx, False)
					Next
				End If
			Loop While Me.IsLoading

			' The editor panel returns only if nothing still needs loading. Otherwise the loading
			' panel stays up.
			UpdateDisplay(Not Me.NeedsLoad)

			' index is always below the box count here, because it resets to 0 on reaching it.
			' Hiding boxes 0 through index covers every box shown in the unfinished cycle.
			If index > 0 Then
				For pictIndex As Integer = 0 To index
					UpdateVisibility(itsPictureBoxes(pictIndex), False)
				Next
			End If
		End Sub

		' Update the icon visibility
		Private Sub UpdateVisibility(ByVal ctrl As Control, _
		 ByVal visible As Boolean, Optional ByVal waitTillComplete As Boolean = False)
			' The check is made on the editor, not on ctrl: a hidden panel or picture has no handle
			' yet, and showing it from a pool thread would make its handle on that thread.
			If Not Me.InvokeRequired Then
				ctrl.Visible = visible
			Else
				Dim handler As New UpdateVisibilityHandler(AddressOf UpdateVisibility)

				' The panel swap waits, so the loading panel is visible before Refresh. The
				' animation posts with BeginInvoke, so its 200 ms timing is not held up by the UI
				' thread.
				If (waitTillComplete) Then
					Me.Invoke(handler, New Object() {ctrl, visible, waitTillComplete})
				Else
					Me.BeginInvoke(handler, New Object() {ctrl, visible, waitTillComplete})
				End If
			End If
		End Sub

		' Update the message
		Private Shared Sub UpdateText(ByVal ctrl As Control, ByVal text As String)
			If Not ctrl.InvokeRequired Then
				ctrl.Text = text
			Else
				Dim handler As New UpdateTextHandler(AddressOf UpdateText)
				ctrl.Invoke(handler, New Object() {ctrl, text})
			End If
		End Sub

		' Set the graph list
		Private Sub SetGraphs(ByVal listView As APGraphListView, ByVal graphCollection As APGraphCollection)
			If Not (listView.InvokeRequired) Then
				listView.Graphs = graphCollection
			Else
				Dim handler As New SetGraphsHandler(AddressOf SetGraphs)
				listView.Invoke(handler, New Object() {listView, graphCollection})
			End If
		End Sub

		' Shows either the display or editing panel
		Private Sub UpdateDisplay(ByVal editing As Boolean)
			If editing Then
				UpdateVisibility(pnlEditor, True, True)
				UpdateVisibility(pnlLoadingGraphDetails, False, True)
			Else
				UpdateVisibility(pnlLoadingGraphDetails, True, True)
				UpdateVisibility(pnlEditor, False, True)
				Refresh(pnlLoadingGraphDetails)
			End If
		End Sub

		' Refreshes the control with either an invoke or just a local update
		Private Overloads Sub Refresh(ByVal ctrl As Control)
			If Not ctrl.InvokeRequired Then
				ctrl.Refresh()
			Else
				Dim handler As New RefreshHandler(AddressOf Refresh)
				ctrl.Invoke(handler, New Object() {ctrl})
			End If
		End Sub

		' Handles when the user clicks on the editor
		Protected Overloads Overrides Sub OnEnter(ByVal e As System.EventArgs)
			MyBase.OnEnter(e)
			StartLoadingAsNeeded()
		End Sub

		' Handles when the display changes 
		Protected Overloads Overrides Sub OnParentVisibleChanged(ByVal e As System.EventArgs)
			MyBase.OnParentVisibleChanged(e)
			StartLoadingAsNeeded()
		End Sub

		' Displays general information about the graph
		Public Sub DisplayGeneral(ByVal name As String, ByVal description As String, ByVal useNameAsTitle As Boolean)
			With Me.txtProperties
				.SelectionFont = TITLE_FONT
				.AppendText(name & ControlChars.NewLine & ControlChars.NewLine)
				.SelectionFont = SECTION_FONT
				.SelectionIndent = 15

				If IsNothing(description) OrElse description.Length = 0 Then
					description = ResourceFactory.GetString("GraphDetails.NoDescription")
				End If

				.AppendText(description & ControlChars.NewLine & ControlChars.NewLine)
			End With
		End Sub

		' Display run time information if necessary
		Public Sub DisplayRuntime(ByVal runtimeGraph As Boolean, ByVal refreshRate As Decimal)
			If (runtimeGraph) Then
				With Me.txtProperties
					Dim runtimeInfo As String
					.SelectionFont = SECTION_FONT
					.SelectionIndent = 15
					runtimeInfo = ResourceFactory.Format("GraphDetails.RuntimeInfo", refreshRate)
					.AppendText(runtimeInfo & ControlChars.NewLine & _
					 ControlChars.NewLine)
				End With
			End If
		End Sub

		' Builds the text for the statistics
		Public Sub DisplayStats(ByVal stats As APStatisticGroupCollection)
			With Me.txtProperties
				.SelectionFont = SECTION_FONT_HEADER
				.SelectionIndent = 15
				.AppendText(ResourceFactory.GetString("GraphDetails.Statistics") & ":" & ControlChars.NewLine)
				.SelectionFont = SECTION_FONT
				.SelectionIndent = 30
				Dim stat As APStatisticGroup

				For Each stat In stats
					.SelectionFont = SECTION_FONT_ITALIC
					.AppendText(stat.Statistic.Name(Me.EntityStatisticNameType))

					If Not IsNothing(stat.RelatedEntity) Then
						.SelectionFont = SECTION_FONT
						.AppendText(" for all ")
						.SelectionFont = SECTION_FONT_UNDERLINED
						.AppendText(stat.RelatedEntity.Name(Me.EntityStatisticNameType))
					End If

					.SelectionFont = SECTION_FONT
					.AppendText(" for ")

					' Each statistic gets one line, for example: statistic for all related for all
					' type "name". The factory type takes "the", and other types take no article.
					If stat.IsTrackAll Then
						.AppendText("all ")
					ElseIf Object.ReferenceEquals(stat.EntityType, APEntityType.FACTORY) Then
						.AppendText("the ")
					End If

					.SelectionFont = SECTION_FONT_BOLD
					.AppendText(stat.EntityType.Name(Me.EntityStatisticNameType))

					If (stat.EntityName.Length > 0) Then
						.SelectionFont = SECTION_FONT_ITALIC
						.AppendText(" """ & stat.EntityName & """")
					End If

					.AppendText(ControlChars.NewLine)
				Next
			End With

			Me.txtProperties.AppendText(ControlChars.NewLine)
		End Sub

		' Displays sampling information
		Public Sub DisplaySampling(ByVal sampling As IContinuousReportSampling)
			With Me.txtProperties
				.SelectionFont = SECTION_FONT_HEADER
				.SelectionIndent = 15
				.AppendText(ResourceFactory.GetString("GraphDetails.Sampling") & ":" & ControlChars.NewLine)
				.SelectionFont = SECTION_FONT
				.SelectionIndent = 30
				Dim samplingText As String = String.Empty

				' Any other sampling type gives an empty line under the heading.
				If TypeOf sampling Is IntervalSampling Then
					Dim interval As IntervalSampling = DirectCast(sampling, IntervalSampling)
					samplingText = ResourceFactory.Format("GraphDetails.Sampling.Interval", _
					interval.Amount, interval.UnitName)
				ElseIf TypeOf sampling Is EventSampling Then
					Dim eventSampling As EventSampling = DirectCast(sampling, EventSampling)
					samplingText = ResourceFactory.Format("GraphDetails.Sampling.Event", _
					eventSampling.Notification.Name(Me.NotificationNameType))
				End If

				.AppendText(samplingText & ControlChars.NewLine)
			End With
		End Sub

#End Region

#Region "Event Handlers"

		' Handles when the current graph item is refreshed
		Private Sub OnCurrentGraphItemRefreshed(ByVal sender As Object, ByVal e As EventArgs)
			Dim item As APGraphListViewItem = DirectCast(sender, APGraphListViewItem)

			' The graph is redrawn only while this item's graph is still the one on display, for
			' example after a rename refreshes the item.
			If item.Graph Is Me.CurrentGraph Then
				Me.DisplayGraph(DirectCast(item.Graph, APContinuousReportGraphDef))
			End If
		End Sub

		'Handles changing the current graph items
		Private Sub GraphListViewSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
			Dim activeList As APGraphListView = DirectCast(sender, APGraphListView)
			Dim inactiveList As APGraphListView

			' The list that raised the event becomes the source of the current graph, and the
			' other list's selection is cleared.
			If activeList Is lvGraphs Then
				inactiveList = lvGraphBackups
			Else
				inactiveList = lvGraphs
			End If

			SetCurrentGraph(activeList, inactiveList)
		End Sub

		' Handles the double click
		Private Sub lvGraphs_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvGraphs.DoubleClick
			mnuGraphProperties.PerformClick()
		End Sub

		' Handles the double click
		Private Sub lvGraphBackups_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvGraphBackups.DoubleClick
			mnuROGraphProperties.PerformClick()
		End Sub

		' Handles the user pressing the enter and delete keys when items are selected in the named listview
		Private Sub lvGraph_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles lvGraphs.KeyDown
			Select Case e.KeyCode
				Case Keys.Enter
					mnuGraphProperties.PerformClick()
					e.Handled = True

				Case Keys.Delete
					mnuGraphDelete.PerformClick()
					e.Handled = True
			End Select
		End Sub

		' Handles the user pressing the enter and delete keys when items are selected in the named listview
		Private Sub lvGraphBackups_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles lvGraphBackups.KeyDown
			Select Case e.KeyCode
				Case Keys.Enter
					mnuROGraphProperties.PerformClick()
					e.Handled = True

				Case Keys.Delete
					mnuROGraphRemove.PerformClick()
					e.Handled = True
			End Select
		End Sub

		' Handles an edit finishing
		Private Sub lvGraphs_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lvGraphs.AfterLabelEdit
			' Label is Nothing when the user cancels the edit, so there is nothing to do.
			If IsNothing(e.Label) Then
				Return
			End If

			Try
				Dim item As APGraphListViewItem = lvGraphs.Items(e.Item)
				Dim newName As String = e.Label.Trim()

				' An unchanged name cancels the edit. Example: " Sales " trims to the existing
				' "Sales", so the label reverts. Any failure also cancels, so the item keeps its
				' old name.
				If newName <> item.Text Then
					ValidateFileName(newName)
					Me.Graphs.Rename(item.Text, newName)
				Else
					e.CancelEdit = True
				End If

			Catch ex As Exception
				e.CancelEdit = True
				ReportError(ex)
			End Try
		End Sub

		' Handles a change in the editor options
		Private Sub OnOptionChanged(ByVal sender As Object, ByVal e As EventArgs)
			' The details text uses the options' name types, so any option change redraws the
			' current graph. Nothing clears the display.
			DisplayGraph(itsCurrentGraph)
		End Sub

		' Handles the model's path changing
		Private Sub OnModelPathChanged(ByVal sender As Object, ByVal e As EventArgs)
			If Not Me.InvokeRequired Then
				Dim changedModel As APModel = DirectCast(sender, APModel)
				UpdateAndPopulateAvailableGraphs(changedModel)
			Else
				Dim handler As New EventHandler(AddressOf OnModelPathChanged)
				Me.Invoke(handler, New Object() {sender, e})
			End If
		End Sub

		' Handles the creation of a new graph
		Private Sub mnuGraphNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuGraphNew.Click
			Me.NewGraph()
		End Sub

		' Duplicates the selected local graphs
		Private Sub mnuGraphDuplicate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuGraphDuplicate.Click
			DuplicateGraphs(lvGraphs.SelectedItems)
		End Sub

		' Duplicates the selected model graphs
		Private Sub mnuROGraphDuplicate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuROGraphDuplicate.Click
			DuplicateGraphs(lvGraphBackups.SelectedItems)
		End Sub

		' Deletes the specified local graphs
		Private Sub mnuGraphDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuGraphDelete.Click
			DeleteGraphs(lvGraphs.SelectedItems)
		End Sub

		' Deletes the specified model graphs
		Private Sub mnuROGraphDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuROGraphRemove.Click
			DeleteGraphs(lvGraphBackups.SelectedItems)
		End Sub

		' Handles the displaying of the current graph's properties
		Private Sub mnuGraphProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGraphProperties.Click
			Me.ShowProperties()
		End Sub

		' Handles the displaying of the current graph's properties
		Private Sub mnuROGraphProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuROGraphProperties.Click
			Dim graphT As APContinuousReportGraphDef = Me.CurrentGraph
			If Not (IsNothing(graphT)) Then
				' The read-only graph is cloned, so ShowProperties treats it as a new graph and a
				' commit lands in the editable list. The original is left untouched.
				Me.ShowProperties(graphT.CloneContinuousReportGraphDef())
			End If
		End Sub

		' Handles changing the name of a graph
		Private Sub mnuGraphRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGraphRename.Click
			Dim item As APGraphListViewItem = SelectedGraphItem

			If Not (IsNothing(item)) Then
				item.BeginEdit()
			End If
		End Sub

		' Saves the selected local graphs as a global graph
		Private Sub mnuSaveAsGlobal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGraphSaveAsGlobal.Click
			SaveGraphsAsGlobal(lvGraphs.SelectedItems)
		End Sub

		' Handles restoring the default graph
		Private Sub mnuRestoreGraphs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGraphRestore.Click, mnuROGraphRestore.Click
			RestoreGraphs()
		End Sub

		' Handles a graph collection being reset
		Private Sub OnGraphsReset(ByVal sender As Object, ByVal e As ListChangedEventArgs)
			' Only a full Reset reloads. Events from collections no longer in use are ignored.
			If (e.ListChangedType = ListChangedType.Reset) Then
				Dim changedGraphs As APGraphCollection = DirectCast(sender, APGraphCollection)

				If (Me.IsMonitoringGraphCollection(changedGraphs)) Then
					Me.StartLoadingAsNeeded()
				End If
			End If
		End Sub

		' Handles a graph loading
		Private Sub OnLoadingGraph(ByVal sender As Object, ByVal e As LoadingGraphEventArgs)
			Dim loadingGraphs As APGraphDirectoryCollection = _
			 DirectCast(sender, APGraphDirectoryCollection)

			If (IsMonitoringGraphCollection(loadingGraphs)) Then
				UpdateText(lblGraphMessage, ResourceFactory.Format("LoadingGraph.LoadProgressFormat", e.GraphName))
			End If
		End Sub

		' Determines if monitoring a particular graph collection
		Private Function IsMonitoringGraphCollection(ByVal graphCollection As APGraphCollection) As Boolean
			Dim monitoring As Boolean = False

			' The read-only collection counts only in model mode, matching what is loaded and
			' populated.
			monitoring = (graphCollection Is itsMainGraphs)

			If EditingModelSpecificGraphs Then
				monitoring = (monitoring OrElse (graphCollection Is itsBackedupGraphs))
			End If

			Return monitoring
		End Function

#End Region

#Region "Watching"
		Private Sub Watch(ByVal watchedOptions As APGraphEditorOptions, Optional ByVal monitor As Boolean = True)
			If (watchedOptions Is Nothing) Then Return

			With watchedOptions
				If (monitor) Then
					AddHandler .DateFormatChanged, AddressOf OnOptionChanged
					AddHandler .EntityStatisticNameTypeChanged, AddressOf OnOptionChanged
					AddHandler .NotificationNameTypeChanged, AddressOf OnOptionChanged
					AddHandler .StatisticGroupAllOptionChanged, AddressOf OnOptionChanged
				Else
					RemoveHandler .DateFormatChanged, AddressOf OnOptionChanged
					RemoveHandler .EntityStatisticNameTypeChanged, AddressOf OnOptionChanged
					RemoveHandler .NotificationNameTypeChanged, AddressOf OnOptionChanged
					RemoveHandler .StatisticGroupAllOptionChanged, AddressOf OnOptionChanged
				End If
			End With
		End Sub

		'Add/remove the watch to see when a graph changes its name 
		Private Sub Watch(ByVal item As APGraphListViewItem, Optional ByVal monitor As Boolean = True)
			If item Is Nothing Then Return

			With item
				If monitor Then
					AddHandler .Refreshed, AddressOf OnCurrentGraphItemRefreshed
				Else
					RemoveHandler .Refreshed, AddressOf OnCurrentGraphItemRefreshed
				End If
			End With
		End Sub

		' Watches for list view item changes
		Private Sub Watch(ByVal listView As APGraphListView, Optional ByVal monitor As Boolean = True)
			If (monitor) Then
				AddHandler listView.SelectedIndexChanged, AddressOf GraphListViewSelectedIndexChanged
			Else
				RemoveHandler listView.SelectedIndexChanged, AddressOf GraphListViewSelectedIndexChanged
			End If
		End Sub

		' Sets for receiving notifications
		Private Sub Watch(ByVal graphCollection As APGraphCollection, ByVal monitor As Boolean)
			If graphCollection Is Nothing Then Return

			If (monitor) Then
				AddHandler graphCollection.ListChanged, AddressOf OnGraphsReset

				If TypeOf graphCollection Is APGraphDirectoryCollection Then
					With DirectCast(graphCollection, APGraphDirectoryCollection)
						AddHandler .LoadingGraph, AddressOf OnLoadingGraph
					End With
				End If
			Else
				RemoveHandler graphCollection.ListChanged, AddressOf OnGraphsReset

				If TypeOf graphCollection Is APGraphDirectoryCollection Then
					With DirectCast(graphCollection, APGraphDirectoryCollection)
						RemoveHandler .LoadingGraph, AddressOf OnLoadingGraph
					End With
				End If
			End If
		End Sub
#End Region

		' Provides a handler for refreshing a control
		Private Delegate Sub RefreshHandler(ByVal ctrl As Control)

		' Provides a handler for setting the graph list view
		Private Delegate Sub SetGraphsHandler(ByVal listView As APGraphListView, ByVal graphCollection As APGraphCollection)

		' Provides a handler for updating the visibility of a control
		Private Delegate Sub UpdateVisibilityHandler(ByVal ctrl As Control, ByVal visible As Boolean, ByVal waitTillComplete As Boolean)

		' Provides a handler for updating an control's text
		Private Delegate Sub UpdateTextHandler(ByVal ctrl As Control, ByVal text As String)
	End Class
End Namespace
