' Lets the user pick two controller nodes to compare, one from each of two side-by-side tree
' views. The constructor fills both trees from the same controller info. Each TextChanged from
' either tree re-evaluates the OK button from both current selections. Resizing splits the form's
' width between the two panels.
Imports ZalvaNexAP.Applications.Compare
Imports ZalvaNexAP.Applications.Compare.RemoteLib
Imports ZalvaNexAP.Applications.Compare.Controls

Public Class ACSelectCompare

#Region "Initialization"

    Public Sub New(ByVal theAPControllerInfo As APControllerInfo)
        MyBase.New()
        InitializeComponent()
        InitializeTreeViews(theAPControllerInfo)
    End Sub

    Private Sub InitializeTreeViews(ByVal theAPControllerInfo As APControllerInfo)
        For Each _APControllerNode As APControllerNode In theAPControllerInfo.APControllerNodes()
            Dim _newNode As Windows.Forms.TreeNode = ACTreeNode.CreateACTreeNode(_APControllerNode)
            ACTreeViewLeft.AddTreeNode(_newNode)
            ' The right tree gets its own node because a WinForms TreeNode can belong to only one
            ' TreeView at a time.
            _newNode = ACTreeNode.CreateACTreeNode(_APControllerNode)
            ACTreeViewRight.AddTreeNode(_newNode)
        Next
        If ACTreeViewLeft.TreeView.GetNodeCount(False) > 0 Then
            ACTreeViewLeft.TreeView.Nodes(0).EnsureVisible()
            ACTreeViewRight.TreeView.Nodes(0).EnsureVisible()
        End If
    End Sub

    Private Sub DebugWriteNode(ByVal theNode As APControllerNode)
        For Each _APControllerNode As APControllerNode In theNode.Nodes
            DebugWriteNode(_APControllerNode)
        Next
    End Sub

    Private Sub ACTreeView_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ACTreeViewLeft.TextChanged, ACTreeViewRight.TextChanged
        Dim _bEnabled As Boolean = False
        Dim _theTreeNodesStruct() As Controls.ACTreeNode = {Me.ACTreeViewLeft.TreeView.SelectedNode, Me.ACTreeViewRight.TreeView.SelectedNode}
        ' OK needs a selection in both trees, of the same non-Section type, at different paths.
        If (Not IsNothing(_theTreeNodesStruct(0))) AndAlso (Not IsNothing(_theTreeNodesStruct(1))) Then
            If _theTreeNodesStruct(0).Type <> CompareType.Section AndAlso _
            _theTreeNodesStruct(0).Type = _theTreeNodesStruct(1).Type AndAlso _
            _theTreeNodesStruct(1).Path <> _theTreeNodesStruct(0).Path Then

                _bEnabled = True 'set OK enabled flag
            End If
        End If
        cmdOK.Enabled = _bEnabled
    End Sub

    Private Sub ACSelectCompare_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        If Me.Height >= 1 AndAlso Me.Width >= 20 Then
            Dim iWidth As Integer
            ' The 8-pixel margin is removed before halving, e.g. width 100 gives 46 per panel,
            ' with the right panel starting at x 46.
            iWidth = (Me.Width - 8) / 2
            Me.pnlLeft.Width = iWidth
            Me.pnlRight.Width = iWidth
            Me.pnlRight.Location = New Drawing.Point(iWidth, Me.pnlRight.Location.Y)
        End If
    End Sub

#End Region

End Class
