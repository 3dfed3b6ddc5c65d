''' <summary>
''' Shows the list from ASConst.TimeUnits.AllTimeUnits in a combo box, re-raises its selection
''' changes as OnSelectionChanged with the combo box as sender, and reports whether anything is
''' selected.
''' </summary>
Public Class WizardDropListControl

#Region " Add Variables/Properties/Events Here "

#Region " On Selection Change Event "

    Public Delegate Sub OnSelectionChangedDelegate(ByVal sender As Object, ByVal e As EventArgs)
    Public Event OnSelectionChanged As OnSelectionChangedDelegate

    Private Sub TimeUnitsComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimeUnitsComboBox.SelectedIndexChanged
        RaiseEvent OnSelectionChanged(sender, e)
    End Sub

#End Region

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.TimeUnitsComboBox.DataSource = ASConst.TimeUnits.AllTimeUnits

    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property HasValidSelections() As Boolean
        Get
            ' SelectedIndex is -1 when nothing is selected, so this is False for no selection or
            ' an empty list.
            If Me.TimeUnitsComboBox.SelectedIndex >= 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

#End Region

End Class
