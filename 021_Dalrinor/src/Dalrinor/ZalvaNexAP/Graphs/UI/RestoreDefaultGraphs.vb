Option Strict On
Option Explicit On 

Imports System.ComponentModel
Imports Dalrinor.ZalvaNexAP.Graphs

Namespace Dalrinor.ZalvaNexAP.Graphs.UI

''' <summary>
''' Dialog listing restorable graphs with check boxes. Set ModifiedGraphs before turning on
''' MissingGraphsOnly or pressing the select buttons, since those read it without a null check.
''' </summary>
<Description("Provides a control for selecting graphs for restoration."), _
 ToolboxItem(True), DesignTimeVisible(True)> _
Public Class RestoreDefaultGraphs
    Inherits System.Windows.Forms.Form

#Region "My Stuff"

    'The graphs that are restorable.
    Private itsModifiedGraphs As Collections.APGraphCollection
    Private itsActualGraphs As Collections.APGraphCollection
#End Region

    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region "Properties"
    'The graphs that are restorable.
    Public Property RestorableGraphs() As Collections.APGraphCollection
        Get
            Return itsActualGraphs
        End Get
        Set(ByVal Value As Collections.APGraphCollection)
            ' Read the mode before replacing the collection. The getter compares references, so
            ' reading it afterwards would report the wrong mode. Reapplying the mode rebuilds the
            ' list from the new value.
            Dim showmissing As Boolean = Me.MissingGraphsOnly
            itsActualGraphs = Value
            Me.MissingGraphsOnly = showmissing
        End Set
    End Property

    'The list of graphs that may already be deleted.
    Public Property ModifiedGraphs() As Collections.APGraphCollection
        Get
            Return itsModifiedGraphs
        End Get
        Set(ByVal Value As Collections.APGraphCollection)
            itsModifiedGraphs = Value
        End Set
    End Property

    'Read only.  Returns the selected graphs.
    Public ReadOnly Property SelectedGraphs() As Collections.APGraphCollection
        Get
            ' A new collection is built on every call, in list order. It is empty when nothing is
            ' checked.
            Dim graphs As New Collections.APGraphCollection()
            For Each item As APGraphListViewItem In Me.itsGraphListView.CheckedItems
                graphs.Add(item.Graph)
            Next item
            Return graphs
        End Get
    End Property

    'Gets or sets whether this dialog only shows those graphs that are not in the current AP.
    Public Property MissingGraphsOnly() As Boolean
        Get
            ' The mode is inferred from identity: the list view holds the same instance only when
            ' showing everything. Before any collection is set, both are Nothing, so this gives
            ' False.
            Return Not (itsActualGraphs Is Me.itsGraphListView.Graphs)
        End Get
        Set(ByVal Value As Boolean)

            ' True always builds a fresh collection, so the getter reports True even when every
            ' graph is missing. It needs both collections to be non-null.
            If (Value = True) Then
                'Set the listview's graph collection to only those not in the ap
                Me.itsGraphListView.Graphs = New Collections.APGraphCollection()
                Dim names As New ArrayList()
                ' Get the names
                For Each name As String In itsActualGraphs.Names
                    ' Graphs are matched by name here, so a modified graph with the same name
                    ' hides the default one.
                    If (Not itsModifiedGraphs.Contains(name)) Then names.Add(name)
                Next

                ' Add the graphs to the graphview, not touching the modified flag.
                For Each name As String In names
                    Me.itsGraphListView.Graphs.Add(itsActualGraphs(name))
                Next

            Else
                ' Sharing the instance is what makes the getter return False.
                Me.itsGraphListView.Graphs = itsActualGraphs
            End If
        End Set
    End Property

#End Region

#Region "Public Methods"

    'Selects all of them
    Public Sub SelectAll()
        Dim item As APGraphListViewItem
        For Each item In Me.itsGraphListView.Items
            item.Checked = True
        Next item
    End Sub

    Public Sub UnselectAll()
        Dim item As APGraphListViewItem
        For Each item In Me.itsGraphListView.Items
            item.Checked = False
        Next item
    End Sub

#End Region

#Region "Event Handlers"

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        SelectAll()
    End Sub

    Private Sub btnUnselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnselectAll.Click
        UnselectAll()
    End Sub

    Private Sub btnSelectExistingGraphs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectExistingGraphs.Click
        Dim graph As APGraphListViewItem
        For Each graph In Me.itsGraphListView.Items
            ' Checks only graphs found in ModifiedGraphs and unchecks the rest.
            graph.Checked = Me.itsModifiedGraphs.Contains(graph.Graph)
        Next graph
    End Sub

    Private Sub btnSelectDeletedGraphs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectDeletedGraphs.Click
        Dim graph As APGraphListViewItem
        For Each graph In Me.itsGraphListView.Items
            ' The exact inverse of the existing-graphs selection.
            graph.Checked = Not Me.itsModifiedGraphs.Contains(graph.Graph)
        Next graph
    End Sub

#End Region


End Class
End Namespace
