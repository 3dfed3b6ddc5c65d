' Holds the shared string keys, integer codes and default window sizes, and helpers that read XML
' values with fallbacks, split and rebuild model and project paths, and start external processes.
' readConfigurationFile loads asap.cfg from the $ASI bin folder into the shared ZalvaNexAP,
' APEnvironment and AMEnvironment state. It falls back to setDefaultConfiguration when the file is
' missing, has another root or fails to parse. writeConfigurationFile saves the same state under
' the same element and attribute names, so the two must change together. UnzipGZFilesInPath
' expands .gz result files in a folder, choosing files through GZTypeOK.
Option Explicit On

Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.Graphs.UI
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports ICSharpCode.SharpZipLib.GZip
Imports ICSharpCode.SharpZipLib.Core
Imports Dalrinor.ZalvaNexAP.ResultsLogging
Imports ZalvaNexAP.Applications.SimAppsSharedDefs.Common

''' <summary>
''' Members of a Module are shared project-wide and can be called by bare name, so renaming a
''' constant or helper here affects every caller.
''' </summary>
Module MiscGlobalConstAndMethods

#Region "New Project Configuration Constants"
    ''' <summary>
    ''' Several of these names are also element and attribute names in asap.cfg: AP_PROJECT,
    ''' AP_SERVER with its three attributes, and the three options names. Changing one stops files
    ''' saved with the old name from being read back.
    ''' </summary>
    Public Const AP_PROJECT As String = "Project"
    Public Const AP_PROJECTNAME As String = "ProjectName"
    Public Const AP_FOLDER As String = "Folder"
    Public Const AP_FOLDERNAME As String = "FolderName"
    Public Const AP_MODEL As String = "Model"
    Public Const AP_MODELID As String = "ModelID"
    Public Const AP_PATHNAME As String = "PathName"
    Public Const AP_RUNLENGTH As String = "RunLength"
    Public Const AP_SERVER As String = "Server"
    Public Const AP_SERVERNAME As String = "ServerName"
    Public Const AP_SERVERPORT As String = "ServerPort"
    Public Const AP_SERVERVERSION As String = "ServerVersion"
    Public Const AP_RUNTYPE As String = "RunType"
    Public Const AP_NAMEDRUNNAME As String = "NamedRunName"
    Public Const AP_CONFRUNNAME As String = "ConfRunName"
    Public Const AP_NUMBEROFRUNS As String = "NumberOfRuns"
    Public Const AP_SEEDINCREMENT As String = "SeedIncrement"
    Public Const AP_RUNDEBUG As String = "RunDebug"
    Public Const AP_RUNTIMECHECKS As String = "RunTimeChecks"
    Public Const AP_BREAKPOINT As String = "BreakPoint"
    ''' <summary>
    ''' Must equal the element name that XmlSerializer writes for APGraphEditorOptions in
    ''' writeConfigurationFile, because readConfigurationFile picks the deserializer by comparing
    ''' node names with this value. The same holds for the next two constants and their types.
    ''' </summary>
    Public Const AP_GRAPH_OPTIONS As String = "GraphOptions"
    Public Const AP_RESULTS_VIEW_OPTIONS As String = "ResultsViewOptions"
    Public Const AP_GRAPH_EDITOR_VIEW_OPTIONS As String = "GraphEditorViewOptions"
    Public Const AP_EXCLUDEDGRAPHS As String = "ExcludedGraphs"
    Public Const AP_BUILDGRAPHS As String = "GraphsToBuild"
    Public Const AP_GLOBALBUILDGRAPHS As String = "GlobalGraphsToBuild"
    Public Const AP_RUNTIMEGRAPHS As String = "RuntimeGraphOption"
    Public Const AP_LISTITEM As String = "Item"
    Public Const AP_COMMENT As String = "Comment"
    Public Const AP_DESCRIPTION As String = "Description"
    Public Const AP_NODEEXPANDED As String = "NodeExpanded"
#End Region


#Region "AP Configuration Constants"
    ''' <summary>
    ''' Attribute names on the single asap.cfg root element. Both configuration methods use them, so
    ''' a rename must be made in both directions at once.
    ''' </summary>
    Public Const AP_MAINFORM_HEIGHT As String = "Height"
    Public Const AP_MAINFORM_WIDTH As String = "Width"
    Public Const AP_MODELFORM_HEIGHT As String = "ModelHeight"
    Public Const AP_MODELFORM_WIDTH As String = "ModelWidth"
    Public Const AP_TREEVIEW_WIDTH As String = "TVWidth"
    Public Const AP_MDICHILD_VIEW As String = "ModelFormView"
    Public Const AP_MAINFORM_VIEW As String = "MainFormView"
    Public Const AP_USESINGLE_MDIFORM As String = "UseSingleMDIForm"
    Public Const AP_MODELPATH As String = "ModelPath"
    Public Const AM_MODELPATH As String = "AutoModModelPath"
    Public Const AP_PROJECTPATH As String = "ProjectPath"
    ''' <summary>
    ''' Root element name of asap.cfg. readConfigurationFile treats a file with any other root as
    ''' unusable and applies the default configuration.
    ''' </summary>
    Public Const AP_ASAPCONFIG As String = "ZalvaNexAPConfiguration"
    Public Const AP_ENCODINGFORMAT As String = "EncodingFormat"
    Public Const AP_AUTOSAVEPROJECTS As String = "AutoSaveProjects"
#End Region

