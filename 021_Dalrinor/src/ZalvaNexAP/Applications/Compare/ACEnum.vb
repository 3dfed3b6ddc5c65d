Namespace ZalvaNexAP.Applications.Compare

#Region " Backlog "
    ''' <summary>
    ''' UnDefined is last, so an unset CompareType defaults to Model, not UnDefined.
    ''' </summary>
    Public Enum CompareType
        Model
        Report
        UnDefined
    End Enum

    Public Enum Side
        L
        R
        Both
    End Enum

    Public Enum ACDrawing
        Combined
        LeftSide
        RightSide
    End Enum

#End Region

#Region " Numeric Types "
    Public Enum ACNumericType
        UNDEFINED
        Numeric
        CycleTime
    End Enum

    Public Enum NumericRangeType
        Normal
        Amplified
    End Enum

#End Region

End Namespace
