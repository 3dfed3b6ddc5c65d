Namespace ZalvaNexAP.Applications.Compare

#Region " Backlog "
    ''' <summary>
    ''' UnDefined is last, so an unset CompareType defaults to Model, not UnDefined.
    ''' </summary>
    Public Enum CompareType
        Model
        Report
        ''' <summary>A heading that groups compares.</summary>
        Section
        UnDefined
    End Enum

    Public Enum Side
        L
        R
        Both
        Left = L
        Right = R
        File1 = L
        File2 = R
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
        ''' <summary>Differences against the column's whole spread.</summary>
        ColumnMinMax = Normal
        Standard = Normal
        NormalThresholds = Normal
        UnamplifiedNumericRangeType = Normal
        ''' <summary>Differences against the largest single left/right gap, which amplifies them.</summary>
        PerCell = Amplified
        MaxCellRange = Amplified
        AmplifiedNumericRangeType = Amplified
    End Enum

#End Region

End Namespace
