' Shows one window per analysis that tabulates response samples for each of that analysis's used
' runs, plus an optional average across runs, in a grid bound to a DataTable. Display opens the
' form or brings forward an existing one; the constructor fills the run list, and
' UpdateDataGridView builds the table from the checked runs. Each run's text rows are cached in
' m_Contents by run id and built on first use by GenerateRunContents or GenerateAverageContents,
' while m_Showing records which keys the grid shows so needless rebuilds are skipped. Model,
' analysis, run and response events are attached when the handle is created and detached on
' closing; they drop cache entries and trigger refreshes on the UI thread.
Imports AutoStat.ASEnvironment

Public Class RunResultsFrm

    ''' <summary>
    ''' Cache key for the average block. Int32.MinValue sorts ahead of every run id, so it comes
    ''' first in the sorted m_Showing, although the average rows are still appended after the run
    ''' rows.
    ''' </summary>
    Private Shared ReadOnly AvgKey As Integer = Int32.MinValue
    ''' <summary>
    ''' Every form opened through Display, so each analysis has at most one open results window; a
    ''' form leaves this list in FormClosing.
    ''' </summary>
    Private Shared OpenDialogs As New List(Of RunResultsFrm)

    Private m_Analysis As Analysis = Nothing

    ''' <summary>
    ''' Cached table rows per run id, plus AvgKey for the average. Entries survive checking and
    ''' unchecking runs and are dropped only when their run or responses change, or when the form
    ''' closes.
    ''' </summary>
    Private m_Contents As New Dictionary(Of Integer, RunContents)

    ''' <summary>
    ''' False while the list is being filled or changed in bulk, so check and selection events don't
    ''' rebuild the grid once per item.
    ''' </summary>
    Private m_Initialized As Boolean = False

    ''' <summary>
    ''' Sorted keys of what the grid last showed, including AvgKey when the average is on;
    ''' DisplayUpdateNeeded compares against it.
    ''' </summary>
    Private m_Showing As New List(Of Integer)

    '+==========================+
    Private Sub New(ByVal theAnalysis As Analysis)
        InitializeComponent()

        ' The sorter is set before InitializeForm adds the runs, so the list is ordered from the
        ' start.
        lstUsedRuns.ListViewItemSorter = New ASEnvironment.ListViewItemRunSorter

        ' Formats the designer's title with the analysis name; InitializeForm then replaces it
        ' with its own format string.
        Me.Text = String.Format(Me.Text, theAnalysis.Name)

        m_Analysis = theAnalysis
        InitializeForm()

    End Sub

    '+==========================+
    Private Sub SummaryResultsFrm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated

        ' Attaching once the handle exists means the BeginInvoke calls in these handlers always
        ' have a window handle to post to.
        AddHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler

        AddHandler AnalysisContainer.OnAnalysisDeleted, AddressOf AnalysisDeleted_Handler
        AddHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf OnAnalysisNameChanged

        AddHandler RunContainer.OnUsedRunAdded, AddressOf OnUsedRunAdded_Handler
        AddHandler RunContainer.OnUsedRunRemoved, AddressOf OnUsedRunRemoved_Handler

        AddHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        AddHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        AddHandler ResponseContainer.OnResponseNameChanged, AddressOf OnResponseNameChanged_Handler

    End Sub

    '+==========================+
    Private Sub SummaryResultsFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Leaving OpenDialogs makes a later Display build a fresh form. Detaching every handler
        ' stops the containers from calling into the closed form, and clearing the cache releases
        ' its rows.
        OpenDialogs.Remove(Me)

        RemoveHandler AnalysisContainer.OnAnalysisDeleted, AddressOf AnalysisDeleted_Handler
        RemoveHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        RemoveHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf OnAnalysisNameChanged

        RemoveHandler RunContainer.OnUsedRunAdded, AddressOf OnUsedRunAdded_Handler
        RemoveHandler RunContainer.OnUsedRunRemoved, AddressOf OnUsedRunRemoved_Handler

        RemoveHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        RemoveHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        RemoveHandler ResponseContainer.OnResponseNameChanged, AddressOf OnResponseNameChanged_Handler

        m_Contents.Clear()

    End Sub

    '+==========================+
    Public Shared Sub Display(ByVal theAnalysis As Analysis)
        If IsNothing(theAnalysis) = True Then Exit Sub

        ' An open form for the same analysis, matched by reference, is restored if minimized and
        ' activated instead of opening a second window.
        Dim aDialog As RunResultsFrm = EditDialog(theAnalysis)
        If Not IsNothing(aDialog) Then
            If aDialog.WindowState = FormWindowState.Minimized Then aDialog.WindowState = FormWindowState.Normal
            aDialog.Activate()
            Exit Sub
        End If

        aDialog = New RunResultsFrm(theAnalysis)
        OpenDialogs.Add(aDialog)
        aDialog.Show()

    End Sub

    '+==========================+
    Private Shared ReadOnly Property EditDialog(ByVal theAnalysis As Analysis) As RunResultsFrm
        Get
            For Each anEditDialog As RunResultsFrm In OpenDialogs
                ' Matching is by reference, not by name, so a renamed analysis still finds its
                ' form.
                If theAnalysis Is anEditDialog.m_Analysis Then Return anEditDialog
            Next
            Return Nothing
        End Get
    End Property

    '+==========================+
    Private Sub ModelClosed_Handler()
        Me.Close()
    End Sub

    '+==========================+
    Private Sub OnAnalysisNameChanged(ByVal theAnalysis As Analysis, ByVal theOrginalName As String)
        ' The title is rebuilt from this form's own analysis on every rename notification,
        ' whichever analysis was renamed.
        If Not IsNothing(m_Analysis) Then
            Me.Text = String.Format("Run Results for {0}", m_Analysis.Name)
        End If
    End Sub

    '+==========================+
    Private Sub AnalysisDeleted_Handler(ByVal theAnalysis As Analysis)
        ' Only deleting this form's own analysis closes it; deletions of other analyses are
        ' ignored.
        If IsNothing(m_Analysis) = False Then
            If theAnalysis Is Me.m_Analysis Then
                Me.Close()
            End If
        End If
    End Sub

    '+==========================+
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click

        ' An empty name is treated as a cancelled dialog, and then nothing is written.
        Dim aFileName As String = GetSaveAsFileName("Text files (*.txt)|*.txt|All files (*.*)|*.*", 1)
        If aFileName <> String.Empty Then DataFileWriter.WriteDataFile(dgvData, aFileName)

    End Sub

    '+==========================+
    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    '+==========================+
    Private Sub CopyToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToClipboardToolStripMenuItem.Click
        ' This item passes False; the entire-table item below passes True, and that flag is the
        ' only difference between the two copy commands.
        CopyDataToClipboard(dgvData, False, Nothing)
    End Sub

    '+==========================+
    Private Sub CopyEntireTableToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyEntireTableToolStripMenuItem.Click
        CopyDataToClipboard(dgvData, True, Nothing)
    End Sub

    '+==========================+
    Private Sub NewResponseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewResponseToolStripMenuItem.Click
        NewResponse()
    End Sub

    '+==========================+
    Private Sub HelpToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem1.Click
        AutoStatHelp.DisplayHelp(42)
    End Sub

    '+==========================+
    Private Sub lstUsedRuns_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstUsedRuns.ItemChecked
        ' Checking an item also selects it, and unchecking a selected item clears the selection,
        ' so checks and selection stay in step with lstUsedRuns_SelectedIndexChanged. The grid is
        ' rebuilt only when the set of checked runs actually differs from m_Showing.
        If Initialized = False Then Exit Sub

        If e.Item.Checked = True AndAlso e.Item.Selected = False Then
            e.Item.Selected = True
        ElseIf e.Item.Checked = False AndAlso e.Item.Selected = True Then
            lstUsedRuns.SelectedItems.Clear()
        End If

        If DisplayUpdateNeeded() = True Then UpdateDataGridView()

    End Sub

    '+==========================+
    Private Sub lstUsedRuns_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstUsedRuns.SelectedIndexChanged
        If Initialized = False Then Exit Sub

        ' Selecting an unchecked run checks it, which raises lstUsedRuns_ItemChecked, and the
        ' refresh happens there.
        If lstUsedRuns.SelectedItems.Count > 0 AndAlso lstUsedRuns.SelectedItems(0).Checked = False Then
            lstUsedRuns.SelectedItems(0).Checked = True
        End If
    End Sub

    '+==========================+
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click

        ' Static toggle kept for each form: the first click checks every run and the next click
        ' unchecks them all. The caption names what the following click will do.
        Static aChecked As Boolean = True
        ' Suspends the ItemChecked handler so the loop doesn't rebuild the grid once per item; a
        ' single UpdateDataGridView runs at the end.
        Initialized = False

        For Each anItem As ListViewItem In lstUsedRuns.Items
            anItem.Checked = aChecked
        Next

        aChecked = Not aChecked

        If aChecked = True Then
            btnSelectAll.Text = "Display All Runs"
        Else
            btnSelectAll.Text = "Hide All runs"
        End If
        Initialized = True
        UpdateDataGridView()
    End Sub

    '+==========================+
    Private Sub chkAverage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAverage.CheckedChanged
        If Initialized = False Then Exit Sub
        UpdateDataGridView()
    End Sub

    '+==========================+
    Private Sub OnUsedRunAdded_Handler(ByVal theRun As Run, ByVal theAnalysis As Analysis)
        If Me.InvokeRequired = True Then
            ' The event may arrive off the UI thread, so the call is posted again to the form's
            ' thread with the same arguments; the delegate is created once and reused.
            Static aDelegate As New RunContainer.OnUsedRunsChangedDelegate(AddressOf OnUsedRunAdded_Handler)
            Me.BeginInvoke(aDelegate, New Object() {theRun, theAnalysis})
            Exit Sub
        End If

        ' Only runs of this form's analysis are listed; the list is resorted after the new item is
        ' added.
        If theAnalysis Is m_Analysis Then
            AddObjectToControl(lstUsedRuns, theRun)
            lstUsedRuns.BeginUpdate()
            lstUsedRuns.Sort()
            lstUsedRuns.EndUpdate()
        End If

        ' The cached average is dropped on every used-run addition, even one for another analysis,
        ' so it is recomputed the next time it is shown.
        If m_Contents.ContainsKey(AvgKey) = True Then m_Contents.Remove(AvgKey)

        If chkAverage.Checked = True Then UpdateDataGridView()

    End Sub

    '+==========================+
    Private Sub OnUsedRunRemoved_Handler(ByVal theRun As Run, ByVal theAnalysis As Analysis)

        If Me.InvokeRequired = True Then
            Static aDelegate As New RunContainer.OnUsedRunsChangedDelegate(AddressOf OnUsedRunRemoved_Handler)
            Me.BeginInvoke(aDelegate, New Object() {theRun, theAnalysis})
            Exit Sub
        End If

        If theAnalysis IsNot m_Analysis Then Exit Sub

        ' The checked count is taken before removal; if it drops, a displayed run has disappeared
        ' and the grid must be rebuilt.
        Dim aCount As Integer = lstUsedRuns.CheckedItems.Count

        RemoveObjectFromControl(lstUsedRuns, theRun.ToString)

        ' Both the run's own block and the average, which included it, are discarded from the
        ' cache.
        If m_Contents.ContainsKey(theRun.Id) = True Then m_Contents.Remove(theRun.Id)
        If m_Contents.ContainsKey(AvgKey) = True Then m_Contents.Remove(AvgKey)

        If aCount <> lstUsedRuns.CheckedItems.Count OrElse chkAverage.Checked = True Then UpdateDataGridView()

    End Sub

    '+==========================+
    Private Sub OnResponseDeleted_Handler(ByVal theResponses As List(Of Object))

        If Me.InvokeRequired = True Then
            Static aDelegate As New ResponseContainer.OnResponseDeletedDelegate(AddressOf OnResponseDeleted_Handler)
            Me.BeginInvoke(aDelegate, New Object() {theResponses})
            Exit Sub
        End If

        Dim aChanged As Boolean = False
        ' Removes the deleted responses' rows from every cached block, the average included; only
        ' an actual removal triggers a rebuild.
        For Each aRunContent As RunContents In m_Contents.Values
            For Each aResponse As Response In theResponses
                If aRunContent.RemoveResponseData(aResponse) = True Then
                    aChanged = True
                End If
            Next
        Next

        If aChanged = True Then UpdateDataGridView()

    End Sub

    '+==========================+
    Private Sub OnResponseNameChanged_Handler(ByVal theResponse As Response, ByVal theOrginalName As String)

        If Me.InvokeRequired = True Then
            Static aDelegate As New ResponseContainer.OnResponseNameChangedDelegate(AddressOf OnResponseNameChanged_Handler)
            Me.BeginInvoke(aDelegate, New Object() {theResponse, theOrginalName})
            Exit Sub
        End If

        Dim aChanged As Boolean = False
        For Each aRunContent As RunContents In m_Contents.Values
            ' Moves each cached row from the old name to the new one; a block that had no row for
            ' the old name is left unchanged.
            If aRunContent.UpdateResponseName(theResponse, theOrginalName) = True Then aChanged = True
        Next

        If aChanged = True Then UpdateDataGridView()

    End Sub

    '+==========================+
    Private Sub OnResponseCreatedGUI_Handler(ByVal theResponse As Response)

        If Me.InvokeRequired = True Then
            Static aDelegate As New ResponseContainer.OnResponseCreatedDelegate(AddressOf OnResponseCreatedGUI_Handler)
            Me.BeginInvoke(aDelegate, New Object() {theResponse})
            Exit Sub
        End If

        ' For each finished run already cached, the new response's row is replaced with freshly
        ' generated samples. Runs not cached yet pick the response up when GenerateRunContents
        ' first builds them.
        For Each aRun As Run In RunContainer.DoneRuns
            If m_Contents.ContainsKey(aRun.Id) = True Then
                Dim aRunContent As RunContents = m_Contents.Item(aRun.Id)
                aRunContent.RemoveResponseData(theResponse)
                Dim aData As ArrayList = GenerateResponseContents(aRun, theResponse)
                If IsNothing(aData) = False Then aRunContent.UpdateResponseData(theResponse, aData)

                If m_Contents.ContainsKey(AvgKey) = True Then m_Contents.Remove(AvgKey)
            End If
        Next
        ' The average is discarded even when no run was cached, because it covers every response.
        If m_Contents.ContainsKey(AvgKey) = True Then m_Contents.Remove(AvgKey)

        ' A refresh is only worth doing when some run or the average is on screen.
        If lstUsedRuns.CheckedItems.Count > 0 OrElse chkAverage.Checked = True Then UpdateDataGridView()

    End Sub

