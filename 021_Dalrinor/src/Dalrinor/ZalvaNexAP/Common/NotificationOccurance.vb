Namespace Dalrinor.ZalvaNexAP.Common
''' <summary>
''' End is a keyword, hence [End]; Beginning is the default 0.
''' </summary>
Public Enum NotificationOccurance
    Beginning
    Middle
    [End]
End Enum
End Namespace
