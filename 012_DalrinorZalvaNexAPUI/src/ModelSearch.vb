Imports System.IO
Imports Dalrinor.ZalvaNexAP.Common
Public Class ModelSearch

    Private MySearchThread As Threading.Thread = Nothing
    Private MyAutoModExe As AMExecutable = AMEnvironment.SelectedAutoMod

    Private Delegate Function GetString() As String
    Private Delegate Function GetBoolean() As Boolean
    Private Delegate Sub FinishSearchDelegate(ByVal theNode As APTreeNode)
    Private Delegate Sub UpdateSearchProgressDelegate(ByVal theSubDir As String)
    Private Const SearchText As String = "Searching:" & vbCrLf

    ''' <summary>
    ''' Shared, so the chosen model type and last path are remembered across instances of this
    ''' dialog for the life of the process.
    ''' </summary>
    Private Shared MyDefaultSearchType As ModelSearchType = ModelSearchType.Indeterminate
    Private Shared MyLastSearchPath As String = String.Empty

    Public Enum ModelSearchType
        ZalvaNexAP
        AutoMod
        Indeterminate
    End Enum

    Public Shared Property DefaultSearchType() As ModelSearchType
        Get
            Return MyDefaultSearchType
        End Get
        Set(ByVal Value As ModelSearchType)
            MyDefaultSearchType = Value
        End Set
    End Property

    Private Shared Property LastSearchPath() As String
        Get
            Return MyLastSearchPath
        End Get
        Set(ByVal Value As String)
            MyLastSearchPath = Value
        End Set
    End Property


    Public Sub New(ByVal theImageList As ImageList)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add other initialization after InitializeComponent() is called.

        Call APProjectNode.AddProjectList(cboProject, mainForm.MainTreeView.SelectedNode)

        ' With no existing projects, a default name is filled in so that Search can be enabled.
        If cboProject.Items.Count = 0 Then
            cboProject.Text = "New Project"
        End If

        If MDIChildWindowstate = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Maximized
        End If

        ' The searching label lies over the preview tree, so it takes the tree's background color.
        lblSearching.BackColor = tvModels.BackColor


        tvModels.ImageList = theImageList

        ' With Indeterminate, neither radio button is checked, so Search stays disabled until the
        ' user picks one.
        If DefaultSearchType = ModelSearchType.ZalvaNexAP Then
            rdoZalvaNexAP.Checked = True
        ElseIf DefaultSearchType = ModelSearchType.AutoMod Then
            rdoAutoMod.Checked = True
        End If

        FolderBrowserDialog1.Description = "Select Path to Search"
        txtPath.Text = LastSearchPath

    End Sub
    Private Sub cboProject_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProject.TextChanged
        EnableSearch()
    End Sub

    Private Sub cboProject_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProject.SelectedIndexChanged
        EnableSearch()
    End Sub

    Private Sub txtPath_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtPath.TextChanged
        EnableSearch()
    End Sub

    Private Sub ModelSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' KeyPreview lets the form see Enter before the focused control. Enter starts a search
        ' only when Search is enabled.
        If ((e.KeyCode = Keys.Enter) AndAlso btnSearch.Enabled) Then
            e.Handled = True
            Call btnSearch_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If ((txtPath.Text <> String.Empty) AndAlso Directory.Exists(txtPath.Text)) Then
            FolderBrowserDialog1.SelectedPath = txtPath.Text
        Else
            FolderBrowserDialog1.SelectedPath = LastSearchPath
        End If
        If (FolderBrowserDialog1.ShowDialog() = DialogResult.OK) Then
            txtPath.Text = FolderBrowserDialog1.SelectedPath
            LastSearchPath = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' Inputs are disabled before the thread starts, so the values the worker reads through
        ' Invoke cannot change during the search.
        Call EnableDisableControlsForSearch(False)
        ' The first progress update from the recursion comes only after 20 directories, so the
        ' root path is shown at once.
        Call UpdateSearchProgress(txtPath.Text)
        Call StartModelSearchThread()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Call InsertSearchResultsIntoMainTreeView()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            If (Not IsNothing(MySearchThread)) Then
                ' Abort raises ThreadAbortException in the worker; the inner search catch blocks
                ' cannot stop it, since the runtime re-raises it at the end of each catch, so it
                ' reaches the outer handler in the search sub.
                MySearchThread.Abort()
            End If
        Catch ex As Exception
        End Try

        Me.Close()

    End Sub

    Private Sub rdoAPorAM_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rdoZalvaNexAP.CheckedChanged, rdoAutoMod.CheckedChanged
        If rdoZalvaNexAP.Checked Then
            DefaultSearchType = ModelSearchType.ZalvaNexAP
        ElseIf rdoAutoMod.Checked Then
            DefaultSearchType = ModelSearchType.AutoMod
        End If
        If IsNothing(MySearchThread) Then Call EnableSearch()
    End Sub

    Private Sub tvmodels_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles tvModels.ItemDrag
        ' DoDragDrop does not return until the drop is done; Activate then brings focus back to
        ' this dialog.
        DoDragDrop(e.Item, DragDropEffects.Move)
        Activate()
    End Sub

    Private Sub EnableSearch()
        Try
            ' The preview root is the project node, so its text follows the combo box. That text
            ' decides which main-tree project is merged into on OK.
            If (tvModels.GetNodeCount(False) > 0) Then
                tvModels.Nodes.Item(0).Text = cboProject.Text
            End If
            ' Any change to the inputs hides a leftover "No Models Found." message.
            lblSearching.Visible = False
            ' Search needs a project name, an existing path longer than 2 characters, and a chosen
            ' model type. An Indeterminate type keeps it off.
            btnSearch.Enabled = ((ProjectName() <> String.Empty) AndAlso (txtPath.Text.Length > 2) AndAlso Directory.Exists(txtPath.Text) AndAlso (DefaultSearchType <> ModelSearchType.Indeterminate))
        Catch ex As Exception
            btnSearch.Enabled = False
        End Try
    End Sub

    Private Sub EnableDisableControlsForSearch(ByVal EnabledFlag As Boolean)
        cboProject.Enabled = EnabledFlag
        txtFolder.Enabled = EnabledFlag
        chkPreserveDir.Enabled = EnabledFlag
        txtPath.Enabled = EnabledFlag
        btnBrowse.Enabled = EnabledFlag
        btnSearch.Enabled = EnabledFlag
        lblSearching.Visible = Not EnabledFlag

        ' Old results are cleared and OK is disabled while searching, so stale results cannot be
        ' inserted.
        If (Not EnabledFlag) Then
            btnOK.Enabled = EnabledFlag
            tvModels.BeginUpdate()
            tvModels.Nodes.Clear()
            tvModels.EndUpdate()
        End If

    End Sub

    Private Sub StartModelSearchThread()

        If (IsAPSearch()) Then
            MySearchThread = New Threading.Thread(New Threading.ThreadStart(AddressOf ZalvaNexAPModelSearch))
        Else
            MySearchThread = New Threading.Thread(New Threading.ThreadStart(AddressOf AutoModModelSearch))
        End If

        ' As a background thread the search will not keep the process alive once the dialog and
        ' application close.
        MySearchThread.IsBackground = True
        MySearchThread.Start()
    End Sub

    Private Sub AutoModModelSearch()
        Try
            Dim ProjName As String = ProjectName()
            Dim TheFolderName As String = FolderName()
            Dim PreserveDir As Boolean = UseDirectoryStructure()
            Dim TheProject As APProjectNode = New APProjectNode(ProjName, New APProject(String.Empty, False))
            TheProject.Tag = "ModelSearch"
            Dim TargetNode As APTreeNode = TheProject
            Dim Results As APTreeNode = Nothing
            Dim DirCount As Long = 0

            ' If the user has given us a model folder name, insert a new folder node here
            If (TheFolderName <> String.Empty) Then
                Dim TheFolder As APFolderNode = New APFolderNode(TheFolderName)
                TheFolder.changed = True
                TheProject.Nodes.Add(TheFolder)
                TargetNode = TheFolder
            End If

            ' OK, now search for models...
            ' If we are restoring the Directory structure, recurse down all subdirectories and 
            ' Create a subtree of the model directory structure and drop it into our target node
            If (PreserveDir) Then
                Results = SearchPathForAutoModModels(SearchPath(), TargetNode, PreserveDir, DirCount)
                If (Not IsNothing(Results)) Then
                    TargetNode.Nodes.Add(Results)
                End If

                ' IF our search root node happens to be a model directory in the first place...
                If IsAutoModModelDir(SearchPath()) Then
                    Dim TheModel As New AMModel(AMPath.GetModelName(SearchPath), AMPath.GetBasePath(SearchPath), False)
                    Dim AMTN As AMModelNode = New AMModelNode(TheModel.ID, TheModel)
                    AMTN.changed = True
                    TargetNode.Nodes.Add(AMTN)
                End If
            Else
                ' Otherwise, search for model directories and insert them one by one
                Call SearchPathForAutoModModels(SearchPath(), TargetNode, PreserveDir, DirCount)
            End If

            ' No Results Found.  No Need to Update results
            If (TargetNode.GetNodeCount(False) <= 0) Then
                TheProject = Nothing
            End If

            ' Update results
            Call FinishSearch(TheProject)
        Catch ex As Exception
            ' A search cancelled with Abort ends here silently, and FinishSearch is never called
            ' for it.
            If (TypeOf (ex) Is System.Threading.ThreadAbortException) Then
                'Fine.  The thread needed to be aborted so don't display any errors
            Else
                MsgBox(ex.Message, MsgBoxStyle.Critical, "SimController")
            End If
        End Try
    End Sub

    Private Function SearchPathForAutoModModels(ByVal thePath As String, ByVal theParentNode As APTreeNode, ByVal AddDirFolders As Boolean, ByRef DirCount As Long) As APTreeNode
        Try
            If (AddDirFolders) Then
                ' Create a new APTreeNode and recurse down the directory structure
                ' using the DirectoryNode as the parent

                ' If thePath is "D:\A\B\C\D" we need to add folder "D" to "C" if "D" is a model directory,
                ' but only if "D" is a model folder, or has any  subordinates that are.
                ' To do thise recursively, we must attempt to add folder "D" to "C" to make subordinate folders
                ' aware of it's existence.  To do this, give the subdir search routine "D" as a starting point
                ' This ensures that if "D" is a model directory, it will not be ignored
                ' The risk is, using this logic, we will add "C" folder, when perhaps "C" is not a model folder.
                ' To avoid this, we test to see if "C" is a model folder.  If it is not a model folder,
                ' then we should go back to the parent and see if "B" is a model folder and so on, all
                ' the way back to the root to remove an unneccessary foldr folders.
                ' This algorithm has the possibility of adding a ton of unnecessary folders.

                Dim theDir As String = Path.GetFileName(thePath)

                ' Trap for root drive (ie. C:\ or D:\ or F:\)...
                If (Trim(theDir) = String.Empty) Then theDir = thePath
                Dim theFolder As APFolderNode = New APFolderNode(theDir)
                theFolder.changed = True
                Dim FolderHasSubs As Boolean = False
                Dim ResultNode As APTreeNode = Nothing
                ' If listing fails, for example on a folder that cannot be read, the catch returns
                ' Nothing and this whole folder and everything found below it are dropped. The
                ' caller still tests this directory itself as a model.
                Dim dirs() As String : dirs = Directory.GetDirectories(thePath)

                ' Update every 20 directories
                DirCount += 1
                ' DirCount is passed ByRef through the whole recursion, so the label shows the
                ' 20th, 40th, 60th... directory visited, whatever its depth.
                If (DirCount Mod 20 = 0) Then Call UpdateSearchProgress(thePath)

                For Each dir As String In dirs
                    ResultNode = SearchPathForAutoModModels(dir, theParentNode, AddDirFolders, DirCount)
                    If (Not IsNothing(ResultNode)) Then
                        ResultNode.changed = True
                        theFolder.Nodes.Add(ResultNode)
                        FolderHasSubs = True
                    End If

                    ' If we find a model folder, add the model node as well.
                    If (IsAutoModModelDir(dir)) Then
                        Dim TheModel As New AMModel(AMPath.GetModelName(dir), AMPath.GetBasePath(dir), False)
                        Dim AMTN As AMModelNode = New AMModelNode(TheModel.ID, TheModel)
                        AMTN.changed = True
                        theFolder.Nodes.Add(AMTN)
                        FolderHasSubs = True
                    End If
                Next

                ' Only add the folder if it has sub trees (meaning the subdir contains or is eventually a model folder)
                If FolderHasSubs Then
                    ' A folder node is returned only when something was found below it, so empty
                    ' branches never reach the tree. A model directory with model subfolders gets
                    ' a folder node and a model node side by side.
                    Return theFolder
                Else
                    Return Nothing
                End If

            Else

                Dim dirs() As String : dirs = Directory.GetDirectories(thePath)

                ' Update every 20 directories
                DirCount += 1
                If (DirCount Mod 20 = 0) Then Call UpdateSearchProgress(thePath)

                ' In flat mode children are searched before the directory itself, so models are
                ' added directly under theParentNode in depth-first order. The return value is not
                ' needed by callers.
                For Each dir As String In dirs
                    SearchPathForAutoModModels(dir, theParentNode, AddDirFolders, DirCount)
                Next

                ' If thePath is a model directory, create a model node and add it to the parent
                If IsAutoModModelDir(thePath) Then
                    Dim TheModel As New AMModel(AMPath.GetModelName(thePath), AMPath.GetBasePath(thePath), False)
                    Dim AMTN As AMModelNode = New AMModelNode(TheModel.ID, TheModel)
                    AMTN.changed = True
                    theParentNode.Nodes.Add(AMTN)
                End If

                Return theParentNode
            End If
        Catch ex As Exception
            ' In flat mode models added before the exception stay under theParentNode, and only
            ' the rest of this branch is skipped.
            Return Nothing
        End Try

    End Function

    Private Function IsAutoModModelDir(ByVal thePath As String) As Boolean

        ' A folder holding both .AMO and .MOD counts as a directory model only if it is not an
        ' archive path, because a directory model must not have an .AMO file.
        If AMPath.IsARCPath(thePath) AndAlso File.Exists(AMPath.GetAMOFileName(thePath)) Then
            'If archive, has to have .AMO file
            Return True
        ElseIf AMPath.IsDIRPath(thePath) AndAlso (Not File.Exists(AMPath.GetAMOFileName(thePath))) AndAlso File.Exists(AMPath.GetMODFileName(thePath)) Then
            'If DIR model, needs .MOD and does not have .AMO
            Return True
        End If
        Return False
    End Function

    Private Function IsZalvaNexAPModelDir(ByVal thePath As String) As Boolean
        ' EndsWith here is case-sensitive, so a folder ending in ".ASD" does not match.
        Return (thePath.EndsWith(".asd") AndAlso File.Exists(Path.Combine(thePath, "options.def")))
    End Function

    Private Sub ZalvaNexAPModelSearch()
        Try
            Dim ProjName As String = ProjectName()
            Dim TheFolderName As String = FolderName()
            Dim PreserveDir As Boolean = UseDirectoryStructure()
            Dim TheProject As APProjectNode = New APProjectNode(ProjName, New APProject(String.Empty, False))
            TheProject.Tag = "ModelSearch"
            Dim TargetNode As APTreeNode = TheProject
            Dim Results As APTreeNode = Nothing
            Dim DirCount As Long = 0

            ' If the user has given us a model folder name, insert a new folder node here
            If (TheFolderName <> String.Empty) Then
                Dim TheFolder As APFolderNode = New APFolderNode(TheFolderName)
                TheFolder.changed = True
                TheProject.Nodes.Add(TheFolder)
                TargetNode = TheFolder
            End If

            ' OK, now search for models...
            ' If we are restoring the Directory structure, recurse down all subdirectories and 
            ' Create a subtree of the model directory structure and drop it into our target node
            If (PreserveDir) Then
                Results = SearchPathForZalvaNexAPModels(SearchPath(), TargetNode, PreserveDir, DirCount)
                If (Not IsNothing(Results)) Then
                    TargetNode.Nodes.Add(Results)
                End If

                ' IF our search root node happens to be a model directory in the first place...
                If IsZalvaNexAPModelDir(SearchPath()) Then
                    Dim APTN As APModelNode = CreateAPModelNode(SearchPath)
                    APTN.changed = True
                    TargetNode.Nodes.Add(APTN)
                End If

            Else
                ' Otherwise, search for model directories and insert them one by one
                Call SearchPathForZalvaNexAPModels(SearchPath(), TargetNode, PreserveDir, DirCount)
            End If

            ' No Results Found.  No Need to Update results
            If (TargetNode.GetNodeCount(False) <= 0) Then
                TheProject = Nothing
            End If

            ' Update results
            Call FinishSearch(TheProject)
        Catch ex As Exception
            If (TypeOf (ex) Is System.Threading.ThreadAbortException) Then
                'Fine.  The thread needed to be aborted so don't display any errors
            Else
                MsgBox(ex.Message, MsgBoxStyle.Critical, "SimController")
            End If
        End Try
    End Sub

    Private Function CreateAPModelNode(ByVal thePath As String) As APModelNode
        Dim TheModel As New APModel(AMPath.GetModelName(thePath), thePath, False)
        Return New APModelNode(TheModel.ID, TheModel)
    End Function

    Private Function SearchPathForZalvaNexAPModels(ByVal thePath As String, ByVal theParentNode As APTreeNode, ByVal AddDirFolders As Boolean, ByRef DirCount As Long) As APTreeNode
        Try
            If (AddDirFolders) Then
                ' Create a new APTreeNode and recurse down the directory structure
                ' using the DirectoryNode as the parent

                ' If thePath is "D:\A\B\C\D" we need to add folder "D" to "C" if "D" is a model directory,
                ' but only if "D" is a model folder, or has any  subordinates that are.
                ' To do thise recursively, we must attempt to add folder "D" to "C" to make subordinate folders
                ' aware of it's existence.  To do this, give the subdir search routine "D" as a starting point
                ' This ensures that if "D" is a model directory, it will not be ignored
                ' The risk is, using this logic, we will add "C" folder, when perhaps "C" is not a model folder.
                ' To avoid this, we test to see if "C" is a model folder.  If it is not a model folder,
                ' then we should go back to the parent and see if "B" is a model folder and so on, all
                ' the way back to the root to remove an unneccessary foldr folders.
                ' This algorithm has the possibility of adding a ton of unnecessary folders.

                Dim theDir As String = Path.GetFileName(thePath)

                ' Trap for root drive (ie. C:\ or D:\ or F:\)...
                If (Trim(theDir) = String.Empty) Then theDir = thePath
                Dim theFolder As APFolderNode = New APFolderNode(theDir)
                theFolder.changed = True
                Dim FolderHasSubs As Boolean = False
                Dim ResultNode As APTreeNode = Nothing
                Dim dirs() As String : dirs = Directory.GetDirectories(thePath)

                ' Update every 20 directories
                DirCount += 1
                If (DirCount Mod 20 = 0) Then Call UpdateSearchProgress(thePath)

                For Each dir As String In dirs
                    ResultNode = SearchPathForZalvaNexAPModels(dir, theParentNode, AddDirFolders, DirCount)
                    If (Not IsNothing(ResultNode)) Then
                        ResultNode.changed = True
                        theFolder.Nodes.Add(ResultNode)
                        FolderHasSubs = True
                    End If

                    ' If we find a model folder, add the model node as well.
                    If (IsZalvaNexAPModelDir(dir)) Then
                        Dim APTN As APModelNode = CreateAPModelNode(dir)
                        APTN.changed = True
                        theFolder.Nodes.Add(APTN)
                        FolderHasSubs = True
                    End If
                Next

                ' Only add the folder if it has sub trees (meaning the subdir contains or is eventually a model folder)
                If FolderHasSubs Then
                    Return theFolder
                Else
                    Return Nothing
                End If

            Else

                Dim dirs() As String : dirs = Directory.GetDirectories(thePath)

                ' Update every 20 directories
                DirCount += 1
                If (DirCount Mod 20 = 0) Then Call UpdateSearchProgress(thePath)
                For Each dir As String In dirs
                    SearchPathForZalvaNexAPModels(dir, theParentNode, AddDirFolders, DirCount)
                Next

                ' If thePath is a model directory, create a model node and add it to the parent
                If IsZalvaNexAPModelDir(thePath) Then
                    Dim APTN As APModelNode = CreateAPModelNode(thePath)
                    APTN.changed = True
                    theParentNode.Nodes.Add(APTN)
                End If

                Return theParentNode
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    Private Sub FinishSearch(ByVal theNode As APTreeNode)

        ' The worker calls this at the end of the search; BeginInvoke queues the work on the UI
        ' thread without blocking the worker. The Static delegate is created once and reused.
        If Me.InvokeRequired Then
            Static bd As FinishSearchDelegate = New FinishSearchDelegate(AddressOf FinishSearch)
            Me.BeginInvoke(bd, New Object() {theNode})
        Else

            ' Re-enable UI Controls
            Call EnableDisableControlsForSearch(True)

            If Not IsNothing(theNode) Then
                tvModels.BeginUpdate()
                tvModels.Nodes.Add(theNode)
                tvModels.ExpandAll()
                ' Node 0 exists here because a node was just added.
                tvModels.Nodes.Item(0).EnsureVisible()
                tvModels.EndUpdate()
                btnOK.Enabled = True
                btnOK.Focus()
            Else
                lblSearching.Text = "No Models Found."
                lblSearching.Visible = True
            End If

            ' Cleared so that a later Cancel does not try to abort a thread that has already
            ' finished.
            MySearchThread = Nothing
        End If
    End Sub

