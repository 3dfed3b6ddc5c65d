' Shows summary statistics for one analysis in a grid, keeping at most one window per analysis.
' Display looks in the shared OpenDialogs list and either reactivates the form it finds or builds
' and registers a new one. The constructor stores the analysis through InitializeForm, which then
' fills the grid. Handlers attached when the window handle is created rebuild the grid when
' responses or used runs change, moving each call onto the UI thread with BeginInvoke. FormClosing
' removes the form from the list and detaches every handler; the form also closes itself when the
' model closes or its analysis is deleted.
Option Strict On

Public Class SummaryStatisticsFrm

#Region "Member Variables"
    ''' <summary>
    ''' Set once by InitializeForm. Handlers compare it by reference, not by value, to decide
    ''' whether an event concerns this form.
    ''' </summary>
    Private m_Analysis As Analysis = Nothing
    ''' <summary>
    ''' Stays False until m_Analysis is assigned, so UpdateDataGridView cannot run against a Nothing
    ''' analysis.
    ''' </summary>
    Private m_Initialized As Boolean = False
#End Region

#Region "Constants"
    Private Const FacResp As String = "Factors / Responses"
    Private Const Stat As String = "Statistic"
    Private Const Value As String = "Value"
    ''' <summary>
    ''' Order must match the row indexes 0 to 5 of theTableData in UpdateDataGridView: Average at 0
    ''' through "# of Runs" at 5.
    ''' </summary>
    Private ReadOnly StatLabels() As String = {"Average", "Std Dev", "Minimum", "Maximum", "Median", "# of Runs"}
#End Region

#Region "Class Handlers"
    Private Sub OnUsedRunAdded_Handler(ByVal theRun As Run, ByVal theAnalysis As Analysis)
        ' Run events may arrive off the UI thread. BeginInvoke queues the same handler on the UI
        ' thread without blocking, and that second call takes the Else branch. The Static delegate
        ' is built once per form instance and reused.
        If InvokeRequired Then
            Static DelegateInstance As New RunContainer.OnUsedRunsChangedDelegate(AddressOf OnUsedRunAdded_Handler)
            BeginInvoke(DelegateInstance, New Object() {theRun, theAnalysis})
        Else
            ' Used runs belong to one analysis, so a change to another analysis's runs leaves this
            ' grid untouched.
            If (Object.ReferenceEquals(theAnalysis, m_Analysis)) Then
                UpdateDataGridView()
            End If
        End If
    End Sub


    Private Sub OnUsedRunRemoved_Handler(ByVal theRun As Run, ByVal theAnalysis As Analysis)
        If InvokeRequired Then
            Static DelegateInstance As New RunContainer.OnUsedRunsChangedDelegate(AddressOf OnUsedRunRemoved_Handler)
            BeginInvoke(DelegateInstance, New Object() {theRun, theAnalysis})
        Else
            If (Object.ReferenceEquals(theAnalysis, m_Analysis)) Then
                UpdateDataGridView()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Response events refresh unconditionally because the grid lists every response in
    ''' ResponseContainer.AllResponses, not only those of one analysis.
    ''' </summary>
    Private Sub OnResponseDeleted_Handler(ByVal theResponses As List(Of Object))
        If InvokeRequired Then
            Static DelegateInstance As New ResponseContainer.OnResponseDeletedDelegate(AddressOf OnResponseDeleted_Handler)
            BeginInvoke(DelegateInstance, New Object() {theResponses})
        Else
            UpdateDataGridView()
        End If
    End Sub


    Private Sub OnResponseNameChanged_Handler(ByVal theResponse As Response, ByVal theOrginalName As String)
        If InvokeRequired Then
            Static DelegateInstance As New ResponseContainer.OnResponseNameChangedDelegate(AddressOf OnResponseNameChanged_Handler)
            BeginInvoke(DelegateInstance, New Object() {theResponse, theOrginalName})
        Else
            UpdateDataGridView()
        End If
    End Sub


    Private Sub OnResponseCreatedGUI_Handler(ByVal theResponse As Response)
        If InvokeRequired Then
            Static DelegateInstance As New ResponseContainer.OnResponseCreatedDelegate(AddressOf OnResponseCreatedGUI_Handler)
            BeginInvoke(DelegateInstance, New Object() {theResponse})
        Else
            UpdateDataGridView()
        End If
    End Sub
