' Keeps process-wide settings for the application as shared state: the install root (ASIEnvVar),
' the directories under it, display and save flags, and the locations of companion programs. The
' shared constructor calls InitializeASIEnvVar first. That assigns ASIEnvVar, whose setter
' rebuilds the itsValues directory cache, creates the graph collections once and raises
' ASIEnvVarChanged; the directory properties then read that cache. OpenFile tries the shell
' association for a file and falls back to a handler looked up by extension in
' itsDefaultFileActivators. The Open and Launch helpers all end in a StartProcess overload, and
' the class also parses yes/no flags and reads tool paths from the registry.
Option Explicit On 

Imports System
Imports System.IO
Imports System.Collections.Specialized
Imports Dalrinor.ZalvaNexAP.Collections
Imports Dalrinor.ZalvaNexAP.Win32
Imports System.Text
Imports Microsoft.Win32
Imports ZalvaNexAP.Applications.SimAppsSharedDefs.Common


Namespace Dalrinor.ZalvaNexAP.Common

    ''' <summary>
    ''' Every member is Shared; the Protected constructor at the end stops outside code from
    ''' creating instances but still allows derived classes.
    ''' </summary>
    Public Class APEnvironment
        #Region "Private Delegates"

        ''' <summary>
        ''' Matches the single-file Open and Launch helpers (string in, Process out), so they can be
        ''' stored as values in the extension table filled by the shared constructor.
        ''' </summary>
        Private Delegate Function OpenFileHandler(ByVal fileName As String) As Process

        #End Region

        #Region "Public Enumerates"

        ''' <summary>
        ''' Records where ASIEnvVar came from: InitializeASIEnvVar sets ASIVar when the ASI
        ''' environment variable is non-empty, and ExecPath when the root was derived from the
        ''' executable's folder.
        ''' </summary>
        Public Enum ASIType
            [Default]
            ASIVar
            ExecPath
        End Enum

        #End Region

        #Region "Private Member Data"
        Private Shared itsDefaultProjectDirectory As String
        Private Shared itsDefaultAPModelDirectory As String
        Private Shared itsLastModelDirectory As String
        ''' <summary>
        ''' Starts empty, so the first assignment from InitializeASIEnvVar normally differs from it,
        ''' passes the setter's equality check and fills itsValues.
        ''' </summary>
        Private Shared itsASIEnvVar As String = String.Empty
        Private Shared itsASIVarType As ASIType = ASIType.Default
        Private Shared itsDebugInstalledflag As Boolean

        Private Shared itsEncodingFormat As String = "UTF-8"
        ''' <summary>
        ''' Cache of directories keyed "lib", "bin", "asiext", "custext", "userext", "graphoptions"
        ''' and "defaults", rebuilt by the ASIEnvVar setter. StringDictionary keys are
        ''' case-insensitive, and a key that was never set reads back as Nothing.
        ''' </summary>
        Private Shared ReadOnly itsValues As New StringDictionary
        Private Shared itsGraphs As APGraphDirectoryCollection
        Private Shared itsDefaultGraphs As APGraphDirectoryCollection
        ''' <summary>
        ''' Maps a file extension, dot included, to an OpenFileHandler. The case-insensitive
        ''' comparer lets ".TXT" find ".txt"; an unknown extension reads back as Nothing, which
        ''' OpenFile checks for.
        ''' </summary>
        Private Shared itsDefaultFileActivators As New SortedList(New CaseInsensitiveComparer)
        Private Shared MyAutoSaveProjectsFlag As Boolean = False
        Private Shared MyAPControlsDisplayedFlag As Boolean = True
        Private Shared MyAMControlsDisplayedFlag As Boolean = True
        ''' <summary>
        ''' These three paths are fixed once, at type initialization, from the running executable's
        ''' folder, and do not follow later changes of ASIEnvVar.
        ''' </summary>
        Private Shared MySimCompareExeFileName As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "SimCompare.exe")
        Private Shared MySimGanttViewerExeFileName As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "SimGanttViewer.exe")
        Private Shared MyRUSExeFileName As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "RUS_OROIA.exe")
        Private Const STDFUNC_TXT As String = "stdfunc.txt"
        Private Const STDFUNC_X64_DLL As String = "stdfuncsx64.dll"

        #End Region

        #Region "Public Members"
        ''' <summary>
        ''' Carries separators on both sides because UseLatestAutoStat concatenates it straight onto
        ''' ASIEnvVar instead of going through BinDirectory.
        ''' </summary>
        Public Const BIN As String = "\bin\"

        #End Region

        #Region "Public Events"

        ''' <summary>
        ''' Raised only by the ASIEnvVar setter and only when the value really changes. It carries
        ''' no arguments, so handlers re-read the directory properties they need.
        ''' </summary>
        Public Shared Event ASIEnvVarChanged As MethodInvoker

        #End Region
        #Region "Shared Methods"
        Public Shared ReadOnly Property SimCompareInstalled() As Boolean
            Get
                SimCompareInstalled = System.IO.File.Exists(MySimCompareExeFileName)
            End Get
        End Property

        Public Shared ReadOnly Property SimCompare() As String
            Get
                SimCompare = MySimCompareExeFileName
            End Get
        End Property


        Public Shared ReadOnly Property SimGanttViewerInstalled() As Boolean
            Get
                SimGanttViewerInstalled = System.IO.File.Exists(MySimGanttViewerExeFileName)
            End Get
        End Property

        Public Shared ReadOnly Property SimGanttViewer() As String
            Get
                SimGanttViewer = MySimGanttViewerExeFileName
            End Get
        End Property


        Public Shared ReadOnly Property RUSInstalled() As Boolean
            Get
                RUSInstalled = System.IO.File.Exists(MyRUSExeFileName)
            End Get
        End Property

        Public Shared ReadOnly Property RUS() As String
            Get
                RUS = MyRUSExeFileName
            End Get
        End Property

        ''' <summary>
        ''' Reads the file version of asap.exe under the install root on every access. "10.0.3"
        ''' gives major 10, minor 0, rev 3, so True; "10.0.2" gives False; "11.2" gives True without
        ''' reading further parts; "9.9.9" gives False. A missing part (for example "10" alone) or a
        ''' non-numeric part throws inside the Try, and the property returns False.
        ''' </summary>
        Public Shared ReadOnly Property UseLatestAutoStat() As Boolean
            Get
                Try
                    Dim fileVersion As String = String.Empty
                    Dim appVersion As String = String.Empty
                    ' ASIEnvVar & "\bin\" ends in a separator, so Path.Combine simply appends
                    ' asap.exe to it.
                    SimGuiVersion.GetApplicationVersion(IO.Path.Combine(ASIEnvVar & BIN, "asap.exe"), fileVersion, appVersion)
                    Dim parts As String() = fileVersion.Split("."c)
                    Dim major As Integer = CInt(parts(0))

                    If major > 10 Then Return True
                    If major = 10 Then
                        Dim minor As Integer = CInt(parts(1))
                        If minor > 0 Then Return True
                        Dim rev As Integer = CInt(parts(2))
                        Return (rev >= 3)
                    End If

                    Return False
                Catch ex As Exception
                    Return False
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Chooses autostat.exe when UseLatestAutoStat is True and astat.exe otherwise, both under
        ''' ASIEnvVar\bin, so each read also re-reads the asap.exe version.
        ''' </summary>
        Public Shared ReadOnly Property AutoStatForZalvaNexAPInstalled() As Boolean
            Get
                If UseLatestAutoStat Then
                    Return System.IO.File.Exists(IO.Path.Combine(IO.Path.Combine(APEnvironment.ASIEnvVar, "bin"), "autostat.exe"))
                Else
                    Return System.IO.File.Exists(IO.Path.Combine(IO.Path.Combine(APEnvironment.ASIEnvVar, "bin"), "astat.exe"))
                End If
            End Get
        End Property

        Public Shared ReadOnly Property APReleaseNotes() As String
            Get
                ' The relative part embeds backslashes and is appended to the current ASIEnvVar;
                ' HasAPReleaseNotes tests for the file at the time of the call.
                APReleaseNotes = IO.Path.Combine(APEnvironment.ASIEnvVar, "asap\help\relnotes.pdf")
            End Get
        End Property

        Public Shared ReadOnly Property HasAPReleaseNotes() As Boolean
            Get
                HasAPReleaseNotes = System.IO.File.Exists(APReleaseNotes)
            End Get
        End Property

        Public Shared ReadOnly Property APHelp() As String
            Get
                ' Built the same way as APReleaseNotes, so it changes whenever ASIEnvVar changes.
                APHelp = IO.Path.Combine(APEnvironment.ASIEnvVar, "asap\help\aphelp.chm")
            End Get
        End Property

        Public Shared ReadOnly Property HasAPHelp() As Boolean
            Get
                HasAPHelp = System.IO.File.Exists(APHelp)
            End Get
        End Property

        Public Shared ReadOnly Property FrameworkHelp() As String
            Get
                FrameworkHelp = IO.Path.Combine(APEnvironment.ASIEnvVar, "asap\help\apframe.chm")
            End Get
        End Property

        Public Shared ReadOnly Property HasFrameworkHelp() As Boolean
            Get
                HasFrameworkHelp = System.IO.File.Exists(FrameworkHelp)
            End Get
        End Property

        Public Shared Property lastModelDirectory() As String
            Get
                lastModelDirectory = itsLastModelDirectory
            End Get
            Set(ByVal Value As String)
                itsLastModelDirectory = Value
            End Set
        End Property

        ''' <summary>
        ''' The ASIEnvVar setter overwrites this flag with a fresh check for asapg.exe in bin, so a
        ''' value set here lasts only until the root next changes.
        ''' </summary>
        Public Shared Property debugInstalled() As Boolean
            Get
                debugInstalled = itsDebugInstalledflag
            End Get
            Set(ByVal Value As Boolean)
                itsDebugInstalledflag = Value
            End Set
        End Property

        Public Shared Property ASIEnvVar() As String
            Get
                ASIEnvVar = itsASIEnvVar
            End Get
            Set(ByVal Value As String)
                ' Assigning the same value returns at once: the cache is not rebuilt,
                ' debugInstalled is not rechecked and no event is raised.
                If itsASIEnvVar = Value Then Return
                itsASIEnvVar = Value

                itsValues("lib") = Path.Combine(itsASIEnvVar, "lib")
                itsValues("bin") = Path.Combine(itsASIEnvVar, "bin")
                itsValues("asiext") = Path.Combine(itsASIEnvVar, "asiext")
                itsValues("custext") = Path.Combine(itsASIEnvVar, "custext")
                itsValues("userext") = Path.Combine(itsASIEnvVar, "userext")
                itsValues("graphoptions") = Path.Combine(itsASIEnvVar, "graphoptions")
                ' Reads GraphOptionsDirectory, which comes from the "graphoptions" entry written
                ' on the line above, so the two assignments must stay in this order.
                itsValues("defaults") = Path.Combine(GraphOptionsDirectory, "defaults")

                ' GetBinFile reads the "bin" entry set just above, so this test runs against the
                ' new root.
                itsDebugInstalledflag = File.Exists(APEnvironment.GetBinFile("asapg.exe"))

                ' The collections are created only on the first assignment; later root changes
                ' keep the same instances, and Graphs and GraphDefaults keep returning them.
                If IsNothing(itsGraphs) Then
                    itsGraphs = New APCannedGraphsCollection
                    itsDefaultGraphs = New APGraphDefaultsCollection
                End If

                ' Raised last, so handlers see every cached directory and debugInstalled already
                ' updated.
                OnASIEnvVarChanged()
            End Set
        End Property

        ''' <summary>
        ''' Set only inside InitializeASIEnvVar; assigning ASIEnvVar directly later does not change
        ''' it.
        ''' </summary>
        Public Shared ReadOnly Property ASIVarType() As ASIType
            Get
                Return itsASIVarType
            End Get
        End Property

        Public Shared Property defaultProjectDirectory() As String
            Get
                defaultProjectDirectory = itsDefaultProjectDirectory
            End Get
            Set(ByVal Value As String)
                itsDefaultProjectDirectory = Value
            End Set
        End Property

        Public Shared Property DefaultAPModelDirectory() As String
            Get
                Return itsDefaultAPModelDirectory
            End Get
            Set(ByVal value As String)
                itsDefaultAPModelDirectory = value
            End Set
        End Property


        Public Shared ReadOnly Property LibDirectory() As String
            Get
                ' Returns the cached "lib" entry; the shared constructor has set ASIEnvVar before
                ' any outside code can read it.
                LibDirectory = itsValues("lib")
            End Get
        End Property

        Public Shared ReadOnly Property BinDirectory() As String
            Get
                BinDirectory = itsValues("bin")
            End Get
        End Property

        Public Shared ReadOnly Property AsiextDirectory() As String
            Get
                AsiextDirectory = itsValues("asiext")
            End Get
        End Property

        Public Shared ReadOnly Property CustextDirectory() As String
            Get
                CustextDirectory = itsValues("custext")
            End Get
        End Property

        Public Shared ReadOnly Property UserextDirectory() As String
            Get
                UserextDirectory = itsValues("userext")
            End Get
        End Property

        Public Shared ReadOnly Property GraphOptionsDirectory() As String
            Get
                GraphOptionsDirectory = itsValues("graphoptions")
            End Get
        End Property

        ''' <summary>
        ''' A subfolder of GraphOptionsDirectory, not of the install root itself.
        ''' </summary>
        Public Shared ReadOnly Property GraphDefaultsDirectory() As String
            Get
                GraphDefaultsDirectory = itsValues("defaults")
            End Get
        End Property

        Public Shared ReadOnly Property Graphs() As APGraphDirectoryCollection
            Get
                Return itsGraphs
            End Get
        End Property

        Public Shared ReadOnly Property GraphDefaults() As APGraphDirectoryCollection
            Get
                Return itsDefaultGraphs
            End Get
        End Property

        Public Shared Property EncodingFormat() As String
            Get
                Return itsEncodingFormat
            End Get
            Set(ByVal Value As String)
                itsEncodingFormat = Value
            End Set
        End Property

        Public Shared Property AutoSaveProjects() As Boolean
            Get
                Return MyAutoSaveProjectsFlag
            End Get
            Set(ByVal Value As Boolean)
                MyAutoSaveProjectsFlag = Value
            End Set
        End Property

        Public Shared Property APControlsDisplayed() As Boolean
            Get
                Return MyAPControlsDisplayedFlag
            End Get
            Set(ByVal Value As Boolean)
                MyAPControlsDisplayedFlag = Value
            End Set
        End Property

        Public Shared Property AMControlsDisplayed() As Boolean
            Get
                Return MyAMControlsDisplayedFlag
            End Get
            Set(ByVal Value As Boolean)
                MyAMControlsDisplayedFlag = Value
            End Set
        End Property

        ''' <summary>
        ''' Reads the whole of lib\stdfunc.txt, lowercases it and looks for the lowercase constant
        ''' "stdfuncsx64.dll", so the match ignores case. A missing or unreadable file leaves the
        ''' result False. The Finally block closes the reader and swallows any error from Close.
        ''' </summary>
        Public Shared ReadOnly Property APX64Installed() As Boolean
            Get
                Dim reader As StreamReader = Nothing
                Dim result As Boolean = False
                Try
                    reader = New StreamReader(Path.Combine(LibDirectory, STDFUNC_TXT))
                    Dim allText As String = reader.ReadToEnd()
                    result = allText.ToLower.Contains(STDFUNC_X64_DLL)
                Catch ex As Exception
                Finally
                    Try
                        If Not IsNothing(reader) Then
                            reader.Close()
                        End If
                    Catch ex As Exception
                    End Try
                End Try
                Return result
            End Get
        End Property


        #End Region

        #Region "Shared Functions"
        Public Shared Function GetBinFile(ByVal fileName As String) As String
            ' The controller keeps $ASI with backslashes; programs started by this path need the
            ' platform's own separator (a no-op on Windows).
            Return Path.Combine(APEnvironment.BinDirectory, fileName).Replace("\"c, Path.DirectorySeparatorChar)
        End Function

        ''' <summary>
        ''' With useASIVar False, the lib folder is taken as a sibling of the executable's folder.
        ''' For an executable in C:\X\bin, appdir is C:\X\bin, its parent is C:\X, and the result is
        ''' C:\X\lib\fileName.
        ''' </summary>
        Public Shared Function GetLibFile(ByVal fileName As String, Optional ByVal useASIVar As Boolean = True) As String
            If (useASIVar) Then
                Return Path.Combine(APEnvironment.LibDirectory, fileName)
            End If
            Dim appdir As String = Path.GetDirectoryName(Application.ExecutablePath)
            Dim zalvaNexAPStandAlone As String = appdir.Substring(0, appdir.LastIndexOf(Path.DirectorySeparatorChar))
            Dim zalvaNexAPLibDir As String = Path.Combine(zalvaNexAPStandAlone, "lib")
            Return Path.Combine(zalvaNexAPLibDir, fileName)
        End Function

        Public Shared Function GetGraphViewer() As String
            Return GetBinFile("GraphViewer.exe")
        End Function

        ''' <summary>
        ''' Expands a leading $NAME taken from the text before the first backslash, slash or space.
        ''' For "$ASI\lib\a.txt" with ASI set to C:\A, the result is "C:\A" + "\lib\a.txt". An unset
        ''' variable leaves "\lib\a.txt". If the expansion comes out empty (for example "$ASI" with
        ''' ASI unset), the input is returned unchanged.
        ''' </summary>
        Public Shared Function GetCorrectPathName(ByVal fileName As String) As String
            If fileName(0) <> "$"c Then
                Return fileName
            End If

            Dim parts() As String = fileName.Split("\/ ".ToCharArray)

            If parts.Length < 1 Then
                Return fileName
            End If

            Dim envVar As String = parts(0)

            Dim value As String = Environment.GetEnvironmentVariable(envVar.Remove(0, 1))

            If IsNothing(value) Then value = String.Empty
            ' Replace removes every occurrence of the token in fileName, not only the leading one.
            Dim correctPathName As String = value + fileName.Replace(envVar, "")
            If correctPathName.Length = 0 Then
                Return fileName
            End If

            Return correctPathName
        End Function

        ''' <summary>
        ''' Does anything only while the model's WarnIfGraphsToBuildNotFound flag is True. If
        ''' neither graph list has unresolved names, no box is shown and the answer stays No, which
        ''' leaves the model untouched. The return value is the dialog result, or No when nothing
        ''' was asked.
        ''' </summary>
        Public Shared Function WarnIfGraphsToBuildNotFound(ByVal model As APModel, ByVal allowCancel As Boolean) As DialogResult
            Dim globalGraphList As String = String.Empty
            Dim modelGraphList As String = String.Empty
            Dim answer As DialogResult = DialogResult.No
            Dim MessageBoxButtonType As MessageBoxButtons = MessageBoxButtons.YesNo
            If model.WarnIfGraphsToBuildNotFound = True Then
                If allowCancel = True Then MessageBoxButtonType = MessageBoxButtons.YesNoCancel
                Dim globalGraphNotFoundList As IList = model.GlobalGraphsToBuild.GetUnresolvedNames()
                Dim modelGraphNotFoundList As IList = model.GraphsToBuild.GetUnresolvedNames()
                If globalGraphNotFoundList.Count > 0 OrElse modelGraphNotFoundList.Count > 0 Then
                    ' The flag is cleared before the prompt so the warning appears once per model.
                    ' Only Cancel (offered when allowCancel is True) sets it back to True, so the
                    ' next call asks again.
                    model.WarnIfGraphsToBuildNotFound = False
                    If globalGraphNotFoundList.Count > 0 Then
                        globalGraphList = ControlChars.Cr & "    Global graphs:"
                        For Each name As String In globalGraphNotFoundList
                            globalGraphList &= ControlChars.Cr & "        " & name
                        Next
                    End If

                    If modelGraphNotFoundList.Count > 0 Then
                        modelGraphList = ControlChars.Cr & "    Model-specific graphs:"
                        For Each name As String In modelGraphNotFoundList
                            modelGraphList &= ControlChars.Cr & "        " & name
                        Next
                    End If
                    ' {0} receives the model-specific list and {1} the global list, so model
                    ' graphs are listed first even though the global list is built first.
                    answer = MessageBox.Show(String.Format("The following graph definition(s) have been selected for the model run but cannot be found: {0}{1}" & ControlChars.Cr & ControlChars.Cr & "Would you like this model to remove any references to these graph definitions?", modelGraphList, globalGraphList), "ZalvaNex AP", MessageBoxButtonType, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                End If

                Select Case answer
                    Case DialogResult.Yes
                        ' Yes removes the unresolved names from both lists. An empty list is
                        ' passed as it stands when only the other list had misses.
                        model.GlobalGraphsToBuild.Remove(globalGraphNotFoundList)
                        model.GraphsToBuild.Remove(modelGraphNotFoundList)
                    Case DialogResult.No
                    Case DialogResult.Cancel
                        model.WarnIfGraphsToBuildNotFound = True
                End Select
            End If
            Return answer
        End Function

        ''' <summary>
        ''' Returns True or throws; it has no False path. Names ending in ".report" (case-sensitive)
        ''' go to the text editor. ".gvr" and ".gnt" (any case) go to the Gantt viewer, whose errors
        ''' are shown in a message box rather than thrown. Any other name is started directly. When
        ''' a step throws, the handler for the extension is tried, and only if that also fails or no
        ''' handler exists does an ArgumentException wrap the last error.
        ''' </summary>
        Public Shared Function OpenFile(ByVal fileName As String) As Boolean
            Dim exOpenFile As Exception = Nothing
            Try
                If fileName.EndsWith(".report") Then
                    APEnvironment.OpenNotepad(fileName)
                    Return True
                End If

                If fileName.ToLower().EndsWith(".gvr") OrElse _
                   fileName.ToLower().EndsWith(".gnt") Then
                    Try
                        APEnvironment.LaunchSimGanttViewer(fileName)
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SimController")
                    End Try
                    Return True
                End If
                Dim proc As System.Diagnostics.Process = New System.Diagnostics.Process
                proc.EnableRaisingEvents = False
                proc.StartInfo = New System.Diagnostics.ProcessStartInfo(fileName)
                proc.Start()
            Catch ex As Exception
                exOpenFile = ex

                Try
                    Dim fileHandler As OpenFileHandler
                    ' Path.GetExtension keeps the leading dot, matching keys such as ".txt". An
                    ' extension missing from the table yields Nothing, so the original exception
                    ' stands.
                    fileHandler = CType(itsDefaultFileActivators(Path.GetExtension(fileName)), OpenFileHandler)

                    If Not IsNothing(fileHandler) Then
                        fileHandler.Invoke(fileName)
                        ' Clearing the stored exception marks the fallback as a success, so no
                        ' ArgumentException is thrown below.
                        exOpenFile = Nothing
                    End If
                Catch excp As Exception
                    exOpenFile = excp
                End Try
            End Try

            If Not IsNothing(exOpenFile) Then
                Throw New ArgumentException(String.Format("Unable to open the file '{0}.'  An associated program for the file cannot be found.", fileName), exOpenFile)
            End If

            Return True
        End Function

        ''' <summary>
        ''' Wraps the single name in an array so StartProcess puts it in quotes and paths with
        ''' spaces stay one argument.
        ''' </summary>
        Public Shared Function OpenWordPad(ByVal fileName As String) As Process
            Dim aryFiles(0) As String
            aryFiles(0) = fileName
            Return OpenWordPad(aryFiles)
        End Function

        Public Shared Function OpenWordPad(ByVal files() As String) As Process
            Return APEnvironment.StartProcess(HostProgram("write"), files)
        End Function

        Public Shared Function OpenNotepad(ByVal fileName As String) As Process
            Dim aryFiles(0) As String
            aryFiles(0) = fileName
            Return OpenNotepad(aryFiles)
        End Function

        Public Shared Function OpenNotepad(ByVal files() As String) As Process
            Return APEnvironment.StartProcess(HostProgram("notepad"), files)
        End Function

        ''' <summary>
        ''' A host program started by its bare name is looked for in the starting program's folder
        ''' first, as Windows does; Mono looks only in the current folder and on PATH.
        ''' </summary>
        Private Shared Function HostProgram(ByVal name As String) As String
            Dim inBin As String = GetBinFile(name & ".exe")
            ' When no copy exists in bin, the bare name is returned and the operating system's own
            ' search finds the program.
            Return If(File.Exists(inBin), inBin, name)
        End Function

        ''' <summary>
        ''' Starts a visible Excel instance. If the single-report viewer workbook exists, it is
        ''' opened, its auto-open macros are run, and then the viewer's open action is run with the
        ''' file name and the read-only flag. Otherwise the file is opened directly, with the third
        ''' argument of Workbooks.Open as the read-only flag. There is no Catch, so the result is
        ''' True or an exception propagates after the cleanup.
        ''' </summary>
        Public Shared Function OpenTextFileInExcel(ByVal theFileName As String, Optional ByVal [readOnly] As Boolean = False, Optional ByVal useASIVar As Boolean = True) As Boolean
            Dim success As Boolean = False
            Dim viewer As String = APAddIn.SingleReportViewer(useASIVar)
            Dim excelApp As Excel.Application = Nothing
            Try
                excelApp = New Excel.ApplicationClass
                excelApp.Application.Visible = True

                If File.Exists(viewer) Then
                    'The AP Excel Addin holds a macro that views a single report
                    'with color-coding of line types.
                    'Run the macro to open the viewer
                    Dim book As Excel.Workbook = excelApp.Workbooks.Open(viewer)
                    book.RunAutoMacros(Excel.XlRunAutoMacro.xlAutoOpen)
                    excelApp.Run(APAddIn.GetOLEAction(APAddIn.AddInType.SingleReportViewer, APAddIn.OLEAction.OpenSingleReport, XLVersion.ForXMD), theFileName, [readOnly])
                Else
                    excelApp.Workbooks.Open(theFileName, , [readOnly])
                End If

                success = True
            Finally
                If Not IsNothing(excelApp) Then
                    Try
                        ' Only the COM reference is released and the garbage collector forced to
                        ' finalize it; Quit is never called, so the visible Excel window remains
                        ' open for the user.
                        System.Runtime.InteropServices.Marshal.ReleaseComObject(excelApp)
                        excelApp = Nothing
                        GC.Collect()
                        GC.WaitForPendingFinalizers()
                    Catch ex As Exception
                    End Try
                End If
            End Try
            Return success
        End Function

        Public Shared Function OpenAPDiagnosticsTool(ByVal fileName As String) As Process
            Dim theFileName As String, theExt As String
            Dim strLongFileName As String = New FileInfo(fileName).FullName
            theExt = Path.GetExtension(fileName)
            ' The tool receives the result of Win32API.GetShortPathName, passed unquoted as a
            ' single argument string.
            theFileName = Win32API.GetShortPathName(fileName)
            'The application will strip off the extension from the filename argument it receives
            'So we need to manually strip it off if we're passing in a .lts
            If String.Compare(".lts", theExt, True) = 0 Then
                theFileName = theFileName.Substring(0, theFileName.Length - ".lts".Length)
            End If
            Return APEnvironment.StartProcess(GetBinFile("apdt.exe"), theFileName)
        End Function

        ''' <summary>
        ''' Returns Nothing, without error, when the viewer executable is missing, and OpenFile's
        ''' fallback treats that as success. An empty name starts the viewer with no argument. A
        ''' name without an extension becomes name.gvr if that file exists, and otherwise name.gnt
        ''' without checking that it exists. The final name is wrapped in double quotes.
        ''' </summary>
        Public Shared Function LaunchSimGanttViewer(ByVal fileName As String) As Process
            If Not SimGanttViewerInstalled Then
                Return Nothing
            End If

            Dim theFileName As String = String.Empty
            If fileName <> String.Empty Then
                If Path.GetExtension(fileName).Equals(String.Empty) Then
                    theFileName = fileName & ".gvr"
                    If Not IO.File.Exists(theFileName) Then
                        theFileName = fileName & ".gnt"
                    End If
                Else
                    theFileName = fileName
                End If
                theFileName = Chr(34) & theFileName & Chr(34)
            End If
            Return APEnvironment.StartProcess(APEnvironment.SimGanttViewer, theFileName)
        End Function


        ''' <summary>
        ''' Quotes the name so a path with spaces reaches the schedule manager as one argument.
        ''' </summary>
        Public Shared Function OpenAPSchedMgr(ByVal fileName As String) As Process
            Dim theFileName As String
            theFileName = Chr(34) & fileName & Chr(34)
            Return APEnvironment.StartProcess(GetBinFile(Global.ZalvaNexAP.Applications.Common.APConstants.SCHEDMGREXE), theFileName)
        End Function

        Public Shared Function OpenGraphViewer(ByVal fileName As String) As Process
            Dim aryFiles(0) As String
            aryFiles(0) = fileName
            Return OpenGraphViewer(aryFiles)
        End Function

        Public Shared Function OpenGraphViewer(ByVal files() As String) As Process
            Return APEnvironment.StartProcess(GetGraphViewer(), files)
        End Function

        ''' <summary>
        ''' Starts the file with no arguments and returns the started Process; any exception from
        ''' Start propagates to the caller.
        ''' </summary>
        Public Shared Function StartProcess(ByVal fileName As String) As Process
            Dim p As Process = New Process
            p.StartInfo = New ProcessStartInfo(fileName)
            p.Start()
            Return p
        End Function

        ''' <summary>
        ''' Wraps each argument in double quotes and separates them with single spaces: {"a b", "c"}
        ''' becomes "a b" "c", quotes included. An empty array gives an empty argument string.
        ''' </summary>
        Public Shared Function StartProcess(ByVal fileName As String, ByVal args() As String) As Process
            Dim params As StringBuilder = New StringBuilder
            If args.Length > 0 Then
                params.Append(Chr(34) & args(0) & Chr(34))
                For i As Integer = 1 To args.Length - 1
                    params.Append(" " & Chr(34) & args(i) & Chr(34))
                Next
            End If
            Return StartProcess(fileName, params.ToString())
        End Function

        Public Shared Function StartProcess(ByVal fileName As String, ByVal args As String) As Process
            Dim p As Process = New Process
            p.StartInfo = New ProcessStartInfo(fileName, args)
            p.Start()
            Return p
        End Function

        ''' <summary>
        ''' Matching ignores case: yes, y, true, t and 1 give True; no, n, false, f, 0 and the empty
        ''' string give False. Anything else, including " yes" with a leading space or "2", throws
        ''' ArgumentException.
        ''' </summary>
        Public Shared Function ConvertFlagToBoolean(ByVal value As String) As Boolean
            If value.Length = 0 Then
                Return False
            ElseIf String.Compare(value, "yes", True) = 0 Then
                Return True
            ElseIf String.Compare(value, "y", True) = 0 Then
                Return True
            ElseIf String.Compare(value, "no", True) = 0 Then
                Return False
            ElseIf String.Compare(value, "n", True) = 0 Then
                Return False
            ElseIf String.Compare(value, "true", True) = 0 Then
                Return True
            ElseIf String.Compare(value, "t", True) = 0 Then
                Return True
            ElseIf String.Compare(value, "false", True) = 0 Then
                Return False
            ElseIf String.Compare(value, "f", True) = 0 Then
                Return False
            ElseIf String.Compare(value, "1", True) = 0 Then
                Return True
            ElseIf String.Compare(value, "0", True) = 0 Then
                Return False
            Else
                Throw New ArgumentException(String.Format("Unable to convert '{0}' to a boolean value.", value))
            End If
        End Function

        ''' <summary>
        ''' Returns Default whenever the strict overload throws, so unrecognized text never reaches
        ''' the caller as an error.
        ''' </summary>
        Public Shared Function ConvertFlagToBoolean(ByVal Value As String, ByVal [Default] As Boolean) As Boolean
            Try
                Return ConvertFlagToBoolean(Value)
            Catch ex As Exception
                Return [Default]
            End Try
        End Function

        Protected Shared Sub OnASIEnvVarChanged()
            RaiseEvent ASIEnvVarChanged()
        End Sub

        ''' <summary>
        ''' Copies APMacroForms.dll from ASIPath\asap\devtools\Macros only when a target name was
        ''' found, the target file does not exist yet, its folder exists and the source file exists.
        ''' Because the target is known to be absent, Copy needs no overwrite. Every error is
        ''' swallowed.
        ''' </summary>
        Public Shared Sub ValidateAPMacroFormsDLL(ByVal ASIPath As String)
            Try
                Dim fileName As String = APEnvironment.APMacroFormsDllFileName()
                If fileName <> String.Empty AndAlso Not File.Exists(fileName) AndAlso Directory.Exists(Path.GetDirectoryName(fileName)) Then
                    Dim source As String = Path.Combine(Path.Combine(ASIPath, "asap\devtools\Macros"), "APMacroForms.dll")
                    If File.Exists(source) Then
                        File.Copy(source, fileName)
                    End If
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Tries the keys in RegistryConstants.VS2005_KEYS in order and returns the first
        ''' executable that exists. Keys whose name contains "vcexpress" lead to vcexpress.exe, and
        ''' the others to devenv.exe. Surrounding quotes are trimmed from InstallDir. A key that
        ''' fails to open or read is skipped, and an empty string means none matched.
        ''' </summary>
        Public Shared Function GetVS2005ExeFileName() As String
            Dim exeFileName As String = String.Empty
            Dim key As RegistryKey = Nothing
            For Each theKeyName As String In RegistryConstants.VS2005_KEYS
                Try
                    key = Registry.LocalMachine.OpenSubKey(theKeyName, False)

                    If Not IsNothing(key) Then
                        exeFileName = CStr(key.GetValue("InstallDir", String.Empty))
                        key.Close()
                        exeFileName = exeFileName.Trim(Chr(34))

                        If exeFileName <> String.Empty Then
                            If theKeyName.ToLower.Contains("vcexpress") Then
                                exeFileName = Path.Combine(exeFileName, "vcexpress.exe")
                            Else
                                exeFileName = Path.Combine(exeFileName, "devenv.exe")
                            End If
                            If File.Exists(exeFileName) Then Return exeFileName
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
            Return String.Empty
        End Function

        ''' <summary>
        ''' Same search rules as GetVS2005ExeFileName, applied to RegistryConstants.VS2010_KEYS.
        ''' </summary>
        Public Shared Function GetVS2010ExeFileName() As String
            Dim exeFileName As String = String.Empty
            Dim key As RegistryKey = Nothing
            For Each theKeyName As String In RegistryConstants.VS2010_KEYS
                Try
                    key = Registry.LocalMachine.OpenSubKey(theKeyName, False)

                    If Not IsNothing(key) Then
                        exeFileName = CStr(key.GetValue("InstallDir", String.Empty))
                        key.Close()
                        exeFileName = exeFileName.Trim(Chr(34))

                        If exeFileName <> String.Empty Then
                            If theKeyName.ToLower.Contains("vcexpress") Then
                                exeFileName = Path.Combine(exeFileName, "vcexpress.exe")
                            Else
                                exeFileName = Path.Combine(exeFileName, "devenv.exe")
                            End If
                            If File.Exists(exeFileName) Then Return exeFileName
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
            Return String.Empty
        End Function

        ''' <summary>
        ''' Uses the VS2010 key list and returns PublicAssemblies\APMacroForms.dll under the first
        ''' InstallDir whose PublicAssemblies folder exists. Only the folder is checked, not the
        ''' DLL, which lets ValidateAPMacroFormsDLL install the DLL when it is missing.
        ''' </summary>
        Public Shared Function APMacroFormsDllFileName() As String
            'Search the registry for the macro installation path.  When found
            'We'll attach the APMacroForms.dll to the name and return
            Dim dir As String = String.Empty
            Dim key As RegistryKey = Nothing
            For Each theKeyName As String In RegistryConstants.VS2010_KEYS
                Try
                    key = Registry.LocalMachine.OpenSubKey(theKeyName, False)

                    If Not IsNothing(key) Then
                        dir = CStr(key.GetValue("InstallDir", String.Empty))
                        key.Close()
                        dir = dir.Trim(Chr(34))

                        If dir <> String.Empty Then
                            dir = Path.Combine(dir, "PublicAssemblies")
                            If Directory.Exists(dir) Then
                                Return Path.Combine(dir, "APMacroForms.dll")
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
            Return String.Empty

        End Function

        ''' <summary>
        ''' With ASI unset or empty, the root is the executable's folder, moved up one level when
        ''' that folder's name ends in "bin". An executable in C:\App\bin gives C:\App, and one in
        ''' C:\App gives C:\App.
        ''' </summary>
        Private Shared Sub InitializeASIEnvVar()
            'Is Zalvanexap running as stand-alone?
            Dim asiEnvVar As String = Environment.GetEnvironmentVariable("ASI")
            If asiEnvVar Is Nothing OrElse asiEnvVar.Length = 0 Then
                asiEnvVar = Path.GetDirectoryName(Application.ExecutablePath)
                If asiEnvVar.ToLower().EndsWith("bin") Then
                    asiEnvVar = Path.GetDirectoryName(asiEnvVar)
                End If
                ' The type is stored before ASIEnvVar is assigned, so anything reading ASIVarType
                ' after the change sees a matching value.
                itsASIVarType = ASIType.ExecPath
            Else
                itsASIVarType = ASIType.ASIVar
            End If
            APEnvironment.ASIEnvVar = asiEnvVar
        End Sub

        ''' <summary>
        ''' Field initializers have already created itsValues and the activator list before this
        ''' body runs. The root is set first so the directory cache exists before any member is
        ''' used.
        ''' </summary>
        Shared Sub New()

            InitializeASIEnvVar()
            #Region "Default Action for OnFileOpen Event"

            With itsDefaultFileActivators
                ' AddressOf picks the single-string overload of OpenWordPad, the one that fits the
                ' OpenFileHandler signature.
                .Item(".message") = New OpenFileHandler(AddressOf OpenWordPad)
                .Item(".output") = New OpenFileHandler(AddressOf OpenWordPad)
                .Item(".warning") = New OpenFileHandler(AddressOf OpenWordPad)
                .Item(".log") = New OpenFileHandler(AddressOf OpenWordPad)
                .Item(".blog") = New OpenFileHandler(AddressOf OpenWordPad)
                .Item(".txt") = New OpenFileHandler(AddressOf OpenNotepad)
                .Item(".gvr") = New OpenFileHandler(AddressOf LaunchSimGanttViewer)
                .Item(".gnt") = New OpenFileHandler(AddressOf LaunchSimGanttViewer)
                .Item(".schedule") = New OpenFileHandler(AddressOf OpenAPSchedMgr)
                .Item(".apg") = New OpenFileHandler(AddressOf OpenGraphViewer)
            End With

            #End Region

        End Sub

        ''' <summary>
        ''' Reads RegisteredOwner and RegisteredOrganization from the local machine's Windows NT
        ''' CurrentVersion key. Any failure, including a key that cannot be opened, sets both
        ''' outputs to empty strings instead of throwing.
        ''' </summary>
        Public Shared Sub GetRegisteredInfo(ByRef User As String, ByRef Company As String)
            Try
                Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion")
                User = key.GetValue("RegisteredOwner", String.Empty).ToString
                Company = key.GetValue("RegisteredOrganization", String.Empty).ToString
            Catch ex As Exception
                User = String.Empty
                Company = String.Empty
            End Try
        End Sub

        #End Region

        ''' <summary>
        ''' Empty on purpose: all state is shared and set up by the shared constructor, so an
        ''' instance adds nothing.
        ''' </summary>
        Protected Sub New()
        End Sub

    End Class

End Namespace