#Region " Control Value Accessors (Thread Safe) "

    ' Thread Safe Control Accessors
    Private Function ProjectName() As String
        ' Invoke blocks the worker until the UI thread has read the control, so the worker gets a
        ' value that is current at that moment. The same pattern is used in the accessors below.
        If (Me.InvokeRequired) Then
            Dim bd As GetString = New GetString(AddressOf ProjectName)
            Return CType(Me.Invoke(bd), String)
        End If

        Return Trim(cboProject.Text)
    End Function
    Private Function FolderName() As String
        If (Me.InvokeRequired) Then
            Dim bd As GetString = New GetString(AddressOf FolderName)
            Return CType(Me.Invoke(bd), String)
        End If

        Return Trim(txtFolder.Text)
    End Function
    Private Function SearchPath() As String
        If (Me.InvokeRequired) Then
            Dim bd As GetString = New GetString(AddressOf SearchPath)
            Return CType(Me.Invoke(bd), String)
        End If

        Return Trim(txtPath.Text)
    End Function
    Private Function UseDirectoryStructure() As Boolean
        If (Me.InvokeRequired) Then
            Dim bd As GetBoolean = New GetBoolean(AddressOf UseDirectoryStructure)
            Return CType(Me.Invoke(bd), Boolean)
        End If

        Return chkPreserveDir.Checked
    End Function
    Public Function IsAPSearch() As Boolean
        If (Me.InvokeRequired) Then
            Dim bd As GetBoolean = New GetBoolean(AddressOf IsAPSearch)
            Return CType(Me.Invoke(bd), Boolean)
        End If

        Return rdoZalvaNexAP.Checked
    End Function
    Public Function IsAutoModSearch() As Boolean
        If (Me.InvokeRequired) Then
            Dim bd As GetBoolean = New GetBoolean(AddressOf IsAutoModSearch)
            Return CType(Me.Invoke(bd), Boolean)
        End If

        Return rdoAutoMod.Checked
    End Function

    Private Sub UpdateSearchProgress(ByVal theSubDir As String)

        ' Progress is sent with BeginInvoke, so the worker never waits for the label to repaint.
        If Me.InvokeRequired Then
            Static bd As UpdateSearchProgressDelegate = New UpdateSearchProgressDelegate(AddressOf UpdateSearchProgress)
            Me.BeginInvoke(bd, New Object() {theSubDir})
        Else
            lblSearching.Text = SearchText & theSubDir

        End If

    End Sub

    Private Sub InsertSearchResultsIntoMainTreeView()

        ' If we persist in putting in the 10.0 style-of project nodes into our model search
        ' this routine must efficiently ignore inserting folders or models who's 
        ' parent folder structures are already defined in the main tree view.
        ' Ideally, a quick sort-of-like recursive routine which scans both trees and picks out
        ' only the unique sub trees from the given folder structure that do not already
        ' exist in the main tree view.  Unfortunately, this routine has gotten horribly convoluted
        ' with ifs and elses, but for expediency freely ignores parent folders already existing
        ' in the main tree view.  ("If the project node exists, fine.")
        ' The parent model node folder structure is ignored (The user will have to take care of dummy
        ' folder creation).  The only consideration for dummy folders is if a project node exsts,
        ' inserts new models for net new folders.
        If tvModels.Nodes.Count = 0 Then Exit Sub

        ' The preview root is taken before the preview is cleared, because a node can belong to
        ' only one TreeView and must leave tvModels before it is added to the main tree.
        Dim theProjectNode As APProjectNode = CType(tvModels.Nodes.Item(0), APProjectNode)
        tvModels.Nodes.Clear()

        ' Get the Main tree view...
        Dim theMainTreeView As System.Windows.Forms.TreeView = ZalvaNexAP.mainForm.MainTreeView
        ' See if there is an instance of this project already in the main structure
        Dim MainProj As APProjectNode = Nothing
        ' An existing project is matched by text alone and the first match wins, so every
        ' top-level node in the main tree must be an APProjectNode or the cast below fails.
        For Each foundProject As System.Windows.Forms.TreeNode In theMainTreeView.Nodes
            If (foundProject.Text = theProjectNode.Text) Then
                MainProj = CType(foundProject, APProjectNode)
                Exit For
            End If
        Next

        ' disable treeview for update
        theMainTreeView.BeginUpdate()

        ' If We have no project node at ALL, Then Insert a New one
        If IsNothing(MainProj) Then
            ' With no match, the whole preview project, including its optional folder node,
            ' becomes a new top-level node.
            theMainTreeView.Nodes.Add(theProjectNode)

        Else
            ' Otherwise, find out how many models this projects contains and 
            ' only insert results after all models after the last model in the tree

            ' count the number of folders in the project node
            Dim aNode As APTreeNode = Nothing
            Dim FolderCount As Long = 0
            ' Only the leading run of folders is counted; counting stops at the first non-folder,
            ' so folders placed after a model are not included. Example: children F1, F2, M1, F3
            ' give FolderCount = 2.
            For Each aNode In MainProj.Nodes
                If (TypeOf (aNode) Is APFolderNode) Then
                    FolderCount = FolderCount + 1
                Else
                    Exit For
                End If
            Next

            ' Kluge fix.  Everytime we insert a model into the tree, add one
            ' to this number so we always insert the next model ultimately at 
            ' the end of all the models in the project node.
            While (theProjectNode.GetNodeCount(False) > 0)
                ' Always take the first child and detach it before inserting, since each Remove
                ' shifts the rest down and a node cannot be added while it still has a parent.
                aNode = CType(theProjectNode.Nodes(0), APTreeNode)
                aNode.Remove()
                If (TypeOf (aNode) Is APFolderNode) Then
                    ' New folders go right after that leading run, keeping their search order:
                    ' with FolderCount = 2 the first goes to index 2 and the next to index 3,
                    ' while models are appended at the end.
                    MainProj.Nodes.Insert(FolderCount, aNode)
                    FolderCount = FolderCount + 1
                Else
                    MainProj.Nodes.Add(aNode)
                End If
            End While

            MainProj.Expand()

        End If

        ' reenable treeview
        theMainTreeView.EndUpdate()

    End Sub

#End Region

End Class
