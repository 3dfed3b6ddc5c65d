''' <summary>
''' Shows a window listing the history lines of one OptimizationAnalysis, and keeps at most one such
''' window per analysis through a shared list. Display either restores and activates the existing
''' window or builds a new one, which registers itself with the analysis's HistoryMgr so that lines
''' can be pushed in through AddHistory and Clear. Those calls move themselves onto the UI thread
''' when made from another thread. Once its handle exists, the form listens for model-closed,
''' analysis-deleted and rename events. On closing it unregisters those handlers, removes itself
''' from the shared list and detaches from the HistoryMgr.
''' </summary>
Public Class HistoryFrm

#Region "Class Data"
    ''' <summary>
    ''' Shared by all instances: Display adds each new form and FormClosing removes it, so
    ''' EditDialog finds at most one open form per analysis.
    ''' </summary>
    Private Shared OpenDialogs As New List(Of HistoryFrm)
    Private m_Analysis As OptimizationAnalysis = Nothing
#End Region

#Region "Ctor"

    ''' <summary>
    ''' Private so that forms are only created through Display, which records them in OpenDialogs.
    ''' </summary>
    Private Sub New(ByVal theAnalysis As OptimizationAnalysis)
        InitializeComponent()
        InitializeForAnalysis(theAnalysis)
    End Sub
#End Region

#Region "Form Events"

    Private Sub HistoryFrm_Activated( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) _
            Handles Me.Activated

        ' Each time the window gains focus, the newest line is brought into view.
        ScrollToEnd()
    End Sub

    Private Sub HistoryFrm_HandleCreated( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) _
            Handles Me.HandleCreated

        ' These are subscribed when the handle is created and removed in FormClosing, so the
        ' shared events stop calling into this form once it has closed.
        AddHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        AddHandler AnalysisContainer.OnAnalysisDeleted, AddressOf AnalysisDeleted_Handler
        AddHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf OnAnalysisNameChanged
    End Sub

    Private Sub HistoryFrm_FormClosing( _
            ByVal sender As Object, _
            ByVal e As System.Windows.Forms.FormClosingEventArgs) _
            Handles Me.FormClosing

        ' Detaching from HistoryMgr stops further lines being pushed to a closing form; this is
        ' skipped when ClearAllRefs has already dropped the analysis.
        If Not IsNothing(m_Analysis) Then m_Analysis.HistoryMgr.HistoryForm = Nothing
        OpenDialogs.Remove(Me)

        RemoveHandler AnalysisContainer.OnAnalysisDeleted, AddressOf AnalysisDeleted_Handler
        RemoveHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        RemoveHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf OnAnalysisNameChanged
    End Sub
#End Region

#Region "Public Methods"

    ''' <summary>Displays a History edit dialog for the specified OptimizationAnalysis</summary>
    Public Shared Sub Display(ByVal theAnalysis As OptimizationAnalysis)

        If IsNothing(theAnalysis) Then Return

        ' An existing window for the same analysis is reused rather than opening a second one.
        Dim theDialog As HistoryFrm = EditDialog(theAnalysis)
        If Not IsNothing(theDialog) Then
            If theDialog.WindowState = FormWindowState.Minimized Then theDialog.WindowState = FormWindowState.Normal
            theDialog.Activate()
            Return
        End If

        theDialog = New HistoryFrm(theAnalysis)
        OpenDialogs.Add(theDialog)
        theDialog.Show()
    End Sub
#End Region

#Region "Private Routines"

    ''' <summary>Returns the open History dialog for the specified OptimizationAnalysis, if any</summary>
    Private Shared ReadOnly Property EditDialog( _
            ByVal theAnalysis As OptimizationAnalysis) As HistoryFrm
        Get
            For Each aDialog As HistoryFrm In OpenDialogs
                ' Compares references, so two distinct analyses with the same name still get
                ' separate windows.
                If theAnalysis Is aDialog.m_Analysis Then
                    Return aDialog
                End If
            Next
            Return Nothing
        End Get
    End Property

    Private Sub InitializeForAnalysis( _
            ByVal theAnalysis As OptimizationAnalysis)

        m_Analysis = theAnalysis
        Me.Text = String.Format("History for {0}", theAnalysis.Name)
        ' Gives the HistoryMgr this form as the target for new lines.
        theAnalysis.HistoryMgr.HistoryForm = Me
    End Sub

    Private Sub ScrollToEnd()

        If lstHistory.Items.Count > 0 Then
            ' Selecting the last item scrolls it into view, and clearing the selection then leaves
            ' nothing highlighted; with 5 items, index 4 is selected and then deselected.
            lstHistory.SelectedIndex = lstHistory.Items.Count - 1
            lstHistory.SelectedItems.Clear()
        End If
    End Sub
