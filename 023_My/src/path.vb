''' <summary>
''' The path a template is drawn along. The views, the box layout and the outline read a(0): its
''' width, length and height, the outline colour, and its e_style value.
''' </summary>
<Serializable()> _
Public Class path
    Public a() As ppoint

    <Serializable()> _
    Public Structure ppoint
        Public w As Double
        Public l As Double
        Public h As Double
        Public linecolor As Color
        Public style As Integer
    End Structure

    Public Sub New()
        ReDim a(0)
        a(0).linecolor = Color.Black
    End Sub
End Class
