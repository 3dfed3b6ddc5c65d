Imports System.IO

''' <summary>
''' Reads the version of the simulation engine from its own console output ("AP v5.2.17 ...").
''' </summary>
Public Class APVersion

    Public Shared Function GetZalvaNexAPVersion(ByVal theFileName As String) As String
        Try
            ' The controller hands in its install path with backslashes; Mono starts no program by such a path.
            theFileName = theFileName.Replace("\"c, Path.DirectorySeparatorChar)
            Dim aPList As New ProcessStartInfo(theFileName)
            aPList.WorkingDirectory = Path.Combine(Path.GetDirectoryName(Path.GetDirectoryName(theFileName)), "lib")
            aPList.UseShellExecute = False
            aPList.RedirectStandardOutput = True
            aPList.CreateNoWindow = True
            Using aProcess As Process = Process.Start(aPList)
                Dim aPString As String = aProcess.StandardOutput.ReadToEnd
                Dim aSt As Integer = aPString.IndexOf("AP v") + 4
                If aSt >= 4 Then Return aPString.Substring(aSt, aPString.IndexOf(" "c, aSt) - aSt)
            End Using
        Catch ex As Exception
        End Try
        Return String.Empty
    End Function

End Class

''' <summary>
''' Reads the "version (build)" of an AutoMod executable from its file version data.
''' </summary>
Public Class AMVersion

    Public Shared Function GetVersion(ByVal theFileName As String) As String
        Dim aFVI As FileVersionInfo = FileVersionInfo.GetVersionInfo(theFileName)
        If aFVI.ProductMajorPart = 0 Then Return "<Unknown>"
        Dim aBuild As String = If(aFVI.PrivateBuild, String.Empty).Trim
        If aBuild = String.Empty Then aBuild = aFVI.FilePrivatePart.ToString
        Return String.Format("{0}.{1} ({2})", aFVI.ProductMajorPart, aFVI.ProductMinorPart, aBuild)
    End Function

    ''' <summary>
    ''' Runs can be named from version 12 on.
    ''' </summary>
    Public Shared Function SupportsNamedRuns(ByVal theFileName As String) As Boolean
        Return FileVersionInfo.GetVersionInfo(theFileName).ProductMajorPart >= 12
    End Function

End Class