#End Region

#Region "Public Delegates"
    Public Delegate Sub OnHistoryLineAddedDelegate(ByVal theLine As String)
    Public Delegate Sub OnHistoryBlockAddedDelegate(ByVal theLines As List(Of String))
    Public Delegate Sub OnClearHistoryDelegate()
#End Region

#Region "Public Methods"

    Public Sub AddHistory( _
            ByVal theLine As String)

        If Me.InvokeRequired Then
            ' The static delegate is created once per form and reused. BeginInvoke queues the call
            ' on the thread that owns the handle and returns at once, so the calling thread does
            ' not wait.
            Static useDelegate As OnHistoryLineAddedDelegate = AddressOf AddHistory
            Me.BeginInvoke(useDelegate, New Object() {theLine})
            Return
        End If

        ' BeginUpdate and EndUpdate suppress repainting while the list changes.
        lstHistory.BeginUpdate()
        lstHistory.Items.Add(theLine)
        ScrollToEnd()
        lstHistory.EndUpdate()
    End Sub

    Public Sub AddHistory( _
            ByVal theLines As List(Of String))

        If Me.InvokeRequired Then
            Static useDelegate As OnHistoryBlockAddedDelegate = AddressOf AddHistory
            Me.BeginInvoke(useDelegate, New Object() {theLines})
            Return
        End If

        lstHistory.BeginUpdate()
        ' All lines of a block are added under one BeginUpdate, so the list repaints once.
        For Each aLine As String In theLines
            lstHistory.Items.Add(aLine)
        Next
        ScrollToEnd()
        lstHistory.EndUpdate()
    End Sub

    Public Sub Clear()

        If Me.InvokeRequired Then
            Static useDelegate As OnClearHistoryDelegate = AddressOf Clear
            Me.BeginInvoke(useDelegate)
            Return
        End If

        lstHistory.BeginUpdate()
        lstHistory.Items.Clear()
        lstHistory.EndUpdate()
    End Sub
#End Region

#Region "Private Routines"

    Private Sub ModelClosed_Handler()
        Me.Close()
    End Sub

    Private Sub AnalysisDeleted_Handler( _
            ByVal theAnalysys As Analysis)

        ' m_Analysis is Nothing after ClearAllRefs, and the deletion event is then ignored.
        If IsNothing(m_Analysis) Then Return
        If theAnalysys Is m_Analysis Then
            Me.Close()
        End If
    End Sub

    Private Sub OnAnalysisNameChanged( _
            ByVal theAnalysis As Analysis, _
            ByVal theOrginalName As String)

        If IsNothing(m_Analysis) Then Return
        If theAnalysis IsNot m_Analysis Then Return
        ' The title is rebuilt from the current name, in the same format that
        ' InitializeForAnalysis uses.
        Me.Text = String.Format("History for {0}", theAnalysis.Name)
    End Sub

    Private Sub SaveToolStripMenuItem_Click( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) _
            Handles SaveToolStripMenuItem.Click

        Dim theFileName As String = ASEnvironment.GetSaveAsFileName("Text files (*.txt)|*.txt|All files (*.*)|*.*", 1)
        ' An empty file name skips writing.
        If theFileName <> String.Empty Then
            ASEnvironment.DataFileWriter.WriteDataFile(Me.lstHistory, theFileName)
        End If

    End Sub

    Private Sub CloseToolStripMenuItem_Click( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) _
            Handles CloseToolStripMenuItem.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub HelpToolStripMenuItem1_Click( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) _
            Handles HelpToolStripMenuItem1.Click

        AutoStatHelp.DisplayHelp(40)
    End Sub
#End Region

#Region "Public Methods"

    ''' <summary>Clear references before closing the database.</summary>
    Public Sub ClearAllRefs()

        ' After this the form stays open but ignores deletion and rename events, and FormClosing
        ' no longer touches the HistoryMgr.
        If Not IsNothing(m_Analysis) Then
            m_Analysis = Nothing
        End If
    End Sub
#End Region

End Class
