' Loads, saves and tracks project files shown as top-level nodes in the main tree view. APProject
' holds a project's file path and whether it came from the older line-based .spj format;
' APProjectNode wraps it in the tree and writes itself as a "Project" XML element whose children
' write themselves nested inside. Opening goes through readProject, which picks the XML or the
' .spj reader by file extension and returns early if the path is already open. Saving goes through
' saveProject, which may prompt or pick a new path and then calls writeProjectFile.
' writeProjectFile sets up the main progress bar that writeNodeData advances per child and then
' closes, so writeNodeData expects that setup to come first.
Imports Dalrinor.ZalvaNexAP.Common
Imports System.Windows.Forms
Imports System.Xml

Public Class APProject
	''' <summary>
	''' Path of the project file; createNewProject leaves it empty, which saveProject treats as
	''' having no file yet and asks for one.
	''' </summary>
	Private itsFileName As String
	''' <summary>
	''' True for projects read by readTXTProject; writeProjectFile clears it after a successful XML
	''' write, and saveProject uses it to prompt on close and to rename the target to .apj.
	''' </summary>
	Private itsOldFormatFlag As Boolean

	Public Property fileName() As String
		Get
			Return itsFileName
		End Get
		Set(ByVal Value As String)
			itsFileName = Value
		End Set
	End Property

	Public Property isOldFormat() As Boolean
		Get
			Return itsOldFormatFlag
		End Get
		Set(ByVal Value As Boolean)
			itsOldFormatFlag = Value
		End Set
	End Property

	Public Sub New(ByVal n As String, Optional ByVal oldFormat As Boolean = False)
		fileName = n
		itsOldFormatFlag = oldFormat
	End Sub

End Class

''' <summary>
''' Root tree node of one project; the shared lookups below iterate MainTreeView.Nodes as project
''' nodes.
''' </summary>
Public Class APProjectNode
  Inherits APTreeNode

  Private itsProject As APProject
  Public ReadOnly Property project() As APProject
    Get
      Return itsProject
    End Get
  End Property

  Public Sub New(ByVal n As String, ByVal p As APProject)
    MyBase.New(n)
    itsProject = p
    ' Selected and unselected images are set to the same index so the icon does not change when
    ' the node is selected.
    SelectedImageIndex = 3
    ImageIndex = 3
  End Sub

  ''' <summary>
  ''' Writes the name and expansion state as attributes, then each direct child appends its own
  ''' element inside this one before the element is closed.
  ''' </summary>
  Public Overrides Sub writeNodeData(ByRef writeFile As XmlTextWriter)
    With writeFile
      .WriteStartElement("Project")
      .WriteAttributeString("ProjectName", Text)
      .WriteAttributeString("NodeExpanded", IsExpanded.ToString)

      ' The bar must already be set up with Maximum equal to the direct child count, as
      ' writeProjectFile does; otherwise the per-child increment can pass Maximum, which
      ' ProgressBar rejects.
      Dim itsPBar As ProgressBar = mainForm.mainProgressBar

      Dim theChildNode As APTreeNode

      For Each theChildNode In Nodes
        theChildNode.writeNodeData(writeFile)
        itsPBar.Value += 1
      Next

      .WriteEndElement()
      mainForm.closeMainProgressBar("")
    End With
  End Sub


