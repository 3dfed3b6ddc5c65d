' Shows a folder of simulation result files in a list view, adds menus for view mode and sorting,
' and routes each activated file to a viewer chosen by its extension. The constructor registers
' three ActivateFile handlers. Report files go to the report viewer, .rep and .M files go to
' Excel, and .avw files raise OnAutoViewRequest. Anything still unhandled falls through to
' APEnvironment.OpenFile. The control holds the SimModel and pushes it into the attached results
' filter. RefreshViewIfNeeded compares the listed directory's write time with the time of the last
' listing, and it can be called from any thread.
Imports System.IO
Imports Dalrinor.ZalvaNexAP.Common

<CLSCompliant(False)> _
Public Class APModelResultsListView
    Inherits EvmeLix.Windows.Forms.FileSystemListView

#Region " Event Handler Registration "
    ''' <summary>
    ''' Takes no arguments, so listeners of OnAutoViewRequest are not told which .avw file was
    ''' activated.
    ''' </summary>
    Public Delegate Sub OnAutoViewRequestDelegate()
    Public Event OnAutoViewRequest As OnAutoViewRequestDelegate
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AddHandler Me.ActivateFile, AddressOf OpenReportViewer
        AddHandler Me.ActivateFile, AddressOf OpenTabDelimitedFileInExcel
        AddHandler Me.ActivateFile, AddressOf OpenFileFolder
    End Sub

#End Region

#Region " Not Listed "
    ''' <summary>
    ''' Matches SetPath's signature so RefreshViewIfNeeded can marshal SetPath onto the UI thread
    ''' through BeginInvoke.
    ''' </summary>
    Private Delegate Sub SetPathHandler(ByVal newPath As String)
#End Region

#Region " Sometimes we need to take back automatically sorting of the listview items "
#Region " Toggle auto arrange "
    Private Sub itsArrangeAutoArrangeMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsArrangeAutoArrangeMenu.Click
        AutoArrange = Not AutoArrange
    End Sub
#End Region
#Region " Sort items by date "
    Private Sub itsArrangeByDateMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsArrangeByDateMenu.Click
        ' Column indexes are fixed here: 3 for the date menu, 0 for name, 1 for size and 2 for
        ' type. They must match the column order the base list view builds.
        itsListViewColumnSortProvider.Sort(Me, 3, SortOrder.Ascending)
    End Sub
#End Region
#Region " Sort items by name "
    Private Sub itsArrangeByNameMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsArrangeByNameMenu.Click
        itsListViewColumnSortProvider.Sort(Me, 0, SortOrder.Ascending)
    End Sub
#End Region
#Region " Sort items by size "
    Private Sub itsArrangeBySizeMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsArrangeBySizeMenu.Click
        itsListViewColumnSortProvider.Sort(Me, 1, SortOrder.Ascending)
    End Sub
#End Region
#Region " Sort items by type "
    Private Sub itsArrangeByTypeMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsArrangeByTypeMenu.Click
        itsListViewColumnSortProvider.Sort(Me, 2, SortOrder.Ascending)
    End Sub
#End Region
#Region " itsArrangeIconsMenu_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsArrangeIconsMenu.Popup "
    Private Sub itsArrangeIconsMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsArrangeIconsMenu.Popup
        ' Auto-arrange is only offered in the two icon views; in List or Details mode the item
        ' stays greyed out.
        itsArrangeAutoArrangeMenu.Enabled = (Me.View = View.LargeIcon) OrElse (Me.View = View.SmallIcon)
        itsArrangeAutoArrangeMenu.Checked = AutoArrange
    End Sub
#End Region


    Private Sub itsViewMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsViewMenu.Popup
        ' Exactly one of the four view items ends up checked, so the menu acts like a radio group.
        Dim currentView As View = Me.View
        itsViewLargeIconsMenu.Checked = (currentView = View.LargeIcon)
        itsViewSmallIconsMenu.Checked = (currentView = View.SmallIcon)
        itsViewListMenu.Checked = (currentView = View.List)
        itsViewDetailsMenu.Checked = (currentView = View.Details)
    End Sub
