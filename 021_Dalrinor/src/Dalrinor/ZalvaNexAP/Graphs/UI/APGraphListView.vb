Imports System.ComponentModel
Imports Dalrinor.ZalvaNexAP.Graphs
Imports Dalrinor.ZalvaNexAP.UI
Imports Dalrinor.ZalvaNexAP.Collections
Imports System.Threading


Namespace Dalrinor.ZalvaNexAP.Graphs.UI
<Description("Provides a display for list of APGraphs graphs.")> _
<ToolboxItem(True)> _
<DesignTimeVisible(True)> _
Partial Public Class APGraphListView

    Public Enum ColumnIndexes
        Name
        Description
    End Enum

    Private itsGraphs As APGraphCollection
    ''' <summary>
    ''' This collection works on the items of the base ListView.Items, which the control draws and
    ''' selects from. Only calls made through this type run the lookup and check-state bookkeeping,
    ''' because its Add, Remove and Clear shadow the base members rather than override them.
    ''' </summary>
    Private itsItems As New APGraphListViewItemCollection(Me)
    Private itsCheckList As IList
    Private WithEvents itsCheckedItemList As New BindingList
    ''' <summary>
    ''' This is a one-shot flag. It is set when the graph under an open label edit is refreshed, and
    ''' it is cleared by the next OnAfterLabelEdit.
    ''' </summary>
    Private abortItemEdit As Boolean = False
    Private itsDisplayedView As View = View.List
    ''' <summary>
    ''' This holds the click count of the last mouse press, which is 2 for a double click.
    ''' OnItemCheck uses it to undo the check toggle a double click would cause.
    ''' </summary>
    Private itsLastClickCount As Integer = 0
    Private itsNameColumn As ColumnHeader = New ColumnHeader
    Private itsDetailsColumn As ColumnHeader = New ColumnHeader
    Private itsHiddenNameColumn As ColumnHeader = New ColumnHeader
    Private itsViewContextMenu As ContextMenu

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupDefault()
    End Sub

    '''<summary>
    ''' Fires when the ToBeChecked list changes.
    '''</summary>
    Private Sub OnCheckedItemsChanged(ByVal sender As Object, _
            ByVal e As System.ComponentModel.ListChangedEventArgs) _
            Handles itsCheckedItemList.ListChanged
        'If a ToBeChecked List is defined we need to update that list.
        If Not IsNothing(itsCheckList) Then
            ' The event args must be APListChangedEventArgs so that ModifiedItem is available. The
            ' conversion throws for any other args type.
            Dim args As APListChangedEventArgs = e
            Dim item As APGraphListViewItem

            item = args.ModifiedItem
            Select Case e.ListChangedType

                Case System.ComponentModel.ListChangedType.ItemAdded
                    ' The guard stops a name that is already present from being listed twice,
                    ' including when the check came from ToBeCheckedList itself.
                    If Not itsCheckList.Contains(item.Text) Then _
                        itsCheckList.Add(item.Text)

                Case System.ComponentModel.ListChangedType.ItemDeleted
                    If itsCheckList.Contains(item.Text) Then _
                        itsCheckList.Remove(item.Text)

                Case System.ComponentModel.ListChangedType.ItemChanged
                    If itsCheckList.Contains(item.Text) Then _
                             itsCheckList.Remove(item.Text)
                    item = itsCheckedItemList(e.NewIndex)
                    If Not itsCheckList.Contains(item.Text) Then _
                        itsCheckList.Add(item.Text)

            End Select
        End If
    End Sub

    '''<summary>
    ''' Fires when a graph is selected to be edited.
    '''</summary>
    Protected Overrides Sub OnBeforeLabelEdit(ByVal e As System.Windows.Forms.LabelEditEventArgs)
        Dim item As APGraphListViewItem = Items.Item(e.Item)
        If Not item.itsEditingFlag Then item.itsEditingFlag = True

        MyBase.OnBeforeLabelEdit(e)
    End Sub

    '''<summary>
    ''' Fires after a graph is complete its edit.
    '''</summary>
    Protected Overrides Sub OnAfterLabelEdit(ByVal e As System.Windows.Forms.LabelEditEventArgs)
        MyBase.OnAfterLabelEdit(e)

        'Only called when the Label would and make sure we don't
        'set it to editing again and blow up.
        If Not e.CancelEdit AndAlso abortItemEdit Then
            e.CancelEdit = True
            abortItemEdit = False
        End If
        ' This is reset whether the edit was kept or cancelled.
        Items(e.Item).itsEditingFlag = False
    End Sub

    '''<summary>
    ''' Fires when the control changes size.
    '''</summary>
    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        MyBase.OnSizeChanged(e)

        'Resize on a visual update
        'The size change in the Form's Load event handler causes size change events here even though
        'the control is not visible at that point
        If Me.Visible Then
            'Check to see if we should adjust the first column and if we're not already in progress
            If (Me.View <> Windows.Forms.View.Details) Then
                'Check to see a collapse occured
                If (itsHiddenNameColumn.Width >= Me.Width) Then
                    UpdateNameColumnSize()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' This overload matches WaitCallback so it can be marshalled onto the UI thread. Any exception
    ''' from Invoke is dropped.
    ''' </summary>
    Private Sub UpdateNameColumnSize(ByVal state As Object)
        If Me.InvokeRequired Then
            Try
                Dim d As New WaitCallback(AddressOf UpdateNameColumnSize)

                Me.Invoke(d, New Object() {state})

            Catch ex As Exception


            End Try
        Else
            UpdateNameColumnSize()
        End If

    End Sub

    '''<summary>
    ''' Fires when the mouse clicks on an item.
    '''</summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        itsLastClickCount = e.Clicks

        MyBase.OnMouseDown(e)
    End Sub

    '''<summary>
    ''' Fires when a key on the list is depressed.
    '''</summary>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        'This seems wrong but mouse has to reset at some point 
        itsLastClickCount = 0

        MyBase.OnKeyDown(e)
    End Sub

    '''<summary>
    ''' Fires when the gruphs list changes.
    '''</summary>
    Private Sub graphs_ListChanged(ByVal sender As Object, _
            ByVal e As System.ComponentModel.ListChangedEventArgs)
        ' If on a different thread.
        If Me.InvokeRequired Then
            'Create delegate call to re-execute on thread
            Dim w As New ListChangedEventHandler(AddressOf graphs_ListChanged)
            'Tell delegate where to go and pass params.
            Me.Invoke(w, New Object() {sender, e})
        Else
            ' Process due to ListChanged event from underlying data source.
            Dim graphs As APGraphCollection = sender
            Dim graph As APGraph
            Dim updateItem As APGraphListViewItem
            Dim args As APListChangedEventArgs = e

            ' Events from a collection that is no longer bound are ignored.
            If graphs Is itsGraphs Then
                Select Case e.ListChangedType
                    Case System.ComponentModel.ListChangedType.ItemAdded
                        ' Null entries get no item, matching the NonNullEnumerator used when the
                        ' collection is bound.
                        If Not IsNothing(graphs.Graphs(e.NewIndex)) Then
                            Items.Add(graphs.Item(e.NewIndex))
                        End If

                    Case System.ComponentModel.ListChangedType.ItemChanged
                        graph = graphs.Item(e.NewIndex)
                        ' The lookup is by graph name, without regard to case. If no item matches,
                        ' the graph is added as a new item.
                        updateItem = Items.Find(graph.Name)
                        If Not IsNothing(updateItem) Then
                            updateItem.Graph = graph
                        Else
                            Items.Add(graph)
                        End If

                    Case System.ComponentModel.ListChangedType.ItemDeleted
                        updateItem = Items.Find(args.ModifiedItem)
                        If Not IsNothing(updateItem) Then
                            Items.RemoveAt(updateItem.Index)
                        End If

                    Case System.ComponentModel.ListChangedType.ItemMoved
                        updateItem = Items.Find(args.ModifiedItem)
                        If Not IsNothing(updateItem) Then
                            ' The label edit in progress will be cancelled, so typed text cannot
                            ' overwrite the refreshed label.
                            If updateItem.IsEditing Then abortItemEdit = True
                            updateItem.Refresh()
                        End If

                    Case System.ComponentModel.ListChangedType.Reset
                        ' Reset only empties the list. Items are not reloaded from the collection
                        ' here.
                        Items.Clear()

                End Select
            End If
        End If
    End Sub

    Private Sub itsViewListMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsViewListMenu.Click
        Me.View = View.List
    End Sub

    Private Sub itsViewDetailsMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsViewDetailsMenu.Click
        Me.View = View.Details
    End Sub

    Private Sub itsArrangeByNameMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsArrangeByNameMenu.Click
        itsListViewColumnSortProvider.Sort(Me, APGraphListView.ColumnIndexes.Name, SortOrder.Ascending)
    End Sub

    Private Sub itsArrangeByDescriptionMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsArrangeByDescriptionMenu.Click
        itsListViewColumnSortProvider.Sort(Me, APGraphListView.ColumnIndexes.Description, SortOrder.Ascending)
    End Sub

    '''<summary>
    ''' Returns a collection of the list's items.
    '''</summary>
    Public ReadOnly Property Items() As APGraphListViewItemCollection
        Get
            Return itsItems
        End Get
    End Property

    '''<summary>
    ''' Gets or sets the graphs displayed by the list.
    '''</summary>
    <Description("Gets or sets the list of statistics being edited.")> _
    Public Property Graphs() As APGraphCollection
        Get
            Return itsGraphs
        End Get
        Set(ByVal Value As APGraphCollection)
            ' Reassigning the same collection returns at once, so the handler is never attached
            ' twice and the items are not rebuilt.
            If Value Is itsGraphs Then Return

            If Not IsNothing(itsGraphs) Then
                ' The handler is detached before the items are cleared, and the old collection
                ' stops feeding the list.
                WatchCollection(itsGraphs, False)
                Items.Clear()
            End If

            itsGraphs = Value
            ' The control is disabled whenever no collection is bound.
            Me.Enabled = Not IsNothing(itsGraphs)

            If Me.Enabled Then
                Dim itr As New Collections.NonNullEnumerator( _
                                itsGraphs.GetEnumerator)
                While itr.MoveNext
                    Items.Add(CType(itr.Current, APGraph))
                End While
                WatchCollection(itsGraphs, True)
            End If
        End Set
    End Property

    Public Property ToBeCheckedList() As IList
        Get
            Return itsCheckList
        End Get
        Set(ByVal Value As IList)
            ' Assigning Nothing leaves the current check marks as they are.
            If Value Is itsCheckList Then Return

            itsCheckList = Value

            If Not IsNothing(itsCheckList) Then
                Dim itr As IEnumerator
                Dim item As ListViewItem
                Dim check As IList = itsCheckList

                itr = itsItems.GetEnumerator
                Do While itr.MoveNext
                    item = CType(itr.Current, ListViewItem)
                    ' Setting Checked raises OnItemCheck, which updates itsCheckedItemList and so
                    ' writes back into this list. The Contains guards there stop duplicates.
                    item.Checked = check.Contains(item.Text)
                Loop
                check = Nothing
            End If
        End Set
    End Property

    Public Property View() As View
        Get
            Return itsDisplayedView
        End Get
        Set(ByVal Value As View)
            If Value = itsDisplayedView Then Return

            ' Only List and Details are shown. Icon views fall back to List.
            If Value = Windows.Forms.View.LargeIcon OrElse _
                    Value = Windows.Forms.View.SmallIcon Then
                'Set the value back to preserve the namespace.
                Value = Windows.Forms.View.List
            End If
            ' ViewChanged is raised only when the value differs from the current view.
            UpdateView(Value)

            'Call the update
            OnViewChanged(EventArgs.Empty)
        End Set
    End Property

    Public Event ViewChanged As EventHandler

    Public Property NameWidth() As Integer
        Get
            Return itsNameColumn.Width
        End Get
        Set(ByVal Value As Integer)
            itsNameColumn.Width = Value
        End Set
    End Property

    Public Property DescriptionWidth() As Integer
        Get
            Return itsDetailsColumn.Width
        End Get
        Set(ByVal Value As Integer)
            itsDetailsColumn.Width = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns a context menu appropriate for the view control.
    ''' </summary>
    Public ReadOnly Property ViewContextMenu() As ContextMenu
        Get
            If IsNothing(itsViewContextMenu) Then
                itsViewContextMenu = New ContextMenu
                ' The menu is built on first use and the same instance is returned after that.
                itsViewContextMenu.MergeMenu(itsViewMenu)
            End If

            Return itsViewContextMenu
        End Get
    End Property

    ''' <summary>
    ''' Returns a context menu appropriate for the view control.
    ''' </summary>
    Public ReadOnly Property DefaultContextMenu() As ContextMenu
        Get
            Return itsDefaultContextMenu
        End Get
    End Property

    Public Sub SetupDefault()
        itsNameColumn.TextAlign = HorizontalAlignment.Left
        itsNameColumn.Width = 110
        itsNameColumn.Text = "Name"

        itsDetailsColumn.TextAlign = HorizontalAlignment.Left
        itsDetailsColumn.Width = 200
        itsDetailsColumn.Text = "Description"

        itsHiddenNameColumn.TextAlign = HorizontalAlignment.Left
        ' Width -2 sizes this single, headerless column automatically so that it fills the row in
        ' List view.
        itsHiddenNameColumn.Width = -2
        itsHiddenNameColumn.Text = "Name"

        UpdateView(View.List)
        Graphs = Nothing
    End Sub

    ''' <summary>
    ''' Sets the selected items of the graph list.
    ''' </summary>
    ''' <param name="indexes"> The indexes in the Items list to be selected.</param>
    Public Sub SelectItems(ByVal indexes As IList)
        BeginUpdate()
        SelectedItems.Clear()
        Dim i As Integer
        Dim itr As IEnumerator
        Dim selectedItem As ListViewItem

        itr = indexes.GetEnumerator
        Do While itr.MoveNext
            i = itr.Current
            ' An index of -1 is skipped. Other values must be valid indexes into Items.
            If i <> -1 Then
                selectedItem = Items(i)
                selectedItem.Selected = True
                selectedItem.EnsureVisible()
            End If
        Loop
        EndUpdate()

        ' SelectedIndexChanged is raised once here, after all selection changes are made.
        OnSelectedIndexChanged(EventArgs.Empty)
    End Sub

    Protected Sub OnViewChanged(ByVal e As EventArgs)
        RaiseEvent ViewChanged(Me, e)
    End Sub

    Private Sub UpdateView(ByVal viewType As View)
        Dim isDetails As Boolean = View.Details = viewType
        Dim wasDetails As Boolean = itsDisplayedView = View.Details

        'View.Details supports multiple columns and column header styles
        FullRowSelect = isDetails
        HeaderStyle = IIf(isDetails, ColumnHeaderStyle.Clickable, _
                ColumnHeaderStyle.None)

        'Insert/remove the column header as needed.
        Columns.Clear()
        If isDetails Then
            Columns.Add(itsNameColumn)
            Columns.Add(itsDetailsColumn)
        Else
            Columns.Add(itsHiddenNameColumn)
        End If

        ' The base control always stays in Details. List view is emulated with the one
        ' hidden-header column, and itsDisplayedView records the view shown to callers.
        MyBase.View = View.Details
        itsDisplayedView = viewType

        'Update item layout.
        UpdateNameColumnSize()
        itsViewListMenu.Checked = Not isDetails
        itsViewDetailsMenu.Checked = isDetails
    End Sub

    Private Sub UpdateNameColumnSize()
        itsHiddenNameColumn.Width = -2
    End Sub

    '''<summary>
    ''' Add the object's events to the listener list.
    '''</summary>
    Private Sub WatchCollection(ByVal graphs As APGraphCollection, _
            Optional ByVal monitor As Boolean = True)
        With graphs
            If monitor Then
                AddHandler .ListChanged, AddressOf graphs_ListChanged
            Else
                RemoveHandler .ListChanged, AddressOf graphs_ListChanged
            End If
        End With
    End Sub

    '''<summary>
    ''' Raises the ItemCheck(ing) event.
    '''</summary>
    Protected Overrides Sub OnItemCheck(ByVal ice As ItemCheckEventArgs)
        ' This is a bad thing to do to trap a click event but
        ' .Net does not seem have an Click Override option on
        ' their control.  This should fix the double click flash option
        If itsLastClickCount > 1 Then
            ' Handling a double click: the toggle is undone, and the method returns before the
            ' base handler, so no ItemCheck event is raised and the checked list is untouched.
            ice.NewValue = ice.CurrentValue
            itsLastClickCount = 0
            Return
        End If

        MyBase.OnItemCheck(ice)

        ' The index can be past the end of the items, so it is checked before indexing.
        If ice.Index < itsItems.Count Then
            Dim item As ListViewItem = itsItems(ice.Index)
            Dim isChecked As Boolean = itsCheckedItemList.Contains(item)

            If ice.NewValue = System.Windows.Forms.CheckState.Checked Then
                If Not isChecked Then itsCheckedItemList.Add(item)
            Else
                If isChecked Then itsCheckedItemList.Remove(item)
            End If
        End If
    End Sub

    Public Class APGraphListViewItemCollection
        Inherits System.Windows.Forms.ListView.ListViewItemCollection
        Private itsOwner As APGraphListView
        Private itsItemLookUp As _
            New SortedList(New CaseInsensitiveComparer)

        Public Sub New(ByVal owner As APGraphListView)
            MyBase.New(owner)
            itsOwner = owner
        End Sub

        ' The list view's own items. Under Mono a collection made with New(owner) keeps a list of
        ' its own, which the control never draws nor selects from, so every call goes here.
        Private ReadOnly Property ListItems() As ListView.ListViewItemCollection
            Get
                Return DirectCast(itsOwner, ListView).Items
            End Get
        End Property

        Public Shadows ReadOnly Property Count() As Integer
            Get
                Return ListItems.Count
            End Get
        End Property

        Public Shadows Function GetEnumerator() As IEnumerator
            Return ListItems.GetEnumerator()
        End Function

        Public Shadows Sub RemoveAt(ByVal index As Integer)
            Remove(Item(index))
        End Sub

        Public Shadows Function Add(ByVal graph As APGraph) As APGraphListViewItem
            Return Add(New APGraphListViewItem(graph))
        End Function

        Public Shadows Function Add(ByVal item As APGraphListViewItem) As APGraphListViewItem
            ListItems.Add(item)
            OnInsert(item)
            Return item
        End Function

        Public Overloads Sub AddRange(ByVal items() As APGraphListViewItem)
            ListItems.AddRange(items)
        End Sub

        Public Shadows Sub Remove(ByVal item As APGraphListViewItem)
            ListItems.Remove(item)
            OnRemove(item)
        End Sub

        Public Shadows Sub Clear()
            ListItems.Clear()
            OnClear()
        End Sub

        Public Overloads Function Find(ByVal name As String) As APGraphListViewItem
            ' The SortedList indexer returns Nothing for a name that is missing, and throws for a
            ' Nothing name.
            Return itsItemLookUp(name)
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal item As APGraph)
            Insert(index, New APGraphListViewItem(item))
        End Sub

        Public Overloads Sub Insert(ByVal index As Integer, ByVal item As APGraphListViewItem)
            ListItems.Insert(index, item)
            OnInsert(item)
        End Sub

        ''' <summary>
        ''' Returns -1 when nothing matches. Text is compared with =, not with the case-insensitive
        ''' comparer used by Find.
        ''' </summary>
        Public Overloads Function IndexOf(ByVal name As String) As Integer
            Dim result As Integer = -1
            Dim itr As IEnumerator
            Dim item As ListViewItem
            Dim i As Integer

            itr = GetEnumerator()
            While itr.MoveNext
                item = CType(itr.Current, ListViewItem)
                If item.Text = name Then
                    result = i
                    Exit While
                Else
                    i += 1
                End If
            End While

            Return result
        End Function

        Default Public Overloads Property Item(ByVal index As Integer) As APGraphListViewItem
            Get
                Item = CType(ListItems(index), APGraphListViewItem)
            End Get

            Set(ByVal Value As APGraphListViewItem)
                ' The old item's bookkeeping is removed before the replacement's is added, so the
                ' lookup and the checked list stay consistent.
                OnRemove(Item(index))
                ListItems(index) = Value
                OnInsert(Value)
            End Set
        End Property


        Private Sub OnInsert(ByVal item As APGraphListViewItem)
            With itsOwner
                If Not IsNothing(.ToBeCheckedList) Then
                    ' Setting Checked here raises OnItemCheck, so the new item joins
                    ' itsCheckedItemList at once.
                    item.Checked = .ToBeCheckedList.Contains(item.Text)
                End If

                itsItemLookUp.Item(item.Text) = item
                itsOwner.UpdateNameColumnSize()
            End With
        End Sub

        Private Sub OnRemove(ByVal item As APGraphListViewItem)
            If item.Checked Then
                itsOwner.itsCheckedItemList.Remove(item)
            End If

            ' The lookup entry is removed only if it still points to this item, so removing an
            ' older item with the same name keeps the newer item findable.
            If itsItemLookUp(item.Text) Is item Then _
                itsItemLookUp.Remove(item.Text)
            itsOwner.UpdateNameColumnSize()
        End Sub

        Protected Friend Sub OnRename(ByVal item As APGraphListViewItem, ByVal oldText As String)
            ' Same ownership rule as OnRemove. A newer item with the old name keeps its lookup
            ' entry.
            If itsItemLookUp.Item(oldText) Is item Then
                itsItemLookUp.Remove(oldText)
            End If

            itsItemLookUp.Item(item.Text) = item
        End Sub

        Protected Friend Sub OnRefreshed(ByVal item As APGraphListViewItem)
            itsOwner.UpdateNameColumnSize()
        End Sub

        Private Sub OnClear()
            itsItemLookUp.Clear()
            itsOwner.itsCheckedItemList.Clear()
            itsOwner.UpdateNameColumnSize()
        End Sub

        Private Sub ValidateItemType(ByVal item As ListViewItem)
            If Not TypeOf (item) Is APGraphListViewItem Then
                Throw New ArgumentException( _
                        "items must be of type APGraphListViewItem.")
            End If
        End Sub
    End Class

End Class
End Namespace
