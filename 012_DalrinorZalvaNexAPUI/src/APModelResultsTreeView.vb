' A tree view that lists the kinds of simulation run results found in a model's directory and
' keeps a companion results list view in step with the selected node. Setting Model sets the root
' path to the model file's directory, which clears the tree and reloads it: each registered node
' creator tests the directory with IsValid and, if it accepts it, builds a top-level node whose
' nested class supplies the label, icons, results filter and child node type. Selecting a node
' pushes its filter, path and the model to the list view. The list view's PathChanged event and
' the model's PathNameChanged event feed back into the selection and the root path.
' RefreshViewIfNeeded reloads only when the root directory's write time is newer than the last
' load, and m_IgnoreSelectionChange is raised while nodes are reloaded or auto-selected.
Imports Dalrinor.ZalvaNexAP.Common
Imports System.IO

Public Class APModelResultsTreeView
	Inherits TreeView

#Region "Enums, Declarations, etc."

	''' <summary>
	''' Nodes assign these values as ImageIndex and SelectedImageIndex into itsImageList, so each
	''' member's position must match the order of the images in that list.
	''' </summary>
	Public Enum Icons
		FolderClosed = 0
		FolderOpen
		ConfidenceRunFolderClosed
		ConfidenceRunFolderOpen
		NamedRunFolderClosed
		NamedRunFolderOpen
		StaticRunFolderClosed
		StaticRunFolderOpen
		AutoStatFolderClosed
		AutoStatFolderOpen
		ModelReports
		MessageFile
		Graph
		Gantt
	End Enum

	Public Delegate Sub OnAutoViewRequestDelegate()

	''' <summary>
	''' Raised by a left double-click on an AutoMod results node whose path has the extension
	''' ".avw".
	''' </summary>
	Public Event OnAutoViewRequest As OnAutoViewRequestDelegate


	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()


		Me.LabelEdit = False
		Me.ShowPlusMinus = True
		Me.ImageList = itsImageList
		Me.HideSelection = False
		Me.FullRowSelect = True

		' Copies the folder menu's items into the results menu, so results nodes offer the folder
		' commands as well as their own.
		itsResultsContextMenu.MergeMenu(itsFolderContextMenu)

		' LoadNodes adds top-level nodes in this order, so the order here is the on-screen order
		' of Standard, Confidence, Named and AutoStat nodes.
		With itsNodeCreators
			.Add(New StandardRunNodeCreator(Me))
			.Add(New ConfidenceRunFolderCreator(Me))
			.Add(New NamedRunFolderCreator(Me))
			.Add(New AutoStatV4RunFolderCreator(Me))
			.Add(New AutoStatV5RunFolderCreator(Me))
		End With

	End Sub


	Private Class StandardRunResultsNode
		Inherits APModelResultsNode
		Public Sub New(ByVal path As String)
			MyBase.New("Standard", path)
		End Sub

	End Class

	Private Class NamedRunResultsNode
		Inherits APModelResultsNode

		Public Sub New(ByVal path As String)
			MyBase.New(path)
		End Sub

	End Class

	Private Class AutoStatFolderNode
		Inherits APFileFolderNode

		Public Sub New(ByVal path As String)
			' Picks the label from the path's ending: "Line1.astat" gives "AutoStat", and any
			' other path, such as the ".sta" folder built by the V4 creator, gives "AutoStat
			' (Legacy)". EndsWith is case-sensitive here, so ".ASTAT" also falls to the legacy
			' label.
			MyBase.New(IIf(path.EndsWith(".astat"), "AutoStat", "AutoStat (Legacy)"), path, False)
			ResultsFilter = New AutoStatRunDirectoryFilter
			SelectedImageIndex = Icons.AutoStatFolderOpen
			ImageIndex = Icons.AutoStatFolderClosed
		End Sub

		Protected Overloads Overrides Function CreateSubnode(ByVal path As String) As APFileFolderNode
			Return New AutoStatRunResultsNode(path)
		End Function

	End Class

	Private Class AutoStatRunResultsNode
		Inherits APModelResultsNode

		Public Sub New(ByVal path As String)
			MyBase.New(path)
			ResultsFilter = New AutoStatRunResultsFilter
		End Sub

		Public Overrides ReadOnly Property HasMessageFile() As Boolean
			Get
				' Also accepts a gzip-compressed ".message.gz" model file when the base finds no
				' plain message file.
				If Not MyBase.HasMessageFile AndAlso Not HasModelFile(".message.gz") Then Return False
				Return True
			End Get
		End Property

		Public Overrides ReadOnly Property HasOldGantts() As Boolean
			Get
				If Not MyBase.HasOldGantts Then
					' Without base Gantt files, all three compressed files must exist; if any one
					' is missing the answer is False.
					If Not HasModelFile(".apc.gz") OrElse _
					   Not HasModelFile(".gnt.gz") OrElse _
					   Not HasModelFile(".lts.gz") Then Return False
				End If
				Return True
			End Get
		End Property

		Public Overrides ReadOnly Property HasNewGantts() As Boolean
			Get
				If Not MyBase.HasNewGantts Then
					' Same rule as HasOldGantts, but for the three compressed .gve, .gvm and .gvr
					' files.
					If Not HasModelFile(".gve.gz") OrElse _
					   Not HasModelFile(".gvm.gz") OrElse _
					   Not HasModelFile(".gvr.gz") Then Return False
				End If
				Return True
			End Get
		End Property

		Public Overrides Sub OpenMessageFile()

			If Model Is Nothing Then
				Throw New NotSupportedException("Must have a model in order to open its message file.")
			End If
			MyBase.OpenMessageFile()

		End Sub

		Public Overrides Sub OpenOldGantts()

			If Model Is Nothing Then
				Throw New NotSupportedException("Must have a model in order to open its gantt charts.")
			End If
			' Throws when there is no model at all, but for a model that is not an APModel it
			' returns without opening anything.
			If TypeOf Model Is APModel Then MyBase.OpenOldGantts()

		End Sub

	End Class

	Private Class ConfidenceRunResultsNode
		Inherits APModelResultsNode

		Public Sub New(ByVal path As String)
			MyBase.New(path)
			ResultsFilter = New ConfidenceRunResultsFilter
		End Sub

		Public Overrides ReadOnly Property HasReports() As Boolean
			Get
				Dim reports() As String = New String() {}
				' Looks only at files matching "*.M" directly inside Path. A missing directory
				' leaves the empty array in place, so the answer is False rather than an
				' exception.
				If System.IO.Directory.Exists(Path) Then reports = System.IO.Directory.GetFiles(Path, "*.M")
				Return (reports.Length <> 0)
			End Get
		End Property

		''' <summary>
		''' The run folders beneath a confidence run are shown as named-run results nodes.
		''' </summary>
		Protected Overrides Function CreateSubnode(ByVal path As String) As APFileFolderNode
			Return New NamedRunResultsNode(path)
		End Function

	End Class

	Private Class ConfidenceRunFolderNode
		Inherits APFileFolderNode

		Public Sub New(ByVal path As String)
			MyBase.New("Confidence", path, False)
			ResultsFilter = New ConfidenceRunDirectoryFilter
			SelectedImageIndex = Icons.ConfidenceRunFolderOpen
			ImageIndex = Icons.ConfidenceRunFolderClosed
		End Sub

		Protected Overrides Function CreateSubnode(ByVal path As String) As APFileFolderNode

			Return New ConfidenceRunResultsNode(path)

		End Function

	End Class

	Private Class NamedRunFolderNode
		Inherits APFileFolderNode

		Public Sub New(ByVal path As String)
			MyBase.New("Named", path, False)
			ResultsFilter = New NamedRunDirectoryFilter
			SelectedImageIndex = Icons.NamedRunFolderOpen
			ImageIndex = Icons.NamedRunFolderClosed
		End Sub

		Protected Overrides Function CreateSubnode(ByVal path As String) As APFileFolderNode

			Return New NamedRunResultsNode(path)

		End Function

	End Class

	''' <summary>
	''' Strategy for one kind of top-level node: IsValid decides whether the model directory holds
	''' that kind of results, and CreateNode builds the node. Each creator keeps a reference to its
	''' owner tree so it can read the current Model.
	''' </summary>
	Private MustInherit Class ModelResultsNodeCreator
		Private itsTreeView As APModelResultsTreeView
		Private itsSearchExtension As String = String.Empty

		Public MustOverride Function CreateNode(ByVal path As String) As APFileFolderNode

		Protected Sub New(ByVal ownerTreeView As APModelResultsTreeView)
			itsTreeView = ownerTreeView
		End Sub

		Protected Property SearchExtension() As String
			Get
				Return itsSearchExtension
			End Get
			Set(ByVal value As String)
				itsSearchExtension = value
			End Set
		End Property

		Public ReadOnly Property TreeView() As APModelResultsTreeView
			Get
				Return itsTreeView
			End Get
		End Property

		Public Overridable Function IsValid(ByVal path As String) As Boolean
			Dim result As New Boolean
			result = False
			' The default test needs a non-empty SearchExtension and at least one subdirectory
			' matching "*" plus that extension. For example, ".cfd" accepts a root that contains
			' "Run1.cfd". Creators that leave the extension empty are never valid unless they
			' override this method.
			If Not IsNothing(itsSearchExtension) AndAlso itsSearchExtension.Length > 0 AndAlso _
			   System.IO.Directory.Exists(path) Then
				result = System.IO.Directory.GetDirectories(path, "*" & itsSearchExtension).Length > 0
			End If
			Return result
		End Function

		''' <summary>
		''' Dispatches on the model type. AP models are judged by their message, output and warning
		''' files; AM models by a ".report" file, and never as static runs. Any other model type, or
		''' Nothing, gives False.
		''' </summary>
		Public Shared Function ContainsReports(ByVal path As String, ByVal model As SimModel, Optional ByVal [static] As Boolean = False) As Boolean
			If TypeOf model Is APModel Then
				Return ContainsAPReports(path, model, [static])
			ElseIf TypeOf model Is AMModel Then
				If [static] Then
					Return False
				Else
					Return ContainsAMReports(path, model)
				End If
			End If
			Return False
		End Function

		Private Shared Function ContainsAPReports(ByVal path As String, ByVal model As SimModel, Optional ByVal [static] As Boolean = False) As Boolean
			Dim result As New Boolean
			Dim timeDiff As New Double
			result = False
			timeDiff = 0
			Dim messageFileInfo As New FileInfo(System.IO.Path.Combine(path, model.Name & ".message"))
			Dim outputFileInfo As New FileInfo(System.IO.Path.Combine(path, model.Name & ".output"))
			Dim warningFileInfo As New FileInfo(System.IO.Path.Combine(path, model.Name & ".warning"))
			' The report "stnfam_lc.rep" tells a static run apart from a standard run that writes
			' the same three files.
			Dim staticRunReportFileInfo As New FileInfo(System.IO.Path.Combine(path, "stnfam_lc.rep"))

			If messageFileInfo.Exists AndAlso outputFileInfo.Exists AndAlso warningFileInfo.Exists Then
				' Seconds by which the message file is newer than the static report. A positive
				' value means the message file was written after the report.
				timeDiff = messageFileInfo.LastWriteTime.Subtract(staticRunReportFileInfo.LastWriteTime).TotalSeconds
				' A standard run is accepted when there is no static report, or when the message
				' file is more than 3 seconds newer than it. For example, a message file written
				' at 10:00:10 with the report at 10:00:02 gives 8, so the folder counts as a
				' standard run.
				If Not [static] Then
					result = Not staticRunReportFileInfo.Exists
					If Not result Then
						result = timeDiff > 3
					End If
				ElseIf staticRunReportFileInfo.Exists Then
					timeDiff = Math.Abs(timeDiff)
					result = (0 <= timeDiff) AndAlso (timeDiff <= 3)
				End If
			End If
			Return result
		End Function

		Private Shared Function ContainsAMReports(ByVal path As String, ByVal model As SimModel) As Boolean
			Return System.IO.File.Exists(System.IO.Path.Combine(path, model.Name & ".report"))
		End Function

	End Class

	Private Class StandardRunNodeCreator
		Inherits ModelResultsNodeCreator
		Public Sub New(ByVal ownerTreeView As APModelResultsTreeView)
			MyBase.New(ownerTreeView)
		End Sub

		Public Overrides Function CreateNode(ByVal path As String) As APFileFolderNode
			Return New StandardRunResultsNode(path)
		End Function

		''' <summary>
		''' Ignores SearchExtension and checks the root directory itself, so standard results are
		''' the ones written directly beside the model file. It also needs a model, because the file
		''' names come from it.
		''' </summary>
		Public Overrides Function IsValid(ByVal path As String) As Boolean
			Dim result As New Boolean
			result = False
			If System.IO.Directory.Exists(path) AndAlso Not IsNothing(TreeView.Model) Then
				result = ContainsReports(path, TreeView.Model, False)
			End If
			Return result
		End Function

	End Class


	Private Class NamedRunFolderCreator
		Inherits ModelResultsNodeCreator
		Public Sub New(ByVal ownerTreeView As APModelResultsTreeView)
			MyBase.New(ownerTreeView)
			SearchExtension = ".nrd"
		End Sub

		Public Overrides Function CreateNode(ByVal path As String) As APFileFolderNode
			Return New NamedRunFolderNode(path)
		End Function

	End Class

	Private Class ConfidenceRunFolderCreator
		Inherits ModelResultsNodeCreator

		Public Sub New(ByVal ownerTreeView As APModelResultsTreeView)
			MyBase.New(ownerTreeView)
			SearchExtension = ".cfd"
		End Sub

		Public Overrides Function CreateNode(ByVal path As String) As APFileFolderNode
			Return New ConfidenceRunFolderNode(path)
		End Function

	End Class

	Private Class AutoStatV4RunFolderCreator
		Inherits ModelResultsNodeCreator

		Public Sub New(ByVal ownerTreeView As APModelResultsTreeView)
			MyBase.New(ownerTreeView)
			SearchExtension = ".sta"
		End Sub

		Public Overrides Function CreateNode(ByVal path As String) As APFileFolderNode
			' The node points at "<model name>.sta" inside the root, not at the root itself. It is
			' Nothing when there is no model, and LoadNodes skips such results.
			Dim result As APFileFolderNode = Nothing
			If Not IsNothing(TreeView.Model) Then
				Dim autoStatPath As String = System.IO.Path.Combine(path, TreeView.Model.Name & ".sta")
				result = New AutoStatFolderNode(autoStatPath)
			End If
			Return result
		End Function

		Public Overrides Function IsValid(ByVal path As String) As Boolean
			Dim result As Boolean
			result = MyBase.IsValid(path)
			If result AndAlso Not IsNothing(TreeView.Model) Then
				' After the generic "*.sta" test, requires a directory named exactly after the
				' model. For model "Line1" that is "Line1.sta".
				result = (System.IO.Directory.GetDirectories(path, TreeView.Model.Name & ".sta").Length > 0)
			Else
				result = False
			End If
			Return result
		End Function

	End Class

	Private Class AutoStatV5RunFolderCreator
		Inherits ModelResultsNodeCreator

		Public Sub New(ByVal ownerTreeView As APModelResultsTreeView)
			MyBase.New(ownerTreeView)
			SearchExtension = ".astat"
		End Sub

		Public Overrides Function CreateNode(ByVal path As String) As APFileFolderNode
			Dim result As APFileFolderNode = Nothing
			If Not IsNothing(TreeView.Model) Then
				' The node points at "<model name>.astat" inside the root; without a model it
				' returns Nothing.
				Dim autoStatPath As String = System.IO.Path.Combine(path, TreeView.Model.Name & ".astat")
				result = New AutoStatFolderNode(autoStatPath)
			End If
			Return result
		End Function

		Public Overrides Function IsValid(ByVal path As String) As Boolean
			Dim result As Boolean
			result = MyBase.IsValid(path)
			If result AndAlso Not IsNothing(TreeView.Model) Then
				' Requires a directory named exactly after the model, such as "Line1.astat", on
				' top of the generic "*.astat" test.
				result = (System.IO.Directory.GetDirectories(path, TreeView.Model.Name & ".astat").Length > 0)
			Else
				result = False
			End If
			Return result
		End Function

	End Class

