' Implements a reorder dialog over a list view of Gantt entities, where the check box marks an
' entity as locked. The constructor fills the list from an APGanttViewEntityList. Drag and drop,
' sort, delete and the update button change the order and membership of the list. cmdOK_Click then
' rebuilds a new entity list from the final row order and check states. GetEntityList exposes that
' result, which stays Nothing until OK has been clicked.
Option Explicit On
Imports ZalvaNexAP.Applications.Gantt
Imports ZalvaNexAP.Applications.Gantt.Controls
Imports SimGUISharedDefs

Public Class APReorderGantt

    ''' <summary>
    ''' Result of the dialog, built only in cmdOK_Click; callers reading GetEntityList earlier get
    ''' Nothing.
    ''' </summary>
    Private myEntityList As APGanttViewEntityList = Nothing

    Public Sub New(ByVal theEntityList As APGanttViewEntityList)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Dim eachNodeList As APGanttNodeList
        Dim Entity As APListViewItem
        Dim i As Integer = 0
        ' The first LockCount entries, in CombinedLists order, start checked. For example, with
        ' LockCount 2 and five lists, rows 0 and 1 are checked and rows 2 to 4 are not.
        For Each eachNodeList In theEntityList.CombinedLists
            Entity = New APListViewItem(eachNodeList.Entity)
            Entity.Checked = (i < theEntityList.LockCount)
            lstEntities.Items.Add(Entity)
            i = i + 1
        Next

    End Sub

    Public ReadOnly Property GetEntityList() As APGanttViewEntityList
        Get
            Return myEntityList
        End Get
    End Property

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Dim thisListItem As APListViewItem
        Dim Entity As APEntity
        Dim GC As APGanttContainer

        ' A fresh list is built on every click, so pressing OK again replaces the earlier result
        ' rather than adding to it.
        myEntityList = New APGanttViewEntityList

        ' Rows are visited in their current visual order, so the new list keeps the user's
        ' ordering, and each row's check state chooses locked or unlocked.
        For Each thisListItem In lstEntities.Items
            Entity = thisListItem.Entity
            GC = Entity.GanttContainer
            If thisListItem.Checked Then
                myEntityList.AddLockedGanttNodeList(GC.GetNodeList(Entity))
            Else
                myEntityList.AddUnlockedGanttNodeList(GC.GetNodeList(Entity))
            End If
        Next

    End Sub

    Private Sub lstEntities_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstEntities.SizeChanged
        ' Stretches the single column to fill the client area minus one pixel, but never shrinks
        ' it below a width set for longer text.
        If lstEntities.ClientRectangle.Width - 1 > lstEntities.Columns(0).Width Then
            lstEntities.Columns(0).Width = lstEntities.ClientRectangle.Width - 1
        End If
    End Sub

    Private Sub lstEntities_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstEntities.ItemDrag
        Dim OneListViewItem As APListViewItem
        Dim SelectedEntities(sender.SelectedItems.Count - 1) As APListViewItem
        Dim i As Integer = 0
        For Each OneListViewItem In sender.SelectedItems
            SelectedEntities(i) = OneListViewItem
            i = i + 1
        Next
        ' The custom format name "APListViewItem()" must match the one queried in DragEnter and
        ' DragDrop; any other data is refused with effect None.
        sender.DoDragDrop(New DataObject("APListViewItem()", SelectedEntities), DragDropEffects.Move)
    End Sub

    Private Sub lstEntities_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstEntities.DragEnter
        If (e.Data.GetDataPresent("APListViewItem()")) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub lstEntities_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstEntities.DragDrop
        ' Sorting is switched off first so the inserted positions stick instead of being re-sorted
        ' on insert.
        lstEntities.Sorting = System.Windows.Forms.SortOrder.None
        Dim SourceItemIDs As APListViewItem()
        SourceItemIDs = CType(e.Data.GetData("APListViewItem()"), APListViewItem())
        Dim i As Integer = 0
        Dim TargetItem As APListViewItem
        Dim TargetIndex As Integer
        Dim pnt As Point = lstEntities.PointToClient(New Point(e.X, e.Y))
        TargetItem = CType(lstEntities.GetItemAt(pnt.X, pnt.Y), APListViewItem)
        Dim item As APListViewItem
        ' The drop target itself is never moved, so dropping a selection onto one of its own items
        ' leaves that item in place.
        For Each item In SourceItemIDs
            If TargetItem IsNot item Then
                lstEntities.Items.Remove(item)
            End If
        Next
        If IsNothing(TargetItem) Then
            For Each item In SourceItemIDs
                lstEntities.Items.Add(item)
            Next
        Else
            ' The target's index is read after the removals, and each insert pushes the target
            ' down, so dragged items land just before it in their original order. For example,
            ' with A B C D, dragging A and C onto D leaves B D, and then the inserts give B A C D.
            TargetIndex = TargetItem.Index
            For Each item In SourceItemIDs
                If TargetItem IsNot item Then
                    lstEntities.Items.Insert(TargetIndex, item)
                    TargetIndex += 1
                End If
            Next
        End If
    End Sub

    Private Sub lstEntities_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstEntities.DragOver
        'Determine if the item is over an list order in the lstEntities list box
        Dim TargetItem As ListViewItem
        Dim pnt As Point
        Dim i As Integer
        pnt = lstEntities.PointToClient(New Point(e.X, e.Y))
        TargetItem = lstEntities.GetItemAt(pnt.X, pnt.Y)
        If IsNothing(TargetItem) Then
            Exit Sub
        Else
            i = TargetItem.Index
            ' Scrolls during a drag by making the neighbouring rows visible; nothing scrolls over
            ' the last row, and the previous row is only used when one exists.
            If i < lstEntities.Items.Count - 1 Then
                If i > 0 Then
                    lstEntities.Items.Item(i - 1).EnsureVisible()
                End If
                lstEntities.Items.Item(i + 1).EnsureVisible()
            End If
        End If
    End Sub

    Private Sub mnuSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSort.Click
        ' Sorting stays Ascending afterwards until a drop or update resets it to None.
        lstEntities.Sorting = System.Windows.Forms.SortOrder.Ascending
        lstEntities.Sort()
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        Dim oneListItem As APListViewItem
        Dim colItems As ListView.SelectedListViewItemCollection
        colItems = lstEntities.SelectedItems
        For Each oneListItem In colItems
            lstEntities.Items.Remove(oneListItem)
        Next
        ' After deleting, the column width becomes the widest remaining entity text, or the client
        ' width minus one if that is larger.
        Dim g As Graphics = lstEntities.CreateGraphics
        Dim f As System.Drawing.Font = lstEntities.Font
        Dim i As Integer = 0
        Dim s As SizeF
        For Each oneListItem In lstEntities.Items
            s = g.MeasureString(oneListItem.Entity.ToString, f)
            If s.Width > i Then i = CInt(s.Width)
        Next
        If i > lstEntities.ClientRectangle.Width - 1 Then
            lstEntities.Columns(0).Width = i
        Else
            lstEntities.Columns(0).Width = lstEntities.ClientRectangle.Width - 1
        End If
        g.Dispose()
    End Sub

    Private Sub cmdUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click
        Dim oneListItem As APListViewItem
        Dim checkedItems As New ArrayList
        Dim reorderLocation As Integer = 0

        For Each oneListItem In lstEntities.Items
            If oneListItem.Checked Then
                checkedItems.Add(oneListItem)
            End If
        Next

        ' Moves checked rows to the top while keeping their relative order. For example, with A, B
        ' checked, C and D checked, the result is B D A C.
        If checkedItems.Count > 0 Then
            lstEntities.Sorting = System.Windows.Forms.SortOrder.None
            For Each oneListItem In checkedItems
                oneListItem.Remove()
                lstEntities.Items.Insert(reorderLocation, oneListItem)
                reorderLocation += 1
            Next
            ' Scrolls back to the top so the moved rows are in view.
            lstEntities.Items.Item(0).EnsureVisible()
        End If
    End Sub
End Class