#Region "MDI FORM STUFF"
    '+==========================+
    Private Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
        Set(ByVal value As Boolean)
            m_Initialized = value
        End Set
    End Property

    '+==========================+
    Private Sub InitializeForm()

        Me.Text = String.Format("Run Results for {0}", m_Analysis.Name)

        For Each aUsedRun As Run In m_Analysis.UsedRuns
            AddObjectToControl(lstUsedRuns, aUsedRun)
        Next

        ' Initialized is set only after every run has been added, so the first grid build happens
        ' once, here.
        Initialized = True
        UpdateDataGridView()

    End Sub
#End Region

    '+==========================+
    Private Function DisplayUpdateNeeded() As Boolean
        ' Builds the same sorted key list that UpdateDataGridView stores: the checked run ids,
        ' plus AvgKey when averaging. For example, checked ids 7 and 3 with the average on give
        ' {MinValue, 3, 7}; if m_Showing holds the same three keys, no rebuild is needed.
        Dim aShowing As New List(Of Integer)

        For Each anItem As ListViewItem In lstUsedRuns.CheckedItems
            aShowing.Add(CType(anItem.Tag, Run).Id)
        Next

        If chkAverage.Checked = True Then aShowing.Add(AvgKey)
        aShowing.Sort()

        If aShowing.Count <> m_Showing.Count Then Return True

        For Index As Integer = 0 To aShowing.Count - 1
            If aShowing.Item(Index) <> m_Showing.Item(Index) Then Return True
        Next

        Return False

    End Function