#End Region

#Region " Member Declarations "

	''' <summary>
	''' Used with Invoke to rerun the public methods on the control's own thread when they are
	''' called from another thread.
	''' </summary>
	Protected Delegate Sub RefreshViewDelegate()
	Protected Delegate Sub AutoSelectDelegate(ByVal theKey As String)

	''' <summary>
	''' Directory that holds the model file. An empty value means the tree has no nodes.
	''' </summary>
	Private itsRootPath As String = String.Empty
	''' <summary>
	''' Write time of the root at the last LoadNodes. Nothing is Date.MinValue, so any existing
	''' directory counts as newer.
	''' </summary>
	Private itsLastRefreshTime As Date = Nothing
	Private itsListView As APModelResultsListView
	Private itsModel As SimModel
	''' <summary>
	''' Whether the last mouse press was the left button. Double-clicks act only when it was.
	''' </summary>
	Private itsLeftMouseBtn As Boolean = False
	''' <summary>
	''' Node that the context menu commands act on. It may differ from the selected node after a
	''' right-click.
	''' </summary>
	Private itsContextNode As APFileFolderNode
	Private itsNodeCreators As New ArrayList
	''' <summary>
	''' True while nodes are reloaded or auto-selected. This class only exposes it, through
	''' IgnoreSelectionChange, and does not read it itself.
	''' </summary>
	Private m_IgnoreSelectionChange As Boolean = False

