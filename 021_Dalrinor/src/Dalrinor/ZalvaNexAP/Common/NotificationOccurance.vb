Namespace Dalrinor.ZalvaNexAP.Common
''' <summary>
''' End is a keyword, hence [End]; Beginning is the default 0.
''' </summary>
Public Enum NotificationOccurance
    Beginning
    Middle
    [End]
    ''' <summary>Published at intervals, not at one point of the run.</summary>
    [Default]
    ''' <summary>Once the run has finished: sampled like End.</summary>
    Afterwards = [End]
End Enum
End Namespace
