''' <summary>
''' Holds an integer seed that is read-only after construction; the parameterless constructor leaves
''' it 0, and ToString and ToXMLString both return the number as text.
''' </summary>
Public Class RandomSeed

    Protected _seedNumber As Integer

    Public Sub New()
    End Sub

    Public Sub New(ByVal seedNumber As Integer)
        _seedNumber = seedNumber
    End Sub

    Public ReadOnly Property Seed() As Integer
        Get
            Return _seedNumber
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return _seedNumber.ToString
    End Function

    Public Overridable ReadOnly Property ToXMLString() As String
        Get
            Return ToString()
        End Get
    End Property

End Class
