Option Strict On
Option Explicit On
Option Infer Off
Imports System.Windows.Forms

Imports VB = Microsoft.VisualBasic
Imports System.Threading
Imports System.Data

''' <summary>This form displays the scenario results of an analysis</summary>
Public Class ScenarioResultsFrm
    Private Delegate Sub UpdateThreadCallbackDelegate(ByVal theResults As DataTable)

    ''' <summary>
    ''' This holds one open form per analysis. Display adds to it and FormClosing removes from it.
    ''' </summary>
    Private Shared OpenDialogs As New List(Of ScenarioResultsFrm)

    Const NameColWidth As Integer = 360

    Private m_Analysis As Analysis = Nothing
    Private m_Initialized As Boolean = False
    Private m_UpdateThread As Thread = Nothing
    Private m_DirtyFlag As Boolean = False
    ''' <summary>
    ''' This guards m_UpdateThread and m_DirtyFlag, which are shared between the UI thread and the
    ''' refresh thread.
    ''' </summary>
    Private ThreadMutex As New Object

    ''' <summary>
    ''' This constructor is private, so forms are created only through Display and are always
    ''' tracked in OpenDialogs.
    ''' </summary>
    Private Sub New(ByVal theAnalysis As Analysis)
        InitializeComponent()
        InitializeForm(theAnalysis)
    End Sub
