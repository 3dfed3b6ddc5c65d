' Shows the graphs of several runs on one tab page, with one chart visible at a time and a combo
' box to choose between them. Add puts a hidden, docked chart into itsChartPanel and appends the
' run's name to itsRuns. Each entry in itsRuns sits at the same index as its chart. The list's
' ListChanged event copies the names into the combo box and shows the selector only when there is
' more than one run. RunNumber is the shared index: setting it hides the old chart, shows the new
' one and renames the tab.
Imports Dalrinor.ZalvaNexAP.Graphs
Imports Dalrinor.ZalvaNexAP.Graphs.UI
Imports Dalrinor.ZalvaNexAP.Collections
Imports System.ComponentModel

Public Class APRuntimeGraphTabPage
  Inherits TabPage
#Region "Properties"
  Private WithEvents itsRuns As New BindingList

  Public Sub New()
    MyBase.New()
    InitializeComponent()
  End Sub

  ''' <summary>
  ''' This default property lets page(i) return the graph of run i, and it throws if that chart's
  ''' Graph is not an APRuntimeGraph.
  ''' </summary>
  Default Public ReadOnly Property Graph(ByVal index As Integer) As APRuntimeGraph
    Get
      Return DirectCast(Me.Chart(index).Graph, APRuntimeGraph)
    End Get
  End Property

  Private ReadOnly Property Chart(ByVal index As Integer) As APChart
    Get
      Return DirectCast(itsChartPanel.Controls(index), APChart)
    End Get
  End Property

  Public Property Run(ByVal index As Integer) As String
    Get
      Return CStr(itsRuns(index))
    End Get
    Set(ByVal Value As String)
      itsRuns(index) = Value
    End Set
  End Property

  ''' <summary>
  ''' -1 means no chart has been shown yet, so the first selection has nothing to hide.
  ''' </summary>
  Private itsRunNumber As Integer = -1
  Public Property RunNumber() As Integer
    Get
      Return itsRunNumber
    End Get
    Set(ByVal Value As Integer)
      ' The inequality check ends the loop in which setting SelectedIndex raises
      ' SelectedIndexChanged, which sets RunNumber again. itsRunNumber is updated first, so the
      ' second call does nothing.
      If itsRunNumber <> Value Then
        If itsRunNumber <> -1 Then
          Me.Chart(itsRunNumber).Visible = False
        End If
        itsRunNumber = Value
        itsRunsComboBox.SelectedIndex = Value
        Dim theChart As APChart = Me.Chart(itsRunNumber)
        theChart.Visible = True
        ' The tab shows the graph's Name, not the run name held in itsRuns.
        Me.Text = theChart.Graph.Name
      End If
    End Set
  End Property

#End Region

#Region "Methods"
  Public Sub Add(ByVal graph As APRuntimeGraph, Optional ByVal name As String = Nothing)
    Dim theChart As New APChart
    If name Is Nothing OrElse name.Length = 0 Then
      ' A run with no name is named after the chart count. With two charts already present, it
      ' becomes "Run 3".
      name = String.Format("Run {0}", itsChartPanel.Controls.Count + 1)
    End If
    With theChart
      .Dock = DockStyle.Fill
      .ReadOnly = True
      .CleanOnlyDisplay = False
      .Graph = graph
      .Visible = False
    End With
    graph.ChartData.SynronizeWith(theChart, False)
    ' The chart is added before its name, so it already exists when ListChanged selects it.
    itsChartPanel.Controls.Add(theChart)
    itsRuns.Add(name)
  End Sub
#End Region


#Region "Control functions"
  Private Sub itsRuns_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles itsRuns.ListChanged
    Dim theSender As IList = sender
    itsRunsPanel.Visible = theSender.Count > 1
    With itsRunsComboBox.Items
      Select Case e.ListChangedType
        Case ListChangedType.ItemAdded
          .Add(theSender(e.NewIndex))
        Case ListChangedType.ItemChanged
          .Item(e.NewIndex) = theSender(e.NewIndex)
        Case ListChangedType.ItemDeleted
          .RemoveAt(e.NewIndex)
        Case ListChangedType.ItemMoved
          .RemoveAt(e.OldIndex)
          .Insert(e.NewIndex, theSender(e.NewIndex))
        Case ListChangedType.Reset
          .Clear()
      End Select
    End With
    ' New runs are followed only when the newest run was on show. With RunNumber 1 and a third run
    ' added, 1 = 3-2, so RunNumber becomes 2. On the first add, -1 = 1-2 selects run 0.
    If e.ListChangedType = ListChangedType.ItemAdded AndAlso itsRunNumber = theSender.Count - 2 Then
      RunNumber = theSender.Count - 1
    End If
  End Sub

  Private Sub itsRunsComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsRunsComboBox.SelectedIndexChanged
    Dim theSender As ComboBox = sender
    RunNumber = theSender.SelectedIndex
  End Sub

#End Region

End Class