#End Region

#Region "Properties"
    Private Property Initialized() As Boolean
        Get
            Return Me.m_Initialized
        End Get

        Set(ByVal value As Boolean)
            Me.m_Initialized = value
        End Set
    End Property

#End Region


#Region "Methods"
#Region "Shared"
#Region "Public"
    Public Shared Sub Display(ByVal theAnalysis As Analysis)
        If IsNothing(theAnalysis) Then
            Exit Sub
        End If

        ' Reference lookup on the analysis, so a second Display call for the same analysis brings
        ' back the existing window instead of opening another.
        Dim theDialog As SummaryStatisticsFrm = EditDialog(theAnalysis)

        If Not IsNothing(theDialog) Then
            If theDialog.WindowState = FormWindowState.Minimized Then
                theDialog.WindowState = FormWindowState.Normal
            End If
            theDialog.Activate()
        Else
            ' Without output there is nothing to tabulate, so the user is warned and no form is
            ' created or registered.
            If IsNothing(theAnalysis.GetSummaryStatsOutput) Then
                MsgBox(ASConst.Messages.CantDisplayOutputForm("Summary Statistics"), MsgBoxStyle.Critical, "Possible Internal Error")
                Exit Sub
            End If
            theDialog = New SummaryStatisticsFrm(theAnalysis)
            ' Registered before Show so any later Display call made during showing already finds
            ' it.
            OpenDialogs.Add(theDialog)
            theDialog.Show()
        End If
    End Sub
