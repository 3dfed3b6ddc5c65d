Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Text

Namespace Dalrinor.ZalvaNexAP.UI
    <ProvideProperty("ForceValidation", GetType(NumericUpDown))> _
    Public Class NumericUpDownValidatorProvider
        Inherits Component
        Implements IExtenderProvider

#Region " Component Designer generated code "
        Private components As System.ComponentModel.IContainer

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <param name="Container"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal Container As System.ComponentModel.IContainer)
            MyClass.New()
            Container.Add(Me)
        End Sub

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New()
            'This call is required by the Windows.Forms Component Designer.
            InitializeComponent()
        End Sub

        ''' <summary>
        ''' Releases the resources used by the NumericUpDownValidatorProvider
        ''' </summary>
        ''' <param name="disposing">
        '''     <para>
        '''         True releases both managed and unmanaged resources; False releases only unmanaged
        '''         resources.
        '''     </para>
        ''' </param>
        ''' <remarks></remarks>
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        '
        ' Required for Windows.Forms Class Composition Designer support
        '
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            components = New System.ComponentModel.Container
        End Sub
#End Region

        Private itsNumericUpDowns As New ArrayList

        <Description("Whether or not this numeric up down control should be extended.")> _
        Public Function GetForceValidation(ByVal numericCtrl As NumericUpDown) As Boolean
            Return itsNumericUpDowns.Contains(numericCtrl)
        End Function

        Public Sub SetForceValidation(ByVal numericCtrl As NumericUpDown, ByVal forceValidation As Boolean)
            Dim haveValid As Boolean = GetForceValidation(numericCtrl)

            ' Setting the current state again is a no-op, so handlers are never attached twice.
            If haveValid <> forceValidation Then
                If haveValid Then
                    Watch(numericCtrl, False)
                    itsNumericUpDowns.Remove(numericCtrl)
                Else
                    Watch(numericCtrl)
                    itsNumericUpDowns.Add(numericCtrl)
                End If
            End If
        End Sub

        Public Function CanExtend(ByVal extendee As Object) As Boolean Implements System.ComponentModel.IExtenderProvider.CanExtend
            Return TypeOf extendee Is NumericUpDown
        End Function

        ''' <summary>
        ''' Reading Value makes the control parse and commit its pending text. The result itself is
        ''' discarded.
        ''' </summary>
        Public Shared Sub ForceUpdate(ByVal upDown As NumericUpDown)
            Dim forceUpdate As Decimal = upDown.Value
        End Sub

        Private Sub Watch(ByVal numericCtrl As NumericUpDown, Optional ByVal monitor As Boolean = True)
            If monitor Then
                AddHandler numericCtrl.TextChanged, AddressOf OnNumericUpDownTextChanged
                AddHandler numericCtrl.KeyDown, AddressOf OnNumericUpDownKeyDown
                AddHandler numericCtrl.Leave, AddressOf OnNumericUpDownLeave
            Else
                RemoveHandler numericCtrl.TextChanged, AddressOf OnNumericUpDownTextChanged
                RemoveHandler numericCtrl.KeyDown, AddressOf OnNumericUpDownKeyDown
                RemoveHandler numericCtrl.Leave, AddressOf OnNumericUpDownLeave
            End If
        End Sub


        Private Sub OnNumericUpDownTextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim nud As NumericUpDown = DirectCast(sender, NumericUpDown)
            Dim text As String = nud.Text
            Dim value As Decimal = 0D
            Dim format As New StringBuilder

            Try
                If text.Length > 0 Then
                    ' Invalid text throws here and is ignored, which leaves the control
                    ' uncommitted until Enter or Leave.
                    value = CType(text, Decimal)

                    ' Example: with Maximum 100 and DecimalPlaces 2 the format is "###.00". The
                    ' value is committed only when the text round-trips, so partial input such as
                    ' "1." or "05" is not committed while typing.
                    format.Append("#"c, nud.Maximum.ToString.Length)
                    format.Append("."c)
                    format.Append("0"c, nud.DecimalPlaces)

                    'Make sure the value is in the range and that the format
                    'matches what is set in our nud control.
                    If (value >= nud.Minimum AndAlso value <= nud.Maximum) AndAlso (value.ToString(format.ToString) = text) Then
                        ForceUpdate(nud)
                    End If
                End If
            Catch ex As Exception
            End Try
        End Sub

        Private Sub OnNumericUpDownKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            ' Enter commits typed text at once. Marking it handled stops further processing of the
            ' key.
            If e.KeyCode = Keys.Enter Then
                ForceUpdate(DirectCast(sender, NumericUpDown))
                e.Handled = True
            End If

        End Sub

        Private Sub OnNumericUpDownLeave(ByVal sender As Object, ByVal e As EventArgs)
            ' Leaving the control always commits, even when the text did not round-trip.
            ForceUpdate(DirectCast(sender, NumericUpDown))
        End Sub

    End Class
End Namespace
