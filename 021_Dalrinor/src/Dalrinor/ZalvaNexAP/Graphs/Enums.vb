Option Strict On
Option Explicit On 

Imports ChartFX

Namespace Dalrinor.ZalvaNexAP.Graphs

    ''' Project:	SimGUISharedDefs
    ''' Enum:		TimeLabelFormat
    ''' <summary>
    ''' Determines Axis Label Format for Time A
    ''' </summary>
    Public Enum TimeLabelFormat
        ''' <summary>
        ''' Members take the default values 0 to 3 in declaration order; reordering changes any
        ''' value stored or compared as a number.
        ''' </summary>
        DateTime
        ModelSeconds
        Counter
        Duration
    End Enum

End Namespace


Namespace Dalrinor.ZalvaNexAP.Graphs.UI

    ''' <summary>
    ''' Values run 0 to 4 in declaration order; new formats added at the end keep existing numbers.
    ''' </summary>
    Public Enum FileFormat
        Text
        Bitmap
        Metafile
        Graph
        ContinuousReport
    End Enum

End Namespace

Namespace Dalrinor.ZalvaNexAP.UI

    ''' <summary>
    ''' Determines the value to be used from any FrameworkUnit that combines both a time and a date 
    ''' unit, such as AdvancedPilotGuide.MinimumInterval.  (With the introduction of what was referred to as 
    ''' The Intercontinental Date Line, date specifications often refer to a duration of time to be added
    ''' to the previous shift change in order to determine a coherent end-of-shift specification
    ''' to be used by Shift Change.  The desired value may be the time, the date, or the SupportedAPUnit.
    ''' </summary>
    Public Enum DateTimeUnitType
        TimeUnit
        DateUnit
        SupportedAPUnit
        All
    End Enum

End Namespace
