' Lists the MDI children of an assigned parent form in a ListView and lets the user activate,
' close or save the selected windows. Assigning Form rebuilds the list, wrapping each child in a
' nested item that keeps the child in its Tag, shows its caption and file path, and removes itself
' when the child closes. Each selection change re-decides which buttons are enabled. ShowDetails
' switches between a two-column details view and a single headerless list column. Items detach
' their Closed handlers when the list is rebuilt or the handle is destroyed for good.
Namespace Dalrinor.ZalvaNexAP.UI
Public Class MdiChildrenDialog
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()

        ' A width of -2 makes the ListView size the column to fill the remaining client width,
        ' because it is the only column in list mode.
        itsHiddenNameColumn.Width = -2
        itsHiddenNameColumn.Text = "Name"
    End Sub

#Region "FormList"

    ''' <summary>
    ''' Holds one child form in the base Tag and mirrors it into the subitems. The name goes into
    ''' subitem 0, which is the item's own text, and the path goes into subitem 1, which the Path
    ''' column shows.
    ''' </summary>
    Private Class FormListViewItem
        Inherits ListViewItem

        Private Shared ReadOnly NAME_INDEX As Integer = 0
        Private Shared ReadOnly PATH_INDEX As Integer = 1

        Public Sub New(Optional ByVal frm As Form = Nothing)
            SubItems.Add(String.Empty) 'name
            SubItems.Add(String.Empty) 'path

            'The next line causes the update of the subitems.
            Me.Form = frm
        End Sub

        Public Shadows Property Form() As Form
            Get
                Return CType(MyBase.Tag, Form)
            End Get
            Set(ByVal Value As Form)

                ' This must run before the base Tag is overwritten, because Form still returns the
                ' old child here and only that child's Closed handler should be detached.
                Watch(Form, False)

                MyBase.Tag = Value

                Watch(Value, True)

                UpdateSubItems()
            End Set
        End Property

        ''' <summary>
        ''' Tag is shadowed rather than overridden, so only calls made through a FormListViewItem
        ''' reference go through the Form setter and its event wiring.
        ''' </summary>
        Public Shadows Property Tag() As Object
            Get
                Return Form
            End Get
            Set(ByVal Value As Object)
                Form = CType(Value, Form)
            End Set
        End Property

        Public ReadOnly Property SupportsSaving() As Boolean
            Get
                Return TypeOf Form Is IFileView
            End Get
        End Property

        ''' <summary>
        ''' Forms that do not implement IFileView are skipped silently.
        ''' </summary>
        Public Sub Save()
            If (SupportsSaving) Then
                Dim itsIFileView As IFileView = CType(Form, IFileView)
                itsIFileView.Save()
            End If
        End Sub

        ''' <summary>
        ''' With no form, both columns are set to empty strings. A non-IFileView form shows its
        ''' caption with an empty path.
        ''' </summary>
        Private Sub UpdateSubItems()
            Dim itsForm As Form = Form
            Dim theName As String = String.Empty
            Dim thePath As String = String.Empty

            If (Not IsNothing(itsForm)) Then
                theName = itsForm.Text
                If (TypeOf itsForm Is IFileView) Then
                    thePath = CType(itsForm, IFileView).Path
                End If
            End If

            SubItems(NAME_INDEX).Text = theName
            SubItems(PATH_INDEX).Text = thePath
        End Sub

        ''' <summary>
        ''' A Nothing form is ignored, so setting Form to Nothing only detaches the previous child.
        ''' </summary>
        Private Sub Watch(ByVal frm As Form, Optional ByVal monitor As Boolean = True)
            If (frm Is Nothing) Then Return

            If (monitor) Then
                AddHandler frm.Closed, AddressOf OnFormClosed
            Else
                RemoveHandler frm.Closed, AddressOf OnFormClosed
            End If
        End Sub

        ''' <summary>
        ''' The handler is detached first, so a closed form no longer refers to this item. ListView
        ''' is Nothing once the item has already left a list.
        ''' </summary>
        Private Sub OnFormClosed(ByVal sender As Object, ByVal e As EventArgs)
            Watch(Form, False)

            If (Not IsNothing(ListView)) Then
                ListView.Items.Remove(Me)
            End If
        End Sub

    End Class 'FormListViewItem

#End Region 'FormList

#Region "Machinery"

    Private itsForm As Form
    Private itsShowDetailsFlag As Boolean = True
    Private itsHiddenNameColumn As New ColumnHeader

#End Region 'Machinery

#Region "Properties"

    ''' <summary>
    ''' The old items are released before Clear, since they can no longer be enumerated afterwards
    ''' to detach them from their forms. The child that is active at assignment starts out selected.
    ''' </summary>
    Public Property Form() As Form
        Get
            Return itsForm
        End Get
        Set(ByVal Value As Form)
            itsForm = Value

            ReleaseItems()
            itsWindowsListView.Items.Clear()

            If Not (IsNothing(itsForm)) Then
                itsWindowsListView.BeginUpdate()

                For Each frm As Form In itsForm.MdiChildren

                    Dim itsItem As New FormListViewItem(frm)
                    itsWindowsListView.Items.Add(itsItem)

                    If (frm Is itsForm.ActiveMdiChild) Then
                        itsItem.Selected = True
                    End If

                Next

                itsWindowsListView.EndUpdate()
            End If

            ' These run after a Nothing assignment too, so an empty list leaves every button
            ' disabled.
            UpdateAvailableControls()
            UpdateNameColumnSizeIfNeeded()
        End Set
    End Property

    ''' <summary>
    ''' True maps to View.Details and False to View.List. The stored flag is only updated inside
    ''' UpdateView.
    ''' </summary>
    Public Property ShowDetails() As Boolean
        Get
            Return itsShowDetailsFlag
        End Get
        Set(ByVal Value As Boolean)
            Dim viewType As View = View.Details
            If Not (Value) Then
                viewType = View.List
            End If
            UpdateView(viewType)
        End Set
    End Property

    ''' <summary>
    ''' For example, with two items selected, one IFileView and one not: Activate is disabled
    ''' because the count is not 1, Close is enabled, and Save is disabled because the loop finds
    ''' the non-saving item.
    ''' </summary>
    Private Sub UpdateAvailableControls()
        Dim theNumberItemsSelected As Integer = itsWindowsListView.SelectedItems.Count
        Dim theSelectedFlag As Boolean = theNumberItemsSelected > 0
        Dim theSupportsSavingFlag As Boolean = theSelectedFlag

        ' Determine what commands the selected elements support.
        For Each itsFormListViewItem As FormListViewItem In itsWindowsListView.SelectedItems
            If Not itsFormListViewItem.SupportsSaving Then
                theSupportsSavingFlag = False
                Exit For
            End If
        Next

        btnActivate.Enabled = theNumberItemsSelected = 1
        btnCloseWindows.Enabled = theSelectedFlag
        btnSave.Enabled = theSelectedFlag AndAlso theSupportsSavingFlag
    End Sub

    Private Function GetFirstSelectedItem() As FormListViewItem
        Dim theNumberItemsSelected As Integer = itsWindowsListView.SelectedItems.Count
        Dim itsFormListViewItem As FormListViewItem = Nothing
        If (theNumberItemsSelected > 0) Then
            itsFormListViewItem = CType(itsWindowsListView.SelectedItems(0), FormListViewItem)
        End If
        Return itsFormListViewItem
    End Function

    Private Sub ReleaseItems()
        For Each itsItem As FormListViewItem In itsWindowsListView.Items
            itsItem.Form = Nothing
        Next
    End Sub

    ''' <summary>
    ''' During a handle recreation the items survive, so their hooks stay. Only a real teardown
    ''' releases them.
    ''' </summary>
    Protected Overrides Sub OnHandleDestroyed(ByVal e As System.EventArgs)
        If Not RecreatingHandle Then ReleaseItems()
        MyBase.OnHandleDestroyed(e)
    End Sub