#Region " itsLineUpIconsMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsLineUpIconsMenu.Click "
    Private Sub itsLineUpIconsMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsLineUpIconsMenu.Click
        ' The context menu popup enables this item only in the icon views, the only modes where
        ' snapping to a grid is offered.
        ArrangeIcons(ListViewAlignment.SnapToGrid)
    End Sub
#End Region

#Region " itsOpenMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsOpenMenu.Click "
    Private Sub itsOpenMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsOpenMenu.Click
        Me.ActivateSelectedItems()
    End Sub
#End Region

#Region " itsRefreshMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsRefreshMenu.Click "
    Private Sub itsRefreshMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsRefreshMenu.Click
        Me.RefreshView()
    End Sub
#End Region

#Region " itsViewContextMenu_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsViewContextMenu.Popup "
    Private Sub itsViewContextMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsViewContextMenu.Popup
        itsLineUpIconsMenu.Enabled = (Me.View = View.LargeIcon) OrElse (Me.View = View.SmallIcon)
    End Sub
#End Region

#Region " itsViewDetailsMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsViewDetailsMenu.Click "
    Private Sub itsViewDetailsMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsViewDetailsMenu.Click
        Me.View = View.Details
    End Sub
#End Region

#Region " itsViewLargeIconsMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsViewLargeIconsMenu.Click "
    Private Sub itsViewLargeIconsMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsViewLargeIconsMenu.Click
        Me.View = View.LargeIcon
    End Sub
#End Region

#Region " itsViewListMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsViewListMenu.Click "
    Private Sub itsViewListMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsViewListMenu.Click
        Me.View = View.List
    End Sub
#End Region
#Region " itsViewSmallIconsMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsViewSmallIconsMenu.Click "
    Private Sub itsViewSmallIconsMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsViewSmallIconsMenu.Click
        Me.View = View.SmallIcon
    End Sub

#End Region
#End Region

#Region " ResultsFilter "
    Private itsCurrentFilter As APModelResultsFilter
    Public Property ResultsFilter() As APModelResultsFilter
        Get
            Return itsCurrentFilter
        End Get
        Set(ByVal Value As APModelResultsFilter)
            ' Detaches the old filter before replacing it, so a filter that is swapped out no
            ' longer stays attached to this control.
            If Not IsNothing(itsCurrentFilter) Then
                itsCurrentFilter.Detach(Me)
            End If
            itsCurrentFilter = Value
            If Not IsNothing(itsCurrentFilter) Then
                itsCurrentFilter.Attach(Me)
                ' Gives the new filter the current model straight away; a filter set after Model
                ' therefore sees the same model as one set before it.
                itsCurrentFilter.Model = itsModel
            End If
        End Set
    End Property
#End Region
    Private itsModel As SimModel
    Public Property Model() As SimModel
        Get
            Return itsModel
        End Get
        Set(ByVal Value As SimModel)
            itsModel = Value
            If Not IsNothing(itsCurrentFilter) Then
                ' Forwards the new model, even Nothing, to the attached filter so the two stay in
                ' step.
                itsCurrentFilter.Model = itsModel
            End If
        End Set
    End Property

    Protected Overrides Sub OnActivateFile(ByVal e As EvmeLix.Windows.Forms.ActivateFileEventArgs)
        ' The base handling runs first, so e.Handled reflects what was done there. This method
        ' then acts only when nothing claimed the file and it still exists on disk.
        MyBase.OnActivateFile(e)

        If Not e.Handled AndAlso File.Exists(e.FilePath) Then
            Try
                APEnvironment.OpenFile(e.FilePath)
            Catch ex As Exception
                ' A failure to open the file is reported to the user instead of being propagated
                ' out of the list view.
                MessageBox.Show(ex.Message, _
                    "SimController", _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End If
    End Sub

#Region " Override the OnSelectedIndexChanged event so we can manage our own ContextMenus "
    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As System.EventArgs)
        ' Clicking on an item gets the item menu (Open etc.), while empty space gets the view and
        ' arrange menu.
        If Me.SelectedItems.Count > 0 Then
            ContextMenu = itsItemContextMenu
        Else
            ContextMenu = itsViewContextMenu
        End If
        MyBase.OnSelectedIndexChanged(e)
    End Sub
