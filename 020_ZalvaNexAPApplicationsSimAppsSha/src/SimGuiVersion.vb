' Looks up a version string and a build string for an executable path, and caches the result for
' each path. Certain file names are sent to product-specific version readers, and their text is
' split by a matching parser. Any other file takes its numbers from its file version resource.
' Results come back through ByRef parameters, which keep their incoming values when the file is
' missing or parsing fails.
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.IO

Public Class SimGuiVersion

    ''' <summary>
    ''' Cache keyed by the path string exactly as passed; Key holds the version and Value holds the
    ''' build.
    ''' </summary>
    Private Shared VersionInfo As New Dictionary(Of String, KeyValuePair(Of String, String))

    Public Shared Sub GetApplicationVersion(ByVal theFileName As String, ByRef theVersion As String, ByRef theBuild As String)
        If VersionInfo.ContainsKey(theFileName) Then
            theVersion = VersionInfo(theFileName).Key
            theBuild = VersionInfo(theFileName).Value
        Else
            If System.IO.File.Exists(theFileName) Then
                Dim FileName As String = Path.GetFileName(theFileName)
                If FileName = "asap.exe" Then
                    ParseZalvaNexAPVersion(APVersion.GetZalvaNexAPVersion(theFileName), theVersion, theBuild)
                ElseIf FileName = "am2.exe" OrElse FileName = "am264.exe" Then
                    ParseAutoModVersion(AMVersion.GetVersion(theFileName), theVersion, theBuild)
                Else
                    Dim FileVersionInfoVar As FileVersionInfo = FileVersionInfo.GetVersionInfo(theFileName)
                    theVersion = String.Format("{0}.{1}.{2}", FileVersionInfoVar.FileMajorPart.ToString, FileVersionInfoVar.FileMinorPart.ToString, FileVersionInfoVar.FileBuildPart.ToString)
                    theBuild = FileVersionInfoVar.FilePrivatePart.ToString
                End If
                ' Only existing files are cached, so a missing file is checked again on every
                ' call. The cache stores whatever the ByRef values hold, including unchanged
                ' inputs when a parser exits early.
                VersionInfo.Add(theFileName, New KeyValuePair(Of String, String)(theVersion, theBuild))
            End If
        End If
    End Sub

    Private Shared Sub ParseAutoModVersion(ByVal theAMVersion As String, ByRef theVersion As String, ByRef theBuild As String)
        If theAMVersion = "<Unknown>" Then
            Exit Sub
        End If

        ' Example: "5.2 (1234)" splits into "5.2 " and "1234)", which gives version "5.2" and
        ' build "1234".
        Dim VersionParts() As String = theAMVersion.Split(New Char() {"("c})
        If VersionParts.Length >= 2 Then
            theVersion = Trim(VersionParts(0))
            theBuild = Trim(VersionParts(1).TrimEnd(New Char() {")"c}))
        End If
    End Sub

    Private Shared Sub ParseZalvaNexAPVersion(ByVal theAPVersion As String, ByRef theVersion As String, ByRef theBuild As String)
        If theAPVersion = String.Empty Then
            Exit Sub
        End If

        Dim lastDot As Integer = theAPVersion.LastIndexOf("."c)
        If (lastDot > 0) AndAlso (lastDot < theAPVersion.Length) Then
            theVersion = theAPVersion.Substring(0, lastDot)
            theBuild = theAPVersion.Substring(lastDot + 1)
        End If
    End Sub


End Class