#End Region 'Properties

#Region "ListView changes"

    Private Sub UpdateView(ByVal viewType As View)
        Dim showingDetails As Boolean = (viewType = View.Details)
        itsWindowsListView.FullRowSelect = showingDetails
        itsWindowsListView.HeaderStyle = CType(IIf(showingDetails, ColumnHeaderStyle.Clickable, ColumnHeaderStyle.None), ColumnHeaderStyle)

        ' The same header objects are removed and added again each time, so column settings carry
        ' over between switches.
        itsWindowsListView.Columns.Clear()

        If (showingDetails) Then
            itsWindowsListView.Columns.Add(itsNameColumnHeader)
            itsWindowsListView.Columns.Add(itsPathColumnHeader)
        Else
            itsWindowsListView.Columns.Add(itsHiddenNameColumn)
        End If

        itsShowDetailsFlag = showingDetails

        UpdateNameColumnSizeIfNeeded()
    End Sub

    ''' <summary>
    ''' Only the single list-mode column needs refitting. In details mode the designer-defined
    ''' columns keep their own widths.
    ''' </summary>
    Private Sub UpdateNameColumnSizeIfNeeded()
        If (Not itsShowDetailsFlag) Then
            itsWindowsListView.BeginUpdate()

            itsHiddenNameColumn.Width = -2

            itsWindowsListView.EndUpdate()
        End If
    End Sub

    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        UpdateNameColumnSizeIfNeeded()
        MyBase.OnSizeChanged(e)
    End Sub

#End Region 'ListView changes

#Region "Event handlers"

    Private Sub itsWindowsListView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsWindowsListView.SelectedIndexChanged
        UpdateAvailableControls()
    End Sub

    Private Sub btnActivate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnActivate.Click
        Dim itsFirstSelectedItem As FormListViewItem = GetFirstSelectedItem()
        If Not IsNothing(itsFirstSelectedItem) Then itsFirstSelectedItem.Form.Activate()
    End Sub

    Private Sub btnCloseWindows_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCloseWindows.Click
        For Each itsFormListViewItem As FormListViewItem In itsWindowsListView.SelectedItems
            itsFormListViewItem.Form.Close()
            ' A successful Close raises Closed, which removes that item from the list, so the
            ' hidden column is refitted to the new contents.
            UpdateNameColumnSizeIfNeeded()
        Next
    End Sub

    ''' <summary>
    ''' Every selected window is saved.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Save stays disabled unless every selected item supports saving, so each iteration
        ' reaches an IFileView.
        For Each itsFormListViewItem As FormListViewItem In itsWindowsListView.SelectedItems
            itsFormListViewItem.Save()
        Next
    End Sub

#End Region 'Event handlers

End Class
End Namespace