#End Region

#Region " In order to determine whether a refresh is needed we are monitoring the directory tha this control is listing and extracting the last write time for that directory"

    Private itsLastRefreshTime As DateTime = DateTime.MinValue

    Protected Overrides Sub OnBeforeFilterFiles(ByVal e As EvmeLix.Windows.Forms.BeforeFilterFilesEventArgs)
        ' Records the write time of the folder being listed at the moment files are gathered;
        ' RefreshViewIfNeeded compares against this value.
        itsLastRefreshTime = File.GetLastWriteTime(e.BasePath)
        MyBase.OnBeforeFilterFiles(e)
    End Sub


#End Region

#Region " When the FileSystemListView receives a change event for the directory it is listing, that event seems a bit flakey, so instead, respond to a change in the last file write time for the directory being listed "


#Region " RefreshViewIfNeeded() "
    Public Sub RefreshViewIfNeeded()
        ' Locks on the control so that two concurrent callers do not both read and compare the
        ' refresh time at once. With BeginInvoke, the queued SetPath runs later, after the lock is
        ' released.
        SyncLock Me
            Dim currentPath As String = Me.Path
            ' Only refresh the view if the path is set.
            Dim refreshNeeded As Boolean = False
            ' An empty path or a hidden control skips the check entirely, so nothing is refreshed
            ' until the control is shown again.
            If currentPath.Length > 0 AndAlso Me.Visible Then
                If Directory.Exists(currentPath) Then
                    ' Check if the directory has been modified since the last refresh.
                    Dim lastWriteTime As DateTime = Directory.GetLastWriteTime(currentPath)
                    ' For example, if the last listing recorded 10:00 and the folder was written
                    ' at 10:05, the view is refreshed. Because the field starts at
                    ' DateTime.MinValue, the first check on an existing folder always refreshes.
                    If lastWriteTime > itsLastRefreshTime Then
                        If lastWriteTime > itsLastRefreshTime Then
                            refreshNeeded = True
                        End If
                    End If
                Else
                    ' Set the path to String.Empty to hide items that belong
                    ' to a deleted directory.
                    currentPath = String.Empty
                    ' A folder that no longer exists is treated as changed, and the view is
                    ' pointed at an empty path.
                    refreshNeeded = True
                End If

                If refreshNeeded Then
                    ' Directly from the UI thread SetPath runs at once. From another thread the
                    ' call is only queued, so this method returns before the view changes.
                    If Not InvokeRequired Then
                        ' Safe to directly assign path value when the
                        ' SetPath method is called from the message loop.
                        SetPath(currentPath)
                    Else
                        ' Use BeginInvoke to set value of Path.
                        Dim dlg As New SetPathHandler(AddressOf SetPath)
                        BeginInvoke(dlg, New Object() {currentPath})
                    End If
                End If
            End If
        End SyncLock
    End Sub
#End Region

