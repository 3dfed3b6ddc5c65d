' A window that shows a compare-all-to-one table for one analysis, with at most one open form per
' analysis kept in a shared list. Display either brings back the form already open for the
' analysis or creates a new one, but only if summary statistics exist and there are no more than
' 450 of them. The constructor fills the confidence-level list and then binds the analysis, which
' fills both grids from a CompareAllToOneTable. Model events are subscribed when the window handle
' is created and removed on closing. They are moved onto the UI thread and rebuild both grids,
' while a confidence change or a click on the selection grid rebuilds only the main grid.
Imports System.ComponentModel
Imports System.Collections.Generic

Public Class CompareAllToOneFrm
    Private m_Analysis As Analysis = Nothing

    ''' <summary>
    ''' Display searches this list through EditDialog. Entries are added only in Display and removed
    ''' in FormClosing, so a form closed by any route leaves the list.
    ''' </summary>
    Private Shared OpenDialogs As New System.Collections.Generic.List(Of CompareAllToOneFrm)

    ''' <summary>
    ''' The confidence-level handler ignores changes made while this is False. That covers the
    ''' DataSource and SelectedItem set in the constructor, before InitializeForAnalysis has bound
    ''' the table.
    ''' </summary>
    Private m_Initialized As Boolean = False

    Private Property Initialized() As Boolean
        Set(ByVal value As Boolean)
            m_Initialized = value
        End Set
        Get
            Return m_Initialized
        End Get
    End Property

    ''' <summary>
    ''' This object holds the computed values that both grids read. It is bound to the analysis once
    ''' in InitializeForAnalysis and refreshed through ReDisplay and UpdateResponseRow.
    ''' </summary>
    Private m_ComAllToOneTable As New CompareAllToOneTable

    ''' <summary>
    ''' This is the header text passed to both clipboard copy commands.
    ''' </summary>
    Private Const theHeader As String = "Compare To"

    ''' <summary>
    ''' The constructor is private, so forms are created only through Display, which also registers
    ''' them in OpenDialogs. The combo box is set up before InitializeForAnalysis so that its change
    ''' events arrive while Initialized is still False.
    ''' </summary>
    Private Sub New(ByVal theAnalysis As Analysis)
        InitializeComponent()

        cboConfidenceLevel.DataSource = ASConst.ConfidenceIntervals.AllIntervals
        cboConfidenceLevel.SelectedItem = "0.9"


        InitializeForAnalysis(theAnalysis)
    End Sub

    ''' <summary>
    ''' Subscribing once the handle exists gives the BeginInvoke calls in the handlers a window to
    ''' post to.
    ''' </summary>
    Private Sub CompareAllToOneFrm_HandleCreated(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles Me.HandleCreated
        AddHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        AddHandler AnalysisContainer.OnAnalysisDeleted, AddressOf AnalysisDeleted_Handler
        AddHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf OnAnalysisNameChanged_Handler
        AddHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        AddHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        AddHandler ResponseContainer.OnResponseNameChanged, AddressOf OnResponseNameChanged_Handler
        AddHandler RunContainer.OnUsedRunAdded, AddressOf OnUsedRunAdded_Handler
        AddHandler RunContainer.OnUsedRunRemoved, AddressOf OnUsedRunRemoved_Handler
    End Sub

    ''' <summary>
    ''' Each RemoveHandler uses the same method as its AddHandler. Without this, the shared events
    ''' would keep the closed form alive and keep calling into it.
    ''' </summary>
    Private Sub CompareAllToOneFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
            Handles Me.FormClosing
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
    ''' A Nothing analysis is ignored. An existing form is restored from minimized and brought to
    ''' the front instead of opening a second one.
    ''' </summary>
    Public Shared Sub Display(ByVal theAnalysis As Analysis)
        If IsNothing(theAnalysis) Then Exit Sub

        Dim newDisplay As CompareAllToOneFrm = CompareAllToOneFrm.EditDialog(theAnalysis)

        If Not IsNothing(newDisplay) Then
            If (newDisplay.WindowState = FormWindowState.Minimized) Then
                newDisplay.WindowState = FormWindowState.Normal
            End If
            newDisplay.Activate()
        Else
            ' With no summary statistics output there is nothing to compare, so an error message
            ' is shown and no form opens.
            If IsNothing(theAnalysis.GetSummaryStatsOutput) Then
                MsgBox(ASConst.Messages.CantDisplayOutputForm("Compare All to One"), MsgBoxStyle.Critical, "Possible Internal Error")
                Exit Sub
            End If

            ' The same limit of 450 statistics is checked again in UpdateDisplayedValues, which
            ' closes the form if later changes push the count over it.
            If (theAnalysis.GetSummaryStatsOutput.GetNumStats > 450) Then
                MsgBox(ASConst.Messages.ExceedeAlltoOneMaxStats(theAnalysis.Name, theAnalysis.GetSummaryStatsOutput.GetNumStats), MsgBoxStyle.Information, "Warning")
                Exit Sub
            End If

            ' The form is added to the list before Show, so a second Display call for the same
            ' analysis finds it.
            newDisplay = New CompareAllToOneFrm(theAnalysis)
            OpenDialogs.Add(newDisplay)
            newDisplay.Show()
        End If
    End Sub

