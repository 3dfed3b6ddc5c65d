' Shows either a confidence-interval table or an all-to-all comparison table for one analysis in a
' modeless form. The shared list of open forms lets Display reuse the window already showing a
' given analysis and table type. Display creates a form only after the summary output and
' stat-count checks pass. InitializeForAnalysis builds the matching table object and forces a
' first refresh through the combo box handler. Model events are subscribed on handle creation and
' dropped on closing, and they drive UpdateDisplayedValues; handlers raised off the UI thread
' re-post themselves with BeginInvoke.
Option Explicit On

Public Class ConfidenceIntervalsFrm
    ''' <summary>
    ''' Selects which table object the form owns, and with it the stat limit, caption and help topic
    ''' that apply.
    ''' </summary>
    Public Enum FormType
        ConfidenceIntervals
        CompareAllToAll
    End Enum

    ''' <summary>
    ''' Display adds each form it shows, and FormClosing removes it. EditDialog searches this list
    ''' so a second request for the same analysis and type activates the existing window.
    ''' </summary>
    Private Shared OpenDialogs As New List(Of ConfidenceIntervalsFrm)

    Private m_Type As FormType
    Private m_Analysis As Analysis = Nothing
    ''' <summary>
    ''' Stays False until InitializeForAnalysis has built the table, so combo box events raised
    ''' during construction return early instead of writing to a table that is still Nothing.
    ''' </summary>
    Private m_Initialized As Boolean = False
    ''' <summary>
    ''' Only one of the two tables is created, the one matching m_Type; every use branches on
    ''' m_Type, so the other stays Nothing and is never touched.
    ''' </summary>
    Private m_ConIntervalTable As ConfidenceIntervalTable = Nothing
    Private m_ComAllToAllTable As CompareAllToAllTable = Nothing

    Private Sub New(ByVal theType As FormType, ByVal theAnalysis As Analysis)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'initialize the confidence intervals combo box that holds the values of the possible intersections
        Me.cboConfidenceLevel.DataSource = ASConst.ConfidenceIntervals.AllIntervals
        ' Any SelectedIndexChanged raised here is ignored because Initialized is still False. The
        ' selected level is applied later by the explicit handler call in InitializeForAnalysis.
        Me.cboConfidenceLevel.SelectedItem = "0.9"


        ' Must come after the combo box is filled, because it ends by reading the selected level.
        InitializeForAnalysis(theType, theAnalysis)
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Every AddHandler here has a matching RemoveHandler in FormClosing, so a closed form stops
    ''' receiving the shared container events.
    ''' </summary>
    Private Sub ConfidenceIntervalsFrm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        AddHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        AddHandler AnalysisContainer.OnAnalysisDeleted, AddressOf AnalysisDeleted_Handler
        AddHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf OnAnalysisNameChanged_Handler
        AddHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        AddHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        AddHandler ResponseContainer.OnResponseNameChanged, AddressOf OnResponseNameChanged_Handler
        AddHandler RunContainer.OnUsedRunAdded, AddressOf OnUsedRunAdded_Handler
        AddHandler RunContainer.OnUsedRunRemoved, AddressOf OnUsedRunRemoved_Handler
    End Sub

    Private Sub ConfidenceIntervalsFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Unregistering first means a later Display for the same analysis builds a fresh form
        ' rather than activating one that is closing.
        OpenDialogs.Remove(Me)
        RemoveHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        RemoveHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf OnAnalysisNameChanged_Handler
        RemoveHandler AnalysisContainer.OnAnalysisDeleted, AddressOf AnalysisDeleted_Handler
        RemoveHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        RemoveHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        RemoveHandler ResponseContainer.OnResponseNameChanged, AddressOf OnResponseNameChanged_Handler
        RemoveHandler RunContainer.OnUsedRunAdded, AddressOf OnUsedRunAdded_Handler
        RemoveHandler RunContainer.OnUsedRunRemoved, AddressOf OnUsedRunRemoved_Handler
    End Sub

    ''' <summary>
    ''' A form that is already open is reactivated before any check runs, so the limits apply only
    ''' when a new form is built. For example, 31 stats refuses Compare All to All but still allows
    ''' confidence intervals, whose limit is 450.
    ''' </summary>
    Public Shared Sub Display(ByVal theType As FormType, ByVal theAnalysis As Analysis)
        If IsNothing(theAnalysis) Then
            Exit Sub
        End If

        'get dialog
        Dim aDlg As ConfidenceIntervalsFrm = EditDialog(theType, theAnalysis)
        If Not IsNothing(aDlg) Then
            ' A minimized window is restored first so that Activate brings it into view.
            If aDlg.WindowState = FormWindowState.Minimized Then
                aDlg.WindowState = FormWindowState.Normal
            End If
            aDlg.Activate()
            Exit Sub
        End If

        'can not proceed without an output
        If IsNothing(theAnalysis.GetSummaryStatsOutput) Then
            Dim Label As String = "Confdence Interval"
            If theType = ConfidenceIntervalsFrm.FormType.CompareAllToAll Then
                Label = "Compare All to All"
            End If
            MsgBox(ASConst.Messages.CantDisplayOutputForm(Label), MsgBoxStyle.Critical, "Possible Internal Error")
            Exit Sub
        ElseIf theType = ConfidenceIntervalsFrm.FormType.CompareAllToAll AndAlso theAnalysis.GetSummaryStatsOutput.GetNumStats > 30 Then
            MsgBox(ASConst.Messages.ExceedeAlltoAllMaxStats(theAnalysis.Name, theAnalysis.GetSummaryStatsOutput.GetNumStats), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Warning")
            Exit Sub
        ElseIf theType = ConfidenceIntervalsFrm.FormType.ConfidenceIntervals AndAlso theAnalysis.GetSummaryStatsOutput.GetNumStats > 450 Then
            MsgBox(ASConst.Messages.ExceedeConfidenceIntervalMaxStats(theAnalysis.Name, theAnalysis.GetSummaryStatsOutput.GetNumStats), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Warning")
            Exit Sub
        End If

        ' The constructor is private, so this is the only place forms are created and registered.
        aDlg = New ConfidenceIntervalsFrm(theType, theAnalysis)
        OpenDialogs.Add(aDlg)
        aDlg.Show()
    End Sub

#Region "Model Watching Section"
    Private Sub ModelClosed_Handler()
        ' Close raises FormClosing, which unregisters the form and all its handlers.
        Me.Close()
    End Sub

    Private Sub AnalysisDeleted_Handler(ByVal theAnalysis As Analysis)
        ' Compared by reference, so only deletion of this form's own analysis closes it.
        If Not IsNothing(m_Analysis) AndAlso theAnalysis Is m_Analysis Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the caption from m_Analysis.Name whichever analysis was renamed, using the same
    ''' formats as InitializeForAnalysis.
    ''' </summary>
    Private Sub OnAnalysisNameChanged_Handler(ByVal theAnalysis As Analysis, ByVal theOrginalName As String)
        If Not IsNothing(m_Analysis) Then
            If m_Type = FormType.ConfidenceIntervals Then
                Me.Text = String.Format("Confidence Intervals for {0}", m_Analysis.Name)
            Else
                Me.Text = String.Format("Compare All to All for {0}", m_Analysis.Name)
            End If
        End If
    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Dim aFileName As String = ASEnvironment.GetSaveAsFileName("Text files (*.txt)|*.txt|All files (*.*)|*.*", 1)
        ' An empty name means the save dialog was cancelled, so nothing is written.
        If aFileName <> String.Empty Then
            ASEnvironment.DataFileWriter.WriteDataFile(Me.dgvData, aFileName)
        End If
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CopyToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToClipboardToolStripMenuItem.Click
        ' Differs from the entire-table command only in its second argument, False here and True
        ' there.
        ASEnvironment.CopyDataToClipboard(Me.dgvData, False, Nothing)
    End Sub

    Private Sub CopyEntireTableToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyEntireTableToolStripMenuItem.Click
        ASEnvironment.CopyDataToClipboard(Me.dgvData, True, Nothing)
    End Sub

    Private Sub NewResponseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewResponseToolStripMenuItem.Click
        ASEnvironment.NewResponse()
    End Sub

    Private Sub HelpToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem1.Click
        ' Each table kind opens its own help topic.
        If m_Type = FormType.ConfidenceIntervals Then
            AutoStatHelp.DisplayHelp(39)
        Else
            AutoStatHelp.DisplayHelp(37)
        End If
    End Sub

    ''' <summary>
    ''' Returns early before initialization or when nothing is selected. Parsing uses the EnUSCI
    ''' number format, so "0.9" becomes 0.9 whatever the user's locale. A non-numeric entry leaves
    ''' the level at -1.0. Either value is handed to the active table, and then the whole grid is
    ''' refreshed.
    ''' </summary>
    Private Sub cboConfidenceLevel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboConfidenceLevel.SelectedIndexChanged
        If Not Initialized Then Exit Sub
        If cboConfidenceLevel.SelectedIndex < 0 Then Exit Sub

        Dim lfConfLvl As Double = -1.0
        If ASConst.ConfidenceIntervals.IsNumeric(cboConfidenceLevel.SelectedItem.ToString) Then
            lfConfLvl = Double.Parse(cboConfidenceLevel.SelectedItem.ToString, ASEnvironment.EnUSCI.NumberFormat)
        End If

        If m_Type = FormType.ConfidenceIntervals Then
            m_ConIntervalTable.CurCILevel = lfConfLvl
        Else
            m_ComAllToAllTable.ConfId = lfConfLvl
        End If
        UpdateDisplayedValues()
    End Sub

#Region "Response Handlers"
    ''' <summary>
    ''' When raised off the UI thread, the handler re-posts itself through BeginInvoke with a Static
    ''' delegate built once per method, then refreshes on the UI thread. Response events refresh the
    ''' grid regardless of which analysis they concern.
    ''' </summary>
    Private Sub OnResponseCreatedGUI_Handler(ByVal theResponse As Response)
        If Me.InvokeRequired Then
            Static aDelegate As New ResponseContainer.OnResponseCreatedDelegate(AddressOf OnResponseCreatedGUI_Handler)
            Me.BeginInvoke(aDelegate, New Object() {theResponse})
        Else
            UpdateDisplayedValues()
        End If
    End Sub

    Private Sub OnResponseDeleted_Handler(ByVal theResponses As List(Of Object))
        If Me.InvokeRequired Then
            Static aDelegate As New ResponseContainer.OnResponseDeletedDelegate(AddressOf OnResponseDeleted_Handler)
            Me.BeginInvoke(aDelegate, New Object() {theResponses})
        Else
            UpdateDisplayedValues()
        End If
    End Sub

    Private Sub OnResponseNameChanged_Handler(ByVal theResponse As Response, ByVal theOrginalName As String)
        If Me.InvokeRequired Then
            Static aDelegate As New ResponseContainer.OnResponseNameChangedDelegate(AddressOf OnResponseNameChanged_Handler)
            Me.BeginInvoke(aDelegate, New Object() {theResponse, theOrginalName})
        Else
            UpdateDisplayedValues()
        End If
    End Sub
