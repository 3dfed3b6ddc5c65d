''' <summary>
''' A dialog that lists every analysis from AnalysisContainer.AllAnalyses with the number of runs it
''' needs, and shows an estimate of the runs required for the checked analyses. Initialize fills and
''' sorts the list once during construction. It sets the Initialized flag only at the end, so the
''' check and selection handlers ignore events raised while items are being added. After that,
''' checking an item selects it, and selecting an item checks it. Each handler uses its own static
''' flag so that the changes it makes do not run it again. SelectedAnalyses returns the checked
''' analyses to the caller.
''' </summary>
Public Class DoSomeRunsFrm

#Region " Construction & Destruction "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Initialize()
    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Each item's Tag holds the Analysis set in Initialize, so the cast depends on every item
    ''' being added there.
    ''' </summary>
    Public Function SelectedAnalyses() As List(Of Analysis)
        Dim analyses As New List(Of Analysis)

        For Each show As ListViewItem In lstAnalysis.CheckedItems
            analyses.Add(DirectCast(show.Tag, Analysis))
        Next

        Return analyses
    End Function

#End Region

#Region " Methods "

    Private m_Initialized As Boolean = False

    Private Sub Initialize()
        lstAnalysis.ListViewItemSorter = New ASEnvironment.ListViewItemAnalysisSorter

        lblEstimate.Text = String.Empty

        lstAnalysis.BeginUpdate()

        For Each analysis As Analysis In AnalysisContainer.AllAnalyses
            Dim lvi As New ListViewItem(analysis.ToString())
            lvi.Tag = analysis

            ' A negative count is shown without a number, and zero and one have their own wording;
            ' for example, 3 gives "Requires 3 Runs".
            Dim run_cnt As Integer = analysis.NumberOfRunsNeeded()

            If run_cnt < 0 Then
                lvi.SubItems.Add("Requires Runs")
            ElseIf run_cnt = 0 Then
                lvi.SubItems.Add("No Runs Required")
            ElseIf run_cnt = 1 Then
                lvi.SubItems.Add("Requires 1 Run")
            Else
                lvi.SubItems.Add("Requires " & CStr(run_cnt) & " Runs")
            End If

            lstAnalysis.Items.Add(lvi)
        Next

        Dim i As Integer
        For i = 0 To lstAnalysis.Columns.Count - 1
            lstAnalysis.Columns(i).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        Next

        ' Sorting and resizing happen inside BeginUpdate/EndUpdate, so the list redraws only once,
        ' after everything is added.
        lstAnalysis.Sort()
        lstAnalysis.EndUpdate()

        ' Set only now, so the handlers skip the check events raised while the list was being
        ' populated.
        Me.Initialized = True
    End Sub

    Private Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
        Set(ByVal value As Boolean)
            m_Initialized = value
        End Set
    End Property

    Private Sub UpdateRunEstimate()
        lblEstimate.Text = ASEnvironment.FormatRequiredRunsMessage(lstAnalysis)
    End Sub

#End Region

#Region " Form Event Handlers "

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'The dialog result will tell the AutoStat form that it's okay to set
        'the buttons on the run ribbon.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        'The dialog result will tell the AutoStat form NOT to set the run
        'buttons on the ribbon.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub lstAnalysis_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstAnalysis.ItemChecked
        If Not Me.Initialized Then
            Exit Sub
        End If

        ' A Static local keeps its value between calls, so it stops nested ItemChecked calls
        ' caused by the selection changes below.
        Static adjusting As Boolean = False

        If adjusting Then
            Exit Sub
        End If

        adjusting = True

        ' Checking an item selects it, and unchecking a selected item clears the whole selection.
        If e.Item.Checked AndAlso Not e.Item.Selected Then
            e.Item.Selected = True
        ElseIf Not e.Item.Checked AndAlso e.Item.Selected Then
            lstAnalysis.SelectedItems.Clear()
        End If

        ' The estimate is recomputed after every check change, using the list's current check
        ' states.
        UpdateRunEstimate()
        adjusting = False
    End Sub

    Private Sub lstAnalysis_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAnalysis.SelectedIndexChanged
        If Not Me.Initialized Then
            Exit Sub
        End If

        Static adjusting As Boolean = False

        If adjusting Then
            Exit Sub
        End If

        adjusting = True

        ' Only the first selected item is checked, and deselecting an item never unchecks it.
        If lstAnalysis.SelectedItems.Count > 0 Then
            Dim selitem As ListViewItem = lstAnalysis.SelectedItems(0)
            selitem.Checked = True
        End If

        adjusting = False
    End Sub

#End Region

End Class