#Region " Event Listeners"
    ''' <summary>Handles HandleCreated event of the form.</summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub SummaryStatisticsFrm_HandleCreated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.HandleCreated
        ' The handlers marshal with BeginInvoke, which needs a window handle, so subscribing waits
        ' until the handle exists.
        AddHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        AddHandler AnalysisContainer.OnAnalysisDeleted, AddressOf AnalysisDeleted_Handler
        AddHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf OnAnalysisNameChanged
        AddHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        AddHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        AddHandler ResponseContainer.OnResponseNameChanged, AddressOf OnResponseNameChanged_Handler
        AddHandler RunContainer.OnUsedRunAdded, AddressOf OnUsedRunAdded_Handler
        AddHandler RunContainer.OnUsedRunRemoved, AddressOf OnUsedRunRemoved_Handler

        ' The first fill also waits for the handle, so the refresh thread can marshal to the UI thread.
        UpdateDataGridView()
    End Sub
    ''' <summary>Handles FormClosing event of the form.</summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.Windows.Forms.FormClosingEventArgs"/> instance containing the event data.</param>
    Private Sub SummaryStatisticsFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Removing the form from the list and detaching from the shared events stops a closed form
        ' from being reactivated by Display or kept alive by those events.
        OpenDialogs.Remove(Me)
        RemoveHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        RemoveHandler AnalysisContainer.OnAnalysisDeleted, AddressOf AnalysisDeleted_Handler
        RemoveHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf OnAnalysisNameChanged
        RemoveHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        RemoveHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        RemoveHandler ResponseContainer.OnResponseNameChanged, AddressOf OnResponseNameChanged_Handler
        RemoveHandler RunContainer.OnUsedRunAdded, AddressOf OnUsedRunAdded_Handler
        RemoveHandler RunContainer.OnUsedRunRemoved, AddressOf OnUsedRunRemoved_Handler
    End Sub

    ''' <summary>Handles OnModelClosed event of model</summary>
    Private Sub ModelClosed_Handler()
        Me.Close()
    End Sub
    ''' <summary>Handles OnAnalysisNameChanged event.</summary>
    ''' <param name="theAnalysis">The analysis.</param>
    ''' <param name="theOrginalName">The orginal name.</param>
    Private Sub OnAnalysisNameChanged(ByVal theAnalysis As Analysis, ByVal theOrginalName As String)
        ' The title is rebuilt from this form's own analysis, whichever analysis was renamed.
        If (VB.IsNothing(m_Analysis) = False) Then
            Me.Text = String.Format("Scenario Results for {0}", m_Analysis.Name)
        End If
    End Sub
    ''' <summary>Analyses the deleted handler.</summary>
    ''' <param name="theAnalysis">The analysis.</param>
    Private Sub AnalysisDeleted_Handler(ByVal theAnalysis As Analysis)
        If (VB.IsNothing(m_Analysis) = False) AndAlso (theAnalysis Is m_Analysis) Then
            Me.Close()
        End If
    End Sub

    ''' <summary>Saves to file.</summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveToolStripMenuItem.Click
        Dim aOutputFileName As String

        aOutputFileName = ASEnvironment.GetSaveAsFileName("Text files (*.txt)|*.txt|All files (*.*)|*.*", 1)
        ' An empty name is treated as cancelled, and nothing is written.
        If (aOutputFileName <> String.Empty) Then
            ASEnvironment.DataFileWriter.WriteDataFile(dgvScnResults, aOutputFileName)
        End If
    End Sub
    ''' <summary>Handles the Click event of the CloseToolStripMenuItem control.</summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>Copies to clipboard.</summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub CopyToClipboardToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CopyToClipboardToolStripMenuItem.Click
        ASEnvironment.CopyDataToClipboard(dgvScnResults, False, Nothing)
    End Sub
    ''' <summary>Copies the entire table to clipboard.</summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub CopyEntireTableToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CopyEntireTableToolStripMenuItem.Click
        ASEnvironment.CopyDataToClipboard(dgvScnResults, True, Nothing)
    End Sub

    ''' <summary>Handles the Click event of the NewResponseToolStripMenuItem control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub NewResponseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NewResponseToolStripMenuItem.Click
        ASEnvironment.NewResponse()
    End Sub
    ''' <summary>Displays the help</summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub HelpToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpToolStripMenuItem1.Click
        AutoStatHelp.DisplayHelp(AutoStatHelp.HelpIDs.SummaryStatsDlg_M)
    End Sub

    Private Sub OnUsedRunAdded_Handler(ByVal theRun As Run, ByVal theAnalysis As Analysis)
        ' These events can be raised on other threads. They are re-posted to the UI thread without
        ' blocking the raiser.
        If (Me.InvokeRequired = True) Then
            Static aCallback As New RunContainer.OnUsedRunsChangedDelegate(AddressOf OnUsedRunAdded_Handler)
            Me.BeginInvoke(aCallback, New Object() {theRun, theAnalysis})
        Else
            ' Run changes for other analyses do not affect this table.
            If (theAnalysis Is m_Analysis) Then
                UpdateDataGridView()
            End If
        End If
    End Sub
    Private Sub OnUsedRunRemoved_Handler(ByVal theRun As Run, ByVal theAnalysis As Analysis)
        If (Me.InvokeRequired = True) Then
            Static aCallback As New RunContainer.OnUsedRunsChangedDelegate(AddressOf OnUsedRunRemoved_Handler)
            Me.BeginInvoke(aCallback, New Object() {theRun, theAnalysis})
        Else
            If (theAnalysis Is m_Analysis) Then
                UpdateDataGridView()
            End If
        End If
    End Sub

    Private Sub OnResponseDeleted_Handler(ByVal theResponses As List(Of Object))
        If (Me.InvokeRequired = True) Then
            Static aCallback As New ResponseContainer.OnResponseDeletedDelegate(AddressOf OnResponseDeleted_Handler)
            Me.BeginInvoke(aCallback, New Object() {theResponses})
        Else
            UpdateDataGridView()
        End If
    End Sub
    Private Sub OnResponseNameChanged_Handler(ByVal theResponse As Response, ByVal theOrginalName As String)
        If (Me.InvokeRequired = True) Then
            Static aCallback As New ResponseContainer.OnResponseNameChangedDelegate(AddressOf OnResponseNameChanged_Handler)
            Me.BeginInvoke(aCallback, New Object() {theResponse, theOrginalName})
        Else
            UpdateDataGridView()
        End If
    End Sub
    Private Sub OnResponseCreatedGUI_Handler(ByVal theResponse As Response)
        If (Me.InvokeRequired = True) Then
            Static aCallback As New ResponseContainer.OnResponseCreatedDelegate(AddressOf OnResponseCreatedGUI_Handler)
            Me.BeginInvoke(aCallback, New Object() {theResponse})
        Else
            UpdateDataGridView()
        End If
    End Sub
#End Region
#Region " Properies"
    Private Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
        Set(ByVal value As Boolean)
            m_Initialized = value
        End Set
    End Property
#End Region
#Region " Public Methods"
    Public Shared Sub Display(ByVal theAnalysis As Analysis)
        Dim aDialog As ScenarioResultsFrm

        If (VB.IsNothing(theAnalysis)) Then
            Exit Sub
        End If

        ' An analysis that already has a window gets it restored and brought to the front rather
        ' than a second copy.
        aDialog = EditDialog(theAnalysis)
        If (VB.IsNothing(aDialog) = False) Then
            If (aDialog.WindowState = FormWindowState.Minimized) Then
                aDialog.WindowState = FormWindowState.Normal
            End If
            aDialog.Activate()
            Exit Sub
        End If

        ' A new window is refused when the analysis has no summary statistics output.
        If (VB.IsNothing(theAnalysis.GetSummaryStatsOutput) = True) Then
            MsgBox(ASConst.Messages.CantDisplayOutputForm("Summary Statistics"), MsgBoxStyle.Critical, "Possible Internal Error")
            Exit Sub
        End If

        aDialog = New ScenarioResultsFrm(theAnalysis)
        OpenDialogs.Add(aDialog)
        aDialog.Show()
    End Sub

    Private Shared ReadOnly Property EditDialog(ByVal theAnalysis As Analysis) As ScenarioResultsFrm
        Get
            For Each aDialog As ScenarioResultsFrm In OpenDialogs
                If (theAnalysis Is aDialog.m_Analysis) Then
                    Return aDialog
                End If
            Next
            Return Nothing
        End Get
    End Property

#End Region
#Region " Form Initiation"
    ''' <summary>Initializes the form.</summary>
    ''' <param name="theAnalysis">The analysis.</param>
    Private Sub InitializeForm(ByVal theAnalysis As Analysis)
        m_Analysis = theAnalysis
        Me.Text = String.Format("Scenario Results for {0}", m_Analysis.Name)
        Me.Initialized = True

        ' The grid is first filled from HandleCreated.
    End Sub
#End Region
#Region " Update Form"

    ''' <summary>Updates the data grid view.</summary>
    Private Sub UpdateDataGridView()
        ' Requests made before InitializeForm has set the analysis are ignored, because m_Analysis
        ' would still be Nothing.
        If (Me.Initialized = False) Then Exit Sub

        SyncLock (ThreadMutex)
            ' At most one refresh thread exists. Requests made while it runs are collapsed into
            ' the dirty flag, so a burst of events costs at most one extra pass.
            If (VB.IsNothing(m_UpdateThread) = False) Then
                ' If thread has started
                m_DirtyFlag = True
            Else
                ' No thread started.  Create one
                m_UpdateThread = New Thread(AddressOf Me.UpdateThread)
                ' A background thread does not keep the process alive if the application exits
                ' during a refresh.
                m_UpdateThread.IsBackground = True
                m_UpdateThread.Start()
            End If
        End SyncLock
    End Sub
    ''' <summary>Updates the thread.</summary>
    Private Sub UpdateThread()
        ' Clearing the flag before building the table means any change that arrives during the
        ' build sets it again and causes one more pass. Without this, such a change would be lost.
        SyncLock (ThreadMutex)
            m_DirtyFlag = False
        End SyncLock

        ' The table is built off the UI thread, so the form stays responsive. Only the finished
        ' table is passed back to the UI thread.
        UpdateThreadcallback(m_Analysis.GenerateScenarioResultsDataTable)
    End Sub
    ''' <summary>Updates the thread callback.</summary>
    ''' <param name="theResults">The results.</param>
    Private Sub UpdateThreadcallback(ByVal theResults As DataTable)
        ' A closed form has no handle and no grid to update.
        If (Me.IsHandleCreated = False) Then Exit Sub
        If (Me.InvokeRequired() = True) Then
            Static aCallBack As New UpdateThreadCallbackDelegate(AddressOf UpdateThreadcallback)
            ' BeginInvoke does not block, so the background thread ends without waiting for the
            ' grid to rebind.
            Try
                Me.BeginInvoke(aCallBack, New Object() {theResults})
            Catch ex As ObjectDisposedException
                ' The form was closed during the build, so there is no grid to update.
            Catch ex As InvalidOperationException
                ' The form's handle is gone, so there is no grid to update.
            End Try
        Else
            ' The first column's width is kept across refreshes, so a width set by the user
            ' survives rebinding.
            Dim aSaveColWidth As Integer = 0

            If (dgvScnResults.Columns.Count > 0) Then
                aSaveColWidth = dgvScnResults.Columns(0).Width
            End If

            ' Autosizing is on during binding, so new columns fit their contents. It is turned off
            ' below, so the explicit width and later user resizing are not recalculated.
            dgvScnResults.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
            dgvScnResults.DataSource = theResults

            ' Set Sortable to false
            For Each aCol As DataGridViewColumn In dgvScnResults.Columns
                ' Rebinding replaces the columns, so sorting must be disabled again after every
                ' refresh.
                aCol.SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            If (dgvScnResults.Columns.Count > 0) Then
                dgvScnResults.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                If (aSaveColWidth > 0) Then
                    dgvScnResults.Columns(0).Width = aSaveColWidth
                Else
                    ' On the first load only, a long name column is capped, for example a 500 px
                    ' column becomes 360. A narrower column keeps its own width.
                    If (dgvScnResults.Columns(0).Width > NameColWidth) Then
                        dgvScnResults.Columns(0).Width = NameColWidth
                    End If
                End If
            End If

            Dim aUpdateNeeded As Boolean = False
            ' The thread reference is cleared and the flag is read under one lock. A request
            ' arriving after this point starts a new thread instead of setting a flag that nobody
            ' would read.
            SyncLock (ThreadMutex)
                m_UpdateThread = Nothing
                aUpdateNeeded = m_DirtyFlag
            End SyncLock
            If (aUpdateNeeded = True) Then UpdateDataGridView()
        End If
    End Sub
#End Region

End Class
