' Reports the version and build of an executable found on disk. Files named as one of the known
' simulator executables are handled by two nested helpers, and any other file falls back to its
' Windows file version resource. The string-returning overload produces one encoded version
' string. The ByRef overload calls it first and then splits that string into version and build,
' using the parse routine that matches the encoding chosen for that file name. The two Select Case
' lists must stay in step, or a string would be split by the wrong rule.
Imports System.IO

Public Class SimGuiVersion

  ''' <summary>
  ''' Writes theVersion and theBuild only when an encoded version was found, so if the file is
  ''' missing or unreadable the caller's values are left unchanged.
  ''' </summary>
  Public Shared Sub GetApplicationVersion(ByVal theExeFileName As String, ByRef theVersion As String, ByRef theBuild As String)

    Dim aEncodedVersion As String = GetApplicationVersion(theExeFileName)

    If aEncodedVersion <> String.Empty Then

      Select Case Path.GetFileName(theExeFileName)
        Case "asap.exe", "asapg.exe", "asapgc.exe"
          APVersion.ParseZalvaNexAPVersion(aEncodedVersion, theVersion, theBuild)

        Case "amrun.exe", "amrun64.exe"
          AMVersion.ParseAutoModVersion(aEncodedVersion, theVersion, theBuild)

        Case Else
          Dim aVersionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(theExeFileName)
          ' Unlike the four-part string below, the private part is reported on its own as the
          ' build, and only the first three parts make up the version.
          theVersion = String.Format("{0}.{1}.{2}", aVersionInfo.FileMajorPart.ToString(), aVersionInfo.FileMinorPart.ToString(), aVersionInfo.FileBuildPart.ToString())
          theBuild = aVersionInfo.FilePrivatePart.ToString()

      End Select

    End If

  End Sub

  ''' <summary>
  ''' Returns String.Empty when the file does not exist or no version can be read from it.
  ''' </summary>
  Public Shared Function GetApplicationVersion(ByVal theExeFileName As String) As String

    Dim theVersion As String = String.Empty

    If File.Exists(theExeFileName) = True Then

      Select Case Path.GetFileName(theExeFileName)
        Case "asap.exe", "asapg.exe", "asapgc.exe"
          theVersion = APVersion.GetZalvaNexAPVersion(theExeFileName)

        Case "amrun.exe", "amrun64.exe"
          theVersion = AMVersion.GetAutoModVersion(theExeFileName)

        Case Else
          Dim aVersionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(theExeFileName)
          theVersion = String.Format("{0}.{1}.{2}.{3}", aVersionInfo.FileMajorPart.ToString(), aVersionInfo.FileMinorPart.ToString(), aVersionInfo.FileBuildPart.ToString(), aVersionInfo.FilePrivatePart.ToString())
      End Select

    End If

    Return theVersion

  End Function

  Private Class APVersion

    ''' <summary>
    ''' Runs the executable with redirected output and reads everything it prints until it exits.
    ''' Any failure, such as a start error or a malformed banner, is swallowed and yields
    ''' String.Empty.
    ''' </summary>
    Public Shared Function GetZalvaNexAPVersion(ByVal theFileName As String) As String

      Try

        Dim aPList As New ProcessStartInfo(theFileName)
        ' The working directory is a "lib" folder beside the executable's parent folder, so for a
        ' path like C:\x\bin\asap.exe it is C:\x\lib.
        aPList.WorkingDirectory = IO.Path.Combine(IO.Path.GetDirectoryName(IO.Path.GetDirectoryName(theFileName)), "lib")
        aPList.UseShellExecute = False
        aPList.RedirectStandardOutput = True
        aPList.CreateNoWindow = True
        Using aProcess As Process = Process.Start(aPList)
          Dim aPString As String = aProcess.StandardOutput.ReadToEnd
          ' IndexOf returns -1 when the marker is absent, giving 3, which the next test treats as
          ' not found. For output "AP v1.2.3 ready" the version starts just after "AP v".
          Dim aSt As Integer = aPString.IndexOf("AP v") + 4
          If aSt < 4 Then
            Return String.Empty
          Else
            ' The version runs up to the next space, giving "1.2.3" in that example. If no space
            ' follows, the length is negative, Substring throws, and the Catch returns
            ' String.Empty.
            Dim anEnd As Integer = aPString.IndexOf(" "c, aSt) - aSt
            Return aPString.Substring(aSt, anEnd)
          End If
        End Using

      Catch ex As Exception

      End Try

      Return String.Empty

    End Function

    Public Shared Sub ParseZalvaNexAPVersion(ByVal theAPVersion As String, ByRef theVersion As String, ByRef theBuild As String)

      If theAPVersion <> String.Empty Then

        ' Splits at the last dot, so "1.2.3" gives version "1.2" and build "3". A leading dot or
        ' no dot leaves both outputs untouched.
        Dim anIndex As Integer = theAPVersion.LastIndexOf("."c)

        If anIndex > 0 AndAlso anIndex < theAPVersion.Length Then
          theVersion = theAPVersion.Substring(0, anIndex)
          theBuild = theAPVersion.Substring(anIndex + 1)
        End If

      End If

    End Sub

  End Class

  Partial Private Class AMVersion

    Public Shared Sub ParseAutoModVersion(ByVal theAMVersion As String, ByRef theVersion As String, ByRef theBuild As String)

      If theAMVersion <> String.Empty Then

        ' "11.2 (1949.23.15)" splits into "11.2 " and "1949.23.15)", giving version "11.2" and
        ' build "1949.23.15" once trimmed.
        Dim aAMVersionPieces As String() = theAMVersion.Split("("c)

        If aAMVersionPieces.Length >= 2 Then
          theVersion = Trim(aAMVersionPieces(0))
          theBuild = Trim(aAMVersionPieces(1).TrimEnd(")"c))
        Else
          ' See if be able to parse the AutoMod version ourselves.
          Dim anIndex As Integer = theAMVersion.LastIndexOf("."c)

          If anIndex > 0 AndAlso anIndex < theAMVersion.Length Then
            theVersion = theAMVersion.Substring(0, anIndex)
            theBuild = theAMVersion.Substring(anIndex + 1)
          End If
        End If
      End If

    End Sub

    ''' <summary>
    ''' Maps a timestamp in ticks (Long) to its known release, and is filled once by the shared
    ''' constructor before first use.
    ''' </summary>
    Private Shared AMVersions As New System.Collections.Hashtable
    ''' <summary>
    ''' 30 minutes as ticks, 1,800 s × 10,000,000 = 18,000,000,000, used as the step when probing
    ''' the table.
    ''' </summary>
    Private Const HalfHour As Long = 30 * 60 * TimeSpan.TicksPerSecond

    Shared Sub New()
      BuildAMVersions()
    End Sub

    ''' <summary>
    ''' Hashtable.Add throws on a duplicate key, so each entry must have a distinct timestamp even
    ''' where two entries share a version string.
    ''' </summary>
    Private Shared Sub BuildAMVersions()

      Dim aVersion As New AMVersion(2003, 12, 19, 23, 9, 32, "11.0 (1942.61)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2004, 3, 31, 22, 1, 46, "11.1 (1949.22)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2004, 6, 17, 22, 17, 22, "11.2 (1949.23.15)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2004, 12, 15, 20, 13, 18, "11.2 (1949.23.30)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2005, 11, 16, 18, 55, 30, "11.2 (1949.23.49)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2006, 11, 17, 20, 47, 38, "11.2 (1949.23.68)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2007, 4, 14, 21, 58, 6, "11.2 (1949.23.70)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2007, 6, 19, 20, 23, 26, "11.2 (1949.23.74)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2007, 11, 29, 19, 40, 2, "11.2 (1949.23.79)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2005, 7, 27, 20, 18, 12, "12.0 (2101.37)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2005, 9, 1, 7, 17, 46, "12.0 (2101.45)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2005, 10, 26, 7, 27, 34, "12.0 (2101.58)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2006, 1, 20, 21, 25, 50, "12.0 (2101.80)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2006, 9, 29, 18, 37, 58, "12.1 (2146.17)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2006, 10, 10, 20, 42, 44, "12.1 (2146.20)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2006, 12, 20, 0, 44, 14, "12.1 (2146.35)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2007, 3, 29, 21, 1, 28, "12.1 (2146.41)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2007, 4, 6, 21, 29, 20, "12.1 (2146.42)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2007, 4, 10, 17, 24, 2, "12.1 (2146.43)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2007, 6, 8, 19, 25, 20, "12.1 (2146.49)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2007, 4, 27, 0, 35, 0, "12.1 (2146.49)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2007, 6, 20, 22, 25, 6, "12.1 (2146.51)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2007, 7, 24, 16, 36, 20, "12.1 (2146.54)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2007, 7, 30, 20, 33, 56, "12.1 (2146.55)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2007, 9, 28, 20, 19, 0, "12.1 (2146.59)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2007, 11, 30, 20, 19, 52, "12.1 (2146.63)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2007, 12, 17, 22, 35, 40, "12.1 (2146.66)")
      AMVersions.Add(aVersion.Ticks, aVersion)

      aVersion = New AMVersion(2008, 1, 25, 21, 30, 44, "12.1 (2146.70)")
      AMVersions.Add(aVersion.Ticks, aVersion)

    End Sub

    Public Shared Function GetAutoModVersion(ByVal theFileName As String) As String
      Dim aFVI As FileVersionInfo = FileVersionInfo.GetVersionInfo(theFileName)

      ' Darn, that doses not tell us the full version! Check for the 12.1 version bug first.
      If aFVI.ProductMajorPart <> 0 AndAlso aFVI.FileVersion <> String.Empty AndAlso aFVI.PrivateBuild <> String.Empty Then
        ' Major 12 with minor 4 or higher, or any later major, returns FileVersion unchanged.
        If aFVI.ProductMajorPart > 12 OrElse (aFVI.ProductMajorPart = 12 AndAlso aFVI.ProductMinorPart >= 4) Then Return aFVI.FileVersion
        Dim aBuild As String = aFVI.PrivateBuild
        Do While aBuild.EndsWith(".0")
          aBuild = aBuild.Substring(0, aBuild.Length - 2)
        Loop
        Dim aVersion As String = aFVI.FileVersion
        Do While aVersion.EndsWith(".0")
          aVersion = aVersion.Substring(0, aVersion.Length - 2)
        Loop
        Return aBuild & " (" & aVersion & ")"
      End If

      ' The write time is taken in UTC, so it matches a table entry only if that key was stored on
      ' the same clock.
      Dim gAMVersion As AMVersion = GetKnownAutoModVersion(File.GetLastWriteTimeUtc(theFileName))
      If Not IsNothing(gAMVersion) Then Return gAMVersion.Version
      Return String.Empty
    End Function

    Public ReadOnly Property Ticks() As Long
      Get
        Return MyDateTime.Ticks
      End Get
    End Property

    Public ReadOnly Property Version() As String
      Get
        Return MyVersion
      End Get
    End Property

    Private MyDateTime As DateTime
    Private MyVersion As String

    ''' <summary>
    ''' Probes the table at the file time plus whole multiples of HalfHour, from 27 hours before to
    ''' 27 hours after, which is 109 probes. An entry matches only if its key equals one of those
    ''' exact tick values, and the earliest matching offset wins.
    ''' </summary>
    Private Shared Function GetKnownAutoModVersion(ByVal theDateTime As DateTime) As AMVersion
      Dim aStartTick As Long = theDateTime.Ticks - 27 * 60 * 60 * TimeSpan.TicksPerSecond
      Dim anEndTick As Long = theDateTime.Ticks + 27 * 60 * 60 * TimeSpan.TicksPerSecond
      Dim aTicks As Long

      Dim gAMVersion As AMVersion = Nothing

      For aTicks = aStartTick To anEndTick Step HalfHour
        gAMVersion = CType(AMVersions.Item(aTicks), AMVersion)
        If Not IsNothing(gAMVersion) Then Return gAMVersion
      Next aTicks

      Return Nothing
    End Function

  End Class

End Class
