Option Strict On
Option Explicit On

#Region " Imports "
Imports System.Math
Imports System.Windows.Forms
#End Region

Module TreeNodeRelatedMethods

#Region " Removal "
    ''' <summary>
    ''' If any window under the node refuses to close, nothing is removed and the parent is not
    ''' flagged as changed.
    ''' </summary>
    Public Sub removeAPTreeNodeAndChildren(ByVal theNode As APTreeNode)
        'Removes a node and it children.

        Dim parentForNode As APTreeNode

        'First see if all windows are closed for the node
        If Not closeWindowsForMeAndMyChildren(theNode) Then Exit Sub

        'Find and flag my parent as being changed
        parentForNode = CType(theNode.Parent, APTreeNode)
        ' Root project nodes have no parent, so nothing is flagged.
        If (Not IsNothing(parentForNode)) Then
            parentForNode.changed = True
        End If

        'Remove me from the parent's node list
        theNode.Remove()

    End Sub

    ''' <summary>
    ''' Children are handled before the node itself, and the first refusal stops the walk. Windows
    ''' closed before that refusal stay closed.
    ''' </summary>
    Public Function closeWindowsForMeAndMyChildren(ByVal thenode As APTreeNode) As Boolean
        'Closes all windows for the node and all its children
        'Returns true if everything is OK to delete

        Dim theChild As APTreeNode

        'Recursively call down to all nodes to see if their windows can be closed.
        For Each theChild In thenode.Nodes
            If Not closeWindowsForMeAndMyChildren(theChild) Then
                Return False
            End If
        Next

        'Now close "my" windows.
        If TypeOf thenode Is APModelNode Then
            Dim theModel As APModelNode
            theModel = CType(thenode, APModelNode)

            'Close the model form if present.
            If Not IsNothing(CType(thenode, APModelNode).modelForm) Then
                ' The model form is closed before the spreadsheets are checked, so it stays closed
                ' even if that check stops the removal.
                theModel.modelForm.Close()
            End If
            ' Any result other than Ok blocks the removal.
            If APExcel.closeAllExcelForModel(theModel) <> MsgBoxResult.Ok Then
                Return False
            End If
        ElseIf TypeOf thenode Is AMModelNode Then
            Dim amModelNode As AMModelNode = CType(thenode, AMModelNode)
            ' AutoModel nodes have only a form to close, so they never block the removal.
            If (Not IsNothing(amModelNode.ModelForm)) Then
                amModelNode.ModelForm.Close()
            End If
        End If

        Return True
    End Function
