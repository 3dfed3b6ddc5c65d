''' <summary>
''' Builds the program path and argument string for a local model run once, at construction, and
''' GetCommand returns the same pair for every run.
''' </summary>
Public Class AMNormalRunExecutor
  Inherits ChildSRunExecutor

  Private _Command As String
  Private _CommandArgs As String
  Private _DoDebug As Boolean
  Private _DoWindowless As Boolean = True

  Public Sub New(ByVal doDebug As Boolean)
    MyBase.New(RunExecutor.RunExecType.AM_NORMAL)

    Dim Command As String
    Dim CommandArgs As String
    Dim CommandName As String = String.Empty
    _DoDebug = doDebug

    Dim SwitchArgs As String
    ' Debug runs drop the -w switch, and both forms pass -M and -R.
    If _DoDebug Then
      SwitchArgs = " -M -R"
    Else
      SwitchArgs = " -w -M -R"
    End If


    ' With a model DLL, a runner is taken from the install's bin folder, chosen by the debug-build
    ' and 64-bit flags, and the model's base path and name become its argument. With a model exe,
    ' that exe runs directly with no model argument.
    If (ASModel.AutoModModel.HaveDll) Then
      If (ASModel.AutoModModel.IsBuiltDebug) Then
        CommandName = (IIf(ASModel.AutoModModel.IsX64, "amrun64g.exe", "amrung.exe")).ToString
      Else
        CommandName = (IIf(ASModel.AutoModModel.IsX64, "amrun64.exe", "amrun.exe")).ToString
      End If
      CommandName = System.IO.Path.Combine(System.IO.Path.Combine(ASEnvironment.ASIEnvVar, "bin"), CommandName)
      CommandArgs = System.IO.Path.Combine(ASModel.Model.PathInfo.BasePath, ASModel.Model.Name)
      ' A path with a space after its first character is quoted so it stays one argument, e.g.
      ' C:\My Models\m becomes "C:\My Models\m" followed by a space.
      If (CommandArgs.IndexOf(" ") > 0) Then
        CommandArgs = """" & CommandArgs & """ "
      End If
    ElseIf ASModel.AutoModModel.HaveExe() Then
      CommandName = System.IO.Path.Combine(ASModel.Model.PathInfo.BasePath, ASModel.Model.Name)
      CommandArgs = ""
    Else
      CommandName = System.IO.Path.Combine(System.IO.Path.Combine(ASEnvironment.ASIEnvVar, "bin"), CommandName)
      CommandArgs = ""
    End If
    Command = CommandName
    ' Switches always come first, e.g. a non-debug DLL run gives " -w -M -R C:\models\m".
    CommandArgs = SwitchArgs & " " & CommandArgs

    _Command = Command
    _CommandArgs = CommandArgs
  End Sub

  Public Overrides Function GetCommand(ByVal thisRun As Run) As String()
    ' CA(1) holds two elements: index 0 is the program and index 1 the arguments; the run passed
    ' in is not used.
    Dim CA(1) As String
    CA(0) = _Command
    CA(1) = _CommandArgs
    Return CA
  End Function

  Public ReadOnly Property IsDebug() As Boolean
    Get
      Return _DoDebug
    End Get
  End Property
End Class