#End Region

    Private Sub SetPath(ByVal newPath As String)
        ' For a non-empty path, the refresh time becomes the write time of a file found at that
        ' path, or MinValue when FileInfo finds none. An empty path leaves the refresh time
        ' untouched.
        If newPath.Length > 0 Then
            Dim fileInfo As New FileInfo(newPath)
            If fileInfo.Exists Then
                itsLastRefreshTime = fileInfo.LastWriteTime
            Else
                itsLastRefreshTime = DateTime.MinValue
            End If
        End If
        ' Assigns the base Path, which is where the base list view reloads its items.
        MyBase.Path = newPath
    End Sub

    ''' <summary>
    ''' Shared, so it reaches the control only through sender. It expects sender to be an
    ''' APModelResultsListView, and the cast fails otherwise.
    ''' </summary>
    Protected Shared Sub OpenReportViewer(ByVal sender As Object, ByVal e As EvmeLix.Windows.Forms.ActivateFileEventArgs)
        Dim extension As String = System.IO.Path.GetExtension(e.FilePath)

        Dim handled As Boolean = False
        Select Case True
            ' Extensions match case-insensitively, so ".XMR" and ".xmrx" are both claimed.
            Case String.Compare(extension, ".xmr", True) = 0
                handled = True
            Case String.Compare(extension, ".xmrx", True) = 0
                handled = True
        End Select


        If (handled) Then
            Dim ResultsListView As APModelResultsListView = _
                CType(sender, APModelResultsListView)
            Dim ApplicationDataPath As String = ResultsListView.Path

            ' Passes the path with its extension removed, for example "C:\runs\case1.xmr" becomes
            ' "C:\runs\case1". The folder currently listed goes along as the data path.
            APExcel.OpenReportViewer(e.FilePath.Substring(0, e.FilePath.Length - extension.Length), ApplicationDataPath)
            e.Handled = True
        End If
    End Sub

    Protected Shared Sub OpenTabDelimitedFileInExcel(ByVal sender As Object, ByVal e As EvmeLix.Windows.Forms.ActivateFileEventArgs)
        Dim extension As String = System.IO.Path.GetExtension(e.FilePath)

        If String.Compare(extension, ".rep", True) = 0 OrElse String.Compare(extension, ".M", True) = 0 Then
            ' Handled is true only if Excel reports success. A failed open then falls through to
            ' the default APEnvironment.OpenFile in OnActivateFile.
            e.Handled = APExcel.OpenTabDelimitedFileInExcel(e.FilePath, True)
        End If
    End Sub

    Private Sub OpenFileFolder(ByVal sender As Object, ByVal e As EvmeLix.Windows.Forms.ActivateFileEventArgs)
        Dim extension As String = System.IO.Path.GetExtension(e.FilePath)

        If String.Compare(extension, ".avw", True) = 0 Then
            ' Marked handled before the event is raised, so the default file open never runs for
            ' .avw files, even if nobody listens.
            e.Handled = True
            RaiseEvent OnAutoViewRequest()
        End If
    End Sub

    ''' <summary>
    ''' Sorts list items, not raw values. The sort provider must set ItemX and ItemY to the two
    ''' items being compared, because the type checks below read those fields rather than x and y.
    ''' </summary>
    Public Class DefaultColumnComparer
        Implements IListViewColumnComparer
#Region " Properties "
        Private itsColumnIndex As Integer
        Public Property ColumnIndex() As Integer Implements IListViewColumnComparer.ColumnIndex
            Get
                Return itsColumnIndex
            End Get
            Set(ByVal Value As Integer)
                itsColumnIndex = Value
            End Set
        End Property

        Private itsItemX As ListViewItem
        Public Property ItemX() As ListViewItem Implements IListViewColumnComparer.ItemX
            Get
                Return itsItemX
            End Get
            Set(ByVal Value As ListViewItem)
                itsItemX = Value
            End Set
        End Property

        Private itsItemY As ListViewItem
        Public Property ItemY() As ListViewItem Implements IListViewColumnComparer.ItemY
            Get
                Return itsItemY
            End Get
            Set(ByVal Value As ListViewItem)
                itsItemY = Value
            End Set
        End Property
#End Region

