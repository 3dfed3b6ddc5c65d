Partial Public Class SimGuiVersion
  Partial Private Class AMVersion
    ''' <summary>A known AutoMod release: the time its engine was built and its version text.</summary>
    Public Sub New(ByVal theYear As Integer, ByVal theMonth As Integer, ByVal theDay As Integer, ByVal theHour As Integer, _
                   ByVal theMinute As Integer, ByVal theSecond As Integer, ByVal theVersion As String)
      MyDateTime = New DateTime(theYear, theMonth, theDay, theHour, theMinute, theSecond)
      MyVersion = theVersion
    End Sub
  End Class
End Class