#Region "Handle changes in the model"

    Private Sub ModelClosed_Handler()
        Me.Close()
    End Sub

    Private Sub AnalysisDeleted_Handler(ByVal theAnalysis As Analysis)
        ' Analyses are compared by reference, so only deleting this form's own analysis closes it.
        If (Not IsNothing(m_Analysis)) AndAlso (theAnalysis Is m_Analysis) Then
            Me.Close()
        End If
    End Sub

    Private Sub OnAnalysisNameChanged_Handler(ByVal theAnalysis As Analysis, ByVal theOrginalName As String)
        ' The title is rebuilt from this form's own analysis, whichever analysis raised the event.
        If Not IsNothing(Me.m_Analysis) = True Then
            Me.Text = String.Format("Compare All to One for {0}", m_Analysis.Name)
        End If
    End Sub

    Private Sub OnResponseCreatedGUI_Handler(ByVal theResponse As Response)
        ' When the event arrives on another thread, the handler posts itself back to the UI thread
        ' through BeginInvoke. The delegate is kept in a Static local, so it is built once and
        ' reused. The posted call then takes the Else branch.
        If Me.InvokeRequired Then
            Static aCallback As New ResponseContainer.OnResponseCreatedDelegate(AddressOf OnResponseCreatedGUI_Handler)
            Me.BeginInvoke(aCallback, New Object() {theResponse})

        Else
            UpdateDisplayedValues()
        End If
    End Sub

    Private Sub OnResponseDeleted_Handler(ByVal theResponses As List(Of Object))
        If Me.InvokeRequired Then
            Static aCallback As New ResponseContainer.OnResponseDeletedDelegate(AddressOf OnResponseDeleted_Handler)
            Me.BeginInvoke(aCallback, New Object() {theResponses})

        Else
            UpdateDisplayedValues()
        End If
    End Sub

    Private Sub OnResponseNameChanged_Handler(ByVal theResponse As Response, ByVal theOrginalName As String)
        If Me.InvokeRequired Then
            Static aCallback As New ResponseContainer.OnResponseNameChangedDelegate(AddressOf OnResponseNameChanged_Handler)
            Me.BeginInvoke(aCallback, New Object() {theResponse, theOrginalName})

        Else
            UpdateDisplayedValues()
        End If
    End Sub

    Private Sub OnUsedRunAdded_Handler(ByVal theRun As Run, ByVal theAnalysis As Analysis)
        If Me.InvokeRequired = True Then
            Static aCallback As New RunContainer.OnUsedRunsChangedDelegate(AddressOf OnUsedRunAdded_Handler)
            Me.BeginInvoke(aCallback, New Object() {theRun, theAnalysis})

        ElseIf theAnalysis Is m_Analysis Then
            UpdateDisplayedValues()
        End If
    End Sub

    Private Sub OnUsedRunRemoved_Handler(ByVal theRun As Run, ByVal theAnalysis As Analysis)
        If Me.InvokeRequired = True Then
            Static aCallback As New RunContainer.OnUsedRunsChangedDelegate(AddressOf OnUsedRunRemoved_Handler)
            Me.BeginInvoke(aCallback, New Object() {theRun, theAnalysis})

        ElseIf theAnalysis Is m_Analysis Then
            UpdateDisplayedValues()
        End If
    End Sub