#End Region

#Region "Temp Variable Handlers"
    ''' <summary>
    ''' Run events refresh only for this form's analysis. The check happens on the UI-thread pass,
    ''' after any re-post.
    ''' </summary>
    Private Sub OnUsedRunAdded_Handler(ByVal theRun As Run, ByVal theAnalysis As Analysis)
        If Me.InvokeRequired Then
            Static aDelegate As New RunContainer.OnUsedRunsChangedDelegate(AddressOf OnUsedRunAdded_Handler)
            Me.BeginInvoke(aDelegate, New Object() {theRun, theAnalysis})
        ElseIf theAnalysis Is m_Analysis Then
            UpdateDisplayedValues()
        End If
    End Sub

    Private Sub OnUsedRunRemoved_Handler(ByVal theRun As Run, ByVal theAnalysis As Analysis)
        If Me.InvokeRequired Then
            Static aDelegate As New RunContainer.OnUsedRunsChangedDelegate(AddressOf OnUsedRunRemoved_Handler)
            Me.BeginInvoke(aDelegate, New Object() {theRun, theAnalysis})
        ElseIf theAnalysis Is m_Analysis Then
            UpdateDisplayedValues()
        End If
    End Sub
#End Region

#End Region

    Private Property Initialized() As Boolean
        Get
            Initialized = m_Initialized
        End Get
        Set(ByVal Value As Boolean)
            m_Initialized = Value
        End Set
    End Property

    ''' <summary>
    ''' Linear search that matches the analysis by reference and the form type by value, returning
    ''' Nothing when no open form matches.
    ''' </summary>
    Private Shared ReadOnly Property EditDialog(ByVal theType As FormType, ByVal theAnalysis As Analysis) As ConfidenceIntervalsFrm
        Get
            For Each aDlg As ConfidenceIntervalsFrm In OpenDialogs
                If theAnalysis Is aDlg.m_Analysis AndAlso theType = aDlg.m_Type Then
                    Return aDlg
                End If
            Next

            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Initialized is set before the handler call so the handler does not return early. That call
    ''' applies the selected level and performs the first UpdateDisplayedValues, which fills the
    ''' grid.
    ''' </summary>
    Private Sub InitializeForAnalysis(ByVal theType As FormType, ByVal theAnalysis As Analysis)
        m_Type = theType
        m_Analysis = theAnalysis

        If m_Type = FormType.ConfidenceIntervals Then
            Me.Text = String.Format("Confidence Intervals for {0}", m_Analysis.Name)

            m_ConIntervalTable = New ConfidenceIntervalTable()
            m_ConIntervalTable.Display(m_Analysis)
        Else
            Me.Text = String.Format("Compare All to All for {0}", m_Analysis.Name)

            m_ComAllToAllTable = New CompareAllToAllTable()
            m_ComAllToAllTable.Display(m_Analysis)
        End If

        Initialized = True

        ' Sender and event args are passed as Nothing; the handler does not read them.
        cboConfidenceLevel_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The limits are checked again here because added runs or responses can raise the stat count
    ''' while the form is open; exceeding the limit closes the form. Exit Sub follows Close so that
    ''' no table code runs on a closing form.
    ''' </summary>
    Private Sub UpdateDisplayedValues()
        If m_Type = FormType.ConfidenceIntervals Then
            If m_Analysis.GetSummaryStatsOutput.GetNumStats > 450 Then
                Me.Close()
                Exit Sub
            End If

            ' The two table kinds use different refresh calls before the grid is rebuilt in the
            ' same way.
            m_ConIntervalTable.EverythingChanged()
            SetColumnRow()
            InitializeForConfidenceIntervals()

        Else
            If m_Analysis.GetSummaryStatsOutput.GetNumStats > 30 Then
                Me.Close()
                Exit Sub
            End If


            m_ComAllToAllTable.UpdateResponseRow()
            SetColumnRow()
            InitializeForAlltoAll()
        End If
    End Sub

    ''' <summary>
    ''' Resizes the grid to the active table's dimensions, so each grid cell (row, column) maps to
    ''' the table's GetValueAt(row, column).
    ''' </summary>
    Private Sub SetColumnRow()
        Dim iNumCol As Integer = 0
        Dim iNumRow As Integer = 0
        If m_Type = FormType.ConfidenceIntervals Then
            iNumCol = m_ConIntervalTable.GetColumnCount()
            iNumRow = m_ConIntervalTable.GetRowCount()
        Else
            iNumCol = m_ComAllToAllTable.GetColumnCount()
            iNumRow = m_ComAllToAllTable.GetRowCount()
        End If

        ' Old rows are cleared before the counts are reset so stale cell values are not kept when
        ' the dimensions stay the same.
        Me.dgvData.Rows.Clear()

        Me.dgvData.ColumnCount = iNumCol
        Me.dgvData.RowCount = iNumRow

        Me.dgvData.AllowUserToResizeRows = False
        Me.dgvData.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        ' The 25-pixel right padding widens each auto-sized column beyond its content.
        Dim aPadding As New Padding(0, 0, 25, 0)
        Me.dgvData.DefaultCellStyle.Padding = aPadding

        ' Sorting is disabled so that grid row i keeps matching table row i for the fill loops and
        ' for copy and save.
        For i As Integer = 0 To Me.dgvData.ColumnCount - 1
            Me.dgvData.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next i
    End Sub

    ''' <summary>
    ''' Headers come from ASEnvironment.GetColumnName by index, and each cell takes the table's
    ''' value at the same row and column.
    ''' </summary>
    Private Sub InitializeForConfidenceIntervals()
        For iCol As Integer = 0 To Me.dgvData.ColumnCount - 1
            Me.dgvData.Columns(iCol).HeaderText = ASEnvironment.GetColumnName(iCol)

            For iRow As Integer = 0 To Me.dgvData.RowCount - 1
                Dim theValue As Object = m_ConIntervalTable.GetValueAt(iRow, iCol)
                Me.dgvData.Rows(iRow).Cells(iCol).Value = theValue
            Next iRow
        Next iCol
    End Sub

    ''' <summary>
    ''' Fills the grid the same way as the confidence-interval version, but reads from the
    ''' all-to-all table.
    ''' </summary>
    Private Sub InitializeForAlltoAll()
        For iCol As Integer = 0 To Me.dgvData.ColumnCount - 1
            Me.dgvData.Columns(iCol).HeaderText = ASEnvironment.GetColumnName(iCol)

            For iRow As Integer = 0 To Me.dgvData.RowCount - 1
                Dim theValue As Object = m_ComAllToAllTable.GetValueAt(iRow, iCol)
                Me.dgvData.Rows(iRow).Cells(iCol).Value = theValue
            Next iRow
        Next iCol

        'The output data grid view is set to be readonly.  In order for the table
        'paste operation to work correctly on the entire table we needed to enable
        'the readonly property here rather than through the development environment
        Me.dgvData.ReadOnly = True
    End Sub

End Class
