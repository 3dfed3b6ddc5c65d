' Tree node that carries a path and caches the compare type derived from that path. Shared helpers
' copy an APControllerNode tree into these nodes, setting icons and expansion state along the way.
' A depth-first search finds a node by its text and path so it can be scrolled into view and
' selected.
Imports System.Windows.Forms
Imports ZalvaNexAP.Applications.Compare.RemoteLib

Namespace ZalvaNexAP.Applications.Compare.Controls
    Public Class ACTreeNode
        Inherits TreeNode

        Private MyPath As String = String.Empty
        ''' <summary>
        ''' Stays UnDefined for nodes built from a name only, since only the Path setter computes
        ''' it.
        ''' </summary>
        Private MyType As CompareType = CompareType.UnDefined

        Public Sub New(ByVal theName As String)
            MyBase.New(theName)
        End Sub

        Public Sub New(ByVal theName As String, ByVal thePath As String)
            MyBase.New(theName)
            Path = thePath
        End Sub

        Public Sub New(ByVal theCN As APControllerNode)
            MyBase.New(theCN.Name)
            Path = theCN.Path
        End Sub

        Public Property Path() As String
            Get
                Return MyPath
            End Get
            Set(ByVal Value As String)
                ' Each assignment recomputes Type through ACEnvironment.GetPathCompareInformation,
                ' so Type always follows the latest Path.
                MyPath = Value
                MyType = ACEnvironment.GetPathCompareInformation(MyPath, Nothing).Type
            End Set
        End Property

        Public ReadOnly Property Type() As CompareType
            Get
                Return MyType
            End Get
        End Property

        ''' <summary>
        ''' Recursively copies theCN and all its descendants. A node whose type is none of the three
        ''' listed keeps the tree's default image index.
        ''' </summary>
        Public Shared Function CreateACTreeNode(ByVal theCN As APControllerNode) As ACTreeNode
            Dim newACTN As ACTreeNode
            Dim nextCN As APControllerNode

            newACTN = New ACTreeNode(theCN)

            If theCN.Type = APControllerNode.NodeType.Project Then
                newACTN.ImageIndex = ACSelectModel.ImageIndexes.Project
                newACTN.SelectedImageIndex = ACSelectModel.ImageIndexes.Project
            ElseIf theCN.Type = APControllerNode.NodeType.Model Then
                newACTN.ImageIndex = ACSelectModel.ImageIndexes.Model
                newACTN.SelectedImageIndex = ACSelectModel.ImageIndexes.Model
            ElseIf theCN.Type = APControllerNode.NodeType.Folder Then
                If theCN.IsExpanded = True Then
                    newACTN.ImageIndex = ACSelectModel.ImageIndexes.FolderOpen
                    newACTN.SelectedImageIndex = ACSelectModel.ImageIndexes.FolderOpen
                Else
                    newACTN.ImageIndex = ACSelectModel.ImageIndexes.FolderClosed
                    newACTN.SelectedImageIndex = ACSelectModel.ImageIndexes.FolderClosed
                End If
            End If

            ' Children are added before Expand, so expanding a parent shows its children. Each
            ' child's own expansion is applied in its recursive call.
            For Each nextCN In theCN.Nodes
                newACTN.Nodes.Add(CreateACTreeNode(nextCN))
            Next

            If theCN.IsExpanded = True Then
                newACTN.Expand()
            End If

            Return newACTN

        End Function

        ''' <summary>
        ''' Does nothing when no node has both the given text and path.
        ''' </summary>
        Public Shared Sub SelectACTreeNode(ByVal theTreeView As TreeView, ByVal theID As String, ByVal thePath As String)
            Dim theACTN As ACTreeNode

            theACTN = GetACTreeNode(theTreeView, theID, thePath)

            If Not IsNothing(theACTN) Then
                theACTN.EnsureVisible()
                theTreeView.SelectedNode = theACTN
            End If

        End Sub

        ''' <summary>
        ''' Searches depth-first in pre-order, with each root checked before its subtree, and
        ''' returns the first node whose Text equals theID and whose Path equals thePath. Every node
        ''' must be an ACTreeNode, or the For Each cast fails.
        ''' </summary>
        Private Shared Function GetACTreeNode(ByVal theTreeView As TreeView, ByVal theID As String, ByVal thePath As String) As ACTreeNode
            Dim retACTN, nextACTN As ACTreeNode

            For Each nextACTN In theTreeView.Nodes
                If nextACTN.Text = theID AndAlso nextACTN.Path = thePath Then
                    Return nextACTN
                End If
                retACTN = GetACTreeNode(nextACTN, theID, thePath)
                If Not IsNothing(retACTN) Then
                    Return retACTN
                End If
            Next

            Return Nothing

        End Function

        ''' <summary>
        ''' Same search as the overload above, but over one node's children. It is split out because
        ''' TreeView.Nodes and TreeNode.Nodes are reached through different parents.
        ''' </summary>
        Private Shared Function GetACTreeNode(ByVal ParentNode As ACTreeNode, ByVal theID As String, ByVal thePath As String) As ACTreeNode
            Dim retACTN, nextACTN As ACTreeNode

            For Each nextACTN In ParentNode.Nodes
                If nextACTN.Text = theID AndAlso nextACTN.Path = thePath Then
                    Return nextACTN
                End If
                retACTN = GetACTreeNode(nextACTN, theID, thePath)
                If Not IsNothing(retACTN) Then
                    Return retACTN
                End If
            Next

            Return Nothing

        End Function

    End Class
End Namespace
