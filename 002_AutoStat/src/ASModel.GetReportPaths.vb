Imports System.IO

Partial Public MustInherit Class ASModel
    ''' <summary>The full paths of the run's report files that exist in its report folder.</summary>
    Public Function GetReportPaths(ByVal theRun As Run) As String()
        Dim l As New List(Of String)
        For Each f As String In Me(theRun)
            Dim p As String = Path.Combine(theRun.ReportPath, f)
            If File.Exists(p) Then l.Add(p)
        Next
        Return l.ToArray
    End Function
End Class
