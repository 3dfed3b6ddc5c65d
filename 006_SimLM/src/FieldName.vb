''' <summary>
''' Assigns seven named fields explicit integer values from 0 through 6.
''' </summary>
Public Enum FieldName
    TYPE = 0
    PRODUCTCODE = 1
    VERSION = 2
    NAME = 3
    AUTHCODE1 = 4
    AUTHCODE2 = 5
    COMMENT = 6
End Enum
