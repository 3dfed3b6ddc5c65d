Option Strict On
Imports System.Xml

Public Class APFolderNode : Inherits APTreeNode
    ' Constructor
    Public Sub New(ByVal n As String)
        MyBase.New(n)
        SelectedImageIndex = 10
        ImageIndex = 10
    End Sub

    ' APFolderNode overrides the writeNodeData() method
    Overloads Overrides Sub writeNodeData(ByRef writeFile As XmlTextWriter)
        ' Children are written inside the Folder element, so the XML nesting mirrors the tree.
        Dim myNode As APTreeNode
        With writeFile
            ' Write starting tag for APFolderNode node
            .WriteStartElement("Folder")
            .WriteAttributeString("FolderName", Text)
            ' Indicate whether node is expanded or contracted
            .WriteAttributeString("NodeExpanded", IsExpanded.ToString)
            ' Recursively write data for this node's children
            For Each myNode In Nodes
                myNode.writeNodeData(writeFile)
            Next
            ' Write ending tag for the APFolderNode
            .WriteEndElement()
        End With
    End Sub

    ' Public shared methods
    Public Shared Function createNewFolder(Optional ByVal foldName As String = "New Folder", Optional ByVal myParent As APTreeNode = Nothing) As APFolderNode
        Dim theNewFolder As New APFolderNode(foldName)
        insertAPTreeNode(theNewFolder, myParent, False)
        Return theNewFolder
    End Function

    Public Shared Function createFolderNodeFromXmlNode(ByRef theParentNode As APTreeNode, ByVal theXmlNode As XmlNode) As APFolderNode
        ' Create a new node from the node name in the XML data file
        Dim fileName As String = getAttribute(theXmlNode, "FolderName", "Folder")
        Dim newFolderNode As New APFolderNode(fileName)
        ' Save it in the TreeView widget
        theParentNode.Nodes.Add(newFolderNode)
        Return newFolderNode
    End Function
End Class
