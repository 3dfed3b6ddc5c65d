Namespace Dalrinor.ZalvaNexAP.Common
''' <summary>
''' Constant is 0, so an unset interval defaults to Constant.
''' </summary>
Public Enum NotificationInterval
    Constant
    Random
End Enum
End Namespace
