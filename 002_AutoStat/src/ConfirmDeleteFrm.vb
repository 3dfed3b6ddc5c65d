' Asks the user to confirm deleting a mixed list of model objects and, on Yes, deletes each
' through its matching container. The constructor lists each object with a type prefix, keeps the
' list for DeleteItems, and starts the result at Cancel. It also subscribes to
' ASModel.OnModelClosed, so closing the model cancels and closes the dialog. The Disposed handler
' removes that subscription.
Public Partial Class ConfirmDeleteFrm
    Inherits System.Windows.Forms.Form

    Private m_DeleteList As List(Of Object) = Nothing

    Public Sub New(theDeleteList As List(Of Object))
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The shared event holds a reference to this form until the Disposed handler removes it.
        AddHandler ASModel.OnModelClosed, AddressOf Me.ModelClosed_Handler

        For Each tObject As Object In theDeleteList
            Dim sListText As String

            If TypeOf tObject Is Factor Then
                With CType(tObject, Factor)
                    sListText = "Factor " & .Name
                End With
            ElseIf TypeOf tObject Is Analysis Then
                With CType(tObject, Analysis)
                    sListText = "Analysis " & .Name
                End With
            ElseIf TypeOf tObject Is DataFile Then
                With CType(tObject, DataFile)
                    sListText = "Datafile " & .ToString
                End With
            ElseIf TypeOf tObject Is Response Then
                With CType(tObject, Response)
                    sListText = "Response " & .Name
                End With
            Else
                ' Objects of any other type are listed by their ToString text, but DeleteItems
                ' skips them.
                sListText = tObject.ToString
            End If
            lstObjects.Items.Add(sListText)
        Next
        m_DeleteList = theDeleteList
        ' Cancel is the result the caller sees when the dialog closes without another result being
        ' set.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub ModelClosed_Handler()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ConfirmDeleteFrm_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        RemoveHandler ASModel.OnModelClosed, AddressOf Me.ModelClosed_Handler
    End Sub

    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
        Me.Close()
    End Sub

    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        DeleteItems()
        Me.Close()
    End Sub

    Private Sub DeleteItems()
        Dim alFactorsList As New List(Of Object)
        Dim alResponseList As New List(Of Object)

        ' Analyses and data files are deleted one at a time as they are met, while factors and
        ' responses are collected and each deleted in one batch call after the loop. For example,
        ' two factors and one analysis give one AnalysisContainer.Delete during the loop and then
        ' one FactorContainer.Delete holding both factors.
        For Each tObject As Object In m_DeleteList
            If TypeOf tObject Is Factor Then
                alFactorsList.Add(tObject)
            ElseIf TypeOf tObject Is Analysis Then
                With CType(tObject, Analysis)
                    AnalysisContainer.Delete(tObject)
                End With
            ElseIf TypeOf tObject Is Response Then
                alResponseList.Add(tObject)
            ElseIf TypeOf tObject Is DataFile Then
                With CType(tObject, DataFile)
                    DataFileContainer.Delete(tObject, .FileType)
                End With
            End If
        Next

        ' The count checks skip a batch call when no object of that type was in the list.
        If alFactorsList.Count > 0 Then FactorContainer.Delete(alFactorsList)
        If alResponseList.Count > 0 Then ResponseContainer.Delete(alResponseList)
    End Sub
End Class
