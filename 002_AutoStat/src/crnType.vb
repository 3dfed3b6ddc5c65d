''' <summary>
''' Three CRN settings, with underlying values 0 to 2 in declared order.
''' </summary>
Public Enum CrnType
    DISABLE_CRN
    DONT_USE_CRN
    USE_CRN
End Enum
