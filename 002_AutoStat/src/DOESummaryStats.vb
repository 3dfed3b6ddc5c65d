''' <summary>
''' Subclasses must supply an Analysis, plus SummaryStatistics for one factor number or for a pair
''' of factor numbers, measured against a given Response.
''' </summary>
Public MustInherit Class DOESummaryStats

    Public MustOverride Function GetAnalysis() As Analysis
    Public MustOverride Function GetMainStats(ByVal FactorNum As Integer, ByVal resp As Response) As SummaryStatistics
    Public MustOverride Function GetInteractionStats(ByVal FactorNum1 As Integer, ByVal FactorNum2 As Integer, ByVal resp As Response) As SummaryStatistics

End Class