#Region "Zalvanex AP constants"
    Public Const AP As String = "SimController"
    ''' <summary>
    ''' Const concatenation is done at compile time, giving "Applied SimController". AP alone is the
    ''' caption of every message box in this module.
    ''' </summary>
    Public Const APCONTROLLER As String = "Applied " & AP
    Public Const SHOW_APCONTROLS As String = "ShowAPControls"
    Public Const SHOW_AMCONTROLS As String = "ShowAMControls"
    ''' <summary>
    ''' Both values start with a backslash so they can be appended directly to
    ''' APEnvironment.ASIEnvVar. The configuration methods below also spell out the full
    ''' "\bin\asap.cfg" suffix literally.
    ''' </summary>
    Public Const CFG_DIR As String = "\bin"
    Public Const CFG_EXT As String = "\asap.cfg"
    Public Const ALTKEY As Integer = &H20

    Public Const ICO_ZALVANEXAP As Integer = 0
    Public Const ICO_NEW_PROJECT As Integer = 1
    Public Const ICO_OPEN_PROJECT As Integer = 2
    Public Const ICO_PROJECT As Integer = 3
    Public Const ICO_NEW_MODEL As Integer = 4
    Public Const ICO_OPEN_MODEL As Integer = 5
    Public Const ICO_MODEL_MISSING As Integer = 6
    Public Const ICO_MODEL As Integer = 7
    Public Const ICO_MODEL_EDIT As Integer = 8
    Public Const ICO_MODEL_IMPORT As Integer = 9
    Public Const ICO_FOLDER_CLOSED As Integer = 10
    Public Const ICO_FOLDER_OPEN As Integer = 11
    Public Const ICO_RUN As Integer = 12

#End Region

#Region "AM Configuration Constants"
    Public Const AM_EXE As String = "AutoMod"
    Public Const AM_FILENAME As String = "FileName"
    Public Const AM_SELECTED As String = "Selected"
#End Region

#Region "AutoMod Model Constants"
    Public Const AM_MODEL As String = "AutoModModel"
    Public Const AM_BACKUP_ARC As String = "BackupArcFlag"
    Public Const AM_WINDOWLESS As String = "RunWindowless"
    Public Const AM_NO_INTERACTION As String = "NoInteraction"
    Public Const ICO_AM_EDIT As Integer = 28
    Public Const ICO_AM_IMPORT As Integer = 29
    Public Const ICO_AM_NEW As Integer = 30
    Public Const ICO_AM_OPEN As Integer = 31
    Public Const ICO_AM_GREEN As Integer = 32
    Public Const ICO_AM_YELLOW As Integer = 33
    Public Const ICO_AM_RED As Integer = 34
    Public Const ICO_AM_MISSING As Integer = 35
#End Region

#Region "Error codes for commands run in the main form"
    Public Const PROJECT_NOT_FOUND As Integer = 1001
    Public Const MODEL_NOT_FOUND As Integer = 1002
    Public Const MODEL_START_ERROR As Integer = 1003
    Public Const SOCKET_COMM_ERROR As Integer = 1004
    Public Const CANT_CONNECT_TO_PROC_SERVER As Integer = 1005
    Public Const CANT_GET_SOCKET As Integer = 1006
    Public Const AUTH_FAILED As Integer = 1007
    Public Const PROC_SERVER_DOES_NOT_SUPPORT_NON_RUNTIME_GRAPHS As Integer = 1008
    Public Const NON_ASCII_CHARACTER As Integer = 1009
#End Region

#Region "Default window sizes"
    ''' <summary>
    ''' Used by setDefaultConfiguration, and as the fallback when asap.cfg lacks the matching size
    ''' attribute.
    ''' </summary>
    Public Const MAINHEIGHT As Integer = 600
    Public Const MAINWIDTH As Integer = 880
    Public Const MODELHEIGHT As Integer = 490
    Public Const MODELWIDTH As Integer = 620
    Public Const TVWIDTH As Integer = 240
#End Region

    Public Const VERSION_NON_RUNTIME_SUPPORT_ADDED As Integer = 8
    Public Const MAXAUTHRETRY As Integer = 5
    Public Const RUNVIEWWIDTH As Integer = 170

    ''' <summary>
    ''' Returns the attribute text, or theDefault when the node is Nothing or has no attributes. An
    ''' absent attribute also gives theDefault: the indexer returns Nothing and reading Value
    ''' throws. Every failure is caught, so callers cannot tell a missing attribute from one whose
    ''' value equals the default.
    ''' </summary>
    Public Function getAttribute(ByVal theXmlNode As XmlNode, _
                                ByVal theAtt As String, _
                                Optional ByVal theDefault As String = "") As String
        Try
            Return theXmlNode.Attributes(theAtt).Value
        Catch e As Exception
            Return theDefault
        End Try
    End Function

    ''' <summary>
    ''' CBool accepts "True" and "False" in any case, as written by Boolean.ToString, and numeric
    ''' strings, where 0 is False and other numbers are True. Any other text, a missing attribute or
    ''' a null node gives theDefault.
    ''' </summary>
    Public Function GetBooleanAttribute(ByVal theXmlNode As XmlNode, ByVal theAttName As String, Optional ByVal theDefault As Boolean = False) As Boolean
        Try
            Return CBool(theXmlNode.Attributes(theAttName).Value)
        Catch e As Exception
            Return theDefault
        End Try
    End Function

    ''' <summary>
    ''' The comparison is case-sensitive, so "utf-8" also opens the dialog. That dialog overwrites
    ''' the AP and AM display flags too. readConfigurationFile therefore calls this after it has set
    ''' those flags from the file.
    ''' </summary>
    Public Sub GetInitialDefaults(ByVal theXmlNode As XmlNode, ByVal theAtt As String)
        Try
            APEnvironment.EncodingFormat = theXmlNode.Attributes(theAtt).Value
        Catch e As Exception
            APEnvironment.EncodingFormat = String.Empty
        End Try
        'If we don't find the encoding format or it is badly formed, launch prompt to ask user for this info
        If APEnvironment.EncodingFormat <> "UTF-8" AndAlso APEnvironment.EncodingFormat <> "UTF-16 Little Endian" Then AskUserForInitialDefaults()
    End Sub

    ''' <summary>
    ''' The dialog result is not read. The three values are copied from the dialog's properties
    ''' however it was closed, so a cancelled dialog still sets the encoding and both display flags.
    ''' </summary>
    Private Sub AskUserForInitialDefaults()
        Dim dlg As New APSelectEncodingFormat
        dlg.ShowDialog()
        APEnvironment.EncodingFormat = dlg.EncodingFormat
        APEnvironment.APControlsDisplayed = dlg.ZalvaNexAP
        APEnvironment.AMControlsDisplayed = dlg.AutoMod
    End Sub

    ''' <summary>
    ''' theAtt is used as a tag name, not an attribute. The result is the inner text of the first
    ''' matching descendant at any depth, not only a direct child. A node that is not an XmlElement
    ''' fails the cast, and a name with no match leaves nothing at index 0; both failures return
    ''' theDefault.
    ''' </summary>
    Public Function getElement(ByVal theXmlNode As XmlNode, _
                                ByVal theAtt As String, _
                                Optional ByVal theDefault As String = "") As String
        Try
            Dim elem As XmlElement = CType(theXmlNode, XmlElement)
            Dim elementList As XmlNodeList = elem.GetElementsByTagName(theAtt)
            Return elementList(0).InnerText
        Catch e As Exception
            Return theDefault
        End Try
    End Function

    ''' <summary>
    ''' i is one past the last backslash, after forward slashes are converted. A path with no
    ''' backslash gives i = 0, and one ending in a backslash gives i equal to the length; both
    ''' return "". So a bare "plant.asd" gives "" rather than "plant".
    ''' </summary>
    Public Function modelNameFromPath(ByVal pathName As String) As String
        Dim i As Integer
        pathName = convertForwardToBackSlashes(pathName)
        i = pathName.LastIndexOf("\"c) + 1
        If i > 0 AndAlso i < pathName.Length Then
            Dim model As String = pathName.Substring(i)
            ' Strips from the last ".a" or ".x", so "c:/models/plant.asd" gives "plant", in the
            ' case the path has. A name that starts with ".a" or ".x" keeps its extension
            ' because i must be above 0.
            i = model.LastIndexOf(".a")
            ' ".a" is tried before ".x" and may match inside the name, so "c:\m\data.all.xmd"
            ' gives "data", not "data.all".
            If i > 0 Then
                Return model.Substring(0, i)
            Else
                i = model.LastIndexOf(".x")
                If i > 0 Then
                    Return model.Substring(0, i)
                Else
                    Return model
                End If
            End If
        Else
            Return ""
        End If
    End Function


    ''' <summary>
    ''' Cuts at the last backslash, so "c:/m/r.txt" gives "c:\m". A path with no separator, or one
    ''' only at index 0, comes back whole with slashes converted.
    ''' </summary>
    Public Function baseReportPath(ByVal thePathName As String) As String
        Dim i As Integer
        thePathName = convertForwardToBackSlashes(thePathName)
        i = thePathName.LastIndexOf("\"c)
        If i > 0 Then Return thePathName.Substring(0, i)
        Return thePathName
    End Function

    ' Given a full path, remove the base path, return the remainder
    Public Function subPathWithOutBasePath(ByVal theFullPath As String, _
                                        ByVal theBasePath As String) As String
        ' theFullPath must start with theBasePath exactly, compared case-sensitively, and be
        ' longer. The i + 1 skips one separator after the base, so "c:\a" with "c:\a\b\c" gives
        ' "b\c". The base must be given without a trailing backslash, or the remainder loses its
        ' first character. A non-matching path gives String.Empty.
        Dim i As Integer = theBasePath.Length
        If theFullPath.Length > i AndAlso _
                theFullPath.Substring(0, i) = theBasePath Then
            i = i + 1
            Return theFullPath.Substring(i, theFullPath.Length - i)
        End If
        Return String.Empty
    End Function
    ''' <summary>
    ''' Example: "c:\m\sub\plant.asd" gives model "plant", subfolder "sub" and truncated path
    ''' "c:\m". Passing those three to buildASDPath rebuilds the original path.
    ''' </summary>
    Public Sub parsePathForModelAndSubFolder(ByVal thePathName As String, _
                                             ByRef theModel As String, _
                                             ByRef theSubFolder As String, _
                                             ByRef theTruncatedPath As String)

        thePathName = convertForwardToBackSlashes(thePathName)
        Dim iLast As Integer
        Dim iFirst As Integer = 0
        Dim iNext As Integer = -1
        theModel = modelNameFromPath(thePathName)
        iLast = thePathName.LastIndexOf("\"c)
        ' Walks backslash by backslash until iNext reaches the last one, leaving iFirst just after
        ' the second-to-last backslash. For "c:\m\sub\plant.asd", iNext takes the values 2, 4 and
        ' 8, iFirst ends at 5 and iLast is 8.
        While iNext < iLast
            iFirst = iNext + 1
            iNext = thePathName.IndexOf("\"c, iNext + 1)
        End While
        ' Needs at least two backslashes after index 0. "c:\plant.asd" leaves iFirst at 0, so the
        ' subfolder and truncated path are both "", while theModel is still set.
        If iFirst > 0 AndAlso iLast > iFirst Then
            theSubFolder = thePathName.Substring(iFirst, iLast - iFirst)
            theTruncatedPath = thePathName.Substring(0, iFirst - 1)
        Else
            theSubFolder = ""
            theTruncatedPath = ""
        End If
    End Sub

    ''' <summary>
    ''' True only when ".asd", in any case, is the very end of the path and at least one character
    ''' precedes it. A bare ".asd" fails because i must be above 0.
    ''' </summary>
    Public Function validASDPath(ByVal thePathname As String) As Boolean
        Dim i As Integer = thePathname.ToLower.LastIndexOf(".asd")
        If i > 0 AndAlso i = (thePathname.Length - 4) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Non-ASCII names are refused before the file system is touched. The extension test is
    ''' case-insensitive and also accepts the options.def file inside a model folder. Any exception
    ''' returns False.
    ''' </summary>
    Public Function ValidAPModelFile(ByRef theFileName As String) As Boolean
        ' Check to see if the file exists and that it's extension is *.xmd or *.xmdx
        Try
            If Not EncodingFormats.IsASCII(theFileName) Then Return False
            If File.Exists(theFileName) Then

                Dim lowerName As String = theFileName.ToLower
                If lowerName.EndsWith(".xmd") Or lowerName.EndsWith(".xmdx") Or lowerName.EndsWith("\options.def") Then Return True
            End If
        Catch e As Exception
            Return False
        End Try

        Return False

    End Function

    ''' <summary>
    ''' The file must exist and its last four characters must be ".apj" or ".spj" in any case. len
    ''' &gt; 4 makes a name that is only the extension fail, and any exception returns False.
    ''' </summary>
    Public Function validProjectFile(ByRef theFileName As String) As Boolean

        Try

            If File.Exists(theFileName) Then
                Dim len As Integer = theFileName.Length
                If len > 4 Then
                    If theFileName.Substring(len - 4).ToLower = ".apj" OrElse theFileName.Substring(len - 4).ToLower = ".spj" Then
                        Return True
                    End If
                End If
            End If
        Catch e As Exception
            Return False
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Accepts the partial endings ".a", ".as" and ".asd" in any case, with at least one character
    ''' before the dot. So "plant.a", "plant.as" and "plant.asd" all give True, while "plant.ad"
    ''' gives False.
    ''' </summary>
    Public Function mightBeAnASDPath(ByVal thePathname As String) As Boolean

        thePathname = thePathname.ToLower
        Dim i As Integer = thePathname.LastIndexOf(".asd")
        If i > 0 AndAlso i = (thePathname.Length - 4) Then
            Return True
        End If
        i = thePathname.LastIndexOf(".as")
        If i > 0 AndAlso i = (thePathname.Length - 3) Then
            Return True
        End If
        i = thePathname.LastIndexOf(".a")
        If i > 0 AndAlso i = (thePathname.Length - 2) Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' An empty base is returned as is. When theSubFolder is empty, the base comes back with only
    ''' its slashes converted and theModel is ignored. Otherwise exactly one backslash joins base
    ''' and subfolder, so "c:\m\" or "c:\m" with "sub" and "plant" both give "c:\m\sub\plant.asd".
    ''' </summary>
    Public Function buildASDPath(ByVal theBasePath As String, ByVal theSubFolder As String, _
                                ByVal theModel As String) As String

        If theBasePath.Length < 1 Then Return theBasePath
        theBasePath = convertForwardToBackSlashes(theBasePath)
        If theSubFolder.Length > 0 Then
            ' Reading the last character is possible here because the empty-base case has already
            ' returned.
            If theBasePath.Substring(theBasePath.Length - 1, 1) = "\" Then
                theBasePath = theBasePath & theSubFolder
            Else
                theBasePath = theBasePath & "\" & theSubFolder
            End If

            If theModel.Length > 0 Then
                theBasePath = theBasePath & "\" & theModel & ".asd"
            End If
        End If
        Return theBasePath
    End Function

    Public Function basePathWithoutASD(ByVal thePathName As String) As String
        ' Matching uses a lower-cased copy, but the result is cut from the path as given, so its
        ' case is kept.
        Dim lowcasePath As String = thePathName.ToLower()
        ' Matches ".asd" anywhere, so "C:\M\P.asd\options.def" gives "C:\M\P". An unrecognised
        ' path gives "".
        Dim i As Integer = lowcasePath.LastIndexOf(".asd")
        If i > 0 Then Return thePathName.Substring(0, i)
        ' Reached only when no ".asd" appears after the first character. The test is on the
        ' ending, so "C:\M\Plant.XMD" gives "C:\M\Plant".
        If lowcasePath.EndsWith(".xmd") Then Return thePathName.Substring(0, thePathName.Length - ".xmd".Length)
        ' A name ending ".xmdx" never ends with ".xmd", so the previous test cannot take it first.
        If lowcasePath.EndsWith(".xmdx") Then Return thePathName.Substring(0, thePathName.Length - ".xmdx".Length)
        Return ""
    End Function

    Public Sub ModelDefinitionFilesFromPath(ByVal thePathName As String, _
                                            ByRef theOptionsName As String, _
                                            ByRef theXMDName As String, _
                                            ByRef theXMDXName As String)
        ' "C:\M\Plant.asd" gives "C:\M\Plant.asd\options.def", "C:\M\Plant.xmd" and
        ' "C:\M\Plant.xmdx". All three are empty when the path is not recognised.
        thePathName = basePathWithoutASD(thePathName)
        If thePathName <> String.Empty Then
            ' The base keeps its input case while the appended suffixes are always lower case, so
            ' "C:\M\P.ASD" gives "C:\M\P.asd\options.def".
            theOptionsName = thePathName & ".asd\options.def"
            theXMDName = thePathName + ".xmd"
            theXMDXName = thePathName + ".xmdx"

        Else
            theOptionsName = String.Empty
            theXMDName = String.Empty
            theXMDXName = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Replaces a leading "$ASI" (exact case, only when more text follows) with
    ''' APEnvironment.ASIEnvVar, so "$ASI/bin/x" becomes ASIEnvVar followed by "\bin\x". The slashes
    ''' are converted before the test.
    ''' </summary>
    Public Function expandASIPathName(ByVal pathName As String) As String
        pathName = convertForwardToBackSlashes(pathName)
        Dim retPath As String = pathName
        If Len(pathName) > 4 AndAlso pathName.Substring(0, 4) = "$ASI" Then
            retPath = APEnvironment.ASIEnvVar + pathName.Substring(4)
        End If
        Return retPath
    End Function

    ''' <summary>
    ''' Reverse of expandASIPathName. When the path starts with ASIEnvVar, compared
    ''' case-insensitively and with more text after it, that prefix becomes "$ASI" and the rest
    ''' keeps its case. A path equal to ASIEnvVar alone is returned unchanged.
    ''' </summary>
    Public Function collaspeASIPathName(ByVal pathName As String) As String
        pathName = convertForwardToBackSlashes(pathName)
        Dim retPath As String = pathName
        If Len(pathName) > Len(APEnvironment.ASIEnvVar) AndAlso pathName.Substring(0, Len(APEnvironment.ASIEnvVar)).ToLower = APEnvironment.ASIEnvVar.ToLower Then
            retPath = "$ASI" + pathName.Substring(Len(APEnvironment.ASIEnvVar))
        End If
        Return retPath
    End Function

    ''' <summary>
    ''' Most path helpers here call this first so both separators can be handled as backslashes. A
    ''' Nothing argument throws here.
    ''' </summary>
    Public Function convertForwardToBackSlashes(ByVal s As String) As String
        Return s.Replace("/", "\")
    End Function

    ''' <summary>
    ''' Puts a dot before the last character of a dotless version, so "80" gives "8.0" and "123"
    ''' gives "12.3". Strings shorter than two characters, or already holding a dot after position
    ''' 0, are returned unchanged.
    ''' </summary>
    Public Function formatVersion(ByVal version As String) As String
        If version.Length < 2 Then Return version
        If version.LastIndexOf(".") > 0 Then Return version
        Return (version.Substring(0, version.Length - 1) + "." + version.Substring(version.Length - 1, 1))
    End Function

    ''' <summary>
    ''' Starts SimLM.exe from the executable's folder. IDs "A1" with version "9" give the arguments
    ''' "AP A1 9". No IDs with WaitForExit give "AP s". A version is ignored when no IDs are given.
    ''' </summary>
    Public Function AuthorizeZalvaNexAP(ByVal WaitForExit As Boolean, _
                                          Optional ByVal theMachineIDs As String = "", _
                                          Optional ByVal theVersion As String = "") As Boolean

        ' The function name serves as the return variable. True stands unless a waited run exits
        ' with a nonzero code or the launch throws, which shows a message and gives False.
        AuthorizeZalvaNexAP = True
        Try
            ' Setup the arguments to SimLMServer
            Dim args As String = "AP"
            If Not theMachineIDs = String.Empty Then
                args = args & " " & theMachineIDs
                If Not theVersion = String.Empty Then
                    args = args & " " & theVersion
                End If
            ElseIf WaitForExit Then
                args = args & " " & "s"
            End If

            ' Do NOT MODIFY the following four lines of code!!!
            Dim s As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "SimLM.exe")
            Dim SimLMInfo As New ProcessStartInfo(s, args)
            SimLMInfo.WorkingDirectory = Path.GetDirectoryName(s)
            Dim SimLM As New Process
            SimLM.StartInfo = SimLMInfo

            ' Authorize ZalvaNexAP
            SimLM.Start()
            ' Without waiting, the result is True as soon as the process starts, whatever the
            ' process later reports.
            If WaitForExit Then
                SimLM.WaitForExit()
                AuthorizeZalvaNexAP = (SimLM.ExitCode = 0)
            End If
        Catch ex As Exception
            MsgBox("Unable to launch the License Manager." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, AP)
            AuthorizeZalvaNexAP = False
        End Try
    End Function

    ''' <summary>
    ''' Every setting is written as an attribute of one root element. Child elements follow in this
    ''' order: one per AM executable, the three serialized option objects, one per server, then one
    ''' per project whose file still exists.
    ''' </summary>
    Public Sub writeConfigurationFile()
        ' When the folder is missing, this returns with a warning and does not create it.
        If Not Directory.Exists(APEnvironment.ASIEnvVar + CFG_DIR) Then
            MsgBox("Unable to write configuration files.  The directory" & vbCr & """" & APEnvironment.ASIEnvVar & "\bin"" does not exist.", MsgBoxStyle.Exclamation Or vbOKOnly, AP)
            Return
        End If

        Dim path As String = APEnvironment.ASIEnvVar + "\bin\asap.cfg"
        Dim xWrite As XmlTextWriter = Nothing
        Dim serializer As XmlSerializer
        Try

            ' Beginning of writing
            With ZalvaNexAP.mainForm
                .initMainProgressBar(.MainTreeView.Nodes.Count, "Writing file:  " & path)
            End With

            ' Passing Nothing as the encoding makes XmlTextWriter write UTF-8. The file is created
            ' or overwritten at this point, before any content is written.
            Dim fsw As New XmlTextWriter(path, Nothing)
            xWrite = fsw
            With xWrite
                .Indentation = 4
                .IndentChar = CChar(" ")
                .Formatting = Formatting.Indented

                .WriteStartDocument()
                .WriteComment("ZalvaNex AP Master Configuration File")

                .WriteStartElement(AP_ASAPCONFIG)
                .WriteAttributeString(AP_MAINFORM_HEIGHT, ZalvaNexAP.mainFormHeight.ToString)
                .WriteAttributeString(AP_MAINFORM_WIDTH, ZalvaNexAP.mainFormWidth.ToString)
                ' Stored as a Boolean that is True only for Maximized. A minimized window is saved
                ' as False and reads back as Normal.
                .WriteAttributeString(AP_MAINFORM_VIEW, (FormWindowState.Maximized = ZalvaNexAP.mainWindowState).ToString())
                .WriteAttributeString(AP_TREEVIEW_WIDTH, ZalvaNexAP.mainForm.MainTreeView.Size.Width.ToString)
                .WriteAttributeString(AP_MODELFORM_HEIGHT, ZalvaNexAP.modelFormHeight.ToString)
                .WriteAttributeString(AP_MODELFORM_WIDTH, ZalvaNexAP.modelFormWidth.ToString)
                .WriteAttributeString(AP_MDICHILD_VIEW, (FormWindowState.Maximized = ZalvaNexAP.MDIChildWindowstate).ToString())
                .WriteAttributeString(AP_USESINGLE_MDIFORM, ZalvaNexAP.mainForm.mnuUseSingleWindow.Checked.ToString())
                .WriteAttributeString(AP_MODELPATH, APEnvironment.DefaultAPModelDirectory)
                .WriteAttributeString(AM_MODELPATH, AMEnvironment.DefaultAMModelDirectory)
                .WriteAttributeString(AP_PROJECTPATH, APEnvironment.defaultProjectDirectory)
                .WriteAttributeString(SHOW_APCONTROLS, APEnvironment.APControlsDisplayed.ToString)
                .WriteAttributeString(SHOW_AMCONTROLS, APEnvironment.AMControlsDisplayed.ToString)
                .WriteAttributeString(AP_ENCODINGFORMAT, APEnvironment.EncodingFormat)
                .WriteAttributeString(AP_AUTOSAVEPROJECTS, APEnvironment.AutoSaveProjects.ToString)

                ' Write the AutoMod elements.
                .WriteAttributeString(AM_BACKUP_ARC, AMEnvironment.AutoModBackup.ToString)
                ' All root attributes must be written before the first child element starts, which
                ' is why the backup flag above precedes this loop.
                For Each am As AMExecutable In AMEnvironment.AutoModList
                    .WriteStartElement(AM_EXE)
                    .WriteAttributeString(AM_FILENAME, am.FileName)
                    .WriteAttributeString(AM_SELECTED, am.IsSelected.ToString)
                    .WriteEndElement()
                Next

                ' Write the Graph View Options element
                serializer = New XmlSerializer(GetType(APGraphEditorOptions))
                ' Each serializer writes its object as a child element of the still-open root.
                ' readConfigurationFile finds these elements by name and rebuilds them through
                ' DeserializeObject.
                serializer.Serialize(fsw, ZalvaNexAP.GraphOptions)
                serializer = New XmlSerializer(GetType(ResultsViewOptions))
                serializer.Serialize(fsw, ZalvaNexAP.ResultsViewOptions)
                serializer = New XmlSerializer(GetType(GraphEditorViewOptions))
                serializer.Serialize(fsw, ZalvaNexAP.GraphEditorViewOptions)

                ' Each server has its own Try, so a failure on one entry is skipped without
                ' abandoning the rest of the file.
                For Each svr As APServer In ZalvaNexAP.servers
                    Try
                        .WriteStartElement(AP_SERVER)
                        .WriteAttributeString(AP_SERVERNAME, svr.name)
                        .WriteAttributeString(AP_SERVERPORT, svr.port.ToString())
                        .WriteAttributeString(AP_SERVERVERSION, svr.version)
                        .WriteEndElement()
                    Catch ex As Exception

                    End Try
                Next
                ' Projects whose file no longer exists are left out, so they are not reopened on
                ' the next start.
                For Each n As APProjectNode In ZalvaNexAP.mainForm.MainTreeView.Nodes
                    Try
                        If File.Exists(n.project.fileName) Then
                            .WriteStartElement(AP_PROJECT)
                            .WriteAttributeString(AP_PROJECTPATH, n.project.fileName)
                            .WriteEndElement()
                        End If
                    Catch ex As Exception

                    End Try
                Next
                ' WriteEndDocument also closes the root element, which is still open at this
                ' point.
                .WriteEndDocument()
                .Flush()
                .Close()
                With ZalvaNexAP.mainForm
                    .closeMainProgressBar("")
                End With

            End With
        Catch ex As Exception
            ZalvaNexAP.mainForm.closeMainProgressBar("")
            MsgBox("Unable to write the configuration file """ & path & """." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, AP)
        Finally
            ' On the failure path this is the only Close, releasing the file handle that the
            ' writer holds.
            If xWrite IsNot Nothing Then xWrite.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A missing file, or a root other than AP_ASAPCONFIG, goes straight to
    ''' setDefaultConfiguration. On an exception, a message is shown and the same defaults are
    ''' applied. Servers and projects loaded before the failure stay in place, and only what
    ''' setDefaultConfiguration sets is overwritten.
    ''' </summary>
    Public Sub readConfigurationFile(ByRef apSplash As SimGUISplash)
        Dim path As String = APEnvironment.ASIEnvVar + "\bin\asap.cfg"
        Dim projectPath As String = String.Empty
        Dim svrName As String = String.Empty
        Dim svrPort As String = String.Empty
        Dim model As String = String.Empty
        Dim port As Integer = 0
        Dim version As String = String.Empty
        Dim server As APServer = Nothing
        Dim maximized As Boolean
        If Not File.Exists(path) Then
            setDefaultConfiguration()
        Else
            Try

                ' Beginning of reading
                Dim xmlDoc As XmlDocument = New XmlDocument()
                ' With no resolver, loading the file does not fetch external resources such as a
                ' referenced DTD.
                xmlDoc.XmlResolver = Nothing
                xmlDoc.Load(path)
                Dim top As XmlElement = xmlDoc.DocumentElement
                Dim elemName As String = top.Name

                If elemName = AP_ASAPCONFIG Then

                    ' Get the primary dialog and window attributes.
                    ZalvaNexAP.mainFormHeight = CInt(getAttribute(top, AP_MAINFORM_HEIGHT, MAINHEIGHT))
                    ' getAttribute takes a String default, so the integer default is turned into
                    ' text and CInt turns it back. A present but non-numeric attribute makes CInt
                    ' throw, which sends the whole read to the Catch below.
                    ZalvaNexAP.mainFormWidth = CInt(getAttribute(top, AP_MAINFORM_WIDTH, MAINWIDTH))
                    ZalvaNexAP.TVWidth = CInt(getAttribute(top, AP_TREEVIEW_WIDTH, TVWIDTH))
                    maximized = GetBooleanAttribute(top, AP_MAINFORM_VIEW, False)
                    If maximized Then
                        ZalvaNexAP.mainWindowState = FormWindowState.Maximized
                    Else
                        ZalvaNexAP.mainWindowState = FormWindowState.Normal
                    End If
                    ZalvaNexAP.modelFormHeight = CInt(getAttribute(top, AP_MODELFORM_HEIGHT, MODELHEIGHT))
                    ZalvaNexAP.modelFormWidth = CInt(getAttribute(top, AP_MODELFORM_WIDTH, MODELWIDTH))
                    maximized = GetBooleanAttribute(top, AP_MDICHILD_VIEW, False)
                    If maximized Then
                        ZalvaNexAP.MDIChildWindowstate = FormWindowState.Maximized
                    Else
                        ZalvaNexAP.MDIChildWindowstate = FormWindowState.Normal
                    End If
                    ' Unlike the other flags, a missing single-window setting defaults to True.
                    ZalvaNexAP.mainForm.mnuUseSingleWindow.Checked = GetBooleanAttribute(top, AP_USESINGLE_MDIFORM, True)


                    APEnvironment.DefaultAPModelDirectory = getAttribute(top, AP_MODELPATH, ZalvaNexAP.FirstUseDefaultAPModelDirectory)
                    AMEnvironment.DefaultAMModelDirectory = getAttribute(top, AM_MODELPATH, ZalvaNexAP.FirstUseDefaultAMModelDirectory)
                    APEnvironment.defaultProjectDirectory = getAttribute(top, AP_PROJECTPATH, ZalvaNexAP.FirstUseDefaultProjectDirectory)
                    APEnvironment.APControlsDisplayed = GetBooleanAttribute(top, SHOW_APCONTROLS, True)
                    APEnvironment.AMControlsDisplayed = GetBooleanAttribute(top, SHOW_AMCONTROLS, True)
                    ' Must follow the two display flags. If the encoding is absent or not one of
                    ' the two accepted strings, the dialog run from here replaces those flags.
                    GetInitialDefaults(top, AP_ENCODINGFORMAT)
                    APEnvironment.AutoSaveProjects = GetBooleanAttribute(top, AP_AUTOSAVEPROJECTS, False)
                    AMEnvironment.AutoModBackup = GetBooleanAttribute(top, AM_BACKUP_ARC, True)
                    If (Not IsNothing(apSplash)) Then apSplash.Message = "Loading Projects..."
                    Dim node As XmlNode
                    ' Child elements are handled in document order, and names not listed below are
                    ' ignored. A throw from an uncaught case stops the loop but keeps the earlier
                    ' elements applied.
                    For Each node In top.ChildNodes
                        If (node.NodeType = XmlNodeType.Element) Then
                            Select Case node.Name
                                Case AP_PROJECT
                                    projectPath = getAttribute(node, AP_PROJECTPATH, "")
                                    If projectPath <> "" Then APProjectNode.readProject(projectPath, ZalvaNexAP.mainForm.MainTreeView)
                                Case AP_SERVER
                                    svrName = getAttribute(node, AP_SERVERNAME, "")
                                    svrPort = getAttribute(node, AP_SERVERPORT, "")
                                    version = getAttribute(node, AP_SERVERVERSION, "")
                                    Try
                                        ' A non-numeric port, a failing constructor or a failing
                                        ' ping skips only this server, through the empty Catch.
                                        port = Convert.ToInt32(svrPort)
                                        server = New APServer(svrName, port)
                                        ' The saved version is applied only when the ping fails;
                                        ' after a successful ping the saved value is not used.
                                        If Not server.pingProcessServer(Nothing) Then
                                            server.version = version
                                        End If
                                        ZalvaNexAP.servers.Add(server)
                                    Catch ex As Exception

                                    End Try
                                Case AM_EXE
                                    ' An executable whose file has gone is dropped. AM_SELECTED
                                    ' defaults to False when absent.
                                    model = getAttribute(node, AM_FILENAME, "")
                                    If model <> String.Empty AndAlso _
                                        File.Exists(model) Then AMEnvironment.AddAutoMod(New AMExecutable(model), GetBooleanAttribute(node, AM_SELECTED, False))
                                Case AP_GRAPH_OPTIONS
                                    ' GraphOptions keeps its existing instance and receives the
                                    ' deserialized values through Copy. The next two options
                                    ' objects are replaced by new instances.
                                    ZalvaNexAP.GraphOptions.Copy(CType(DeserializeObject(node, GetType(APGraphEditorOptions)), APGraphEditorOptions))
                                Case AP_RESULTS_VIEW_OPTIONS
                                    ZalvaNexAP.ResultsViewOptions = CType(DeserializeObject(node, GetType(ResultsViewOptions)), ResultsViewOptions)
                                Case AP_GRAPH_EDITOR_VIEW_OPTIONS
                                    ZalvaNexAP.GraphEditorViewOptions = CType(DeserializeObject(node, GetType(GraphEditorViewOptions)), GraphEditorViewOptions)

                            End Select
                        End If
                    Next node
                Else
                    setDefaultConfiguration()
                End If
            Catch ex As Exception
                MsgBox("Error while attempting to read the configuration file ""asap.cfg""." & vbCr & "Using the DEFAULT Configuration.", MsgBoxStyle.Critical, _
                         AP)
                setDefaultConfiguration()
            End Try
        End If
        ' Only the first-use default folder is created. A user-chosen folder that has since
        ' disappeared is left missing, and creation errors are ignored.
        If Not Directory.Exists(APEnvironment.defaultProjectDirectory) AndAlso _
            APEnvironment.defaultProjectDirectory = ZalvaNexAP.FirstUseDefaultProjectDirectory Then
            Try
                Directory.CreateDirectory(APEnvironment.defaultProjectDirectory)
            Catch ex As Exception

            End Try
        End If
        ' The model folder follows the same first-use rule and is created only while the AP
        ' controls are shown.
        If APEnvironment.APControlsDisplayed AndAlso Not Directory.Exists(APEnvironment.DefaultAPModelDirectory) AndAlso _
               APEnvironment.DefaultAPModelDirectory = ZalvaNexAP.FirstUseDefaultAPModelDirectory Then
            Try
                Directory.CreateDirectory(APEnvironment.DefaultAPModelDirectory)
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Resets the window states, the three default folders and the sizes, then always opens the
    ''' dialog. So the encoding and display flags come from the user whenever defaults are applied.
    ''' Servers, AM executables, option objects and the auto-save and backup flags keep their
    ''' values.
    ''' </summary>
    Private Sub setDefaultConfiguration()
        ' Setup the default values
        ZalvaNexAP.MDIChildWindowstate = FormWindowState.Maximized
        ZalvaNexAP.mainWindowState = FormWindowState.Normal
        APEnvironment.defaultProjectDirectory = ZalvaNexAP.FirstUseDefaultProjectDirectory
        APEnvironment.DefaultAPModelDirectory = ZalvaNexAP.FirstUseDefaultAPModelDirectory
        AMEnvironment.DefaultAMModelDirectory = ZalvaNexAP.FirstUseDefaultAMModelDirectory

        ZalvaNexAP.mainFormHeight = MAINHEIGHT
        ZalvaNexAP.mainFormWidth = MAINWIDTH
        ZalvaNexAP.TVWidth = TVWIDTH
        ZalvaNexAP.modelFormHeight = MODELHEIGHT
        ZalvaNexAP.modelFormWidth = MODELWIDTH


        AskUserForInitialDefaults()

    End Sub

    ''' <summary>
    ''' A model node passes its model's PathName in quotes, so paths with spaces stay one argument.
    ''' Any other node, or Nothing, starts the tool with no arguments. A model node whose model is
    ''' Nothing returns without starting anything.
    ''' </summary>
    Public Sub LaunchAutoStatForZalvaNex(ByVal theTreeNode As APTreeNode)
        Try
            Dim args As String = ""

            If Not IsNothing(theTreeNode) AndAlso TypeOf theTreeNode Is APModelNode Then
                Dim model As APModel = DirectCast(theTreeNode, APModelNode).model
                If (IsNothing(model)) Then
                    Return
                End If
                args = """" + model.PathName + """"
            End If

            Dim AutoStatInfo As ProcessStartInfo = Nothing
            If APEnvironment.UseLatestAutoStat Then
                ' Started from $ASI\bin, where AutoStatForZalvaNexAPInstalled looks for it.
                AutoStatInfo = New ProcessStartInfo(APEnvironment.GetBinFile("autostat.exe"), args)
            Else
                AutoStatInfo = New ProcessStartInfo(APEnvironment.GetBinFile("astat.exe"), args)
            End If
            Dim AutoStat As Process = Process.Start(AutoStatInfo)

        Catch ex As Exception
            MsgBox("Unable to start AutoStat: " & ex.ToString, MsgBoxStyle.Critical, AP)
        End Try
    End Sub
    ''' <summary>
    ''' Copies the node's outer XML into a memory stream and deserializes it, so the node must be
    ''' the serialized root element of the given type. The stream is rewound to 0 because writing
    ''' left it at the end. Errors are not caught here and reach readConfigurationFile's handler.
    ''' </summary>
    Private Function DeserializeObject(ByVal xNode As XmlNode, ByVal type As Type) As Object
        Dim l_MemoryStream As New MemoryStream()
        Dim l_TextWriter As New XmlTextWriter(l_MemoryStream, Nothing)
        xNode.WriteTo(l_TextWriter)
        l_TextWriter.Flush()
        l_MemoryStream.Position = 0
        ' Read the MemoryStream into our object with the XmlSerializer
        Dim l_XmlSerializer As New XmlSerializer(type)
        Return l_XmlSerializer.Deserialize(l_MemoryStream)

    End Function

    '  kind of like netCopyFiles.  it gunzips all gz files in given path
#Region "handle gzipped ResultsDB files"
    ''' <summary>
    ''' Chooses which family of .gz files UnzipGZFilesInPath expands. GZTypeOK maps each inner file
    ''' extension to one of these values.
    ''' </summary>
    Enum GZType
        Reports
        Message
        Gantt
    End Enum

#Region "utility to unzip gz files in a dir. (for AutoMod to no longer have to do this)"
    ''' <summary>
    ''' Only the given folder is searched. The extension under ".gz" decides each file: "run.gnt.gz"
    ''' has inner extension ".gnt", which is expanded only for Gantt. The output takes the name
    ''' without ".gz" and replaces any file of that name. Any failure skips that file silently and
    ''' moves on.
    ''' </summary>
    Public Sub UnzipGZFilesInPath(ByVal thePath As String, ByVal theType As GZType)
        ' One 4096-byte buffer is reused for every file copied in this call.
        Dim aBuffer As Byte() = New Byte(4095) {}

        For Each zippedFile As String In Directory.GetFiles(thePath, "*.gz")
            Try
                If ( _
                    GZTypeOK(theType, Path.GetExtension(Path.GetFileNameWithoutExtension(zippedFile)))) Then

                    Dim theFileInStream As New FileStream(zippedFile, FileMode.Open, FileAccess.Read)
                    Dim theGZStream As New GZipInputStream(theFileInStream)
                    Dim theTargetFile As String = Path.Combine(Path.GetDirectoryName(zippedFile), _
                                                                Path.GetFileNameWithoutExtension(zippedFile))
                    If File.Exists(theTargetFile) Then File.Delete(theTargetFile)
                    Dim theFileOutStream As FileStream = File.Create(theTargetFile)
                    Try
                        StreamUtils.Copy(theGZStream, theFileOutStream, aBuffer)
                    Catch
                        theFileOutStream.Close()
                        File.Delete(theTargetFile)
                        Throw
                    Finally
                        theFileOutStream.Close()
                        theFileInStream.Close()
                    End Try
                    ' The compressed file is deleted only after a successful copy, because a
                    ' failed copy has already left through the rethrow.
                    If File.Exists(zippedFile) Then File.Delete(zippedFile)
                End If
            Catch ex As Exception

            End Try
        Next

    End Sub
#End Region
    '  returns false if an extension that we're skipping (ie output or warning or message)
    '   or if the gz type does not match the extension type
    Private Function GZTypeOK(ByVal theType As GZType, ByVal theExt As String) As Boolean

        ' Matching is exact and case-sensitive. So ".GNT" falls to Case Else and counts as a
        ' report, and "data.gz", whose inner extension is "", also counts as a report.
        Select Case (theExt)
            Case ".lts", ".gnt", ".apc", ".gve", ".gvm", ".gvr", ".gvs"
                Return (theType = GZType.Gantt)

            Case ".message"
                Return (theType = GZType.Message)
            Case ".output", ".warning"
                Return False
            Case Else
                Return (theType = GZType.Reports)
        End Select
    End Function
#End Region
End Module
