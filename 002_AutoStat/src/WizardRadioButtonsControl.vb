''' <summary>
''' Offers a choice between two radio buttons, forwarding each CheckedChanged from either one as
''' OnSelectionChanged and reporting whether either button is checked.
''' </summary>
Public Class WizardRadioButtonsControl

#Region " Add Variables/Properties/Events Here "

#Region " On Selection Change Event "

    Public Delegate Sub OnSelectionChangedDelegate(ByVal sender As Object, ByVal e As EventArgs)
    Public Event OnSelectionChanged As OnSelectionChangedDelegate

    ''' <summary>
    ''' When both buttons share a container, checking one unchecks the other, so a single click can
    ''' raise OnSelectionChanged twice, once per button.
    ''' </summary>
    Private Sub RadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged
        RaiseEvent OnSelectionChanged(sender, e)
    End Sub

#End Region

#End Region

#Region " Initialize "

    Sub New()

        InitializeComponent()

    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property HasValidSelections() As Boolean
        Get
            If Me.RadioButton1.Checked OrElse Me.RadioButton2.Checked Then Return True Else Return False
        End Get
    End Property

#End Region

End Class
