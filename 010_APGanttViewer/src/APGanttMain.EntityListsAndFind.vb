' Fills the per-type entity list boxes, handles the Find box, keeps the Draw button, the
' selected-entity list and the colour-scheme controls in sync, and reselects entities remembered
' by type and name. PopulateEntityLists may run off the UI thread, so it re-enters itself through
' Invoke before touching any control. Find and entity population both work on the ListBox that is
' the first control of the selected tab page. The active container, the run list and the
' remembered-entity dictionary are shared form state read across these methods.
Option Strict On
Option Explicit On
Option Infer Off

Imports ZalvaNexAP.Applications
Imports ZalvaNexAP.Applications.Gantt
Imports ZalvaNexAP.Applications.Gantt.Controls
Imports ZalvaNexAP.Applications.Gantt.EventArgsAP
Imports SimGUISharedDefs

Partial Public Class APGanttMain
    Inherits System.Windows.Forms.Form

    Public Delegate Sub AddColorSchemeDelegate(ByVal theColorScheme As APColorScheme)
    Private Delegate Sub AddGanttContainerDelegate(ByVal theGC As APGanttContainer)
    Private Delegate Sub AddModeToComboBoxDelegate(ByVal theMode As String)

    Public Delegate Sub ColorSchemeDelegate(ByVal theColorScheme As APColorScheme)
    Public Delegate Sub ModeHiLoChangedDelegate(ByVal theGC As APGanttContainer, ByVal theMode As APGanttMode)

    Private Delegate Sub OpenColorSchemeDelegate(ByVal theFileName As String, ByVal ReadFromFile As Boolean, ByVal IsGlobal As Boolean, ByVal theIndex As Integer)
    Private Delegate Sub PopulateEntityLists_Delegate(ByVal theGC As APGanttContainer)
    Private Delegate Sub SetControlsEnabledDelegate(ByVal EnabledFlag As Boolean)
    Private Delegate Sub SetControlsEnabledForFailedReadDelegate(ByVal theGC As APGanttContainer)
    Private Delegate Sub SetDateTimeControlsEnabledDelegate(ByVal EnabledFlag As Boolean)
    Private Delegate Sub UpdateMainStatusBarDelegate(ByVal theStatus As String)
    ''' <summary>
    ''' Adds every entity of each type to that type's list box, appending to what is already there.
    ''' Types with no matching list box are skipped.
    ''' </summary>
    Private Sub PopulateEntityLists(ByVal theGC As APGanttContainer)
        Try
            If Me.InvokeRequired Then
                ' Static keeps one delegate instance per form, so repeated cross-thread calls do
                ' not allocate a new one. The marshalled call re-enters this method on the UI
                ' thread and then returns.
                Static m As New PopulateEntityLists_Delegate(AddressOf PopulateEntityLists)
                Me.Invoke(m, New Object() {theGC})
                Return
            End If

            For Each aKey As String In theGC.EntityTypes.Keys
                Dim aList As ArrayList = CType(theGC.EntityTypes(aKey), ArrayList)

                Dim lb As ListBox = GetEntityListBox(aKey)

                If IsNothing(lb) Then Continue For

                lb.BeginUpdate()

                For Each theEntity As APEntity In aList
                    lb.Items.Add(theEntity)
                Next theEntity

                lb.EndUpdate()
            Next aKey

            ' The selected tab may have just gained items, so the Find box's read-only state is
            ' re-evaluated here.
            SetFindEnabled()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub EnableDrawButton(ByVal RequestedState As Boolean)
        ' Draw is enabled only when the caller asks for it, file controls are enabled, the Gantt
        ' start and end are valid, and at least one entity is selected.
        cmdDraw.Enabled = ((RequestedState) AndAlso (FileControlsEnabled) AndAlso (ValidGanttStartEnd()) AndAlso (lstSelected.Items.Count > 0))
    End Sub

    ''' <summary>
    ''' With no active container, start becomes the picker's MaxDate and end its MinDate, an
    ''' inverted range that any real run will widen.
    ''' </summary>
    Private Sub UpdateMySimStartAndSimEnd()
        If IsNothing(ActiveGC) Then
            MySimStart = dtpGanttStart.MaxDate
            MySimEnd = dtpGanttEnd.MinDate
        Else
            ' A single run supplies its own range directly.
            If myRunList.Keys.Count = 1 Then
                MySimStart = ActiveGC.SimStart
                MySimEnd = ActiveGC.SimEnd
            Else
                MySimStart = dtpGanttStart.MaxDate
                MySimEnd = dtpGanttEnd.MinDate

                ' With several runs, the result spans only runs that have selected entities. For
                ' example, runs covering 0–100 and 50–200 that both have selections give 0–200. If
                ' no run has selections, the range stays inverted.
                For Each aGC As APGanttContainer In myRunList.Values
                    If aGC.SelectedEntityCount > 0 Then
                        If aGC.SimStart < MySimStart Then
                            MySimStart = aGC.SimStart
                        End If

                        If aGC.SimEnd > MySimEnd Then
                            MySimEnd = aGC.SimEnd
                        End If
                    End If
                Next aGC
            End If
        End If
    End Sub

    ''' <summary>
    ''' The Find box is editable only when a tab exists, disabling is not forced, and the selected
    ''' tab's list box has at least one item.
    ''' </summary>
    Private Sub SetFindEnabled(Optional ByVal ForceDisabled As Boolean = False)
        If Not ForceDisabled AndAlso tabGanttMain.TabPages.Count > 0 Then
            txtFind.ReadOnly = (DirectCast(tabGanttMain.SelectedTab.Controls(0), ListBox).Items.Count < 1)
        Else
            txtFind.ReadOnly = True
        End If

        ' The text-changed handler is called directly with Nothing arguments so that anything
        ' depending on the find text is refreshed under the new read-only state.
        txtFind_TextChanged(Nothing, Nothing)
    End Sub

    Private Sub EnableDisableCloseColorSchemeControls()
        Dim bEnabled As Boolean = False

        If Not IsNothing(cboColorScheme.SelectedItem) Then
            Dim aCS As APColorScheme = DirectCast(cboColorScheme.SelectedItem, APColorScheme)

            ' Close is offered for any scheme but the last global one, which must stay open.
            If Not aCS.IsGlobalColorScheme OrElse GlobalColorSchemeCount > 1 Then
                bEnabled = True
            End If
        End If

        mnuCloseColor.Enabled = bEnabled
    End Sub

    ''' <summary>
    ''' Removing and re-adding the scheme moves it to the end of the combo box. The prior selection
    ''' is captured first and restored afterwards, because removal can change which item is
    ''' selected.
    ''' </summary>
    Private Sub OnColorSchemeIndexChanged_Handler(ByVal theCS As ColorScheme)
        Dim oSelectedCS As APColorScheme = Me.SelectedColorScheme
        Dim aCS As APColorScheme = CType(theCS, APColorScheme)

        cboColorScheme.BeginUpdate()
        cboColorScheme.Items.Remove(theCS)
        cboColorScheme.Items.Add(theCS)
        cboColorScheme.SelectedItem = oSelectedCS
        cboColorScheme.EndUpdate()
    End Sub

    Private Sub FindNextEntity(Optional ByVal FindAll As Boolean = False)
        ' FindOnly stays True for the whole search and is reset in Finally, so it is cleared even
        ' if the search throws.
        Me.FindOnly = True

        ' Matching is a case-insensitive substring test on each item's ToString after trimming the
        ' search text.
        Dim theSearchPhrase As String = txtFind.Text.Trim.ToLower

        Try
            Dim i As Integer, j As Integer

            If tabGanttMain.TabCount > 0 Then
                Dim lb As ListBox = CType(tabGanttMain.SelectedTab.Controls(0), ListBox)

                lb.BeginUpdate()

                ' j is the current selection index, or -1 when nothing is selected.
                j = lb.SelectedIndex

                ' FindAll clears the selection, then assigns SelectedIndex for every matching item
                ' in order.
                If FindAll Then
                    lb.ClearSelected()
                    For i = 0 To lb.Items.Count - 1
                        If lb.Items(i).ToString.ToLower.Contains(theSearchPhrase) Then
                            lb.SelectedIndex = i
                        End If
                    Next

                ElseIf j < 0 Then
                    For i = 0 To lb.Items.Count - 1
                        If lb.Items(i).ToString.ToLower.Contains(theSearchPhrase) Then
                            lb.ClearSelected()
                            lb.SelectedIndex = i
                            Exit For
                        End If
                    Next i
                Else
                    Dim bFound As Boolean = False

                    ' The search starts just after the current item and then wraps from 0 through
                    ' j inclusive, so a lone match at the current item keeps it selected. Example:
                    ' 5 items, j = 3, only item 1 matches; the 4..4 pass fails, and the 0..3 pass
                    ' selects 1.
                    For i = j + 1 To lb.Items.Count - 1
                        If lb.Items(i).ToString.ToLower.Contains(theSearchPhrase) Then
                            lb.ClearSelected()
                            lb.SelectedIndex = i
                            bFound = True
                            Exit For
                        End If
                    Next i

                    If Not bFound Then
                        For i = 0 To j
                            If lb.Items(i).ToString.ToLower.Contains(theSearchPhrase) Then
                                lb.ClearSelected()
                                lb.SelectedIndex = i
                                Exit For
                            End If
                        Next i
                    End If
                End If

                lb.EndUpdate()
            End If
        Catch ex As Exception

        Finally
            Me.FindOnly = False
        End Try
    End Sub

    Private Sub RemoveAllSelectedEntities()
        Dim anItem As APListViewItem

        lstSelected.BeginUpdate()

        ' Each entity's Selected flag is cleared before the list is emptied, because the items are
        ' the only reference this method has to those entities.
        For Each anItem In lstSelected.Items
            anItem.Entity.Selected = False
        Next anItem

        lstSelected.Items.Clear()

        ' A ListView column width of -1 auto-sizes the column to its content.
        lstSelected.Columns(0).Width = -1

        SetDateTimePickerValues(False)
        lstSelected.EndUpdate()

        ResetSelectedListScrollbar(0)

        ' The list is now empty, so Draw is switched off.
        EnableDrawButton(False)
    End Sub

    Private Sub ClearPrevEntities()
        myPrevEntities.Clear()
    End Sub

    ''' <summary>
    ''' myPrevEntities maps an entity type to a list of names. Names are not de-duplicated, so
    ''' adding the same name twice stores it twice.
    ''' </summary>
    Private Sub AddPrevEntity(ByVal theEnt As APEntity)
        If myPrevEntities.ContainsKey(theEnt.Type) Then
            myPrevEntities(theEnt.Type).Add(theEnt.Name)
        Else
            Dim aList As New List(Of String)
            aList.Add(theEnt.Name)
            myPrevEntities.Add(theEnt.Type, aList)
        End If
    End Sub

    Public Sub AddPrevEntity(ByVal theType As String, ByVal theName As String)
        If myPrevEntities.ContainsKey(theType) Then
            myPrevEntities(theType).Add(theName)
        Else
            Dim aList As New List(Of String)
            aList.Add(theName)
            myPrevEntities.Add(theType, aList)
        End If
    End Sub

    ''' <summary>
    ''' Remembered entities are matched by name against the active container's list for each type.
    ''' Types the active container lacks are skipped. All matches are passed to
    ''' AddEntitiesToSelectList in a single call.
    ''' </summary>
    Private Sub SelectPreviousEntities()
        If IsNothing(ActiveGC) Then Return

        Dim selEnts As New List(Of Gantt.APEntity)

        For Each theType As String In myPrevEntities.Keys
            Dim prevEnts As List(Of String) = myPrevEntities(theType)
            Dim numItems As Integer = prevEnts.Count
            Dim EntList As ArrayList = Nothing

            EntList = CType(ActiveGC.EntityTypes(theType), ArrayList)

            If Not IsNothing(EntList) Then
                For Each anEnt As APEntity In EntList
                    Dim itemsFound As Integer = 0

                    If prevEnts.Contains(anEnt.Name) Then
                        selEnts.Add(anEnt)
                        itemsFound += 1
                    End If

                    If itemsFound = numItems Then
                        Exit For
                    End If
                Next anEnt
            End If
        Next theType

        If selEnts.Count > 0 Then
            AddEntitiesToSelectList(selEnts)
        Else
            MsgBox("No previous entities found for the selected Gantt file.", MsgBoxStyle.Information, "Fabrikam SimGanttViewer")
        End If
    End Sub

End Class
