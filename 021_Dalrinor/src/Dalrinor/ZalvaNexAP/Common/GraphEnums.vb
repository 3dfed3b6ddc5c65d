' Declares the run kinds and the chart-type and graph-mode choices. APRuntype has explicit values
' with 1 left unnamed, while the other enums number from zero.
Namespace Dalrinor.ZalvaNexAP.Common

    Public Enum APRuntype
        Standard = 0
        NamedRun = 2
        ConfidenceRun = 3
    End Enum

End Namespace

Namespace Dalrinor.ZalvaNexAP.Graphs

#Region " ChartType "
    Public Enum ChartType
        Area
        Bar
        Cube
        Curve
        CurveArea
        Doughnut
        Gantt
        Lines
        Pareto
        Pie
        Pyramid
        Radar
        Scatter
        ''' <summary>
        ''' Step is a Visual Basic keyword, so the member name is bracketed.
        ''' </summary>
        [Step]
        Surface
    End Enum
#End Region

#Region "GraphMode"
    Public Enum GraphMode
        Time
        Statistic
    End Enum
#End Region

End Namespace