#End Region

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        'Save the a file which only contains the data they can see on the display
        Dim aFileName As String = ASEnvironment.GetSaveAsFileName("Text files (*.txt)|*.txt|All files (*.*)|*.*", 1)
        ' An empty name means no file was chosen. Only the main grid, dgvData1, is written.
        If aFileName <> String.Empty Then
            ASEnvironment.DataFileWriter.WriteDataFile(Me.dgvData1, aFileName)
        End If
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        ' DialogResult is set to OK before the form closes.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CopyToClipboardToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyToClipboardToolStripMenuItem.Click
        ' False is passed here and True in the entire-table command. The header is the same in
        ' both.
        ASEnvironment.CopyDataToClipboard(Me.dgvData1, False, theHeader)
    End Sub

    Private Sub CopyEntireTableToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyEntireTableToolStripMenuItem.Click
        Call ASEnvironment.CopyDataToClipboard(Me.dgvData1, True, theHeader)
    End Sub

    Private Sub NewResponseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewResponseToolStripMenuItem.Click
        ASEnvironment.NewResponse()
    End Sub

    Private Sub HelpToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem1.Click
        AutoStatHelp.DisplayHelp(AutoStatHelp.HelpIDs.AlltoOne)
    End Sub

    Private Sub cboConfidenceLevel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboConfidenceLevel.SelectedIndexChanged

        ' This skips the events raised while the constructor sets up the list.
        If Not (Initialized) Then
            Return
        End If

        'check for any improper selection that could cause problems.
        If (Me.cboConfidenceLevel.SelectedIndex < 0) Then
            Exit Sub
        End If

        Dim conf As Double = -1 'This means no selection has been made for the confidence level
        ' The value is parsed with EnUSCI number formatting, so the item "0.9" becomes 0.9
        ' whatever the user's decimal separator is. A non-numeric item leaves conf at -1.
        If ASConst.ConfidenceIntervals.IsNumeric(Me.cboConfidenceLevel.SelectedItem.ToString()) Then
            conf = Double.Parse(Me.cboConfidenceLevel.SelectedItem.ToString(), ASEnvironment.EnUSCI.NumberFormat)
        End If
        m_ComAllToOneTable.m_Confid = conf
        ' Only the response row is recomputed, and then just the main grid is resized and
        ' refilled. The selection grid is left as it is.
        m_ComAllToOneTable.UpdateResponseRow()

        Call SetColumnRowForMainMod()
        Call InitializeForAlltoOneForMainMod()
    End Sub

    Private Sub dataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvData2.CellClick
        ' Clicking any column after the first makes it the compare-to target and rebuilds the main
        ' grid. Clicking column 0 empties the main grid down to a single blank row.
        If e.ColumnIndex > 0 Then
            'if column selected for Compare To
            m_ComAllToOneTable.OnColumnSelected(e.ColumnIndex)
            Call SetColumnRowForMainMod()
            Call InitializeForAlltoOneForMainMod()

        ElseIf e.ColumnIndex = 0 Then
            Me.dgvData1.Rows.Clear()
            dgvData1.RowCount = 1
        End If
    End Sub

    ''' <summary>
    ''' This is a linear search by reference through the open forms. It returns Nothing when none
    ''' shows this analysis.
    ''' </summary>
    Private Shared ReadOnly Property EditDialog(ByVal theAnalysis As Analysis) As CompareAllToOneFrm
        Get
            For Each aDialog As CompareAllToOneFrm In OpenDialogs
                If theAnalysis Is aDialog.m_Analysis Then
                    Return aDialog
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' m_Analysis must be set before the table's Display and UpdateDisplayedValues, because both
    ''' read it. Initialized becomes True only after the table is bound, so later confidence changes
    ''' act on a ready table.
    ''' </summary>
    Private Sub InitializeForAnalysis(ByVal theAnalysis As Analysis)
        m_Analysis = theAnalysis
        Me.Text = String.Format("Compare All to One for {0}", m_Analysis.Name)
        m_ComAllToOneTable.Display(m_Analysis)
        Me.Initialized = True

        UpdateDisplayedValues()
    End Sub

    Private Sub UpdateDisplayedValues()
        ' When the number of statistics goes above 450 after a model change, the form closes
        ' instead of redrawing.
        If (m_Analysis.GetSummaryStatsOutput.GetNumStats > 450) Then
            Me.Close()

        Else
            ' The table is recomputed first. Each grid is then sized before it is filled, because
            ' the fill loops take their bounds from the grid's column and row counts.
            m_ComAllToOneTable.ReDisplay()

            Call SetColumnRowForSelMod()
            Call SetColumnRowForMainMod()
            Call InitializeForAlltoOneForSelMod()
            Call InitializeForAlltoOneForMainMod()

        End If
    End Sub

    Private Sub SetColumnRowForMainMod()
        Dim colNum As Integer = Me.m_ComAllToOneTable.GetColumnCount
        Dim rowNum As Integer = Me.m_ComAllToOneTable.GetRowCount

        ' Rows are cleared before ColumnCount is changed. RowCount is set only when the table
        ' reports rows, so a table with no rows leaves the grid empty.
        Me.dgvData1.Rows.Clear()
        Me.dgvData1.ColumnCount = colNum
        If rowNum > 0 Then
            Me.dgvData1.RowCount = rowNum
        End If
        Me.dgvData1.AllowUserToResizeRows = False
        Me.dgvData1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        ' The right padding of 25 widens every auto-sized column beyond its contents.
        Dim pad As Padding = New Padding(0, 0, 25, 0)
        Me.dgvData1.DefaultCellStyle.Padding = pad

        For i = 0 To Me.dgvData1.ColumnCount - 1
            ' Sorting is turned off so that grid rows stay in the table's order, which the fill
            ' loop relies on.
            dgvData1.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next i
    End Sub

    Private Sub SetColumnRowForSelMod()
        Dim colNum As Integer = Me.m_ComAllToOneTable.GetColumnCount_Sel
        Dim rowNum As Integer = Me.m_ComAllToOneTable.GetRowCount_Sel

        Me.dgvData2.Rows.Clear()
        Me.dgvData2.ColumnCount = colNum
        If rowNum > 0 Then
            Me.dgvData2.RowCount = rowNum
        End If
        Me.dgvData2.AllowUserToResizeRows = False
        Me.dgvData2.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        Dim pad As Padding = New Padding(0, 0, 25, 0)
        Me.dgvData2.DefaultCellStyle.Padding = pad

        For i = 0 To Me.dgvData2.ColumnCount - 1
            dgvData2.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next i

        ' Selecting one whole column at a time matches the CellClick handler, which uses only the
        ' clicked column index.
        Me.dgvData2.MultiSelect = False
        Me.dgvData2.SelectionMode = DataGridViewSelectionMode.FullColumnSelect
    End Sub

    ''' <summary>
    ''' Headers come from ASEnvironment.GetColumnName by position, and values from GetValueAt(row,
    ''' column). For example, the cell in row 2, column 3 receives GetValueAt(2, 3).
    ''' </summary>
    Private Sub InitializeForAlltoOneForMainMod()
        Dim anObj As Object

        For i = 0 To Me.dgvData1.ColumnCount - 1
            Me.dgvData1.Columns(i).HeaderText = ASEnvironment.GetColumnName(i)
            For j = 0 To Me.dgvData1.RowCount - 1
                anObj = m_ComAllToOneTable.GetValueAt(j, i)
                Me.dgvData1.Rows(j).Cells(i).Value = anObj
            Next j
        Next i

    End Sub

    ''' <summary>
    ''' This fills the selection grid the same way, using GetValueAt_Sel. It must run after
    ''' SetColumnRowForSelMod has set the grid's size.
    ''' </summary>
    Private Sub InitializeForAlltoOneForSelMod()
        Dim anObj As Object
        For i = 0 To Me.dgvData2.ColumnCount - 1
            Me.dgvData2.Columns(i).HeaderText = ASEnvironment.GetColumnName(i)
            For j = 0 To Me.dgvData2.RowCount - 1
                anObj = m_ComAllToOneTable.GetValueAt_Sel(j, i)
                Me.dgvData2.Rows(j).Cells(i).Value = anObj
            Next j
        Next i

    End Sub


End Class
