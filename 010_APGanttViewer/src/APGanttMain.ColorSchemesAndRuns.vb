' Manages the main window's color schemes and open runs: saving, closing, creating and opening
' color scheme files, and keeping the selected-entity list, the Gantt date pickers, the entity tab
' pages and the Window menu in step with the runs held in myRunList. Saves copy each scheme and
' hand the copies to APColorScheme.WriteColorSchemes on a thread-pool thread. Opening a scheme
' from another thread is re-posted to the UI thread with BeginInvoke. Adding or removing selected
' entities recomputes the Gantt start and end pickers from the runs that have selected entities,
' and ValidGanttStartEnd then shows or hides the invalid-dates label. Closing a run closes its
' Gantt views, its non-global color scheme and its selected entities before it leaves the run
' list.
Imports ZalvaNexAP.Applications.Common
Imports ZalvaNexAP.Applications.Gantt
Imports ZalvaNexAP.Applications.Gantt.Controls
Imports System.IO
Imports System.Threading

Partial Public Class APGanttMain
    Inherits System.Windows.Forms.Form

#Region " Events "
#End Region

#Region " Methods "
    '09/12/07 Gantt acceptance comment 4
    Public Sub StartThread_SaveColorSchemes(ByVal theColorSchemeIDs As ArrayList)
        ' Each ID is looked up in m_AllColorSchemes; IDs with no scheme are skipped, and each
        ' scheme found is copied and has its DynamicChangeOccurred flag cleared. All copies then
        ' go to one queued work item.
        Dim theColorScheme As APColorScheme
        Dim l_tempColorSchemeList As New ArrayList()
        For Each li As Long In theColorSchemeIDs
            theColorScheme = m_AllColorSchemes(li)
            If Not IsNothing(theColorScheme) Then
                l_tempColorSchemeList.Add(New APColorScheme(theColorScheme))
            End If
            If Not IsNothing(theColorScheme) AndAlso theColorScheme.FileName = String.Empty Then
                MsgBox("<DBG> 1 Filename is null...not expected, debug this")
            End If
            If Not IsNothing(theColorScheme) Then theColorScheme.DynamicChangeOccurred = False
        Next
        ' The writer gets the copies, not the live schemes, so edits made on the UI thread after
        ' this point do not change what is written.
        Threading.ThreadPool.QueueUserWorkItem(AddressOf APColorScheme.WriteColorSchemes, l_tempColorSchemeList)
    End Sub

    ''' <summary>
    ''' Writes one scheme on a pool thread from a copy, so later edits do not change what is written.
    ''' </summary>
    Public Sub StartThread_SaveColorScheme(ByVal theColorScheme As APColorScheme)
        ' The flag is cleared before the write is queued, so CloseColorScheme sees no pending
        ' change even if the write has not finished yet.
        theColorScheme.DynamicChangeOccurred = False
        Threading.ThreadPool.QueueUserWorkItem(AddressOf APColorScheme.WriteColorSchemes, New ArrayList(New Object() {New APColorScheme(theColorScheme)}))
    End Sub

    Public Sub SaveColorScheme(ByRef theColorScheme As APColorScheme, Optional ByVal askForFileName As Boolean = False)
        ' With askForFileName the user picks the target file; cancelling returns without saving
        ' and leaves FileName unchanged. Without it the scheme is written to its existing
        ' FileName.
        If askForFileName Then
            Dim saveChangesOnCloseColorSchemeDLG As New SaveFileDialog

            ' The last-used folder wins over the default one; if both are empty the dialog keeps
            ' its own starting folder.
            If APGanttEnvironment.LastColorSchemeDirectory <> String.Empty Then
                saveChangesOnCloseColorSchemeDLG.InitialDirectory = APGanttEnvironment.LastColorSchemeDirectory
            ElseIf APGanttEnvironment.DefaultColorSchemeDirectory <> String.Empty Then
                saveChangesOnCloseColorSchemeDLG.InitialDirectory = APGanttEnvironment.DefaultColorSchemeDirectory
            End If
            saveChangesOnCloseColorSchemeDLG.Filter = "Color Scheme (*.gvs)|*.gvs"
            saveChangesOnCloseColorSchemeDLG.FilterIndex = 1

            'Show "Save File As" dialog
            If saveChangesOnCloseColorSchemeDLG.ShowDialog() <> DialogResult.OK Then
                Exit Sub
            End If
            theColorScheme.FileName = saveChangesOnCloseColorSchemeDLG.FileName
            ' The chosen folder is remembered so the next color scheme dialog starts there.
            APGanttEnvironment.SetLastDirectoriesFromFileName(saveChangesOnCloseColorSchemeDLG.FileName, False)
        End If
        StartThread_SaveColorScheme(theColorScheme)
    End Sub

    Public Sub CloseColorScheme(ByVal theColorScheme As APColorScheme)
        'Global ColorSchemes > 1 means the only one wasn't passed in
        Dim DontCloseMe As Integer = _
             CType(IIf(theColorScheme.IsGlobalColorScheme AndAlso GlobalColorSchemeCount <= 1, 0, 1), Integer)
        If CBool(DontCloseMe) Then
            cboColorScheme.Items.Remove(theColorScheme)
            ' After removal the combo falls back to its first scheme.
            cboColorScheme.SelectedIndex = 0
            If Not IsNothing(myColorSchemeEditor) Then
                myColorSchemeEditor.RemoveColorScheme(theColorScheme)
            End If
            ' The event is raised while the scheme is still in m_AllColorSchemes; it is removed by
            ' ID just after.
            RaiseEvent ColorSchemeClosed(theColorScheme)
            m_AllColorSchemes.Remove(theColorScheme.ID)
            ' Only global schemes with unsaved changes are written on close, to their current
            ' FileName since no file dialog is asked for.
            If theColorScheme.IsGlobalColorScheme AndAlso theColorScheme.DynamicChangeOccurred Then
                SaveColorScheme(theColorScheme)
            End If
            EnableDisableCloseColorSchemeControls()
        Else
            MsgBox("Can't Close the Only Global Color Scheme that is open." & _
                   ControlChars.NewLine & "At least one Global Color Scheme must remain open at all times.", _
                    MsgBoxStyle.Information, "Contoso SimGanttViewer")
        End If
    End Sub

    Public Sub NewColorScheme()
        Dim newColorSchemeDLG As New SaveFileDialog

        If APGanttEnvironment.LastColorSchemeDirectory <> String.Empty Then
            newColorSchemeDLG.InitialDirectory = APGanttEnvironment.LastColorSchemeDirectory
        ElseIf APGanttEnvironment.DefaultColorSchemeDirectory <> String.Empty Then
            newColorSchemeDLG.InitialDirectory = APGanttEnvironment.DefaultColorSchemeDirectory
        End If
        newColorSchemeDLG.Filter = "Color Scheme (*.gvs)|*.gvs"
        newColorSchemeDLG.FilterIndex = 1

        'Show "Save File As" dialog
        If newColorSchemeDLG.ShowDialog() <> DialogResult.OK Then
            'New Cancelled
        Else
            ' The new scheme is built with ReadFromFile False and IsGlobal True; this method does
            ' not keep it, add it to m_AllColorSchemes or put it in the combo.
            Dim aColorScheme As APColorScheme = New APColorScheme(Me, newColorSchemeDLG.FileName, False, True, 0)
        End If
    End Sub

    Public Sub OpenColorScheme()
        Dim ofd As New OpenFileDialog

        ofd.Title = "Open Color Scheme"
        If APGanttEnvironment.LastColorSchemeDirectory <> String.Empty Then
            ofd.InitialDirectory = APGanttEnvironment.LastColorSchemeDirectory
        ElseIf APGanttEnvironment.DefaultColorSchemeDirectory <> String.Empty Then
            ofd.InitialDirectory = APGanttEnvironment.DefaultColorSchemeDirectory
        End If
        ofd.Filter = "Color Scheme (*.gvs)|*.gvs"
        ofd.FilterIndex = 1

        'Show "Open File" dialog
        Dim ShowDialogResult As DialogResult = ofd.ShowDialog
        ' Only an accepted dialog with an existing file is opened, read from disk, and only then
        ' is its folder remembered.
        If ShowDialogResult = DialogResult.OK AndAlso IO.File.Exists(ofd.FileName) Then
            OpenColorScheme(ofd.FileName, True)
            APGanttEnvironment.SetLastDirectoriesFromFileName(ofd.FileName, False)
        End If
    End Sub

    Public Sub OpenColorScheme(ByVal theFileName As String, ByVal ReadFromFile As Boolean, _
                               Optional ByVal IsGlobal As Boolean = True, Optional ByVal theIndex As Integer = 0)
        'This needs to be a sub not a function because it is async.
        If Me.InvokeRequired Then
            ' Called from a worker thread, the same call is re-posted to the UI thread with the
            ' same arguments and this call returns at once, so callers get no result from it.
            Static openDelegate As New OpenColorSchemeDelegate(AddressOf OpenColorScheme)
            BeginInvoke(openDelegate, New Object() {theFileName, ReadFromFile, IsGlobal, theIndex})
            Exit Sub
        End If

        ' An empty file name returns without creating anything.
        If theFileName = String.Empty Then Exit Sub 'New Color Scheme

        'Don't allow duplicate file name color schemes to be opened
        If theFileName <> String.Empty AndAlso Not IO.File.Exists(theFileName) AndAlso ReadFromFile Then
            MsgBox(APMessages.FileDoesNotExist(theFileName), MsgBoxStyle.Exclamation, "Contoso SimGanttViewer")
            Exit Sub
        End If

        Dim cs As APColorScheme
        ' A scheme already loaded from the same file name is selected in the combo instead of
        ' being loaded twice. The test is an exact string comparison, so two spellings of one path
        ' count as different files.
        For Each cs In m_AllColorSchemes.Values
            If cs.FileName = theFileName Then
                cboColorScheme.SelectedItem = cs
                Exit Sub
            End If
        Next

        cs = New APColorScheme(Me, theFileName, ReadFromFile, IsGlobal, theIndex)
        If IsGlobal Then
            ' Counts global schemes started here; nothing in this method lowers the count.
            myColorSchemesInProgress += 1
        End If
    End Sub

    Private Sub SetTrimColorSchemesEnabled()
        ' Both trim menus follow whether any run is open.
        mnuTrimCS.Enabled = myRunList.Keys.Count > 0
        mnuTrimAllCS.Enabled = myRunList.Keys.Count > 0
    End Sub

    Public Sub UpdatedGanttModeHiLo(ByVal theGC As APGanttContainer, ByVal theMode As APGanttMode)
        RaiseEvent ModeHiLoChanged(theGC, theMode)
    End Sub

    Public Function OKToShowHiLoDialog() As Boolean
        ' Returns True at the first run with a continuous mode; with no runs, or none continuous,
        ' the function keeps its default False.
        For Each agc As APGanttContainer In myRunList.Values
            If agc.HasAContinuousMode Then
                OKToShowHiLoDialog = True
                Exit Function
            End If
        Next
    End Function

    Public Sub ShowHiLoEditor()
        If OKToShowHiLoDialog() Then
            Dim CHLEdlg As New APContinuousHiLoEditor(Me)
            CHLEdlg.ShowDialog()
        End If
    End Sub

    Public Sub QuickSelect(ByVal sender As Object, ByVal e As System.EventArgs)
        ' A selection change adds the entities only outside find-only mode and while the quick
        ' select box is checked.
        If Not FindOnly AndAlso chkQuickSelect.Checked Then
            cmdAdd_Click(cmdAdd, New EventArgs)
        End If
    End Sub

    Public Sub DoubleClickSelect()
        cmdAdd_Click(cmdAdd, New EventArgs)
    End Sub

    Public Sub AddGanttView(ByVal aGV As APGanttView)
        ' The newest view goes to index 0, the top slot of the Window menu.
        myOpenGanttViews.Insert(0, aGV)

        UpdateWindowMenuList()
    End Sub

    Public Sub RemoveGanttView(ByVal aGV As APGanttView)
        myOpenGanttViews.Remove(aGV)
        If myOpenGanttViews.Count = 0 Then
            ' The view ID counter restarts once the last view is removed.
            myGanttViewID = 0
        End If

        UpdateWindowMenuList()
    End Sub

    Public Sub AddEntitiesToSelectList(ByVal theEntityList)
        ' theEntityList is untyped, so each item is cast to APEntity late-bound when the loop
        ' runs.
        Dim anItem As APListViewItem = Nothing
        Dim sortFlag As Boolean = False
        Dim aEntity As APEntity
        lstSelected.BeginUpdate()
        For Each aEntity In theEntityList
            ' Entities already marked Selected are skipped, so an entity never gets a second row
            ' in lstSelected.
            If Not aEntity.Selected Then
                aEntity.Selected = True
                anItem = New APListViewItem(aEntity)
                lstSelected.Items.Add(anItem)
                sortFlag = True
            End If
        Next
#If Not PocketGantt Then
        ' Pickers and the draw button are touched only when at least one new row was added; anItem
        ' is then the last one added.
        If sortFlag Then
            ' A width of -1 sizes the column to its longest entry.
            lstSelected.Columns.Item(0).Width = -1
            If Not IsNothing(anItem) Then anItem.EnsureVisible()
            SetDateTimePickerValues(False)
            EnableDrawButton(True)
        End If
#End If
        lstSelected.EndUpdate()
    End Sub

    Private Sub SetDateTimePickerValues(ByVal ForceSetWhenNotEnabled As Boolean)
        'can't seem to set these when the dtps are disabled so fixing
        'when it first happens
        If Not dtpGanttStart.Enabled OrElse Not dtpGanttEnd.Enabled Then
            ' Disabled pickers are left alone unless the caller forces the update.
            If Not ForceSetWhenNotEnabled Then
                Exit Sub
            End If
        End If

        ' The flag stays raised for all picker writes below and is lowered before validation runs.
        InitializingDateTimePickers = True
        ' newMin starts at the start picker's MaxDate and newMax at the end picker's MinDate, so
        ' the first counted run always replaces them; if no run has selected entities they keep
        ' these extremes, the same MaxDate and MinDate values ValidGanttStartEnd tests for.
        Dim newMin As Date = dtpGanttStart.MaxDate
        Dim newMax As Date = dtpGanttEnd.MinDate

        If lstSelected.Items.Count > 0 Then
            'If selected list has items, then use the
            'min and max of all the items.
            'INC0045840- code review suggestion
            Dim startEqualsNewMin As Boolean = False
            Dim endEqualsNewMax As Boolean = False
            ' With a forced update and exactly one run open, the bounds come from ActiveGC and
            ' both pickers are always reset to them.
            If ForceSetWhenNotEnabled AndAlso myRunList.Keys.Count = 1 Then
                'super kluge b/c ForceSetWhenNotEnabled only set
                'comes when we are adding from the middle click menu (theoretically)
                newMin = ActiveGC.SimStart
                newMax = ActiveGC.SimEnd
                startEqualsNewMin = True 'b/c set to ActiveGC.SimStart
                endEqualsNewMax = True
            Else
                For Each l_gc As APGanttContainer In myRunList.Values
                    'only check gcs w/ selected entities so we don't set
                    'max/min to the 1/1/1990 bug
                    If l_gc.SelectedEntityCount > 0 Then
                        If l_gc.SimStart < newMin Then
                            newMin = l_gc.SimStart
                        End If
                        If l_gc.SimEnd > newMax Then
                            newMax = l_gc.SimEnd
                        End If
                        ' If a picker sits exactly on a counted run's start or end, it is treated
                        ' as following the bounds and is moved to the widened value below.
                        If dtpGanttStart.Value = l_gc.SimStart Then
                            startEqualsNewMin = True
                        End If
                        If dtpGanttEnd.Value = l_gc.SimEnd Then
                            endEqualsNewMax = True
                        End If
                    End If
                Next
            End If
            'INC0045840- code review suggestion
            If startEqualsNewMin OrElse dtpGanttStart.Value < newMin OrElse dtpGanttStart.Value >= newMax Then
                dtpGanttStart.Value = newMin
            End If
            ' The end mirrors the start: reset when it follows a run end, passes newMax, or is not
            ' after newMin.
            If endEqualsNewMax OrElse _
                dtpGanttEnd.Value > newMax OrElse dtpGanttEnd.Value <= newMin Then
                dtpGanttEnd.Value = newMax
            End If
        Else
            'If no items are selected, then
            'expand the window by default.
            newMin = ActiveGC.SimStart
            newMax = ActiveGC.SimEnd
            dtpGanttStart.Value = ActiveGC.SimStart
            dtpGanttEnd.Value = ActiveGC.SimEnd
        End If

        UpdateMySimStartAndSimEnd()

        InitializingDateTimePickers = False

        ' Moved Close To Start to avoid GanttStart Validation Error when 
        ' GanttStart is set less than Min Value of .NetDateTimePicker and greater
        ' than Max Value of .NetDateTimePicker.
        ' And is changed in Form Load event for Flicker from Event Initilization Issue.
        ValidGanttStartEnd()
    End Sub

    ''' <summary>
    ''' The checks run in order: end after sim start, start before sim end, then end after start;
    ''' the first failure sets the label text and tooltip and returns False. With sim 0 to 100,
    ''' start 50 and end 40, the first two pass and the third fails.
    ''' </summary>
    Private Function ValidGanttStartEnd() As Boolean
        'Okay, here's how we got InvalidGanttTime24_0, see cmdOK_Click in APGanttOptions
        'Real basic, if gantt start is > gantt end by the time you leave the
        'debug form then this is thrown.

        If MySimStart = dtpGanttStart.MaxDate OrElse MySimEnd = dtpGanttEnd.MinDate Then
            ' a run with that sim-start/end isn't currently showing in the
            ' Gantt chart list -- no valid gantt start/end to compare to here
            lblInvalidDates.Visible = False
            ' These extreme values mean no run bounds are known, so nothing is compared and the
            ' label is hidden.
            Return True
        End If
        'INC0045777 - show error with gantt end less than sim start
        If dtpGanttEnd.Value <= MySimStart Then
            lblInvalidDates.Text = "Invalid Gantt End"
            lblInvalidDates.Visible = True
            ToolTip1.SetToolTip(lblInvalidDates, "Gantt end must be greater than simulation start.")
            Return False
        End If
        If dtpGanttStart.Value >= MySimEnd Then
            lblInvalidDates.Text = "Invalid Gantt Start"
            lblInvalidDates.Visible = True
            ToolTip1.SetToolTip(lblInvalidDates, "Gantt start must be less than simulation end.")
            Return False
        End If
        If dtpGanttEnd.Value <= dtpGanttStart.Value Then
            lblInvalidDates.Text = "Invalid Gantt Dates"
            lblInvalidDates.Visible = True
            ToolTip1.SetToolTip(lblInvalidDates, "Gantt start must be less than gantt end.")
            Return False
        Else
            lblInvalidDates.Visible = False
            Return True
        End If
    End Function

    Private Sub ClearAllTabPages(ByVal DeleteTabs As Boolean)
        SetFindEnabled(True)
        For Each l_tabPage As TabPage In tabGanttMain.TabPages
            ' Relies on the layout GetTabPage builds, with the ListBox as each page's first
            ' control.
            Dim l_listBox As ListBox = CType(l_tabPage.Controls(0), ListBox)
            l_listBox.Items.Clear()
        Next
        If DeleteTabs Then
            tabGanttMain.TabPages.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Matches on exact FileName; returns the default False when no run matches.
    ''' </summary>
    Private Function GanttContainerExistsForFile(ByVal aFileName As String) As Boolean
        For Each l_gc As APGanttContainer In myRunList.Values
            If l_gc.FileName = aFileName Then
                GanttContainerExistsForFile = True
                Exit Function
            End If
        Next
    End Function

    Private Sub CloseRunAndDeleteGanttContainer()
        If IsNothing(ActiveGC) Then Exit Sub
        ' close any open Gantt views
        Dim struct As New ArrayList
        ' Views showing the active run are gathered first and closed in a second loop, so
        ' myOpenGanttViews is not enumerated while views are being closed.
        For Each l_GanttView As APGanttView In myOpenGanttViews
            For Each l_gc As APGanttContainer In l_GanttView.GanttContainerList
                If l_gc Is ActiveGC Then
                    struct.Add(l_GanttView)
                    Exit For
                End If
            Next
        Next
        For Each l_GanttView As APGanttView In struct
            l_GanttView.Close()
        Next
        struct.Clear()
        Dim aGC As APGanttContainer = ActiveGC

        txtFileName.Text = String.Empty

        ' The first selected index is remembered so the list can be scrolled back near it after
        ' rows are removed.
        Dim TopItem As Integer = 0
        If lstSelected.SelectedItems.Count > 0 Then
            TopItem = lstSelected.SelectedIndices(0)
        End If

        Dim aCS As APColorScheme = aGC.ColorScheme

        ' Only a run's own color scheme is closed with it; global schemes stay open.
        If Not IsNothing(aCS) AndAlso Not aCS.IsGlobalColorScheme Then
            CloseColorScheme(aCS)
        End If

        Dim li As APListViewItem
        lstSelected.BeginUpdate()
        For Each li In lstSelected.Items
            ' Every row whose entity belongs to the closing run is dropped from the selected list.
            If li.Entity.GanttContainer Is aGC Then
                lstSelected.Items.Remove(li)
            End If
        Next
        lstSelected.EndUpdate()

        ResetSelectedListScrollbar(TopItem)

        aGC = ActiveGC 'reassign aGC to ActiveGC after selected entities removed which should have changed ActiveGC
        cboRuns.Items.Remove(aGC)
        ' Another run becomes current if one is left; otherwise the window is reset to its no-run
        ' state.
        If cboRuns.Items.Count > 0 Then
            cboRuns.SelectedIndex = 0
        Else
            ClearMainWindowAllRunsClosed()
        End If
        mnuEditHiLo.Enabled = OKToShowHiLoDialog()

        ' myRunList is keyed by the run's file name.
        myRunList.Remove(aGC.FileName)
        SetTrimColorSchemesEnabled()
        mnuEditHiLo.Enabled = OKToShowHiLoDialog()
        'Let theAPGC not close?  Or close?
        aGC = Nothing
        ' A full collection and finalizer wait follow so the released run's memory is reclaimed
        ' before returning.
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    Private Sub ClearMainWindowAllRunsClosed()
        ' Resets every run-dependent control to its empty, disabled state, ready for the next run
        ' to be opened.
        ActiveGC = Nothing

        lstSelected.Items.Clear()
        lstSelected.Columns.Item(0).Width = -1
        ResetSelectedListScrollbar()

        ClearAllTabPages(True)

        cboMode.Items.Clear()

        cboMode.Enabled = False
        cboRuns.Enabled = False

        EnableDrawButton(False)

        mnuEditHiLo.Enabled = False

        dtpGanttStart.Enabled = False
        dtpGanttEnd.Enabled = False

        SetLaunchSchedMgrEnabled()

        cmdAdd.Enabled = False
        cmdAddAll.Enabled = False
        cmdRemove.Enabled = False
        cmdRemoveAll.Enabled = False
        btnPrev.Enabled = False

        runIndex = 0
    End Sub

    Private Sub ShowAPGanttOptionsDialog(Optional ByVal SelTab As String = "")
        Dim env As APGanttEnvironment = APGanttConfig.GlobalGanttEnvironment
        ' The dialog is built on the global environment; only on OK is the global environment
        ' replaced by a new APGanttEnvironment built from the dialog's result.
        Dim aDlg As New APGanttOptions(env, True, SelTab)
        APGanttConfig.GlobalGanttEnvironment = env
        With aDlg
            .Text = "Global Options"
            If .ShowDialog = DialogResult.OK Then
                APGanttConfig.GlobalGanttEnvironment = New APGanttEnvironment(.GanttEnvironment)
            End If
        End With
    End Sub

    Private Sub SetLaunchSchedMgrEnabled()
        ' The schedule manager menu is enabled only when both schedule names are set and at least
        ' one of those files exists on disk.
        If Not IsNothing(ActiveGC) AndAlso _
            ActiveGC.SchedFileName <> String.Empty AndAlso _
            ActiveGC.OldSchedFileName <> String.Empty Then
            If IO.File.Exists(ActiveGC.SchedFileName) OrElse _
               IO.File.Exists(ActiveGC.OldSchedFileName) Then
                mnuSchedMgr.Enabled = True
            Else
                mnuSchedMgr.Enabled = False
            End If

        Else
            mnuSchedMgr.Enabled = False
        End If
    End Sub

    Private Sub ReorderDefinedEntities(ByVal SortFlag As Boolean)
        If IsNothing(tabGanttMain.SelectedTab) Then Exit Sub
        Dim lb As ListBox = CType(tabGanttMain.SelectedTab.Controls(0), ListBox)
        ' SortFlag True sorts the current tab's list; False restores the run's original entity
        ' order from ActiveGC.EntityTypes, and only when the list was sorted.
        If SortFlag Then
            lb.Sorted = True
        ElseIf lb.Sorted Then
            lb.Sorted = False
            Dim ents As ArrayList = CType(ActiveGC.EntityTypes(tabGanttMain.SelectedTab.Name), ArrayList)
            If Not IsNothing(ents) Then
                lb.Items.Clear()
                For Each anEnt As APEntity In ents
                    lb.Items.Add(anEnt)
                Next
            End If
        End If
    End Sub

    Public Sub GanttViewWindowActivated(ByVal theGanttView As APGanttView)
        ' put the active Gantt View at the top of the list for the WINDOW menu
        If myOpenGanttViews.Count > 1 Then
            Dim aGanttView As APGanttView = CType(myOpenGanttViews.Item(0), APGanttView)
            If aGanttView Is theGanttView Then
                Exit Sub
            Else
                myOpenGanttViews.Remove(theGanttView)
                myOpenGanttViews.Insert(0, theGanttView)
                UpdateWindowMenuList()
            End If
        End If
    End Sub

    Private Sub UpdateWindowMenuList()
        Dim Upper As Integer

        ' update Window menu with open Gantt View names
        If myOpenGanttViews.Count > 0 Then
            mnuWindows.Enabled = True
        Else
            mnuWindows.Enabled = False
        End If
        ' At most nine views are listed, with accelerators &1 to &9, so mnuWindow needs at least
        ' nine items.
        For Upper = 0 To myOpenGanttViews.Count - 1

            If Upper >= 9 Then
                Exit For
            End If
            Dim aGanttView As APGanttView = CType(myOpenGanttViews.Item(Upper), APGanttView)
            Dim mi As MenuItem = mnuWindow.MenuItems.Item(Upper)
            mi.Text = String.Format("&{0} {1}", Upper + 1.ToString, aGanttView.Text)
            mi.Visible = True
        Next

        ' After the loop Upper is the first unused slot. With three views slots 0 to 2 are shown
        ' and 3 to 8 hidden; with nine or more nothing is hidden.
        If Upper < 9 Then
            For i As Integer = Upper To 8
                Dim mi As MenuItem = mnuWindow.MenuItems.Item(i)
                mi.Visible = False
            Next
        End If

    End Sub

    Private Sub RemoveSelectedItems()
        ' remove any selected items from the selected list box 
        If lstSelected.SelectedItems.Count Then
            Dim TopItem As Integer = lstSelected.SelectedIndices(0)
            Dim anItem As APListViewItem
            Dim SelectedForDeletion As ListView.SelectedListViewItemCollection = lstSelected.SelectedItems
            lstSelected.BeginUpdate()
            For Each anItem In SelectedForDeletion
                ' Clearing Selected lets the entity be added again later through
                ' AddEntitiesToSelectList.
                anItem.Entity.Selected = False
                lstSelected.Items.Remove(anItem)
            Next

            ResetSelectedListScrollbar(TopItem)

            lstSelected.Columns.Item(0).Width = -1

            lstSelected.EndUpdate()
            SetDateTimePickerValues(False)
            EnableDrawButton(True)
        End If
    End Sub

    Private Sub ResetSelectedListScrollbar(Optional ByVal Index As Integer = 0)
        ' if the scrollbar exists, reset it
        lstSelected.Scrollable = False
        lstSelected.Scrollable = True

        ' Scrolls Index into view, or the last row when Index is past the end. With five rows and
        ' Index 7, row 4 is shown.
        If lstSelected.Items.Count > Index Then
            lstSelected.Items.Item(Index).EnsureVisible()
        Else
            If lstSelected.Items.Count > 0 Then
                lstSelected.Items.Item(lstSelected.Items.Count - 1).EnsureVisible()
            End If
        End If

    End Sub

    Private Function GetTabPage(ByVal theTabName As String) As TabPage
        Dim GanttTabPage As TabPage = Nothing
        Try
            ' Returns the page whose Name matches, or builds one holding a filling multi-select
            ' ListBox wired to QuickSelect and cmdAdd_Click; the SyncLock keeps callers that lock
            ' tabGanttMain from adding pages at the same time.
            SyncLock tabGanttMain
                For Each GanttTabPage In tabGanttMain.TabPages
                    If GanttTabPage.Name = theTabName Then
                        Return GanttTabPage
                    End If
                Next

                GanttTabPage = New TabPage(theTabName)
                GanttTabPage.Font = APConstants.DEFAULT_FONT
                GanttTabPage.Name = theTabName

                Dim NewListBox As New ListBox
                NewListBox.Font = APConstants.DEFAULT_FONT
                NewListBox.SelectionMode = SelectionMode.MultiExtended
                NewListBox.HorizontalScrollbar = True
                NewListBox.Dock = DockStyle.Fill
                NewListBox.TabStop = False

                AddHandler NewListBox.SelectedIndexChanged, AddressOf QuickSelect
                AddHandler NewListBox.DoubleClick, AddressOf cmdAdd_Click

                GanttTabPage.Controls.Add(NewListBox)
                tabGanttMain.TabPages.Add(GanttTabPage)
            End SyncLock
        Catch err As Exception
            ' On an exception a message is shown and GanttTabPage is returned as it stands.
            MsgBox(APMessages.InternalError("GetTabPage()") & ControlChars.NewLine & err.ToString, MsgBoxStyle.Critical, "Contoso SimGanttViewer")
        End Try
        Return GanttTabPage
    End Function

    Private Function GetEntityListBox(ByVal theTabName As String) As ListBox
        Dim aTP As TabPage = GetTabPage(theTabName)
        If Not IsNothing(aTP) Then
            ' The ListBox is control 0, as GetTabPage adds it; Nothing is returned only when no
            ' page comes back.
            Return CType(aTP.Controls(0), ListBox)
        End If
        Return Nothing
    End Function

#End Region

End Class
