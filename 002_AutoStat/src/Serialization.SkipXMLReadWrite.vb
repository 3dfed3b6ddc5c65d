Namespace Serialization
  ''' <summary>The same marker as SkipXMLReadWrite, under the name some members use.</summary>
  Public Class SkipXMLReadWrite
    Inherits AutoStat.SkipXMLReadWrite
  End Class
End Namespace
