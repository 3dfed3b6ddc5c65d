''' <summary>
''' Static helpers that read one attribute of an XML element as a string, Boolean, Integer, Single,
''' date or color, each returning the caller's default instead of throwing. Every getter wraps the
''' lookup and conversion in a Try whose Catch is empty. So a missing attribute (the indexer yields
''' Nothing, making .Value throw) and text that won't convert both fall through to the default.
''' </summary>
Public MustInherit Class APConfig

  Public Sub New()

  End Sub

  Public Shared Sub ReadConfigFile()
    MsgBox("APConfig.ReadConfigFile is not implemented")
  End Sub ' ReadConfigFile

  Public Shared Sub WriteConfigFile()
    MsgBox("APConfig.WriteConfigFile is not implemented")
  End Sub ' WriteConfigFile

  Public Shared Function GetStringAttribute(ByVal theNode As System.Xml.XmlElement, _
                                            ByVal theAttName As String, _
                                            ByVal theDefault As String) As String

    Try
      Return theNode.Attributes(theAttName).Value
    Catch e As Exception
    End Try

    Return theDefault

  End Function ' GetStringAttribute

  Public Shared Function GetBooleanAttribute(ByVal theNode As System.Xml.XmlElement, _
                                             ByVal theAttName As String, _
                                             ByVal theDefault As Boolean) As Boolean

    Try
      ' The text becomes a Boolean through Visual Basic's implicit conversion, so "True" or
      ' "false" in any case works, and text it rejects goes to the default.
      Dim aResult As Boolean = theNode.Attributes(theAttName).Value
      Return aResult
    Catch e As Exception
    End Try

    Return theDefault

  End Function ' GetBooleanAttribute

  Public Shared Function GetIntegerAttribute(ByVal theNode As System.Xml.XmlElement, _
                                             ByVal theAttName As String, _
                                             ByVal theDefault As Integer) As Integer

    Try
      ' Implicit conversion from text; a value beyond the Integer range raises OverflowException,
      ' which also ends in the default.
      Dim aResult As Integer = theNode.Attributes(theAttName).Value
      Return aResult
    Catch e As Exception
    End Try

    Return theDefault

  End Function ' GetIntegerAttribute

  Public Shared Function GetSingleAttribute(ByVal theNode As System.Xml.XmlElement, _
                                            ByVal theAttName As String, _
                                            ByVal theDefault As Single) As Single
    Try
      ' Convert.ToSingle parses with the current culture, so the decimal separator follows the
      ' machine's settings.
      Return Convert.ToSingle(theNode.Attributes(theAttName).Value)
    Catch e As Exception
    End Try
    Return theDefault
  End Function ' GetSingleAttribute

  Public Shared Function GetDateTimeAttribute(ByVal theNode As System.Xml.XmlElement, _
                                              ByVal theAttName As String, _
                                              ByVal theDefault As Date) As Date

    Try
      ' APDateFormat is passed as the format provider for Date.Parse.
      Return Date.Parse(theNode.Attributes(theAttName).Value, ZalvaNexAP.Applications.Common.APConstants.APDateFormat)
    Catch e As Exception
    End Try

    Return theDefault

  End Function ' GetDateTimeAttribute

  Public Shared Function GetColorAttribute(ByVal theNode As System.Xml.XmlElement, _
                                           ByVal theAttName As String, _
                                           ByVal theDefault As System.Drawing.Color) As System.Drawing.Color

    Try
      ' The attribute holds a packed ARGB integer, converted implicitly before FromArgb; for
      ' example "-16777216" (0xFF000000) gives opaque black.
      Return System.Drawing.Color.FromArgb(theNode.Attributes(theAttName).Value)
    Catch e As Exception
    End Try

    Return theDefault

  End Function ' GetColorAttribute

End Class
