''' <summary>
''' Lists three generator kinds, with underlying values 0 to 2 in declared order.
''' </summary>
Public Enum RandNumGenType
    TAUS_GEN
    LCG_GEN
    CMRG_GEN
End Enum
