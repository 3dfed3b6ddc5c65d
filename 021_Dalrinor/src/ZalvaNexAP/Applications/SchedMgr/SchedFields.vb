' Numbers the schedule fields from 0. FIELDCOUNT, at 18, equals the number of fields before it, so
' it can size arrays indexed by them.
Namespace ZalvaNexAP.Applications.SchedMgr

#Region " Fields "
Public Enum SchedFields
    CR
    DUEDATE
    [EVENT]
    FINISH
    GENRES
    LOTPM
    OPER
    PART
    PIECES
    PRIORITY
    [SET]
    SETUP
    SEQ
    START
    [STEP]
    STN
    STNFAM
    STNGRP
    FIELDCOUNT
End Enum
#End Region

End Namespace
