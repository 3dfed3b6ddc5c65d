' Abstract base for objects that take a RunList and drive execution of its runs, carrying only a
' debug flag. Subclasses supply starting runs, polling them through CheckRuns, reassigning and
' stopping runs, and reporting counts and capability.
Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic


Public MustInherit Class RunListExecutor
    Protected _IsDebug As Boolean = False

    ' All implementations of RunListExecutor must implement these functions.
    Public MustOverride Function ExecuteRuns(ByVal runs As RunList) As Integer
    Public MustOverride Sub ReassignRun(ByVal theRun As Run)
    Public MustOverride ReadOnly Property RunCount() As Integer
    Public MustOverride Sub InitExecutorsBeforeRunning()
    Public MustOverride ReadOnly Property IsExecuting() As Boolean
    Public MustOverride Function CheckRuns() As Boolean
    Public MustOverride Sub StopExecution()
    Public MustOverride Function NumCurrentlyRunning() As Integer
    Public MustOverride Function Valid() As Boolean
    Public MustOverride Function CanDoRuns() As Boolean
    Protected Sub New()
    End Sub
    Protected Sub New(ByVal isDebug As Boolean)
        _IsDebug = isDebug
    End Sub
    Public Property IsDebug() As Boolean
        Get
            Return _IsDebug
        End Get
        Set(ByVal value As Boolean)
            _IsDebug = value
        End Set
    End Property
End Class
