' Upgrades a project file in place by reading it twice through one StreamReader. The first pass
' looks for the "$(ASI)" marker and builds one entry per configuration. Each entry records whether
' a PropertyGroup already declares a TargetName for that configuration, and what target name
' follows from an ItemDefinitionGroup's OutputFile. The second pass renames the stlport library
' reference and, at the closing PropertyGroup tag, inserts TargetName lines for configurations
' that lack one. The rewritten lines are written back only when the marker was seen and something
' changed, after an optional numbered backup copy.
Imports System.IO

Public Class APExtensionUpgradeMgr_v1003

    ''' <summary>
    ''' Status texts returned to the caller, which tells success from failure only by comparing
    ''' against these strings or an exception message.
    ''' </summary>
    Private Class Messages
        Public Const SUCCESSFUL As String = "Upgrade Successful"
        Public Const FAILED_VS2003 As String = "Can't upgrade, this is not Visual Studio 2005 project file."
        Public Const FAILED_INVALID As String = "Can't upgrade, this doesn't appear to be a properly formatted Visual Studio 2005 project file."
        Public Const NOCHANGE As String = "No Upgrade Required"
        Public Const NOTAPEXT As String = "Can't upgrade, unable to verify that this is an ZalvaNex AP Extension Project"
    End Class

    ''' <summary>
    ''' One entry per configuration and platform pair. Found means the file already declares a
    ''' TargetName for that pair, and TargetName stays empty unless an OutputFile line was seen for
    ''' it.
    ''' </summary>
    Private NotInheritable Class TargetNameInfo
        Public Config As String = String.Empty
        Public TargetName As String = String.Empty
        Public Found As Boolean = False
    End Class

    ''' <summary>
    ''' The constructor is private, so the class is used only through its shared members.
    ''' </summary>
    Private Sub New()

    End Sub

    ''' <summary>
    ''' Returns a status message instead of throwing, because any exception from reading, backing up
    ''' or writing is caught and its message is returned.
    ''' </summary>
    Public Shared Function UpgradeAPExtensionProjectFile(ByVal theFileName As String) As String
        Dim myMessage As String = String.Empty
        Dim myTargetNameInfo As New List(Of TargetNameInfo)


        Try
            Dim myTNITemp As TargetNameInfo
            ' read the contents of the file into a stream
            Dim fileReader As System.IO.StreamReader
            Dim outLines As New List(Of String)

            fileReader = New StreamReader(theFileName)
            Dim myLine As String = String.Empty
            Dim configHasChanged As Boolean = False
            Dim myZalvaNexExt As Boolean = False
            ' This flag is reused by the second pass, which relies on it being false again after
            ' balanced tags in the first pass.
            Dim myPropertyGroup As Boolean = False
            myTNITemp = Nothing

            myLine = fileReader.ReadLine()

            ' First pass is to look for TargetName tags and intialize the x64 config types if they're
            ' not listed.
            While (Not myLine Is Nothing)
                If myLine.Contains("$(ASI)") Then
                    myZalvaNexExt = True
                End If

                If myLine.Contains("<PropertyGroup>") Then
                    myPropertyGroup = True
                ElseIf myLine.Contains("</PropertyGroup>") Then
                    myPropertyGroup = False
                ElseIf myPropertyGroup Then
                    ' If an ItemDefinitionGroup for the same configuration came earlier, that
                    ' entry is marked found; otherwise CreateTargetNameInfo makes a new entry that
                    ' is already marked found.
                    If myLine.Contains("<TargetName Condition=") Then
                        Dim myTNI As TargetNameInfo = Nothing
                        myTNI = GetTargetNameInfo(myLine, myTargetNameInfo)
                        If Not IsNothing(myTNI) Then
                            myTNI.Found = True
                        Else
                            myTargetNameInfo.Add(CreateTargetNameInfo(myLine))

                        End If
                    End If
                ElseIf (myLine.Contains("<ItemDefinitionGroup Condition=")) Then
                    ' While myTNITemp is set, OutputFile lines inside this group supply its target
                    ' name; the closing tag clears it so later OutputFile lines are not
                    ' misattributed.
                    myTNITemp = GetTargetNameInfo(myLine, myTargetNameInfo)
                    If IsNothing(myTNITemp) Then
                        myTNITemp = CreateTargetNameInfo(myLine)
                        myTargetNameInfo.Add(myTNITemp)
                    End If
                ElseIf (myLine.Contains("</ItemDefinitionGroup>")) Then
                    myTNITemp = Nothing
                ElseIf (Not IsNothing(myTNITemp)) AndAlso (myLine.Contains("<OutputFile>")) Then
                    SetTargetName(myTNITemp, myLine)
                End If
                myLine = fileReader.ReadLine()
            End While

            ' The buffer must be discarded before seeking, or ReadLine would keep returning text
            ' already buffered from the first pass instead of restarting at the top.
            fileReader.DiscardBufferedData()
            fileReader.BaseStream.Seek(0, SeekOrigin.Begin)

            myLine = fileReader.ReadLine()

            'Second pass is to make the necessary conversion changes.
            While (Not myLine Is Nothing)

                If myLine.Contains("<AdditionalDependencies>") Then
                    If myLine.Contains("ap_stlport_vc8") Then
                        myLine = myLine.Replace("ap_stlport_vc8", "ap_stlport_vc10")
                        configHasChanged = True
                    End If
                ElseIf myLine.Contains("<PropertyGroup>") Then
                    myPropertyGroup = True
                ElseIf myLine.Contains("</PropertyGroup>") Then
                    ' Missing TargetName lines are added to outLines before the closing tag
                    ' itself, which is appended below. For example, Release|x64 with OutputFile
                    ' "$(OutDir)\MyExt.dll" and no TargetName gets a TargetName line conditioned
                    ' on 'Release|x64' containing MyExt.
                    If myPropertyGroup Then
                        ' We are about to leave the PropertyGroup section.
                        ' Check for anything that needs to be added.
                        For Each myTNI As TargetNameInfo In myTargetNameInfo
                            If (Not myTNI.Found) AndAlso (myTNI.TargetName <> String.Empty) Then
                                outLines.Add(String.Format("    <TargetName Condition="" '$(Configuration)|$(Platform)'=='{0}'"">{1}</TargetName>", myTNI.Config, myTNI.TargetName))
                                configHasChanged = True
                            End If
                        Next
                        ' The list is cleared after the first PropertyGroup closes, so later
                        ' PropertyGroups receive no duplicate insertions.
                        myTargetNameInfo.Clear()
                    End If
                    myPropertyGroup = False
                End If

                ' Every line, changed or not, is kept in its original order.
                outLines.Add(myLine)
                myLine = fileReader.ReadLine()
            End While

            fileReader.Close()

            ' The marker is checked only after both passes, so the whole file is read even when it
            ' will be rejected.
            If (myZalvaNexExt) Then
                If (configHasChanged) Then
                    ' If the backup fails, its message is returned before the original file is
                    ' touched.
                    If (CreateBackup) Then
                        myMessage = CreateBackupFile(theFileName)
                        If myMessage <> String.Empty Then
                            Return myMessage
                        End If
                    End If

                    ' Write lines to stream.
                    Try
                        ' Passing False makes the writer overwrite the file rather than append to
                        ' it.
                        Dim objWriter As New System.IO.StreamWriter(theFileName, False)

                        For Each myLine In outLines
                            objWriter.WriteLine(myLine)
                        Next

                        objWriter.Close()
                        myMessage = Messages.SUCCESSFUL
                    Catch ex As Exception
                        myMessage = ex.Message
                    End Try
                Else
                    myMessage = Messages.NOCHANGE
                End If
            Else
                myMessage = Messages.NOTAPEXT
            End If
        Catch ex As Exception
            myMessage = ex.Message
        End Try

        Return myMessage
    End Function

    ''' <summary>
    ''' Returns an empty string on success or when the file does not exist, and otherwise the
    ''' exception message. The backup name takes the first free suffix: if X_bak and X_bak(1) exist,
    ''' the copy goes to X_bak(2).
    ''' </summary>
    Private Shared Function CreateBackupFile(ByVal theFileName As String) As String
        Dim myMessage As String = String.Empty
        Dim i As Integer = 0

        If System.IO.File.Exists(theFileName) Then
            Try
                Dim bakName As String = theFileName + "_bak"
                While System.IO.File.Exists(bakName)
                    i += 1
                    bakName = theFileName + "_bak(" + i.ToString + ")"
                End While
                System.IO.File.Copy(theFileName, bakName, False)
            Catch ex As Exception
                myMessage = ex.Message
            End Try
        End If

        Return myMessage
    End Function

    ''' <summary>
    ''' Matching is by substring, so a line that names none of the first five configurations,
    ''' including an unrecognised one, falls through to "DebugChk|x64" and shares that entry.
    ''' </summary>
    Private Shared Function GetConfigFromLine(theLine As String) As String
        If theLine.Contains("Release|Win32") Then
            Return "Release|Win32"
        ElseIf theLine.Contains("Debug|Win32") Then
            Return "Debug|Win32"
        ElseIf theLine.Contains("DebugChk|Win32") Then
            Return "DebugChk|Win32"
        ElseIf theLine.Contains("Release|x64") Then
            Return "Release|x64"
        ElseIf theLine.Contains("Debug|x64") Then
            Return "Debug|x64"
        Else ' DebugChk|x64
            Return "DebugChk|x64"
        End If
    End Function

    ''' <summary>
    ''' Found is true only when the entry is created from a TargetName line; entries created from an
    ''' ItemDefinitionGroup start as not found.
    ''' </summary>
    Private Shared Function CreateTargetNameInfo(theLine As String) As TargetNameInfo
        Dim myTNI As New TargetNameInfo
        myTNI.Config = GetConfigFromLine(theLine)
        myTNI.Found = theLine.Contains("<TargetName Condition=")
        myTNI.TargetName = String.Empty
        Return myTNI
    End Function

    ''' <summary>
    ''' Finds an entry by the configuration detected in the line and returns the first match, or
    ''' Nothing when none exists.
    ''' </summary>
    Private Shared Function GetTargetNameInfo(theLine As String, theTargetNameInfos As List(Of TargetNameInfo)) As TargetNameInfo
        Dim theConfig As String = GetConfigFromLine(theLine)

        For Each tni As TargetNameInfo In theTargetNameInfos
            If tni.Config = theConfig Then
                Return tni
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Strips the tags and keeps the file name without its folder or extension, so
    ''' "&lt;OutputFile&gt;$(OutDir)\MyExt.dll&lt;/OutputFile&gt;" yields "MyExt".
    ''' </summary>
    Private Shared Sub SetTargetName(theTNI As TargetNameInfo, theLine As String)
        theLine = theLine.Replace("<OutputFile>", String.Empty)
        theLine = theLine.Replace("</OutputFile>", String.Empty)
        theTNI.TargetName = IO.Path.GetFileNameWithoutExtension(theLine.Trim)
    End Sub

    ''' <summary>
    ''' Shared and true by default, so a value set here applies to every later upgrade call in the
    ''' process.
    ''' </summary>
    Private Shared myCreateBackup As Boolean = True
    Public Shared Property CreateBackup As Boolean
        Get
            Return myCreateBackup
        End Get
        Set(value As Boolean)
            myCreateBackup = value
        End Set
    End Property

    Private Shared myIncludeWin32Flag As Boolean = True
    Private Shared myIncludeX64Flag As Boolean = True

End Class
