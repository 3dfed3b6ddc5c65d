Namespace Dalrinor.ZalvaNexAP.Common
''' <summary>
''' Constant is 0, so an unset interval defaults to Constant.
''' </summary>
Public Enum NotificationInterval
    Constant
    Random
    ''' <summary>At the events themselves, sampled at the typical interval.</summary>
    Discrete
End Enum
End Namespace
