Imports Microsoft.Office.Interop.Excel
Imports System.Windows.Forms

''' <summary>
''' Keeps its own list of selected nodes beside the single native selection, and shows the
''' selection by node colors and the DrawNode handler.
''' </summary>
Public Class ASMultiSelectTreeView
    Inherits TreeView

    Protected m_SelectedNodes As New List(Of TreeNode)
    Protected m_FirstNode As TreeNode = Nothing
    Protected m_LastNode As TreeNode = Nothing

    Public Sub New()
    End Sub

    Protected Overrides Sub OnBeforeSelect(ByVal e As System.Windows.Forms.TreeViewCancelEventArgs)
        MyBase.OnBeforeSelect(e)

        ' Exact equality means Ctrl+Shift together counts as neither, so that click falls
        ' through to a plain single selection.
        Dim bControl As Boolean = (ModifierKeys = Keys.Control)
        Dim bShift As Boolean = (ModifierKeys = Keys.Shift)

        ' A Ctrl-click on a node that is already selected is cancelled, so OnAfterSelect does
        ' not run for it. The node is unpainted while still in the list so it gets the view's
        ' colors back.
        If bControl AndAlso m_SelectedNodes.Contains(e.Node) Then
            'set the selections back
            e.Cancel = True
            'unpaint the nodes
            PaintNodes(False)
            'remove from list
            m_SelectedNodes.Remove(e.Node)
            'paint the nodes
            PaintNodes(True)
        Else
            Me.m_LastNode = e.Node
            ' The anchor stays put while Shift is held, so a Shift range starts from the last
            ' plain or Ctrl click. It is set on first use if nothing set it yet.
            If Not bShift OrElse IsNothing(Me.m_FirstNode) Then
                Me.m_FirstNode = e.Node
            End If
        End If
    End Sub

    Protected Overrides Sub OnAfterSelect(ByVal e As System.Windows.Forms.TreeViewEventArgs)
        Dim bControl As Boolean = (ModifierKeys = Keys.Control)
        Dim bShift As Boolean = (ModifierKeys = Keys.Shift)

        If bControl Then
            If Not m_SelectedNodes.Contains(e.Node) Then
                m_SelectedNodes.Add(e.Node)
            Else
                'unpa int the nodes
                PaintNodes(False)
                'remove from list
                m_SelectedNodes.Remove(e.Node)
            End If
            'paint the nodes
            PaintNodes(True)
        ElseIf bShift Then
            Dim nmFirst As TreeNode
            Dim nmLast As TreeNode
            Dim qAdd As New Queue(Of TreeNode)

            'Cases: Both in same level; Second is Parent; First is Parent; Neither are parents
            'in any case, see if first is a parent of second, vice versa
            nmFirst = Me.m_FirstNode
            nmLast = e.Node
            ' IsParent is True for the same node, so Shift-clicking the anchor itself adds
            ' just that node.
            Dim bIsParent As Boolean = IsParent(Me.m_FirstNode, e.Node)
            ' After the swap, nmFirst is always the ancestor and nmLast the descendant.
            If Not bIsParent Then
                bIsParent = IsParent(nmLast, nmFirst)
                If bIsParent Then
                    Dim nmTemp As TreeNode = nmFirst
                    nmFirst = nmLast
                    nmLast = nmTemp
                End If
            End If

            If bIsParent Then
                'add all in the parents collection between it and the child
                Dim nm As TreeNode
                nm = nmLast
                ' Walks up from the descendant to the ancestor, both included, adding only
                ' that chain. For example, an anchor at depth 1 and a click at depth 3 add 3
                ' nodes. For a root ancestor the loop ends when nm becomes Nothing.
                While nm IsNot nmFirst.Parent
                    'don't add ones we've already added
                    If Not m_SelectedNodes.Contains(nm) Then
                        qAdd.Enqueue(nm)
                    End If
                    nm = nm.Parent
                End While
            ElseIf (IsNothing(nmFirst.Parent) AndAlso IsNothing(nmLast.Parent)) OrElse _
                    (Not IsNothing(nmFirst.Parent) AndAlso nmFirst.Parent.Nodes.Contains(nmLast)) Then
                'if both are on root or children, add everything between
                'the iterator won't account for wrapping in next wx version right now
                'so do a simple index check
                Dim i As Integer = nmFirst.Index
                Dim iEnd As Integer = nmLast.Index
                ' Swapped so the walk can always move forward with NextNode.
                If iEnd < i Then
                    'swap, to be consistent
                    Dim nmTemp As TreeNode = nmFirst
                    nmFirst = nmLast
                    nmLast = nmTemp
                    i = nmFirst.Index
                    iEnd = nmLast.Index
                End If

                Dim nm As TreeNode
                nm = nmFirst
                ' Counts sibling indexes, and NextNode stays on the same level, so children of
                ' nodes in the range are not added. Indexes 2 and 5 add 4 nodes.
                While i <= iEnd
                    'don't add ones we've already added
                    If Not m_SelectedNodes.Contains(nm) Then
                        qAdd.Enqueue(nm)
                    End If
                    nm = nm.NextNode 'add 1 to it here, don't bother with recursive collection with the iterator
                    i += 1
                End While

            Else
                'just add the two (iterator will be safer?)
                'don't add ones we've already added
                If Not m_SelectedNodes.Contains(nmFirst) Then
                    ' Nodes on unrelated branches add only the two ends, nothing between them.
                    qAdd.Enqueue(nmFirst)
                End If
                If Not m_SelectedNodes.Contains(nmLast) Then
                    qAdd.Enqueue(nmLast)
                End If
            End If

            'add all to list
            'paint all
            m_SelectedNodes.AddRange(qAdd)
            PaintNodes(True)
            ' The anchor moves to the clicked node, so the next Shift-click extends from here.
            Me.m_FirstNode = e.Node
        Else
            'clear everything first before one selection
            If m_SelectedNodes.Count > 0 Then
                'unpa int the nodes
                PaintNodes(False)
                'remove from list
                m_SelectedNodes.Clear()
            End If

            m_SelectedNodes.Add(e.Node)
        End If

        ' The base is called last so AfterSelect handlers see the updated SelectedNodes.
        MyBase.OnAfterSelect(e)
    End Sub

    ''' <summary>
    ''' Nodes in the list are drawn with highlight colors and the rest on the window background,
    ''' whatever the native selection is.
    ''' </summary>
    Private Sub ASMultiSelectTreeView_DrawNode(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs) Handles MyBase.DrawNode
        Dim clrFore As New System.Drawing.Color
        If m_SelectedNodes.Contains(e.Node) Then
            clrFore = SystemColors.HighlightText
            e.Graphics.FillRectangle(SystemBrushes.Highlight, e.Bounds)
            TextRenderer.DrawText(e.Graphics, e.Node.Text, Font, e.Bounds, SystemColors.HighlightText, TextFormatFlags.Default)
        Else
            clrFore = ForeColor
            e.Graphics.FillRectangle(SystemBrushes.Window, e.Bounds)
            TextRenderer.DrawText(e.Graphics, e.Node.Text, Font, e.Bounds, ForeColor, TextFormatFlags.Default)
        End If

    End Sub

    ''' <summary>
    ''' The getter returns the live list, so changes made through it skip repainting. The setter
    ''' keeps the caller's list itself.
    ''' </summary>
    Public Property SelectedNodes() As List(Of TreeNode)
        Get
            Return m_SelectedNodes
        End Get
        Set(ByVal Value As List(Of TreeNode))
            'first unpaint all existing nodes
            Me.PaintNodes(False)
            ' The list from the getter is kept as it is; any other list replaces it.
            ' Nothing leaves the list empty rather than Nothing.
            If Value IsNot m_SelectedNodes Then m_SelectedNodes.Clear()

            'now replace with the new ones
            If IsNothing(Value) Then
                'a blank spot
                'already emptied
            Else
                m_SelectedNodes = Value
                'now repaint all the nodes
                PaintNodes(True)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Without an anchor, the next Shift-click starts a new range at the clicked node.
    ''' </summary>
    Public Sub ClearFirstAndLastNodes()
        Me.m_FirstNode = Nothing
        Me.m_LastNode = Nothing
    End Sub

    ''' <summary>
    ''' Only this node is recolored, and the anchors are dropped so no later range starts from a
    ''' removed node.
    ''' </summary>
    Public Sub RemoveSelectedNode(ByVal theTreeNode As TreeNode)
        If m_SelectedNodes.Contains(theTreeNode) Then
            m_SelectedNodes.Remove(theTreeNode)
            theTreeNode.ForeColor = Me.ForeColor
            theTreeNode.BackColor = Me.BackColor
        End If
        'handle first and last nodes just incase
        If m_FirstNode Is theTreeNode Then
            m_FirstNode = Nothing
        End If
        If m_LastNode Is theTreeNode Then
            m_LastNode = Nothing
        End If
    End Sub

    ''' <summary>
    ''' An empty list returns before BeginUpdate. Selected False puts back the view's own
    ''' ForeColor and BackColor.
    ''' </summary>
    Protected Sub PaintNodes(ByVal Selected As Boolean)
        If m_SelectedNodes.Count = 0 Then
            Exit Sub
        End If
        Me.BeginUpdate()

        Dim nm As TreeNode
        Dim clrFore As Color = IIf(Selected, SystemColors.HighlightText, ForeColor)
        Dim clrBack As Color = IIf(Selected, SystemColors.Highlight, BackColor)
        For Each nm In m_SelectedNodes
            nm.ForeColor = clrFore
            nm.BackColor = clrBack
        Next
        Me.EndUpdate()
    End Sub

    ''' <summary>
    ''' True when theParentNode is the node itself or any ancestor. Passing Nothing returns
    ''' True, because the walk ends on Nothing.
    ''' </summary>
    Protected Function IsParent(ByVal theParentNode As TreeNode, ByVal theChildNode As TreeNode) As Boolean
        If theParentNode Is theChildNode Then 'same
            Return True
        End If

        Dim nm As TreeNode = theChildNode
        Dim bIsParent As Boolean = False
        While bIsParent = False AndAlso Not IsNothing(nm)
            nm = nm.Parent
            If nm Is theParentNode Then
                bIsParent = True
            End If
        End While

        Return bIsParent
    End Function
End Class
