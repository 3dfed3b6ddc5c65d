' A list row that displays one APGraph, which it keeps in the base Tag. Setting the graph, through
' either Graph or the shadowed Tag, calls Refresh. Refresh copies the name and the first line of
' the description into the columns and picks an icon from the chart type. When the row belongs to
' an APGraphListView, Refresh then passes the old text and the row to that list's Items
' collection.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.Graphs.UI

Namespace Dalrinor.ZalvaNexAP.Graphs.UI

Public Class APGraphListViewItem
	Inherits ListViewItem

    ''' <summary>
    ''' Column 0 is the item's own Text, so writing the name there also renames the row.
    ''' </summary>
    Private Shared ReadOnly GRAPH_NAME As Integer = 0
    Private Shared ReadOnly GRAPH_DESCRIPTION As Integer = 1

    Public Event Refreshed As EventHandler

    Public Sub New()
        Me.New(Nothing)
    End Sub

    ''' <summary>
    ''' The two empty sub-items are added before Graph is assigned because Refresh writes
    ''' SubItems(1), which must already exist.
    ''' </summary>
    Public Sub New(ByVal graph As APGraph)
        MyBase.New()
        SubItems.Add(String.Empty)
        SubItems.Add(String.Empty)
        Me.Graph = graph
    End Sub

    Public Shadows Property Graph() As APGraph
        Get
            Return CType(MyBase.Tag, APGraph)
        End Get
        Set
            MyBase.Tag = Value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Routes Tag through Graph so that any assignment to Tag also refreshes the row.
    ''' </summary>
    Public Shadows Property Tag() As Object
        Get
            Return Graph
        End Get
        Set
            Graph = CType(Value, APGraph)
        End Set
    End Property

    Public ReadOnly Property IsEditing() As Boolean
        Get
            Return itsEditingFlag
        End Get
    End Property

    Public Shadows Sub Refresh()
        Dim graph As APGraph
        graph = Me.Graph

        Dim image As Integer
        image = -1

        Dim oldName As String
        ' Captured before SubItems(0) is overwritten, so OnRename receives the name the row had
        ' before this refresh.
        oldName = Text

        If Not IsNothing(graph) Then
            SubItems(GRAPH_NAME).Text = graph.Name
            ' Only the text before the first CR or LF is shown: "Summary" & vbCrLf & "Details"
            ' shows "Summary". An empty description yields one empty piece, so index 0 still
            ' exists.
            SubItems(GRAPH_DESCRIPTION).Text = graph.Description.Split(New Char() {ControlChars.Cr, ControlChars.Lf})(0)
            ' Icons are offset by two from the chart type value: chart type 0 maps to image 2.
            ' With no graph, the index stays -1, which shows no image.
            image = CType(graph.ChartData.ChartType, Integer) + 2
        Else
            SubItems(GRAPH_NAME).Text = String.Empty
            SubItems(GRAPH_DESCRIPTION).Text = String.Empty
        End If
    
        Me.ImageIndex = image
        If Not IsNothing(Me.ListView) AndAlso TypeOf Me.ListView Is APGraphListView Then
            With CType(Me.ListView, APGraphListView).Items
                .OnRename(Me, oldName)
                .OnRefreshed(Me)
            End With
        End If

        RaiseEvent Refreshed(Me, EventArgs.Empty)
    End Sub

    Public Shadows Sub BeginEdit()
        ' The flag is set before the base call starts label editing. Because the flag is Friend,
        ' other code in the assembly can read or clear it.
        itsEditingFlag = True
        MyBase.BeginEdit()
    End Sub

    Friend itsEditingFlag As Boolean = False

End Class

End Namespace
