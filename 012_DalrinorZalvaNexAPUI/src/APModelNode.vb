Option Strict On
#Region " Imports "

Imports System.ComponentModel
Imports System.Drawing
Imports System.Xml
Imports System.IO

Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.Common.APAddIn
#End Region

''' <summary>
''' Contains TreeView node representing a APModel
''' </summary>
Partial Public Class APModelNode : Inherits APTreeNode
    ' Private member variables
    Private itsModel As APModel
    Private itsAlreadyWarnedFlag As Boolean
    ' The model form belonging to this node         
    Private itsModelForm As APModelForm

    ' Public accessors
    Public ReadOnly Property model() As APModel
        Get
            Return itsModel
        End Get
    End Property

    Public Property modelForm() As APModelForm
        Get
            Return itsModelForm
        End Get
        Set(ByVal Value As APModelForm)
            itsModelForm = Value
        End Set
    End Property

    Public Property alreadyWarned() As Boolean
        Get
            Return itsAlreadyWarnedFlag
        End Get
        Set(ByVal Value As Boolean)
            itsAlreadyWarnedFlag = Value
        End Set
    End Property

    ' Constructor
    Public Sub New(ByVal n As String, ByVal m As APModel)
        MyBase.New(n)
        itsModel = m
        itsModelForm = Nothing
        itsAlreadyWarnedFlag = False
        ' Runs before the node is added to any tree, so Parent is Nothing here and a model that is
        ' not flagged missing keeps the default colour.
        setLookOfModelNode()
        ' When the SelectedGraphsToBuild list is changed set the dirty flag
        AddHandler itsModel.GraphsToBuild.ListChanged, AddressOf SelectedGraphsToBuildChanged
        ' Edits to either graphs-to-build list set the changed flag, but ExcludedGraphs has no
        ' handler, so editing it does not.
        AddHandler itsModel.GlobalGraphsToBuild.ListChanged, AddressOf SelectedGraphsToBuildChanged
    End Sub

    ' APModelNode overrides the writeNodeData() method
    Overloads Overrides Sub writeNodeData(ByRef writeFile As XmlTextWriter)
        ' Each attribute here is read back by createModelNodeFromXmlNode under the same name.
        ' Renaming one on only one side loses that value on load, and the reader's default is used
        ' instead.
        With writeFile
            ' Write starting tag for Model
            .WriteStartElement("Model")
            .WriteAttributeString("ModelID", itsModel.ID)
            .WriteAttributeString("PathName", itsModel.PathName)
            ' Write Model attributes
            .WriteAttributeString("RunLength", itsModel.runLength.ToString())
            .WriteAttributeString("Server", itsModel.server)
            ' CStr on the enum gives its numeric value, which the loader turns back into the enum
            ' with CInt.
            .WriteAttributeString("RunType", CStr(itsModel.RunType))
            .WriteAttributeString("NamedRunName", itsModel.namedRunName)
            .WriteAttributeString("ConfRunName", itsModel.confRunName)
            .WriteAttributeString("NumberOfRuns", itsModel.numberOfRuns.ToString())
            .WriteAttributeString("SeedIncrement", itsModel.seedIncrement.ToString())
            .WriteAttributeString("RunDebug", itsModel.runDebug.ToString())
            .WriteAttributeString("RunTimeChecks", itsModel.runTimeChecks.ToString())
            .WriteAttributeString("BreakPoint", itsModel.breakPoint.ToString())
            .WriteAttributeString("Comment", itsModel.Comment)
            .WriteAttributeString("Description", itsModel.Description)
            .WriteAttributeString("EncodingFormat", itsModel.EncodingFormat)
            ' Save list of Excluded Graphs
            writeList(writeFile, "ExcludedGraphs", itsModel.ExcludedGraphs)
            ' Save list of Global Graphs To Build
            writeList(writeFile, "GlobalGraphsToBuild", itsModel.GlobalGraphsToBuild)
            ' Save list of Graphs To Build
            writeList(writeFile, "GraphsToBuild", itsModel.GraphsToBuild)
            ' Write RuntimeGraphs flag
            .WriteElementString("RuntimeGraphOption", CStr(itsModel.RuntimeGraphs))
            ' Write ending tag for Model 
            .WriteEndElement()
        End With
    End Sub


    ''' <summary>
    ''' An empty list writes no element at all. ReadIntoList treats a missing element as nothing to
    ''' add, so the round trip still holds.
    ''' </summary>
    Private Sub writeList(ByRef writeFile As XmlTextWriter, ByVal name As String, ByVal list As IList)
        Dim item As String
        Dim writer As XmlTextWriter
        If list.Count > 0 Then
            writer = writeFile
            writer.WriteStartElement(name)
            For Each item In list
                writer.WriteElementString("Item", item)
            Next
            writer.WriteEndElement()
            writer = Nothing
        End If
    End Sub
    ' Public instance methods
    Public Sub setLookOfModelNode()
        ' If the model doesn't exist and this is not a
        ' new model node, set the Model node color to red
        If Not (itsModel.IsNewModel) AndAlso Not (itsModel.Exists) Then
            ' Red with image 6 marks a model that is not new and whose file does not exist. A new
            ' model is never flagged, even if its file is absent.
            ForeColor = Color.Red
            SelectedImageIndex = 6
            ImageIndex = 6
        Else
            ' A node that is not yet in a tree has no parent, so its colour is left unchanged.
            If Not IsNothing(Parent) Then
                ForeColor = Parent.ForeColor
            End If
            SelectedImageIndex = 7
            ImageIndex = 7
        End If
    End Sub

    Private Sub SelectedGraphsToBuildChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
        changed = True
    End Sub

    ' Public shared methods
    Public Shared Sub openOrCreateModel(ByVal openFlag As Boolean, _
                                        ByVal theParentNode As APTreeNode)
        ' Shows the open/create dialog and, on OK, adds a model node under the chosen project. Any
        ' exception is shown to the user as a message and not rethrown.
        Dim theCreateModelDlg As New APOpenModelForm(openFlag)
        Dim modelName As String
        Try
            ' Display dialog box
            With theCreateModelDlg
                ' Add the names of all project nodes to the combobox.
                APProjectNode.addProjectList(.cboProject, theParentNode)

                ' Clear ID   
                .txtModelID.Text = ""
                ' Invoked from the File Open pulldown menu. 
                If openFlag Then
                    ' Set the window caption to Open Model
                    .Text = "Open Existing Model"
                    ' Clear the model path.
                    .txtModelPath.Text = ""
                    ' Allow user to specify the model name after the model is selected.
                    .txtModelName.ReadOnly = True
                    .txtModelID.Enabled = False
                    .cboProject.Enabled = False
                    .cmdOK.Enabled = False
                    .txtModelPath.Select()
                    ' Invoked by createModel  - called from Project PopUp menu.
                Else
                    .Text = "Create New Model"
                    ' Initialize the default model path.
                    .txtModelPath.Text = APEnvironment.DefaultAPModelDirectory
                    ' Disable ID textbox
                    .txtModelID.Enabled = False
                    .cboProject.Enabled = False
                    ' Prevent the user from typing the path name.
                    .txtModelPath.ReadOnly = True
                    .cmdOK.Enabled = False
                    ' Pre-select name so that it is ready for edit.
                    .txtModelName.Select()
                End If

                ' disable OK button until Model Server and Project are selected
                .controlsEnabled = False
                If .ShowDialog() = DialogResult.OK Then
                    If Trim(.txtModelPath.Text) = "" Then Exit Sub
                    Dim fileSuffix As Integer
                    ' The path is accepted only when ".asd", in any case, is its last four
                    ' characters. For "C:\Models\Line.asd" (18 characters), LastIndexOf gives 14,
                    ' which equals 18 - 4.
                    fileSuffix = .txtModelPath.Text.ToLower.LastIndexOf(".asd")
                    If fileSuffix < 0 OrElse fileSuffix <> .txtModelPath.Text.Length - 4 Then
                        MsgBox("The specified path '" & .txtModelPath.Text & _
                            "' is not valid." & ControlChars.Cr & _
                            "The model will not be added to the project.", MsgBoxStyle.OkOnly, "Invalid Model Path")
                        Exit Sub
                    End If
                    ' Use the ModelID if specified; if not, use the model path
                    If Trim(.txtModelID.Text) = "" Then
                        ' If no ID is typed, the full path becomes the model name.
                        modelName = .txtModelPath.Text
                    Else
                        modelName = .txtModelID.Text
                    End If
                    ' Use the model name and path specified in the dialog
                    Dim m As New APModel(modelName, .txtModelPath.Text, Not openFlag)

                    ' The node is labelled with m.ID, not with modelName.
                    Dim ABN As New APModelNode(m.ID, m)
                    ' Open the model in the model editor
                    If Not openFlag Then
                        ' A new model is added only if the model editor opens. If it fails, the
                        ' dialog is disposed and no node is inserted.
                        If Not APExcel.OpenModelEditor(ABN, APAddIn.OLEAction.IMPORT) Then
                            ' Close the dialog box
                            .Dispose()
                            Exit Sub
                        End If
                    End If

                    ' Select the project to which the new model was added by
                    ' searching for the node with the same name as the project selected
                    ' in the combobox.
                    If .cboProject.Text <> "" Then
                        ' Check if model is being created from currently selected project or from menu option on main form
                        If IsNothing(theParentNode) OrElse _
                            APProjectNode.getProjectNodeForMe(theParentNode).Text <> .cboProject.Text Then

                            ' Model is being invoked from  main menu or Open project popup window - 
                            ' so Parent is not known. Find the Project node to which the model is being added.
                            theParentNode = Nothing
                            Dim theProjNode As APTreeNode
                            ' Search through all top-level node's to find the project the model is  
                            ' being added to.
                            For Each theProjNode In mainForm.MainTreeView.Nodes
                                ' Projects are matched by node text, and the loop has no Exit For,
                                ' so the last top-level node with that name wins.
                                If theProjNode.Text = .cboProject.Text Then
                                    theParentNode = theProjNode
                                End If
                            Next
                            ' If no project with the specified name is found - then a new project is created.
                            If IsNothing(theParentNode) Then
                                ' If no project has that name, a new project is created to hold
                                ' the model.
                                theParentNode = APProjectNode.createNewProject(.cboProject.Text, Nothing)
                            End If
                        End If
                    End If

                    ' If the project box was empty, theParentNode is still whatever the caller
                    ' passed, which may be Nothing.
                    insertAPTreeNode(ABN, theParentNode, False)
                End If
                ' Close the dialog box
                .Dispose()
            End With
        Catch ex As Exception
            issueMessage(ex.Message, MsgBoxStyle.Information, "SimController", 0)
        Finally
            theCreateModelDlg.Dispose()
        End Try
    End Sub

    Public Shared Sub createDefaultModelNode(ByVal theASDPath As String, _
                                             ByVal theParentNode As APTreeNode, _
                                             ByVal topMost As Boolean)
        ' The path serves as both ID and path name, and the model is not marked new, so a missing
        ' file shows the node in red.
        Dim topModel As New APModel(theASDPath, theASDPath, False)
        Dim theModelNode As New APModelNode(topModel.ID, topModel)
        insertAPTreeNode(theModelNode, theParentNode, topMost)
    End Sub

    Public Shared Function createModelNodeFromXmlNode(ByRef theParentNode As APTreeNode, _
                                                      ByVal theXmlNode As XmlNode) As APModelNode

        ' Create the APModel associated with this node
        Dim modelID As String = getAttribute(theXmlNode, "ModelID", "")
        Dim modelPath As String = getAttribute(theXmlNode, "PathName", "")
        ' A missing attribute falls back to the default given below. A value that is present but
        ' not convertible makes CSng, CInt, CLng or CBool throw, and nothing in this method
        ' catches it.
        Dim theModel As New APModel(modelID, modelPath, False)
        ' The lists are filled before the APModelNode is constructed. Its ListChanged handlers are
        ' not attached yet, so loading does not set the changed flag.
        With theModel
            .runLength = CSng(getAttribute(theXmlNode, "RunLength", "0"))
            .server = getAttribute(theXmlNode, "Server", "None")
            .RunType = CType(CInt(getAttribute(theXmlNode, "RunType", "0")), APRuntype)
            .namedRunName = getAttribute(theXmlNode, "NamedRunName", "Default")
            .confRunName = getAttribute(theXmlNode, "ConfRunName", "DefaultConf")
            .numberOfRuns = CInt(getAttribute(theXmlNode, "NumberOfRuns", "5"))
            .seedIncrement = CLng(getAttribute(theXmlNode, "SeedIncrement", "1003141"))
            .runDebug = CBool(getAttribute(theXmlNode, "RunDebug", "False"))
            .runTimeChecks = CBool(getAttribute(theXmlNode, "RunTimeChecks", "False"))
            .breakPoint = CBool(getAttribute(theXmlNode, "BreakPoint", "False"))
            .Comment = getAttribute(theXmlNode, "Comment", "")
            .Description = getAttribute(theXmlNode, "Description", "")
            .EncodingFormat = getAttribute(theXmlNode, "EncodingFormat", APEnvironment.EncodingFormat)
            ' Read in a list of Excluded Graphs from the XML Data
            ReadIntoList(theXmlNode.Item("ExcludedGraphs"), .ExcludedGraphs)
            ' Read in a list of Global Graphs To Build data from the XML Data
            ReadIntoList(theXmlNode.Item("GlobalGraphsToBuild"), .GlobalGraphsToBuild)
            ' Read in a list of Selected Graphs To Build from the XML Data
            ReadIntoList(theXmlNode.Item("GraphsToBuild"), .GraphsToBuild)
            ' Select which graphs are being run
            .RuntimeGraphs = CType(CInt(getElement(theXmlNode, "RuntimeGraphOption", "0")), RuntimeGraphs)
        End With
        ' Save it in the TreeView widget
        Dim theModelNode As New APModelNode(modelID, theModel)
        ' Add it to the parent node
        theParentNode.Nodes.Add(theModelNode)
        Return theModelNode
    End Function

    ''' <summary>
    ''' Only child elements named Item, in any case, are copied, in document order. An exception
    ''' from Add is swallowed, so one rejected entry does not stop the rest. A Nothing element
    ''' leaves the list as it was.
    ''' </summary>
    Private Shared Sub ReadIntoList(ByVal xmlData As XmlElement, ByVal list As IList)
        If Not IsNothing(xmlData) Then
            For Each eachNode As XmlNode In xmlData
                If String.Compare(eachNode.Name, "Item", True) = 0 Then
                    Try
                        list.Add(eachNode.InnerText)
                    Catch ex As Exception
                        ' Ignore potential duplicates.
                    End Try
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Yes removes the node of a missing model, and OK points the node at another file. Cancel, or
    ''' a chosen file that does not exist, changes nothing.
    ''' </summary>
    Public Shared Sub FixMissingModel(ByVal theModelNode As APModelNode)
        ' If there is no Model control passed in, return
        If IsNothing(theModelNode) Then Exit Sub

        ' No need to fix a model that exists
        If theModelNode.model.Exists Then Exit Sub
        Dim ALM As New APLocateModel(True)
        ' Make the system beep since something needs attention
        Beep()
        Dim locateResult As DialogResult = ALM.ShowDialog()

        If locateResult = DialogResult.Yes Then
            ' don't want to ask about removal twice...
            removeTreeNode(CType(theModelNode, APTreeNode), False)
        ElseIf locateResult = DialogResult.OK Then
            If File.Exists(ALM.txtModel.Text) Then
                ' make sure the .asd is used, not any other similar extension
                Dim tempPath As String = ALM.txtModel.Text.ToLower, fileSuffix As Integer, asdPath As String
                ' The cut is made at the last ".asd" and keeps the original case, so
                ' "C:\M\Plant.asdx" becomes "C:\M\Plant.asd". A match at index 0 is not accepted.
                fileSuffix = tempPath.LastIndexOf(".asd")
                If fileSuffix > 0 Then
                    ' Strip off the suffix since we'll add it again later
                    asdPath = ALM.txtModel.Text.Substring(0, fileSuffix)
                Else
                    If tempPath.EndsWith(".xmd") Then
                        ' This path is built from the lowercased copy, so "C:\M\Plant.XMD" is
                        ' stored as "c:\m\plant.asd".
                        asdPath = tempPath.Substring(0, tempPath.Length - ".xmd".Length)
                    ElseIf tempPath.EndsWith(".xmdx") Then
                        asdPath = tempPath.Substring(0, tempPath.Length - ".xmdx".Length)
                    Else
                        MsgBox("The Selected file is not a valid model.  Unable to complete update.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "SimController")
                        ALM.Dispose()
                        Exit Sub
                    End If
                End If
                asdPath &= ".asd"
                ' The new path is stored and the node marked changed before its look, the menus,
                ' any open form and the CreateAnalysis model are refreshed from it.
                theModelNode.model.PathName = asdPath
                theModelNode.changed = True
                theModelNode.setLookOfModelNode()
                ' Make sure menu options are corrected if they could be affected
                mainForm.EnableEditAndImport(theModelNode)
                ' Fix the path in the model form box if it's already open
                If Not IsNothing(theModelNode.modelForm) Then
                    theModelNode.modelForm.txtModel.Text = asdPath
                End If
                ' Try to activate the model in CreateAnalysis if possible
                mainForm.ActivateSelectedZalvaNexAPModel(theModelNode)
            End If
        End If
        ALM.Dispose()
        ALM = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds the extension list from scratch on each call. If modelForm is Nothing, the outer
    ''' Catch swallows the error and nothing is shown.
    ''' </summary>
    Public Shared Sub PopulateExtensionList(ByVal theModelNode As APModelNode)
        Try
            With theModelNode.modelForm.lstExtensions
                Dim theExtensionInfo As APExtensionInfo = Nothing
                Dim theListItem As ListViewItem = Nothing
                .BeginUpdate()
                .Items.Clear()
                Try
                    For Each extensionName As String In theModelNode.model.OptionsDef.ExtensionList.Keys
                        theExtensionInfo = CType(theModelNode.model.OptionsDef.ExtensionList(extensionName), APExtensionInfo)
                        ' Add to the ListView
                        theListItem = .Items.Add(theExtensionInfo.Name)
                        ' The path column is filled only when a path is given.
                        If theExtensionInfo.Path <> String.Empty Then
                            ' If path given, then add it
                            theListItem.SubItems.Add(theExtensionInfo.Path)
                        End If

                        ' Red marks an extension that does not exist, on the item and on each of
                        ' its subitems.
                        If Not theExtensionInfo.Exists Then
                            theListItem.ForeColor = Color.Red
                            For Each itm As ListViewItem.ListViewSubItem In theListItem.SubItems
                                itm.ForeColor = theListItem.ForeColor
                            Next
                        End If
                    Next
                Catch ex As Exception
                    Return
                End Try

                .EndUpdate()
            End With
        Catch
        End Try
    End Sub

    ' Search a project to see if it has a model with the given name
    Public Shared Function getModelNode(ByVal modelName As String, Optional ByVal projectList As ArrayList = Nothing) As APModelNode
        ' Without a project list, every top-level node is cast to APProjectNode, so the root of
        ' the tree must hold only projects. With a list, names that do not resolve are skipped,
        ' and the first project in list order that holds a match wins. Returns Nothing when
        ' nothing matches.
        Dim theModelNode As APModelNode, theProjectNode As APProjectNode, r As APModelNode = Nothing
        If IsNothing(projectList) Then
            For Each theProjectNode In mainForm.MainTreeView.Nodes
                theModelNode = getModelNodeFromProject(modelName, theProjectNode)
                If Not IsNothing(theModelNode) Then
                    r = theModelNode
                    Exit For
                End If
            Next
        Else
            Dim projectName As String
            For Each projectName In projectList
                theProjectNode = APProjectNode.getProjectNode(projectName)
                If Not IsNothing(theProjectNode) Then
                    theModelNode = getModelNodeFromProject(modelName, theProjectNode)
                    If Not IsNothing(theModelNode) Then
                        r = theModelNode
                        Exit For
                    End If
                End If
            Next
        End If
        Return r
    End Function

    ''' <summary>
    ''' The search is depth-first and checks a node's children before the node itself, so a matching
    ''' submodel under a model node is returned ahead of that model. Matching ignores case and tries
    ''' the ID first, then the path.
    ''' </summary>
    Public Shared Function getModelNodeFromProject(ByVal theModelName As String, _
            ByVal theProjectsNode As APTreeNode) As APModelNode
        Dim theModelNode As APModelNode, treeNode As APTreeNode, r As APModelNode = Nothing
        For Each treeNode In theProjectsNode.Nodes
            ' Recursively check to see if this model is a submodel in a composite model
            theModelNode = getModelNodeFromProject(theModelName, treeNode)
            ' Have we found a model?
            If Not IsNothing(theModelNode) Then
                r = theModelNode
                Exit For
            ElseIf TypeOf (treeNode) Is APModelNode Then
                ' It's a model node, check for a match with path name or Model ID
                theModelNode = CType(treeNode, APModelNode)

                With theModelNode
                    If .model.ID.ToLower = theModelName.ToLower Then
                        ' Found a matching model ID
                        r = theModelNode
                        Exit For
                    ElseIf .model.PathName.ToLower = theModelName.ToLower Then
                        ' Found a matching model path
                        r = theModelNode
                        Exit For
                    End If
                End With
            End If
        Next
        Return r
    End Function

End Class
