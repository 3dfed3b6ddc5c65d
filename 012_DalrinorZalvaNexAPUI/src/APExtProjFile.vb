''' <summary>
''' Upgrades a Visual C++ project file for an AP extension by rewriting linker and compiler settings
''' line by line, then reports the outcome as a message string. GetDeclaredEncoding picks the
''' encoding from the XML declaration, so UpgradeAPExtensionProjectFile can read the file and write
''' it back in that same encoding. The upgrade scans each line, tracks which build configuration it
''' is inside, edits only lines within a configuration, and buffers every line in memory. The file
''' is overwritten only after the reader is closed, and only when asap, stlutil and APWIN were all
''' seen and at least one edit was made.
''' </summary>
Public Class APExtProjFile
    ' Used to encapsulate class constants
    Private Class Messages
        ''' <summary>
        ''' The upgrade returns one of these texts, or an exception's message, instead of throwing
        ''' to its caller.
        ''' </summary>
        Public Const SUCCESSFUL As String = "Upgrade Successful"
        Public Const SUCCESSFUL_VS2003 As String = "Upgrade Successful, open project in Visual Studio 2005 to complete the conversion using the Visual Studio Conversion Wizard."
        Public Const NOCHANGE As String = "No Changes Required"
        Public Const NOTAPEXT As String = "Can't Upgrade, unable to verify that this is an ZalvaNex AP Extension Project"
    End Class

    ''' <summary>
    ''' NONE means the current line lies outside any Configuration element, so no edits are applied
    ''' to it.
    ''' </summary>
    Private Enum Configurations
        RELEASE = 0
        DEBUG
        DEBUGCHK
        NONE
    End Enum

    ''' <summary>
    ''' Library names are matched as substrings, so both asap.lib and asap_d.lib count as present.
    ''' </summary>
    Private Shared ReadOnly ASAP As String = "asap"
    Private Shared ReadOnly APWIN As String = "APWIN"
    Private Shared ReadOnly STLUTIL As String = "stlutil"
    Private Shared ReadOnly AP As String = "ap"
    Private Shared ReadOnly ADDLIBDIRS As String = "AdditionalLibraryDirectories"
    Private Shared ReadOnly ASILIB As String = "$(ASI)/lib"
    Private Shared ReadOnly ADDDEPEND As String = "AdditionalDependencies"
    Private Shared ReadOnly PREPROCDEFS As String = "PreprocessorDefinitions"

    Private Shared ReadOnly INLINEFUNC As String = "InlineFunctionExpansion"
    ''' <summary>
    ''' Evaluates to InlineFunctionExpansion="2", the value the Release configuration is left with.
    ''' </summary>
    Private Shared ReadOnly INLINEFUNC_OPTION As String = INLINEFUNC & "=""2"""

    Private Shared ReadOnly STLPORT As String = "ap_stlport_vc"

    ''' <summary>
    ''' Each path starts with a space so that, once inserted before a closing quote, it is separated
    ''' from the previous entry in a space-delimited dependency list.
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
    ''' The closing quote is left off so that a value such as Name="Release|Win32" still matches.
    ''' </summary>
    Private Shared ReadOnly RELEASE As String = "Name=""Release"
    Private Shared ReadOnly DEBUG As String = "Name=""Debug"
    Private Shared ReadOnly DEBUGCHK As String = "Name=""DebugChk"
    Private Shared ReadOnly ENDCONFIG As String = "</Configuration>"
    ''' <summary>
    ''' A line containing Version="7.10 marks the file as a Visual Studio 2003 project, which
    ''' selects the longer success message.
    ''' </summary>
    Private Shared ReadOnly VS2003 As String = "Version=""7.10"

    ''' <summary>
    ''' Only shared members are used, so no instance is ever created.
    ''' </summary>
    Private Sub New()
        ' Hide Default constructor
    End Sub

    ''' <summary>
    ''' Reads the first line as ASCII without byte-order-mark detection and returns the encoding
    ''' named in its encoding="..." attribute, or BOM-less UTF-8 when there is no such attribute or
    ''' the file is empty.
    ''' </summary>
    Private Shared Function GetDeclaredEncoding(ByVal theFileName As String) As System.Text.Encoding
        Dim firstLine As String
        Using declReader As New IO.StreamReader(theFileName, System.Text.Encoding.ASCII, False)
            firstLine = declReader.ReadLine
        End Using
        Dim encodingPos As Integer = If(firstLine Is Nothing, -1, firstLine.IndexOf("encoding="""))
        If encodingPos < 0 Then Return New System.Text.UTF8Encoding(False)
        encodingPos += "encoding=""".Length
        ' For a first line <?xml version="1.0" encoding="Windows-1252"?>, the text between
        ' encoding=" and the next quote is Windows-1252; an unknown name or a missing closing
        ' quote throws, and the caller returns that exception's message.
        Dim declared As System.Text.Encoding = System.Text.Encoding.GetEncoding(firstLine.Substring(encodingPos, firstLine.IndexOf(""""c, encodingPos) - encodingPos))
        ' A byte-order mark is written back only where the file has one, which the reader detects.
        If declared.CodePage = 65001 Then Return New System.Text.UTF8Encoding(False)
        Return declared
    End Function

    Public Shared Function UpgradeAPExtensionProjectFile(ByVal theFileName As String) As String
        Dim theMsg As String = String.Empty
        Dim readFile As IO.StreamReader = Nothing
        Try
            Dim hasASAP As Boolean, hasSTLUTIL As Boolean, hasAPWIN As Boolean, madeChanges As Boolean
            Dim writeFile As IO.StreamWriter
            ' Holds every line, edited or not, so the file can be rewritten in full after the
            ' reader has released it.
            Dim savedProjFile As ArrayList = New ArrayList
            ' Byte-order-mark detection is on, so a BOM in the file overrides the declared
            ' encoding, and CurrentEncoding after reading reflects that.
            readFile = New IO.StreamReader(theFileName, GetDeclaredEncoding(theFileName), True)
            Dim curDataLine As String = String.Empty
            hasASAP = False
            hasSTLUTIL = False
            hasAPWIN = False
            madeChanges = False
            Dim curConfig As Configurations = Configurations.NONE
            Dim foundVS2003 As Boolean = False

            ' Read the first line of the project file
            curDataLine = readFile.ReadLine

            While Not curDataLine Is Nothing
                ' Check to see if project is created in VS 2003
                If curDataLine.IndexOf(VS2003) >= 0 Then
                    foundVS2003 = True
                End If

                ' Locate the beginning of each configuration
                If curDataLine.IndexOf(DEBUGCHK) >= 0 Then
                    curConfig = Configurations.DEBUGCHK
                ElseIf curDataLine.IndexOf(DEBUG) >= 0 Then
                    curConfig = Configurations.DEBUG
                ElseIf curDataLine.IndexOf(RELEASE) >= 0 Then
                    curConfig = Configurations.RELEASE
                ElseIf curDataLine.IndexOf(ENDCONFIG) >= 0 Then
                    curConfig = Configurations.NONE
                Else
                    ' Follow the format required in the linker commands, and just check for the start of the key words
                    ' in the string.  Doing this avoids problems where the project could use either asap.lib or asap_d.lib
                    ' in its configurations, and the upgrade would still work either way.
                    If curDataLine.IndexOf(ASAP) > 0 Then
                        hasASAP = True
                    End If
                    If curDataLine.IndexOf(STLUTIL) > 0 Then
                        hasSTLUTIL = True
                    End If
                    If curDataLine.IndexOf(APWIN) > 0 Then
                        hasAPWIN = True
                    End If
                End If
                If curConfig <> Configurations.NONE Then
                    ' Ensure that we disregard $(ASI)/lib
                    If curDataLine.IndexOf(ADDLIBDIRS) >= 0 AndAlso
                        curDataLine.IndexOf(ASILIB) > 0 Then
                        ' Every occurrence of $(ASI)/lib on the line is removed, not only the
                        ' first.
                        curDataLine = curDataLine.Replace(ASILIB, String.Empty)
                        madeChanges = True
                    End If

                    If curDataLine.IndexOf(ADDDEPEND) >= 0 Then
                        ' If we find stlutil as an additional dependency we need to prefix it with ap
                        If curDataLine.IndexOf(STLUTIL) >= 0 AndAlso curDataLine.IndexOf(AP & STLUTIL) < 0 Then
                            curDataLine = curDataLine.Replace(STLUTIL, AP & STLUTIL)
                            madeChanges = True
                        End If

                        ' If the ap_stlport_vc library is contained in the project, ensure that it is correct
                        If curConfig = Configurations.DEBUGCHK Then
                            ' No stlport in DebugChk - so append it
                            If curDataLine.IndexOf(STLPORT) < 0 Then
                                ' The library is inserted before the last quote on the line,
                                ' inside the attribute value: AdditionalDependencies="asap.lib"
                                ' becomes AdditionalDependencies="asap.lib
                                ' $(ASI)\lib\ap_stlport_vc8stld.5.0.lib". A line with no quote
                                ' makes Insert throw, and that message is returned.
                                curDataLine = curDataLine.Insert(curDataLine.LastIndexOf(""""c), STLPORT_VS2005_DBGCHK)
                                madeChanges = True
                            ElseIf curDataLine.IndexOf(STLPORT_VS2003_DBGCHK) > 0 Then
                                curDataLine = curDataLine.Replace(STLPORT_VS2003_DBGCHK, _
                                                                  STLPORT_VS2005_DBGCHK)
                                madeChanges = True
                            End If
                        ElseIf curConfig = Configurations.DEBUG Then
                            ' No stlport in Debug - so append it
                            If curDataLine.IndexOf(STLPORT) < 0 Then
                                curDataLine = curDataLine.Insert(curDataLine.LastIndexOf(""""c), STLPORT_VS2005_DBG)
                                madeChanges = True
                            ElseIf curDataLine.IndexOf(STLPORT_VS2003_DBG) > 0 Then
                                curDataLine = curDataLine.Replace(STLPORT_VS2003_DBG, STLPORT_VS2005_DBG)
                                madeChanges = True
                            End If
                        ElseIf curConfig = Configurations.RELEASE Then
                            ' No stlport in Release - so append it
                            If curDataLine.IndexOf(STLPORT) < 0 Then
                                curDataLine = curDataLine.Insert(curDataLine.LastIndexOf(""""c), STLPORT_VS2005_REL)
                                madeChanges = True
                            ElseIf curDataLine.IndexOf(STLPORT_VS2003_REL) > 0 Then
                                curDataLine = curDataLine.Replace(STLPORT_VS2003_REL, STLPORT_VS2005_REL)
                                madeChanges = True
                            End If
                        End If
                    End If

                    ' Only preprocessor lines that also mention APWIN are touched.
                    If curDataLine.IndexOf(PREPROCDEFS) >= 0 AndAlso _
                        curDataLine.IndexOf(APWIN) >= 0 Then
                        ' If the _CRT_SECURE_NO_DEPRECATE string is not found, add it to the end of the line
                        If curDataLine.IndexOf(CRT_SECURE_NO_DEPRECATE) < 0 Then
                            curDataLine = curDataLine.Insert(curDataLine.LastIndexOf(""""c), ";" & CRT_SECURE_NO_DEPRECATE)
                            madeChanges = True
                        End If

                        ' _STLP_DEBUG is kept only in DebugChk: it is stripped from every other
                        ' configuration and appended in DebugChk if absent.
                        If curConfig <> Configurations.DEBUGCHK AndAlso _
                            curDataLine.IndexOf(STLP_DEBUG) >= 0 Then
                            curDataLine = curDataLine.Replace(STLP_DEBUG, String.Empty)
                            madeChanges = True
                        ElseIf curConfig = Configurations.DEBUGCHK AndAlso _
                            curDataLine.IndexOf(STLP_DEBUG) < 0 Then
                            curDataLine = curDataLine.Insert(curDataLine.LastIndexOf(""""c), ";" & STLP_DEBUG)
                            madeChanges = True
                        End If
                    End If

                    ' Applies only in Release, and only when the option is not already set to 2.
                    If curDataLine.IndexOf(INLINEFUNC) >= 0 AndAlso _
                        curConfig = Configurations.RELEASE AndAlso _
                        curDataLine.IndexOf(INLINEFUNC_OPTION) < 0 Then
                        ' Ensure that the release configuration has the proper settings in the compiler options
                        Dim inlineStart As Integer = curDataLine.IndexOf(INLINEFUNC)
                        ' The first quote after the option name opens its value and the next one
                        ' closes it; for InlineFunctionExpansion="1" everything through that
                        ' closing quote is replaced, giving InlineFunctionExpansion="2" with the
                        ' rest of the line unchanged.
                        Dim inlineEnd As Integer = curDataLine.IndexOf(""""c, curDataLine.IndexOf(""""c, inlineStart) + 1)
                        curDataLine = curDataLine.Substring(0, inlineStart) & INLINEFUNC_OPTION & curDataLine.Substring(inlineEnd + 1)
                        madeChanges = True
                    End If
                End If

                savedProjFile.Add(curDataLine)

                ' Read the next line of the project file
                curDataLine = readFile.ReadLine
            End While
            ' Taken before Close, which clears it.
            Dim fileEncoding As System.Text.Encoding = readFile.CurrentEncoding
            ' The reader must be closed before the StreamWriter opens the same path for
            ' overwriting.
            readFile.Close()

            ' If asap, stlutil or APWIN is missing from the scanned lines, the file is not treated
            ' as an AP extension project, and nothing is written even when edits were made in
            ' memory.
            If hasASAP Then
                If hasSTLUTIL Then
                    If hasAPWIN Then
                        If madeChanges Then
                            Try
                                ' Writes with the encoding the reader ended up using, so the file
                                ' keeps its original encoding.
                                writeFile = New System.IO.StreamWriter(theFileName, False, fileEncoding)
                                For Each curDataLine In savedProjFile
                                    writeFile.WriteLine(curDataLine)
                                Next
                                writeFile.Close()
                                If foundVS2003 Then
                                    theMsg = Messages.SUCCESSFUL_VS2003
                                Else
                                    theMsg = Messages.SUCCESSFUL
                                End If
                            Catch ex As Exception
                                ' A write failure yields the exception text instead of a success
                                ' message.
                                theMsg = ex.Message
                            End Try
                        Else
                            theMsg = Messages.NOCHANGE
                        End If
                    Else
                        theMsg = Messages.NOTAPEXT
                    End If
                Else
                    theMsg = Messages.NOTAPEXT
                End If
            Else
                theMsg = Messages.NOTAPEXT
            End If
        Catch ex As Exception
            ' Releases the file handle when reading or the encoding lookup fails, before the error
            ' text is returned.
            If readFile IsNot Nothing Then readFile.Close()
            theMsg = ex.Message
        End Try

        Return theMsg

    End Function
End Class
