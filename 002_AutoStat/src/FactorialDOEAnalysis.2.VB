Imports System.Collections.Generic
Partial Public Class FactorialDOEAnalysis
    Inherits Analysis
    Public Shared Sub CreateFullFactorials(ByVal tmpDOEInfos As List(Of DOEInfo))
        Dim i As Integer
        Dim info As DOEInfo
        For i = 0 To 9
            info = New DOEInfo
            info.NumFactors = i
            info.Resolution = 100
            info.NumCols = 0
            tmpDOEInfos.Add(info)
        Next i

    End Sub

End Class
