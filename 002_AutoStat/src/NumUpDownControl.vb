''' <summary>
''' Wraps the designer's NumericUpDown1 so callers work in Double and get a ValueChanged event
''' carrying the new number. A committed change to the inner control either rounds it to a whole
''' number or widens its DecimalPlaces to show every digit. Text edits raise the event early with
''' the typed number, clamped to Integer or Decimal range, without changing the control's Value. The
''' decimal separator is taken from the current culture once, at construction.
''' </summary>
Public Class NumUpDownControl

#Region " TOP: Properties and Member Variables "

    Private m_IntegerOnly As Boolean
    Private m_SepChar As String

#End Region

#Region " Constructor "

    Public Sub New()
        MyBase.New()
        m_IntegerOnly = False
        m_SepChar = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        InitializeComponent()
    End Sub

#Region " Value Changed Event "

    Public Delegate Sub ValueChangedDelegate(ByVal sender As Object, ByVal theNewValue As Double)
    Public Event ValueChanged As ValueChangedDelegate

    Private Sub NumericUpDown1_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumericUpDown1.KeyUp
    End Sub

    Private Sub NumericUpDown1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        ' Convert.ToInt32 rounds half to even, so 2.5 becomes 2 and 3.5 becomes 4. Writing a
        ' different value back re-enters this handler before the outer call raises its own event.
        If IntegerOnly Then
            Dim intValue As Integer
            intValue = Convert.ToInt32(Me.NumericUpDown1.Value)
            Me.NumericUpDown1.Value = intValue
        Else
            Dim curval As Decimal = Me.NumericUpDown1.Value
            Dim str As String = curval.ToString
            ' Decimal keeps its scale, so 1.250 prints as "1.250" and gets 3 decimal places, while
            ' 7 gets 0; the string and m_SepChar both follow the current culture.
            If str.Contains(m_SepChar) Then
                Me.NumericUpDown1.DecimalPlaces = str.Substring(str.LastIndexOf(m_SepChar) + 1).Length
            Else
                Me.NumericUpDown1.DecimalPlaces = 0
            End If
        End If
        RaiseEvent ValueChanged(Me, Convert.ToDouble(Me.NumericUpDown1.Value))
    End Sub

    Private Sub NumericUpDown1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.TextChanged
        Dim txtValue As String = Me.NumericUpDown1.Text
        If IsNumeric(txtValue) Then
            Dim dblNewValue As Double = 0
            If IntegerOnly Then
                ' Text beyond Integer range is pinned to its limits before CInt, which would
                ' otherwise overflow; inside the range CInt rounds half to even.
                Dim dblValue As Double = txtValue
                If dblValue > Integer.MaxValue Then
                    dblNewValue = Integer.MaxValue
                ElseIf dblValue < Integer.MinValue Then
                    dblNewValue = Integer.MinValue
                Else
                    dblNewValue = Convert.ToDouble(New Decimal(CInt(dblValue)))
                End If
            Else
                Dim decValue As Decimal
                Try
                    ' Text too large for Decimal, such as "1E30", is replaced by Decimal.MaxValue
                    ' or Decimal.MinValue according to its sign.
                    decValue = txtValue
                Catch ex As OverflowException
                    If CDbl(txtValue) > 0 Then
                        decValue = Decimal.MaxValue
                    Else
                        decValue = Decimal.MinValue
                    End If
                End Try
                dblNewValue = decValue
            End If
            RaiseEvent ValueChanged(Me, dblNewValue)
        End If
    End Sub

#End Region

    Public Property Value() As Double
        Get
            Return Convert.ToDouble(Me.NumericUpDown1.Value)
        End Get
        Set(ByVal Value As Double)

            ' Out-of-range values are clamped rather than rejected, so with Minimum 0 and Maximum
            ' 100 a value of 150 stores 100.
            If Value < Convert.ToDouble(Me.NumericUpDown1.Minimum) Then
                Value = Convert.ToDouble(Me.NumericUpDown1.Minimum)
            ElseIf Value > Convert.ToDouble(Me.NumericUpDown1.Maximum) Then
                Value = Convert.ToDouble(Me.NumericUpDown1.Maximum)
            End If

            Me.NumericUpDown1.Value = Value
        End Set
    End Property

    Public ReadOnly Property ValueAsInteger() As Integer
        Get
            Return Convert.ToInt32(Me.NumericUpDown1.Value)
        End Get
    End Property

    Public Property Minimum() As Double
        Get
            Return Convert.ToDouble(Me.NumericUpDown1.Minimum)
        End Get
        Set(ByVal Value As Double)
            Me.NumericUpDown1.Minimum = Value
        End Set
    End Property

    Public Property Maximum() As Double
        Get
            Return Convert.ToDouble(Me.NumericUpDown1.Maximum)
        End Get
        Set(ByVal Value As Double)
            Me.NumericUpDown1.Maximum = Value
        End Set
    End Property

    Public Property IntegerOnly() As Boolean
        Get
            Return Me.m_IntegerOnly
        End Get
        Set(ByVal Value As Boolean)
            Me.m_IntegerOnly = Value
        End Set
    End Property

#End Region

End Class
