' Holds the fixed strings the extension wizard and the upgrade wizard share: template names, file
' suffixes, configuration and platform names, XML names and the tab-separated header rows of the
' text definition files. The two FileExtensions arrays list suffixes in the same order as the
' FileType enum, one entry per member up to FiltersFile. GetHeader turns a FileType into the
' header row for that kind of text file. Directories resolves the Windows directory from the
' environment variable named in EnvVars, with a fixed fallback.
Option Strict On
Option Explicit On
Option Infer Off

''' <summary>
''' Has only shared members; the private constructor further down stops anyone creating an instance.
''' </summary>
Public NotInheritable Class WizardConst
    Public Const CANTLOAD As String = "Unable to load the Extension Wizard"
    Public Const USERATTINTERFACE As String = "User attribute interfaces."
    Public Const USERATTRIBUTES As String = "UserAttributes"

    ' version 9.3 template
    Public Const ExtTemplateName_v93 As String = "APExtTemplate.xml"

    ' version 10.0, version 10.0.1 and version 10.1 template
    Public Const ExtTemplateName_v1001 As String = "APExtWiz2005.Template.xml"

    ' version 10.2 template
    Public Const ProjectTemplate2010 As String = "APExtWiz2010.Template.xml"
    Public Const FiltersTemplate2010 As String = "APExtWiz2010.Filters.xml"

    Public Const GccTemplateName As String = "APGccTemplate.xml"
    Public Const VCSolution As String = ".sln"
    Public Const VC2010ProjectExt As String = ".vcxproj"
    Public Const VC2005ProjectExt As String = ".vcproj"
    Public Const FiltersExt As String = ".vcxproj.filters"
    Public Const MakeFileExt As String = ".mak"
    Public Const HeaderExt As String = ".h"
    Public Const SourceExt As String = ".cpp"

    Public Const PlaceHolder As String = "APExtTemplate"

    ' the generated id
    Public Const APExtWizardGenerateID As String = "APExtWizardGenerateID"

    Public Const Position2OnlyChar As String = ":"
    Public Const NumericChars As String = "0123456789"

    ' Specific to user attribute interfaces
    Public Const ActListFile As String = "_actl.txt"
    Public Const ExtDefFile As String = "_ext.txt"
    Public Const StateFile As String = "_state.txt"
    Public Const UserAttFile As String = "_atts.txt"
    Public Const UserDefFile As String = "_flds.txt"
    Public Const UserRepFile As String = "_urep.txt"
    Public Const MessagesFile As String = "_msg.txt"
    Public Const OptionsFile As String = "options.ext"
    Public Const ConfigFileName As String = "extwiz.cfg"

    ' Specific to Upgrade Wizard
    Public Const USEREXT As String = "userext"
    Public Const CUSTEXT As String = "custext"
    Public Const DLLExt As String = ".dll" ' Upgrade will look in the extension directory 
    ' Upgrade will look for the following Asi Variables in the user.apdef file
    Public Const ASIVar As String = "ASI"
    Public Const ASI As String = "$ASI"

    Public Const EXT_WIZARD As String = "AP Extension Wizard"
    Public Const UPGRADE_WIZARD As String = "AP Extension Upgrade Wizard"


    Public Const WIN32 As String = "Win32"
    Public Const X64 As String = "x64"
    Public Const RELEASE As String = "Release"
    Public Const DEBUG As String = "Debug"
    Public Const DEBUGCHK As String = "DebugChk"

    ''' <summary>
    ''' Configuration|Platform pairs built from the same words as the single names above. They are
    ''' written as literals, so renaming a configuration or platform means editing its pairs by hand
    ''' as well.
    ''' </summary>
    Public Const RELEASE_WIN32 As String = "Release|Win32"
    Public Const DEBUG_WIN32 As String = "Debug|Win32"
    Public Const DEBUGCHK_WIN32 As String = "DebugChk|Win32"

    Public Const RELEASE_X64 As String = "Release|x64"
    Public Const DEBUG_X64 As String = "Debug|x64"
    Public Const DEBUGCHK_X64 As String = "DebugChk|x64"


    ''' <summary>
    ''' Entries line up position for position with FileType, from ProjectFile (0, ".vcproj") to
    ''' ExtensionDll (12, ".dll"). For example, FileType.StateFile is 9 and index 9 here is
    ''' "_state.txt". UserAttFile has no slot, and this array has no entry for FiltersFile (13).
    ''' </summary>
    Public Shared ReadOnly FileExtensions_v93() As String = {VC2005ProjectExt, MakeFileExt, _
                                                            HeaderExt, "UserAttributes.h", _
                                                            SourceExt, "UserAttributes.cpp", _
                                                            ActListFile, ExtDefFile, _
                                                            MessagesFile, StateFile, UserDefFile, _
                                                            UserRepFile, DLLExt}

    ''' <summary>
    ''' Same order as the array above, but it has ".vcxproj" at index 0 and adds FiltersExt at index
    ''' 13 to match FileType.FiltersFile. Keep both arrays in step with the enum when adding a file
    ''' kind.
    ''' </summary>
    Public Shared ReadOnly FileExtensions_v1003() As String = {VC2010ProjectExt, MakeFileExt, _
                                                            HeaderExt, "UserAttributes.h", _
                                                            SourceExt, "UserAttributes.cpp", _
                                                            ActListFile, ExtDefFile, _
                                                            MessagesFile, StateFile, UserDefFile, _
                                                            UserRepFile, DLLExt, FiltersExt}

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Nested so its names are reached as WizardConst.XML.Name and stay apart from the outer
    ''' constants with similar names, such as Win32 and X64.
    ''' </summary>
    Public NotInheritable Class XML
        Public Const ProjLocation As String = "ProjLoc"
        Public Const InitFunction As String = "InitFunc"
        Public Const Messages As String = "Messages"
        Public Const ProjClass As String = "ProjClass"
        Public Const SunMake As String = "SUNMakeFile"
        Public Const VCProj As String = "VCProjFile"
        Public Const UserExt As String = "UserExt"
        Public Const CustExt As String = "CustExt"
        Public Const ExpandASI As String = "ExpandASI"
        Public Const Win32 As String = "Win32"
        Public Const X64 As String = "X64"

        Public Const APExtWizard_ConfigFile As String = "ZalvaNex AP Extension Wizard Configuration File"
        Public Const ConfigOptions As String = "ConfigurationOptions"
    End Class

    ''' <summary>
    ''' Each header is one line of column names joined by tabs. For example,
    ''' ExternalDefinitionsHeader gives three columns: FUNCTYPE, FUNCNAME and LIB.
    ''' </summary>
    Public NotInheritable Class TextHeader
        Public Const ActionListFileHeader As String = "ACTIONLIST" & vbTab & "ACTION" & vbTab & "REFID" & vbTab & "PREEMPTACTIONLIST"
        Public Const StateFileHeader As String = "STATE" & vbTab & "UNAVAILSTATE" & vbTab & "PERCENTSTATE" & vbTab & "UTILSTATE" & vbTab & "OVERRIDESTATE"
        Public Const UserFieldDefinitionsHeader As String = "ATTNAME" & vbTab & "DATATYPE" & vbTab & "FIELDNAME" & vbTab & _
            "FILETYPE" & vbTab & "DEFAULTFIELD" & vbTab & "FIELDFUNC" & vbTab & "DESCRIPTION" & vbTab & "PROTECT" & vbTab & "ENTTYPE"
        Public Const UserReportFieldDefinitionsHeader As String = "FIELDNAME" & vbTab & "CUSTREPFUNC" & vbTab & _
            "FILETYPE" & vbTab & "DEFAULTFIELD" & vbTab & "DESCRIPTION"
        Public Const ExternalDefinitionsHeader As String = "FUNCTYPE" & vbTab & "FUNCNAME" & vbTab & "LIB"
        Public Const MessagesFileHeader As String = "NUMBER" & vbTab & "TYPE" & vbTab & "LEVEL" & vbTab & "DISPLAY" & vbTab & "RESULT" & vbTab & "MESSAGE"
    End Class

    ''' <summary>
    ''' Only the six text definition kinds have a header. Project, make, header, source, DLL,
    ''' filters and options files fall to Case Else and get String.Empty, which marks a file kind
    ''' with no header row.
    ''' </summary>
    Public Shared Function GetHeader(ByVal Type As FileType) As String
        Select Case Type
            Case FileType.ActionListFile : Return TextHeader.ActionListFileHeader
            Case FileType.StateFile : Return TextHeader.StateFileHeader
            Case FileType.UserFieldDefinitionsFile : Return TextHeader.UserFieldDefinitionsHeader
            Case FileType.UserReportFieldDefinitionsFile : Return TextHeader.UserReportFieldDefinitionsHeader
            Case FileType.ExternalDefinitionsFile : Return TextHeader.ExternalDefinitionsHeader
            Case FileType.MessagesFile : Return TextHeader.MessagesFileHeader
            Case Else : Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Members without an explicit value number from 0 in declaration order, which is what ties
    ''' them to the FileExtensions array indexes. Inserting or reordering a member shifts every
    ''' later index. OptionsFile is set to 100, so it falls outside both arrays.
    ''' </summary>
    Public Enum FileType
        ProjectFile
        SunMakeFile
        ProjectHeaderFile
        UserAttHeaderFile
        ProjectSourceFile
        UserAttSourceFile
        ActionListFile
        ExternalDefinitionsFile
        MessagesFile
        StateFile
        UserFieldDefinitionsFile
        UserReportFieldDefinitionsFile
        ExtensionDll
        FiltersFile
        OptionsFile = 100
    End Enum

End Class

''' <summary>
''' The variable read comes from EnvVars.WINDOWS, so changing that constant changes which
''' environment variable fills WINDOWS_DIR.
''' </summary>
Public NotInheritable Class Directories
    ''' <summary>
    ''' Read once when the class is first used. It is C:\Windows if windir is not set, and it is not
    ''' ReadOnly, so it can be reassigned.
    ''' </summary>
    Public Shared WINDOWS_DIR As String = If(System.Environment.GetEnvironmentVariable(EnvVars.WINDOWS), "C:\Windows")
End Class

''' <summary>
''' Holds environment variable names only. Directories takes its lookup key from here, so the name
''' is defined in one place.
''' </summary>
Public NotInheritable Class EnvVars
    Public Const WINDOWS As String = "windir"
End Class