#Region " Methods "
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim rtnValue As Integer = 0
            If itsItemX.GetType Is itsItemY.GetType Then
                ' Items of the same kind are compared on the column text; a tie on any column
                ' except the first is broken by a case-insensitive compare of the item's name.
                rtnValue = OnCompare(x, y)
                If rtnValue = 0 AndAlso itsColumnIndex <> 0 Then
                    rtnValue = String.Compare(itsItemX.Text, itsItemY.Text, True)
                End If
            ElseIf TypeOf (itsItemX) Is EvmeLix.Windows.Forms.SpecialFolderListViewItem Then
                ' Items of different kinds are ordered with special folders first and then folders
                ' before files, whatever column is sorted. For example, a folder against a file
                ' gives -1.
                rtnValue = -1
            ElseIf TypeOf (itsItemX) Is EvmeLix.Windows.Forms.FolderListViewItem AndAlso _
                TypeOf (itsItemY) Is EvmeLix.Windows.Forms.FileListViewItem Then
                rtnValue = -1
            ElseIf TypeOf (itsItemY) Is EvmeLix.Windows.Forms.SpecialFolderListViewItem Then
                rtnValue = 1
            ElseIf TypeOf (itsItemY) Is EvmeLix.Windows.Forms.FolderListViewItem AndAlso _
                TypeOf (itsItemX) Is EvmeLix.Windows.Forms.FileListViewItem Then
                rtnValue = 1
            Else
                Console.WriteLine("I did not expect to get here")
            End If
            ' Combinations not covered above return 0, so such items count as equal.
            Return rtnValue
        End Function

        Public Overridable Function OnCompare(ByVal x As Object, ByVal y As Object) As Integer Implements IListViewColumnComparer.OnCompare
            ' Default ordering is a case-insensitive text compare, so "report" and "Report" are
            ' equal.
            Return String.Compare(CStr(x), CStr(y), True)
        End Function
#End Region

    End Class

    Private Class DateTimeComparer
        Inherits DefaultColumnComparer

        Public Overrides Function OnCompare(ByVal x As Object, ByVal y As Object) As Integer
            Dim xValue As String = CStr(x)
            Dim yValue As String = CStr(y)
            Dim rtnValue As Integer = 0

            ' An empty cell is compared as text, which puts it before any non-empty date.
            If xValue.Length = 0 OrElse yValue.Length = 0 Then
                rtnValue = xValue.CompareTo(yValue)
            Else
                Try
                    Dim xDate As DateTime = DateTime.Parse(xValue)
                    Dim yDate As DateTime = DateTime.Parse(yValue)
                    ' Both cells are parsed as dates so the order follows time rather than text.
                    ' If either fails to parse, the cells are compared as plain strings.
                    rtnValue = xDate.CompareTo(yDate)
                Catch ex As Exception
                    rtnValue = xValue.CompareTo(yValue)
                End Try
            End If

            Return rtnValue
        End Function
    End Class

    Private Class FileSizeComparer
        Inherits DefaultColumnComparer

        Public Overrides Function OnCompare(ByVal x As Object, ByVal y As Object) As Integer
            Dim xValue As String = CStr(x)
            Dim yValue As String = CStr(y)
            Dim rtnValue As Integer = 0

            If xValue.Length = 0 OrElse yValue.Length = 0 Then
                rtnValue = xValue.CompareTo(yValue)
            Else
                Try
                    ' Uses only the number before the first space; for example "12 KB" and "3 KB"
                    ' compare as 12 against 3 and give a positive result, where a text compare
                    ' would put "12 KB" first.
                    Dim xSize As Double = Double.Parse(xValue.Split(" "c)(0))
                    Dim ySize As Double = Double.Parse(yValue.Split(" "c)(0))
                    rtnValue = xSize.CompareTo(ySize)
                Catch ex As Exception
                    ' If either number fails to parse, the full strings are compared as text
                    ' instead.
                    rtnValue = xValue.CompareTo(yValue)
                End Try
            End If

            Return rtnValue
        End Function
    End Class

End Class