#End Region

#Region " Properties "


	Public ReadOnly Property RootPath() As String
		Get
			Return Me.InternalRootPath
		End Get
	End Property

	Public ReadOnly Property IgnoreSelectionChange() As Boolean
		Get
			Return m_IgnoreSelectionChange
		End Get
	End Property

	<CLSCompliant(False)> _
	Public Property ListView() As APModelResultsListView
		Get
			Return itsListView
		End Get
		Set(ByVal value As APModelResultsListView)
			' Assigning the same list view again does nothing. Otherwise the old view is unhooked
			' from PathChanged before the new one is hooked, and the new view receives the current
			' model, filter and path only when a node is selected.
			If Not (itsListView Is value) Then
				Watch(itsListView, False)
				itsListView = value
				Watch(itsListView)
				If Not IsNothing(itsListView) AndAlso Not IsNothing(Me.SelectedNode) Then
					SyncLock itsListView
						itsListView.Model = itsModel
						itsListView.ResultsFilter = Me.SelectedNode.ResultsFilter
						itsListView.Path = Me.SelectedNode.Path
					End SyncLock
				End If
			End If
		End Set
	End Property

	Public Shadows Property SelectedNode() As APFileFolderNode
		Get
			' Every node added by this class derives from APFileFolderNode, which this cast relies
			' on. Any other TreeNode in the base selection would fail the cast.
			Return CType(MyBase.SelectedNode, APFileFolderNode)
		End Get
		Set(ByVal value As APFileFolderNode)
			MyBase.SelectedNode = value
		End Set
	End Property

	Public ReadOnly Property SelectedNodeAsTreeNode() As TreeNode
		Get
			Return MyBase.SelectedNode
		End Get
	End Property

	Public Property SelectedPath() As String
		Get
			Dim result As String = String.Empty
			If Not IsNothing(SelectedNode) Then result = SelectedNode.Path
			Return result
		End Get
		Set(ByVal value As String)

			Dim selPath As String = SelectedPath
			Dim prospectiveNode As APFileFolderNode = Nothing
			Dim nodesToVisit As New Stack

			' A non-empty value is normalized to a full path, so a relative path resolves against
			' the current directory before it is compared.
			If value.Length > 0 Then value = New System.IO.FileInfo(value).FullName

			' Compared case-insensitively. For a different path, each top-level node is searched
			' with GetNodeFor and the first match wins.
			If String.Compare(selPath, value, True) <> 0 Then
				For Each node As APFileFolderNode In Nodes
					prospectiveNode = node.GetNodeFor(value)
					If Not IsNothing(prospectiveNode) Then Exit For
				Next
			Else
				prospectiveNode = SelectedNode
			End If
			' An unknown path falls back to the first top-level node. With an empty tree the
			' selection is cleared.
			If prospectiveNode Is Nothing AndAlso Nodes.Count > 0 Then
				prospectiveNode = CType(Nodes(0), APFileFolderNode)
			End If
			SelectedNode = prospectiveNode

		End Set
	End Property

	Public Property SelectedResultsNode() As APModelResultsNode
		Get
			Dim result As APModelResultsNode = Nothing
			' Nothing when the selection is a folder node rather than a results node.
			If TypeOf MyBase.SelectedNode Is APModelResultsNode Then
				result = CType(MyBase.SelectedNode, APModelResultsNode)
			End If
			Return result
		End Get
		Set(ByVal value As APModelResultsNode)
			MyBase.SelectedNode = value
		End Set
	End Property

	Public Property Model() As SimModel
		Get
			Return itsModel
		End Get
		Set(ByVal value As SimModel)
			' The old model is unhooked before the new one is hooked, so reassigning the same
			' model leaves exactly one PathNameChanged handler.
			Watch(itsModel, False)
			itsModel = value
			Watch(itsModel)
			If Not IsNothing(itsListView) Then
				SyncLock itsListView
					itsListView.Model = itsModel
				End SyncLock
			End If
			If Not IsNothing(itsModel) Then
				' The root is set before the preferred node is looked up, because the lookup needs
				' the reloaded nodes.
				Me.InternalRootPath = System.IO.Path.GetDirectoryName(itsModel.PathName)
				AutoSelectPreferredNode(itsModel.PreferredResultsNodeName)
			Else
				Me.InternalRootPath = String.Empty
			End If
		End Set
	End Property

	Private Property InternalRootPath() As String
		Get
			Return itsRootPath
		End Get
		Set(ByVal value As String)
			' The comparison ignores case, so a model in the same directory keeps the existing
			' nodes. Only a different directory clears and reloads the tree.
			If String.Compare(itsRootPath, value, True) <> 0 Then
				itsRootPath = value
				BeginUpdate()
				' Clearing first means LoadNodes finds no old nodes to reuse, so every node is
				' built fresh.
				Nodes.Clear()
				If itsRootPath.Length > 0 Then
					SyncLock Me
						LoadNodes(itsRootPath)
					End SyncLock
				End If
				If Not IsNothing(itsListView) AndAlso _
				   Not Me.SelectedPath = itsListView.Path Then
					SyncLock itsListView
						itsListView.Path = Me.SelectedPath
					End SyncLock
				End If
				EndUpdate()
			End If
		End Set
	End Property

