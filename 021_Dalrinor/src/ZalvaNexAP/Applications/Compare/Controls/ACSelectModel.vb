' Shows a tree of project, folder and model nodes and mirrors the selected node's path into a text
' box. The control re-raises that text box's TextChanged as its own event, so a host can follow
' the current selection. Expand and collapse events swap the closed and open folder icons, using
' the image positions in ImageIndexes. Every node in the tree must be an ACTreeNode, because
' selecting a node casts it to read its Path.
Imports System.Windows.Forms
Imports ZalvaNexAP.Applications.Compare.RemoteLib
Imports ZalvaNexAP.Applications.Common

Namespace ZalvaNexAP.Applications.Compare.Controls
    Partial Public Class ACSelectModel

        Public Sub New()
            MyBase.New()

            InitializeComponent()

        End Sub

        ''' <summary>
        ''' Positions in the tree's image list; ACTreeNode.CreateACTreeNode picks icons with these
        ''' same values, so both places must agree with the image list order.
        ''' </summary>
        Public Class ImageIndexes
            Public Const Project As Integer = 0
            Public Const FolderClosed As Integer = 1
            Public Const FolderOpen As Integer = 2
            Public Const Model As Integer = 3
        End Class

        Public Delegate Sub TextChangedDelegate(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ''' <summary>
        ''' Shadows the inherited Control.TextChanged, so a subscriber to this control hears only
        ''' edits to txtSelection.
        ''' </summary>
        Public Shadows Event TextChanged As TextChangedDelegate

        Public Sub AddTreeNode(ByVal theNode As TreeNode)
            TreeView1.Nodes.Add(theNode)
        End Sub

        ''' <summary>
        ''' Only nodes that currently show the closed-folder icon switch to the open one. Project
        ''' and model icons stay as they are.
        ''' </summary>
        Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
            If e.Node.ImageIndex = ImageIndexes.FolderClosed Then
                e.Node.ImageIndex = ImageIndexes.FolderOpen
                e.Node.SelectedImageIndex = ImageIndexes.FolderOpen
            End If
        End Sub

        ''' <summary>
        ''' Mirrors BeforeExpand. Only an open-folder icon goes back to closed, so project and model
        ''' nodes keep their icons.
        ''' </summary>
        Private Sub TreeView1_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeCollapse
            If e.Node.ImageIndex = ImageIndexes.FolderOpen Then
                e.Node.ImageIndex = ImageIndexes.FolderClosed
                e.Node.SelectedImageIndex = ImageIndexes.FolderClosed
            End If
        End Sub

        Public ReadOnly Property SelectedText() As String
            Get
                Return txtSelection.Text
            End Get
        End Property

        Public ReadOnly Property TreeView() As TreeView
            Get
                Return TreeView1
            End Get
        End Property

        ''' <summary>
        ''' Throws InvalidCastException if a plain TreeNode was added through AddTreeNode. Setting
        ''' the text also fires txtSelection_TextChanged, which raises this control's TextChanged.
        ''' </summary>
        Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
            txtSelection.Text = CType(e.Node, ACTreeNode).Path
        End Sub

        Private Sub txtSelection_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSelection.TextChanged
            RaiseEvent TextChanged(Me, e)
        End Sub
    End Class
End Namespace
