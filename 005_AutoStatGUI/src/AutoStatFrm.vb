Imports AutoStat

''' <summary>
''' The AutoStat main window: opens, saves and closes a model, shows its properties and the setup
''' wizard, and hosts the Factors, Responses, Analysis and Runs tabs, which follow the open ASModel
''' through its events.
''' </summary>
Public Class AutoStatFrm

    Private Sub AutoStatFrm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form registers itself first. If the simulation applications fail to initialise, the
        ' window closes during load. FormClosing then finds no model open, so CloseModel lets it
        ' close.
        AutoStatHelp.AutoStatMainForm = Me
        ShowRecentModels()
        If Not SimApp.InitializeSimulationApplications() Then
            Me.Close()
        End If
    End Sub

    Private Sub AutoStatFrm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' A model given on the command line is opened once the window shows. The main program
        ' passes a ZalvaNex AP model as its .asd folder, which holds options.def.
        If My.Application.CommandLineArgs.Count = 0 Then Return
        Dim theModelPath As String = My.Application.CommandLineArgs(0)
        ' A folder argument becomes the options.def file inside it, and a file path passes through
        ' unchanged. Example: "line.asd" becomes "line.asd\options.def".
        If IO.Directory.Exists(theModelPath) Then theModelPath = IO.Path.Combine(theModelPath, "options.def")
        OpenModel(theModelPath)
    End Sub

    Private Sub AutoStatFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Cancelling the save prompt keeps both the window and the model open.
        If Not CloseModel() Then e.Cancel = True
    End Sub

    Private Sub AutoStatFrm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' The Delete key reaches the Runs tab only while that tab is selected. On other tabs it is
        ' ignored here.
        If e.KeyCode = Keys.Delete AndAlso MainTabControl.SelectedTab Is RunsTabPage Then RunsTab.DeleteKeyPressed_Handler()
    End Sub

#Region "Model"

    ''' <summary>
    ''' Asks the licence of the model's engine first; only an authorized model is read, and the
    ''' model open before is closed.
    ''' </summary>
    Private Sub OpenModel(ByVal theModelPath As String)
        Dim theApp As SimApp = Nothing
        ' Only the two recognised model types pick an application. Any other result leaves theApp
        ' as Nothing and shows the read-failed message.
        Select Case ASModel.IsValidModelPath(theModelPath)
            Case ASModel.ModelType.AutoMod : theApp = SimApp.AutoMod
            Case ASModel.ModelType.ZalvaNexAP : theApp = SimApp.ZalvaNex
        End Select
        If IsNothing(theApp) Then
            ASEnvironment.Msg(ASConst.Messages.FileReadFailed(theModelPath, "it is not a model that an installed application runs."), MsgBoxStyle.Critical, "AutoStat")
            Return
        End If
        Dim thePathInfo As New ModelPathInfo(theModelPath)
        ' The licence check and the close of the current model both come before generation.
        ' Refusing either one leaves the currently open model untouched.
        If Not theApp.AuthorizeAutoStat(thePathInfo) Then Return
        If Not CloseModel() Then Return
        ASModel.GenerateSimulationModel(thePathInfo)
        ' Instance(False) may return Nothing, so the progress dialog is closed only when one
        ' exists.
        Dim theProgress As ProgressDialogFrm = ProgressDialogFrm.Instance(False)
        If Not IsNothing(theProgress) Then theProgress.CloseInstance()
        ' Generation can leave no model open, so the title, recent list and warmup steps run only
        ' for a model that opened.
        If Not ASModel.ModelOpen Then Return
        Me.Text = "AutoStat - " & ASModel.Model.Name
        AddRecentModel(theModelPath)
        ' The setup wizard of a new model may ask for a warmup analysis (40 snaps over three
        ' warmup times) and its runs.
        If ASModel.Model.CreateWarmup Then
            Dim theProperties As ModelProperties = ASModel.Model.Properties
            ' Each snap is three warmup times divided by 40. Example: WarmupTime 100 gives 40
            ' snaps of 7.5, covering 300 in the warmup time's units.
            Dim theWarmup As New WarmupAnalysis(40, theProperties.WarmupTime * 3.0 / 40, theProperties.WarmupTimeUnits)
            AnalysisContainer.Add(theWarmup)
            If ASModel.Model.MakeWarmupRuns Then ASRunExecutionManager.DoRunsForAnalysis(theWarmup)
        End If
    End Sub

    ''' <summary>Closes the open model, offering to save it first; False when the user cancels.</summary>
    Private Function CloseModel() As Boolean
        ' With no model open there is nothing to save or release, so closing goes ahead.
        If Not ASModel.ModelOpen Then Return True
        If Not ASModel.Model.Saved Then
            ' Yes saves and then closes, No closes without saving, and Cancel returns False with
            ' nothing changed.
            Select Case MsgBox("Save the changes to " & ASModel.Model.Name & "?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "AutoStat")
                Case MsgBoxResult.Yes : ASModel.SaveModel()
                Case MsgBoxResult.Cancel : Return False
            End Select
        End If
        ' The licence is released and the close event raised while ASModel.Model is still set, so
        ' handlers can still read it. References are cleared and the model dropped only after
        ' that.
        SimApp.SimulationApplication.ReleaseLicense()
        ASModel.Model.Closed()
        ASModel.RaiseOnModelClosedEvent()
        ASModel.Model.ClearAllRefs()
        ASModel.Model = Nothing
        Me.Text = "AutoStat"
        Return True
    End Function

#End Region

#Region "Recent models (My.Settings ModelPath_1 to ModelPath_5)"

    Private Function RecentModels() As String()
        ' The array always has five entries. Unused slots are empty or Nothing, and
        ' ShowRecentModels skips them.
        Return New String() {My.Settings.ModelPath_1, My.Settings.ModelPath_2, My.Settings.ModelPath_3, My.Settings.ModelPath_4, My.Settings.ModelPath_5}
    End Function

    Private Sub AddRecentModel(ByVal theModelPath As String)
        Dim theList As New List(Of String)(RecentModels())
        ' The path moves to the front, and only the first five entries are stored back. Example:
        ' {A,B,C,D,E} opening C gives {C,A,B,D,E}, while a new path F drops E. Remove uses exact
        ' string equality, so paths that differ only in letter case stay as separate entries.
        theList.Remove(theModelPath)
        theList.Insert(0, theModelPath)
        My.Settings.ModelPath_1 = theList(0)
        My.Settings.ModelPath_2 = theList(1)
        My.Settings.ModelPath_3 = theList(2)
        My.Settings.ModelPath_4 = theList(3)
        My.Settings.ModelPath_5 = theList(4)
        ShowRecentModels()
    End Sub

    ''' <summary>Lists the recent models between the two separators of the File menu.</summary>
    Private Sub ShowRecentModels()
        ' Every item between RecentSeparator and ExitSeparator is removed first. The loop relies
        ' on ExitSeparator coming after RecentSeparator in this menu.
        Dim first As Integer = FileMenu.DropDownItems.IndexOf(RecentSeparator) + 1
        Do While FileMenu.DropDownItems(first) IsNot ExitSeparator
            FileMenu.DropDownItems.RemoveAt(first)
        Loop
        ' n counts only non-empty paths, so numbers and insert positions stay consecutive.
        ' Example: {A, "", B} gives "&1 A" at first and "&2 B" at first+1, where & makes the digit
        ' the access key.
        Dim n As Integer = 0
        For Each thePath As String In RecentModels()
            If Not String.IsNullOrEmpty(thePath) Then
                n += 1
                Dim item As New ToolStripMenuItem(String.Format("&{0} {1}", n, ASModel.GetDisplayPathForHistoryList(thePath)))
                ' Tag keeps the full path for reopening, while the text shows the display form.
                item.Tag = thePath
                AddHandler item.Click, AddressOf RecentModelMenuItem_Click
                FileMenu.DropDownItems.Insert(first + n - 1, item)
            End If
        Next
    End Sub

#End Region

#Region "Menus"

    ''' <summary>
    ''' Both menus share this handler, so item states are refreshed each time either menu opens. The
    ''' audit item depends only on the model type, not on ModelOpen.
    ''' </summary>
    Private Sub FileMenu_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileMenu.DropDownOpening, ModelMenu.DropDownOpening
        SaveMenuItem.Enabled = ASModel.ModelOpen
        CloseMenuItem.Enabled = ASModel.ModelOpen
        PropertiesMenuItem.Enabled = ASModel.ModelOpen
        SetupWizardMenuItem.Enabled = ASModel.ModelOpen
        AutoModAuditMenuItem.Enabled = (ASModel.Type = ASModel.ModelType.AutoMod)
        ResponseAuditMenuItem.Enabled = ASModel.ModelOpen
        ParallelSetupMenuItem.Enabled = ASModel.ModelOpen
    End Sub

    Private Sub OpenMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenMenuItem.Click
        If OpenModelDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then OpenModel(OpenModelDialog.FileName)
    End Sub

    Private Sub RecentModelMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OpenModel(CStr(CType(sender, ToolStripMenuItem).Tag))
    End Sub

    Private Sub SaveMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveMenuItem.Click
        ASModel.SaveModel(True)
    End Sub

    Private Sub CloseMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseMenuItem.Click
        CloseModel()
    End Sub

    Private Sub ExitMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitMenuItem.Click
        Me.Close()
    End Sub

    Private Sub PropertiesMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PropertiesMenuItem.Click
        ModelPropertiesFrm.ShowModelProperties(ASModel.Model.Properties)
    End Sub

    Private Sub SetupWizardMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetupWizardMenuItem.Click
        Dim theWizard As New SetupWizardFrm(ASModel.Model.Properties)
        ' The properties are replaced only when the wizard ends with OK, by building a new
        ' ModelProperties from the wizard.
        If theWizard.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then ASModel.Model.Properties = New ModelProperties(theWizard)
    End Sub

    Private Sub AutoModAuditMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoModAuditMenuItem.Click
        AutoModAuditSetupFrm.ShowAutoModAuditSetup()
    End Sub

    Private Sub ResponseAuditMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseAuditMenuItem.Click
        ResponseAuditSetupFrm.ShowResponseAuditSetup()
    End Sub

    Private Sub ParallelSetupMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParallelSetupMenuItem.Click
        ' Any other model type uses the second setup form.
        If ASModel.Type = ASModel.ModelType.AutoMod Then
            Dim theSetup As New AutoModParallelExecutionSetupFrm
            theSetup.ShowDialog(Me)
        Else
            Dim theSetup As New ZalvaNexAPParallelExecutionSetupFrm
            theSetup.ShowDialog(Me)
        End If
    End Sub

#End Region

End Class
