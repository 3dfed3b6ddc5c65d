Imports System.Reflection
Imports AutoStat
Imports Xunit

''' <summary>
''' The AutoStat program's jobs on hand-made models. They begin behind the licence check: the model
''' is opened through ASModel's own code, the program's main window and its tabs follow it, and the
''' dialogs are answered as a user answers them.
''' </summary>
Public Class AutoStatGUITests
    Implements IDisposable

    ''' <summary>One main window for all tests: its tabs listen to the shared model events.</summary>
    Private Shared ReadOnly Main As AutoStatGUI.AutoStatFrm

    ''' <summary>
    ''' The program's start-up check finds the engine in $ASI\bin: here a script that only tells its
    ''' version, in an $ASI of the tests' own (with a help file, which the program looks for).
    ''' </summary>
    Shared Sub New()
        ' A fixed folder, not one per test: the shared constructor runs once, and every test uses
        ' the same $ASI.
        Dim asi As String = Path.Combine(Path.GetTempPath(), "AutoStatGUITests_ASI")
        ' lib and help stand beside bin. The help file is written empty, since it only has to
        ' exist.
        Directory.CreateDirectory(Path.Combine(asi, "bin"))
        Directory.CreateDirectory(Path.Combine(asi, "lib"))
        Directory.CreateDirectory(Path.Combine(asi, "help"))
        File.WriteAllText(Path.Combine(asi, "help", "autostat_automod.chm"), String.Empty)
        Dim engine As String = Path.Combine(asi, "bin", "asap.exe")
        ' The engine is a shell script whose only output is a version line.
        File.WriteAllText(engine, "#!/bin/sh" & vbLf & "echo ""ZalvaNex AP v10.0.3.0 (test engine)""" & vbLf)
        ' chmod marks the script executable so it can start as a program. WaitForExit finishes
        ' this before the window is created.
        Process.Start("chmod", "+x " & engine).WaitForExit()
        ' Set for this process before the main window is constructed, so the window's start-up
        ' check reads this $ASI.
        Environment.SetEnvironmentVariable("ASI", asi)
        ' The handler is hooked and the timer started before the window exists, so a dialog shown
        ' while the window starts is already answered.
        AddHandler m_Timer.Tick, AddressOf AnswerDialogs
        m_Timer.Start()
        ' The runner's own arguments reach the window as a model to open, and it says it is none.
        Main = New AutoStatGUI.AutoStatFrm
        Main.Show()
    End Sub

    ''' <summary>
    ''' Each test gets its own folder, since xUnit makes a new instance of the class per test.
    ''' </summary>
    Private ReadOnly m_Dir As String = Path.Combine(Path.GetTempPath(), "AutoStatGUITests_" & Guid.NewGuid.ToString("N"))
    ''' <summary>Message boxes shown, the reply to them, and the hand that answers other modal dialogs.</summary>
    Private Shared ReadOnly m_Messages As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, and a modal dialog's message loop keeps the
    ''' ticks coming. AnswerDialogs therefore runs while a PerformClick is blocked inside ShowDialog
    ''' or MessageBox.Show.
    ''' </summary>
    Private Shared ReadOnly m_Timer As New Timer With {.Interval = 50}
    ''' <summary>
    ''' The result every message box gets: OK by default, and No when Dispose closes the model.
    ''' </summary>
    Private Shared m_Reply As DialogResult = DialogResult.OK
    ''' <summary>
    ''' What to do with a modal form that is not a message box. Nothing leaves such forms open.
    ''' </summary>
    Private Shared m_Dialog As Action(Of Form) = Nothing

    Public Sub New()
        ' Shared state is reset here because the message list and the reply outlive each test.
        m_Messages.Clear()
        m_Reply = DialogResult.OK
        Directory.CreateDirectory(Path.Combine(m_Dir, "Plant.asd"))
        ' options.def names orders.txt as an order file and daily.rpt as the report, written out
        ' as daily.rep.
        File.WriteAllText(Path.Combine(m_Dir, "Plant.asd", "options.def"), "ORDER_FILES FILE orders.txt" & vbNewLine & "REP_FILES FILE daily.rpt OUTFILE daily.rep" & vbNewLine)
        ' Tab-separated: the header Order/Qty, then A1 with 10 and A2 with 20. Grid row 1 is A1
        ' and row 2 is A2, which NewCellFactor selects by row.
        File.WriteAllText(Path.Combine(m_Dir, "Plant.asd", "orders.txt"), "Order" & vbTab & "Qty" & vbNewLine & "A1" & vbTab & "10" & vbNewLine & "A2" & vbTab & "20" & vbNewLine)
        ' orders2.txt, with one order B1 of 30, is the alternative file the entire-data-file test
        ' adds.
        File.WriteAllText(Path.Combine(m_Dir, "Plant.asd", "orders2.txt"), "Order" & vbTab & "Qty" & vbNewLine & "B1" & vbTab & "30" & vbNewLine)
        ' daily.rep lies in m_Dir, beside Plant.asd: a title, the separator ~Snap 1, then Jobs
        ' with 12.
        File.WriteAllText(Path.Combine(m_Dir, "daily.rep"), "Daily report" & vbNewLine & "~Snap 1" & vbNewLine & "Jobs" & vbTab & "12" & vbNewLine)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' No is set first, so every message box shown while the model closes gets No.
        m_Reply = DialogResult.No
        ' Closed through the menu, as a user closes it, and only when a model is open; the AutoMod
        ' tests clear the model themselves.
        If ASModel.ModelOpen Then FileMenuItem("CloseMenuItem").PerformClick()
        ' Removes the folder recursively, including the AutoMod folders made inside it.
        Directory.Delete(m_Dir, True)
    End Sub

    Private Shared Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        ' Only modal, visible forms are answered, so the main window and modeless forms are left
        ' alone.
        Dim dialogs As Form() = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal AndAlso f.Visible).ToArray()
        ' The message box form is a private nested type of MessageBox, and its text sits in a
        ' private field; both are reached by reflection.
        Dim text As FieldInfo = GetType(MessageBox).GetNestedType("MessageBoxForm", BindingFlags.NonPublic).GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim boxes As Form() = dialogs.Where(Function(f) f.GetType.Name = "MessageBoxForm").ToArray()
        For Each box As Form In boxes
            m_Messages.Add(CStr(text.GetValue(box)))
            ' Setting DialogResult on a modal form closes it, and that value is what the message
            ' box call returns.
            box.DialogResult = m_Reply
        Next
        ' A dialog is answered only while no message box stands over it.
        If boxes.Length = 0 AndAlso Not IsNothing(m_Dialog) Then
            ' With several dialogs open, m_Dialog is applied to each one, so a handler may meet
            ' forms other than the one it was written for.
            For Each f As Form In dialogs
                m_Dialog(f)
            Next
        End If
    End Sub

    Private Shared Function Ctl(Of T As Control)(ByVal theParent As Control, ByVal theName As String) As T
        ' Searches all descendants and takes the first match. With no match, indexing the empty
        ' result throws.
        Return CType(theParent.Controls.Find(theName, True)(0), T)
    End Function

    ''' <summary>A tab of the main window, brought to the front.</summary>
    Private Shared Function Tab(ByVal theName As String) As Control
        Dim theTab As Control = Ctl(Of Control)(Main, theName)
        ' Selects the tab page the control lies on, making it visible before the caller presses
        ' its buttons.
        Ctl(Of TabControl)(Main, "MainTabControl").SelectedTab = CType(theTab.Parent, TabPage)
        Return theTab
    End Function

    Private Shared Function FileMenuItem(ByVal theName As String) As ToolStripItem
        ' Both the File menu and its dropdown item are found by name.
        Return CType(Main.MainMenuStrip.Items("FileMenu"), ToolStripMenuItem).DropDownItems(theName)
    End Function

    Private Shared Function OpenForm(Of T As Form)() As T
        ' Takes the last open form of the type, which is the dialog a click has just opened.
        Return Application.OpenForms.OfType(Of T).Last()
    End Function

    Private Function OptionsDef() As String
        Return Path.Combine(m_Dir, "Plant.asd", "options.def")
    End Function

    ''' <summary>Opens the hand-made model as the program does past the licence check.</summary>
    Private Sub OpenModel(Optional ByVal theWizard As Action(Of Form) = Nothing)
        ' Without a wizard handler, every dialog shown while the model opens gets its CancelBtn
        ' pressed.
        m_Dialog = If(theWizard, Sub(f As Form) Ctl(Of Button)(f, "CancelBtn").PerformClick())
        ' Blocks until the open is done, while the timer answers the dialogs it shows.
        ASModel.GenerateSimulationModel(New ModelPathInfo(OptionsDef))
        ' Closes a progress dialog that may remain after opening, so it does not count as a modal
        ' form later.
        ProgressDialogFrm.Instance(False)?.CloseInstance()
        ' Cleared so that later dialogs are not handled by the opening's handler.
        m_Dialog = Nothing
    End Sub

    ''' <summary>Picks a type in a tab's type list and presses New.</summary>
    Private Shared Sub NewFromTab(ByVal theTab As String, ByVal theType As String)
        Dim newButton As Button = Ctl(Of Button)(Tab(theTab), "NewButton")
        ' The type list is the first ComboBox beside the New button, and theType must match one of
        ' its items.
        newButton.Parent.Controls.OfType(Of ComboBox).First().SelectedItem = theType
        newButton.PerformClick()
    End Sub

    Private Shared Sub AddDataFile(ByVal theName As String, Optional ByVal theType As DataFile.Type = DataFile.Type.AM_Input)
        ' Registers the file directly, skipping the file dialog.
        DataFileContainer.Add(New DataFile(theName, theType, ""))
    End Sub

    ''' <summary>Makes a data-file cell factor on an order's Qty (A1 unless told) through its dialog.</summary>
    Private Function NewCellFactor(ByVal theName As String, Optional ByVal theRow As Integer = 1) As DataFileCellFactor
        ' The order file is registered first, so it sits at index 0 of the dialog's data file
        ' list.
        AddDataFile(Path.Combine(m_Dir, "Plant.asd", "orders.txt"))
        NewFromTab("FactorsTab", ASConst.FactorTypes.DataFileCellFactor)
        Dim frm As DataFileCellFactorFrm = OpenForm(Of DataFileCellFactorFrm)()
        Ctl(Of ComboBox)(frm, "cboDataFile").SelectedIndex = 0
        Dim grid As DataGridView = Ctl(Of DataGridView)(frm, "dgvDataFile")
        ' Column 1 is Qty, so row 1 picks 10 for A1 and row 2 picks 20 for A2.
        grid.CurrentCell = grid.Rows(theRow).Cells(1)
        Ctl(Of TextBox)(frm, "txtName").Text = theName
        Ctl(Of Button)(frm, "btnOK").PerformClick()
        ' The factor is looked up by name. CType throws if something other than a cell factor is
        ' registered under that name.
        Return CType(FactorContainer.Get(theName), DataFileCellFactor)
    End Function

    <Fact>
    Public Sub OpenModelRunsTheSetupWizardAndSaves()
        ' The wizard: no randomness, no run limit, no warmup; snap length 8 hours; no common random numbers.
        OpenModel(Sub(f As Form)
                      ' On each tick the handler fills whichever control the current wizard page
                      ' shows, radio buttons or a drop list, then presses Next. The pages are
                      ' answered one by one this way.
                      Dim radios As Control = Ctl(Of Control)(f, "WizardRadioButtonsControl1")
                      If radios.Visible Then Ctl(Of RadioButton)(radios, "RadioButton2").Checked = True
                      Dim drop As Control = Ctl(Of Control)(f, "WizardDropListControl1")
                      If drop.Visible Then
                          ' 8 in Hours gives the SampleTime of 8.0 checked below.
                          Ctl(Of NumUpDownControl)(drop, "numValue").Value = 8
                          Ctl(Of ComboBox)(drop, "TimeUnitsComboBox").SelectedItem = "Hours"
                      End If
                      Ctl(Of Button)(f, "NextBtn").PerformClick()
                  End Sub)
        Assert.True(ASModel.ModelOpen, "open")
        Assert.Equal(ASModel.ModelType.ZalvaNexAP, ASModel.Type)
        Assert.False(ASModel.Model.Properties.Random)
        Assert.False(ASModel.Model.Properties.Warmup)
        Assert.Equal(8.0, ASModel.Model.Properties.SampleTime)
        ' Once the model is open, the main window's factor type list holds all AP factor types.
        Assert.Equal(ASConst.FactorTypes.AllAPFactorTypes, Ctl(Of ComboBox)(Main, "cboFactorType").DataSource)

        FileMenuItem("SaveMenuItem").PerformClick()
        Dim info As New ModelPathInfo(OptionsDef)
        Assert.True(File.Exists(info.AStatModelXMLFileName), "model file")
        Assert.True(File.Exists(info.AStatRunsXMLFileName), "runs file")
        ' The messages shown are joined into the failure text, so a save that failed with a
        ' message box shows why.
        Assert.True(ASModel.Model.Saved, String.Join("|", m_Messages))

        ' Reopened, the model takes its properties from astat.model.xml and no wizard shows.
        FileMenuItem("CloseMenuItem").PerformClick()
        Assert.False(ASModel.ModelOpen)
        ' Any dialog now makes the timer's handler throw, so the reopen must show none.
        OpenModel(Sub(f As Form) Throw New InvalidOperationException("no wizard expected"))
        Assert.True(ASModel.ModelOpen, "reopened")
        Assert.False(ASModel.Model.Properties.Random)
    End Sub

    <Fact>
    Public Sub ModelPropertiesDialogReplacesTheProperties()
        OpenModel()
        ' ShowModelProperties is given the current properties, and the form is then found among
        ' the open forms.
        ModelPropertiesFrm.ShowModelProperties(ASModel.Model.Properties)
        Dim frm As ModelPropertiesFrm = OpenForm(Of ModelPropertiesFrm)()
        Ctl(Of CheckBox)(frm, "chkRandom").Checked = True
        Ctl(Of NumUpDownControl)(frm, "numSeed").Value = 7
        Ctl(Of Button)(frm, "btnOK").PerformClick()
        ' After OK the model holds the new values, and Saved is False.
        Assert.True(ASModel.Model.Properties.Random)
        Assert.Equal(7, ASModel.Model.Properties.SeedIncrement)
        Assert.False(ASModel.Model.Saved)
    End Sub

    <Fact>
    Public Sub EntireDataFileFactorNewEditAndDelete()
        OpenModel()
        AddDataFile(Path.Combine(m_Dir, "Plant.asd", "orders.txt"))
        NewFromTab("FactorsTab", ASConst.FactorTypes.EntireDataFileFactor)
        Dim frm As EntireDataFileFactorFrm = OpenForm(Of EntireDataFileFactorFrm)()
        Ctl(Of ComboBox)(frm, "cboDataFile").SelectedIndex = 0
        ' The alternative file is put straight into the dialog's list box, not picked through a
        ' file dialog.
        Ctl(Of ListBox)(frm, "lstDataFile").Items.Add(New DataFile(Path.Combine(m_Dir, "Plant.asd", "orders2.txt"), DataFile.Type.AM_Input, ""))
        Ctl(Of TextBox)(frm, "txtName").Text = "Orders"
        Ctl(Of Button)(frm, "btnOK").PerformClick()
        Dim factor As DataFileFactor = CType(FactorContainer.Get("Orders"), DataFileFactor)
        ' AltContents holds the added file, matched by the end of its name.
        Assert.Contains(factor.AltContents, Function(d As DataFile) d.FileName.EndsWith("orders2.txt"))
        Dim list As ListBox = Ctl(Of ListBox)(Tab("FactorsTab"), "FactorListBox")
        ' The tab's list shows the same factor object.
        Assert.Contains(CObj(factor), list.Items.Cast(Of Object))

        ' Edit: a rename keeps the factor.
        list.SelectedItem = factor
        ' Editing reaches the selected factor, and the rename below changes that same object.
        Ctl(Of Button)(Tab("FactorsTab"), "EditButton").PerformClick()
        frm = OpenForm(Of EntireDataFileFactorFrm)()
        Ctl(Of TextBox)(frm, "txtName").Text = "All Orders"
        Ctl(Of Button)(frm, "btnOK").PerformClick()
        Assert.Equal("All Orders", factor.Name)

        ' Delete: the confirmation lists the factor and Yes removes it.
        m_Dialog = Sub(f As Form) Ctl(Of Button)(f, "btnYes").PerformClick()
        ' m_Dialog answers the confirmation with Yes.
        list.SelectedItem = factor
        Ctl(Of Button)(Tab("FactorsTab"), "DeleteButton").PerformClick()
        ' Removed under its new name, and the list is emptied.
        Assert.False(FactorContainer.FactorExists("All Orders"))
        Assert.Empty(list.Items)
    End Sub

    <Fact>
    Public Sub DataFileCellFactorTakesTheSelectedCell()
        OpenModel()
        ' A1's Qty is row 1 and column 1, with contents 10 typed as Integer, and no message box is
        ' shown.
        Dim factor As DataFileCellFactor = NewCellFactor("Qty A1")
        Assert.Empty(m_Messages)
        Assert.Equal(1, factor.Row)
        Assert.Equal(1, factor.Col)
        Assert.Equal("10", factor.CellContents)
        Assert.Equal("Integer", factor.CellDataType)
    End Sub

    ''' <summary>
    ''' The data file dialog takes a file of the model's folder by its name there, and refuses one
    ''' from a folder beside it whose name begins the same.
    ''' </summary>
    <Fact>
    Public Sub DataFileDialogRefusesAFileBesideTheModelsFolder()
        OpenModel()
        ' m_Dir & "_old" begins with the same text as m_Dir. Only a comparison by folder, not by
        ' string prefix, tells the two apart.
        Dim beside As String = Directory.CreateDirectory(m_Dir & "_old").FullName
        File.WriteAllText(Path.Combine(beside, "orders.txt"), "Order" & vbTab & "Qty" & vbNewLine)
        Dim inside As String = Path.Combine(m_Dir, "Plant.asd", "orders.txt")
        Try
            ' The container's open file dialog is a private shared field, reached by reflection so
            ' its file name box and open button can be driven.
            Dim dialog As OpenFileDialog = CType(GetType(DataFileContainer).GetField("m_OpenFileDialog", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), OpenFileDialog)
            ' part reads a private FileDialog field of that dialog by name.
            Dim part As Func(Of String, Object) = Function(n) GetType(FileDialog).GetField(n, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)
            ' The picks are dequeued in order: the refused file first, then the one inside. The
            ' dialog is expected to show again after the refusal.
            Dim picks As New Queue(Of String)(New String() {Path.Combine(beside, "orders.txt"), inside})
            m_Dialog = Sub(f As Form)
                           CType(part("fileNameComboBox"), ComboBox).Text = picks.Dequeue()
                           CType(part("openSaveButton"), Button).PerformClick()
                       End Sub
            ' The accepted file comes back as its full path.
            Assert.Equal(inside, DataFileContainer.OpenModelDataFile(DataFile.Type.AM_Input))
            ' Exactly one message, naming the refused file and the type AM_Input.
            Assert.Equal(New String() {Path.Combine(beside, "orders.txt") & " is not a AM_Input file of this model."}, m_Messages.ToArray)
            ' Stored once, relative to m_Dir, as Plant.asd/orders.txt.
            Assert.Equal(Path.Combine("Plant.asd", "orders.txt"), DataFileContainer.AllDataFiles.Single.FileName)
        Finally
            m_Dialog = Nothing
            ' The beside folder lies outside m_Dir, so Dispose would not remove it.
            Directory.Delete(beside, True)
        End Try
    End Sub

    <Fact>
    Public Sub CombinationFactorGoesWithTheFactorItCombines()
        OpenModel()
        Dim cell As DataFileCellFactor = NewCellFactor("Qty A1")
        NewFromTab("FactorsTab", ASConst.FactorTypes.CombinationFactor)
        Dim frm As CombinationFactorFrm = OpenForm(Of CombinationFactorFrm)()
        ' Checking the first listed factor fills in the name "Combo: " followed by that factor's
        ' name.
        Ctl(Of ListView)(frm, "lstFactors").Items(0).Checked = True
        Assert.Equal("Combo: Qty A1", Ctl(Of TextBox)(frm, "txtName").Text)
        Ctl(Of Button)(frm, "btnOk").PerformClick()
        Dim combo As CombinationFactor = CType(FactorContainer.Get("Combo: Qty A1"), CombinationFactor)
        ' The combination holds the very object created above.
        Assert.Same(cell, combo.Factors(0))

        ' Deleting the cell factor asks about the combination too; No keeps both, Yes removes both.
        Dim list As ListBox = Ctl(Of ListBox)(Tab("FactorsTab"), "FactorListBox")
        Dim listed As New List(Of String)
        m_Dialog = Sub(f As Form)
                       ' The confirmation lists the objects the delete reaches. The handler keeps
                       ' their text and answers No.
                       listed.AddRange(Ctl(Of ListBox)(f, "lstObjects").Items.Cast(Of Object).Select(Function(o) o.ToString))
                       Ctl(Of Button)(f, "btnNo").PerformClick()
                   End Sub
        list.SelectedItem = cell
        Ctl(Of Button)(Tab("FactorsTab"), "DeleteButton").PerformClick()
        Assert.Contains("Combo: Qty A1", String.Join("|", listed))
        ' Both factors remain after No.
        Assert.Equal(2, FactorContainer.AllFactors.Count)
        m_Dialog = Sub(f As Form) Ctl(Of Button)(f, "btnYes").PerformClick()
        ' The second delete relies on the cell factor still being selected in the list.
        Ctl(Of Button)(Tab("FactorsTab"), "DeleteButton").PerformClick()
        ' Yes removes the cell factor and the combination together.
        Assert.Equal(0, FactorContainer.AllFactors.Count)
    End Sub

    <Fact>
    Public Sub UserResponseNewEditAndDelete()
        OpenModel()
        AddDataFile(Path.Combine(m_Dir, "daily.rep"), DataFile.Type.AM_Report)
        NewFromTab("ResponsesTab", ASConst.ResponseTypes.UserResponse)
        Dim frm As UserResponseFrm = OpenForm(Of UserResponseFrm)()
        Ctl(Of ListBox)(frm, "lstUserReports").SelectedIndex = 0
        ' With the separator "~Snap", the grid's row 2 (Jobs) is row 1 of its snap.
        Ctl(Of TextBox)(frm, "txtSnapSeparator").Text = "~Snap"
        Dim grid As DataGridView = Ctl(Of DataGridView)(frm, "dgvReport")
        ' Grid rows 0 to 2 are the title, the separator and Jobs. Selecting row 2 in column 1
        ' gives jobs.Row = 1, as asserted below.
        grid.CurrentCell = grid.Rows(2).Cells(1)
        Ctl(Of ComboBox)(frm, "cboStatisticType").SelectedItem = "Average"
        Ctl(Of TextBox)(frm, "txtName").Text = "Jobs"
        Ctl(Of Button)(frm, "btnOK").PerformClick()
        Assert.Empty(m_Messages)
        Dim jobs As UserResponse = CType(ResponseContainer.Get("Jobs"), UserResponse)
        Assert.Equal(1, jobs.Row)
        Assert.Equal("Average", jobs.StatisticType)
        Dim list As ListBox = Ctl(Of ListBox)(Tab("ResponsesTab"), "ResponseListBox")
        Assert.Contains(CObj(jobs), list.Items.Cast(Of Object))

        list.SelectedItem = jobs
        Ctl(Of Button)(Tab("ResponsesTab"), "EditButton").PerformClick()
        frm = OpenForm(Of UserResponseFrm)()
        Ctl(Of TextBox)(frm, "txtName").Text = "Jobs Done"
        Ctl(Of Button)(frm, "btnOK").PerformClick()
        ' The same object is renamed.
        Assert.Equal("Jobs Done", jobs.Name)

        m_Dialog = Sub(f As Form) Ctl(Of Button)(f, "btnYes").PerformClick()
        list.SelectedItem = jobs
        Ctl(Of Button)(Tab("ResponsesTab"), "DeleteButton").PerformClick()
        ' Deleted under its new name.
        Assert.Null(ResponseContainer.Get("Jobs Done"))
        Assert.Empty(list.Items)
    End Sub

    ''' <summary>A user response on the report's Jobs line, added as the response dialog adds it.</summary>
    Private Function AddJobsResponse() As UserResponse
        ' Full path of daily.rep with separator ~Snap. Row 1 and column 1 make the response read
        ' 12 in snap 1.
        Dim report As New DataFile(Path.Combine(m_Dir, "daily.rep"), DataFile.Type.AM_Report, "")
        report.SnapSeparator = "~Snap"
        DataFileContainer.Add(report)
        Dim jobs As New UserResponse("Jobs", report, 1, 1, "Average")
        ASReportParser.AddParsingRequest(jobs)
        Return jobs
    End Function

    <Fact>
    Public Sub CombinationResponseWeighsItsTerms()
        OpenModel()
        AddJobsResponse()
        NewFromTab("ResponsesTab", ASConst.ResponseTypes.CombinationResponse)
        Dim frm As CombinationResponseFrm = OpenForm(Of CombinationResponseFrm)()
        Dim grid As DataGridView = Ctl(Of DataGridView)(frm, "dgvResponse")
        ' The grid may start with no term row, so one is appended first if needed.
        If grid.Rows.Count = 0 Then Ctl(Of Button)(frm, "btnAppendTerm").PerformClick()
        grid.Rows(0).Cells(0).Value = "Response"
        grid.Rows(0).Cells(1).Value = "Jobs"
        ' One term: the response Jobs with weight 2.
        grid.Rows(0).Cells(2).Value = "2"
        Ctl(Of TextBox)(frm, "txtName").Text = "Twice Jobs"
        Ctl(Of Button)(frm, "btnOK").PerformClick()
        Assert.Empty(m_Messages)
        Assert.IsType(Of CombinationResponse)(ResponseContainer.Get("Twice Jobs"))
        Assert.Contains(ResponseContainer.Get("Twice Jobs"), Ctl(Of ListBox)(Tab("ResponsesTab"), "ResponseListBox").Items.Cast(Of Object))
    End Sub

    <Fact>
    Public Sub ResponseAuditSetupKeepsTheAudits()
        OpenModel()
        AddJobsResponse()
        ' Opened through the Model menu, as a user opens it.
        CType(Main.MainMenuStrip.Items("ModelMenu"), ToolStripMenuItem).DropDownItems("ResponseAuditMenuItem").PerformClick()
        Dim frm As ResponseAuditSetupFrm = OpenForm(Of ResponseAuditSetupFrm)()
        Dim grid As DataGridView = Ctl(Of DataGridView)(frm, "dgvResponseAudits")
        grid.Rows(0).Cells(0).Value = "Jobs"
        ' Column 0 holds the response name and column 2 the value; column 1 keeps what the dialog
        ' gave it.
        grid.Rows(0).Cells(2).Value = "5"
        Ctl(Of Button)(frm, "btnOK").PerformClick()
        ' Any progress dialog left after OK is closed before the audits are read.
        ProgressDialogFrm.Instance(False)?.CloseInstance()
        Dim audit As ResponseAuditDef = AuditContainer.AllResponseAudits.Single()
        Assert.Equal("Jobs", audit.ResponseName)
        Assert.Equal(5.0, audit.Value)
        Assert.False(ASModel.Model.Saved)
    End Sub

    <Theory>
    <InlineData("Single Scenario")>
    <InlineData("Warmup")>
    Public Sub AnalysisIsDefinedAndShowsItsRuns(ByVal theType As String)
        OpenModel()
        ' theType is the analysis type's text as the type list shows it.
        NewFromTab("AnalysisTab", theType)
        Dim frm As AnalysisFrm = OpenForm(Of AnalysisFrm)()
        Ctl(Of TextBox)(frm, "txtName").Text = "My " & theType
        Ctl(Of Button)(frm, "btnOK").PerformClick()
        Assert.Empty(m_Messages)
        Dim analysis As Analysis = AnalysisContainer.AllAnalyses.Single()
        Assert.Equal("My " & theType, analysis.Name)
        Dim tree As TreeView = Ctl(Of TreeView)(Tab("AnalysisTab"), "tvAnalysis")
        ' Selecting the first node updates the label with the selected analysis's runs message.
        tree.SelectedNode = tree.Nodes(0)
        Assert.Equal(ASEnvironment.FormatRequiredRunsMessage(analysis), Ctl(Of Label)(Tab("AnalysisTab"), "lblRequiredRunsMessage").Text)
        Assert.True(analysis.NumberOfRunsNeeded() > 0)
    End Sub

    <Fact>
    Public Sub EmptyNamesGetTheDialogsOwnMessage()
        OpenModel()
        AddJobsResponse()
        NewFromTab("ResponsesTab", ASConst.ResponseTypes.CombinationResponse)
        Dim response As CombinationResponseFrm = OpenForm(Of CombinationResponseFrm)()
        ' A name of only spaces counts as empty.
        Ctl(Of TextBox)(response, "txtName").Text = "  "
        Ctl(Of Button)(response, "btnOK").PerformClick()
        NewFromTab("FactorsTab", ASConst.FactorTypes.EntireDataFileFactor)
        Dim factor As EntireDataFileFactorFrm = OpenForm(Of EntireDataFileFactorFrm)()
        ' The factor dialog is confirmed with its name left as it opened, which also draws the
        ' message.
        Ctl(Of Button)(factor, "btnOK").PerformClick()
        NewFromTab("AnalysisTab", "Single Scenario")
        Dim analysis As AnalysisFrm = OpenForm(Of AnalysisFrm)()
        Ctl(Of TextBox)(analysis, "txtName").Text = String.Empty
        Ctl(Of Button)(analysis, "btnOK").PerformClick()
        ' Three identical messages, in order from the response, factor and analysis dialogs.
        Assert.Equal(New String() {"The Name cannot be empty.", "The Name cannot be empty.", "The Name cannot be empty."}, m_Messages.ToArray)
        ' Only Jobs exists; none of the three dialogs created anything.
        Assert.Equal(1, ResponseContainer.AllResponses.Count)
        Assert.Equal(0, FactorContainer.AllFactors.Count)
        Assert.Equal(0, AnalysisContainer.AllAnalyses.Count)
    End Sub

    ''' <summary>Gives the selected factor of an analysis the values 10 to 20 in the editor shown.</summary>
    Private Shared Sub SetFactorValues(ByVal frm As AnalysisFrm)
        ' Three editors exist, and which one is visible depends on the analysis type.
        Dim highLow As Control = Ctl(Of Control)(frm, "HighLowFactorEditor1")
        Dim begEnd As Control = Ctl(Of Control)(frm, "BeginEndIncrementFactorEditor1")
        ' entry finds txtVal1 inside a named data editor within an editor control.
        Dim entry As Func(Of Control, String, TextBox) = Function(e, n) Ctl(Of TextBox)(Ctl(Of Control)(e, n), "txtVal1")
        If highLow.Visible Then
            entry(highLow, "DataEditorLow").Text = "10"
            entry(highLow, "DataEditorHigh").Text = "20"
        ElseIf begEnd.Visible Then
            entry(begEnd, "DataEditorBeg").Text = "10"
            entry(begEnd, "DataEditorEnd").Text = "20"
            ' 10 to 20 by 5 gives the values 10, 15 and 20.
            entry(begEnd, "DataEditorInc").Text = "5"
        Else
            Dim values As Control = Ctl(Of Control)(frm, "ValueFactorEditor1")
            For Each v As String In New String() {"10", "20"}
                entry(values, "DataEditorValue").Text = v
                ' Each value is typed and then added, giving 10 and 20.
                Ctl(Of Button)(values, "btnAdd").PerformClick()
            Next
        End If
    End Sub

    <Theory>
    <InlineData("Vary One Factor", 1)>
    <InlineData("Vary Multiple Factors", 2)>
    <InlineData("Factorial DOE", 2)>
    <InlineData("Sensitivity Analysis", 2)>
    <InlineData("Optimization", 1)>
    Public Sub AnalysisVaryingFactorsIsDefinedAndShowsItsRuns(ByVal theType As String, ByVal theFactorCount As Integer)
        OpenModel()
        ' One or two cell factors: A1's Qty, and A2's for the two-factor types.
        NewCellFactor("Qty A1")
        If theFactorCount > 1 Then NewCellFactor("Qty A2", 2)
        AddJobsResponse()
        NewFromTab("AnalysisTab", theType)
        Dim frm As AnalysisFrm = OpenForm(Of AnalysisFrm)()
        Ctl(Of TextBox)(frm, "txtName").Text = "My " & theType
        Dim factors As ListView = Ctl(Of ListView)(frm, "lstViewVaryFactors")
        For i As Integer = 0 To theFactorCount - 1
            ' The user presses the mouse on the list, which keeps the values given to the factor before.
            GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(factors, New Object() {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
            factors.Items(i).Checked = True
            SetFactorValues(frm)
        Next
        If theType = "Optimization" Then
            Ctl(Of TextBox)(frm, "txtFFRName").Text = "Fitness"
            Dim terms As DataGridView = Ctl(Of DataGridView)(frm, "dgvResponse")
            ' The term grid may start empty, so a row is appended before the term is written.
            If terms.Rows.Count = 0 Then Ctl(Of Button)(frm, "btnAppendTerm").PerformClick()
            terms.Rows(0).Cells(0).Value = "Response"
            terms.Rows(0).Cells(1).Value = "Jobs"
            terms.Rows(0).Cells(2).Value = "1"
        End If
        Ctl(Of Button)(frm, "btnOK").PerformClick()
        Assert.Empty(m_Messages)
        Dim analysis As Analysis = AnalysisContainer.AllAnalyses.Single()
        Assert.Equal("My " & theType, analysis.Name)
        Dim tree As TreeView = Ctl(Of TreeView)(Tab("AnalysisTab"), "tvAnalysis")
        tree.SelectedNode = tree.Nodes(0)
        ' The later Min caps the needed runs at count × 2, so only at least two runs per factor
        ' are required. Vary One Factor needs at least 2 and the two-factor types at least 4,
        ' while an optimisation's −1 stays −1.
        Assert.Equal(ASEnvironment.FormatRequiredRunsMessage(analysis), Ctl(Of Label)(Tab("AnalysisTab"), "lblRequiredRunsMessage").Text)
        ' An optimisation does not know its runs beforehand (-1).
        Assert.Equal(If(theType = "Optimization", -1, theFactorCount * 2), Math.Min(analysis.NumberOfRunsNeeded(), theFactorCount * 2))
    End Sub

    ''' <summary>
    ''' An AutoMod model as the model's program describes it in the .astat folder: a process system
    ''' with a resource and a queue, and the resource statistics. It is read by AMModel's own code;
    ''' the engine checks before it need an AutoMod installation and stay untried.
    ''' </summary>
    Private Function OpenAutoModModel() As AMModel
        ' Line.mod sits in Line.dir, with Line.astat beside it in m_Dir.
        Dim modelPath As String = Path.Combine(m_Dir, "Line.dir", "Line.mod")
        Directory.CreateDirectory(Path.Combine(m_Dir, "Line.dir"))
        Directory.CreateDirectory(Path.Combine(m_Dir, "Line.astat"))
        ' The model file is empty; the model's content comes from the .astat XML files.
        File.WriteAllText(modelPath, String.Empty)
        ' One process system, Plant, with a queue Buffer of capacity 10 and a resource Machine of
        ' capacity 2.
        File.WriteAllText(Path.Combine(m_Dir, "Line.astat", "Line.automodxml"), _
            "<AutoModConfiguration><AutoModVersion>12.6</AutoModVersion><EntityCount>2</EntityCount>" & _
            "<ProcessSystem><Name>Plant</Name>" & _
            "<Queue><Name>Buffer</Name><Default_Capacity>10</Default_Capacity></Queue>" & _
            "<Resource><Name>Machine</Name><Default_Capacity>2</Default_Capacity></Resource>" & _
            "</ProcessSystem></AutoModConfiguration>")
        ' One Resource statistic, Util, a Double with statistic type Average.
        File.WriteAllText(Path.Combine(m_Dir, "Line.astat", "Line.automodresponse"), _
            "<AutoModResponses><AutoModVersion>12.6</AutoModVersion><ObjectType><Name>Resource</Name><TableName>Resources</TableName>" & _
            "<Response><Name>Util</Name><Field>Util</Field><ColumnName>Util</ColumnName><DataType>Double</DataType><StatType>Average</StatType></Response>" & _
            "</ObjectType></AutoModResponses>")
        ' The model is read before it becomes ASModel.Model. A failing DoRead shows the messages
        ' collected so far.
        Dim model As New AMModel(New ModelPathInfo(modelPath), False, Nothing)
        Assert.True(model.DoRead(), String.Join("|", m_Messages))
        ASModel.Model = model
        model.Properties = New ModelProperties
        Return model
    End Function

    Private Shared Sub CloseAutoModModel()
        ' No folders are deleted here; Dispose removes m_Dir, with Line.dir and Line.astat inside
        ' it.
        ASModel.RaiseOnModelClosedEvent()
        ASModel.Model = Nothing
    End Sub

    <Fact>
    Public Sub AutoModFactorOnAnEntitysAttribute()
        OpenAutoModModel()
        Try
            ASEnvironment.ShowCreateNewFactorDialog(ASConst.FactorTypes.AutoModFactor)
            Dim factorFrm As AutoModFactorFrm = OpenForm(Of AutoModFactorFrm)()
            ' FindStringExact gives the index of the Resource entry.
            Ctl(Of ComboBox)(factorFrm, "cboEntity").SelectedIndex = Ctl(Of ComboBox)(factorFrm, "cboEntity").FindStringExact("Resource")
            Ctl(Of ListBox)(factorFrm, "lstEntity").SelectedIndex = 0
            Ctl(Of ListBox)(factorFrm, "lstAttribute").SelectedIndex = 0
            Ctl(Of TextBox)(factorFrm, "txtName").Text = "Machines"
            Ctl(Of Button)(factorFrm, "btnOK").PerformClick()
            Assert.Empty(m_Messages)
            Dim factor As AMFactor = CType(FactorContainer.Get("Machines"), AMFactor)
            ' The factor's entity text names the resource Machine.
            Assert.Equal("Machine", factor.Entity.ToString)
        Finally
            CloseAutoModModel()
        End Try
    End Sub

    <Fact>
    Public Sub AutoModResponseOnAnEntitysStatistic()
        OpenAutoModModel()
        Try
            ASEnvironment.ShowCreateNewResponseDialog(ASConst.ResponseTypes.AutoModResponse)
            Dim responseFrm As AutoModResponseFrm = OpenForm(Of AutoModResponseFrm)()
            ' Index 0 is taken in each list: entity type, entity and statistic.
            Ctl(Of ComboBox)(responseFrm, "cboEntity").SelectedIndex = 0
            Ctl(Of ListBox)(responseFrm, "lstEntity").SelectedIndex = 0
            Ctl(Of ListBox)(responseFrm, "lstStatistic").SelectedIndex = 0
            Ctl(Of TextBox)(responseFrm, "txtName").Text = "Machine Util"
            Ctl(Of Button)(responseFrm, "btnOK").PerformClick()
            Assert.Empty(m_Messages)
            Assert.IsType(Of AMResponse)(ResponseContainer.Get("Machine Util"))
        Finally
            CloseAutoModModel()
        End Try
    End Sub

    <Fact>
    Public Sub AutoModAuditSetupKeepsTheAudits()
        OpenAutoModModel()
        Try
            AutoModAuditSetupFrm.ShowAutoModAuditSetup()
            Dim auditFrm As AutoModAuditSetupFrm = OpenForm(Of AutoModAuditSetupFrm)()
            Dim audits As DataGridView = Ctl(Of DataGridView)(auditFrm, "dgvAudits")
            Dim rows As ToolStripMenuItem = CType(Ctl(Of MenuStrip)(auditFrm, "MainMenu").Items("RowsToolStripMenuItem"), ToolStripMenuItem)
            ' A row is appended through the dialog's Rows menu, so the new row is the grid's last.
            rows.DropDownItems("AppendRowToolStripMenuItem").PerformClick()
            Dim row As DataGridViewRow = audits.Rows(audits.Rows.Count - 1)
            ' Cell 0 holds the system Plant, cell 1 the entity type Resource, cell 2 the statistic
            ' Util, and cell 5 the value 0.9.
            row.Cells(0).Value = "Plant"
            row.Cells(1).Value = "Resource"
            row.Cells(2).Value = "Util"
            row.Cells(5).Value = "0.9"
            Ctl(Of Button)(auditFrm, "btnOK").PerformClick()
            ProgressDialogFrm.Instance(False)?.CloseInstance()
            Assert.Empty(m_Messages)
            ' The last AutoMod audit is the one just added.
            Dim audit As AutoModAuditDef = AuditContainer.AllAutoModAudits.Last()
            Assert.Equal("Resource", audit.EntityType)
            Assert.Equal(0.9, audit.Value)
        Finally
            CloseAutoModModel()
        End Try
    End Sub
End Class
