Imports System.IO
Imports System.Runtime.InteropServices
Imports SimGUISharedDefs
Imports ZalvaNexAP
Imports ZalvaNexAP.Applications.Common
Imports ZalvaNexAP.Applications.Gantt
Imports ZalvaNexAP.Applications.Gantt.Controls

Partial Public Class APGanttMain
    Inherits System.Windows.Forms.Form

    '========================================================================================
    ' Color Scheme Menu Options 
    '========================================================================================
    Private Sub mnuTrimCS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrimCS.Click
        Dim result As New MsgBoxResult
        result = MsgBox(APMessages.RemoveUnusedItems(cboColorScheme.Text), _
                         MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Confirm Remove of Unused Items")
        If result = MsgBoxResult.Yes Then
            UpdateMainStatusBar(APMessages.RemovingUnusedItems(cboColorScheme.Text))
            ' Whether an entry is unused is judged only against the runs in myRunList. Entries
            ' needed only by runs that are not loaded are removed.
            APColorScheme.DeleteUnusedEntries(SelectedColorScheme, myRunList)
            UpdateMainStatusBar("")
        End If
    End Sub

    Private Sub mnuTrimAllCS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrimAllCS.Click
        Dim result As New MsgBoxResult
        result = MsgBox("Are you sure you want to remove all unused items from all color schemes?", _
                         MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Confirm Remove of Unused Items")
        If result = MsgBoxResult.Yes Then
            UpdateMainStatusBar("Removing Unused Items From all Color Schemes.  Please Wait...")
            APColorScheme.DeleteUnusedEntries(m_AllColorSchemes, myRunList)
            UpdateMainStatusBar("")
        End If
    End Sub

    '========================================================================================
    ' Chart Options Tab Controls
    '========================================================================================
    Private Sub cmdResetStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResetStart.Click
        dtpGanttStart.Value = MySimStart
    End Sub

    Private Sub cmdResetEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResetEnd.Click
        dtpGanttEnd.Value = MySimEnd
    End Sub

    '========================================================================================
    ' Code for Tab Selection
    '========================================================================================
    Private Sub tabGanttMain_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabGanttMain.SelectedIndexChanged
        ' Find is turned off whenever the user changes tabs.
        SetFindEnabled(False)
    End Sub

    '========================================================================================
    ' Code for Selected Items List
    '========================================================================================
    Private Sub lstSelected_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSelected.SelectedIndexChanged
        ' Up and Down are useful only when some, but not all, items are selected.
        cmdUp.Enabled = (lstSelected.SelectedItems.Count > 0) AndAlso (lstSelected.SelectedItems.Count < lstSelected.Items.Count)
        cmdDown.Enabled = cmdUp.Enabled
    End Sub

    '----------------------------------------------------------------------------------------
    ' Sub:   Delegate to Update Main Status Bar
    '----------------------------------------------------------------------------------------
    Private Sub UpdateMainStatusBar(ByVal theStatus As String)
        If statusGanttMain.InvokeRequired Then
            ' The Static delegate is created once and then reused for every cross-thread call.
            Static MyDelegate As New UpdateMainStatusBarDelegate(AddressOf UpdateMainStatusBar)
            ' The update is queued to the UI thread and runs later, so the caller continues before
            ' the text changes.
            statusGanttMain.BeginInvoke(MyDelegate, New Object() {theStatus})
        Else
            SBPanel1.Text = theStatus
        End If
    End Sub

    '----------------------------------------------------------------------------------------
    ' Sub:   Delegate to Add Mode to Mode Combobox in Main Window (when cross threading)
    '----------------------------------------------------------------------------------------
    Private Sub AddModeToComboBox(ByVal theMode As String)
        If cboMode.InvokeRequired Then
            Static MyDelegate As New AddModeToComboBoxDelegate(AddressOf AddModeToComboBox)
            cboMode.BeginInvoke(MyDelegate, New Object() {theMode})
        Else
            ' Each mode name is added only once, however many runs report it.
            If Not cboMode.Items.Contains(theMode) Then
                cboMode.Items.Add(theMode)
            End If
        End If
    End Sub

    '----------------------------------------------------------------------------------------
    ' Sub:   Delegate to Add Color Scheme to Color Scheme Combobox
    '----------------------------------------------------------------------------------------
    Public Sub AddColorScheme(ByVal theColorScheme As APColorScheme)   ''Added sub for invokes
        ' This marshals to the UI thread through cboMode. BeginInvoke returns at once, so the
        ' caller does not wait for the scheme to be added.
        If Me.InvokeRequired Then
            Static MyDelegate As New AddColorSchemeDelegate(AddressOf AddColorScheme)
            cboMode.BeginInvoke(MyDelegate, New Object() {theColorScheme})
        Else
            ' The scheme is validated against the loaded runs before it is stored and selected.
            APColorScheme.ValidateColorScheme(theColorScheme, myRunList)
            m_AllColorSchemes.Add(theColorScheme.ID, theColorScheme)
            Dim theColorSchemeIndex As Integer = cboColorScheme.Items.Add(theColorScheme)
            ' Selecting the new scheme here makes the newest scheme the current one each time one
            ' is added.
            cboColorScheme.SelectedIndex = theColorSchemeIndex
            If theColorScheme.IsGlobalColorScheme Then
                ' This counts global schemes still being loaded. The configured scheme name is
                ' applied only when the last one arrives, and then cleared so it is applied once.
                ' If no scheme matches, the last added stays selected. If several match, the last
                ' one in the collection wins.
                myColorSchemesInProgress -= 1
                If APGanttConfig.ColorSchemeName <> String.Empty AndAlso myColorSchemesInProgress = 0 Then
                    'Set the selected color scheme to the one set in the config file
                    For Each theCS As APColorScheme In m_AllColorSchemes.Values
                        If theCS.Name = APGanttConfig.ColorSchemeName Then
                            cboColorScheme.SelectedItem = theCS
                        End If
                    Next
                    APGanttConfig.ColorSchemeName = String.Empty
                End If
            Else
                ' A run-specific scheme is attached to every loaded run whose specific scheme file
                ' name matches, not only to the run that requested it.
                For Each theGC As APGanttContainer In myRunList.Values
                    If theGC.GanttSpecificColorSchemeFileName = theColorScheme.FileName Then
                        theGC.ColorScheme = theColorScheme
                    End If
                Next
            End If
            If Not IsNothing(myColorSchemeEditor) Then
                myColorSchemeEditor.AddColorScheme(theColorScheme)
            End If
            RaiseEvent ColorSchemeChanged(theColorScheme)
        End If
    End Sub

    '----------------------------------------------------------------------------------------
    ' Sub:   Add a New Gantt Container to the Gantt Viewer
    '----------------------------------------------------------------------------------------
    Private Sub AddGanttContainer(ByVal theGC As APGanttContainer)
        If Me.InvokeRequired Then
            Static MyDelegate As New AddGanttContainerDelegate(AddressOf AddGanttContainer)
            cboMode.BeginInvoke(MyDelegate, New Object() {theGC})
        Else
            'Set the Color Scheme for this Gantt Container
            Dim tmpGanttSpecificColorSchemeFileName As String = theGC.GanttSpecificColorSchemeFileName
            ' The first scheme with a matching file name is used. If none matches, the run's color
            ' scheme is left as it was.
            If tmpGanttSpecificColorSchemeFileName <> String.Empty Then
                For Each theCS As APColorScheme In m_AllColorSchemes.Values
                    If theCS.FileName = tmpGanttSpecificColorSchemeFileName Then
                        theGC.ColorScheme = theCS
                        Exit For
                    End If
                Next
            Else
                'Set to the last global color scheme created
                If m_LastGlobalCSID > 0 Then
                    If Not IsNothing(cboColorScheme.SelectedItem) Then
                        If Not (CType(cboColorScheme.SelectedItem, APColorScheme)).IsGlobalColorScheme Then
                            Dim theCS As APColorScheme = DirectCast(m_AllColorSchemes(m_LastGlobalCSID), APColorScheme)
                            If Not IsNothing(theCS) Then
                                cboColorScheme.SelectedItem = theCS
                            End If
                        End If
                    End If
                End If
            End If

            ' All schemes are validated against the new run before it joins the run list.
            APColorScheme.ValidateAllColorSchemes(m_AllColorSchemes, theGC)
            APGanttEnvironment.SetLastDirectoriesFromFileName(theGC.FileName, True)
            ActiveGC = theGC
            myRunList.Add(theGC.FileName, theGC)

            ' The initial mode is chosen only once, when no mode is selected yet. Later runs do
            ' not change the user's choice.
            If cboMode.SelectedIndex < 0 Then   'Set initial mode to the configured mode if it is an option
                If cboMode.Items.Contains(APGanttConfig.ModeName) Then
                    cboMode.SelectedIndex = cboMode.Items.IndexOf(APGanttConfig.ModeName)
                Else
                    cboMode.SelectedIndex = 0
                End If
            End If

            'Enable Buttons in Tabs
            cboRuns.SelectedIndex = cboRuns.Items.Add(theGC)
            SetFileControlsEnabled(True)
            SetDateTimeControlsEnabled(True)
            SetLaunchSchedMgrEnabled()
            SetTrimColorSchemesEnabled()

            'Enable the lo/hi entry menu item
            If theGC.HasAContinuousMode Then
                mnuEditHiLo.Enabled = True
            End If

            If Not IsNothing(myColorSchemeEditor) Then
                myColorSchemeEditor.VerifyColorSchemeModeEntries()
            End If
        End If
    End Sub

    '----------------------------------------------------------------------------------------
    ' Sub:   Delegates to set Form Controls Enabled or Disabled Depending on Cross Threading
    '----------------------------------------------------------------------------------------
    Private Sub SetFileControlsEnabled(ByVal EnabledFlag As Boolean)
        If Me.InvokeRequired Then
            Static MyDelegate As New SetControlsEnabledDelegate(AddressOf SetFileControlsEnabled)
            Me.BeginInvoke(MyDelegate, New Object() {EnabledFlag})
        Else
            FileControlsEnabled = EnabledFlag

            cmdOpen.Enabled = EnabledFlag
            EnableDrawButton(EnabledFlag)
            mnuOpenGantt.Enabled = EnabledFlag
            mnuCloseGantt.Enabled = EnabledFlag
            cboRuns.Enabled = EnabledFlag
            cboMode.Enabled = EnabledFlag
            ' Previous works only when there is history and a run is active, even when the file
            ' controls are enabled.
            btnPrev.Enabled = (EnabledFlag AndAlso (myPrevEntities.Keys.Count > 0) _
                            AndAlso (Not IsNothing(ActiveGC)))
        End If
    End Sub

    '----------------------------------------------------------------------------------------
    ' Sub:   Enable or Disable Top Level Form Controls
    '        Note this is executed only upon first Gantt DataFile Read Failure (Before Mode Header)
    '----------------------------------------------------------------------------------------
    Private Sub SetControlsEnabledForFailedRead(ByVal theGC As APGanttContainer)
        If Me.InvokeRequired Then
            Static MyDelegate As New SetControlsEnabledForFailedReadDelegate(AddressOf SetControlsEnabledForFailedRead)
            Me.BeginInvoke(MyDelegate, New Object() {theGC})
        Else
            foundEndHeader = False
            mnuOpenGantt.Enabled = True
            cmdOpen.Enabled = True
            ' This keeps the run counter from going below zero when the first read fails.
            If runIndex > 0 Then
                runIndex -= 1
            End If

            ' If other runs are still loaded, the window stays usable with them. Only when no runs
            ' remain is the window cleared.
            If cboRuns.Items.Count > 0 Then                                                 'keeps light and runs list options reasonable
                Dim curItemIndex As Integer = 0
                ' The first selected index is remembered so the list can scroll back to it after
                ' the failed run's items are removed.
                If lstSelected.SelectedItems.Count > 0 Then                                 'needed to preserve same item selected
                    curItemIndex = lstSelected.SelectedIndices(0)
                End If
                'Empty the Selected List Box
                lstSelected.BeginUpdate()
                For Each theLI As APListViewItem In lstSelected.Items
                    If theLI.Entity.GanttContainer Is theGC Then
                        lstSelected.Items.Remove(theLI)
                    End If
                Next
                lstSelected.EndUpdate()

                ResetSelectedListScrollbar(curItemIndex)

                cboMode.Enabled = True                          'Leave light on but turn off others

                tabGanttMain.Enabled = True
                ActiveGC = Nothing                          'remove current active gc
                If cboRuns.SelectedIndex < 0 Then
                    cboRuns.Enabled = True
                    ' If no run was selected, the first remaining run is selected.
                    cboRuns.SelectedIndex = 0
                Else
                    Dim lastIndex As Integer = cboRuns.SelectedIndex
                    ' Setting the index to -1 and back forces a selection change even though the
                    ' same run ends up selected. Reassigning the current index alone would raise
                    ' no SelectedIndexChanged, so the active run would stay Nothing.
                    cboRuns.SelectedIndex = -1                  'to set ActiveGC to Nothing
                    cboRuns.Enabled = True                      'Set (only preserve) selected item is gc with good file data
                    '                                              note prev entities needed for this gc
                    cboRuns.SelectedIndex = lastIndex
                End If
                EnableDrawButton(True)
                mnuCloseGantt.Enabled = True

                dtpGanttStart.Enabled = True                                               'but they stay light on
                dtpGanttEnd.Enabled = True
                cmdAdd.Enabled = True
                cmdAddAll.Enabled = True
                cmdRemove.Enabled = True
                cmdRemoveAll.Enabled = True
                ' This is evaluated after the reselection, so it reflects whichever run that
                ' selection made active.
                btnPrev.Enabled = ((myPrevEntities.Keys.Count > 0) AndAlso (Not IsNothing(ActiveGC)))
            Else                                            'Remove all capability of gantt is all runs closed
                ClearMainWindowAllRunsClosed()
            End If

            UpdateMainStatusBar("")
        End If
    End Sub

    '----------------------------------------------------------------------------------------
    ' Sub:   Delegates to Enable or Disable Gantt Main Window Tab Control
    '----------------------------------------------------------------------------------------
    Private Sub SetTabControlEnabled(ByVal EnabledFlag As Boolean)
        If Me.InvokeRequired Then
            Static MyDelegate As New SetControlsEnabledDelegate(AddressOf SetTabControlEnabled)
            Me.BeginInvoke(MyDelegate, New Object() {EnabledFlag})
        Else
            tabGanttMain.Enabled = EnabledFlag
            cmdAdd.Enabled = EnabledFlag
            cmdAddAll.Enabled = EnabledFlag
            cmdRemove.Enabled = EnabledFlag
            cmdRemoveAll.Enabled = EnabledFlag
            btnPrev.Enabled = (EnabledFlag AndAlso (myPrevEntities.Keys.Count > 0) _
                            AndAlso (Not IsNothing(ActiveGC)))
        End If
    End Sub

    '----------------------------------------------------------------------------------------
    ' Sub:   Delegates to Enable or Disable the Date Time Controls on the Options Tab
    '----------------------------------------------------------------------------------------
    Private Sub SetDateTimeControlsEnabled(ByVal EnabledFlag As Boolean)
        If Me.InvokeRequired Then
            Static MyDelegate As New SetDateTimeControlsEnabledDelegate(AddressOf SetDateTimeControlsEnabled)
            Me.BeginInvoke(MyDelegate, New Object() {EnabledFlag})
        Else
            ' The picker values are refreshed before the controls are enabled. Disabling them
            ' leaves their values unchanged.
            If EnabledFlag Then
                SetDateTimePickerValues(True)
            End If
            dtpGanttStart.Enabled = EnabledFlag
            dtpGanttEnd.Enabled = EnabledFlag
            cmdResetStart.Enabled = EnabledFlag
            cmdResetEnd.Enabled = EnabledFlag
        End If
    End Sub

    '----------------------------------------------------------------------------------------
    ' Event: Color Scheme has been Created or Color Scheme Property Values Changed
    '----------------------------------------------------------------------------------------

    '----------------------------------------------------------------------------------------
    ' Event: Color Scheme has been Deleted
    '----------------------------------------------------------------------------------------

    '----------------------------------------------------------------------------------------
    ' Event: Mode has been modified -- only Color Schemes (at this point) are listeners
    '----------------------------------------------------------------------------------------

    '========================================================================================
    ' Gantt Container methods
    '========================================================================================
    Private Sub ProcessTheGNTFile(ByRef theGC As APGanttContainer)
        ' These flags are form fields shared by all reads. They must be reset before each file, or
        ' a previous run's header state would carry over.
        foundEndHeader = False                                          '------one value per object instance
        CurReadType = ReadType.Null

        'Set initial mode to State  -- must occur before Mode Editor selection
        AddModeToComboBox("State")

        'Ensure the .lts file exists
        ProcessTheLTSFile(theGC)
        'Ensure there is a .apc or ._ap file
        ProcessTheAPCFile(theGC)

        'Now load the GNT file
        Dim MyReader As StreamReader
        Dim TmpStr As String
        Try
            ' The True argument detects the encoding from a byte order mark. The encoding found is
            ' stored on the container in every exit path, including failures.
            MyReader = New StreamReader(theGC.FileName, True)    'allow unicode
        Catch ex As Exception
            Throw (New NotSupportedException(APMessages.CantOpenFile(theGC.FileName) & vbCrLf & ex.Message))
        End Try

        Try                                                                                'Read first line to determine Scheduling Run
            TmpStr = MyReader.ReadLine
            ' The first line must hold at least two tab-separated fields, the simulation start and
            ' end. Extra fields are ignored, and fewer than two fields mark the file invalid.
            Dim tmpDates() As String = Split(TmpStr, vbTab)
            If tmpDates.Length > 1 Then
                theGC.SimStart = DateTime.Parse(tmpDates(0), APConstants.APDateFormat)          '--------Use global standard date format
                theGC.SimEnd = DateTime.Parse(tmpDates(1), APConstants.APDateFormat)
            Else
                Throw New System.NotSupportedException(APMessages.InvalidGanttFile(theGC.FileName.ToString()))
            End If
        Catch ex As NotSupportedException
            Try
                theGC.EncodingFormat = MyReader.CurrentEncoding
                MyReader.Close()
            Catch
            End Try
            Throw ex
        Catch ex As Exception
            Try
                theGC.EncodingFormat = MyReader.CurrentEncoding
                MyReader.Close()
            Catch
            End Try
            Throw (New NotSupportedException(APMessages.ErrorDuringRead(theGC.FileName) & vbCrLf & ex.Message))
        End Try

        Try
            TmpStr = MyReader.ReadLine                                'read the first line of data in the .gnt
            While TmpStr IsNot Nothing
                ProcessGNTLine(TmpStr, theGC)
                TmpStr = MyReader.ReadLine
            End While
        Catch ex As Exception
            Throw (New NotSupportedException(APMessages.ErrorDuringRead(theGC.FileName) & vbCrLf & ex.Message))
        Finally
            Try
                theGC.EncodingFormat = MyReader.CurrentEncoding
                MyReader.Close()
            Catch
            End Try
            ' This check runs in Finally after the reader is closed. If the header end was never
            ' found, this exception replaces any read error thrown above. Otherwise the flag is
            ' cleared so the next file starts from the header state.
            If Not foundEndHeader Then
                Throw (New NotSupportedException(APMessages.InvalidGanttFile(theGC.FileName)))
            Else
                foundEndHeader = False
            End If
        End Try
        UpdateMainStatusBar("Ready")
    End Sub


    ''' <summary>
    ''' Before the header end, each non-blank line is either a section header or an entity of the
    ''' current section. After it, every line is one tab-separated node. Any failure is reported for
    ''' this line only, and reading goes on with the next line.
    ''' </summary>
    Private Sub ProcessGNTLine(ByRef theLine As String, ByRef theGC As APGanttContainer)
        Dim i As Integer
        Try                'Before finding limit, each line is a section header or an entity
            If Not foundEndHeader Then
                If Trim(theLine) <> String.Empty Then
                    If SectionHeader(theLine, theGC) Then Exit Sub                  'Look for Section headers - return if found
                    Select Case CurReadType         'If not a section header, should be resource or limit line
                        ' The first non-header line seen outside any section switches to Modes and
                        ' is itself dropped. Lines read in Modes are ignored.
                        Case ReadType.Null                  'If read type other than resource is null and this is not a header
                            CurReadType = ReadType.Modes
                        Case ReadType.Modes
                            'Do nothing - .gnt files do not have mode definitions
                        Case ReadType.Stns
                            theGC.AddEntity("Stn", New ZalvaNexAP.Applications.Gantt.APEntity("Stn", theLine, 0, -1, -1, theGC))
                        Case ReadType.Opers
                            theGC.AddEntity("Oper", New ZalvaNexAP.Applications.Gantt.APEntity("Oper", theLine, 0, -1, -1, theGC))
                        Case ReadType.GenRes               'Watch for End of Schedule Data before reading resource (except generic)
                            theGC.AddEntity("GenRes", New ZalvaNexAP.Applications.Gantt.APEntity("GenRes", theLine, 0, -1, -1, theGC))
                    End Select
                End If
                Exit Sub
            End If                                                      'Once headers are read, all lines are node definitions
            Dim theNLElements() As String = Split(theLine, vbTab)           'theNLElements are: start time, end time, node state, number, station, operation, qty, contents, comment
            Dim theState As String = ""
            Dim theComment As String = ""
            Dim theStnString As String = ""                         'values initialized since may not be filled in file
            Dim theOperString As String = ""
            Dim theResQty As String = ""
            Dim theContentsString As String = ""
            Dim theStartTime As Long
            Dim theEndTime As Long
            Dim theStNum As Long
            ' Missing trailing fields and empty fields keep their defaults: 0 for the times and
            ' number, an empty string for the text. Fields after index 8 are ignored. For example,
            ' "10<tab>25" gives a node from 10 to 25 with an empty state.
            For i = 0 To theNLElements.Length - 1
                If theNLElements(i).Length > 0 Then                     'do not process fields with null values
                    Select Case i
                        Case 0                                  'this is Start Time
                            theStartTime = CLng(theNLElements(i))
                        Case 1                                  'this is End Time
                            theEndTime = CLng(theNLElements(i))
                        Case 2                      'State
                            ' The state field is an index into the entries of the "State" mode. A
                            ' non-numeric or unknown index throws, so the line is reported and no
                            ' node is added.
                            theState = CStr(theGC.GetMode("State").ModeEntries(CLng(theNLElements(i))))
                        Case 3
                            theStNum = CLng(theNLElements(i))       'NOTE:  SIMTIME
                        Case 4
                            theStnString = theNLElements(i)
                        Case 5
                            theOperString = theNLElements(i)
                        Case 6
                            theResQty = theNLElements(i)
                        Case 7
                            theContentsString = theNLElements(i)
                        Case 8
                            theComment = theNLElements(i)
                        Case Else
                    End Select
                End If
            Next
            ' An empty state field leaves the state as an empty string and passes. Only a state
            ' entry that converts to Nothing is rejected here.
            If IsNothing(theState) Then
                Throw New NotSupportedException("Invalid State Definition")
            End If
            theGC.AddNode(New APGanttNode(theGC, theStartTime, theEndTime, theState, theStNum, theStnString, theOperString, theResQty, theContentsString, theComment))
        Catch ex As Exception                       'report error but keep on truckin'
            theGC.ReportReadError(theLine, ".gnt", ex.Message)                    'this is only for a single node def
        End Try

    End Sub

    '----------------------------------------------------------------------------------------
    ' Sub:   Process the Entity Limit File (.lts) for the Gantt Run
    '----------------------------------------------------------------------------------------
    Private Sub ProcessTheLTSFile(ByRef theGC As APGanttContainer)
        Dim lowLimit As Long
        Dim hiLimit As Long

        Dim newEntity As ZalvaNexAP.Applications.Gantt.APEntity
        ' The limit file must sit beside the .gnt with the same base name. A missing file fails
        ' the whole run before anything is read.
        Dim tmpFN As String = Path.ChangeExtension(theGC.FileName, ".lts")        'Ensure there is a .lts file
        If Not File.Exists(tmpFN) Then
            Throw (New NotSupportedException(APMessages.FileDoesNotExist(tmpFN)))
        End If
        Dim MyReader As StreamReader            'Process the file
        Try
            MyReader = New StreamReader(tmpFN, True)     'allow reading of international codes 
        Catch ex As Exception
            Throw (New NotSupportedException(APMessages.CantOpenFile(tmpFN) & vbCrLf & ex.Message))
        End Try
        Try                                                    'records in order theLot & EndIndex
            Dim TmpStr As String = MyReader.ReadLine
            While TmpStr IsNot Nothing                        '(Only look at those with data (not on time at end)
                Try
                    ' Only lines with exactly five fields and a non-empty name become entities.
                    ' Other lines are skipped silently, not reported. Every entity made here has
                    ' type "Lot", and fields 1 and 4 are not used.
                    Dim theVals() As String = Split(TmpStr, vbTab)       '0 is name, 1 is type, 2 & 3 are lo/hi lims, 4 is list in schedule or not
                    If theVals.Length = 5 Then
                        If theVals(0) <> String.Empty Then
                            ' Field 2 goes to hiLimit and field 3 to lowLimit. They are passed to
                            ' the constructor in that order, so swapping either side changes which
                            ' limit the entity gets.
                            hiLimit = CLng(theVals(2))
                            lowLimit = CLng(theVals(3))
                            newEntity = New ZalvaNexAP.Applications.Gantt.APEntity("Lot", theVals(0), 0, hiLimit, lowLimit, theGC)
                            theGC.AddEntity(newEntity.Type, newEntity)
                        End If
                    End If
                Catch ex As Exception
                    ' A bad value fails only its own line. The outer handler catches only errors
                    ' from the reader itself.
                    theGC.ReportReadError(TmpStr, ".lts", ex.Message)                    'this is only for a single entity def
                End Try
                TmpStr = MyReader.ReadLine
            End While
        Catch ex As Exception
            Throw (New NotSupportedException(APMessages.ErrorDuringRead(tmpFN) & vbCrLf & ex.Message))
        Finally
            Try
                MyReader.Close()
            Catch
            End Try
        End Try
    End Sub

    '----------------------------------------------------------------------------------------
End Class
'========================================================================================
