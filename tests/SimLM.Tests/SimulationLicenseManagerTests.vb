Imports System.Collections.ObjectModel
Imports System.Reflection
Imports SimLM

''' <summary>
''' Drives SimLM's main form as its user does: the program's command line, then its fields and
''' buttons. SimulationProduct fixes its paths once per process from ASI, so all tests share one
''' install tree in the temp folder.
''' </summary>
Public Class SimulationLicenseManagerTests
    Implements IDisposable

    ''' <summary>
    ''' Runs SimLM's main form inside the test process and checks what it shows and what it writes.
    ''' Each test calls Start, which writes a licence file into the shared lib folder, sets the
    ''' application's command line through reflection and shows a new form. The test then edits
    ''' controls through Ctl, Fill and Click, and reads entries back with Rows as their file lines.
    ''' Root is built once, before any test, by MakeRoot. LibDir is derived from Root, so it must
    ''' stay declared after it. Dispose empties lib and resets the exit code, so each test starts
    ''' from an empty lib under the same ASI path.
    ''' </summary>
    Private Shared ReadOnly Root As String = MakeRoot()
    Private Shared ReadOnly LibDir As String = Path.Combine(Root, "lib")
    Private m_Form As SimulationLicenseManager

    ''' <summary>
    ''' Deletes any tree left from an earlier run, recreates lib and points ASI at the new root. It
    ''' runs from the shared initializer, so ASI is set before any form is built and
    ''' SimulationProduct reads it.
    ''' </summary>
    Private Shared Function MakeRoot() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "SimLM.Tests")
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Directory.CreateDirectory(Path.Combine(dir, "lib"))
        Environment.SetEnvironmentVariable("ASI", dir)
        Return dir
    End Function

    ' Starts the program's form with the given command line after writing the licence file.
    Private Function Start(ByVal fileName As String, ByVal lines As String(), ByVal ParamArray args As String()) As SimulationLicenseManager
        ' A Nothing file name leaves lib as Dispose left it, so the form starts with no licence
        ' file.
        If fileName IsNot Nothing Then File.WriteAllLines(Path.Combine(LibDir, fileName), lines)
        ' My.Application's command line has no public setter, so the reflected InternalCommandLine
        ' property replaces it. This must happen before the form is built, since the asserts after
        ' Start show the form has already used the arguments.
        Dim app As Object = GetType(SimulationLicenseManager).Assembly.GetType("SimLM.My.MyProject") _
            .GetProperty("Application", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing, Nothing)
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .SetValue(app, New ReadOnlyCollection(Of String)(args), Nothing)
        m_Form = New SimulationLicenseManager()
        m_Form.Show()
        ' DoEvents lets pending window messages run, so the form's start-up work is done before
        ' Start returns.
        Application.DoEvents()
        Return m_Form
    End Function

    Private Function Ctl(Of T As Control)(ByVal name As String) As T
        ' Searches nested containers too. An unknown name makes the (0) index throw, which fails
        ' the test.
        Return CType(m_Form.Controls.Find(name, True)(0), T)
    End Function

    Private Function Rows() As List(Of String)
        Dim result As New List(Of String)
        For Each item As ListViewItem In Ctl(Of ListView)("lstLicense").Items
            ' Each row's Tag holds its LicenseDef, whose ToString gives the same tab-separated
            ' line the form writes, so rows and file lines compare directly.
            result.Add(CType(item.Tag, LicenseDef).ToString())
        Next
        Return result
    End Function

    ''' <summary>
    ''' Setting Text raises each field's change handler, so checksums and button states are
    ''' recomputed as if typed.
    ''' </summary>
    Private Sub Fill(ByVal key As String, ByVal version As String, ByVal auth1 As String, ByVal auth2 As String, ByVal comment As String)
        Ctl(Of ComboBox)("cboKeyName").Text = key
        Ctl(Of TextBox)("txtVersion").Text = version
        Ctl(Of TextBox)("txtAuth1").Text = auth1
        Ctl(Of TextBox)("txtAuth2").Text = auth2
        Ctl(Of TextBox)("txtComment").Text = comment
    End Sub

    Private Sub Click(ByVal name As String)
        Ctl(Of Button)(name).PerformClick()
        Application.DoEvents()
    End Sub

    ' Clicks the named button of the next modal window that the form opens.
    Private Sub AnswerNextDialog(ByVal buttonText As String)
        ' A WinForms Timer ticks on the UI thread, so it still fires while the dialog runs its own
        ' modal message loop. It must be armed before the click that opens the dialog, since that
        ' click does not return until the dialog closes.
        Dim timer As New Timer()
        timer.Interval = 200
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       ' The main form is skipped, so one of its own buttons with
                                       ' the same text is never clicked.
                                       If f Is m_Form Then Continue For
                                       For Each b As Button In FindButtons(f)
                                           If b.Text = buttonText Then
                                               ' Stopping before the click keeps a later tick from
                                               ' clicking again in another window.
                                               timer.Stop()
                                               b.PerformClick()
                                               Exit Sub
                                           End If
                                       Next
                                   Next
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Depth-first over all child controls, so buttons inside panels or group boxes are found as
    ''' well.
    ''' </summary>
    Private Shared Function FindButtons(ByVal parent As Control) As List(Of Button)
        Dim result As New List(Of Button)
        For Each c As Control In parent.Controls
            If TypeOf c Is Button Then result.Add(CType(c, Button))
            result.AddRange(FindButtons(c))
        Next
        Return result
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Form IsNot Nothing Then m_Form.Dispose()
        ' Only files are removed; lib itself stays, since LibDir is computed once per process.
        For Each f As String In Directory.GetFiles(LibDir)
            File.Delete(f)
        Next
        ' Cancel leaves the exit code at -1, while Apply and OK are checked for 0, so each test
        ' starts from 0.
        Environment.ExitCode = 0
    End Sub

    ''' <summary>
    ''' A comment line and three entries: a key with both codes, a server with empty code fields,
    ''' and a key with no second code, which the form flags. The fields are type, a number, version
    ''' times ten (120 shows as 12.0), name, two codes and comment, all tab-separated.
    ''' </summary>
    Private Shared ReadOnly SiteFile As String() = { _
        "# site licence list", _
        "key" & vbTab & "90" & vbTab & "120" & vbTab & "1001" & vbTab & "ABCD-1234" & vbTab & "EFGH-5678" & vbTab & "office key", _
        "server" & vbTab & "90" & vbTab & "120" & vbTab & "licsrv1" & vbTab & vbTab & vbTab & "main server", _
        "key" & vbTab & "90" & vbTab & "120" & vbTab & "1002" & vbTab & "XY" & vbTab & vbTab & "no second code"}

    <Fact>
    Public Sub KeyListArgumentPicksFirstKeyNotInFile()
        ' AP opens ZalvaNex.license. Of the keys 1001, x and 1003, 1001 is already in the file and
        ' x is passed over as well, so 1003 is proposed, with version 12.0.
        Start("ZalvaNex.license", SiteFile, "AP", "1001|x|1003", "12.0")

        Assert.Equal(Path.Combine(LibDir, "ZalvaNex.license"), Ctl(Of TextBox)("txtFileName").Text)
        Assert.Equal("Key", Ctl(Of ComboBox)("cboType").Text)
        Assert.Equal("1003", Ctl(Of ComboBox)("cboKeyName").Text)
        Assert.Equal("12.0", Ctl(Of TextBox)("txtVersion").Text)
    End Sub

    <Fact>
    Public Sub ServerArgumentForAutoModReadsNewestPrefixedFile()
        ' The unprefixed AutoMod.license is dated a day later, yet the form must open
        ' SiteAutoMod.license.
        File.WriteAllLines(Path.Combine(LibDir, "AutoMod.license"), {"key" & vbTab & "10" & vbTab & "120" & vbTab & "7" & vbTab & "A" & vbTab & "B" & vbTab})
        File.SetLastWriteTime(Path.Combine(LibDir, "AutoMod.license"), Now.AddDays(1))
        ' Module codes 30, 99 and x give one named module and two unknown ones.
        Start("SiteAutoMod.license", {"key" & vbTab & "30" & vbTab & "115" & vbTab & "5" & vbTab & "A" & vbTab & "B" & vbTab, _
                                      "key" & vbTab & "99" & vbTab & "120" & vbTab & "6" & vbTab & "A" & vbTab & "B" & vbTab, _
                                      "key" & vbTab & "x" & vbTab & "120" & vbTab & "8" & vbTab & "A" & vbTab & "B" & vbTab}, "AM", "s", "12.0")

        Assert.Equal(Path.Combine(LibDir, "SiteAutoMod.license"), Ctl(Of TextBox)("txtFileName").Text)
        ' The s argument selects server entries and enables the module choice.
        Assert.Equal("Server", Ctl(Of ComboBox)("cboType").Text)
        Assert.True(Ctl(Of ComboBox)("cboModule").Enabled)
        Dim items As ListView.ListViewItemCollection = Ctl(Of ListView)("lstLicense").Items
        Assert.Equal({"MultiModelSync", "Unknown Module", "Unknown Module"}, _
                     {items(0).SubItems(1).Text, items(1).SubItems(1).Text, items(2).SubItems(1).Text})
        ' A non-numeric module code reads as code 0, which marks the entry in error.
        Assert.Equal({False, False, True}, {CType(items(0).Tag, LicenseDef).InError, CType(items(1).Tag, LicenseDef).InError, CType(items(2).Tag, LicenseDef).InError})
    End Sub

    <Fact>
    Public Sub ReadShowsEntriesAndFlagsIncompleteKey()
        Start("ZalvaNex.license", SiteFile, "AP")

        Dim items As ListView.ListViewItemCollection = Ctl(Of ListView)("lstLicense").Items
        ' The comment line is skipped, leaving three entries.
        Assert.Equal(3, items.Count)
        Assert.Equal({"Key", "ZalvaNex", "1001", "12.0", "ABCD-1234", "EFGH-5678", "office key"}, _
                     New String() {items(0).Text, items(0).SubItems(1).Text, items(0).SubItems(2).Text, items(0).SubItems(3).Text, _
                                   items(0).SubItems(4).Text, items(0).SubItems(5).Text, items(0).SubItems(6).Text})
        Assert.Equal("Server", items(1).Text)
        ' StateImageIndex -1 means no mark. The key with only XY and no second code gets mark 0.
        Assert.Equal(-1, items(1).StateImageIndex)
        Assert.Equal(0, items(2).StateImageIndex)
        ' A fresh read has nothing to apply.
        Assert.False(Ctl(Of Button)("btnApply").Enabled)
    End Sub

    <Fact>
    Public Sub AddKeyThenApplyWritesFileAndExitCodeZero()
        Start("ZalvaNex.license", SiteFile, "AP", "1003", "12.0")
        Fill("1003", "12.0", "AB", "QWER-9876", "new key")

        ' The checksum is each character's code times its 1-based position: for AB, 65×1 + 66×2 =
        ' 197.
        Assert.Equal("197", Ctl(Of TextBox)("txtCkSum1").Text)
        Click("btnAdd")
        ' The new entry is appended after the three read ones, with version 12.0 stored as 120.
        Assert.Equal("key" & vbTab & "90" & vbTab & "120" & vbTab & "1003" & vbTab & "AB" & vbTab & "QWER-9876" & vbTab & "new key", Rows()(3))
        Click("btnApply")

        Dim written As String() = File.ReadAllLines(Path.Combine(LibDir, "ZalvaNex.license"))
        ' The written file holds a generated-by line and the comment line before the four entries,
        ' so the entries start at index 2.
        Assert.Equal(Rows(), New List(Of String)(written).GetRange(2, 4))
        Assert.Equal(0, Environment.ExitCode)
        Assert.False(Ctl(Of Button)("btnApply").Enabled)
    End Sub

    <Fact>
    Public Sub AddServerEntry()
        Start(Nothing, Nothing, "AP", "s", "12.0")
        Fill("licsrv2", "13.0", "", "", "backup")

        ' Server entries carry no codes, so the code fields are disabled and written empty;
        ' version 13.0 is stored as 130.
        Assert.False(Ctl(Of TextBox)("txtAuth1").Enabled)
        Click("btnAdd")
        Assert.Equal({"server" & vbTab & "90" & vbTab & "130" & vbTab & "licsrv2" & vbTab & vbTab & vbTab & "backup"}, Rows())
    End Sub

    <Fact>
    Public Sub UpdateSelectedEntry()
        Start("ZalvaNex.license", SiteFile, "AP")
        ' Selecting a row loads its fields into the editor and disables Add, leaving Update as the
        ' way to change the row.
        Ctl(Of ListView)("lstLicense").Items(0).Selected = True
        Application.DoEvents()
        Ctl(Of TextBox)("txtComment").Text = "office key 2"

        Assert.False(Ctl(Of Button)("btnAdd").Enabled)
        Click("btnUpdate")
        Assert.Equal("key" & vbTab & "90" & vbTab & "120" & vbTab & "1001" & vbTab & "ABCD-1234" & vbTab & "EFGH-5678" & vbTab & "office key 2", Rows()(0))
        Assert.Equal("office key 2", Ctl(Of ListView)("lstLicense").Items(0).SubItems(6).Text)
        Assert.True(Ctl(Of Button)("btnApply").Enabled)
    End Sub

    <Fact>
    Public Sub RemoveSelectedEntries()
        Start("ZalvaNex.license", SiteFile, "AP")
        Dim lst As ListView = Ctl(Of ListView)("lstLicense")
        ' Both keys are selected; Remove takes every selected row and leaves the server.
        lst.Items(0).Selected = True
        lst.Items(2).Selected = True
        Application.DoEvents()

        Click("btnRemove")
        Assert.Equal(1, lst.Items.Count)
        Assert.Equal("licsrv1", lst.Items(0).SubItems(2).Text)
    End Sub

    <Fact>
    Public Sub DragAndDropMovesSelectedEntryAfterTarget()
        Start("ZalvaNex.license", SiteFile, "AP")
        Dim lst As ListView = Ctl(Of ListView)("lstLicense")
        lst.Items(0).Selected = True
        Application.DoEvents()
        ' A point just inside item 2's bounds, in screen coordinates as DragEventArgs expects.
        Dim target As Point = lst.PointToScreen(lst.Items(2).Bounds.Location + New Size(5, 3))

        Dim e As New DragEventArgs(New DataObject(lst.SelectedItems), 0, target.X, target.Y, DragDropEffects.Move, DragDropEffects.Move)
        ' A real drag needs the mouse, so the protected OnDragDrop is called directly to raise
        ' DragDrop.
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lst, {e})

        ' 1001 moves after the target 1002 rather than taking its place.
        Assert.Equal({"licsrv1", "1002", "1001"}, {lst.Items(0).SubItems(2).Text, lst.Items(1).SubItems(2).Text, lst.Items(2).SubItems(2).Text})
        Assert.True(Ctl(Of Button)("btnApply").Enabled)
    End Sub

    <Fact>
    Public Sub OkWithPendingInputAsksThenAddsAndWrites()
        Start("ZalvaNex.license", SiteFile, "AP", "1003", "12.0")
        ' Filled but not added, these fields are pending input when OK is pressed.
        Fill("1003", "12.0", "AB", "CD", "")

        AnswerNextDialog("Add")
        Click("btnOK")
        ' The empty comment leaves a trailing tab on the written line.
        Assert.Contains("key" & vbTab & "90" & vbTab & "120" & vbTab & "1003" & vbTab & "AB" & vbTab & "CD" & vbTab, File.ReadAllLines(Path.Combine(LibDir, "ZalvaNex.license")))
        Assert.Equal(0, Environment.ExitCode)
        Assert.False(m_Form.Visible)
    End Sub

    <Fact>
    Public Sub CancelWithChangesAnsweredNoLeavesFile()
        Start("ZalvaNex.license", SiteFile, "AP")
        Ctl(Of ListView)("lstLicense").Items(0).Selected = True
        Application.DoEvents()
        Click("btnRemove")

        ' No discards the removal, so the file keeps its original lines and the exit code is -1.
        AnswerNextDialog("No")
        Click("btnCancel")
        Assert.Equal(SiteFile, File.ReadAllLines(Path.Combine(LibDir, "ZalvaNex.license")))
        Assert.Equal(-1, Environment.ExitCode)
        Assert.False(m_Form.Visible)
    End Sub

    <Fact>
    Public Sub LicenseServerQueryStartsInstalledTool()
        ' A shell script stands in the servquery.exe place; chmod gives it the execute bit.
        Dim tool As String = Path.Combine(Root, "bin", "apservquery", "servquery.exe")
        Dim marker As String = Path.Combine(Root, "started")
        Directory.CreateDirectory(Path.GetDirectoryName(tool))
        ' The script writes its working directory to the marker file.
        File.WriteAllText(tool, "#!/bin/sh" & vbLf & "pwd > """ & marker & """" & vbLf)
        Process.Start("chmod", "+x """ & tool & """").WaitForExit()
        Try
            Start(Nothing, Nothing, "AP")
            Assert.False(Ctl(Of Button)("btnHelp").Enabled)
            Click("btnLSQ")
            Dim waited As Integer = 0
            ' Polls up to 50 × 100 ms, five seconds in all, for the started process to write the
            ' marker.
            While Not File.Exists(marker) AndAlso waited < 50
                Threading.Thread.Sleep(100)
                waited += 1
            End While
            ' The tool must run with its own folder as its working directory.
            Assert.Equal(Path.GetDirectoryName(tool), File.ReadAllText(marker).Trim())
        Finally
            ' Removed even on failure, so the shared root does not keep them for later tests.
            File.Delete(tool)
            File.Delete(marker)
        End Try
    End Sub

    <Fact>
    Public Sub ChecksumWeightsCharactersByPositionModulo1000()
        Start(Nothing, Nothing, "AP")
        Ctl(Of TextBox)("txtAuth2").Text = " ZZZZZZ "
        ' The spaces are trimmed, then 90 × (1+2+…+6) = 1890, and 1890 mod 1000 = 890.
        Assert.Equal("890", Ctl(Of TextBox)("txtCkSum2").Text)
        Ctl(Of TextBox)("txtAuth2").Text = "  "
        ' Input of only spaces gives an empty checksum rather than 0.
        Assert.Equal("", Ctl(Of TextBox)("txtCkSum2").Text)
    End Sub

    <Fact>
    Public Sub VersionBelowProductMinimumDisablesAdd()
        Start(Nothing, Nothing, "AP")
        ' For AP, version 95 is too low, while 100 is accepted.
        Fill("1", "95", "A", "B", "")
        Assert.False(Ctl(Of Button)("btnAdd").Enabled)
        Ctl(Of TextBox)("txtVersion").Text = "100"
        Assert.True(Ctl(Of Button)("btnAdd").Enabled)
    End Sub

    <Fact>
    Public Sub RewriteDropsTheOldGeneratedByLine()
        ' The old generated-by line comes first, followed by the comment, key 1001 and the server.
        Start("ZalvaNex.license", {Messages.GeneratedBy & " an earlier run", SiteFile(0), SiteFile(1), SiteFile(2)}, "AP")
        Ctl(Of ListView)("lstLicense").Items(0).Selected = True
        Application.DoEvents()
        Click("btnRemove")
        Click("btnApply")

        Dim rewritten As String() = File.ReadAllLines(Path.Combine(LibDir, "ZalvaNex.license"))
        ' A new generated-by line heads the file, and the old one is not carried over as a
        ' comment.
        Assert.StartsWith(Messages.GeneratedBy, rewritten(0))
        Assert.Equal({SiteFile(0), SiteFile(2)}, New List(Of String)(rewritten).GetRange(1, rewritten.Length - 1))
    End Sub

End Class
