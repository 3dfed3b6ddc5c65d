''' <summary>
''' Holds the lines of one named element from a project file, such as a platform or a configuration,
''' and upgrades them in place. The Name line maps to a Configuration value. Each upgrade pass
''' returns at once for NONE; otherwise it rebuilds the line list, rewriting lines by configuration
''' kind and platform, inserting new lines where needed, and setting Upgraded when any line changes
''' or is added. The v930 and v1000 configuration passes also record which project markers appear,
''' and IsZalvaNexAPProject reads those flags, which the passes set but never clear.
''' </summary>
Public NotInheritable Class AttributeElement
    ''' <summary>
    ''' Element lines in file order; each upgrade pass replaces this list with a new one, so a
    ''' reference obtained earlier through Definition keeps the old lines.
    ''' </summary>
    Private myDefinition As New List(Of String)
    ''' <summary>
    ''' Set by any pass that changes or adds a line, or by the owner through Upgraded; nothing in
    ''' this class clears it.
    ''' </summary>
    Private myUpgradedFlag As Boolean = False
    ''' <summary>
    ''' Marker flags set only while a v930 or v1000 configuration pass scans its edited lines; all
    ''' stay false until one of those passes runs.
    ''' </summary>
    Private hasAsapDef As Boolean = False
    Private hasStlUtil As Boolean = False
    Private hasAPWin As Boolean = False
    Private hasASI As Boolean = False
    Private Const ASAPNET As String = "asapnet"
    Private Const ASAPUTIL As String = "asaputil"
    Private Const ASAP As String = "asap"
    Private Const STATCOLLECT As String = "statcollect"
    Private Const APSTLUTIL As String = "apstlutil"
    Private Const [LIB] As String = ".lib"
    Private Const DEBUG As String = "g"
    Private Const DEBUGCHK As String = "gc"
    Private Const X64 As String = "x64"

    ''' <summary>
    ''' Values are fixed by explicit numbers; NONE is for names that match no Win32 or x64
    ''' configuration, and every upgrade pass skips it.
    ''' </summary>
    Public Enum Configuration
        RELEASE_WIN32 = 0
        DEBUG_WIN32 = 1
        DEBUGCHK_WIN32 = 2
        RELEASE_X64 = 3
        DEBUG_X64 = 4
        DEBUGCHK_X64 = 5
        NONE = 6
    End Enum

    ''' <summary>
    ''' Takes the first line containing Name= and strips that text, the quotes and the tabs, e.g. a
    ''' tab-indented Name="Release|Win32" gives Release|Win32; returns empty when no line has Name=.
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            For Each line As String In myDefinition
                If line.Contains("Name=") Then
                    Return line.Replace("Name=", "").Replace("""", "").Replace(vbTab, "")
                End If
            Next
            Return String.Empty
        End Get
    End Property


    Public Sub AddToDefinition(ByVal theLine As String)
        myDefinition.Add(theLine)
    End Sub

    ''' <summary>
    ''' Returns the live list, so additions made by a caller go into this element's lines until the
    ''' next pass replaces the list.
    ''' </summary>
    Public ReadOnly Property Definition() As List(Of String)
        Get
            Return myDefinition
        End Get
    End Property

    Public Property Upgraded() As Boolean
        Get
            Return myUpgradedFlag
        End Get
        Set(ByVal value As Boolean)
            myUpgradedFlag = value
        End Set
    End Property

    ''' <summary>
    ''' True only when asap and stlutil were seen plus at least one of APWIN or $(ASI); before any
    ''' pass has run it is False.
    ''' </summary>
    Public ReadOnly Property IsZalvaNexAPProject() As Boolean
        Get
            If Not hasAsapDef OrElse Not hasStlUtil OrElse (Not hasAPWin AndAlso Not hasASI) Then
                Return False
            End If
            Return True
        End Get
    End Property


    ''' <summary>
    ''' Matches with Contains on Name, e.g. Debug|x64 gives DEBUG_X64; DebugChk|Win32 doesn't
    ''' contain Debug|Win32, so the order of the tests doesn't affect it. Name is rescanned on each
    ''' read.
    ''' </summary>
    Public ReadOnly Property GetConfiguration() As Configuration
        'Get configuration value based on elements name
        Get
            Dim config As AttributeElement.Configuration = Configuration.NONE
            If Name.Contains("Release|Win32") Then
                config = Configuration.RELEASE_WIN32
            ElseIf Name.Contains("Debug|Win32") Then
                config = Configuration.DEBUG_WIN32
            ElseIf Name.Contains("DebugChk|Win32") Then
                config = Configuration.DEBUGCHK_WIN32
            ElseIf Name.Contains("Release|x64") Then
                config = Configuration.RELEASE_X64
            ElseIf Name.Contains("Debug|x64") Then
                config = Configuration.DEBUG_X64
            ElseIf Name.Contains("DebugChk|x64") Then
                config = Configuration.DEBUGCHK_X64
            End If
            Return config
        End Get
    End Property


    ''' <summary>
    ''' Applies the Visual Studio 2005 edits to one configuration; stlport and inline changes apply
    ''' to Win32 kinds only, while the _STLP_DEBUG rule covers both platforms.
    ''' </summary>
    Public Sub UpgradeConfiguration_v930()
        'Determine if this configuration is applicable and upgrade the definition
        Dim config As Configuration = GetConfiguration
        If config = Configuration.NONE Then
            Exit Sub 'exit. not a win32 or x64 configuration
        End If

        ' Swapping lists lets the loop read the old lines while AddToDefinition fills the new
        ' list; appending to the list being enumerated would throw.
        Dim previousDef As List(Of String) = myDefinition
        myDefinition = New List(Of String)

        For Each line As String In previousDef
            Dim previousLine As String = line
            ' Strips the path wherever it occurs on the line, leaving its separators in place.
            If (line.Contains("AdditionalLibraryDirectories=")) AndAlso (line.Contains("$(ASI)/lib")) Then
                line = line.Replace("$(ASI)/lib", String.Empty)
            End If

            If line.Contains("AdditionalDependencies=") Then  '"$(ASI)/lib/ap_stlport_vc71stld.5.0.lib"
                ' The guard stops a second pass from turning apstlutil into apapstlutil; e.g.
                ' stlutil.lib becomes apstlutil.lib.
                If line.Contains("stlutil") AndAlso Not line.Contains(APSTLUTIL) Then
                    'rename stlutil with apstlutil
                    line = line.Replace("stlutil", APSTLUTIL)
                End If
                'The rest of code replaces the stlport library with the appropriate version
                If config = Configuration.DEBUGCHK_WIN32 OrElse config = Configuration.DEBUG_WIN32 OrElse config = Configuration.RELEASE_WIN32 Then
                    ' Win32 kinds only: turns the forward-slash stlport path into the backslash
                    ' form that the checks below look for.
                    line = line.Replace("$(ASI)/lib/ap_stlport_vc71", "$(ASI)\lib\ap_stlport_vc71")
                End If
                If config = Configuration.DEBUGCHK_WIN32 Then
                    'add or upgrade debugchk stlport library
                    If Not line.Contains("ap_stlport_vc") Then
                        line = line.Insert(line.LastIndexOf(""""c), " $(ASI)\lib\ap_stlport_vc8stld.5.0.lib")
                    ElseIf line.Contains(" $(ASI)\lib\ap_stlport_vc71stld.5.0.lib") Then
                        line = line.Replace(" $(ASI)\lib\ap_stlport_vc71stld.5.0.lib", " $(ASI)\lib\ap_stlport_vc8stld.5.0.lib")
                    End If
                ElseIf config = Configuration.DEBUG_WIN32 Then
                    'add or upgrade debug stlport library
                    If Not line.Contains("ap_stlport_vc") Then
                        line = line.Insert(line.LastIndexOf(""""c), " $(ASI)\lib\ap_stlport_vc8d.5.0.lib")
                    ElseIf line.Contains(" $(ASI)\lib\ap_stlport_vc71d.5.0.lib") Then
                        line = line.Replace(" $(ASI)\lib\ap_stlport_vc71d.5.0.lib", " $(ASI)\lib\ap_stlport_vc8d.5.0.lib")
                    End If
                ElseIf config = Configuration.RELEASE_WIN32 Then
                    'add or upgrade release stlport library
                    If Not line.Contains("ap_stlport_vc") Then
                        line = line.Insert(line.LastIndexOf(""""c), " $(ASI)\lib\ap_stlport_vc8.5.0.lib")
                    ElseIf line.Contains(" $(ASI)\lib\ap_stlport_vc71.5.0.lib") Then
                        line = line.Replace(" $(ASI)\lib\ap_stlport_vc71.5.0.lib", " $(ASI)\lib\ap_stlport_vc8.5.0.lib")
                    End If
                End If
            End If

            ' Only lines that define APWIN are touched; _STLP_DEBUG is kept for DebugChk on either
            ' platform, removed by name elsewhere, and appended to DebugChk when missing.
            If line.Contains("PreprocessorDefinitions=") AndAlso line.Contains("APWIN") Then
                If Not line.Contains("_CRT_SECURE_NO_DEPRECATE") Then
                    line = line.Insert(line.LastIndexOf(""""c), ";_CRT_SECURE_NO_DEPRECATE")
                End If
                If config <> Configuration.DEBUGCHK_WIN32 AndAlso config <> Configuration.DEBUGCHK_X64 AndAlso line.Contains("_STLP_DEBUG") Then
                    line = line.Replace("_STLP_DEBUG", String.Empty)
                ElseIf (config = Configuration.DEBUGCHK_WIN32 OrElse config = Configuration.DEBUGCHK_X64) AndAlso Not line.Contains("_STLP_DEBUG") Then
                    line = line.Insert(line.LastIndexOf(""""c), ";_STLP_DEBUG")
                End If
            End If
            ' Release|Win32 only: the line is cut at the attribute name and the value 2 appended,
            ' which drops any text after the attribute.
            If line.Contains("InlineFunctionExpansion=") AndAlso config = Configuration.RELEASE_WIN32 AndAlso Not line.Contains("InlineFunctionExpansion=""2""") Then
                line = line.Substring(0, line.IndexOf("InlineFunctionExpansion=")) & "InlineFunctionExpansion=""2"""
            End If

            ' Markers are checked on the edited line; asap also matches names such as asapnet, and
            ' stlutil matches apstlutil.
            If line.Contains(ASAP) = True Then
                hasAsapDef = True
            End If
            If line.Contains("stlutil") = True Then
                hasStlUtil = True
            End If
            If line.Contains("APWIN") = True Then
                hasAPWin = True
            End If
            If line.Contains("$(ASI)") = True Then
                hasASI = True
            End If


            ' Parsed as (previousLine = line) = False, so any changed line sets Upgraded.
            If previousLine = line = False Then
                Upgraded = True
            End If
            AddToDefinition(line)
        Next
    End Sub


    ''' <summary>
    ''' Applies the later edits: per-platform output and intermediate paths, a compiler memory
    ''' option, stlport 5.2 libraries, x64 library names, and x64 compiler and linker settings.
    ''' Added lines are placed just before the line that triggers them, because each one is appended
    ''' before the current line.
    ''' </summary>
    Public Sub UpgradeConfiguration_v1000()
        'Upgrade the definition of a win32 or x64 configuration
        Dim config As Configuration = GetConfiguration
        If config = Configuration.NONE Then
            Exit Sub 'exit. not a win32 or x64 configuration
        End If

        Dim previousDef As List(Of String) = myDefinition
        myDefinition = New List(Of String)
        Dim inCLTool As Boolean = False 'assume not in VCCLCompilerTool section
        Dim afterStartupBanner As Boolean = False 'assume not after SuppressStartupBanner setting

        For Each line As String In previousDef
            Dim previousLine As String = line

            'Replace all instances where $(PlatformName) is not already used
            If line.Contains("OutputDirectory=") AndAlso Not line.Contains("$(PlatformName)") Then
                line = "			OutputDirectory="".\$(PlatformName)\$(ConfigurationName)/"""
            End If
            If line.Contains("IntermediateDirectory=") AndAlso Not line.Contains("$(PlatformName)") Then
                line = "			IntermediateDirectory="".\$(PlatformName)\$(ConfigurationName)/"""
            End If
            If line.Contains("AssemblerListingLocation=") AndAlso Not line.Contains("$(PlatformName)") Then
                line = "				AssemblerListingLocation="".\$(PlatformName)\$(ConfigurationName)/"""
            End If
            If line.Contains("ObjectFile=") AndAlso Not line.Contains("$(PlatformName)") Then
                line = "				ObjectFile="".\$(PlatformName)\$(ConfigurationName)/"""
            End If
            If line.Contains("ProgramDataBaseFileName=") AndAlso Not line.Contains("$(PlatformName)") Then
                line = "				ProgramDataBaseFileName="".\$(PlatformName)\$(ConfigurationName)/"""
            End If
            If line.Contains("PrecompiledHeaderFile=") AndAlso Not line.Contains("$(PlatformName)") Then
                line = "				PrecompiledHeaderFile="".\$(PlatformName)\$(ConfigurationName)/$(TargetName).pch"""
            End If
            If line.Contains("ImportLibrary=") AndAlso Not line.Contains("$(PlatformName)") Then
                line = "				ImportLibrary="".\$(PlatformName)\$(ConfigurationName)/$(TargetName).lib"""
            End If
            If line.Contains("TypeLibraryName=") AndAlso Not line.Contains("$(PlatformName)") Then
                line = "				TypeLibraryName="".\$(PlatformName)\$(ConfigurationName)/$(TargetName).tlb"""
            End If
            ' This test looks for $(OutDir) instead, so a value that already uses it is kept even
            ' without $(PlatformName).
            If line.Contains("ProgramDatabaseFile=") AndAlso Not line.Contains("$(OutDir)") Then
                line = "				ProgramDatabaseFile="".\$(PlatformName)\$(ConfigurationName)/$(TargetName).pdb"""
            End If

            'Add AdditionalOptions to VCCLCompilerTool for memory limit
            If line.Contains("VCCLCompilerTool") Then
                inCLTool = True
            Else
                If inCLTool Then
                    If line.Contains("Optimization=") Then
                        AddToDefinition("				AdditionalOptions=" & """/Zm200""")
                        Upgraded = True
                    End If
                End If
                inCLTool = False
            End If

            'Replace stl port libraries, etc
            If line.Contains("AdditionalDependencies=") Then
                If config = Configuration.RELEASE_WIN32 Then
                    line = line.Replace(" $(ASI)\lib\ap_stlport_vc8.5.0.lib", " $(ASI)\lib\ap_stlport_vc8_x86.5.2.lib")
                ElseIf config = Configuration.DEBUG_WIN32 Then
                    line = line.Replace(" $(ASI)\lib\ap_stlport_vc8d.5.0.lib", " $(ASI)\lib\ap_stlport_vc8_x86d.5.2.lib")
                ElseIf config = Configuration.DEBUGCHK_WIN32 Then
                    line = line.Replace(" $(ASI)\lib\ap_stlport_vc8stld.5.0.lib", " $(ASI)\lib\ap_stlport_vc8_x86stld.5.2.lib")
                ElseIf config = Configuration.RELEASE_X64 Then
                    line = line.Replace(" $(ASI)\lib\ap_stlport_vc8.5.0.lib", " $(ASI)\lib\ap_stlport_vc8_x64.5.2.lib")
                    line = line.Replace(" $(ASI)\lib\ap_stlport_vc8_x86.5.2.lib", " $(ASI)\lib\ap_stlport_vc8_x64.5.2.lib")
                    line = line.Replace("asapnet.lib", "asapnetx64.lib")
                    line = line.Replace("asaputil.lib", "asaputilx64.lib")
                    line = line.Replace("asap.lib", "asapx64.lib")
                    line = line.Replace("statcollect.lib", "statcollectx64.lib")
                    line = line.Replace("apstlutil.lib", "apstlutilx64.lib")
                ElseIf config = Configuration.DEBUG_X64 Then
                    line = line.Replace(" $(ASI)\lib\ap_stlport_vc8d.5.0.lib", " $(ASI)\lib\ap_stlport_vc8_x64d.5.2.lib")
                    line = line.Replace(" $(ASI)\lib\ap_stlport_vc8_x86d.5.2.lib", " $(ASI)\lib\ap_stlport_vc8_x64d.5.2.lib")
                    line = line.Replace("asapnetg.lib", "asapnetx64g.lib")
                    line = line.Replace("asaputilg.lib", "asaputilx64g.lib")
                    line = line.Replace("asapg.lib", "asapx64g.lib")
                    line = line.Replace("statcollectg.lib", "statcollectx64g.lib")
                    line = line.Replace("apstlutilg.lib", "apstlutilx64g.lib")
                ElseIf config = Configuration.DEBUGCHK_X64 Then
                    line = line.Replace(" $(ASI)\lib\ap_stlport_vc8stld.5.0.lib", " $(ASI)\lib\ap_stlport_vc8_x64stld.5.2.lib")
                    line = line.Replace(" $(ASI)\lib\ap_stlport_vc8_x86stld.5.2.lib", " $(ASI)\lib\ap_stlport_vc8_x64stld.5.2.lib")
                    line = line.Replace("asapnetgc.lib", "asapnetx64gc.lib")
                    line = line.Replace("asaputilgc.lib", "asaputilx64gc.lib")
                    line = line.Replace("asapgc.lib", "asapx64gc.lib")
                    line = line.Replace("statcollectgc.lib", "statcollectx64gc.lib")
                    line = line.Replace("apstlutilgc.lib", "apstlutilx64gc.lib")
                End If
            End If

            'Modify X64 settings in compiler sections
            If config = Configuration.RELEASE_X64 OrElse config = Configuration.DEBUG_X64 OrElse config = Configuration.DEBUGCHK_X64 Then
                If line.Contains("TargetEnvironment=") Then
                    line = line.Replace("""1""", """3""")
                End If
                If line.Contains("PreprocessorDefinitions=") Then
                    line = line.Replace("WIN32", "WIN64")
                End If

                'Add Detect64BitPortabilityProblems to VCCLCompilerTool for X64
                If line.Contains("SuppressStartupBanner=") Then
                    afterStartupBanner = True
                Else
                    If afterStartupBanner Then
                        If line.Contains("CompileAs=") OrElse line.Contains("DebugInformationFormat=") Then ' insert before CompileAs or DebugInformationFormat
                            AddToDefinition("				Detect64BitPortabilityProblems=""true""")
                            Upgraded = True
                        End If
                    End If
                    afterStartupBanner = False
                End If

            End If

            'Modify X64 settings in linker sections
            If config = Configuration.RELEASE_X64 OrElse config = Configuration.DEBUG_X64 OrElse config = Configuration.DEBUGCHK_X64 Then
                ' Any quoted 1 on the TargetMachine line becomes 17.
                If line.Contains("TargetMachine=") Then
                    line = line.Replace("""1""", """17""")
                End If
            End If

            'Keep track of configurations
            If line.Contains(ASAP) Then
                hasAsapDef = True
            End If
            If line.Contains("stlutil") Then
                hasStlUtil = True
            End If
            If line.Contains("APWIN") Then
                hasAPWin = True
            End If
            If line.Contains("$(ASI)") Then
                hasASI = True
            End If

            If previousLine <> line Then
                Upgraded = True
            End If
            AddToDefinition(line)
        Next
    End Sub

    ''' <summary>
    ''' Only x64 kinds change, with WIN32 in PreprocessorDefinitions becoming WIN64; Win32 kinds are
    ''' copied through unchanged, and the marker flags are not updated here.
    ''' </summary>
    Public Sub UpgradeFileConfiguration_v1000()
        'Upgrade the definition of a file's win32 or x64 configuration
        Dim config As Configuration = GetConfiguration
        If config = Configuration.NONE Then
            Exit Sub 'exit. not a win32 or x64 configuration
        End If

        Dim previousDef As List(Of String) = myDefinition
        myDefinition = New List(Of String)

        For Each line As String In previousDef
            Dim previousLine As String = line

            'Replace WIN32 preprocessor definition for x64
            If config = Configuration.RELEASE_X64 OrElse config = Configuration.DEBUG_X64 OrElse config = Configuration.DEBUGCHK_X64 Then
                If line.Contains("PreprocessorDefinitions=") Then
                    line = line.Replace("WIN32", "WIN64")
                End If
            End If

            If previousLine <> line Then
                Upgraded = True
            End If
            AddToDefinition(line)
        Next
    End Sub

End Class
