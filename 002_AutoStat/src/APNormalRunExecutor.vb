' Every run gets the same asap command array, built once from the model path, with output going to
' that path plus ".stdout".
Imports System

Public Class APNormalRunExecutor
    Inherits ChildSRunExecutor

    Private m_Cmd As String()

    Public Sub New()
        MyBase.New(RunExecutor.RunExecType.AP_NORMAL, ASModel.Model.PathInfo.PathWithoutASD & ".stdout")
        m_Cmd = New String() {"asap", String.Empty}
        ' The quotes keep a path with spaces as one argument after -A.
        m_Cmd(1) = "-A """ & ASModel.Model.PathInfo.PathWithoutASD & """"
    End Sub


    Public Overrides Function GetCommand(ByVal thisRun As Run) As String()
        Return m_Cmd
    End Function

End Class
