''' <summary>
''' Asked by btnOK_Click while Add or Update is still enabled: OK adds the input fields, Yes
''' updates the selected definition with them, No leaves them out and goes on, Cancel goes back.
''' </summary>
Public Class AddOrUpdateFrm

    Public Sub New(ByVal theAddEnabled As Boolean, ByVal theUpdateEnabled As Boolean)
        ' This call is needed by the designer.
        InitializeComponent()

        Me.btnAdd.Enabled = theAddEnabled
        Me.btnUpdate.Enabled = theUpdateEnabled
    End Sub

End Class
