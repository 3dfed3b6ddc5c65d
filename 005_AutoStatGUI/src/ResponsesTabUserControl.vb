Imports AutoStat

Public Class ResponsesTabUserControl
    Inherits System.Windows.Forms.UserControl

#Region "Constructor"

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Subscribe to ResponseContainer events
        AddHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        AddHandler ResponseContainer.OnReadResponsesFinished, AddressOf OnReadResponsesFinished_Handler
        AddHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        AddHandler ResponseContainer.OnResponseNameChanged, AddressOf OnResponseNameChanged_Handler

        'Subscribe to ASModel events
        AddHandler ASModel.OnModelOpened, AddressOf OnModelOpened_Handler
        AddHandler ASModel.OnModelClosed, AddressOf OnModelClosed_Handler

    End Sub

#End Region

#Region "Event Handlers"

    'The GUI for a response has been created
    Private Sub OnResponseCreatedGUI_Handler(ByVal theResponse As Response)
        ASEnvironment.AddObjectToControl(Me.ResponseListBox, theResponse)
    End Sub

    'Used to add all the responses to the listbox after model is read from file
    Private Sub OnReadResponsesFinished_Handler()
        ' The read can finish on a thread other than the one that created the list box, so the
        ' handler is re-queued onto the UI thread before the list is touched.
        If Me.ResponseListBox.InvokeRequired = True Then
            ' Static keeps one delegate per instance, built on the first call from another thread;
            ' it takes no arguments, hence the empty array.
            Static readFinishedDelegate As New ResponseContainer.OnReadResponsesFinishedDelegate(AddressOf OnReadResponsesFinished_Handler)
            Me.ResponseListBox.BeginInvoke(readFinishedDelegate, New Object() {})
        Else
            ' Suspends repainting while the whole set of responses is added in one pass.
            Me.ResponseListBox.BeginUpdate()
            ' The list box is Sorted, so items appear in display-text order, not container order.
            For Each theResponse As Response In ResponseContainer.AllResponses
                Me.ResponseListBox.Items.Add(theResponse)
            Next
            Me.ResponseListBox.EndUpdate()
        End If
    End Sub

    'Responses have been deleted
    Private Sub OnResponseDeleted_Handler(ByVal theResponses As List(Of Object))
        ASEnvironment.RemoveObjectsFromControl(Me.ResponseListBox, theResponses)
    End Sub

    'A response has been renamed
    Private Sub OnResponseNameChanged_Handler(ByVal theResponse As Response, ByVal theOrginalName As String)
        ASEnvironment.RefreshObjectInControl(Me.ResponseListBox, theResponse)
    End Sub

    'Handle the model opened event
    Private Sub OnModelOpened_Handler(ByVal theModelPath As String)
        ' The same thread hand-off as the read handler, passing the model path through.
        If Me.cboResponseType.InvokeRequired = True Then
            Static modelOpenedDelegate As New ASModel.OnModelOpenedDelegate(AddressOf OnModelOpened_Handler)
            Me.cboResponseType.BeginInvoke(modelOpenedDelegate, New Object() {theModelPath})
        Else
            Me.cboResponseType.BeginUpdate()

            'Populate the response types
            If ASModel.Type = ASModel.ModelType.ZalvaNexAP Then
                ' The type of the opened model decides which set of response types is offered.
                Me.cboResponseType.DataSource = ASConst.ResponseTypes.AllAPResponseTypes
            Else
                Me.cboResponseType.DataSource = ASConst.ResponseTypes.AllAMResponseTypes
            End If

            ' Setting SelectedIndex to 0 on an empty list would throw, so the guard is required.
            If Me.cboResponseType.Items.Count > 0 Then
                Me.cboResponseType.SelectedIndex = 0
            End If
            Me.cboResponseType.EndUpdate()
        End If
    End Sub

    'Handle the model closed event
    Private Sub OnModelClosed_Handler()
        Me.ResponseListBox.BeginUpdate()
        Me.ResponseListBox.Items.Clear()
        Me.ResponseListBox.EndUpdate()
    End Sub

#End Region

    'Create New Button Clicked
    Private Sub NewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewButton.Click

        ' SelectedIndex is -1 when nothing is chosen, and SelectedItem would then be Nothing.
        If Me.cboResponseType.SelectedIndex >= 0 Then
            ASEnvironment.ShowCreateNewResponseDialog(Me.cboResponseType.SelectedItem.ToString)
        End If

    End Sub

    'Edit the selected responses on double-click
    Private Sub ResponseListBox_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResponseListBox.DoubleClick
        ' With MultiExtended selection, a double-click opens one dialog for each selected
        ' response.
        EditButton_Click(sender, e)
    End Sub

    'Edit the selected responses
    Private Sub EditButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditButton.Click

        For Each theResponse As Response In Me.ResponseListBox.SelectedItems
            ASEnvironment.ShowCreateNewResponseDialog(theResponse)
        Next

    End Sub

    'Delete the selected response
    Private Sub DeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click

        'First, create a list of the responses
        Dim theResponseToDelete As New List(Of Response)
        ' Copies the selection into a List(Of Response), which is what Dependencies takes.
        For Each theResponse As Response In Me.ResponseListBox.SelectedItems
            theResponseToDelete.Add(theResponse)
        Next

        If theResponseToDelete.Count > 0 Then

            'Get the dependencies
            Dim theDependencyList As List(Of Object) = ResponseContainer.Dependencies(theResponseToDelete)

            If theDependencyList.Count > 0 Then

                'Get confirmation
                Using theConfirmDeleteForm As New ConfirmDeleteFrm(theDependencyList)
                    theConfirmDeleteForm.ShowDialog()
                End Using
            End If
        End If

    End Sub

    'Invoked when the user selects a different response from the list
    Private Sub ResponseListBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResponseListBox.SelectedIndexChanged

        ' Several responses can be selected at once, so any count above zero enables both buttons.
        Dim hasSelection As Boolean = Me.ResponseListBox.SelectedItems.Count > 0

        'Only enabled if a response is selected
        Me.EditButton.Enabled = hasSelection
        Me.DeleteButton.Enabled = hasSelection

    End Sub

    'Help button click
    Private Sub HelpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpButton.Click

        AutoStatHelp.DisplayHelp(117)

    End Sub
End Class