#End Region

	Public Overridable Sub RefreshViewIfNeeded()

		If InvokeRequired Then
			' Static locals belong to each control instance here, so the delegate is built once
			' per tree and then reused.
			Static invdel As RefreshViewDelegate = New RefreshViewDelegate(AddressOf RefreshViewIfNeeded)
			Invoke(invdel)
		Else
			SyncLock Me
				Dim lastWriteTime As DateTime
				' Hidden trees and trees without a root are skipped. A root directory that was
				' deleted empties the tree, and the time reset makes the next valid root load at
				' once.
				If itsRootPath.Length > 0 AndAlso Me.Visible Then
					If Directory.Exists(itsRootPath) Then
						lastWriteTime = Directory.GetLastWriteTime(itsRootPath)
						' Compares the directory's own write time, which changes when entries are
						' added or removed directly in the root.
						If lastWriteTime > itsLastRefreshTime Then
							LoadNodes(itsRootPath)
							If Not IsNothing(itsListView) Then itsListView.RefreshViewIfNeeded()
						End If
					Else
						InternalRootPath = String.Empty
						itsLastRefreshTime = Nothing
					End If
				End If
			End SyncLock
		End If

	End Sub

	''' <summary>
	''' Rebuilds the top-level nodes from the creators while reusing existing node instances, so
	''' that expansion and loaded children survive a refresh.
	''' </summary>
	Protected Sub LoadNodes(ByVal path As String)
		m_IgnoreSelectionChange = True
		Dim result As New SortedList(New CaseInsensitiveComparer)
		Dim key As String
		Dim selNode As APFileFolderNode = SelectedNode
		Dim newNode, oldNode As APFileFolderNode

		Try
			BeginUpdate()
			For Each oldNode In Nodes
				' Keys take the form "Text:Path" and are compared case-insensitively. A node whose
				' label and path both reappear is treated as the same node.
				result((oldNode.Text) & ":" & oldNode.Path) = oldNode
			Next
			Nodes.Clear()

			For Each creator As ModelResultsNodeCreator In itsNodeCreators
				If creator.IsValid(path) Then
					newNode = creator.CreateNode(path)
					If Not IsNothing(newNode) Then
						key = (newNode.Text) & ":" & newNode.Path
						' A matching old node replaces the freshly built one and is refreshed, and
						' is removed from the list. Whatever stays in the list afterwards has
						' vanished from disk.
						If result.ContainsKey(key) Then
							newNode = CType(result(key), APFileFolderNode)
							result.Remove(key)
							newNode.Refresh()
						End If
						Nodes.Add(newNode)
					End If
				End If
			Next
			If Not IsNothing(selNode) Then
				key = selNode.Text & ":" & selNode.Path
				' A selected node whose key is still in the list was not re-added, so the
				' selection falls back below.
				If result.ContainsKey(key) Then selNode = Nothing
			End If
			' File.GetLastWriteTime also works on a directory path. Storing that time lets
			' RefreshViewIfNeeded skip reloads until the root changes.
			If Directory.Exists(path) Then itsLastRefreshTime = File.GetLastWriteTime(path)
		Finally
			' Selection repair, node loading and clearing the flag run in Finally, so they happen
			' even when a creator throws.
			EndUpdate()
			Try
				' A node that is no longer attached to this tree, or the absence of any selection,
				' falls back to the first top-level node.
				If IsNothing(selNode) OrElse IsNothing(selNode.TreeView) Then
					If Nodes.Count > 0 Then
						selNode = CType(Nodes(0), APFileFolderNode)
					Else
						selNode = Nothing
					End If
				End If

				If Not IsNothing(selNode) Then
					MyBase.SelectedNode = selNode : selNode.EnsureVisible()
				End If
			Catch ex As Exception
				selNode = Nothing
				MyBase.SelectedNode = selNode
			End Try

			For Each newNode In Nodes
				newNode.LoadOrRefresh()
			Next newNode
			m_IgnoreSelectionChange = False
		End Try
	End Sub


	Public Sub AutoSelectPreferredNode(ByVal theKey As String)

		Dim matches() As TreeNode

		If InvokeRequired Then
			Static invdel As AutoSelectDelegate = New AutoSelectDelegate(AddressOf AutoSelectPreferredNode)
			Invoke(invdel, New Object() {theKey})
		Else

			m_IgnoreSelectionChange = True
			If theKey <> String.Empty Then
				' Nodes.Find matches node Name keys, not labels, and searches every level. The
				' first match is selected; when nothing matches, the selection is left unchanged.
				' An empty key does nothing.
				matches = Nodes.Find(theKey, True)
				If matches.Length > 0 Then
					MyBase.SelectedNode = matches(0)
					matches(0).EnsureVisible()
				End If
			End If
			m_IgnoreSelectionChange = False
		End If
	End Sub


	Private Sub EnsureCorrectContextMenu()
		EnsureCorrectContextMenu(SelectedNode)
	End Sub

	''' <summary>
	''' Results nodes get the results menu, which also holds the merged folder items. Other nodes
	''' get the folder menu, and Nothing, such as a click on empty space, gets no menu. The node is
	''' remembered so that the menu handlers act on it.
	''' </summary>
	Private Sub EnsureCorrectContextMenu(ByVal node As APFileFolderNode)
		Dim menu As ContextMenu = Nothing
		If Not IsNothing(node) Then
			If TypeOf node Is APModelResultsNode Then
				menu = itsResultsContextMenu
			Else
				menu = itsFolderContextMenu
			End If
		End If
		itsContextNode = node
		ContextMenu = menu
	End Sub

	Protected Overrides Sub OnAfterCollapse(ByVal e As System.Windows.Forms.TreeViewEventArgs)
		MyBase.OnAfterCollapse(e)
	End Sub

	Protected Overrides Sub OnBeforeExpand(ByVal e As System.Windows.Forms.TreeViewCancelEventArgs)
		Dim node As APFileFolderNode = CType(e.Node, APFileFolderNode)
		' The node fills in its children before the base raises BeforeExpand.
		node.OnBeforeExpand()
		MyBase.OnBeforeExpand(e)
	End Sub

	Protected Overrides Sub OnAfterExpand(ByVal e As System.Windows.Forms.TreeViewEventArgs)
		MyBase.OnAfterExpand(e)
	End Sub

	Protected Overrides Sub OnBeforeSelect(ByVal e As System.Windows.Forms.TreeViewCancelEventArgs)
		Dim node As APFileFolderNode = CType(e.Node, APFileFolderNode)
		' A node whose directory has been deleted cannot be selected. Its parent is refreshed so
		' the stale node drops out; a top-level node refreshes the whole view instead.
		If Not Directory.Exists(node.Path) Then
			e.Cancel = True
			Dim parentNode As APFileFolderNode = CType(node.Parent, APFileFolderNode)
			If Not IsNothing(parentNode) Then
				parentNode.Refresh()
			Else
				RefreshViewIfNeeded()
			End If
		End If
	End Sub

	Protected Overrides Sub OnAfterSelect(ByVal e As System.Windows.Forms.TreeViewEventArgs)
		If Not IsNothing(itsListView) Then
			Cursor = Cursors.WaitCursor
			Dim lView As APModelResultsListView = itsListView
			Dim selNode As APFileFolderNode = SelectedNode
			Dim needsRefresh As New Boolean
			needsRefresh = False
			SyncLock lView
				If Not IsNothing(selNode) Then
					' Filters are compared by reference. A new filter instance marks the list for
					' a refresh even when it filters the same way.
					If Not selNode.ResultsFilter Is lView.ResultsFilter Then
						lView.ResultsFilter = selNode.ResultsFilter
						needsRefresh = True
					End If
				ElseIf Not IsNothing(lView.ResultsFilter) Then
					lView.ResultsFilter = Nothing
					needsRefresh = True
				End If
				itsListView.Model = Model
				' When the path differs, assigning Path is relied on to reload the list, so the
				' extra refresh is cancelled. itsListView is Nothing during that assignment, so
				' members of this class reached from it skip the list view.
				If Not String.Compare(lView.Path, SelectedPath, True) = 0 Then
					itsListView = Nothing
					lView.Path = SelectedPath
					needsRefresh = False
					itsListView = lView
				End If
				If needsRefresh Then itsListView.RefreshView()
			End SyncLock

			Cursor = Cursors.Default
		End If
		' Runs for every selection, including when no list view is attached, so the context menu
		' always matches the selected node.
		EnsureCorrectContextMenu()
		MyBase.OnAfterSelect(e)
	End Sub

	Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
		If itsLeftMouseBtn Then
			Dim selNode As APModelResultsNode = SelectedResultsNode
			If Not IsNothing(selNode) AndAlso Not IsNothing(selNode.Model) Then
				If TypeOf selNode.Model Is APModel Then
					If selNode.HasReports Then
						' The results directory's parent extension marks legacy AutoStat runs. For
						' "...\Line1.sta\run3" the parent is "Line1.sta", so its compressed report
						' files are unzipped before the reports are opened.
						Dim extension As String = Path.GetExtension(Path.GetDirectoryName(selNode.Path))
						If extension.ToLower() = ".sta" Then UnzipGZFilesInPath(selNode.Path, GZType.Reports)
						selNode.OpenReports()
					End If
				ElseIf TypeOf selNode.Model Is AMModel Then
					' For AutoMod, a path ending in ".avw" raises OnAutoViewRequest for the owner
					' to handle; any other path opens the AutoMod reports.
					Dim extension As String = Path.GetExtension(selNode.Path)
					If String.Compare(extension, ".avw", True) = 0 Then
						RaiseEvent OnAutoViewRequest()
					Else
						AMEnvironment.OpenAutoModReports(selNode.Path, DirectCast(selNode.Model, AMModel))
					End If
				End If
			End If
		End If
		MyBase.OnDoubleClick(e)
	End Sub

	Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
		itsLeftMouseBtn = (e.Button = MouseButtons.Left)
		' For right and middle clicks, the menu is chosen from the node under the pointer, which
		' may not be the selected node.
		If Not itsLeftMouseBtn Then EnsureCorrectContextMenu(CType(GetNodeAt(e.X, e.Y), APFileFolderNode))
		' The base raises MouseDown, through which Mono's tree view selects and expands the node clicked.
		MyBase.OnMouseDown(e)
	End Sub

	Private Sub Watch(ByVal theModel As SimModel, Optional ByVal monitor As Boolean = True)
		If Not theModel Is Nothing Then
			' Only an APModel raises PathNameChanged; any other model type is never watched.
			' Passing False for monitor removes the handler instead of adding it.
			If Not TypeOf theModel Is APModel Then Exit Sub
			Dim watchedModel As APModel = CType(theModel, APModel)
			If monitor Then AddHandler watchedModel.PathNameChanged, AddressOf OnModelPathChanged _
			Else RemoveHandler watchedModel.PathNameChanged, AddressOf OnModelPathChanged
		End If
	End Sub

	Private Sub Watch(ByVal theListView As APModelResultsListView, Optional ByVal monitor As Boolean = True)
		If Not IsNothing(theListView) Then
			' Calls come in pairs from the ListView setter, one removal for the old view and one
			' addition for the new, so each view carries at most one handler.
			If monitor Then AddHandler theListView.PathChanged, AddressOf OnListViewPathChanged _
			Else RemoveHandler theListView.PathChanged, AddressOf OnListViewPathChanged
		End If
	End Sub

	Private Sub OnModelPathChanged(ByVal sender As Object, ByVal e As EventArgs)
		Dim aModel As APModel = CType(sender, APModel)
		' A model that has been moved or renamed reloads the tree from its new directory and
		' reselects its preferred node.
		Me.InternalRootPath = System.IO.Path.GetDirectoryName(aModel.PathName)
		AutoSelectPreferredNode(aModel.PreferredResultsNodeName)
	End Sub

	Private Sub OnListViewPathChanged(ByVal sender As Object, ByVal e As EventArgs)
		Dim lView As APModelResultsListView
		lView = CType(sender, APModelResultsListView)
		' Equal paths, compared case-insensitively, are ignored. This stops the loop where
		' OnAfterSelect sets the list path and the list reports it back.
		If Not String.Compare(lView.Path, Me.SelectedPath, True) = 0 Then
			Dim selNode As APFileFolderNode = Me.SelectedNode
			' Searches below the current selection first, then falls back to the SelectedPath
			' setter, which searches from every top-level node.
			If Not IsNothing(selNode) Then selNode = selNode.GetNodeFor(lView.Path)
			If Not IsNothing(selNode) Then
				Me.SelectedNode = selNode
			Else
				Me.SelectedPath = lView.Path
			End If
		End If
	End Sub

	Private Sub itsOpenGanttMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsOpenGanttMenu.Click
		' These handlers cast the context node to a results node. ContextMenuPopup disables them
		' unless the context node is a results node that has the matching files.
		CType(itsContextNode, APModelResultsNode).OpenOldGantts()
	End Sub

	Private Sub itsOpenGraphsMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsOpenGraphsMenu.Click
		CType(itsContextNode, APModelResultsNode).OpenGraphs()
	End Sub

	Private Sub itsOpenMessageFileMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsOpenMessageFileMenu.Click
		CType(itsContextNode, APModelResultsNode).OpenMessageFile()
	End Sub

	Private Sub itsOpenReportsMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsOpenReportsMenu.Click
		CType(itsContextNode, APModelResultsNode).OpenReports()
	End Sub

	Private Sub itsRefreshMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsRefreshMenu.Click
		' Reloads only the node that was right-clicked, not the whole tree.
		itsContextNode.Load()
	End Sub

	Private Sub itsToggleNodeMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsToggleNodeMenu.Click
		itsContextNode.Toggle()
		' After expanding or collapsing, the clicked node becomes the selection, which also
		' updates the list view.
		SelectedNode = itsContextNode
	End Sub

	Private Sub ContextMenuPopup(ByVal sender As Object, ByVal e As EventArgs) Handles itsResultsContextMenu.Popup, itsFolderContextMenu.Popup
		Dim node As APFileFolderNode = itsContextNode
		Dim isResultsNode As Boolean = TypeOf node Is APModelResultsNode
		Dim resultsNode As APModelResultsNode = Nothing
		If isResultsNode Then resultsNode = CType(node, APModelResultsNode)

		' The node is loaded first so that its child count is correct for enabling the toggle
		' item. The "&" marks the access key in each label.
		If Not node.Loaded Then node.Load()
		itsToggleNodeMenu.Text = CType(IIf(node.IsExpanded, "Coll&apse", "Exp&and"), String)
		itsToggleNodeMenu.Enabled = node.Nodes.Count > 0
		itsOpenReportsMenu.Enabled = (isResultsNode AndAlso resultsNode.HasReports)
		itsOpenMessageFileMenu.Enabled = (isResultsNode AndAlso resultsNode.HasMessageFile)
		itsOpenGraphsMenu.Enabled = (isResultsNode AndAlso resultsNode.HasGraphs)
		itsOpenGanttMenu.Enabled = (isResultsNode AndAlso resultsNode.HasOldGantts)

		If ShowAPCompareMenu() Then
			mnuAPCompare.Visible = True

			mnuLeft.OwnerDraw = False
			If ZalvaNexAP.SelectedLeftID = String.Empty Then
				mnuLeft.Text = "&Left"
			Else
				' Shows the run already chosen for each side of the comparison, for example "&Left
				' (run3)".
				mnuLeft.Text = "&Left (" + ZalvaNexAP.SelectedLeftID + ")"
			End If
			mnuLeft.OwnerDraw = True

			mnuRight.OwnerDraw = False
			If ZalvaNexAP.SelectedRightID = String.Empty Then
				mnuRight.Text = "&Right"
			Else
				mnuRight.Text = "&Right (" + ZalvaNexAP.SelectedRightID + ")"
			End If
			mnuRight.OwnerDraw = True
		Else
			mnuAPCompare.Visible = False
		End If

	End Sub

	Private Function ShowAPCompareMenu() As Boolean

		'Resource Dependencies:
		'	None.

		'Return values:
		'	False:	The APCompare menu item should not be enabled
		'	True:	The APCompare menu item should be enabled

		If Not APEnvironment.SimCompareInstalled Then
			Return False
		End If

		' AM models show the menu only when the clicked path has report files. Otherwise only
		' standard, named and AutoStat run results qualify, which excludes confidence results
		' nodes and all folder nodes.
		If Not IsNothing(itsModel) AndAlso TypeOf itsModel Is AMModel Then
			Return AMEnvironment.HasReportFiles(itsContextNode.Path, True)
		Else
			Return (TypeOf itsContextNode Is StandardRunResultsNode OrElse TypeOf itsContextNode Is NamedRunResultsNode OrElse _
				   TypeOf itsContextNode Is AutoStatRunResultsNode)
		End If

	End Function

	Private Sub mnuLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLeft.Click
		' Records the clicked node's label and path as the left side of the comparison; mnuRight
		' records the same as the right side.
		ZalvaNexAP.LogAPCompareSelection(itsContextNode.Text, itsContextNode.Path, True, False)
	End Sub

	Private Sub mnuRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRight.Click
		ZalvaNexAP.LogAPCompareSelection(itsContextNode.Text, itsContextNode.Path, False, False)
	End Sub


End Class
