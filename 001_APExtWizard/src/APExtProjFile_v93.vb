' Rewrites a Visual C++ project file in place so that an AP extension project set up for Visual
' Studio 2003 uses Visual Studio 2005 settings, and reports the outcome as a message string.
' UpgradeAPExtensionProjectFile reads every line into memory and tracks which Release, Debug or
' DebugChk configuration block it is in. Inside a block it rewrites library directories,
' dependencies, preprocessor definitions and inline expansion for that kind of configuration.
' While reading, it also notes the version line and three project markers. After the reader is
' closed, the file is overwritten only when all three markers were seen and at least one line
' changed; any exception becomes the returned message.
Option Explicit On
Imports System.IO


Public Class APExtProjFile_v93
    Private Sub New()
        'make class static
    End Sub

    ''' <summary>
    ''' Fixed results of UpgradeAPExtensionProjectFile; any other text it returns is an exception's
    ''' message.
    ''' </summary>
    Private Class Messages
        Public Const SUCCESSFUL As String = "Upgrade Successful"
        Public Const SUCCESSFUL_VS2003 As String = "Upgrade Successful, open project in Visual Studio 2005 to complete the conversion using the Visual Studio Conversion Wizard."
        Public Const NOCHANGE As String = "No Changes Required"
        Public Const NOTAPEXT As String = "Can't Upgrade, unable to verify that this is an ZalvaNex AP Extension Project"
    End Class

    ''' <summary>
    ''' Which configuration block the scanner is inside; NONE means outside every block, where no
    ''' line is edited.
    ''' </summary>
    Private Enum Configurations
        RELEASE
        DEBUG
        DEBUGCHK
        NONE
    End Enum


    ''' <summary>
    ''' Marker texts, counted only on lines that don't change the block state; asap, stlutil and
    ''' APWIN must all be seen before the file is written.
    ''' </summary>
    Private Shared ReadOnly ASAP As String = "asap" ' to check for zalvanex AP extension project
    Private Shared ReadOnly APWIN As String = "APWIN" 'to check for ZalvaNex AP extension project
    Private Shared ReadOnly STLUTIL As String = "stlutil"
    Private Shared ReadOnly AP As String = "ap"
    Private Shared ReadOnly ADDLIBDIRS As String = "AdditionalLibraryDirectories"
    Private Shared ReadOnly ASILIB As String = "$(ASI)/lib"
    Private Shared ReadOnly ADDDEPEND As String = "AdditionalDependencies"
    Private Shared ReadOnly PREPROCDEFS As String = "PreprocessorDefinitions"
    Private Shared ReadOnly INLINEFUNC As String = "InlineFunctionExpansion"
    ''' <summary>
    ''' Evaluates to InlineFunctionExpansion="2", the value that Release blocks are forced to.
    ''' </summary>
    Private Shared ReadOnly INLINEFUNC_OPTION As String = INLINEFUNC & "=""2"""
    Private Shared ReadOnly STLPORT As String = "ap_stlport_vc"
    ''' <summary>
    ''' Each library name starts with a space, so inserting it before a closing quote separates it
    ''' from the previous entry, and a replace only matches an entry that is preceded by a space.
    ''' </summary>
    Private Shared ReadOnly STLPORT_VS2003_REL As String = " $(ASI)\lib\ap_stlport_vc71.5.0.lib"
    Private Shared ReadOnly STLPORT_VS2003_DBG As String = " $(ASI)\lib\ap_stlport_vc71d.5.0.lib"
    Private Shared ReadOnly STLPORT_VS2003_DBGCHK As String = " $(ASI)\lib\ap_stlport_vc71stld.5.0.lib"
    Private Shared ReadOnly STLPORT_VS2005_REL As String = " $(ASI)\lib\ap_stlport_vc8.5.0.lib"
    Private Shared ReadOnly STLPORT_VS2005_DBG As String = " $(ASI)\lib\ap_stlport_vc8d.5.0.lib"
    Private Shared ReadOnly STLPORT_VS2005_DBGCHK As String = " $(ASI)\lib\ap_stlport_vc8stld.5.0.lib"
    Private Shared ReadOnly CRT_SECURE_NO_DEPRECATE As String = "_CRT_SECURE_NO_DEPRECATE"
    Private Shared ReadOnly STLP_DEBUG As String = "_STLP_DEBUG"
    ''' <summary>
    ''' Prefixes with no closing quote, so Name="Debug matches Name="Debug|Win32"; it also matches
    ''' Name="DebugChk lines, which is why DebugChk is tested first below.
    ''' </summary>
    Private Shared ReadOnly RELEASE As String = "Name=""Release"
    Private Shared ReadOnly DEBUG As String = "Name=""Debug"
    Private Shared ReadOnly DEBUGCHK As String = "Name=""DebugChk"
    Private Shared ReadOnly ENDCONFIG As String = "</Configuration>"
    ''' <summary>
    ''' Any line containing this prefix marks the file as Visual Studio 2003, which only changes the
    ''' success message.
    ''' </summary>
    Private Shared ReadOnly VS2003 As String = "Version=""7.10" 'check if app is VS2003 or VS2005

    ''' <summary>
    ''' Returns a message rather than throwing: every exception from opening, reading, editing or
    ''' writing is caught and its Message returned, and a failure before the write leaves the file
    ''' as it was.
    ''' </summary>
    Public Shared Function UpgradeAPExtensionProjectFile(ByVal theFileName As String) As String
        'upgrade a AP Extension Project file from VS2003 to VS2005
        Dim myRetStr As String = String.Empty
        Try
            Dim myReader As StreamReader
            Dim myWriter As StreamWriter
            Dim myLine As String
            Dim isZalvaNexAPExtensionProject As Boolean
            Dim hasSTLUtil As Boolean
            Dim hasAPWin As Boolean
            Dim hasConfigurationChange As Boolean
            Dim thisConfiguration As APExtProjFile_v93.Configurations = Configurations.NONE
            Dim isVS2003 As Boolean
            ' Holds every line, edited or not, in file order, so the whole file can be written
            ' back once the reader on the same path is closed.
            Dim fileArray As New ArrayList

            'read file and change project file for specified changes
            myReader = New StreamReader(theFileName)
            ' The Finally releases the reader even when an edit throws; the outer Catch then turns
            ' the exception into the returned message.
            Try
            myLine = String.Empty
            isZalvaNexAPExtensionProject = False
            hasSTLUtil = False
            hasAPWin = False
            hasConfigurationChange = False
            thisConfiguration = Configurations.NONE
            isVS2003 = False
            myLine = myReader.ReadLine()
            While Not myLine Is Nothing
                'get the version
                If myLine.IndexOf(VS2003) >= 0 Then
                    isVS2003 = True
                End If

                'determine current configuration
                If myLine.IndexOf(DEBUGCHK) >= 0 Then
                    thisConfiguration = Configurations.DEBUGCHK
                ElseIf myLine.IndexOf(DEBUG) >= 0 Then
                    thisConfiguration = Configurations.DEBUG
                ElseIf myLine.IndexOf(RELEASE) >= 0 Then
                    thisConfiguration = Configurations.RELEASE
                ElseIf myLine.IndexOf(ENDCONFIG) >= 0 Then
                    thisConfiguration = Configurations.NONE
                Else 'inside of configuration
                    If myLine.IndexOf(ASAP) > 0 Then
                        isZalvaNexAPExtensionProject = True
                    End If
                    If myLine.IndexOf(STLUTIL) > 0 Then
                        hasSTLUtil = True
                    End If
                    If myLine.IndexOf(APWIN) > 0 Then
                        hasAPWin = True
                    End If
                End If
                ' Edits apply from a configuration's Name line up to its closing tag, using the
                ' kind tracked above.
                If thisConfiguration <> Configurations.NONE Then
                    ' change VS2003 values to VS2005 values
                    If myLine.IndexOf(ADDLIBDIRS) >= 0 AndAlso myLine.IndexOf(ASILIB) > 0 Then
                        myLine = myLine.Replace(ASILIB, String.Empty)
                        hasConfigurationChange = True
                    End If
                    If myLine.IndexOf(ADDDEPEND) >= 0 Then
                        'add ap to stlutil if not already there
                        If myLine.IndexOf(STLUTIL) >= 0 AndAlso myLine.IndexOf(AP + STLUTIL) < 0 Then
                            myLine = myLine.Replace(STLUTIL, AP + STLUTIL)
                            hasConfigurationChange = True
                        End If
                        ' A library named with forward slashes is matched in its backslash form.
                        myLine = myLine.Replace("$(ASI)/lib/ap_stlport_vc71", "$(ASI)\lib\ap_stlport_vc71")
                        'change stlport from vs2003 to vs2005
                        If thisConfiguration = Configurations.DEBUGCHK Then
                            ' With no stlport entry, the 2005 library is inserted before the last
                            ' quote, e.g. "a.lib" becomes "a.lib
                            ' $(ASI)\lib\ap_stlport_vc8stld.5.0.lib", and a line without a quote
                            ' makes Insert throw. An existing 2003 entry is swapped for the 2005
                            ' one instead; Debug and Release below follow the same pattern.
                            If myLine.IndexOf(STLPORT) < 0 Then
                                myLine = myLine.Insert(myLine.LastIndexOf(""""c), STLPORT_VS2005_DBGCHK)
                                hasConfigurationChange = True
                            ElseIf myLine.IndexOf(STLPORT_VS2003_DBGCHK) > 0 Then
                                myLine = myLine.Replace(STLPORT_VS2003_DBGCHK, STLPORT_VS2005_DBGCHK)
                                hasConfigurationChange = True
                            End If
                        ElseIf thisConfiguration = Configurations.DEBUG Then
                            If myLine.IndexOf(STLPORT) < 0 Then
                                myLine = myLine.Insert(myLine.LastIndexOf(""""c), STLPORT_VS2005_DBG)
                                hasConfigurationChange = True
                            ElseIf myLine.IndexOf(STLPORT_VS2003_DBG) > 0 Then
                                myLine = myLine.Replace(STLPORT_VS2003_DBG, STLPORT_VS2005_DBG)
                                hasConfigurationChange = True
                            End If
                        ElseIf thisConfiguration = Configurations.RELEASE Then
                            If myLine.IndexOf(STLPORT) < 0 Then
                                myLine = myLine.Insert(myLine.LastIndexOf(""""c), STLPORT_VS2005_REL)
                                hasConfigurationChange = True
                            ElseIf myLine.IndexOf(STLPORT_VS2003_REL) > 0 Then
                                myLine = myLine.Replace(STLPORT_VS2003_REL, STLPORT_VS2005_REL)
                                hasConfigurationChange = True
                            End If
                        End If
                    End If
                    ' Only PreprocessorDefinitions lines that define APWIN are edited, e.g.
                    ' "WIN32;APWIN" gains ";_CRT_SECURE_NO_DEPRECATE" before its closing quote.
                    If myLine.IndexOf(PREPROCDEFS) >= 0 AndAlso myLine.IndexOf(APWIN) >= 0 Then
                        If myLine.IndexOf(CRT_SECURE_NO_DEPRECATE) < 0 Then
                            myLine = myLine.Insert(myLine.LastIndexOf(""""c), ";" & CRT_SECURE_NO_DEPRECATE)
                            hasConfigurationChange = True
                        End If
                        ' _STLP_DEBUG is kept only in DebugChk: elsewhere just the name is removed
                        ' and its separator stays, and in DebugChk it is appended when absent.
                        If thisConfiguration <> Configurations.DEBUGCHK AndAlso myLine.IndexOf(STLP_DEBUG) >= 0 Then
                            myLine = myLine.Replace(STLP_DEBUG, String.Empty)
                            hasConfigurationChange = True
                        ElseIf thisConfiguration = Configurations.DEBUGCHK AndAlso myLine.IndexOf(STLP_DEBUG) < 0 Then
                            myLine = myLine.Insert(myLine.LastIndexOf(""""c), ";" & STLP_DEBUG)
                            hasConfigurationChange = True
                        End If
                    End If
                    ' Release only: the line is cut at the attribute name and the forced option
                    ' appended, so indentation is kept but any text after the attribute is
                    ' dropped; e.g. InlineFunctionExpansion="1" becomes
                    ' InlineFunctionExpansion="2".
                    If myLine.IndexOf(INLINEFUNC) >= 0 AndAlso thisConfiguration = Configurations.RELEASE AndAlso myLine.IndexOf(INLINEFUNC_OPTION) < 0 Then
                        myLine = myLine.Substring(0, myLine.IndexOf(INLINEFUNC)) & INLINEFUNC_OPTION
                        hasConfigurationChange = True
                    End If
                End If
                fileArray.Add(myLine)
                myLine = myReader.ReadLine()
            End While
            Finally
            myReader.Close()
            End Try

            ' The file is rewritten only when asap, stlutil and APWIN were all seen and some line
            ' changed; otherwise it is left untouched and NOTAPEXT or NOCHANGE is returned.
            If isZalvaNexAPExtensionProject = True Then
                If hasSTLUtil Then
                    If hasAPWin Then
                        If hasConfigurationChange Then
                            'write file changes
                            Try
                                ' False overwrites the file; each stored line is written followed
                                ' by the writer's line ending.
                                myWriter = New StreamWriter(theFileName, False)
                                For Each myLine In fileArray
                                    myWriter.WriteLine(myLine)
                                Next
                                myWriter.Close()
                                If isVS2003 Then
                                    myRetStr = Messages.SUCCESSFUL_VS2003
                                Else
                                    myRetStr = Messages.SUCCESSFUL
                                End If
                            Catch ex As Exception
                                ' A failure while writing returns the exception's message in place
                                ' of a success message.
                                myRetStr = ex.Message
                            End Try
                        Else
                            'no changes required
                            myRetStr = Messages.NOCHANGE
                        End If
                    Else
                        'don't upgrade project
                        myRetStr = Messages.NOTAPEXT
                    End If
                Else
                    'don't upgrade project
                    myRetStr = Messages.NOTAPEXT
                End If
            Else
                'don't upgrade project
                myRetStr = Messages.NOTAPEXT
            End If
        Catch ex As Exception
            myRetStr = ex.Message
        End Try
        Return myRetStr
    End Function
End Class
