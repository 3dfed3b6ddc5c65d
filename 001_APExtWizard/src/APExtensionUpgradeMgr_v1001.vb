Imports System.IO
Public Class APExtensionUpgradeMgr_v1001

    Private Class Messages
        '''''''''''''''''''''''''''''''''''''''''''''''
        'The Messages portion of this class is where all user facing messages
        'should be contained.
        'NOTE:  These should be Public Constants.
        'Each message constant should be suitable for showing to the user
        'The names of each message constant will be what is actually
        'displayed to the user
        Public Const SUCCESSFUL As String = "Upgrade Successful"
        Public Const FAILED_VS2003 As String = "Can't upgrade, this is not Visual Studio 2005 project file."
        Public Const FAILED_INVALID As String = "Can't upgrade, this doesn't appear to be a properly formatted Visual Studio 2005 project file."
        Public Const NOCHANGE As String = "No Upgrade Required"
        Public Const NOTAPEXT As String = "Can't upgrade, unable to verify that this is an ZalvaNex AP Extension Project"
        Public Const NO_WIN32_CONFIG As String = "Can't upgrade, unable to find Win32 Configuration in the project.  Recommend re-creating the project using the AP Extension Wizard."
        Public Const WARNING_NO_WIN32_CONFIG As String = "  WARNING: Win32 Configuration was not found in the project."

    End Class

    ''' <summary>
    ''' Only shared members are used, so the constructor is private to stop instances being created.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' These settings are shared, so a value set by one caller applies to every later upgrade until
    ''' it is changed again.
    ''' </summary>
    Private Shared myCreateBackup As Boolean = True
    ''' <summary>
    ''' Flag to indicate whether we are going to create a backup copy of the project file when we upgrade
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Property CreateBackup() As Boolean
        Get
            Return myCreateBackup
        End Get
        Set(ByVal value As Boolean)
            myCreateBackup = value
        End Set
    End Property

    ' ''' <summary>
    ' ''' Flag determines whether to include 'Debug', 'Debug Checked', and 'Release' Win32 Configurations
    ' ''' </summary>
    ' ''' <value></value>
    ' ''' <returns></returns>
    ' ''' <remarks></remarks>
    Private Shared myIncludeWin32Flag As Boolean = True

    Public Shared Property IncludeWin32() As Boolean
        Get
            Return myIncludeWin32Flag
        End Get
        Set(ByVal value As Boolean)
            myIncludeWin32Flag = value
        End Set
    End Property

    ''' <summary>
    ''' Flag determines whether to include 'Debug', 'Debug Checked', and 'Release' x64 Configurations
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared myIncludeX64Flag As Boolean = True
    Public Shared Property IncludeX64() As Boolean
        Get
            Return myIncludeX64Flag
        End Get
        Set(ByVal value As Boolean)
            myIncludeX64Flag = value
        End Set
    End Property
    ''' <summary>
    ''' Flag is set if we need to upgrade the Solution file as well
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared myUpgradeSLNFlag As Boolean = False

    Public Shared Property UpgradeSLN() As Boolean
        Get
            Return myUpgradeSLNFlag
        End Get
        Set(ByVal value As Boolean)
            myUpgradeSLNFlag = value
        End Set
    End Property

    Private Shared Function OKToWriteElement(ByVal theElement As AttributeElement) As Boolean

        ' The empty branches are the keep cases: an element is kept if its name contains "Win32"
        ' and Win32 is included, or "x64" and x64 is included. An element naming neither platform
        ' is always dropped, and with both flags off every element is dropped.
        If APExtensionUpgradeMgr_v1001.IncludeWin32 AndAlso theElement.Name.Contains("Win32") Then

        ElseIf APExtensionUpgradeMgr_v1001.IncludeX64 AndAlso theElement.Name.Contains("x64") Then
        Else
            Return False

        End If

        Return True
    End Function

    ''' <summary>
    ''' Upgrade Project file to Visual Studio 2005
    ''' </summary>
    ''' <param name="theFileName">Project file path name</param>    
    ''' <remarks></remarks>
    Public Shared Function UpgradeAPExtensionProjectFile(ByVal theFileName As String) As String

        Dim theMsg As String = String.Empty
        Dim theWin32WarningMsg As Boolean = False
        ' Cleared on entry so the flag is True only after this call has rewritten the project
        ' file.
        UpgradeSLN = False

        Try
            Dim lineList As New List(Of String)  'This will be used to write our new project file
            Dim inputstream As New StreamReader(theFileName)

            Dim lineText As String = String.Empty
            Dim writeFlag As Boolean = False
            Dim needsUpgrade As Boolean = False
            Dim verifyFlag As Boolean = False
            Dim is2003 As Boolean = False
            Dim isValid As Boolean = True

            lineText = inputstream.ReadLine()   'priming the pump, read the first line of the file

            'Read in each line in the Project file
            Do While lineText IsNot Nothing

                writeFlag = False

                'need to first check the Version number of the project file. If Version 7.10, then exit and don't do anything.
                If lineText.IndexOf("Version=""7.10") >= 0 Then
                    is2003 = True
                    Exit Do
                End If

                ' The trimmed line must equal "<File" exactly, so "<Files>" and
                ' "<FileConfiguration" lines do not start a section here.
                If lineText.Contains("<Platforms>") OrElse lineText.Contains("<Configurations>") OrElse lineText.Trim = "<File" Then

                    Dim bVerifyX64 As Boolean = False
                    Dim bVerifyWin32 As Boolean = False
                    Dim endString As String = String.Empty
                    Dim startString As String = String.Empty

                    If lineText.Contains("<Platforms>") Then
                        endString = "</Platforms>"
                        startString = "<Platform"
                    ElseIf lineText.Contains("<Configurations>") Then
                        endString = "</Configurations>"
                        startString = "<Configuration"
                    Else
                        endString = "</File>"
                        startString = "<FileConfiguration"
                    End If

                    Dim projectAttribute As New ProjectAttribute
                    projectAttribute.Begin = lineText

                    Dim attributeElement As AttributeElement = Nothing
                    ' Lines before the first start tag go to the attribute's own definition. Every
                    ' later line goes to the most recent element, until the end tag is reached.
                    lineText = inputstream.ReadLine()

                    'Read in all the lines from this segment in the project file
                    Do While Not lineText.Contains(endString)

                        'We've hit the start of new Element
                        If lineText.Contains(startString) Then

                            attributeElement = New AttributeElement
                            projectAttribute.Elements.Add(attributeElement)

                        End If

                        'Elements will be added to their parent Attribute, the given Attribute 
                        'will be added to the ProjectObject
                        If Not attributeElement Is Nothing Then
                            attributeElement.AddToDefinition(lineText)
                        Else
                            projectAttribute.AddToDefinition(lineText)
                        End If

                        lineText = inputstream.ReadLine()

                        ' A file that ends inside a section raises FAILED_INVALID, which the outer
                        ' handler returns as the result.
                        If lineText Is Nothing Then
                            Throw New System.NotSupportedException(Messages.FAILED_INVALID)
                        End If

                    Loop

                    ' The closing tag line is held apart from every element, so it is written even
                    ' when all elements are dropped.
                    projectAttribute.End = lineText

                    projectAttribute.UpgradeAttribute()

                    'Add the begin tag to the list 
                    lineList.Add(projectAttribute.Begin)

                    'Add the Attribute's Definition to the list 
                    For Each line In projectAttribute.Definition
                        lineList.Add(line)
                    Next

                    'Add the Elements to the list 
                    For Each attributeElement In projectAttribute.Elements

                        If OKToWriteElement(attributeElement) Then

                            ' Despite its name, this is set for any written element on either
                            ' platform. The check below uses it to mean that at least one element
                            ' was kept.
                            bVerifyX64 = True

                            'Write the Element to the List
                            For Each line In attributeElement.Definition
                                lineList.Add(line)
                            Next

                            'This means, at least 1 element was actually upgraded
                            If attributeElement.Upgraded = True Then
                                needsUpgrade = True
                            End If

                            If attributeElement.IsZalvaNexAPProject Then
                                verifyFlag = True
                            End If
                        Else
                            'If the field is not upgraded and we are not writing it out, it is an indication that
                            '  we are upgrading the project to a different build.
                            If attributeElement.Upgraded = False Then
                                ' Dropping an element changes the file even when the element
                                ' itself needed no upgrade, so the file is still rewritten.
                                needsUpgrade = True
                            End If
                        End If


                        ' Win32 configurations are counted whether or not they were written.
                        If attributeElement.GetConfiguration = AttributeElement.Configuration.DEBUG_WIN32 OrElse attributeElement.GetConfiguration = AttributeElement.Configuration.DEBUGCHK_WIN32 OrElse attributeElement.GetConfiguration = AttributeElement.Configuration.RELEASE_WIN32 Then
                            bVerifyWin32 = True
                        End If
                    Next

                    ' A Platforms or Configurations section left with no elements aborts the whole
                    ' upgrade. File sections may end up empty.
                    If bVerifyX64 = False AndAlso projectAttribute.Begin.Contains("<File") = False Then
                        Throw New System.NotSupportedException(Messages.NO_WIN32_CONFIG)
                    Else
                        'We are throwing out the X64 configurations and Platforms, so it is likely that the Win32 Configuration do 
                        ' not exist.  This would be an invalid project file.
                        If IncludeWin32 Then
                            ' Only a Configurations section raises the warning. It is appended to
                            ' whatever message results, including a failure message.
                            If bVerifyWin32 = False AndAlso projectAttribute.Begin.Contains("<Configurations>") Then
                                theWin32WarningMsg = True
                            End If
                        End If
                    End If

                    'Add the End tag to the list 
                    lineList.Add(projectAttribute.End)

                    'Our line has been handled, don't let it be regurgitated to the file
                    writeFlag = True

                End If


                If writeFlag = False Then
                    lineList.Add(lineText)
                End If

                lineText = inputstream.ReadLine()

            Loop

            ' The reader must be closed before the StreamWriter below opens the same path.
            inputstream.Close()

            ' The checks run in this order: old version first, then not an AP extension, then no
            ' change. verifyFlag is set only by elements that were kept.
            If is2003 = True Then
                theMsg = Messages.FAILED_VS2003
            ElseIf verifyFlag Then
                If needsUpgrade Then
                    If CreateBackup Then
                        ' The backup is made before the overwrite. If it fails, its message is
                        ' returned at once, the project file is left as it was, and the Win32
                        ' warning is not appended.
                        theMsg = CreateBackupFile(theFileName)
                        If Not theMsg = String.Empty Then
                            Return theMsg
                        End If
                    End If
                    Try
                        ' False means the file is truncated and replaced, not appended to.
                        Dim outputstream As New StreamWriter(theFileName, False)

                        For Each lineText In lineList
                            outputstream.WriteLine(lineText)
                        Next

                        outputstream.Close()
                        theMsg = Messages.SUCCESSFUL
                        UpgradeSLN = True
                    Catch ex As Exception
                        theMsg = ex.Message
                    End Try
                Else
                    theMsg = Messages.NOCHANGE
                End If
            Else
                theMsg = Messages.NOTAPEXT
            End If

        Catch ex As Exception
            ' No exception leaves this method; its message becomes the result shown to the user.
            theMsg = ex.Message

        End Try

        'Adding warning message to end of output
        If theWin32WarningMsg Then
            theMsg += Messages.WARNING_NO_WIN32_CONFIG
        End If

        Return theMsg
    End Function

    ''' <summary>
    ''' Modifies the sln file to clear its solution and project configuration platform sections.
    ''' </summary>
    ''' <param name="theVCProjName">Name of VC Project</param>        
    ''' <remarks></remarks>
    Public Shared Sub UpgradeAPExtensionSolutionFile(ByVal theVCProjName As String)
        Try
            ' The solution is looked for beside the project with the same base name, e.g.
            ' dir\Ext.vcproj gives dir\Ext.sln.
            Dim slnPath As String = Path.Combine(Path.GetDirectoryName(theVCProjName), Path.GetFileNameWithoutExtension(theVCProjName) + ".sln")

            If Not File.Exists(slnPath) Then
                ' unable to find matching sln file for the vcproj
                Exit Sub
            End If

            Dim listLines As New List(Of String)
            Dim inputstream As New StreamReader(slnPath)
            Dim lineText As String
            lineText = String.Empty
            lineText = inputstream.ReadLine()
            Do While lineText IsNot Nothing
                ' The section header is kept and its body dropped. After the inner loop lineText
                ' holds the EndGlobalSection line, which the Add below writes out. If that line
                ' directly follows the header, the inner loop does not run.
                If lineText.Contains("GlobalSection(SolutionConfigurationPlatforms)") OrElse lineText.Contains("GlobalSection(ProjectConfigurationPlatforms)") Then
                    listLines.Add(lineText)
                    lineText = inputstream.ReadLine()
                    Do While Not lineText.Contains("EndGlobalSection")
                        lineText = inputstream.ReadLine()
                        If lineText Is Nothing Then
                            Throw New System.NotSupportedException(Messages.FAILED_INVALID)
                        End If
                    Loop
                End If
                listLines.Add(lineText)
                lineText = inputstream.ReadLine()
            Loop
            inputstream.Close()
            ' The backup result is ignored here, so the solution is rewritten even if the backup
            ' failed.
            If CreateBackup Then
                CreateBackupFile(slnPath)
            End If
            Try
                Dim outputstream As New StreamWriter(slnPath, False)
                For Each lineText In listLines
                    outputstream.WriteLine(lineText)
                Next
                outputstream.Close()
            Catch ex As Exception
                'Just eat it for now.
            End Try
        Catch ex As Exception
            'Just eat it for now.
        End Try
    End Sub

    ''' <summary>
    ''' Helper method for copying a given file to a unique file with a "_bak" extension
    ''' </summary>
    ''' <param name="theFileName">Name of desired file</param>
    ''' <returns>String output suitable for showing the user</returns>
    ''' <remarks></remarks>
    Private Shared Function CreateBackupFile(ByVal theFileName As String) As String
        Dim theMsg As String = String.Empty
        Dim count As Integer = 0

        ' A missing source file is not an error; the empty string returned means success.
        If File.Exists(theFileName) Then
            Try
                Dim backupFileName As String = theFileName & "_bak"
                ' Backups are numbered name_bak, then name_bak(1), name_bak(2) and so on. An
                ' existing backup is never overwritten, and Copy with False raises an error
                ' instead of replacing a file.
                Do While File.Exists(backupFileName)
                    count += 1
                    backupFileName = theFileName & "_bak" & "(" & count.ToString() & ")"
                Loop
                File.Copy(theFileName, backupFileName, False)
            Catch ex As Exception
                theMsg = ex.Message
            End Try
        End If

        Return theMsg
    End Function

End Class
