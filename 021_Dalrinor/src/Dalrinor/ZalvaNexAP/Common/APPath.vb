' Builds and inspects paths for model files by their extension. GetBasePath strips a recognised
' .asd, .xmd or .xmdx extension, GetASDPath maps a path to its .asd form, and GetModelName builds
' on GetBasePath. Extension checks lowercase the path first, so matching ignores case.
Option Strict On

Imports System.IO

Namespace Dalrinor.ZalvaNexAP.Common
Public NotInheritable Class APPath

    Public Sub New()
    End Sub

#Region " Common to AP Classes "

    Public Shared Function GetBasePath(ByVal thePath As String) As String
        ' Get the file path without the extension (and preceding dot).
        If thePath.ToLower.EndsWith(".asd") OrElse thePath.ToLower.EndsWith(".xmd") OrElse thePath.ToLower.EndsWith(".xmdx") Then
            ' For "C:\m\Fab.XMD" this returns "C:\m\Fab"; any other extension is returned
            ' unchanged.
            Return Path.Combine(Path.GetDirectoryName(thePath), Path.GetFileNameWithoutExtension(thePath))
        End If

        Return thePath
    End Function

    Public Shared Function GetASDPath(ByVal thePath As String) As String
        ' Gets the appropriate ASD path by extension type.
        If IsASDPath(thePath) Then
            Return thePath

        ElseIf IsXMDFile(thePath) OrElse IsXMDXFile(thePath) Then
            Return Path.Combine(Path.GetDirectoryName(thePath), _
                    Path.GetFileNameWithoutExtension(thePath) & ".asd")

        ElseIf IsOptionsDef(thePath) Then
            ' An options.def path maps to its containing directory, not to a file.
            Return Path.GetDirectoryName(thePath)
        End If

        ' Any other path gets ".asd" appended, so "model" becomes "model.asd".
        Return thePath & ".asd"
    End Function

    Public Shared Function IsASDPath(ByVal thePath As String) As Boolean
        Return thePath.ToLower.EndsWith(".asd")
    End Function

    Public Shared Function IsXMDFile(ByVal thePath As String) As Boolean
        Return thePath.ToLower.EndsWith(".xmd")
    End Function

    Public Shared Function IsXMDXFile(ByVal thePath As String) As Boolean
        Return thePath.ToLower.EndsWith(".xmdx")
    End Function

    Public Shared Function IsOptionsDef(ByVal thePath As String) As Boolean
        Return Path.GetFileName(thePath.ToLower) = "options.def"
    End Function

    ''' <summary>
    ''' Extension removal runs again after GetBasePath, so "fab.txt" also yields "Fab";
    ''' "C:\m\fab.asd" gives "Fab".
    ''' </summary>
    Public Shared Function GetModelName(ByVal thePath As String) As String
        ' Get the model name
        Dim result As String = Path.GetFileNameWithoutExtension(GetBasePath(thePath))
        ' Without this guard, an empty name would make Substring(0, 1) throw.
        If result.Length > 0 Then
            ' Force first character of model name to be upper case.
            result = result.Substring(0, 1).ToUpper() & result.Substring(1)
        End If

        Return result

    End Function

#End Region ' Common to AP Classes

End Class
End Namespace
