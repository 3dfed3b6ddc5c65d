''' <summary>
''' Marker attribute with no data; only its presence carries meaning.
''' </summary>
Public Class SkipXMLReadWrite
  Inherits System.Attribute

  Public Sub New()
  End Sub

End Class
