''' <summary>
''' Exposes run settings as read-write properties: auto-save, execution limit, warm-up and sample
''' times, each Double time paired with a String units property. It also covers seed increment,
''' error-run, random and message-viewer options.
''' </summary>
Public Interface IModelProperties

    Property AutoSave() As Boolean
    Property AutoSaveTime() As Double
    Property AutoSaveTimeUnits() As String
    Property CRN() As Boolean
    Property ErrorRunLimit() As Integer
    Property MaximumExecutionTime() As Double
    Property MaximumExecutionTimeUnits() As String
    Property Random() As Boolean
    Property MessageFileViewer() As String
    Property SampleTime() As Double
    Property SampleTimeUnits() As String
    Property SeedIncrement() As Integer
    Property StopLongRuns() As Boolean
    Property RepeatErrorRuns() As Boolean
    Property Warmup() As Boolean
    Property WarmupTime() As Double
    Property WarmupTimeUnits() As String

End Interface