#End Region
#Region "Private"
    ''' <summary>
    ''' Holds the forms created by Display; entries are removed only in FormClosing.
    ''' </summary>
    Private Shared OpenDialogs As New List(Of SummaryStatisticsFrm)

    Private Shared ReadOnly Property EditDialog(ByVal theAnalysis As Analysis) As SummaryStatisticsFrm
        Get
            For Each aDialog As SummaryStatisticsFrm In OpenDialogs
                If Object.ReferenceEquals(theAnalysis, aDialog.m_Analysis) Then
                    Return aDialog
                End If
            Next
            Return Nothing
        End Get
    End Property
#End Region
#End Region

#Region "Non-Shared"
    ''' <summary>
    ''' Must run before any refresh: it supplies m_Analysis and sets Initialized, which unblocks
    ''' UpdateDataGridView.
    ''' </summary>
    Private Sub InitializeForm(ByVal theAnalysis As Analysis)
        m_Analysis = theAnalysis
        Me.Text = String.Format("Summary Statistics for {0}", m_Analysis.Name)
        Me.Initialized = True
        UpdateDataGridView()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole table each time. There are GetNumStats + 2 columns: column 0 holds labels
    ''' or the response name, column 1 the statistic name, and column j + 2 the stat set j. With
    ''' GetNumStats = 3 that gives columns 0 to 4.
    ''' </summary>
    Private Sub UpdateDataGridView()
        If Not Me.Initialized Then Exit Sub

        Dim SummaryStatsOutput As SummaryStatsOutput = m_Analysis.GetSummaryStatsOutput
        If IsNothing(SummaryStatsOutput) Then
            Exit Sub
        End If
        Dim theDataTable As New System.Data.DataTable
        For iColumn As Integer = 0 To SummaryStatsOutput.GetNumStats + 1
            theDataTable.Columns.Add(ASEnvironment.GetColumnName(iColumn))
        Next

        ' One buffer is reused for every description row and for the blank row.
        Dim aRow(SummaryStatsOutput.GetNumStats + 1) As String

        'Add all of the labels.
        For i As Integer = 0 To SummaryStatsOutput.GetNumDescCols - 1
            ' Each description row puts header i in column 0 and the description of each stat set
            ' j in its column j + 2.
            aRow(0) = SummaryStatsOutput.GetDescriptionHeader(0, i)
            aRow(1) = String.Empty

            For j As Integer = 0 To SummaryStatsOutput.GetNumStats - 1
                aRow(j + 2) = SummaryStatsOutput.GetDescription(j, i)
            Next

            theDataTable.Rows.Add(aRow)
        Next

        'Add an empty row.
        For iColumn As Integer = 0 To SummaryStatsOutput.GetNumStats + 1
            aRow(iColumn) = String.Empty
        Next
        theDataTable.Rows.Add(aRow)

        ' Six reusable rows, one per StatLabels entry, refilled for each response.
        Dim theTableData(5)() As String
        For i As Integer = 0 To 5
            Dim theRow(SummaryStatsOutput.GetNumStats + 1) As String
            theTableData(i) = theRow
        Next

        'Add the results for each of the responses.
        For Each theResponse As Response In ResponseContainer.AllResponses
            For j As Integer = 0 To SummaryStatsOutput.GetNumStats - 1
                Dim i As Integer = j + 2
                For k As Integer = 0 To 5
                    ' Cleared first so a missing, zero-sample or NaN statistic shows blank instead
                    ' of the previous response's value.
                    theTableData(k)(i) = String.Empty
                Next k

                Dim SummaryStats As SummaryStatistics = SummaryStatsOutput.GetStats(j, theResponse)
                If Not IsNothing(SummaryStats) Then
                    ' The run count is shown whenever stats exist, even 0. The other five cells
                    ' are filled only when there are samples and the value is not NaN.
                    theTableData(5)(i) = SummaryStats.NumberOfSamples.ToString
                    If SummaryStats.NumberOfSamples > 0 Then
                        If Not Double.IsNaN(SummaryStats.Average) Then
                            theTableData(0)(i) = SummaryStats.Average.ToString
                        End If
                        If Not Double.IsNaN(SummaryStats.StdDev) Then
                            theTableData(1)(i) = SummaryStats.StdDev.ToString
                        End If
                        If Not Double.IsNaN(SummaryStats.Minimum) Then
                            theTableData(2)(i) = SummaryStats.Minimum.ToString
                        End If
                        If Not Double.IsNaN(SummaryStats.Maximum) Then
                            theTableData(3)(i) = SummaryStats.Maximum.ToString
                        End If
                        If Not Double.IsNaN(SummaryStats.Median) Then
                            theTableData(4)(i) = SummaryStats.Median.ToString
                        End If
                    End If
                End If
            Next j

            ' The response name goes only on the first of its six rows; rows 1 to 5 leave column 0
            ' unset.
            theTableData(0)(0) = theResponse.Name
            For k As Integer = 0 To 5
                theTableData(k)(1) = Me.StatLabels(k)
                theDataTable.Rows.Add(theTableData(k))
            Next

        Next theResponse

        ' Rebinding replaces the previous table. Sorting is turned off so each response's six rows
        ' stay grouped under the description rows.
        dgvStatistics.DataSource = theDataTable
        For Each aColumn As System.Windows.Forms.DataGridViewColumn In dgvStatistics.Columns
            aColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

    End Sub
