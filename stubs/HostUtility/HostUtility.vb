' Stand-in for the host's own utilities that the suite starts by name and that can't be had here:
' AutoMod itself (am2.exe) and its editor, viewer and tools (amedit, aview, ace, asiconf,
' amrendutility, dtrace, OPCUtility, html), the diagnostics tool (apdt), Visual Studio (devenv) and
' Windows' WordPad (write) and Notepad (notepad), which the controller opens text results in.
' The build copies this one program under each of those names. It does none of their work: it writes
' the command line it was given to its standard output and to a log file beside it (<name>.log) and
' exits 0. It carries a version, as AutoMod's own programs do, since the controller takes in no
' AutoMod whose version it can't read.

Imports System.IO

<Assembly: Reflection.AssemblyFileVersion("12.6.0.0")>

Module HostUtility

    Sub Main(ByVal args As String())
        Dim exe As String = Reflection.Assembly.GetEntryAssembly().Location
        Dim line As String = Path.GetFileName(exe)
        For Each arg As String In args
            line &= " " & If(arg.Contains(" ") OrElse arg = String.Empty, """" & arg & """", arg)
        Next
        Console.WriteLine(line)
        File.AppendAllText(Path.ChangeExtension(exe, ".log"), line & Environment.NewLine)
    End Sub

End Module
