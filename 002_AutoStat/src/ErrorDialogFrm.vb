Imports ASConst
Imports System.Windows.Forms

''' <summary>
''' Keeps every message in a per-type queue and lists only the types whose buttons are checked, so
''' hiding a type never loses its messages.
''' </summary>
Public Class ErrorDialogFrm

    ''' <summary>
    ''' Each element in this array corresponds to a different MsgType.
    ''' Each ArrayList holds messages of the associated MsgType.
    ''' </summary>
    ''' <remarks>Each message is stored in a MsgListViewItem that holds the message text and type.</remarks>
    Private m_MessageQueue(3) As ArrayList

    Private m_SmallIcons As New ImageList

    Private Delegate Sub AddMessageDelegate(ByVal theType As MsgType, ByVal theMessage As String)

    Public Sub New()
        InitializeComponent()

        'Initialize each ArrayList
        For i As Integer = 0 To 2
            ' Queues are indexed by the MsgType value, so eERROR, eWARNING and eINFO must be 0, 1
            ' and 2; UpdateMessageCountOnButton reads them by those literal indexes.
            m_MessageQueue(i) = New ArrayList
        Next

        m_SmallIcons.ImageSize = New Size(12, 12)
        ' Added in MsgType order because each MsgListViewItem uses its type as its ImageIndex.
        m_SmallIcons.Images.Add(ASEnvironment.GetSmallSystemIcon(MsgType.eERROR))
        m_SmallIcons.Images.Add(ASEnvironment.GetSmallSystemIcon(MsgType.eWARNING))
        m_SmallIcons.Images.Add(ASEnvironment.GetSmallSystemIcon(MsgType.eINFO))

        Dim smallimage As Image
        ' MessagesList draws its icons from ListViewImages, its SmallImageList, which is also
        ' 12x12.
        For Each smallimage In m_SmallIcons.Images
            ListViewImages.Images.Add(smallimage)
        Next

        ToolStripButtonError.Image = ASEnvironment.GetSystemIcon(MsgType.eERROR)
        ToolStripButtonWarning.Image = ASEnvironment.GetSystemIcon(MsgType.eWARNING)
        ToolStripButtonInfo.Image = ASEnvironment.GetSystemIcon(MsgType.eINFO)

        ' The default comparer sorts by column 0, the message index, ascending, so messages appear
        ' in arrival order until a header is clicked.
        MessagesList.ListViewItemSorter = New MsgListViewItemComparer

        If ToolStripButtonError.Checked Then
            Me.ShowMessagesInQueue(MsgType.eERROR)
        End If
        If ToolStripButtonWarning.Checked Then
            Me.ShowMessagesInQueue(MsgType.eWARNING)
        End If
        If ToolStripButtonInfo.Checked Then
            Me.ShowMessagesInQueue(MsgType.eINFO)
        End If
        ' Replaces the designer button texts with counts, e.g. "0 Errors".
        Me.UpdateMessageCountOnButton()
    End Sub

    Private Sub ErrorDialogFrm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        ' The event source keeps a reference to this form until FormClosing removes the handler.
        AddHandler ASModel.OnModelClosed, AddressOf Me.ModelClosed_Handler
    End Sub

    Private Sub ErrorDialogFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        RemoveHandler ASModel.OnModelClosed, AddressOf Me.ModelClosed_Handler
        For i As Integer = 0 To 2
            m_MessageQueue(i).Clear()
        Next
    End Sub

    ''' <summary>
    ''' Add the specified error message to the Message Window
    ''' </summary>
    ''' <param name="theMessage">The message</param>
    ''' <param name="theType">Message type: Error, Warning or informational message</param>
    ''' <remarks>If called from non-UI thread, InvokeRequired will be true for this control
    ''' so we will invoke the delegate for ourself. This will cause the method to be re-entered
    ''' on the UI thread.</remarks>
    Public Sub AddMessage(ByVal theMessage As String, ByVal theType As MsgType)
        ' InvokeRequired is false while the window has no handle, so calls from other threads need
        ' the window to exist first.
        If Me.InvokeRequired Then
            'If called by non-UI thread, InvokeRequired will be true
            Static addMessageHandler As New ASConst.Messages.OnErrorDelegate(AddressOf Me.AddMessage)
            ' Arguments follow AddMessage's order, message then type. BeginInvoke returns at once,
            ' so the caller goes on before the message is listed.
            Me.BeginInvoke(addMessageHandler, New Object() {theMessage, theType})
        Else
            If ScriptManager.ScriptingActive Then
                ScriptManager.Instance.LogIt(theMessage)
            End If

            Dim msgItem As New MsgListViewItem(theType, theMessage)
            'Add the message to the appropriate message queue
            m_MessageQueue(theType).Add(msgItem)

            'Display the message if the type checkbox is checked
            Dim showMsg As Boolean = False
            Select Case theType
                Case MsgType.eERROR
                    showMsg = ToolStripButtonError.Checked
                Case MsgType.eWARNING
                    showMsg = ToolStripButtonWarning.Checked
                Case MsgType.eINFO
                    showMsg = ToolStripButtonInfo.Checked
            End Select
            If showMsg Then
                MessagesList.BeginUpdate()
                MessagesList.Items.Add(msgItem)
                Me.AutoSizeMessagesListColumns()
                ' Scrolls to the new message only when nothing is selected, so a message the user
                ' picked stays in view.
                If MessagesList.SelectedItems.Count = 0 Then
                    msgItem.EnsureVisible()
                End If
                MessagesList.EndUpdate()
            End If
            UpdateMessageCountOnButton()
        End If
    End Sub

    Private Sub ModelClosed_Handler()
        Me.Close()
    End Sub


    Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub ErrorDialogFrm_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' KeyPreview is set on the form, so this fires even while the list has focus.
        If e.KeyCode = Keys.C And e.Control Then
            'Copy the text for the selected items to the clipboard
            Dim msgBuilder As New System.Text.StringBuilder
            For Each item As ListViewItem In MessagesList.SelectedItems
                ' Copies only the message column, one line per selected item.
                msgBuilder.Append(item.SubItems(1).Text + vbCrLf)
            Next
            ' An empty selection leaves the clipboard unchanged.
            If msgBuilder.Length > 0 Then
                My.Computer.Clipboard.SetText(msgBuilder.ToString)
            End If
        End If
    End Sub

    Private Sub ToolStripButtonError_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonError.Click
        ' CheckOnClick has already flipped Checked before Click runs, so Checked is the new state.
        If ToolStripButtonError.Checked Then
            Me.ShowMessagesInQueue(MsgType.eERROR)
        Else
            HideMessagesInQueue(MsgType.eERROR)
        End If
    End Sub

    Private Sub ToolStripButtonWarning_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonWarning.Click
        If ToolStripButtonWarning.Checked Then
            Me.ShowMessagesInQueue(MsgType.eWARNING)
        Else
            HideMessagesInQueue(MsgType.eWARNING)
        End If
    End Sub

    Private Sub ToolStripButtonInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonInfo.Click
        If ToolStripButtonInfo.Checked Then
            Me.ShowMessagesInQueue(MsgType.eINFO)
        Else
            HideMessagesInQueue(MsgType.eINFO)
        End If
    End Sub

    Private Sub MessagesList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles MessagesList.ColumnClick
        'Which column was clicked?
        Dim comknav As MsgListViewItemComparer = MessagesList.ListViewItemSorter
        If Not IsNothing(comknav) Then
            ' A different column keeps the current order; only a second click on the same column
            ' reverses it.
            If comknav.ColumnNumber = e.Column Then
                'It was the same column: toggle the sort order
                If comknav.SortOrder = Windows.Forms.SortOrder.Ascending Then
                    comknav.SortOrder = Windows.Forms.SortOrder.Descending
                Else
                    comknav.SortOrder = Windows.Forms.SortOrder.Ascending
                End If
            Else
                'It was a different column: sort by that column.
                comknav.ColumnNumber = e.Column
            End If

            'resort 
            MessagesList.Sort()
        End If
    End Sub

    Private Sub UpdateMessageCountOnButton()
        ToolStripButtonError.Text = m_MessageQueue(0).Count.ToString + " Errors"
        ToolStripButtonWarning.Text = m_MessageQueue(1).Count.ToString + " Warnings"
        ToolStripButtonInfo.Text = m_MessageQueue(2).Count.ToString + " Messages"
    End Sub

    Private Sub ShowMessagesInQueue(ByVal type As MsgType)
        MessagesList.BeginUpdate()
        ' Call only when this type's items are not in the list; WinForms refuses to add a
        ' ListViewItem that a ListView already holds.
        For Each msg As MsgListViewItem In m_MessageQueue(type)
            MessagesList.Items.Add(msg)
        Next
        AutoSizeMessagesListColumns()
        MessagesList.EndUpdate()
    End Sub

    Private Sub HideMessagesInQueue(ByVal type As MsgType)
        MessagesList.BeginUpdate()
        For Each msg As MsgListViewItem In m_MessageQueue(type)
            MessagesList.Items.Remove(msg)
        Next
        AutoSizeMessagesListColumns()
        MessagesList.EndUpdate()
    End Sub

    Private Sub AutoSizeMessagesListColumns()
        For colIdx As Integer = 0 To MessagesList.Columns.Count - 1
            ' A width of -2 fits each column to the wider of its header and its content, and
            ' stretches the last column to fill the remaining width.
            MessagesList.Columns(colIdx).Width = -2
        Next
    End Sub

End Class
