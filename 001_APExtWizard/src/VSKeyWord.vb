''' <summary>
''' Holds the fixed text fragments that the wizard searches for, or writes, when it edits solution
''' files and Visual C++ project files as plain text. Most of them are prefixes with no closing
''' quote or bracket, so a text search matches the line whatever value follows. A few are complete
''' attributes, lines or quoted values, meant to be inserted as they stand. The pairs suffixed
''' _v1001 and _v1003 give the attribute form and the XML element form of the same setting. The
''' STLPORT and SLTPORT groups give library paths for each build flavour and, where suffixed, each
''' platform.
''' </summary>
Public NotInheritable Class VSKeyWord

    ''' <summary>
    ''' These match the headers of the solution file's two configuration sections, and each section
    ''' is closed by a line containing EndGlobalSection.
    ''' </summary>
    Public Const SolutionConfigurationPlatforms As String = "GlobalSection(SolutionConfigurationPlatforms)"
    Public Const ProjectConfigurationPlatforms As String = "GlobalSection(ProjectConfigurationPlatforms)"
    Public Const EndGlobalSection As String = "EndGlobalSection"
    ''' <summary>
    ''' Attribute prefixes such as this one end with the equals sign, so the quoted value starts
    ''' right after the match. For example, a match at index 10 plus the length 12 of ProjectGUID=
    ''' gives index 22, where the opening quote sits.
    ''' </summary>
    Public Const ProjectGUID As String = "ProjectGUID="
    Public Const BeginPlatforms As String = "<Platforms>"
    Public Const EndPlatforms As String = "</Platforms>"
    ''' <summary>
    ''' This text is also a prefix of BeginPlatforms, so a plain substring search for it matches the
    ''' &lt;Platforms&gt; line too. The same holds for BeginConfiguration against
    ''' BeginConfigurations, and for BeginFileConfigurations against BeginFileConfiguration.
    ''' </summary>
    Public Const BeginPlatform As String = "<Platform"
    Public Const BeginConfigurations As String = "<Configurations>"
    Public Const EndConfigurations As String = "</Configurations>"
    Public Const BeginConfiguration As String = "<Configuration"
    Public Const BeginFileConfigurations As String = "<File"
    Public Const EndFileConfigurations As String = "</File>"
    Public Const BeginFileConfiguration As String = "<FileConfiguration"
    Public Const Name As String = "Name="
    Public Const OutputDirectory As String = "OutputDirectory="
    Public Const IntermediateDirectory As String = "IntermediateDirectory="
    Public Const AdditionalLibraryDirectories As String = "AdditionalLibraryDirectories="
    ''' <summary>
    ''' The _v1001 form is an attribute prefix, so its value ends at a closing quote. The _v1003
    ''' form is an element start tag, so its value runs to the next '&lt;'.
    ''' </summary>
    Public Const AdditionalDependencies_v1001 As String = "AdditionalDependencies="
    Public Const AdditionalDependencies_v1003 As String = "<AdditionalDependencies>"
    Public Const PreprocessorDefinitions As String = "PreprocessorDefinitions="
    Public Const PrecompiledHeaderFile As String = "PrecompiledHeaderFile="
    Public Const AssemblerListingLocation As String = "AssemblerListingLocation="
    Public Const ObjectFile As String = "ObjectFile="
    Public Const ProgramDataBaseFileName As String = "ProgramDataBaseFileName="
    Public Const ProgramDatabaseFile As String = "ProgramDatabaseFile="
    Public Const ImportLibrary As String = "ImportLibrary="
    Public Const Optimization As String = "Optimization="
    Public Const TargetEnvironment As String = "TargetEnvironment="
    Public Const TargetMachine As String = "TargetMachine="
    Public Const SuppressStartupBanner As String = "SuppressStartupBanner="
    Public Const CompileAs As String = "CompileAs="
    Public Const DebugInformationFormat As String = "DebugInformationFormat="
    Public Const TypeLibraryName As String = "TypeLibraryName="
    ''' <summary>
    ''' These macros stay unexpanded in the text. TargetName_v1001 and OutDir_v1001 are macro
    ''' tokens, whereas their _v1003 counterparts are the start tags of conditional elements.
    ''' </summary>
    Public Const ConfigurationName As String = "$(ConfigurationName)"
    Public Const PlatFormName As String = "$(PlatformName)"
    Public Const TargetName_v1001 As String = "$(TargetName)"
    Public Const TargetName_v1003 As String = "<TargetName Condition="
    Public Const OutDir_v1001 As String = "$(OutDir)"
    Public Const OutDir_v1003 As String = "<OutDir Condition="
    Public Const VCCLCompilerTool As String = "VCCLCompilerTool"
    ''' <summary>
    ''' This is a complete attribute line, prefixed with four tab characters so it can be inserted
    ''' into a tool block at that indentation; AdditionalOptions below is built the same way.
    ''' </summary>
    Public Const Detect64BitPortabilityProblems As String = ChrW(9) & ChrW(9) & _
                                                            ChrW(9) & ChrW(9) & _
                                                            "Detect64BitPortabilityProblems=""true"""

    Public Const AdditionalOptions As String = ChrW(9) & ChrW(9) & ChrW(9) & _
                                               ChrW(9) & "AdditionalOptions=""/Zm200"""
    Public Const InlineFunctionExpansion As String = "InlineFunctionExpansion="
    ''' <summary>
    ''' InlineFunctionExpansion is only the prefix used to find the setting, whereas
    ''' INLINEFUNC_OPTION is the whole attribute with its value, ready to substitute for an existing
    ''' one.
    ''' </summary>
    Public Const INLINEFUNC_OPTION As String = "InlineFunctionExpansion=""2"""

    ' Extension project file
    Public Const VS2003 As String = "Version=""7.10"
    Public Const ASAP As String = "asap"
    Public Const ASI As String = "$(ASI)"
    Public Const APWIN As String = "APWIN"
    Public Const WIN32 As String = "WIN32"
    Public Const WIN64 As String = "WIN64"
    Public Const CRT_SECURE_NO_DEPRECATE As String = "_CRT_SECURE_NO_DEPRECATE"
    ''' <summary>
    ''' This keeps the $(ASI) macro unexpanded, so the generated text stays relative to whatever
    ''' that macro resolves to at build time.
    ''' </summary>
    Public Const ASILIB As String = "$(ASI)/lib"
    Public Const STLUTIL As String = "stlutil"
    Public Const AP As String = "ap"
    Public Const STLPORT As String = "ap_stlport_vc"

    Public Const STLP_DEBUG As String = "_STLP_DEBUG"
    ''' <summary>
    ''' Each library path starts with a space so it can be appended straight onto a space-separated
    ''' dependency list. The release, debug and debug-check variants differ only in the suffix of
    ''' the file name.
    ''' </summary>
    Public Const STLPORT_VS2003_RELEASE As String = " $(ASI)\lib\ap_stlport_vc71.5.0.lib"
    Public Const STLPORT_VS2003_DEBUG As String = " $(ASI)\lib\ap_stlport_vc71d.5.0.lib"
    Public Const STLPORT_VS2003_DEBUGCHK As String = " $(ASI)\lib\ap_stlport_vc71stld.5.0.lib"

    Public Const STLPORT_VS2005_RELEASE As String = " $(ASI)\lib\ap_stlport_vc8.5.0.lib"
    Public Const STLPORT_VS2005_DEBUG As String = " $(ASI)\lib\ap_stlport_vc8d.5.0.lib"
    Public Const STLPORT_VS2005_DEBUGCHK As String = " $(ASI)\lib\ap_stlport_vc8stld.5.0.lib"

    ''' <summary>
    ''' These are per-platform variants of the same library family. The _WIN32 names point to an x86
    ''' file and the _X64 names to an x64 file, with release, debug and debug-check pairs following.
    ''' </summary>
    Public Const SLTPORT_VS2005_RELEASE_WIN32 As String = " $(ASI)\lib\ap_stlport_vc8_x86.5.2.lib"
    Public Const SLTPORT_VS2005_RELEASE_X64 As String = " $(ASI)\lib\ap_stlport_vc8_x64.5.2.lib"

    Public Const SLTPORT_VS2005_DEBUG_WIN32 As String = " $(ASI)\lib\ap_stlport_vc8_x86d.5.2.lib"
    Public Const SLTPORT_VS2005_DEBUG_X64 As String = " $(ASI)\lib\ap_stlport_vc8_x64d.5.2.lib"

    Public Const SLTPORT_VS2005_DEBUGCHK_WIN32 As String = " $(ASI)\lib\ap_stlport_vc8_x86stld.5.2.lib"
    Public Const SLTPORT_VS2005_DEBUGCHK_X64 As String = " $(ASI)\lib\ap_stlport_vc8_x64stld.5.2.lib"

    ''' <summary>
    ''' These are indentation prefixes of three and four tab characters for lines written into
    ''' project files.
    ''' </summary>
    Public Const TABS_3 As String = ChrW(9) & ChrW(9) & ChrW(9)
    Public Const TABS_4 As String = ChrW(9) & ChrW(9) & ChrW(9) & ChrW(9)
    ''' <summary>
    ''' These are complete quoted values with the quotes embedded, so they can replace an attribute
    ''' value whole. Once the macros are expanded, each platform and configuration pair gets its own
    ''' folder, and the file variants add $(TargetName) and an extension.
    ''' </summary>
    Public Const PLATFORM_CONFIG_PATH As String = """.\$(PlatformName)\$(ConfigurationName)/"""
    Public Const PDB_FILENAME As String = """.\$(PlatformName)\$(ConfigurationName)/$(TargetName).pdb"""
    Public Const LIB_FILENAME As String = """.\$(PlatformName)\$(ConfigurationName)/$(TargetName).lib"""
    Public Const PCH_FILENAME As String = """.\$(PlatformName)\$(ConfigurationName)/$(TargetName).pch"""
    Public Const TLB_FILENAME As String = """.\$(PlatformName)\$(ConfigurationName)/$(TargetName).tlb"""


    ' From VS2010 project file
    '  <ProjectConfiguration Include="Debug|Win32">
    '     </ProjectConfiguration>
    Public Const BeginProjectConfig As String = "<ProjectConfiguration Include"
    Public Const EndProjectConfig As String = "</ProjectConfiguration>"

    ''' <summary>
    ''' BeginPropertyGrp includes the closing '&gt;', so it matches only a group without attributes.
    ''' BeginPropertyGrpConfig stops before the condition's value, so it matches any conditioned
    ''' group.
    ''' </summary>
    Public Const BeginPropertyGrp As String = "<PropertyGroup>"
    Public Const BeginPropertyGrpConfig As String = "<PropertyGroup Condition="
    Public Const EndPropertyGrp As String = "</PropertyGroup>"

    Public Const BeginImportGrp As String = "<ImportGroup Condition="
    Public Const EndImportGrp As String = "</ImportGroup>"

    Public Const BeginItemDefGrp As String = "<ItemDefinitionGroup Condition="
    Public Const EndItemDefGrp As String = "</ItemDefinitionGroup>"

    Public Const BeginOutFile As String = "<OutputFile>"
    Public Const EndOutFile As String = "</OutputFile>"

    Public Const IntDir As String = "<IntDir Condition="

    Public Const LinkInc As String = "<LinkIncremental Condition="

    Public Const PreCompiledHeader As String = "<PrecompiledHeader Condition="


    ''' <summary>
    ''' These are the bare name stems, with no platform, build or extension suffix, so any library
    ''' of that family in a dependency list contains them.
    ''' </summary>
    Public Const STLPORT_VS2005 As String = "ap_stlport_vc8"
    Public Const STLPORT_VS2010 As String = "ap_stlport_vc10"

    Public Const SLTPORT_VS2010_RELEASE_WIN32 As String = " $(ASI)\lib\ap_stlport_vc10_x86.5.2.lib"
    Public Const SLTPORT_VS2010_RELEASE_X64 As String = " $(ASI)\lib\ap_stlport_vc10_x64.5.2.lib"

    Public Const SLTPORT_VS2010_DEBUG_WIN32 As String = " $(ASI)\lib\ap_stlport_vc10_x86d.5.2.lib"
    Public Const SLTPORT_VS2010_DEBUG_X64 As String = " $(ASI)\lib\ap_stlport_vc10_x64d.5.2.lib"

    Public Const SLTPORT_VS2010_DEBUGCHK_WIN32 As String = " $(ASI)\lib\ap_stlport_vc10_x86stld.5.2.lib"
    Public Const SLTPORT_VS2010_DEBUGCHK_X64 As String = " $(ASI)\lib\ap_stlport_vc10_x64stld.5.2.lib"


    ''' <summary>
    ''' This is a composite format string: {0} is the configuration and platform pair and {1} the
    ''' target name. For example, formatting it with Debug|Win32 and myext gives the line
    ''' &lt;TargetName Condition="
    ''' '$(Configuration)|$(Platform)'=='Debug|Win32'"&gt;myext&lt;/TargetName&gt;, with four
    ''' leading spaces.
    ''' </summary>
    Public Const TargetNameDefinition As String = "    <TargetName Condition="" '$(Configuration)|$(Platform)'=='{0}'"">{1}</TargetName>"


    ''' <summary>
    ''' This constructor has no effect. Every other member is a Const reached through the type name,
    ''' so an instance carries no state.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' This class only contains keyword string constants
    End Sub

End Class
