''' <summary>
''' Index of each side in APGanttEnvironment.GanttMargins, and of the two ends of the view's
''' dynamic grid line.
''' </summary>
Public Enum GrphItem
    TOP
    BOTTOM
    LEFT
    RIGHT
End Enum

Namespace Enums
    ''' <summary>
    ''' Slots of APColorScheme.GanttColors that the view picks by name.
    ''' </summary>
    Public Enum GanttColorSchemeColors
        ''' <summary>The colour of the dynamic grid line that follows the mouse.</summary>
        GanttClr = ZalvaNexAP.Applications.Gantt.APGanttColors.DynamicGrid
    End Enum
End Namespace