#End Region

    Public Sub insertAPTreeNode(ByVal theNode As APTreeNode, _
                                Optional ByVal myParent As APTreeNode = Nothing, _
                                Optional ByVal topMost As Boolean = False)
        'Inserts a node in the tree.  If myParent is not specified, tries
        '  to add it as a child of the selected node.  Will handle inserting models
        '  and AutoModel models in the appropriate order (models and AM models first).

        Dim insertIndex As Integer = 0
        Dim nextNode As APTreeNode
        Dim theNodeCollection As TreeNodeCollection
        Dim theTreeView As TreeView = mainForm.MainTreeView

        'Set certain return variables
        theNodeCollection = theTreeView.Nodes
        nextNode = Nothing
        insertIndex = 0

        'Start updating the tree
        theTreeView.BeginUpdate()

        'If the parent was not specified, see if there is a selected node.
        If IsNothing(myParent) Then
            ' SelectedNode may be Nothing, which leads a non-project node into the default project
            ' branch below.
            myParent = CType(theTreeView.SelectedNode, APTreeNode)
        End If

        'First test to see if we are inserting a project
        If TypeOf theNode Is APProjectNode Then
            ' Projects always go to the root, and myParent and topMost are ignored.
            theTreeView.Nodes.Add(theNode)

            'Next, see if there is no parent; if not, create a default project
        ElseIf IsNothing(myParent) Then
            'Create a Project and add it
            Dim aProject As New APProject(String.Empty, False)
            ' Reached only when there is no parent and no selection. The new project is flagged as
            ' changed.
            Dim theProjectNode As New APProjectNode("Default Project", aProject)
            theTreeView.Nodes.Add(theProjectNode)
            theProjectNode.Nodes.Add(theNode)
            theProjectNode.changed = True

            'Else, check to see if the selected node is a model, 
            '  in which case we want to add as a child of the folder
            'Otherwise, insert as a child of the selected node.
        Else
            Dim canAddToSelectedNode As Boolean = False
            If TypeOf myParent Is APModelNode OrElse TypeOf myParent Is AMModelNode Then
                ' The new node goes right after the selected model in that model's parent, e.g. a
                ' model at index 3 puts it at 4. A folder instead goes to the folder position of
                ' that parent.
                insertIndex = myParent.Index + 1
                myParent = CType(myParent.Parent, APTreeNode)
                canAddToSelectedNode = True
            End If

            'Check to see what kind of node we are inserting
            If TypeOf theNode Is APModelNode OrElse TypeOf theNode Is AMModelNode Then
                'model node
                If canAddToSelectedNode Then
                    myParent.Nodes.Insert(insertIndex, theNode)
                ElseIf topMost Then
                    'Put it as the first model node in the list
                    insertIndex = 0
                    ' Counts the leading non-model nodes, e.g. folder, folder, model gives 2. With
                    ' no models the index equals the count and the node is appended.
                    For Each nextNode In myParent.Nodes
                        If TypeOf nextNode Is APModelNode Then
                            Exit For
                        ElseIf TypeOf nextNode Is AMModelNode Then
                            Exit For
                        Else
                            insertIndex += 1
                        End If
                    Next
                    myParent.Nodes.Insert(insertIndex, theNode)
                Else
                    ' Without topMost the model goes after everything, including other models.
                    myParent.Nodes.Add(theNode)
                End If
                myParent.changed = True
            Else
                'folder node
                'put it as the first folder node in the list
                insertIndex = 0
                ' Only APModelNode ends the scan, so the folder lands after any AutoModel nodes
                ' that come before the first APModelNode. With no APModelNode it is appended.
                For Each nextNode In myParent.Nodes
                    If TypeOf nextNode Is APModelNode Then Exit For
                    insertIndex += 1
                Next
                myParent.Nodes.Insert(insertIndex, theNode)
                myParent.changed = True
            End If
        End If

        'Done updating the treeview.
        theTreeView.EndUpdate()

        'Select the new node
        ZalvaNexAP.ignoreTreeSelect = False
        theTreeView.SelectedNode = theNode

        'If the node is "New Folder" or "New Project" put it into "Edit" mode.
        If theNode.Text = "New Folder" OrElse theNode.Text = "New Project" Then
            ' Only nodes with these default names are opened for renaming.
            theNode.BeginEdit()
        End If

    End Sub

    ''' <summary>
    ''' Returns False only when a check rejects the move, before anything has changed. Once the node
    ''' is removed it always returns True. destNode is ByRef and may be reassigned to a parent
    ''' folder.
    ''' </summary>
    Public Function moveAPTreeNode(ByRef moveNode As APTreeNode, ByRef destNode As APTreeNode) As Boolean
        'Moves a node in the tree by appropriately removing and adding it
        'The destination node specified can be changed to make sure the move
        '  results in a valid destination (a valid parent)

        Dim insertIndex As Integer
        Dim treeView As TreeView
        Dim nextNode As APTreeNode
        Dim sourceParentNode As APTreeNode
        Dim existingParent As Boolean
        Dim theProjectNode, theFolderNode As TreeNode
        Dim numberOfFolderNodes As Long

        'Always return True at the end.  The move is not allowed if a false is returned
        moveAPTreeNode = True
        'First make sure the moving node is valid
        If IsNothing(moveNode) Then Return False

        'Get references to the tree and to the parent of the moving node
        treeView = mainForm.MainTreeView
        sourceParentNode = Nothing
        ' Project nodes sit at the root, so there is no source parent to flag.
        If Not TypeOf moveNode Is APProjectNode Then
            sourceParentNode = CType(moveNode.Parent, APTreeNode)
        End If

        'Make sure the destination node is not the same as the old node.
        If destNode Is moveNode Then Return False

        'Make sure we can't put a folder in one of its children
        If TypeOf moveNode Is APFolderNode Then
            ' Rejects dropping a folder onto its own descendant folder, or onto a model held by
            ' the folder or by one of its descendants.
            If TypeOf destNode Is APFolderNode AndAlso moveNode.theNodeIsMyChild(destNode) Then Return False
            If TypeOf destNode Is APModelNode OrElse TypeOf destNode Is AMModelNode Then
                If destNode.Parent Is moveNode Then Return False
                If moveNode.theNodeIsMyChild(CType(destNode.Parent, APTreeNode)) Then Return False
            End If
        End If

        'Make sure we are not dragging a project into one of its children
        If TypeOf moveNode Is APProjectNode Then
            If APProjectNode.getProjectNodeForMe(destNode) Is moveNode Then Return False
        End If
        
        'Update the original parent node to show it has changed.
        If Not IsNothing(sourceParentNode) Then
            ' All checks have passed by now, so the source is flagged before the node leaves it.
            sourceParentNode.changed = True
        End If

        'Begin updating the treeview and remove the node
        treeView.BeginUpdate()
        ' A node already in a tree cannot be added again, so it must leave its collection first.
        ' This also keeps the name match below from finding the node itself.
        moveNode.Remove()

        'Test if the new node is a project node
        If TypeOf moveNode Is APProjectNode Then

            'We do not allow the user to move a project node into another project node.
            'All we can do is to insert it next to another project node.

            'Test if the moved node's filename matches one already in the tree
            existingParent = False
            ' A project with the same text as an existing root is merged into it rather than
            ' inserted, and only when Tag is set.
            If Not IsNothing(moveNode.Tag) Then
                For Each theProjectNode In treeView.Nodes
                    If theProjectNode.Text = moveNode.Text Then
                        existingParent = True
                        'Add all the folder nodes at the start of the existing project.
                        numberOfFolderNodes = 0  'reset count
                        ' Counts the leading folders, e.g. F1, F2, M1 gives 2. The moved folders
                        ' then go in at 2, 3 and so on, ahead of the models and in their original
                        ' order.
                        For Each theFolderNode In theProjectNode.Nodes
                            If Not TypeOf theFolderNode Is APFolderNode Then Exit For
                            numberOfFolderNodes += 1L
                        Next
                        'remove the old project node and add in the new one
                        Do While moveNode.GetNodeCount(False) > 0
                            ' Always takes the first child, since each Remove shifts the rest
                            ' down. The emptied project node is not put back in the tree.
                            theFolderNode = moveNode.Nodes.Item(0)
                            theFolderNode.Remove()
                            If TypeOf theFolderNode Is APFolderNode Then
                                theProjectNode.Nodes.Insert(CInt(numberOfFolderNodes), theFolderNode)
                                numberOfFolderNodes += 1L
                            Else
                                ' Non-folder children are appended after the existing models.
                                theProjectNode.Nodes.Add(theFolderNode)
                            End If
                        Loop
                        theProjectNode.Expand()
                        Exit For
                    End If
                Next
            End If

            'Test if we are merging with an existing project, or if we moved it someplace we want
            If Not existingParent Then
                'Reset the tag so it will ask for a project file when saving the project
                moveNode.Tag = Nothing
                'if the target is nothing, simply add the node
                If IsNothing(destNode) Then
                    treeView.Nodes.Add(moveNode)
                ElseIf TypeOf destNode Is APProjectNode Then      'Otherwise insert it next to the target
                    ' A project dropped on a project goes right after it.
                    treeView.Nodes.Insert(destNode.Index + 1, moveNode)
                Else
                    'Get the projectNode above the target and insert the project above this.
                    treeView.Nodes.Insert(APProjectNode.getProjectNodeForMe(destNode).Index + 1, moveNode)
                End If
            End If

            'Else, the node is a folder node being dropped
        ElseIf TypeOf moveNode Is APFolderNode Then
            moveNode.changed = True
            If IsNothing(destNode) Then
                'If there is no destination node, create a new project node and add the folder
                Dim aProject As New APProject(String.Empty, False)
                Dim newProjectNode As New APProjectNode("Default Project", aProject)
                treeView.Nodes.Add(newProjectNode)
                newProjectNode.Nodes.Add(moveNode)
            ElseIf TypeOf destNode Is APProjectNode Then
                'Put it as the first folder node in the list if its dropped on its project node
                destNode.Nodes.Insert(0, moveNode)
            ElseIf TypeOf destNode Is APFolderNode Then
                ' With ALT held the folder becomes the next sibling of the destination instead of
                ' its child.
                If ZalvaNexAP.ALTKeyDown Then
                    'Drop it in the same location as the destination if the ALT key is down
                    destNode.Parent.Nodes.Insert(destNode.Index + 1, moveNode)
                Else
                    'Drop the folder inside the destination 
                    destNode.Nodes.Insert(0, moveNode)
                End If
            Else
                ' A folder dropped on a model directly under a project goes before the first model
                ' of either kind in that project.
                If TypeOf destNode.Parent Is APProjectNode Then
                    'Insert this node at the beginning of the model nodes.
                    insertIndex = 0
                    For Each nextNode In destNode.Parent.Nodes
                        If TypeOf nextNode Is APModelNode Then
                            Exit For
                        ElseIf TypeOf nextNode Is AMModelNode Then
                            Exit For
                        Else
                            insertIndex += 1
                        End If
                    Next
                    destNode.Parent.Nodes.Insert(insertIndex, moveNode)
                Else
                    'The parent of the destination node is a folder.
                    'Reset the node to draw inside that folder
                    destNode = CType(destNode.Parent, APTreeNode)
                    ' destNode now refers to the model's folder, and the caller sees this through
                    ' ByRef.
                    If ZalvaNexAP.ALTKeyDown Then
                        'Drop it in the same location as the destination if the ALT key is down
                        destNode.Parent.Nodes.Insert(destNode.Index + 1, moveNode)
                    Else
                        'Drop the folder inside the destination 
                        'Insert this node at the beginning of the model nodes.
                        insertIndex = 0
                        For Each nextNode In destNode.Nodes
                            If TypeOf nextNode Is APModelNode Then
                                Exit For
                            ElseIf TypeOf nextNode Is AMModelNode Then
                                Exit For
                            Else
                                insertIndex += 1
                            End If
                        Next
                        destNode.Nodes.Insert(insertIndex, moveNode)
                    End If
                End If
            End If

            'Else, the node is being either a model node or AutoModel model node
        Else
            moveNode.changed = True
            If IsNothing(destNode) Then
                'If no destination node is specified, create a new project for it
                Dim aProject As New APProject(String.Empty, False)
                Dim newProjectNode As New APProjectNode("Default Project", aProject)
                treeView.Nodes.Add(newProjectNode)
                newProjectNode.Nodes.Add(moveNode)
            ElseIf TypeOf destNode Is APProjectNode Then
                'Insert this node at the beginning of the model nodes.
                insertIndex = 0
                ' Only APModelNode ends the scan here, e.g. F1, AM1, M1 gives 2, so the moved
                ' model goes after the AutoModel node.
                For Each nextNode In destNode.Nodes
                    If TypeOf nextNode Is APModelNode Then Exit For
                    insertIndex += 1
                Next
                destNode.Nodes.Insert(insertIndex, moveNode)
            ElseIf TypeOf destNode Is APFolderNode Then
                'Insert this node at the beginning of the model nodes.
                insertIndex = 0
                For Each nextNode In destNode.Nodes
                    If TypeOf nextNode Is APModelNode Then Exit For
                    insertIndex += 1
                Next
                destNode.Nodes.Insert(insertIndex, moveNode)
            Else
                ' A model dropped on a model becomes its next sibling.
                destNode.Parent.Nodes.Insert(destNode.Index + 1, moveNode)
            End If
        End If

        'The drop is done.  Tell the treeview were done moving the node
        treeView.EndUpdate()

        'Select the new node
        ZalvaNexAP.ignoreTreeSelect = False
        treeView.SelectedNode = moveNode

        Return True

    End Function

    Public Sub removeTreeNode(ByRef theNode As APTreeNode, Optional ByVal warn As Boolean = False)
        'Check for a valid treenode
        If IsNothing(theNode) Then Exit Sub
        Dim theString As String
        If TypeOf theNode Is APModelNode OrElse TypeOf theNode Is AMModelNode Then
            theString = "OK to remove the model '" & _
                        theNode.Text & "'?" & _
                        vbCr & _
                        "(Removal will not delete the model from the disk.)"
        ElseIf TypeOf theNode Is APFolderNode Then
            theString = "OK to remove the folder '" & _
                theNode.Text & "' and all its folders and models?" & _
                vbCr & _
                "(Removal will not delete any models from the disk.)"
        Else    'Project node
            ' Projects skip the confirmation and warn is ignored. Cancel on the save prompt keeps
            ' the project; any other answer closes it.
            If APProjectNode.saveProject(theNode, APProjectSaveAction.Closing) = MsgBoxResult.Cancel Then
                Exit Sub
            End If
            APProjectNode.closeProject(theNode)
            Exit Sub
        End If
        If warn Then
            ' Windows are closed only after the user answers Yes, and closing can still refuse the
            ' removal.
            If MsgBox(theString, MsgBoxStyle.YesNo, _
                      "SimController") = MsgBoxResult.Yes Then
                removeAPTreeNodeAndChildren(theNode)
            End If
        Else
            ' Without warn there is no prompt, but a window that refuses to close still stops the
            ' removal.
            removeAPTreeNodeAndChildren(theNode)
        End If

    End Sub

End Module