#Region "Shared methods for manipulating project directories"

  ''' <summary>
  ''' The filter offers both formats, so readProject decides which reader to use; errors from the
  ''' dialog or the read are shown as an information message.
  ''' </summary>
  Public Shared Sub openExistingProject()
    Try
      With mainForm.OpenFileDialog1
        .Title = "Open Existing Project"
        .InitialDirectory = APEnvironment.defaultProjectDirectory
        .Filter = "Project files (*.apj; *.spj)|*.apj; *.spj"
        .FilterIndex = 1
        If .ShowDialog = DialogResult.OK Then
          readProject(.FileName, mainForm.MainTreeView)
        End If
      End With
    Catch ex As Exception
      issueMessage(ex.Message, MsgBoxStyle.Information, "SimController", 0)
    End Try
  End Sub

  ''' <summary>
  ''' The new project has no file path, so its first save opens a file dialog; on any failure the
  ''' error is shown and Nothing is returned.
  ''' </summary>
  Public Shared Function createNewProject(Optional ByVal projName As String = "New Project", Optional ByVal myParent As APTreeNode = Nothing) As APProjectNode
    Try
      Dim theNewNode As New APProjectNode(projName, New APProject("", False))
      insertAPTreeNode(theNewNode, myParent, False)
      Return theNewNode
    Catch ex As Exception
      issueMessage(ex.Message, MsgBoxStyle.Information, "SimController", 0)
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Items are appended for every top-level node; the preselected entry is the project that
  ''' contains the given node, or the first entry when that node has no project ancestor.
  ''' </summary>
  Public Shared Sub addProjectList(ByRef c As ComboBox, ByVal theSelectedNode As TreeNode)
    ' fills the given combo box with the list of projects
    Dim theProjectTree As TreeView = mainForm.MainTreeView

    Dim theNode As APTreeNode
    For Each theNode In theProjectTree.Nodes
      c.Items.Add(theNode.Text)
    Next

    ' Climbs from the selected node until a project node or the top of the tree is reached.
    While Not IsNothing(theSelectedNode) AndAlso Not TypeOf theSelectedNode Is APProjectNode
      theSelectedNode = theSelectedNode.Parent
    End While

    If c.Items.Count > 0 Then
      If IsNothing(theSelectedNode) Then
        c.SelectedIndex = 0
      Else
        c.SelectedItem = theSelectedNode.Text
      End If
    End If
  End Sub


  ''' <summary>
  ''' The name comes from the ProjectName attribute; if it is missing, reading its Value fails, the
  ''' error is swallowed, and the file path becomes the node text.
  ''' </summary>
  Public Shared Function createProjectNodeFromXmlNode(ByVal theFileName As String, ByVal theProjectElement As System.Xml.XmlElement) As APProjectNode

    Dim theProject As New APProject(theFileName, False)

    Dim theProjectNodeName As String = String.Empty
    Try
      theProjectNodeName = theProjectElement.Attributes("ProjectName").Value
    Catch ex As Exception
    End Try

    If theProjectNodeName = String.Empty Then theProjectNodeName = theFileName

    Return New APProjectNode(theProjectNodeName, theProject)

  End Function

  ''' <summary>
  ''' Strips the directory and extension and capitalises the first letter; for example,
  ''' "C:\sims\plant.apj" gives i = 8 and j = 13, trims to "C:\sims\plant" and returns "Plant".
  ''' </summary>
  Public Shared Function getProjectNameFromFileName(ByVal filename As String) As String
    Dim i, j As Integer
    Dim itsName As String = ""

    If Trim(filename) = "" Then Return (itsName)

    i = filename.LastIndexOf("\")
    ' Forward slashes are looked for only when there is no backslash; with neither, i ends up 0
    ' and the whole name is kept.
    If i < 0 Then i = filename.LastIndexOf("/")
    i += 1

    ' find out if the filename has an extension and remove if it does
    j = filename.LastIndexOf(".")
    ' j > 0 leaves a name that starts with its only dot, such as ".apj", unchanged; the expression
    ' below equals Substring(0, j).
    If j > 0 Then
      filename = filename.Substring(0, (filename.Length - (filename.Length - j)))
    End If

    ' A path ending in a separator yields an empty name, which readTXTProject replaces with the
    ' full path.
    If i < filename.Length Then
      itsName = filename.Substring(i, 1)
      itsName = itsName.ToUpper
      itsName += filename.Substring(i + 1, filename.Length - i - 1)
    End If
    Return (itsName)
  End Function

  ''' <summary>
  ''' Depth-first check of the node's own changed flag and then each child's subtree, stopping at
  ''' the first changed node; the call with an argument recurses rather than reading the result
  ''' variable.
  ''' </summary>
  Public Shared Function projectHasChanged(ByVal theNode As APTreeNode) As Boolean
    projectHasChanged = theNode.changed
    If Not projectHasChanged Then
      Dim theChildNode As APTreeNode
      For Each theChildNode In theNode.Nodes
        projectHasChanged = projectHasChanged(theChildNode)
        If projectHasChanged Then Exit For
      Next
    End If
  End Function

  ''' <summary>
  ''' Clears the changed flag on the whole subtree; writeProjectFile calls it only after the file
  ''' has been written.
  ''' </summary>
  Public Shared Sub resetProjectChanged(ByVal theNode As APTreeNode)
    If IsNothing(theNode) Then Exit Sub
    theNode.changed = False
    Dim theChildNode As APTreeNode
    For Each theChildNode In theNode.Nodes
      resetProjectChanged(theChildNode)
    Next
  End Sub


  ''' <summary>
  ''' Returns the nearest project node at or above the given node, or Nothing if the walk reaches
  ''' the top without one.
  ''' </summary>
  Public Shared Function getProjectNodeForMe(ByVal theNode As APTreeNode) As APTreeNode
    'gets this folder or project for the given node
    If IsNothing(theNode) OrElse TypeOf theNode Is APProjectNode Then Return theNode
    Return getProjectNodeForMe(theNode.Parent)
  End Function

  ''' <summary>
  ''' The project is removed only when closing its Excel windows returns Ok; the status text resets
  ''' once no projects remain.
  ''' </summary>
  Public Shared Sub closeProject(ByVal thenode As APTreeNode)
    thenode = getProjectNodeForMe(thenode)
    If IsNothing(thenode) Then Exit Sub
    If APExcel.closeAllExcelForTreeNode(thenode) = MsgBoxResult.Ok Then
      removeAPTreeNodeAndChildren(thenode)
      If mainForm.MainTreeView.Nodes.Count = 0 Then mainForm.setStatusBarText("Ready")
    End If
  End Sub

  ''' <summary>
  ''' Uses the Save action, which skips every close prompt, for each top-level node.
  ''' </summary>
  Public Shared Sub saveAllProjects(ByRef theTreeView As TreeView)
    Try
      Dim theChildNode As APTreeNode
      For Each theChildNode In theTreeView.Nodes
        saveProject(theChildNode, APProjectSaveAction.Save)
      Next
    Catch ex As Exception
      issueMessage(ex.Message, MsgBoxStyle.Information, "SimController", 0)
    End Try

  End Sub

  ''' <summary>
  ''' Returns Yes when the file was written or, on Closing, when there was nothing to save; Cancel
  ''' when the file dialog is cancelled or the chosen path is open in another project; No after an
  ''' error; any other prompt answer is returned unchanged.
  ''' </summary>
  Public Shared Function saveProject(ByVal theNode As APTreeNode, ByVal theAction As APProjectSaveAction) As MsgBoxResult
    '  saves the project to the same directory it was opened from.
    saveProject = MsgBoxResult.Yes
    Try
      theNode = getProjectNodeForMe(theNode)
      If IsNothing(theNode) Then Return MsgBoxResult.Yes

      Dim theProjNode As APProjectNode = CType(theNode, APProjectNode)
      Dim projectIsChanged As Boolean = projectHasChanged(theProjNode)


      ' Only the Closing action prompts; Save and SaveAs go straight to writing.
      If theAction = APProjectSaveAction.Closing Then
        If theProjNode.project.isOldFormat AndAlso projectIsChanged Then
          saveProject = MsgBox("Project: """ & theNode.Text & """ has been changed but not saved.  This project uses an old (.spj) format." & vbCr & _
          "Changes to this project can only be saved using the new 8.0 (.apj) format." & vbCr & vbCr & _
          "Do you want to save the project using the new format?", _
          MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.DefaultButton1, "Save Project?")
        ElseIf theProjNode.project.isOldFormat Then
          saveProject = MsgBox("Project: """ & theNode.Text & """ uses an old (.spj) format." & vbCr & _
          "Do you want to save the project using the new 8.0 (.apj) format?", _
          MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.DefaultButton1, "Save Project?")
        ElseIf projectIsChanged Then
          ' With auto-save on, a changed project in the current format is saved on close without
          ' asking.
          If APEnvironment.AutoSaveProjects Then
            saveProject = MsgBoxResult.Yes
          Else
            saveProject = MsgBox("Do you want to save the changes you made to """ & theNode.Text & """?", _
             MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.DefaultButton1, "Save Project?")
          End If
        Else
          Return saveProject
        End If
      End If

      ' Only a Yes answer, or a non-closing action, reaches the write.
      If saveProject = MsgBoxResult.Yes Then
        Dim reSelectFileName As Boolean = False
        Dim theFileName As String = theProjNode.project.fileName

        If theAction = APProjectSaveAction.SaveAs Then
          reSelectFileName = True
        ElseIf theFileName.Trim.Length < 4 Then
          reSelectFileName = True
        ElseIf theProjNode.project.isOldFormat Then
          ' Swaps the last four characters, so "C:\p\plant.spj" becomes "C:\p\plant.apj"; if that
          ' file already exists the user picks the path rather than overwriting it without asking.
          theFileName = theFileName.Substring(0, theFileName.Length - 4) & ".apj"
          If IO.File.Exists(theFileName) Then reSelectFileName = True
        End If

        If reSelectFileName Then
          Dim aDialog As New SaveFileDialog
          With aDialog
            .Title = "Select file name for project '" & theProjNode.Text & "':"
            .InitialDirectory = APEnvironment.defaultProjectDirectory
            .Filter = "Project files (*.apj)|*.apj"
            .FilterIndex = 1
            .FileName = theProjNode.Text & ".apj"

            Dim theDialogResult As DialogResult = .ShowDialog()
            If theDialogResult = DialogResult.OK Then
              theFileName = .FileName
            Else
              Return MsgBoxResult.Cancel
            End If
          End With

          Dim theProjectNode As APProjectNode
          For Each theProjectNode In mainForm.MainTreeView.Nodes
            ' Paths are compared after slash normalisation and lowercasing; the node being saved
            ' is skipped so it can overwrite its own file.
            If theProjectNode IsNot theProjNode AndAlso convertForwardToBackSlashes(theProjectNode.project.fileName).ToLower = convertForwardToBackSlashes(theFileName).ToLower Then
              MsgBox("The Project: " & theFileName & " is currently open, unable to overwrite.", MsgBoxStyle.Exclamation, "SimController")
              Return MsgBoxResult.Cancel
            End If
          Next

        End If

        ' The stored path changes only after every check has passed, so a cancelled save keeps the
        ' old path.
        theProjNode.project.fileName = theFileName
        writeProjectFile(theProjNode)
        mainForm.setStatusBarText(theProjNode.Text & " saved.")
      End If

    Catch ex As Exception
      issueMessage(ex.Message, MsgBoxStyle.Information, "SimController", 0)
      Return MsgBoxResult.No
    End Try

  End Function

  ''' <summary>
  ''' Does nothing for nodes that are not projects; on failure it closes the writer and rethrows,
  ''' leaving the changed and old-format flags set so saveProject can report the error.
  ''' </summary>
  Public Shared Sub writeProjectFile(ByVal theNode As APTreeNode)
    '  writes the project file

    If IsNothing(theNode) OrElse Not TypeOf theNode Is APProjectNode Then Exit Sub

    Dim theXMLWriter As XmlTextWriter = Nothing
    Dim theProjNode As APProjectNode = CType(theNode, APProjectNode)

    Try
      ' The maximum is the direct child count, matching the single increment per child in
      ' writeNodeData.
      mainForm.initMainProgressBar(theProjNode.Nodes.Count, "Writing file:  " & theProjNode.project.fileName)

      theXMLWriter = New XmlTextWriter(theProjNode.project.fileName, Nothing)

      With theXMLWriter
        .Indentation = 4
        .IndentChar = " "c
        .Formatting = Formatting.Indented

        .WriteStartDocument()
        .WriteComment("ZalvaNex AP Project File")

        theProjNode.writeNodeData(theXMLWriter)

        .WriteEndDocument()
        .Flush()
        .Close()
      End With

      ' Runs only after Close, so flags are cleared only when the whole document was written.
      resetProjectChanged(theProjNode)
      theProjNode.project.isOldFormat = False

    Catch ex As Exception
      If theXMLWriter IsNot Nothing Then theXMLWriter.Close()
      Throw
    End Try
  End Sub


  ''' <summary>
  ''' Matches on file path, not display name, ignoring case and slash direction.
  ''' </summary>
  Public Shared Function getProjectNode(ByVal projectName As String) As APProjectNode
    ' Goes through the list of existing project nodes and returns the node if we find it.
    ' Returns nothing if we didn't find it
    For Each theProjectNode As APProjectNode In mainForm.MainTreeView.Nodes
      If convertForwardToBackSlashes(theProjectNode.project.fileName).ToLower = convertForwardToBackSlashes(projectName).ToLower Then
        Return theProjectNode
      End If
    Next

    Return Nothing
  End Function

  ''' <summary>
  ''' Loads each path that is not open yet; an already-open one is selected unless the
  ''' run-model-then-exit flag is set.
  ''' </summary>
  Public Shared Sub readProjects(ByVal projectList As ArrayList)
    For Each projectName As String In projectList
      Dim node As APProjectNode = getProjectNode(projectName)
      If IsNothing(node) Then
        readProject(projectName, mainForm.MainTreeView)
      ElseIf Not runModelThenExit Then
        ' if the project was opened, select it in the tree
        mainForm.MainTreeView.SelectedNode = node
      End If
    Next
  End Sub


  ''' <summary>
  ''' The last three characters decide the format, in any case: "spj" uses the line reader, and
  ''' anything else is read as XML.
  ''' </summary>
  Public Shared Sub readProject(ByRef projectFileName As String, ByRef theTree As TreeView)
    '  opens the project file.
    ' if the project is already read in show it in the gui

    If Not IO.File.Exists(projectFileName) Then
      MsgBox("Unable to open project file: " & projectFileName, MsgBoxStyle.Exclamation, "SimController")
      Exit Sub
    End If

    Dim theProjectNode As APProjectNode = getProjectNode(projectFileName)
    ' if we found the project then show it in the UI and return
    If Not IsNothing(theProjectNode) Then
      mainForm.MainTreeView.SelectedNode = theProjectNode
      Exit Sub
    End If

    If projectFileName.Length > 4 AndAlso projectFileName.Substring(projectFileName.Length - 3).ToLower = "spj" Then
      readTXTProject(projectFileName, theTree)
    Else
      readXMLProject(projectFileName, theTree)
    End If

  End Sub

  ''' <summary>
  ''' The root element must be named Project, or the file is ignored without a message; the project
  ''' node is added to the tree before its children are read so they have a parent to attach to.
  ''' </summary>
  Public Shared Sub readXMLProject(ByRef projectFileName As String, ByRef theTree As TreeView)

    Dim xmlDoc As XmlDocument
    Dim projElement As Xml.XmlElement
    Dim projChildNode As XmlNode
    Dim projectIsExpanded As Boolean
    Dim theProjectNode As APProjectNode

    Try
      xmlDoc = New XmlDocument
      xmlDoc.Load(projectFileName)

      projElement = xmlDoc.DocumentElement
      If projElement.Name = "Project" Then
        theProjectNode = APProjectNode.createProjectNodeFromXmlNode(projectFileName, projElement)
        theTree.Nodes.Add(theProjectNode)
      Else
        Exit Sub
      End If

      ' Counts every child node of the root, and each one advances the bar once whatever its type.
      Dim bar As ProgressBar = mainForm.initMainProgressBar(projElement.ChildNodes.Count, "Reading file:  " & projectFileName)

      For Each projChildNode In projElement.ChildNodes
        readXmlProjectChildNode(projChildNode, theProjectNode)
        bar.Value += 1
      Next

      ' Converts the "True" or "False" text that writeNodeData wrote from IsExpanded.
      projectIsExpanded = CType(projElement.Attributes("NodeExpanded").Value, Boolean)
      If projectIsExpanded Then
        theProjectNode.Expand()
      Else
        theProjectNode.Collapse()
      End If

      mainForm.closeMainProgressBar("")

      theTree.SelectedNode = theProjectNode

    Catch ex As Exception
      MsgBox("Error while attempting to read project file: " & projectFileName, MsgBoxStyle.Critical, "SimController")
    End Try

  End Sub

  ''' <summary>
  ''' Dispatches on the element name; folders recurse with the folder as the new parent, and the
  ''' model creators receive the parent while their return values are not used here.
  ''' </summary>
  Public Shared Sub readXmlProjectChildNode(ByVal theXmlNode As XmlNode, ByVal theParentNode As APTreeNode)
    Dim theErrMsg As String = ""

    If theXmlNode.NodeType = XmlNodeType.Element Then
      Select Case theXmlNode.Name

        Case "Folder"
          Dim theFolderNode As APFolderNode = APFolderNode.createFolderNodeFromXmlNode(theParentNode, theXmlNode)
          Dim theFolderChildNode As XmlNode
          For Each theFolderChildNode In theXmlNode.ChildNodes
            readXmlProjectChildNode(theFolderChildNode, theFolderNode)
          Next
          ' A folder with no NodeExpanded attribute opens expanded; expansion is set after its
          ' children are added.
          Dim nodeIsExpanded As Boolean = CType(getAttribute(theXmlNode, "NodeExpanded", "True"), Boolean)
          If nodeIsExpanded Then
            theFolderNode.Expand()
          Else
            theFolderNode.Collapse()
          End If

        Case "Model"
          APModelNode.createModelNodeFromXmlNode(theParentNode, theXmlNode)

        Case "AutoModModel"
          AMModelNode.CreateModelNodeFromXmlNode(theParentNode, theXmlNode)

        Case Else
          theErrMsg &= "Unknown node type: " & theXmlNode.ToString & ". "

      End Select
    Else
      ' Any non-element child, such as an XML comment inside the Project element, produces its own
      ' message box.
      theErrMsg &= "Expected element: " & theXmlNode.ToString & ". "
    End If

    If theErrMsg.Length > 0 Then MsgBox("Errors reading node: " & vbCr & theErrMsg, MsgBoxStyle.Exclamation, "SimController")

  End Sub


  ''' <summary>
  ''' Reads the older format in two passes, counting lines for the progress bar and then parsing;
  ''' the first line must start with PICBUTTON, and only brace-delimited blocks whose first inner
  ''' line contains "Simulation" become model nodes.
  ''' </summary>
  Public Shared Sub readTXTProject(ByRef projectFileName As String, ByRef theTree As TreeView)
    ' reads a project file
    Dim projFile, NumElems, itsLineCount As Integer
    Dim itsNodeName As String
    Dim itsLine, itsKey As String
    ' model params
    Dim itsModelPath, itsModelName, itsModelComment, itsServer As String
    Dim itsModelLength As Single
    Dim itsRuntype As Integer

    If Not IO.File.Exists(projectFileName) Then
      MsgBox("Unable to open project file: " & projectFileName, MsgBoxStyle.Critical, "SimController")
      Exit Sub
    End If

    projFile = FileSystem.FreeFile()

    'open the project file
    Try
      FileSystem.FileOpen(projFile, projectFileName, OpenMode.Input)
      itsLine = LineInput(projFile)
      itsLineCount = 1

      ' make sure this is a valid project file by verifying the first line
      If Not itsLine.Substring(0, 9) = "PICBUTTON" Then
        FileClose(projFile)
        Exit Sub
      End If

      ' first count the number of lines to initialize the progress bar
      Do While Not EOF(projFile)
        itsLine = LineInput(projFile)
        itsLineCount += 1
      Loop
      ' Rewinds to the first byte, so the second pass rereads the PICBUTTON line, which is ignored
      ' because it is not "{".
      Seek(projFile, 1)

      Dim bar As ProgressBar = mainForm.initMainProgressBar(itsLineCount, "Reading file:  " & projectFileName)

      ' create a new project node
      itsNodeName = getProjectNameFromFileName(projectFileName)
      If itsNodeName = String.Empty Then itsNodeName = projectFileName

      Dim theNewProject As New APProject(projectFileName, True)
      Dim theProjectNode As New APProjectNode(itsNodeName, theNewProject)
      theTree.Nodes.Add(theProjectNode)

      ' Restarts the count so bar.Value follows the lines read and cannot pass the first-pass
      ' total.
      itsLineCount = 0
      Do While Not EOF(projFile)
        itsLine = LineInput(projFile)
        itsLineCount += 1
        bar.Value = itsLineCount
        If itsLine = "{" Then
          itsModelPath = ""
          itsModelName = ""
          itsModelLength = 0.0
          itsServer = "None"
          itsRuntype = 0
          itsModelComment = ""
          itsLine = LineInput(projFile)
          itsLineCount += 1
          If InStr(itsLine, "Simulation", CompareMethod.Text) > 0 Then
            Do
              ' The key is the text between the first character and the last tab; for
              ' "\tPROPMODEL\tplant" the tab is at 10, giving the key "PROPMODEL" and the value
              ' "plant".
              NumElems = itsLine.LastIndexOf(Chr(9))
              If NumElems > 1 AndAlso itsLine.Length > NumElems Then
                itsKey = itsLine.Substring(1, NumElems - 1)
                Select Case itsKey
                  Case "USERNAME"
                    itsModelPath = itsLine.Substring(NumElems + 1)
                  Case "PROPMODEL"
                    itsModelName = itsLine.Substring(NumElems + 1)
                  Case "PROPDAYS"
                    Try
                      ' A day count that cannot be parsed becomes 0 instead of ending the read.
                      itsModelLength = Convert.ToSingle(itsLine.Substring(NumElems + 1))
                    Catch
                      itsModelLength = 0.0
                    End Try
                  Case "PROPSERVER"
                    itsServer = itsLine.Substring(NumElems + 1)
                  Case "PROPRUNTYPE"
                    itsRuntype = convertStringToRunType(itsLine.Substring(NumElems + 1))
                  Case "PROPCOMM"
                    itsModelComment = itsLine.Substring(NumElems + 1)
                End Select
              End If
              itsLine = LineInput(projFile)
              itsLineCount += 1
            Loop Until itsLine = "}"
            ' Blocks without a model name are dropped; the path defaults to the name, and ".asd"
            ' is appended when it is absent in any case, so "plant" becomes "plant.asd".
            If Trim(itsModelName) <> String.Empty Then
              If Trim(itsModelPath) = String.Empty Then itsModelPath = itsModelName
              If InStr(itsModelName.ToLower, ".asd") = 0 Then itsModelName &= ".asd"

              Dim theModel As New APModel(itsModelPath, itsModelName, False)
              Dim theModelNode As New APModelNode(itsModelPath, theModel)
              With theModel
                .runLength = itsModelLength
                .server = itsServer
                .RunType = itsRuntype
                ' A comment of "break", ignoring case and spaces, turns on debug runs instead of
                ' being kept as the model comment.
                If Trim(itsModelComment.ToLower) = "break" Then
                  .runDebug = True
                Else
                  CType(theModel, SimModel).Comment = itsModelComment
                End If
              End With
              theProjectNode.Nodes.Add(theModelNode)
            End If
          End If
        End If
      Loop

      mainForm.closeMainProgressBar("")
      FileSystem.FileClose(projFile)

      theTree.SelectedNode = theProjectNode
      ' This format stores no expansion state, so the project is always shown expanded.
      theProjectNode.Expand()

    Catch
      ' Any failure, including a first line shorter than nine characters, ends in this message,
      ' and the file handle is closed without raising a further error.
      MsgBox("Unable to read project file: " & projectFileName & ".  The file may be empty or incomplete.", MsgBoxStyle.Exclamation, "SimController")
      Try
        FileSystem.FileClose(projFile)
      Catch
      End Try
    End Try
  End Sub

  ''' <summary>
  ''' Matching is exact and case-sensitive.
  ''' </summary>
  Public Shared Function convertStringToRunType(ByVal aRunType As String) As APRuntype
    Select Case aRunType
      Case "Named-Run"
        Return APRuntype.namedRun
      Case "Confidence Run"
        Return APRuntype.confidenceRun
      Case Else
        ' Empty or unrecognised run-type text maps to Standard.
        Return APRuntype.Standard
    End Select
  End Function

#End Region

End Class
