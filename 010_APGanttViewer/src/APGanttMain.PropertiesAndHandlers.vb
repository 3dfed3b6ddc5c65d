' Main window of the Gantt viewer: the constructor shows a splash screen, prepares the default
' directories, takes a file name from the command line and creates the window handle, and Load
' then reads the configuration and previous-entity lists, opens that file and applies the saved
' window size. Open runs are kept in myRunList by name and color schemes in m_AllColorSchemes.
' Choosing a run in cboRuns makes it ActiveGC, resyncs the color scheme and refills the entity
' tabs. Entities move from the tab lists into lstSelected, where they can be reordered by buttons
' or drag and drop, and cmdDraw opens a new APGanttView for them. On closing, changed global
' schemes, the mode, the previous entities and the configuration are written back.
Imports System.Threading
Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports ZalvaNexAP.Applications.Common
Imports ZalvaNexAP.Applications.Gantt
Imports ZalvaNexAP.Applications.Gantt.Controls
Imports Dalrinor.ZalvaNexAP.UI

Partial Public Class APGanttMain
	Inherits Form

	Private myColorSchemesInProgress As Integer = 0
	''' <summary>
	''' Run containers keyed by name; read by the default Ganttcontainer property and numbered by
	''' AssignRunIndex.
	''' </summary>
	Private myRunList As New Hashtable
	Private CurReadType As ReadType = 0
	''' <summary>
	''' Last number handed out by AssignRunIndex; zero means numbering has not started yet.
	''' </summary>
	Private runIndex As Integer = 0
	''' <summary>
	''' Stays False until Load has applied the saved size, so Resize does not store startup sizes
	''' into the configuration.
	''' </summary>
	Private myInitializedFlag As Boolean = False
	''' <summary>
	''' Color schemes; the cboRuns handler looks them up by scheme ID.
	''' </summary>
	Private m_AllColorSchemes As New Hashtable
	''' <summary>
	''' ID of the last global scheme chosen in cboColorScheme; zero turns off the fallback in the
	''' cboRuns handler.
	''' </summary>
	Private m_LastGlobalCSID As Int64 = 0
	Private myFindOnlyFlag As Boolean = False
	Private myOpenGanttViews As New ArrayList
	Private theArgFileName As String = String.Empty
	''' <summary>
	''' Counter behind GanttViewID.
	''' </summary>
	Private myGanttViewID As Int32 = 0
	Private FileControlsEnabled As Boolean = False
	''' <summary>
	''' While True, changes to the date pickers do not enable the draw button.
	''' </summary>
	Private InitializingDateTimePickers As Boolean = False
	Private myPrevEntities As Dictionary(Of String, List(Of String)) = New Dictionary(Of String, List(Of String))


	Public Sub New()

		Call APConstants.SetDateTimeFormat()

		' The splash is shown before InitializeComponent and held for 750 ms, and Load disposes of
		' it once startup ends.
		mySplashScreen = New SimGUISplash("Applied SimGanttViewer", System.Reflection.Assembly.GetExecutingAssembly.GetName.Version(), "Loading Options...")
		mySplashScreen.Show()
		Thread.Sleep(750)
		System.Diagnostics.Debug.Listeners.Add(New System.Diagnostics.TextWriterTraceListener(Console.Out)) ' USE COMMAND PROMPT WINDOW AS DEBUG OUTPUT WINDOW

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		If APGanttEnvironment.InitializeDefaultDirectories() = False Then
			' If the default directories cannot be set up, the process ends with exit code 1
			' before any handler is attached.
			Environment.Exit(1)
			Exit Sub
		End If

		' Index 0 is the program itself, so index 1 is the first user argument; any further
		' arguments are ignored.
		If Environment.GetCommandLineArgs.Length > 1 Then theArgFileName = Environment.GetCommandLineArgs(1)

		Randomize()

		' A width of -1 sizes the column to its longest item.
		lstSelected.Columns(0).Width = -1

		' Start holds the picker's latest allowed date and end its earliest, so the range begins
		' inverted.
		MySimStart = dtpGanttStart.MaxDate
		MySimEnd = dtpGanttEnd.MinDate

		' Attached before the handle is created, so the handler is in place before Load opens any
		' color scheme.
		AddHandler ColorScheme.OnColorSchemeIndexChanged, AddressOf OnColorSchemeIndexChanged_Handler

		' Under Mono, InvokeRequired is False on every thread until the handle's creation has
		' ended, and a form first shown without a handle raises HandleCreated and Load inside it.
		' Made here, the handle is complete when Load opens the color schemes and the run.
		CreateHandle()

	End Sub

	Public ReadOnly Property [PreviousEntities]() As Dictionary(Of String, List(Of String))
		Get
			Return myPrevEntities
		End Get
	End Property
	''' <summary>
	''' Returns the form's own Hashtable instance, so changes made by callers act on the live run
	''' list.
	''' </summary>
	Public ReadOnly Property [AllGanttContainers]() As Hashtable
		Get
			Return myRunList
		End Get
	End Property
	Public ReadOnly Property [AnyGanttViewOpen]() As Boolean
		Get
			Return myOpenGanttViews.Count > 0
		End Get
	End Property
	Public ReadOnly Property [AllColorSchemes]() As Hashtable
		Get
			Return m_AllColorSchemes
		End Get
	End Property
	Public ReadOnly Property [ColorSchemesInProgress]() As Integer
		Get
			Return myColorSchemesInProgress
		End Get
	End Property
	''' <summary>
	''' Every read increments the counter, so reads return 1, 2, 3 and so on, and any extra read
	''' uses up an ID.
	''' </summary>
	Public ReadOnly Property [GanttViewID]() As Int32
		Get
			myGanttViewID += 1
			Return myGanttViewID
		End Get
	End Property
	Public Property [FindOnly]() As Boolean
		Get
			Return myFindOnlyFlag
		End Get
		Set(ByVal [Value] As Boolean)
			myFindOnlyFlag = Value
		End Set
	End Property
	''' <summary>
	''' Nothing when no scheme is selected; the cast fails if the item is not an APColorScheme.
	''' </summary>
	Public ReadOnly Property [SelectedColorScheme]() As APColorScheme
		Get
			Return CType(cboColorScheme.SelectedItem, APColorScheme)
		End Get
	End Property
	''' <summary>
	''' A missing name gives Nothing, since the Hashtable returns Nothing for an absent key.
	''' </summary>
	Default Public ReadOnly Property [Ganttcontainer](ByVal name As String) As APGanttContainer
		Get
			Return CType(myRunList(name), APGanttContainer)
		End Get
	End Property
	''' <summary>
	''' Reading this has side effects. On the first call with three runs open, they are numbered 1
	''' to 3 in Hashtable order, cboRuns is rebuilt from them and 4 is returned, and later calls
	''' return 5, 6 and so on. With no runs open it returns 0 and stays in the first branch for the
	''' next call.
	''' </summary>
	Public ReadOnly Property [AssignRunIndex]() As Integer
		Get
			If runIndex = 0 Then
				If myRunList.Keys.Count > 0 Then
					Me.cboRuns.Items.Clear()
					Dim myGC As APGanttContainer
					For Each myGC In myRunList.Values
						runIndex += 1
						myGC.Index = runIndex
						Me.cboRuns.Items.Add(myGC)
					Next
					runIndex += 1
				End If
			Else
				runIndex += 1
			End If
			Return runIndex
		End Get
	End Property
	Public ReadOnly Property [OpenRunCount]() As Integer
		Get
			Return myRunList.Keys.Count
		End Get
	End Property
	''' <summary>
	''' Walks every scheme and counts only those marked global.
	''' </summary>
	Public ReadOnly Property [GlobalColorSchemeCount]() As Integer
		Get
			Dim cnt As Integer = 0
			Dim myCS As APColorScheme
			For Each myCS In m_AllColorSchemes.Values
				If myCS.IsGlobalColorScheme Then cnt += 1
			Next
			Return cnt
		End Get
	End Property
	''' <summary>
	''' Assign through this property, not m_ActiveGC, so the Save Gantt Details menu stays enabled
	''' only while a run is active.
	''' </summary>
	Private Property [ActiveGC]() As APGanttContainer
		Get
			Return m_ActiveGC
		End Get
		Set(ByVal [Value] As APGanttContainer)
			m_ActiveGC = [Value]
			Me.mnuSaveGanttDetails.Enabled = Not IsNothing(m_ActiveGC)
		End Set
	End Property

	''' <summary>
	''' The configuration is read first, so it is in place when the window size is applied.
	''' </summary>
	Private Sub APGanttMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		mySplashScreen.Message = "Reading Configuration File..."
		APGanttConfig.ReadConfigFile(Me)
		mySplashScreen.Message = "Reading Previous Entities File..."
		APGanttConfig.ReadPreviousEntitiesFile(Me)
		' The command-line file opens only after the configuration and previous entities have been
		' read.
		If theArgFileName <> String.Empty Then Me.OpenGanttFile(theArgFileName)
		Me.Size = APGanttConfig.MainWinSize
		' Setting Size above raises Resize while this flag is still False, so nothing is stored;
		' maximizing afterwards stores nothing either, because Resize records the size only in the
		' Normal state.
		myInitializedFlag = True
		If APGanttConfig.WindowMaximized Then
			Me.WindowState = FormWindowState.Maximized
		End If
		mySplashScreen.Dispose()
	End Sub

	Private Sub tbGanttMain_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbGanttMain.ButtonClick
		If e.Button Is cmdOpen Then
			Me.OpenGanttFile("")
		ElseIf e.Button Is cmdOpenCS Then
			Me.OpenColorScheme()
		ElseIf e.Button Is cmdGrid Then
			ShowAPGanttOptionsDialog("tabGrid")
		ElseIf e.Button Is cmdColor Then
			ShowColorSchemeEditor(Nothing)
		ElseIf e.Button Is cmdSize Then
			ShowAPGanttOptionsDialog("tabSize")
		End If
	End Sub

	Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
		FindNextEntity(False)
	End Sub

	Private Sub btnFindAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindAll.Click
		FindNextEntity(True)
	End Sub

	Private Sub txtFind_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFind.TextChanged
		' Both find buttons are enabled only when the box is editable and holds non-blank text; a
		' read-only box disables them even with text.
		If Not (txtFind.ReadOnly) AndAlso (txtFind.Text.Trim <> String.Empty) Then
			Me.btnFindNext.Enabled = True
			Me.btnFindAll.Enabled = True
		Else
			Me.btnFindNext.Enabled = False
			Me.btnFindAll.Enabled = False
		End If
	End Sub

	''' <summary>
	''' The previous-entity list is replaced by the current selection before the mode and scheme
	''' checks, so it is updated even when no chart is drawn.
	''' </summary>
	Private Sub cmdDraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDraw.Click
		If lstSelected.Items.Count > 0 Then
			Me.ClearPrevEntities()
			Dim myEntities As New ArrayList
			Dim myItem As APListViewItem
			For Each myItem In lstSelected.Items
				Me.AddPrevEntity(myItem.Entity)
				myEntities.Add(myItem.Entity)
			Next
			' Previous is offered only if Remove All is enabled, entities were recorded and a run
			' is active.
			Me.btnPrev.Enabled = (cmdRemoveAll.Enabled AndAlso (myPrevEntities.Keys.Count > 0) AndAlso Not (IsNothing(ActiveGC)))
			Try
				' The checks throw so that one Catch can report the problem and leave before any
				' view is built; a missing mode or scheme selection falls back to the first item.
				If cboMode.Items.Count < 1 Then Throw New NotSupportedException("There are no modes available to display in the Gantt Chart")
				If cboColorScheme.Items.Count < 1 Then Throw New NotSupportedException("There are no Color Schemes available to paint the Gantt Chart")
				If cboMode.SelectedIndex < 0 Then cboMode.SelectedIndex = 0
				If cboColorScheme.SelectedIndex < 0 Then cboColorScheme.SelectedIndex = 0
			Catch ex As Exception
				MsgBox(ex.Message, MsgBoxStyle.Critical, "Applied SimGanttViewer")
				Exit Sub
			End Try
			' Each click builds a new modeless view from the current picker dates, mode text and
			' scheme.
			Dim myGanttView As New APGanttView(Me, myEntities, dtpGanttStart.Value, dtpGanttEnd.Value, cboMode.Text, SelectedColorScheme, Nothing)
			myGanttView.Show()
		Else
			MsgBox("You must select at least one entity before a Gantt Chart can be created.", MsgBoxStyle.Information, "Applied SimGanttViewer")
		End If
	End Sub

	Private Sub txtFind_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFind.KeyPress
		If e.KeyChar = vbCr Then
			' Marking the key handled keeps the Enter character out of the text box before Find
			' Next runs.
			e.Handled = True
			Me.cmdFind_Click(sender, New System.EventArgs())
		End If
	End Sub

	Private Sub cboRuns_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRuns.SelectedIndexChanged
		' While cboRuns is disabled, the selection can change without switching runs, but the file
		' name box below is still refreshed.
		If cboRuns.Enabled Then
			Dim myGC As APGanttContainer = CType(cboRuns.SelectedItem, APGanttContainer)
			' Reselecting the active run leaves at once, skipping the file name refresh as well.
			If myGC Is ActiveGC Then Exit Sub
			' The run's own scheme wins; failing that, if a non-global scheme is showing and a
			' global one was chosen before, that global scheme is restored. Setting SelectedItem
			' raises cboColorScheme's handler.
			If Not IsNothing(myGC.ColorScheme) Then
				cboColorScheme.SelectedItem = CType(myGC.ColorScheme, APColorScheme)
			ElseIf Not IsNothing(cboColorScheme.SelectedItem) AndAlso CType(cboColorScheme.SelectedItem, APColorScheme).IsGlobalColorScheme = False AndAlso m_LastGlobalCSID > 0 Then
				Dim myCS As APColorScheme = CType(m_AllColorSchemes.Item(m_LastGlobalCSID), APColorScheme)
				If Not IsNothing(myCS) Then
					cboColorScheme.SelectedItem = myCS
				End If
			End If

			ActiveGC = myGC
			' The tab pages are cleared before the new run's entities fill them.
			ClearAllTabPages(False)
			PopulateEntityLists(ActiveGC)

		End If
		If Not IsNothing(ActiveGC) Then
			Me.txtFileName.Text = ActiveGC.FileName
			ToolTip1.SetToolTip(Me.txtFileName, txtFileName.Text)
			SetDateTimePickerValues(False)
		Else
			Me.txtFileName.Text = String.Empty
			ToolTip1.SetToolTip(Me.txtFileName, String.Empty)
		End If
		SetLaunchSchedMgrEnabled()
	End Sub

	Private Sub cboColorScheme_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboColorScheme.SelectedIndexChanged
		If Not IsNothing(cboColorScheme.SelectedItem) Then
			Dim myCS As APColorScheme = CType(cboColorScheme.SelectedItem, APColorScheme)
			' Only global schemes are remembered, so choosing a non-global one keeps the last
			' global ID.
			If myCS.IsGlobalColorScheme Then
				m_LastGlobalCSID = myCS.ID
			End If
		End If
		EnableDisableCloseColorSchemeControls()
	End Sub

	Private Sub lstSelected_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstSelected.ItemDrag
		' The selected items are copied in selection order under the custom format
		' "APListViewItem()", which DragEnter and DragDrop check; sender is used late-bound.
		Dim arrItems(sender.SelectedItems.Count - 1) As APListViewItem
		Dim i As Integer = 0
		Dim lvi As APListViewItem
		For Each lvi In sender.SelectedItems
			arrItems(i) = lvi
			i += 1
		Next
		sender.DoDragDrop(New DataObject("APListViewItem()", arrItems), DragDropEffects.Move)
	End Sub

	Private Sub lstSelected_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSelected.DragEnter

		If e.Data.GetDataPresent("APListViewItem()") Then
			e.Effect = DragDropEffects.Move
		Else
			e.Effect = DragDropEffects.None
		End If
	End Sub

	Private Sub lstSelected_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSelected.DragDrop
		' Sorting is turned off first so the inserted order is kept.
		lstSelected.Sorting = SortOrder.None
		Dim arrItems() As APListViewItem = CType(e.Data.GetData("APListViewItem()"), APListViewItem())
		Dim i As Integer = 0

		' Find the Item
		Dim clientPoint As Point = lstSelected.PointToClient(New Point(e.X, e.Y))
		Dim dragToItem As APListViewItem = lstSelected.GetItemAt(clientPoint.X, clientPoint.Y)

		lstSelected.BeginUpdate()

		' Dragged items are removed before the drop index is read, so it is the target's position
		' after removal. With A B C D, dropping B and D on A leaves A C, dropIndex is 0, and
		' inserting gives B D A C. A drop on empty space appends the items at the end.
		For Each item As APListViewItem In arrItems
			If item IsNot dragToItem Then lstSelected.Items.Remove(item)
		Next

		If IsNothing(dragToItem) Then
			For Each item As APListViewItem In arrItems
				lstSelected.Items.Add(item)
			Next
		Else
			' Insert The Item(s)
			Dim dropIndex As Integer = dragToItem.Index
			For Each item As APListViewItem In arrItems
				If item IsNot dragToItem Then
					lstSelected.Items.Insert(dropIndex, item)
					dropIndex += 1
				End If
			Next
		End If

		lstSelected.EndUpdate()
	End Sub

	''' <summary>
	''' Scrolling while dragging brings the neighbors of the hovered item into view, so the list
	''' scrolls in either direction.
	''' </summary>
	Private Sub lstSelected_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstSelected.DragOver
		Dim clientPoint As Point = lstSelected.PointToClient(New Point(e.X, e.Y))
		Dim dragToItem As ListViewItem = lstSelected.GetItemAt(clientPoint.X, clientPoint.Y)
		If IsNothing(dragToItem) Then Exit Sub
		Dim dragToIndex As Integer = dragToItem.Index
		' The last item has no following neighbor, so nothing is scrolled there.
		If dragToIndex >= lstSelected.Items.Count - 1 Then Exit Sub
		If dragToIndex > 0 Then lstSelected.Items.Item(dragToIndex - 1).EnsureVisible()
		lstSelected.Items.Item(dragToIndex + 1).EnsureVisible()
	End Sub

	Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
		Me.Close()
	End Sub

	Private Sub mnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptions.Click
		ShowAPGanttOptionsDialog("")
	End Sub

	Private Sub mnuSaveGanttDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveGanttDetails.Click
		Dim saveDetailsForm As APWriteGanttDetails = New APWriteGanttDetails(ActiveGC)
		saveDetailsForm.ShowDialog()
		saveDetailsForm.Dispose()
	End Sub

	Private Sub mnuAPGantt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAPGantt.Click
		Try
			Dim currAssemblyPath As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath)

			' The help file is looked for in the parent of the program's folder: with the program
			' in X\bin, the path is X\asap\help\apgantt.chm. It is opened through its file
			' association.
			Dim myHelpFile As String = Path.Combine(currAssemblyPath.Substring(0, currAssemblyPath.LastIndexOf(System.IO.Path.DirectorySeparatorChar)), "asap\help\apgantt.chm")
			If File.Exists(myHelpFile) Then
				System.Diagnostics.Process.Start(myHelpFile)
			Else
				MsgBox(APMessages.MissingHelpFile(myHelpFile), MsgBoxStyle.Exclamation, "Applied SimGanttViewer")
			End If
		Catch ex As Exception
			MsgBox("Unable to launch SimGanttViewer Help." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Applied SimGanttViewer")
		End Try
	End Sub

	Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
		Dim myAboutDlg As SimGUIAbout = New SimGUIAbout("Applied SimGanttViewer", System.Reflection.Assembly.GetExecutingAssembly.GetName.Version())
		myAboutDlg.Show()
	End Sub

	Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
		If Not IsNothing(tabGanttMain.SelectedTab) Then
			' Each entity tab page must hold its ListBox as Controls(0), or the cast fails.
			Dim lst As ListBox = CType(tabGanttMain.SelectedTab.Controls(0), ListBox)
			AddEntitiesToSelectList(lst.SelectedItems)
		End If
	End Sub

	Private Sub cmdAddAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddAll.Click
		If Not IsNothing(tabGanttMain.SelectedTab) Then
			Dim lst As ListBox = CType(tabGanttMain.SelectedTab.Controls(0), ListBox)
			AddEntitiesToSelectList(lst.Items)
		End If
	End Sub

	Private Sub lstSelMnuSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSelMnuSort.Click
		lstSelected.BeginUpdate()
		lstSelected.Sorting = SortOrder.Ascending
		lstSelected.Sort()
		lstSelected.EndUpdate()
	End Sub

	''' <summary>
	''' The Remove button, the context-menu Delete item and a double-click share this handler.
	''' </summary>
	Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click, lstSelMnuDelete.Click, lstSelected.DoubleClick
		RemoveSelectedItems()
	End Sub

	Private Sub cmdRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveAll.Click
		RemoveAllSelectedEntities()
	End Sub

	Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click
		SelectPreviousEntities()
	End Sub

	Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
		' Items are moved from the top down, each up by one: selections at 2 and 3 end at 1 and 2.
		' When one is already at index 0 the loop stops, so a block at the top stays put.
		lstSelected.Sorting = SortOrder.None
		Dim lvi As APListViewItem
		For Each lvi In lstSelected.SelectedItems
			Dim ndx As Integer = lvi.Index
			If ndx = 0 Then Exit For
			lstSelected.Items.Remove(lvi)
			lstSelected.Items.Insert(ndx - 1, lvi)
			lvi.EnsureVisible()
		Next
	End Sub

	Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
		lstSelected.Sorting = SortOrder.None
		Dim lvi As APListViewItem
		' Walking from the last selected item up lets the lower item move first, so an upper item
		' never jumps over it; reaching the bottom ends the handler.
		For i As Integer = lstSelected.SelectedItems.Count - 1 To 0 Step -1
			lvi = CType(lstSelected.SelectedItems.Item(i), APListViewItem)
			Dim ndx As Integer = lvi.Index
			If ndx = lstSelected.Items.Count - 1 Then Exit Sub
			lstSelected.Items.Remove(lvi)
			lstSelected.Items.Insert(ndx + 1, lvi)
			lvi.EnsureVisible()
		Next
	End Sub

	Private Sub dtpGanttStartEnd_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpGanttStart.ValueChanged, dtpGanttEnd.ValueChanged
		' Both pickers share this handler, and changes made while the pickers are being
		' initialized are ignored.
		If InitializingDateTimePickers Then Exit Sub
		EnableDrawButton(True)
	End Sub

	Private Sub mnuOpenGantt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOpenGantt.Click
		OpenGanttFile("")
	End Sub

	Private Sub mnuOpenColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOpenColor.Click
		OpenColorScheme()
	End Sub

	Private Sub mnuCloseGantt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCloseGantt.Click
		Me.Refresh()
		CloseRunAndDeleteGanttContainer()
	End Sub

	Private Sub mnuCloseColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCloseColor.Click
		CloseColorScheme(SelectedColorScheme)
	End Sub

	Private Sub mnuEditColorScheme_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditColorScheme.Click
		ShowColorSchemeEditor(Nothing)
	End Sub

	Private Sub mnuEditHiLo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditHiLo.Click
		ShowHiLoEditor()
	End Sub

	Private Sub APGanttMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
		' When minimized, no layout is done. Example: width 880 gives halfWidth 400, so
		' grpSelections is placed at x 464, the buttons at 416 and chkQuickSelect at 412. CInt
		' rounds halves to even, so a width of 881 gives 400.5, which becomes 400.
		If Me.WindowState = FormWindowState.Minimized Then Exit Sub
		If myInitializedFlag AndAlso Me.WindowState = FormWindowState.Normal Then APGanttConfig.MainWinSize = Me.Size
		Dim halfWidth As Int32 = CInt((Me.Width - 80) / 2)
		grpEntities.Width = halfWidth
		grpSelections.Width = halfWidth
		grpSelections.Location = New Point(grpSelections.Width + 64, grpSelections.Location.Y)
		chkQuickSelect.Location = New Point(grpSelections.Width + 16 - 4, chkQuickSelect.Location.Y)
		cmdAdd.Location = New Point(grpSelections.Width + 16, cmdAdd.Location.Y)
		cmdRemove.Location = New Point(grpSelections.Width + 16, cmdRemove.Location.Y)
		cmdAddAll.Location = New Point(grpSelections.Width + 16, cmdAddAll.Location.Y)
		cmdRemoveAll.Location = New Point(grpSelections.Width + 16, cmdRemoveAll.Location.Y)
		btnPrev.Location = New Point(grpSelections.Width + 16, btnPrev.Location.Y)
	End Sub

	Private Sub APGanttMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		Dim myCS As APColorScheme
		' Only global schemes with a dynamic change are saved; others are left as they are.
		For Each myCS In m_AllColorSchemes.Values
			If myCS.IsGlobalColorScheme AndAlso myCS.DynamicChangeOccurred Then
				Me.SaveColorScheme(myCS, False)
			End If
		Next
		' A blank mode box does not overwrite the stored mode name; the two files are written
		' after it.
		If cboMode.Text <> String.Empty Then APGanttConfig.ModeName = cboMode.Text
		APGanttConfig.WritePreviousEntitiesFile(Me)
		APGanttConfig.WriteConfigFile(Me)
	End Sub

	Private Sub mnuCreateDefCS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCreateDefCS.Click
		' Both default schemes are created by opening their default file names.
		OpenColorScheme(ColorScheme.GetDefaultFileName("APDT Default"), False, True, 0)
		OpenColorScheme(ColorScheme.GetDefaultFileName("SimGanttViewer Default"), False, True, 0)
	End Sub

	Private Sub mnuSchedMgr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSchedMgr.Click
		Const myAppName As String = "apschedmgr.exe"
		Try
			' The schedule manager is looked for beside the program. SchedFileName is preferred,
			' then OldSchedFileName, and if neither exists nothing happens. The path is quoted so
			' that spaces stay in one argument. Any exception shows a general message.
			Dim mySchedApp As String = Path.Combine(System.IO.Path.GetDirectoryName(Application.ExecutablePath), myAppName)
			If File.Exists(mySchedApp) Then
				If Not File.Exists(ActiveGC.SchedFileName) Then
					If Not File.Exists(ActiveGC.OldSchedFileName) Then Exit Sub
					System.Diagnostics.Process.Start(mySchedApp, """" & ActiveGC.OldSchedFileName & """")
				Else
					System.Diagnostics.Process.Start(mySchedApp, """" & ActiveGC.SchedFileName & """")
				End If
			Else
				MsgBox(APMessages.MissingSchedExe(mySchedApp), MsgBoxStyle.Exclamation, "Applied SimGanttViewer")
			End If
		Catch ex As Exception
			MsgBox("Unable to launch AP Schedule Manager.", MsgBoxStyle.Exclamation, "Applied SimGanttViewer")
		End Try
	End Sub

	Private Sub tabMenuSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabMenuSort.Click
		Me.ReorderDefinedEntities(True)
	End Sub

	Private Sub tabMenuDefOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabMenuDefOrder.Click
		Me.ReorderDefinedEntities(False)
	End Sub

	Private Sub mnuWindows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWindows.Click
		' The dialog gets the live list of open views, and the chosen view is activated only on
		' OK.
		Dim myDialog As APOpenGanttViewList = New APOpenGanttViewList(myOpenGanttViews)
		If myDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
			myDialog.GanttViewToActivate.Activate()
		End If
	End Sub

	Private Sub mnuGV1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGV1.Click, mnuGV2.Click, mnuGV3.Click, mnuGV4.Click, mnuGV5.Click, mnuGV6.Click, mnuGV7.Click, mnuGV8.Click, mnuGV9.Click
		Dim mnu As MenuItem = CType(sender, MenuItem)
		' The first three characters of the menu text are dropped, so text such as "&1 Chart"
		' matches a view titled "Chart". The first match is activated; with no match, nothing
		' happens.
		Dim ngvName As String = mnu.Text.Substring(3)
		For Each gv As APGanttView In myOpenGanttViews
			If gv.Text = ngvName Then
				gv.Activate()
				Exit Sub
			End If
		Next
	End Sub
End Class
