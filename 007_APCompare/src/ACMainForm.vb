' Main window of a comparison tool that holds directory and file compare tabs in one tab control
' and points the toolbar, menus, status bar and modeless overview and legend windows at whichever
' tab is selected. Startup runs in a set order: the constructor shows the splash screen, hooks
' shared events and reads a launch code and port from the command line. HandleCreated then reads
' the configuration and fills the color scheme list, and Load restores the window size and calls
' DisplayInitialCompare, which may ask a controller process for the first directories to compare.
' Tab work runs on each tab's own thread, and handlers that may be called from those threads
' repost themselves to the UI thread through BeginInvoke. UpdateMainFormForTabPage_Handler is the
' single place that recomputes control state from the selected tab.
Option Strict On
Option Explicit On

Imports System.IO
Imports ZalvaNexAP.Applications.Common
Imports ZalvaNexAP.Applications.Compare
Imports ZalvaNexAP.Applications.Compare.Controls
Imports ZalvaNexAP.Applications.Compare.Forms
Imports Dalrinor.ZalvaNexAP.UI

Public Class ACMainForm
    ''' <summary>
    ''' Shown from the constructor onward and disposed at the end of DisplayInitialCompare;
    ''' HandleCreated and DisplayInitialCompare change its message in the meantime.
    ''' </summary>
    Private mySplashScreen As SimGUISplash
    ''' <summary>
    ''' Stays False until Load has applied the stored window size, so the Resize events caused by
    ''' that assignment neither write the size back nor refresh the overview.
    ''' </summary>
    Private MyInitializedFlag As Boolean = False
    ''' <summary>
    ''' Command line argument 1, compared in DisplayInitialCompare against a fixed code; it stays
    ''' empty unless at least two arguments follow the executable path.
    ''' </summary>
    Private APControllerLaunchCode As String = String.Empty
    ''' <summary>
    ''' Command line argument 2, passed to RemoteLib.APRemoteConst.ServerURL to build the controller
    ''' address.
    ''' </summary>
    Private APControllerPortNumber As String = String.Empty
    ''' <summary>
    ''' Single modeless overview window, Nothing while closed; ACDialogClosing clears it so the next
    ''' menu click builds a fresh one.
    ''' </summary>
    Private MyOverview As ACOverview = Nothing
    ''' <summary>
    ''' Single modeless legend window, managed the same way as MyOverview.
    ''' </summary>
    Private MyLegend As ACLegend = Nothing

    <STAThread()> _
    Public Shared Sub Main()
        ' Passing the class name uses the Visual Basic default form instance, so the constructor
        ' below runs once for the whole application.
        Windows.Forms.Application.Run(ACMainForm)
    End Sub

    Public Sub New()
        'Display a splash screen
        mySplashScreen = New SimGUISplash("Contoso SimCompare", System.Reflection.Assembly.GetExecutingAssembly().GetName().Version, "Loading Options...")
        ' The splash is shown before InitializeComponent so it stays on screen while the designer
        ' controls and the configuration are loaded.
        mySplashScreen.Show()
        System.Threading.Thread.Sleep(750)

        InitializeComponent()
        ' No tab exists yet, so the view menus start out disabled.
        SetCheckedDisplayMenus(False)
        Call SetCloseTabControlsEnabled()

        'Add Handlers as needed
        AddHandler ACFileCompare.CreateACFileDisplay, AddressOf CreateACFileDisplay_Handler
        ' Options changes made anywhere keep the thresholds menu and the numeric range buttons in
        ' step.
        AddHandler ACEnvironment.GlobalOptions.APOptionsChanged, AddressOf GlobalOptionsChanged_Handler

        ' Index 0 is the executable path, so Length > 2 means both a launch code and a port were
        ' given; with fewer arguments both stay empty and an empty directory compare is opened.
        If System.Environment.GetCommandLineArgs().Length > 2 Then
            Me.APControllerLaunchCode = System.Environment.GetCommandLineArgs()(1)
            Me.APControllerPortNumber = System.Environment.GetCommandLineArgs()(2)
        End If
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub ACMainForm_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Move
        ' Keeps a path popup from being left floating where the window used to be.
        ACPathBox.HidePopup()
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub ACMainForm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleCreated
        ' HandleCreated fires after the constructor and before Load, so the splash is still
        ' visible for this message.
        mySplashScreen.Message = "Reading Configuration File..."

        ' Two timestamps measure how long reading the configuration took.
        Dim myNowList(1) As Date
        myNowList(0) = Now

        APCompareConfig.ReadConfigFile()

        ' Checks the configured scheme and the standard file schemas before the scheme list is
        ' built from ACEnvironment.AllColorSchemes.
        ACEnvironment.VerifyAvailableColorScheme(APCompareConfig.ColorScheme)
        ACEnvironment.VerifyAllStandardFileSchemasExist()
        ' The scheme saved under ACGlobalOptions.SelectedColorSchemeFileName becomes the initial
        ' selection; PopulateColorSchemeDropList falls back to the first entry when it is not in
        ' the list.
        PopulateColorSchemeDropList(CType(ACEnvironment.AllColorSchemes(ACGlobalOptions.SelectedColorSchemeFileName), ACColorScheme))
        mnuNumThresholds.Checked = ACEnvironment.GlobalOptions.UseNumericThresholds

        myNowList(1) = Now
        ' Seconds is the whole-second part of the elapsed time, so a read of 0.4 s gives 0 and
        ' adds a 1 s pause, while a read of 1.2 s gives 1 and adds none.
        If myNowList(1).Subtract(myNowList(0)).Seconds = 0 Then
            System.Threading.Thread.Sleep(1000)
        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub ACMainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.picCaution.Visible = False

        ' The stored normal-window size is applied first and maximization second, so the normal
        ' size is kept for when the user restores the window.
        Me.Size = New System.Drawing.Size(ACEnvironment.MainWinWidth, ACEnvironment.MainWinHeight)
        If ACEnvironment.WindowMaximized Then
            Me.WindowState = FormWindowState.Maximized
        End If

        ' Set only after the size has been applied, so from now on Resize records user changes.
        MyInitializedFlag = True

        DisplayInitialCompare()
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub ACMainForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The combo's current scheme must be copied into the options before WriteConfigFile, or
        ' the config file keeps the previous choice.
        ACGlobalOptions.SelectedColorSchemeFileName = GetSelectedColorScheme.FileName
        APCompareConfig.WriteConfigFile()
        ' Runs after the config write on every close, including Close calls made from mnuExit and
        ' DisplayInitialCompare.
        ACEnvironment.CleanUpUnzippedFiles()
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub ACMainForm_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        'OverviewChanged_Handler calls into the various File Compares, but we 
        'don't want to do this until the MyMainWindow is completely constructed
        If MyInitializedFlag Then
            ' Only a Normal window writes its size, so maximizing or minimizing never overwrites
            ' the size that Load restores.
            ACEnvironment.WindowMaximized = (Me.WindowState = FormWindowState.Maximized)
            If Me.WindowState = FormWindowState.Normal Then
                ACEnvironment.MainWinHeight = Me.Size.Height
                ACEnvironment.MainWinWidth = Me.Size.Width
            End If
            ' A resize changes the visible grid area, so an open overview is told to redraw its
            ' view rectangle.
            OverviewChanged_Handler()
        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub ACMainForm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        'This event gets fired when dialogs are closed 
        'so ideally, we'd only run this when we are starting or 
        'coming from minimization (WindowState = Normal or Maximized)
        UpdateMainFormForTabPage_Handler()
    End Sub


    '--------------------------------------------------------------------------------
    'Main ToolBar Handlers
    '--------------------------------------------------------------------------------
    Private Sub ACToolBar_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ACToolBar.ButtonClick

        ' Buttons are matched by reference, and each branch calls the same helper as the matching
        ' menu item so both stay consistent.
        If e.Button Is cmdDirCompare Then
            ' Empty paths give the alias "_Dir_", so a second click only selects an existing empty
            ' directory tab whose Alias has not changed.
            AddNewDirCompareTabPage(String.Empty, String.Empty)
        ElseIf e.Button Is cmdFileCompare Then
            ' Blank file infos go through the same path as a double click in a directory compare;
            ' when neither side reports FileExists an empty compare display is created directly.
            CreateOrActivateFileCompare_Handler(New ACFileInfo, New ACFileInfo)
        ElseIf e.Button Is cmdCompare Then
            StartCompare()
        ElseIf e.Button Is cmdNormalized Then
            SetNormalizedView(True)
        ElseIf e.Button Is cmdNonNormalized Then
            SetNormalizedView(False)
        ElseIf e.Button Is cmdCombinedView Then
            ' Arguments are View=True (combined versus side by side), Toggle=False and Value=True,
            ' so the combined view is set instead of flipped.
            ToggleFileCompareView(True, False, True)
        ElseIf e.Button Is cmdSxSView Then
            ToggleFileCompareView(True, False, False)
        ElseIf e.Button Is cmdColMinMax Then
            ' Pushes the chosen button and passes the range type to the selected file compare, if
            ' there is one.
            SetNumericRangeType(NumericRangeType.ColumnMinMax)
        ElseIf e.Button Is cmdMaxCellRange Then
            SetNumericRangeType(NumericRangeType.MaxCellRange)
        End If


    End Sub
    '--------------------------------------------------------------------------------
    'Main Menu Handlers
    '--------------------------------------------------------------------------------
    Private Sub mnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptions.Click
        Try
            Dim myForm As New ACOptionsDialog
            ' A copy of the options is made before the dialog opens so Cancel can put the old
            ' object back; after OK, SavedGlobalOptions still holds the pre-dialog copy.
            ACEnvironment.SavedGlobalOptions = New ACGlobalOptions(ACEnvironment.GlobalOptions)

            ' Any result other than OK, including closing the dialog window, counts as a cancel.
            If myForm.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                'Restore original values
                ACEnvironment.GlobalOptions = ACEnvironment.SavedGlobalOptions
                ACEnvironment.SavedGlobalOptions = Nothing
            End If

            myForm.Dispose()

        Catch ex As Exception
            MsgBox("An error occurred processing the options." & ControlChars.NewLine & ex.Message, MsgBoxStyle.Critical, "Contoso SimCompare")
        End Try
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub mnuBrowseWeb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBrowseWeb.Click
        ACEnvironment.StartProcessForFile("www.contoso.example")
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub mnuAPCompareHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAPCompareHelp.Click
        Try
            ' Help is looked for one folder above the executable's folder, so an executable in
            ' C:\App\bin gives C:\App\asap\help\apcompare.chm.
            Dim myFileName As String = Path.Combine((System.IO.Path.GetDirectoryName(Application.ExecutablePath).Substring(0, System.IO.Path.GetDirectoryName(Application.ExecutablePath).LastIndexOf(Path.DirectorySeparatorChar))), "asap\help\apcompare.chm")
            ' A missing help file gives a warning naming the full path instead of an exception.
            If System.IO.File.Exists(myFileName) Then
                System.Diagnostics.Process.Start(myFileName)
            Else
                MsgBox(APMessages.MissingHelpFile(myFileName), MsgBoxStyle.Exclamation, "Contoso SimCompare")
            End If
        Catch ex As Exception
            MsgBox("Unable to launch SimCompare Help." & ControlChars.NewLine & ex.Message, MsgBoxStyle.Exclamation, "Contoso SimCompare")
        End Try
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub mnuDirCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDirCompare.Click
        AddNewDirCompareTabPage(String.Empty, String.Empty)
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub mnuFileCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileCompare.Click
        CreateOrActivateFileCompare_Handler(New ACFileInfo, New ACFileInfo)
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        ' Close raises the Closing handler, so the configuration is saved on this path too.
        Me.Close()
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim myAboutForm As SimGUIAbout
        ' The About window is modeless and not kept in a field; each click opens a new one.
        myAboutForm = New SimGUIAbout("Contoso SimCompare", System.Reflection.Assembly.GetExecutingAssembly().GetName().Version)
        myAboutForm.Show()
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub mnuCombinedView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCombinedView.Click
        ToggleFileCompareView(True, False, True)
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub mnuSideBySideView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSideBySideView.Click
        ToggleFileCompareView(True, False, False)
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub mnuSingleHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSingleHeader.Click
        ToggleFileCompareView(False, False, True)
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub mnuDualHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDualHeader.Click
        ToggleFileCompareView(False, False, False)
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub mnuNumThresholds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNumThresholds.Click
        ' Only the option is changed here; the menu check mark is reset from UseNumericThresholds
        ' in GlobalOptionsChanged_Handler and in HandleCreated.
        ACEnvironment.GlobalOptions.SetUseNumericThresholds(Not mnuNumThresholds.Checked)
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub mnuChangeFileType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeFileType.Click
        ' The usual guard before casting SelectedTab: every tab this form adds is an ACTabPage,
        ' and SelectedIndex is -1 when nothing is selected.
        If ACTabMain.TabPages.Count > 0 AndAlso ACTabMain.SelectedIndex > -1 Then
            Dim myTab As ACTabPage = CType(ACTabMain.SelectedTab, ACTabPage)
            ' Directory compare tabs have no FileCompare, so the menu does nothing for them.
            If Not IsNothing(myTab.FileCompare) Then
                myTab.FileCompare.UpdateUserSelectedFileType()
            End If
        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub mnuOpenLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenLeft.Click
        If ACTabMain.TabPages.Count > 0 AndAlso ACTabMain.SelectedIndex > -1 Then
            ' On a directory tab this picks the left directory and on a file tab the left file,
            ' matching the menu text set in UpdateMainFormForTabPage_Handler.
            CType(ACTabMain.SelectedTab, ACTabPage).Browse(Side.Left)
        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub mnuOpenRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenRight.Click
        If ACTabMain.TabPages.Count > 0 AndAlso ACTabMain.SelectedIndex > -1 Then
            CType(ACTabMain.SelectedTab, ACTabPage).Browse(Side.Right)
        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub mnuFileSchemaEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSchemaEditor.Click
        ShowFileSchemaEditor()
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub mnuOverview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOverview.Click
        ' The overview is created once and reused: later clicks only restore and focus it until it
        ' closes and ACDialogClosing clears the field.
        If IsNothing(MyOverview) Then
            MyOverview = New ACOverview(GetSelectedColorScheme)
            AddHandler MyOverview.Closing, AddressOf ACDialogClosing
            Dim myFileCompare As ACFileCompare = Nothing
            ' With no tab selected SelectedTab is Nothing and reading FileCompare throws, so the
            ' catch turns that case into an overview with no file compare.
            Try
                myFileCompare = CType(ACTabMain.SelectedTab, ACTabPage).FileCompare
            Catch ex As Exception
                myFileCompare = Nothing
            End Try
            UpdateOverviewDialog(myFileCompare)
            MyOverview.Show()
        Else
            ' Activate alone does not bring back a minimized window, so it is set to Normal first.
            If MyOverview.WindowState = FormWindowState.Minimized Then
                MyOverview.WindowState = FormWindowState.Normal
            End If
            MyOverview.Activate()
        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub mnuLegend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLegend.Click
        If IsNothing(MyLegend) Then
            ' The legend starts with the selected scheme and the legend type of the selected tab;
            ' later tab changes reach it through RefreshLegend.
            MyLegend = New ACLegend(GetSelectedColorScheme(), GetLegendType())
            AddHandler MyLegend.Closing, AddressOf ACDialogClosing
            MyLegend.Show()
        Else
            If MyLegend.WindowState = FormWindowState.Minimized Then
                MyLegend.WindowState = FormWindowState.Normal
            End If
            MyLegend.Activate()
        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub mnuColorSchemeEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuColorSchemeEditor.Click
        ShowColorSchemeEditor(GetSelectedColorScheme)
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub mnuNewColorScheme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewColorScheme.Click
        ' Nothing comes back when the save dialog is cancelled or the name is already loaded, and
        ' then the editor is not opened.
        Dim myColorScheme As ACColorScheme = CreateNewColorScheme()

        If Not IsNothing(myColorScheme) Then
            ShowColorSchemeEditor(myColorScheme)
        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub mnuCloseColorScheme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCloseColorScheme.Click
        CloseColorScheme(GetSelectedColorScheme())
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub mnuOpenColorScheme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenColorScheme.Click
        ' Opening a file that is already loaded returns the existing scheme, which is then
        ' selected in the list.
        Dim myColorScheme As ACColorScheme = OpenColorScheme()

        If Not IsNothing(myColorScheme) Then
            PopulateColorSchemeDropList(myColorScheme)
        End If
    End Sub


    '--------------------------------------------------------------------------------
    Private Sub APFileSchemaChanged_Handler(ByVal theFileType As String, ByVal theDeleteFlag As Boolean)
        ' Starts at -1 and is incremented first in the loop, so it equals each tab's position and
        ' can be compared with SelectedIndex.
        Dim Index As Integer = -1
        For Each myTab As ACTabPage In ACTabMain.TabPages
            Index += 1
            If Not IsNothing(myTab.FileCompare) AndAlso _
                    IsNothing(myTab.Thread) AndAlso myTab.FileCompare.GetFileType = theFileType Then
                If theDeleteFlag Then
                    myTab.StatusMessage = APMessages.CompareOutOfDate("the file schema has changed.")
                Else
                    myTab.StatusMessage = APMessages.CompareOutOfDate("the file schema has changed.")
                End If

                ' Only the selected tab's message appears on the status bar, so other tabs are
                ' updated without a refresh.
                If Index = ACTabMain.SelectedIndex Then
                    UpdateMainFormForTabPage_Handler()
                End If
            End If
        Next
    End Sub
    '--------------------------------------------------------------------------------
    Public Sub GlobalOptionsChanged_Handler(ByVal FontChanged As Boolean, ByVal FileViewChanged As Boolean)
        ' Keeps the menu check mark in step when the option was changed somewhere else, such as in
        ' the options dialog.
        mnuNumThresholds.Checked = ACEnvironment.GlobalOptions.UseNumericThresholds
        If ACTabMain.TabPages.Count > 0 AndAlso ACTabMain.SelectedIndex > -1 Then
            With CType(ACTabMain.SelectedTab, ACTabPage)
                ' For a directory tab FileCompare is Nothing, which disables both numeric range
                ' buttons.
                SetNumericRangeButtons(.FileCompare)
            End With
        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub cboColorScheme_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboColorScheme.SelectedValueChanged
        'The grid should handle updating itself
        Dim myColorScheme As ACColorScheme = GetSelectedColorScheme()

        If ACTabMain.TabPages.Count > 0 AndAlso ACTabMain.SelectedIndex > -1 Then
            CType(ACTabMain.SelectedTab, ACTabPage).ColorScheme = myColorScheme
        End If
        If Not IsNothing(MyLegend) Then
            MyLegend.ColorScheme = myColorScheme
        End If
        If Not IsNothing(MyOverview) Then
            MyOverview.ColorScheme = myColorScheme
        End If
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub CreateACFileDisplay_Handler(ByRef theACTable As ACTable, ByRef theTab As ACTabPage)
        Try
            ' Calls from a worker thread are reposted to the UI thread. BeginInvoke is
            ' asynchronous, so the ByRef arguments are not written back to the caller.
            If Me.InvokeRequired Then
                ' The Static local is created on the first cross-thread call and reused after
                ' that, so no delegate is built per call.
                Static myCreateDisplayDelegate As New CreateACFileDisplayHandlerDelegate(AddressOf CreateACFileDisplay_Handler)
                Me.BeginInvoke(myCreateDisplayDelegate, New Object() {theACTable, theTab})
            Else
                ' The progress display is hidden before the compare control takes the tab.
                theTab.ProgressDisplay.Visible = False

                ' The final False is passed straight to the ACFileCompare constructor, along with
                ' the scheme selected at this moment.
                Dim myFC As New ACFileCompare(GetSelectedColorScheme, theACTable, theTab, False)
                ' Lets the control tell an open overview that its visible area changed;
                ' CloseTab_Click removes this handler.
                AddHandler myFC.OverviewChanged, AddressOf OverviewChanged_Handler
                myFC.Owner = Me
                myFC.Font = APConstants.DEFAULT_FONT
                myFC.Dock = DockStyle.Fill
                myFC.TabStop = False
                theTab.FileCompare = myFC
                ' The control starts hidden; UpdateMainFormForTabPage_Handler makes it visible
                ' when it refreshes for this tab.
                myFC.Visible = False
                myFC.SetTabText()
                ' Applies the current global options to the new control as a file-view change
                ' without a font change.
                myFC.GlobalOptionsChanged_Handler(False, True)
                ' Ends the busy state that was started with RaiseACTabStatusChangedEvent(True)
                ' before the worker began, which in turn refreshes the main form.
                theTab.RaiseACTabStatusChangedEvent(False)
            End If

        Catch ex As Exception
            MsgBox("An error occurred attempting to create the file compare." & ControlChars.NewLine & ex.Message, MsgBoxStyle.Critical, "Contoso SimCompare")
        End Try
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub AddNewDirCompareTabPage(ByVal LDir As String, ByVal RDir As String)
        Try
            If Me.InvokeRequired Then
                ' Same Static-delegate reposting as CreateACFileDisplay_Handler, for callers off
                ' the UI thread.
                Static myAddDirDelegate As New AddNewDirCompareTabPageDelegate(AddressOf AddNewDirCompareTabPage)
                Me.BeginInvoke(myAddDirDelegate, New Object() {LDir, RDir})
            Else
                Dim myTab As ACTabPage
                ' Only the paths are lowercased, so "C:\Run1" and "D:\Run2" give
                ' "c:\run1_Dir_d:\run2", which matches the same paths typed in any case.
                Dim myTabAlias As String = LDir.ToLower & "_Dir_" & RDir.ToLower

                'Find out if the Dir is already comparing
                For Each myTab In ACTabMain.TabPages
                    ' A tab with the same alias is selected instead of opening a duplicate.
                    If myTab.Alias = myTabAlias Then
                        ACTabMain.SelectedTab = myTab
                        Exit Sub
                    End If
                Next

                'Create at tab page
                Dim myDC As New ACTabPage("New Directory Compare", ACTabPage.TabType.DirectoryCompare, Me, GetSelectedColorScheme())
                ' Status changes raised by the tab refresh the toolbar and menus; CloseTab_Click
                ' removes this handler.
                AddHandler myDC.ACTabStatusChanged, AddressOf UpdateMainFormForTabPage_Handler
                myDC.Font = APConstants.DEFAULT_FONT
                myDC.Alias = myTabAlias
                ACTabMain.TabPages.Add(myDC)
                ' Selecting the new tab raises SelectedIndexChanged, which refreshes the form for
                ' it.
                ACTabMain.SelectedTab = myDC

                Call SetCloseTabControlsEnabled()
                ' A double click in the directory compare can open a file compare tab through this
                ' handler.
                AddHandler myDC.DirCompare.CreateOrActivateFileCompare, AddressOf CreateOrActivateFileCompare_Handler

                'Set the directories...
                'MyBase.New() sets these to empty strings
                If LDir <> String.Empty OrElse RDir <> String.Empty Then
                    myDC.DirCompare.SetInitialDirectories(LDir, RDir)
                    If cmdCompare.Enabled Then
                        StartCompare()
                    End If
                End If

                ' The first tab added also gets an explicit refresh here, not only the one from
                ' the selection change.
                If ACTabMain.TabPages.Count = 1 Then
                    UpdateMainFormForTabPage_Handler()
                End If
            End If

        Catch ex As Exception
            MsgBox("An error occurred attempting to create the directory compare." & ControlChars.NewLine & ex.Message, MsgBoxStyle.Critical, "Contoso SimCompare")
        End Try
    End Sub



    '--------------------------------------------------------------------------------
    ' Selects the tab already comparing the two files, else opens a file compare tab: with a file
    ' on either side the table is built on the tab's thread, otherwise an empty compare waits for
    ' the file names.
    Private Sub CreateOrActivateFileCompare_Handler(ByRef LFI As ACFileInfo, ByRef RFI As ACFileInfo)
        Try
            If Me.InvokeRequired Then
                Static myCreateFileDelegate As New CreateOrActivateFileCompareDelegate_Handler(AddressOf CreateOrActivateFileCompare_Handler)
                Me.BeginInvoke(myCreateFileDelegate, New Object() {LFI, RFI})
            Else
                Dim myTab As ACTabPage
                ' The alias is built from both full file names the same way as the directory
                ' alias, with "_File_" between them.
                Dim myTabAlias As String = LFI.FullFileName.ToLower & "_File_" & RFI.FullFileName.ToLower

                For Each myTab In ACTabMain.TabPages
                    If myTab.Alias = myTabAlias Then
                        ACTabMain.SelectedTab = myTab
                        Exit Sub
                    End If
                Next

                Dim myFC As New ACTabPage("New File Compare", ACTabPage.TabType.FileCompare, Me, GetSelectedColorScheme())
                AddHandler myFC.ACTabStatusChanged, AddressOf UpdateMainFormForTabPage_Handler
                myFC.Font = APConstants.DEFAULT_FONT
                myFC.Alias = myTabAlias
                ACTabMain.TabPages.Add(myFC)
                ACTabMain.SelectedTab = myFC
                Call SetCloseTabControlsEnabled()

                ' With at least one real file the table is built off the UI thread, and
                ' CreateACFileDisplay_Handler receives it later; otherwise the empty display is
                ' built here.
                If LFI.FileExists OrElse RFI.FileExists Then
                    myFC.FileInfo(LFI, Side.Left)
                    myFC.FileInfo(RFI, Side.Right)
                    ' Marks the tab busy before the worker starts, which disables most controls
                    ' while Updating is set.
                    myFC.RaiseACTabStatusChangedEvent(True)
                    ' While Thread is set, StartCompare, SetNormalizedView and schema updates
                    ' leave this tab alone.
                    myFC.Thread = New Threading.Thread(AddressOf myFC.GenerateACTableForTabPage_Thread)
                    ' A background thread does not keep the process alive after the main window
                    ' closes.
                    myFC.Thread.IsBackground = True
                    myFC.Thread.Start()
                Else
                    CreateACFileDisplay_Handler(Nothing, myFC)
                End If
            End If

        Catch ex As Exception
            MsgBox("An error occurred attempting to create the file compare." & ControlChars.NewLine & ex.Message, MsgBoxStyle.Critical, "Contoso SimCompare")
        End Try
    End Sub
    '--------------------------------------------------------------------------------
    ' Rebuilds the selected file compare normalized or line by line on the tab's thread.
    Private Sub SetNormalizedView(ByVal theNormalizedFlag As Boolean)
        If ACTabMain.TabPages.Count > 0 AndAlso ACTabMain.SelectedIndex > -1 Then
            Dim myTab As ACTabPage = CType(ACTabMain.SelectedTab, ACTabPage)
            ' The rebuild runs only when there is a file compare, no worker is running, the tab
            ' allows toggling and the requested mode differs from the current one.
            If Not IsNothing(myTab.FileCompare) AndAlso IsNothing(myTab.Thread) AndAlso _
                    myTab.OKToToggleNormalized AndAlso myTab.NormalizedCompare <> theNormalizedFlag Then
                myTab.RaiseACTabStatusChangedEvent(True)
                myTab.ShowProgressDisplayControl()
                myTab.Thread = New Threading.Thread(AddressOf myTab.FileCompare.ToggleNormalizedViewThread)
                myTab.Thread.IsBackground = True
                myTab.Thread.Start()
                ' On this path the tab's status events drive the refresh, so the one below is
                ' skipped.
                Exit Sub
            End If
        End If
        ' When the request is ignored, the refresh sets the Normalized buttons back from the tab's
        ' real state.
        UpdateMainFormForTabPage_Handler()
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub UpdateMainFormForTabPage_Handler()
        ' Can be reached from worker threads through ACTabStatusChanged, so it reposts itself to
        ' the thread that owns the status bar.
        If MyStatusBar.InvokeRequired Then
            Static myMiscChangeDelegate As New MiscChangeDelegate(AddressOf UpdateMainFormForTabPage_Handler)
            MyStatusBar.BeginInvoke(myMiscChangeDelegate)
        Else
            Dim HasActiveFileDisplayFlag As Boolean = False
            Dim ActiveFileCompare As ACFileCompare = Nothing

            If ACTabMain.TabPages.Count > 0 AndAlso ACTabMain.SelectedIndex > -1 Then
                Dim myTab As ACTabPage = CType(ACTabMain.SelectedTab, ACTabPage)
                ' Each tab keeps its own scheme; selecting it in the combo also raises
                ' cboColorScheme_SelectedValueChanged.
                SelectColorScheme(myTab.ColorScheme)

                ' While a tab is busy everything tab-related is disabled and the status text is
                ' cleared.
                If myTab.Updating Then
                    DisableForUpdatingOrNoTab()
                Else
                    'Update the Status Bar
                    StatusMessage.Text = myTab.StatusMessage
                    ' The caution icon is shown exactly when there is status text.
                    picCaution.Visible = StatusMessage.Text <> String.Empty

                    'Is a compare available and selected?
                    cmdCompare.Enabled = myTab.OKToCompare
                    ' Normalized and non-normalized are offered only when a compare is possible
                    ' and the tab allows switching, and exactly one of them is pushed.
                    If cmdCompare.Enabled AndAlso myTab.OKToToggleNormalized Then
                        cmdNormalized.Enabled = True
                        cmdNonNormalized.Enabled = True
                        cmdNormalized.Pushed = myTab.NormalizedCompare
                        cmdNonNormalized.Pushed = Not cmdNormalized.Pushed
                    Else
                        cmdNormalized.Enabled = False
                        cmdNonNormalized.Enabled = False
                        cmdNormalized.Pushed = False
                        cmdNonNormalized.Pushed = False
                    End If

                    'Is the File Display Choice available?
                    If myTab.OKToToggleDisplay Then
                        cmdCombinedView.Enabled = True
                        cmdSxSView.Enabled = True
                        cmdCombinedView.Pushed = myTab.CombinedActive
                        cmdSxSView.Pushed = Not cmdCombinedView.Pushed
                    Else
                        cmdCombinedView.Enabled = False
                        cmdSxSView.Enabled = False
                        cmdCombinedView.Pushed = False
                        cmdSxSView.Pushed = False
                    End If

                    'Is a File Compare Display available?
                    If Not IsNothing(myTab.FileCompare) Then
                        ActiveFileCompare = myTab.FileCompare
                        ' Shows the control that CreateACFileDisplay_Handler created hidden.
                        ActiveFileCompare.Visible = True
                        HasActiveFileDisplayFlag = True
                        SetCheckedDisplayMenus(True, ActiveFileCompare.CombinedActive, ActiveFileCompare.SingleHeader)
                        mnuChangeFileType.Enabled = ActiveFileCompare.UserSetFileType
                        ' The write-time check runs only when there is no other message, so a
                        ' schema out-of-date message takes priority over the file-changed warning.
                        If Me.StatusMessage.Text = String.Empty AndAlso Not ActiveFileCompare.VerifyLastFileWriteTimes() Then
                            StatusMessage.Text = "The Compare Display may no longer be valid because a file has changed. Recommend Re-Comparing the Files."
                            picCaution.Visible = True
                        End If
                        mnuOpen.Enabled = True
                        ' The Open submenu uses file wording for file tabs and directory wording
                        ' for directory tabs.
                        mnuOpenLeft.Text = "&Left File"
                        mnuOpenRight.Text = "&Right File"
                        RefreshLegend(ACLegend.LegendType.FileCompare)
                    Else
                        SetCheckedDisplayMenus(False)
                        mnuChangeFileType.Enabled = False
                        mnuOpen.Enabled = True
                        mnuOpenLeft.Text = "&Left Directory"
                        mnuOpenRight.Text = "&Right Directory"
                        RefreshLegend(ACLegend.LegendType.DirectoryCompare)
                    End If
                    ' ActiveFileCompare is Nothing for a directory tab, which disables the numeric
                    ' range buttons.
                    SetNumericRangeButtons(ActiveFileCompare)
                End If
            Else
                DisableForUpdatingOrNoTab()
                RefreshLegend(ACLegend.LegendType.ShowNothing)
            End If

            ' A read error from the file compare stays visible until it is clicked away or a
            ' refresh finds no error.
            If Not IsNothing(ActiveFileCompare) AndAlso ActiveFileCompare.ReadException <> String.Empty Then
                lblReadError.Text = ActiveFileCompare.ReadException
                lblReadError.Visible = True
            Else
                lblReadError.Visible = False
            End If

            ' The overview needs a file display; with Nothing the overview dialog is updated with
            ' no compare.
            mnuOverview.Enabled = HasActiveFileDisplayFlag
            UpdateOverviewDialog(ActiveFileCompare)

            ActiveFileCompare = Nothing
        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub tabMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ACTabMain.SelectedIndexChanged
        ACPathBox.HidePopup()
        UpdateMainFormForTabPage_Handler()
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub CloseTab_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCloseTab.Click, mnuCloseCompare.Click, mnuCloseTab2.Click
        ' The lock is held on the tab object that is being closed.
        SyncLock ACTabMain.SelectedTab
            Try
                Dim theTab As ACTabPage = CType(ACTabMain.SelectedTab, ACTabPage)
                ' The tab is taken out of the tab control before anything is disposed, and its
                ' status handler is removed so later events from it do not refresh the form.
                ACTabMain.TabPages.Remove(ACTabMain.SelectedTab)
                SetCloseTabControlsEnabled()
                RemoveHandler theTab.ACTabStatusChanged, AddressOf UpdateMainFormForTabPage_Handler
                theTab.Controls.Clear()

                ' A running worker is aborted and the reference cleared before the controls it may
                ' use are disposed.
                Dim myThread As Threading.Thread = theTab.Thread
                If Not IsNothing(myThread) Then
                    myThread.IsBackground = True
                    myThread.Abort()
                End If
                theTab.Thread = Nothing

                Dim myProgressDisplay As ACProgressDisplay = theTab.ProgressDisplay
                Dim myFileCompare As ACFileCompare = theTab.FileCompare
                Dim myDirCompare As ACDirCompare = theTab.DirCompare

                If Not IsNothing(myProgressDisplay) Then
                    myProgressDisplay.Dispose()
                    myProgressDisplay = Nothing
                End If

                ' Each child's handlers into this form are removed before Dispose so no callback
                ' reaches a disposed control.
                If Not IsNothing(myFileCompare) Then
                    RemoveHandler myFileCompare.OverviewChanged, AddressOf OverviewChanged_Handler
                    myFileCompare.Dispose()
                    myFileCompare = Nothing
                End If

                If Not IsNothing(myDirCompare) Then
                    RemoveHandler myDirCompare.CreateOrActivateFileCompare, AddressOf CreateOrActivateFileCompare_Handler
                    myDirCompare.Dispose()
                    myDirCompare = Nothing
                End If

                theTab.Dispose()
                theTab = Nothing

                'GC.Collect() forces the Garbage Collector to run immediately, which is required in some cases 
                'to release file locks and arrays that are not required for performance reasons by the 
                'normal Garbage Collection process.
                GC.Collect()
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub ACDialogClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If sender Is MyOverview Then
            RemoveHandler MyOverview.Closing, AddressOf ACDialogClosing
            MyOverview = Nothing
        Else
            RemoveHandler MyLegend.Closing, AddressOf ACDialogClosing
            MyLegend = Nothing
        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub OverviewChanged_Handler()
        ' Raised by file compares and by Resize; nothing happens while the overview is closed.
        If Not IsNothing(MyOverview) Then
            MyOverview.ViewAreaChanged()
        End If
    End Sub
    '--------------------------------------------------------------------------------


    '--------------------------------------------------------------------------------
    Private Sub lblReadError_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblReadError.Click
        ' Hiding lasts only until the next refresh, which shows the label again if ReadException
        ' is still set.
        lblReadError.Visible = False
    End Sub

    '--------------------------------------------------------------------------------
    'Utility Items
    '--------------------------------------------------------------------------------
    Private Function GetSelectedColorScheme() As ACColorScheme
        ' When nothing is selected the first entry is selected, which also raises
        ' SelectedValueChanged; the combo must hold at least one scheme.
        Dim myCS As ACColorScheme = CType(cboColorScheme.SelectedItem, ACColorScheme)
        If IsNothing(myCS) Then
            cboColorScheme.SelectedIndex = 0
            myCS = CType(cboColorScheme.SelectedItem, ACColorScheme)
        End If

        Return myCS
    End Function


    '--------------------------------------------------------------------------------
    Private Sub ShowColorSchemeEditor(ByVal theCS As ACColorScheme)
        Dim cse As New ACColorSchemeEditor(Me, theCS)
        ' The editor is modal and gets this form; the list is rebuilt afterwards, keeping the
        ' current selection, so name or collection changes made in the editor are shown.
        cse.ShowDialog()
        cse.Dispose()
        Me.PopulateColorSchemeDropList()
    End Sub

    '--------------------------------------------------------------------------------
    Public Sub CloseColorScheme(ByVal theCS As ACColorScheme)
        If Not IsNothing(theCS) Then
            ' Schemes are keyed by file name. Rebuilding the list while the closed scheme is still
            ' the selected item leaves no match, so the first remaining scheme is selected and
            ' passed as the replacement in ColorSchemeClosing.
            ACEnvironment.AllColorSchemes.Remove(theCS.FileName)
            PopulateColorSchemeDropList()
            Call ACColorScheme.RaiseEvent_ColorSchemeClosing(theCS, GetSelectedColorScheme())
        End If
    End Sub


    '--------------------------------------------------------------------------------
    Public Function OpenColorScheme() As ACColorScheme
        ' The dialog starts in ColorSchemeDirectory, and the folder of the chosen file is saved as
        ' LastColorSchemeDirectory.
        OpenFileDialog1.InitialDirectory = ACEnvironment.GlobalOptions.ColorSchemeDirectory
        OpenFileDialog1.Filter = "Color Scheme (*.apcs)|*.apcs"
        OpenFileDialog1.FilterIndex = 1

        If (OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK) Then
            ACEnvironment.GlobalOptions.LastColorSchemeDirectory = Path.GetDirectoryName(OpenFileDialog1.FileName)

            ' A file already loaded under the same name returns the existing instance, so no
            ' second copy is loaded.
            If Not ACEnvironment.AllColorSchemes.ContainsKey(OpenFileDialog1.FileName) Then
                Dim myCS As New ACColorScheme(OpenFileDialog1.FileName)
                Call ACEnvironment.AddColorScheme(myCS)
                Return myCS
            Else
                Return CType(ACEnvironment.AllColorSchemes(OpenFileDialog1.FileName), ACColorScheme)
            End If
        End If
        Return Nothing
    End Function


    '--------------------------------------------------------------------------------
    Public Function RenameColorScheme(ByVal theCS As ACColorScheme) As Boolean
        SaveFileDialog1.InitialDirectory = ACEnvironment.GlobalOptions.ColorSchemeDirectory
        SaveFileDialog1.Filter = "Color Scheme (*.apcs)|*.apcs"
        SaveFileDialog1.FilterIndex = 1

        If (SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK) Then
            ACEnvironment.GlobalOptions.LastColorSchemeDirectory = Path.GetDirectoryName(SaveFileDialog1.FileName)

            ' A name that is already loaded is refused, including the scheme's own current name,
            ' and False is returned.
            If Not ACEnvironment.AllColorSchemes.ContainsKey(SaveFileDialog1.FileName) Then
                ' The entry has to be removed under the old name before FileName changes, because
                ' FileName is the key and AddColorScheme adds it again under the new name.
                ACEnvironment.AllColorSchemes.Remove(theCS.FileName)
                theCS.FileName = SaveFileDialog1.FileName
                Call ACEnvironment.AddColorScheme(theCS)
                PopulateColorSchemeDropList()
                Return True
            Else
                MsgBox(APMessages.ColorSchemeInUse(SaveFileDialog1.FileName), MsgBoxStyle.Critical, "Contoso SimCompare")
            End If
        End If

        Return False
    End Function
    '--------------------------------------------------------------------------------
    Public Function CreateNewColorScheme() As ACColorScheme
        SaveFileDialog1.InitialDirectory = ACEnvironment.GlobalOptions.ColorSchemeDirectory
        SaveFileDialog1.Filter = "Color Scheme (*.apcs)|*.apcs"
        SaveFileDialog1.FilterIndex = 1

        If (SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK) Then
            ' Unlike RenameColorScheme, LastColorSchemeDirectory is updated only when the new
            ' scheme is really added.
            If Not ACEnvironment.AllColorSchemes.ContainsKey(SaveFileDialog1.FileName) Then
                Dim myCS As New ACColorScheme(SaveFileDialog1.FileName)
                Call ACEnvironment.AddColorScheme(myCS)
                ACEnvironment.GlobalOptions.LastColorSchemeDirectory = Path.GetDirectoryName(SaveFileDialog1.FileName)
                Return myCS
            Else
                MsgBox(APMessages.ColorSchemeInUse(SaveFileDialog1.FileName), MsgBoxStyle.Critical, "Contoso SimCompare")
            End If
        End If
        Return Nothing
    End Function
    '--------------------------------------------------------------------------------
    Private Sub ToggleFileCompareView(ByVal View As Boolean, Optional ByVal Toggle As Boolean = True, Optional ByVal Value As Boolean = False)
        If ACTabMain.TabPages.Count > 0 AndAlso ACTabMain.SelectedIndex > -1 Then
            Dim myTab As ACTabPage = CType(ACTabMain.SelectedTab, ACTabPage)
            ' Ignored while the tab is updating or has no file compare.
            If Not IsNothing(myTab.FileCompare) AndAlso Not myTab.Updating Then
                If View Then
                    If Toggle Then
                        myTab.FileCompare.CombinedActive = Not myTab.FileCompare.CombinedActive
                    Else
                        'Used to set specific value
                        myTab.FileCompare.CombinedActive = Value
                    End If
                    cmdCombinedView.Pushed = myTab.FileCompare.CombinedActive
                    cmdSxSView.Pushed = Not cmdCombinedView.Pushed
                Else
                    If Toggle Then
                        myTab.FileCompare.SingleHeader = Not myTab.FileCompare.SingleHeader
                    Else
                        'Used to set specific value
                        myTab.FileCompare.SingleHeader = Value
                    End If
                End If
                ' The menus are reset from the control after either change, since the header
                ' choice is only enabled in combined view.
                SetCheckedDisplayMenus(True, myTab.FileCompare.CombinedActive, myTab.FileCompare.SingleHeader)
                UpdateOverviewDialog(myTab.FileCompare)
            End If
        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub SetNumericRangeType(ByVal Which As NumericRangeType)
        ' Exactly one of the two buttons is pushed, even when no file compare is selected.
        cmdColMinMax.Pushed = (NumericRangeType.ColumnMinMax = Which)
        cmdMaxCellRange.Pushed = Not cmdColMinMax.Pushed

        If ACTabMain.TabPages.Count > 0 AndAlso ACTabMain.SelectedIndex > -1 Then
            Dim myTab As ACTabPage = CType(ACTabMain.SelectedTab, ACTabPage)
            If Not IsNothing(myTab.FileCompare) Then
                myTab.FileCompare.SetNumericRangeType(Which)
                UpdateOverviewDialog(myTab.FileCompare)
            End If
        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub SetCheckedDisplayMenus(ByVal theFileDisplayFlag As Boolean, Optional ByVal theCombinedFlag As Boolean = False, Optional ByVal theSingleHeaderFlag As Boolean = False)
        ' Combined and side by side are enabled whenever a file display exists; the header choices
        ' also need the combined view.
        mnuCombinedView.Enabled = theFileDisplayFlag
        mnuSideBySideView.Enabled = theFileDisplayFlag

        If theFileDisplayFlag Then
            mnuCombinedView.Checked = theCombinedFlag
            mnuSideBySideView.Checked = Not theCombinedFlag
            mnuSingleHeader.Checked = theSingleHeaderFlag
            mnuDualHeader.Checked = Not theSingleHeaderFlag

            mnuSingleHeader.Enabled = theCombinedFlag
            mnuDualHeader.Enabled = theCombinedFlag
        Else
            ' With no file display all four menus are disabled and their check marks are left as
            ' they were.
            mnuSingleHeader.Enabled = theFileDisplayFlag
            mnuDualHeader.Enabled = theFileDisplayFlag
        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub SelectColorScheme(ByVal theCS As ACColorScheme)
        ' Nothing leaves the combo selection unchanged.
        If Not IsNothing(theCS) Then
            cboColorScheme.SelectedItem = theCS
        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub UpdateOverviewDialog(ByRef theFileCompare As ACFileCompare)
        If Not IsNothing(MyOverview) Then
            MyOverview.UpdateDialog(theFileCompare)
        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub RefreshLegend(ByVal Type As ACLegend.LegendType)
        ' Only enables the legend menu and never disables it; DisableForUpdatingOrNoTab does that.
        ' ShowNothing leaves the menu state as it is.
        If (Type = ACLegend.LegendType.FileCompare OrElse Type = ACLegend.LegendType.DirectoryCompare) Then
            mnuLegend.Enabled = True
        End If

        If Not IsNothing(MyLegend) Then
            MyLegend.RefreshLegend(Type)
        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub DisableForUpdatingOrNoTab()
        StatusMessage.Text = String.Empty
        picCaution.Visible = False
        cmdCompare.Enabled = False
        cmdNormalized.Enabled = False
        cmdNonNormalized.Enabled = False
        cmdNormalized.Pushed = False
        cmdNonNormalized.Pushed = False
        cmdCombinedView.Enabled = False
        cmdSxSView.Enabled = False
        cmdCombinedView.Pushed = False
        cmdSxSView.Pushed = False
        mnuChangeFileType.Enabled = False
        SetCheckedDisplayMenus(False)
        mnuOverview.Enabled = False
        mnuLegend.Enabled = False
        mnuOpen.Enabled = False
        lblReadError.Visible = False
        SetNumericRangeButtons(Nothing)
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub SetNumericRangeButtons(ByRef theFileCompare As ACFileCompare)
        ' The range buttons are enabled only when thresholds are on and the compare has a table,
        ' and the pushed button then follows the table's NumericRangeType.
        If ACEnvironment.GlobalOptions.UseNumericThresholds AndAlso Not IsNothing(theFileCompare) AndAlso Not IsNothing(theFileCompare.CompareTable) Then
            cmdColMinMax.Enabled = True
            cmdMaxCellRange.Enabled = True
            cmdColMinMax.Pushed = (NumericRangeType.ColumnMinMax = theFileCompare.CompareTable.NumericRangeType)
            cmdMaxCellRange.Pushed = Not cmdColMinMax.Pushed
        Else
            cmdColMinMax.Enabled = False
            cmdMaxCellRange.Enabled = False
            cmdColMinMax.Pushed = False
            cmdMaxCellRange.Pushed = False
        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub StartCompare()
        If ACTabMain.TabPages.Count > 0 AndAlso ACTabMain.SelectedIndex > -1 Then
            Dim myTab As ACTabPage = CType(ACTabMain.SelectedTab, ACTabPage)
            ' A file compare asks its control to recompare. A directory compare runs synchronously
            ' on the UI thread between a busy and a not-busy status event. Tabs with a running
            ' worker are skipped.
            If Not IsNothing(myTab.FileCompare) AndAlso IsNothing(myTab.Thread) Then
                myTab.RaiseACTabStatusChangedEvent(True)
                myTab.FileCompare.UserRecompareRequest()
            ElseIf Not IsNothing(myTab.DirCompare) AndAlso IsNothing(myTab.Thread) Then
                myTab.RaiseACTabStatusChangedEvent(True)
                myTab.DirCompare.DoDirectoryCompare()
                myTab.RaiseACTabStatusChangedEvent(False)
            End If
        End If
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub SetCloseTabControlsEnabled()
        ' The close button and menu are tied to the tab count and are reset after every add and
        ' remove.
        Me.cmdCloseTab.Visible = (Me.ACTabMain.TabCount > 0)
        Me.mnuCloseCompare.Enabled = (Me.ACTabMain.TabCount > 0)
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub ShowFileSchemaEditor()
        Dim myFSE As New ACFileSchemaEditor
        ' The handler is attached only while the modal editor is open, so schema changes made
        ' there mark matching tabs out of date at once.
        AddHandler myFSE.APFileSchemaChanged, AddressOf APFileSchemaChanged_Handler
        myFSE.ShowDialog()
        RemoveHandler myFSE.APFileSchemaChanged, AddressOf APFileSchemaChanged_Handler
        myFSE.Dispose()
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub DisplayInitialCompare()
        ' Stays True when the controller gave no usable directories, and then an empty directory
        ' compare is opened at the end.
        Dim myDirCompareFlag As Boolean = True

        ' The controller is contacted only when the launch code from the command line matches this
        ' fixed value.
        If APControllerLaunchCode = "CPE-1704-TKS" Then
            mySplashScreen.Message = "Requesting Model Information from the Controller..."
            Dim theControllerInfo As RemoteLib.APControllerInfo = Nothing
            Try
                Dim myChannelServer As New System.Runtime.Remoting.Channels.BinaryServerFormatterSinkProvider()
                Dim myChannelClient As New System.Runtime.Remoting.Channels.BinaryClientFormatterSinkProvider()
                Dim myProperties As IDictionary = New Hashtable
                ' Port 0 lets the system choose the local port, and rejectRemoteRequests makes the
                ' channel refuse calls from other machines; the server side sets
                ' TypeFilterLevel.Low.
                myChannelServer.TypeFilterLevel = System.Runtime.Serialization.Formatters.TypeFilterLevel.Low
                myProperties("port") = 0
                myProperties("rejectRemoteRequests") = True

                Dim myTcpChannel As New System.Runtime.Remoting.Channels.Tcp.TcpChannel(myProperties, _
                                                                                        myChannelClient, _
                                                                                        myChannelServer)

                System.Runtime.Remoting.Channels.ChannelServices.RegisterChannel(myTcpChannel, False)
                ' Activator.GetObject only creates a proxy; the controller is first contacted when
                ' a property is read below, so connection errors are caught by the second Try.
                theControllerInfo = CType(Activator.GetObject(GetType(RemoteLib.APControllerInfo), RemoteLib.APRemoteConst.ServerURL(APControllerPortNumber)), RemoteLib.APControllerInfo)

            Catch ex As Exception
                theControllerInfo = Nothing
                MsgBox(ex.Message)
            End Try

            Try
                If Not IsNothing(theControllerInfo) Then
                    Dim SelectedLeftPath As String = theControllerInfo.SelectedLeftPath
                    Dim SelectedRightPath As String = theControllerInfo.SelectedRightPath
                    ' Paths from the controller for both sides open a directory compare straight
                    ' away.
                    If SelectedLeftPath <> String.Empty AndAlso SelectedRightPath <> String.Empty Then
                        'Display an initial Dir Compare
                        myDirCompareFlag = False
                        mySplashScreen.Hide()
                        Me.AddNewDirCompareTabPage(SelectedLeftPath, SelectedRightPath)

                    ElseIf theControllerInfo.ModelCount > 1 Then
                        Dim myForm As New ACSelectCompare(theControllerInfo)
                        mySplashScreen.Hide()
                        If myForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            mySplashScreen.Message = "Generating Initial Compare..."
                            mySplashScreen.Show()
                            myDirCompareFlag = False
                            Me.AddNewDirCompareTabPage(myForm.ACTreeViewLeft.SelectedText, myForm.ACTreeViewRight.SelectedText)
                        Else
                            Me.Close()
                        End If
                        myForm.Dispose()
                    End If
                End If
            Catch ex As Exception

            End Try

        End If

        ' Also reached when the code did not match, the proxy failed or the controller had one
        ' model and no paths.
        If myDirCompareFlag Then
            Me.AddNewDirCompareTabPage(String.Empty, String.Empty)
        End If

        ' Runs on every path, so the splash never outlives startup.
        mySplashScreen.Dispose()
    End Sub


    '--------------------------------------------------------------------------------
    Private Sub DebugWriteNode(ByVal theNode As RemoteLib.APControllerNode)
        Dim myNode As RemoteLib.APControllerNode

        For Each myNode In theNode.Nodes
            DebugWriteNode(myNode)
        Next
    End Sub

    '--------------------------------------------------------------------------------
    Private Function GetLegendType() As ACLegend.LegendType
        ' FileCompare wins over DirCompare, and ShowNothing is returned when no tab is selected.
        Dim myLegendType As ACLegend.LegendType = ACLegend.LegendType.ShowNothing

        If ACTabMain.TabPages.Count > 0 AndAlso ACTabMain.SelectedIndex > -1 Then
            Dim myTab As ACTabPage = CType(ACTabMain.SelectedTab, ACTabPage)

            If Not IsNothing(myTab.FileCompare) Then
                myLegendType = ACLegend.LegendType.FileCompare
            ElseIf Not IsNothing(myTab.DirCompare) Then
                myLegendType = ACLegend.LegendType.DirectoryCompare
            End If
        End If

        Return myLegendType
    End Function

    '--------------------------------------------------------------------------------
    Public Sub PopulateColorSchemeDropList(Optional ByVal theCS As ACColorScheme = Nothing)
        ' Selection rule: an explicit theCS is used first, then the current selection if the list
        ' has items, then the first entry.
        Dim SelectedColorScheme As ACColorScheme = theCS

        With Me.cboColorScheme
            If .Items.Count > 0 AndAlso IsNothing(SelectedColorScheme) Then
                SelectedColorScheme = CType(.SelectedItem, ACColorScheme)
            End If

            ' BeginUpdate and EndUpdate keep the combo from redrawing for each item while it is
            ' emptied and refilled.
            .BeginUpdate()
            .Items.Clear()
            For Each cs As ACColorScheme In ACEnvironment.AllColorSchemes.Values
                .Items.Add(cs)
            Next

            If Not IsNothing(SelectedColorScheme) Then
                .SelectedItem = SelectedColorScheme
            End If

            ' A selection that is no longer in the list (for example a closed scheme) leaves
            ' SelectedIndex at -1, which falls back to the first entry.
            If .SelectedIndex < 0 Then
                .SelectedIndex = 0
            End If
            .EndUpdate()
        End With
        ' Close is offered only with two or more schemes, so one always remains to fall back to.
        Me.mnuCloseColorScheme.Enabled = (ACEnvironment.AllColorSchemes.Keys.Count > 1)
    End Sub


#Region "Delegates & Definitions & Enums"
    '--------------------------------------------------------------------------------
    Private Enum ImageIndex As Integer
        DirCompare
        FileCompare
        Compare
        Browse
        Help
        Normalized
        DefinedOrder
        Merged
        SideXSide
    End Enum

    '--------------------------------------------------------------------------------
    Private Delegate Sub MiscChangeDelegate()

    ''' <summary>
    ''' The ByRef signatures match the handlers they wrap so AddressOf can build them; BeginInvoke
    ''' passes the arguments in an object array.
    ''' </summary>
    Private Delegate Sub CreateACFileDisplayHandlerDelegate(ByRef theACTable As ACTable, ByRef theTab As ACTabPage)
    Private Delegate Sub CreateOrActivateFileCompareDelegate_Handler(ByRef LFI As ACFileInfo, ByRef RFI As ACFileInfo)
    Private Delegate Sub AddNewDirCompareTabPageDelegate(ByVal LDir As String, ByVal RDir As String)

#End Region

End Class