#End Region
#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' Subscribes to events on the container and model types. FormClosing detaches the same set, so
    ''' the two lists must be kept in step.
    ''' </summary>
    Private Sub SummaryStatisticsFrm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        AddHandler ASModel.OnModelClosed, AddressOf Me.ModelClosed_Handler

        AddHandler AnalysisContainer.OnAnalysisDeleted, AddressOf Me.AnalysisDeleted_Handler
        AddHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf Me.OnAnalysisNameChanged

        AddHandler ResponseContainer.OnResponseCreatedGUI, AddressOf Me.OnResponseCreatedGUI_Handler
        AddHandler ResponseContainer.OnResponseDeleted, AddressOf Me.OnResponseDeleted_Handler
        AddHandler ResponseContainer.OnResponseNameChanged, AddressOf Me.OnResponseNameChanged_Handler

        AddHandler RunContainer.OnUsedRunAdded, AddressOf Me.OnUsedRunAdded_Handler
        AddHandler RunContainer.OnUsedRunRemoved, AddressOf Me.OnUsedRunRemoved_Handler
    End Sub


    Private Sub SummaryStatisticsFrm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Once unregistered, the next Display for this analysis creates a fresh form.
        OpenDialogs.Remove(Me)

        RemoveHandler ASModel.OnModelClosed, AddressOf Me.ModelClosed_Handler

        RemoveHandler AnalysisContainer.OnAnalysisDeleted, AddressOf Me.AnalysisDeleted_Handler
        RemoveHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf Me.OnAnalysisNameChanged

        RemoveHandler ResponseContainer.OnResponseCreatedGUI, AddressOf Me.OnResponseCreatedGUI_Handler
        RemoveHandler ResponseContainer.OnResponseDeleted, AddressOf Me.OnResponseDeleted_Handler
        RemoveHandler ResponseContainer.OnResponseNameChanged, AddressOf Me.OnResponseNameChanged_Handler

        RemoveHandler RunContainer.OnUsedRunAdded, AddressOf Me.OnUsedRunAdded_Handler
        RemoveHandler RunContainer.OnUsedRunRemoved, AddressOf Me.OnUsedRunRemoved_Handler
    End Sub

    Private Sub ModelClosed_Handler()
        Me.Close()
    End Sub


    ''' <summary>
    ''' Any rename event retitles the form from its own analysis's current name, whichever analysis
    ''' was renamed.
    ''' </summary>
    Private Sub OnAnalysisNameChanged(ByVal theAnalysis As Analysis, ByVal theOrginalName As String)
        If Not IsNothing(m_Analysis) Then
            Me.Text = String.Format("Summary Statistics for {0}", m_Analysis.Name)
        End If
    End Sub

    Private Sub AnalysisDeleted_Handler(ByVal theAnalysis As Analysis)
        ' Only deletion of this form's own analysis closes it; Close then runs the FormClosing
        ' cleanup.
        If Not IsNothing(m_Analysis) AndAlso (theAnalysis Is m_Analysis) Then
            Me.Close()
        End If
    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Dim FileName As String = ASEnvironment.GetSaveAsFileName("Text files (*.txt)|*.txt|All files (*.*)|*.*", 1)
        ' An empty name from the save dialog leaves without writing anything.
        If FileName = String.Empty Then
            Exit Sub
        End If
        ASEnvironment.DataFileWriter.WriteDataFile(dgvStatistics, FileName)
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CopyToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToClipboardToolStripMenuItem.Click
        ' The Boolean argument is the only difference between the two copy commands: False here,
        ' True from the Copy Entire Table item.
        ASEnvironment.CopyDataToClipboard(dgvStatistics, False, Nothing)
    End Sub

    Private Sub CopyEntireTableToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyEntireTableToolStripMenuItem.Click
        ASEnvironment.CopyDataToClipboard(dgvStatistics, True, Nothing)
    End Sub

    Private Sub NewResponseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewResponseToolStripMenuItem.Click
        ASEnvironment.NewResponse()
    End Sub

    Private Sub HelpToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem1.Click
        AutoStatHelp.DisplayHelp(AutoStatHelp.HelpIDs.SummaryStatistics)
    End Sub
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Private, so forms are created only through Display, which registers them in OpenDialogs.
    ''' </summary>
    Private Sub New(ByVal theAnalysis As Analysis)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        InitializeForm(theAnalysis)
    End Sub
#End Region

End Class