#Region "RUN DISPLAY FUNCTIONS"
    ''' <summary>
    ''' One block of grid rows. Header is the title row (a label, then one cell per snap), and each
    ''' response name maps to a row whose first cell is that name, followed by the snap values as
    ''' text.
    ''' </summary>
    Private Class RunContents
        Private m_Header As ArrayList = Nothing
        Private m_Response As Dictionary(Of String, ArrayList)

        '+==========================+
        Public Sub New(ByVal theHeader As ArrayList, ByVal theData As Dictionary(Of String, ArrayList))
            m_Header = theHeader
            m_Response = theData
        End Sub

        '+==========================+
        Public ReadOnly Property Header() As ArrayList
            Get
                Return m_Header
            End Get
        End Property

        '+==========================+
        Default Public ReadOnly Property GetResponseData(ByVal theResponseName As String) As ArrayList
            Get
                ' Returns Nothing for a response with no row, and callers skip it.
                If m_Response.ContainsKey(theResponseName) = True Then
                    Return m_Response(theResponseName)
                End If
                Return Nothing
            End Get
        End Property

        '+==========================+
        Public Function RemoveResponseData(ByVal theResponse As Response) As Boolean
            If m_Response.ContainsKey(theResponse.Name) = True Then
                m_Response.Remove(theResponse.Name)
                Return True
            End If

            Return False
        End Function

        '+==========================+
        Public Function UpdateResponseName(ByVal theResponse As Response, ByVal theOrginalName As String) As Boolean

            ' Cell 0 holds the response name, so it is rewritten along with the key; the same row
            ' object is moved, not copied.
            If m_Response.ContainsKey(theOrginalName) = True Then
                Dim anArrayList As ArrayList = m_Response(theOrginalName)
                m_Response.Remove(theOrginalName)

                anArrayList.Item(0) = theResponse.Name
                m_Response.Add(theResponse.Name, anArrayList)
                Return True
            End If

            Return False
        End Function

        '+==========================+
        Public Sub UpdateResponseData(ByVal theResponse As Response, ByVal theData As ArrayList)
            ' Inserts the row or replaces an existing one, so the caller need not know whether the
            ' response already has data.
            If m_Response.ContainsKey(theResponse.Name) = True Then
                m_Response.Item(theResponse.Name) = theData
            Else
                m_Response.Add(theResponse.Name, theData)
            End If
        End Sub

    End Class

    '+==========================+
    Private Function GetContents(ByVal theKey As Integer) As RunContents
        If m_Contents.ContainsKey(theKey) = True Then Return m_Contents(theKey)

        Return Nothing

    End Function

    '+==========================+
    Private Function GenerateAverageContents() As RunContents
        ' The snap count comes from the first listed run and is applied to all runs.
        If lstUsedRuns.Items.Count = 0 Then Return Nothing

        Dim aDict As New Dictionary(Of String, ArrayList)
        Dim aHeader As New ArrayList
        Dim anAvgData As New ArrayList

        Dim aRunSnapCount As Integer = CType(lstUsedRuns.Items(0).Tag, Run).RunControl.SnapCount
        aHeader.Add("Average (All Used Runs)")

        For Index As Integer = 1 To aRunSnapCount
            aHeader.Add("Snap " & Index.ToString)
        Next

        ' VB array bounds are upper indexes, so these arrays have aRunSnapCount + 1 slots.
        Dim aTotalData(aRunSnapCount) As Double
        Dim aCountData(aRunSnapCount) As Double
        For Each aResponse As Response In ResponseContainer.AllResponses
            For aDex As Integer = 0 To aRunSnapCount
                aTotalData(aDex) = 0.0#
                aCountData(aDex) = 0.0#
            Next

            anAvgData = New ArrayList
            anAvgData.Add(aResponse.Name)

            For Each aRun As Run In m_Analysis.UsedRuns
                Dim aRunData() As Double = aResponse.GetAllSamples(aRun, m_Analysis.GetRunsUsedOutput.SampleMethod)

                If IsNothing(aRunData) = False Then
                    Dim anIdx As Integer = 0
                    For Each aValue As Double In aRunData
                        ' NaN and values at or above Single.MaxValue are left out of both the sum
                        ' and the count, so they don't skew the mean. For example, a snap with
                        ' samples 2, NaN and 4 averages to 3 over a count of 2.
                        If Not (Double.IsNaN(aValue) OrElse aValue >= Single.MaxValue) Then
                            aTotalData(anIdx) += aValue
                            aCountData(anIdx) += 1
                        End If
                        anIdx += 1

                        ' Samples beyond the array's last slot are ignored, so a run with more
                        ' values than the first run's snap count cannot overflow.
                        If anIdx > aRunSnapCount Then Exit For
                    Next
                End If
            Next
            ' Writes one mean per snap; a snap with no usable sample gets an empty cell.
            For aDex As Integer = 0 To aRunSnapCount - 1
                If aCountData(aDex) > 0.0# Then
                    anAvgData.Add((aTotalData(aDex) / aCountData(aDex)).ToString)
                Else
                    anAvgData.Add(String.Empty)
                End If
            Next

            aDict.Add(aResponse.Name, anAvgData)
        Next

        Dim anAvgContents As New RunContents(aHeader, aDict)
        ' Cached under AvgKey until a run or response change removes it.
        m_Contents.Add(AvgKey, anAvgContents)

        Return anAvgContents

    End Function

    '+==========================+
    Private Function GenerateRunContents(ByVal theRun As Run) As RunContents
        If IsNothing(theRun) = True Then Return Nothing

        Dim aContent As RunContents = Nothing

        Dim aDict As New Dictionary(Of String, ArrayList)

        Dim aHeader As New ArrayList
        Dim aData As New ArrayList

        ' The title cell names the run together with its random-number seed, so blocks with the
        ' same run label can be told apart.
        aHeader.Add(theRun.ToString & " RN Set " & theRun.RandomSeed.Seed.ToString)

        For Index As Integer = 1 To theRun.RunControl.SnapCount
            aHeader.Add("Snap " & Index.ToString)
        Next

        For Each aResponse As Response In ResponseContainer.AllResponses
            ' GenerateResponseContents never returns Nothing, so every response gets a row, even
            ' one that holds only its name.
            aData = GenerateResponseContents(theRun, aResponse)

            If IsNothing(aData) = False Then
                aDict.Add(aResponse.Name, aData)
            End If
        Next

        aContent = New RunContents(aHeader, aDict)
        ' Dictionary.Add throws if the id is already cached, so callers check GetContents first,
        ' as UpdateDataGridView does.
        m_Contents.Add(theRun.Id, aContent)

        Return aContent

    End Function

    '+==========================+
    Private Function GenerateResponseContents(ByVal theRun As Run, ByVal theResponse As Response) As ArrayList
        Dim aData As New ArrayList
        aData.Add(theResponse.Name)

        ' When GetAllSamples returns Nothing, the row holds only the response name.
        Dim aRunData() As Double = theResponse.GetAllSamples(theRun, m_Analysis.GetRunsUsedOutput.SampleMethod)

        If IsNothing(aRunData) = False Then
            For Each aSnapValue As Double In aRunData
                ' NaN becomes a blank cell and values at or above Single.MaxValue show as
                ' "Infinite"; everything else uses the default number format.
                If Double.IsNaN(aSnapValue) = True Then
                    aData.Add(String.Empty)
                    Continue For
                End If
                If aSnapValue >= Single.MaxValue Then
                    aData.Add("Infinite")
                    Continue For
                End If

                aData.Add(aSnapValue.ToString)

            Next
        End If
        Return aData

    End Function

    '+==========================+
    Private Sub UpdateDataGridView()
        If Initialized = False Then Exit Sub

        ' The existing table is emptied and reused. The grid is unbound while the table is rebuilt
        ' and stays unbound, so it shows nothing, when the list has no runs.
        Dim aTable As DataTable = CType(dgvData.DataSource, DataTable)

        If IsNothing(aTable) = True Then
            aTable = New DataTable
        Else
            aTable.Rows.Clear()
            aTable.Columns.Clear()
        End If

        dgvData.DataSource = Nothing

        If lstUsedRuns.Items.Count = 0 Then Exit Sub

        Dim aRunSnapCount As Integer = CType(lstUsedRuns.Items(0).Tag, Run).RunControl.SnapCount

        ' One leading label column plus one column per snap; for example, 5 snaps give 6 columns.
        For Index As Integer = 0 To aRunSnapCount
            aTable.Columns.Add(ASEnvironment.GetColumnName(Index))
        Next

        ' Refreshed here so DisplayUpdateNeeded compares against what is actually being drawn.
        m_Showing.Clear()
        For Each anItem As ListViewItem In lstUsedRuns.CheckedItems
            m_Showing.Add(CType(anItem.Tag, Run).Id)
        Next
        m_Showing.Sort()

        Dim aContent As RunContents = Nothing
        For Each aRunId As Integer In m_Showing
            aContent = GetContents(aRunId)
            ' A missing cache entry is built on demand, and GenerateRunContents stores it.
            If IsNothing(aContent) = True Then aContent = GenerateRunContents(RunContainer.GetRun(aRunId))
            AddRunContentsToDataTable(aContent, aTable)
        Next

        If chkAverage.Checked = True Then
            ' AvgKey is added so that m_Showing matches the list DisplayUpdateNeeded builds.
            m_Showing.Add(AvgKey)
            m_Showing.Sort()

            aContent = GetContents(AvgKey)
            If IsNothing(aContent) = True Then aContent = GenerateAverageContents()
            AddRunContentsToDataTable(aContent, aTable)
        End If

        dgvData.DataSource = aTable

        ' Column sorting is disabled because the rows form ordered blocks (title, responses, blank
        ' separator) that a sort would scramble.
        For Each aColumn As DataGridViewColumn In dgvData.Columns
            aColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

    End Sub

    '+==========================+
    Private Sub AddRunContentsToDataTable(ByVal theRunContents As RunContents, ByVal theTable As DataTable)

        If IsNothing(theRunContents) = True Then Exit Sub

        ' A blank row separates this block from the previous one; the first block gets no leading
        ' blank row.
        If theTable.Rows.Count > 0 Then theTable.Rows.Add()
        Try
            ' The table has no primary key, so LoadDataRow appends a new row and fills the columns
            ' in order from the array. Errors are reported through the application's message
            ' system, and the rebuild continues.
            theTable.LoadDataRow(theRunContents.Header.ToArray, True)
        Catch anEx As Exception
            ASConst.Messages.RaiseOnError_Exception(anEx, True, ASConst.MsgType.eERROR)
        End Try

        Dim aList As New ArrayList
        ' Rows follow response names in sorted order, not the cached dictionary's order; responses
        ' without data in this block are skipped.
        For Each aResponse As Response In ResponseContainer.AllResponses
            aList.Add(aResponse.Name)
        Next
        aList.Sort()

        Dim anArray As ArrayList
        For Each aKey As String In aList
            anArray = theRunContents.GetResponseData(aKey)

            If IsNothing(anArray) = True Then Continue For

            Try
                theTable.LoadDataRow(anArray.ToArray, True)
            Catch anEx As Exception
                ASConst.Messages.RaiseOnError_Exception(anEx, True, ASConst.MsgType.eERROR)
            End Try
        Next

    End Sub

#End Region

End Class
