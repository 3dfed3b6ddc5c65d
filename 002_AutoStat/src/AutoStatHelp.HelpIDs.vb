''' <summary>
''' Names of the help topics that the forms open, each the topic's index in AutoStatHelp's table.
''' </summary>
Partial Public NotInheritable Class AutoStatHelp
    Public Enum HelpIDs
        SummaryStatistics = 43
        SummaryStatsDlg_M = 145
        AlltoOne = 38
        OutlierGraph_frm = 33
        RESPONSE_AUDITS_SETUP_AUDITS = 35
        ParallelExecutionSetup = 51
        Create_Factor_Combination = 73
        CombinationResponse = 120
        PresentUserResponseDef = 121
        Responses_OptimizationProgress = 104
        ModelControls = 112
    End Enum
End Class
