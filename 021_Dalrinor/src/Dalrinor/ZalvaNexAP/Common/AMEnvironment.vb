' Keeps a shared, sorted list of AMExecutable entries and tracks which one is selected.
' OnAutoModSelectionChange is raised whenever that selection changes, and every launch method
' reads its program paths from the current selection. LaunchAutoMod writes a command script that
' first calls the selection's AModSetFileName and then the action line built by
' AMCommands.GetCommandString, and starts that script for some actions. Other methods read version
' text from files, start utility programs, and find report files, which are opened in Notepad or
' through an Excel viewer workbook. The list, the selection, the backup flag and the default model
' directory are shared state held in Shared fields.
Option Explicit On 

Imports System
Imports System.Runtime.InteropServices.Marshal
Imports System.IO
Imports System.Collections
Imports System.Diagnostics
Imports System.Windows.Forms

Namespace Dalrinor.ZalvaNexAP.Common
Public Class AMEnvironment

#Region " Public Declarations "

    ''' <summary>
    ''' Signature of the selection-change event; it carries no arguments, so handlers read
    ''' SelectedAutoMod themselves to see the new choice.
    ''' </summary>
    Public Delegate Sub OnAutoModChangeDelegate()

    ''' <summary>
    ''' Raised by the SelectedAutoMod setter, and also by its getter when an empty selection is
    ''' filled in from the list. Because the event is Shared, a handler stays attached until it is
    ''' removed explicitly.
    ''' </summary>
    Public Shared Event OnAutoModSelectionChange As OnAutoModChangeDelegate

    ''' <summary>
    ''' Actions passed to LaunchAutoMod. AutoStat and BuildAndRun have no switch string of their
    ''' own: BuildAndRun is written as a Build line followed by a Run line.
    ''' </summary>
    Public Enum AMAction
        Edit = 0
        Import
        Run
        NewModel
        AutoStat
        Build
        BuildAndRun
    End Enum

    Public NotInheritable Class AMCommands
        Public Const [CALL] = "call "

        ''' <summary>
        ''' A Run switch string is built as " -" followed by letters. A named run also adds a space
        ''' and the run name after the letters.
        ''' </summary>
        Private Const BEGIN_COMMAND = " -"
        Private Const END_COMMAND = " "

        Private Const BUILD = "b"
        Private Const QUIT = "q"
        Private Const WINDOWLESS = "w"
        Private Const NAMED_RUN = "r"
        Private Const STANDARD_REPORTS = "R"
        Private Const NO_INTERACTION = "i"
        Private Const IMPORT = "i"
        Private Const EXPORT = "e"

        ''' <summary>
        ''' Returns the switch text that goes between the quoted program path and the quoted model
        ''' name. Edit gives a single space, Import " -i ", NewModel " -weq " and Build " -bq ".
        ''' Actions with no Case, such as AutoStat and BuildAndRun, give an empty string.
        ''' </summary>
        Public Shared Function GetCommandString(ByVal theModel As AMModel, ByVal theAction As AMEnvironment.AMAction) As String
            Dim aTempString As String = String.Empty

            Select Case theAction
                Case AMEnvironment.AMAction.Edit
                    aTempString = END_COMMAND

                Case AMEnvironment.AMAction.Import
                    aTempString = " -i "

                Case AMEnvironment.AMAction.NewModel
                    aTempString = " -weq "

                Case AMEnvironment.AMAction.Build
                    aTempString = " -bq "

                ' Example: RunWindowless set, named runs supported and RunName "Base" gives " -wr
                ' Base". When not windowless, no interaction and no named-run support apply,
                ' nothing follows " -" and the result becomes empty.
                Case AMEnvironment.AMAction.Run
                    aTempString = BEGIN_COMMAND

                    ' The windowless flag wins over the no-interaction flag, so at most one of
                    ' them is added.
                    If theModel.RunWindowless Then
                        aTempString &= WINDOWLESS
                    ElseIf theModel.RunWithoutInteraction Then
                        aTempString &= NO_INTERACTION
                    End If
                    ' Reading SelectedAutoMod here can fill in an empty selection and raise the
                    ' selection event.
                    If SelectedAutoMod.SupportsNamedRuns Then
                        If theModel.RunName <> String.Empty Then
                            aTempString &= NAMED_RUN & " " & theModel.RunName
                        Else
                            aTempString &= STANDARD_REPORTS
                        End If
                    End If

                    If aTempString = BEGIN_COMMAND Then
                        aTempString = String.Empty
                    End If
            End Select

            Return aTempString
        End Function

    End Class

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Kept sorted after every add, which is why "last entry" is the fallback choice in
    ''' SelectedAutoMod and RemoveSelectedAutoMod. Entries in the list are unique by
    ''' case-insensitive FileName.
    ''' </summary>
    Private Shared MyAutoModList As New ArrayList
    ''' <summary>
    ''' Starts as a placeholder with an empty FileName. The getter reads that empty name as "nothing
    ''' chosen yet".
    ''' </summary>
    Private Shared MySelectedAutoMod As AMExecutable = New AMExecutable(String.Empty)
    ''' <summary>
    ''' Read by LaunchAutoMod to decide whether a model is backed up before Import.
    ''' </summary>
    Private Shared MyAutoModBackupFlag As Boolean = False

    Public Shared Property SelectedAutoMod() As AMExecutable
        Get
            SyncLock MyAutoModList
                SyncLock MySelectedAutoMod
                    ' Lazy selection: when nothing has been chosen and the list has entries, the
                    ' last entry of the sorted list becomes the selection and the event is raised.
                    If MySelectedAutoMod.FileName = String.Empty AndAlso MyAutoModList.Count > 0 Then
                        MySelectedAutoMod = MyAutoModList(MyAutoModList.Count - 1)
                        RaiseEvent OnAutoModSelectionChange()
                    End If
                    Return MySelectedAutoMod
                End SyncLock
            End SyncLock
        End Get
        Set(ByVal Value As AMExecutable)
            SyncLock MyAutoModList
                ' An equal FileName (compared case-sensitively here) leaves the selection alone
                ' and raises no event. Any other value replaces it and raises the event.
                If IsNothing(Value) = False AndAlso IsNothing(MySelectedAutoMod) Then
                    '(value is nothing and myselectedautomod is nothing is just a startup condition
                ElseIf Value.FileName = MySelectedAutoMod.FileName Then
                    'If the new value is the same as the old value, do not change it.
                    Exit Property
                End If
                MySelectedAutoMod = Value
                RaiseEvent OnAutoModSelectionChange()
            End SyncLock
        End Set
    End Property


    ''' <summary>
    ''' Returns True only when the entry was added. An empty FileName, a Version of "&lt;None&gt;"
    ''' or "&lt;Unknown&gt;" (the text GetVersionFromFile returns on failure), or a FileName already
    ''' in the list ignoring case all give False and leave the list unchanged.
    ''' </summary>
    Public Shared Function AddAutoMod(ByVal theAutoMod As AMExecutable, Optional ByVal theIsSelectedFlag As Boolean = False) As Boolean
        Dim aRetVal As Boolean = False

        SyncLock MyAutoModList
            If theAutoMod.FileName <> String.Empty AndAlso theAutoMod.Version <> "<None>" AndAlso theAutoMod.Version <> "<Unknown>" Then
                'Check to see if the apmod is already in the list
                For Each tempAutoMod As AMExecutable In MyAutoModList
                    If tempAutoMod.FileName.ToLower = theAutoMod.FileName.ToLower Then
                        Return False
                    End If
                Next

                'add the autoMod to the list
                MyAutoModList.Add(theAutoMod)
                aRetVal = True
                ' ArrayList.Sort uses the default comparer, so AMExecutable must be comparable.
                ' The order it defines decides which entry counts as last.
                MyAutoModList.Sort()

                If theIsSelectedFlag Then
                    ' Goes through the property setter so the selection event is raised, unless
                    ' this entry's FileName already equals the current one.
                    SelectedAutoMod = theAutoMod
                End If
            End If
        End SyncLock

        Return aRetVal

    End Function

    ''' <summary>
    ''' Does nothing when the list has one entry or fewer, so the list is never emptied. The first
    ''' entry whose FileName matches the selection ignoring case is removed, then the last remaining
    ''' entry is selected.
    ''' </summary>
    Public Shared Sub RemoveSelectedAutoMod()
        SyncLock MyAutoModList
            If MySelectedAutoMod.FileName <> String.Empty AndAlso MyAutoModList.Count > 1 Then
                Dim i As Integer
                For i = 0 To MyAutoModList.Count - 1
                    If DirectCast(MyAutoModList(i), AMExecutable).FileName.ToLower = MySelectedAutoMod.FileName.ToLower Then
                        MyAutoModList.RemoveAt(i)
                        Exit For
                    End If
                Next

                SelectedAutoMod = MyAutoModList(MyAutoModList.Count - 1)
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns the live shared list, not a copy. The lock covers only the return, so callers that
    ''' change or enumerate it are outside the lock.
    ''' </summary>
    Public Shared ReadOnly Property AutoModList() As ArrayList
        Get
            SyncLock MyAutoModList
                Return MyAutoModList
            End SyncLock
        End Get
    End Property

    Public Shared Property AutoModBackup() As Boolean
        Get
            Return MyAutoModBackupFlag
        End Get
        Set(ByVal Value As Boolean)
            MyAutoModBackupFlag = Value
        End Set
    End Property

    ''' <summary>
    ''' The three version getters differ only in which file they read. Each returns
    ''' "&lt;Unknown&gt;" when no version can be read.
    ''' </summary>
    Public Shared Function GetARCVersion(ByVal theBasePath As String) As String
        Return GetVersionFromFile(AMPath.GetAMOFileName(theBasePath))
    End Function

    Public Shared Function GetDIRVersion(ByVal theBasePath As String) As String
        Return GetVersionFromFile(AMPath.GetVERFileName(theBasePath))
    End Function

    Public Shared Function GetAVWVersion(ByVal theFileName As String) As String
        Return GetVersionFromFile(theFileName)
    End Function

    ''' <summary>
    ''' Two layouts are read. When the first line splits into exactly two tokens, the second token
    ''' is the version and the second token of the next line is the build. When it splits into more,
    ''' each token containing "version" or "build" takes the token after it.
    ''' </summary>
    Private Shared Function GetVersionFromFile(ByVal theFileName As String) As String
        Dim aVersion As String = String.Empty
        Dim aFile As StreamReader = Nothing
        Dim aVersionString As String = String.Empty
        Dim aBuildString As String = String.Empty

        Try
            If File.Exists(theFileName) Then
                aFile = New StreamReader(theFileName)
                ' Split with no arguments splits on whitespace, so a line such as "Version 12.3"
                ' gives two tokens.
                Dim aStringArray() As String = aFile.ReadLine.Split()
                If aStringArray.Length = 2 Then
                    aVersionString = aStringArray(1)
                    aStringArray = aFile.ReadLine.Split()
                    If aStringArray.Length > 1 Then
                        aBuildString = aStringArray(1)
                    End If
                ElseIf aStringArray.Length > 2 Then
                    Dim i As Integer
                    For i = 0 To aStringArray.Length - 2
                        If aStringArray(i).ToLower.IndexOf("version") >= 0 Then
                            aVersionString = aStringArray(i + 1)
                        ElseIf aStringArray(i).ToLower.IndexOf("build") >= 0 Then
                            aBuildString = aStringArray(i + 1)
                        End If
                    Next
                End If
                If aVersionString <> String.Empty Then
                    ' A version text that Version cannot parse throws; the exception is caught
                    ' below and the result becomes "<Unknown>".
                    Dim v As New Version(aVersionString)

                    ' AndAlso binds tighter than OrElse, so this is 12.4 or later within major 12,
                    ' or any major above 12. Example: version "12.5" with build "12.5.2" gives
                    ' "12.5.2", while version "12.3" with build "4567" gives "12.3 (4567)".
                    If v.Major = 12 AndAlso v.Minor >= 4 OrElse v.Major > 12 Then 'AutoMod 12.4
                        If aBuildString.StartsWith(aVersionString) Then
                            aVersion = aBuildString
                        Else
                            aVersion = aVersionString
                        End If
                    ElseIf aBuildString <> String.Empty Then
                        aVersion = aVersionString & " (" & aBuildString & ")"
                    End If
                End If
            End If
        Catch ex As Exception
        Finally
            Try
                ' aFile is Nothing when the file does not exist; the resulting exception is
                ' swallowed.
                aFile.Close()
            Catch ex As Exception
            End Try
        End Try

        If aVersion = String.Empty Then
            aVersion = "<Unknown>"
        End If

        Return aVersion

    End Function

    ''' <summary>
    ''' Returns False only when writing the script fails, after an error message box. Otherwise it
    ''' returns True, whether or not the script was started here.
    ''' </summary>
    Public Shared Function LaunchAutoMod(ByVal theModel As AMModel, ByVal theAction As AMAction, Optional ByVal theResultsPath As String = "") As Boolean
        Dim aCmdFile As String = AMPath.GetCMDFileName(theModel, theAction)
        Dim aFile As StreamWriter = Nothing
        Dim aWindowStyle As Boolean = True

        Try
            aFile = New StreamWriter(aCmdFile)

            ' The script first calls the selected executable's AModSetFileName, so the lines
            ' written after it run in the same command session.
            aFile.WriteLine("call " & QUOTE & SelectedAutoMod.AModSetFileName & QUOTE)
            Select Case theAction
                Case AMAction.Edit
                    aFile.WriteLine(QUOTE & SelectedAutoMod.FileName & QUOTE & AMCommands.GetCommandString(theModel, theAction) & QUOTE & theModel.Name & QUOTE)
                Case AMAction.Import
                    ' A backup is taken before the script is even written, and only when both the
                    ' shared AutoModBackup flag and the model ask for it.
                    If AutoModBackup AndAlso theModel.ImportRequiresBackup Then
                        Dim aBackup As New AutoModBackup
                        aBackup.BackupModel(theModel)
                    End If
                    aFile.WriteLine(QUOTE & SelectedAutoMod.FileName & QUOTE & AMCommands.GetCommandString(theModel, theAction) & QUOTE & theModel.Name & QUOTE)
                Case AMAction.NewModel
                    ' The model's folder must exist before the script can point a new model into
                    ' it.
                    If Directory.Exists(Path.GetDirectoryName(theModel.PathName)) = False Then
                        Directory.CreateDirectory(Path.GetDirectoryName(theModel.PathName))
                    End If
                    aFile.WriteLine(QUOTE & SelectedAutoMod.FileName & QUOTE & AMCommands.GetCommandString(theModel, theAction) & QUOTE & theModel.Name & QUOTE)
                    aWindowStyle = False
                Case AMAction.Build
                    aFile.WriteLine(QUOTE & SelectedAutoMod.FileName & QUOTE & AMCommands.GetCommandString(theModel, theAction) & QUOTE & theModel.Name & QUOTE)
                    aWindowStyle = False
                Case AMAction.Run, AMAction.BuildAndRun
                    If theAction = AMAction.BuildAndRun Then
                        aFile.WriteLine(QUOTE & SelectedAutoMod.FileName & QUOTE & AMCommands.GetCommandString(theModel, AMAction.Build) & QUOTE & theModel.Name & QUOTE)
                    End If

                    ' The run line starts the model's own built executable, PathName plus ".exe",
                    ' with no model-name argument after the switches.
                    Dim aRunString As String = QUOTE & theModel.PathName & ".exe" & QUOTE & AMCommands.GetCommandString(theModel, AMAction.Run)
                    aFile.WriteLine(aRunString)

                    ' Only an interactive run, neither windowless nor without interaction, is
                    ' started here.
                    aWindowStyle = (theModel.RunWindowless = False AndAlso theModel.RunWithoutInteraction = False)

                Case AMAction.AutoStat
                    aFile.WriteLine(QUOTE & SelectedAutoMod.AutoStat & QUOTE & " " & QUOTE & theModel.DIRPath.ToLower & QUOTE)
            End Select

        Catch ex As Exception
            MsgBox("Error attempting to Start AutoMod." & vbCrLf & ex.Message, MsgBoxStyle.Critical, "SimController")
            Return False
        Finally
            Try
                aFile.Close()
            Catch ex As Exception
            End Try
        End Try

        ' The model folder becomes the process's current directory; the script started below runs
        ' from it.
        Environment.CurrentDirectory = Path.GetDirectoryName(theModel.PathName)

        ' Only Edit, Import, AutoStat and interactive runs start the script here. For NewModel,
        ' Build, windowless runs and runs without interaction the script is only written: the
        ' caller starts it itself and waits for it to end.
        If aWindowStyle Then
            Dim aProcessInfo As New ProcessStartInfo(aCmdFile)
            ' Hides only the script's console window; programs it starts can still open their own
            ' windows.
            aProcessInfo.WindowStyle = ProcessWindowStyle.Hidden
            Dim aProcess As Process = Process.Start(aProcessInfo)
        End If

        Return (True)

    End Function

    Public Enum AMUtilities
        Ace
        AMEdit
        ASIConfig
        AutoView
        DTrace
        GraphicsTool
        ModelZip
        OPC
        ProcServ
        Text2HTML
        GraphicsEditor
        PathEditor
    End Enum

    ''' <summary>
    ''' Silently does nothing when the selected executable gives no path for the utility, the file
    ''' is missing, or the start fails.
    ''' </summary>
    Public Shared Sub LaunchAutoModUtility(ByVal theUtility As AMUtilities)
        Try
            Dim aCommandLine As String = GetUtilityCommandLine(theUtility)

            If aCommandLine = String.Empty OrElse File.Exists(aCommandLine) = False Then
                Exit Sub
            End If

            Dim aProcessInfo As New ProcessStartInfo(aCommandLine)
            ' These two utilities are started with their own program folder as the working
            ' directory; the others inherit the current directory.
            If theUtility = AMUtilities.GraphicsTool OrElse theUtility = AMUtilities.AutoView Then
                aProcessInfo.WorkingDirectory = Path.GetDirectoryName(aCommandLine)
            End If

            Dim aProcess As Process = Process.Start(aProcessInfo)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' With both a model and a results path, the model name is passed as the argument and the
    ''' results folder becomes the working directory. For a path ending in ".avw" that folder is the
    ''' file's parent. Otherwise the viewer starts in its own program folder with no arguments.
    ''' </summary>
    Public Shared Sub LaunchAutoView(Optional ByVal theModel As AMModel = Nothing, Optional ByVal theResultsPath As String = "")
        Try
            Dim aCommandLine As String = GetUtilityCommandLine(AMUtilities.AutoView)

            If aCommandLine = String.Empty OrElse File.Exists(aCommandLine) = False Then
                Exit Sub
            End If

            Dim aProcessInfo As New ProcessStartInfo(aCommandLine)
            If Not IsNothing(theModel) AndAlso theResultsPath <> "" Then
                aProcessInfo.Arguments = theModel.Name
                If theResultsPath.EndsWith(".avw") Then
                    aProcessInfo.WorkingDirectory = Path.GetDirectoryName(theResultsPath)
                Else
                    aProcessInfo.WorkingDirectory = theResultsPath
                End If
            Else
                aProcessInfo.WorkingDirectory = Path.GetDirectoryName(aCommandLine)
            End If

            Dim aProcess As Process = Process.Start(aProcessInfo)
        Catch ex As Exception

        End Try
    End Sub

    Public Shared Sub LaunchProcessServer()
        Try
            Dim aCommandLine As String = GetUtilityCommandLine(AMUtilities.ProcServ)

            If aCommandLine = String.Empty OrElse File.Exists(aCommandLine) = False Then
                Exit Sub
            End If

            ' The process server is always started with the " -s" argument.
            Dim aProcessInfo As New ProcessStartInfo(aCommandLine, " -s")
            Dim aProcess As Process = Process.Start(aProcessInfo)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Maps a utility to the matching path property of the current selection. An unmatched value
    ''' gives an empty string, which the callers treat as nothing to start.
    ''' </summary>
    Private Shared Function GetUtilityCommandLine(ByVal theUtility As AMUtilities) As String
        Select Case theUtility
            Case AMUtilities.Ace
                Return SelectedAutoMod.ACE
            Case AMUtilities.AMEdit
                Return SelectedAutoMod.AMEdit
            Case AMUtilities.ASIConfig
                Return SelectedAutoMod.ASIConfig
            Case AMUtilities.DTrace
                Return SelectedAutoMod.DTrace
            Case AMUtilities.GraphicsTool
                Return SelectedAutoMod.GraphicsTool
            Case AMUtilities.ModelZip
                Return SelectedAutoMod.ModelZip
            Case AMUtilities.OPC
                Return SelectedAutoMod.OPC
            Case AMUtilities.ProcServ
                Return SelectedAutoMod.ProcServ
            Case AMUtilities.Text2HTML
                Return SelectedAutoMod.Text2HTML
            Case AMUtilities.AutoView
                Return SelectedAutoMod.AutoView
            Case AMUtilities.GraphicsEditor
                Return SelectedAutoMod.GraphicsEdit
            Case AMUtilities.PathEditor
                Return SelectedAutoMod.PathEdit
        End Select

        Return String.Empty

    End Function

    ''' <summary>
    ''' With the default RepOnly False, both ".rep" and ".report" files count. The "*.rep" pattern
    ''' also matches longer extensions that begin with "rep", which is why each name is checked
    ''' again.
    ''' </summary>
    Public Shared Function HasReportFiles(ByVal thePath As String, Optional ByVal RepOnly As Boolean = False) As Boolean
        Dim aRetVal As Boolean = False

        If thePath <> String.Empty AndAlso Directory.Exists(thePath) Then
            For Each aFile As String In Directory.GetFiles(thePath, "*.rep")
                If aFile.ToLower.EndsWith(".rep") Then  'Old and New Reports
                    Return True
                ElseIf RepOnly = False AndAlso aFile.ToLower.EndsWith(".report") Then ' Old report file
                    Return True
                End If
            Next
        End If

        Return aRetVal

    End Function

    ''' <summary>
    ''' Returns the sorted names, without folder, of ".rep" files only, or Nothing when there are
    ''' none. Callers must test for Nothing.
    ''' </summary>
    Public Shared Function GetReportFileList(ByVal thePath As String) As String()
        Dim aRetArray As ArrayList = New ArrayList

        If thePath <> String.Empty AndAlso Directory.Exists(thePath) Then
            Dim aAMRFileList() As String = Directory.GetFiles(thePath, "*.rep")
            For Each aAMRFile As String In aAMRFileList
                If aAMRFile.ToLower.EndsWith(".rep") Then
                    aRetArray.Add(Path.GetFileName(aAMRFile))
                End If
            Next
        End If

        If aRetArray.Count > 0 Then
            aRetArray.Sort()
            Dim aRetVal(aRetArray.Count - 1) As String
            Dim i As Integer
            For i = 0 To aRetArray.Count - 1
                aRetVal(i) = CType(aRetArray(i), String)
            Next

            Return aRetVal
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Looks for a ".replist" file whose name starts with the folder's base name. Example: for
    ''' "D:\m\plant.dir\a.nrd" the base is taken from the parent folder, giving "plant", so
    ''' "plant_x.replist" matches. With no match the first ".replist" found is used; with none the
    ''' result is empty.
    ''' </summary>
    Public Shared Function FindAutoModRepList(ByVal thePath As String) As String
        Dim aFileName As String = String.Empty
        If thePath <> String.Empty AndAlso Directory.Exists(thePath) Then
            Dim aBaseName As String = Path.GetFileNameWithoutExtension(thePath).ToLower
            If thePath.ToLower.EndsWith(".nrd") Then
                aBaseName = Path.GetFileNameWithoutExtension(Path.GetDirectoryName(thePath)).ToLower
            End If

            Dim aFileList() As String = Directory.GetFiles(thePath, "*.replist")
            For Each theFile As String In aFileList
                If theFile.ToLower.EndsWith(".replist") AndAlso Path.GetFileName(theFile).ToLower.StartsWith(aBaseName) Then
                    aFileName = theFile
                    Exit For
                End If
            Next
            If aFileName = String.Empty AndAlso aFileList.Length > 0 Then
                aFileName = aFileList(0)
            End If
        End If
        Return aFileName
    End Function

    ''' <summary>
    ''' Returns False when the folder has no report files at all, or when the viewer workbook is
    ''' missing.
    ''' </summary>
    Public Shared Function OpenAutoModReports(ByVal thePathName As String, ByVal theModel As AMModel) As Boolean
        'If there are no rep files, get out.
        If HasReportFiles(thePathName) = False Then
            Return False
        End If

        Dim aFileList() As String = GetReportFileList(thePathName)

        Try
            ' No ".rep" files means only ".report" files exist. The one named after the model is
            ' opened in Notepad instead of the viewer; if it is missing, the Nothing test below
            ' returns False.
            If IsNothing(aFileList) Then
                Dim aLaunchFile As String = Path.Combine(thePathName, AMPath.GetModelName(theModel.PathName) & ".report")
                If File.Exists(aLaunchFile) Then
                    APEnvironment.OpenNotepad(aLaunchFile)
                    Return True
                End If
            End If
        Catch ex As Exception
            Return False
        End Try

        Dim aExcel As Excel.Application = Nothing

        Dim aFileName As String = APAddIn.SingleReportViewer(True)
        If File.Exists(aFileName) = False OrElse IsNothing(aFileList) Then
            Return False
        End If

        Try
            ' Excel is made visible and left open for the user. This method never closes it.
            aExcel = New Excel.ApplicationClass
            aExcel.Application.Visible = True

            Dim aBook As Excel.Workbook
            Dim aExt As String = ".xls"
            ' The extension passed to the viewer macro is ".xlsx" for Excel versions at or above
            ' XLVersion.ForXMDX, otherwise ".xls".
            If XLVersion.ConvertExcelVersion(aExcel.Version) >= XLVersion.ForXMDX Then
                aExt = ".xlsx"
            End If
            aBook = aExcel.Workbooks.Open(aFileName)
            ' Opening a workbook through Automation does not run its auto-open macros, so they are
            ' run explicitly before the viewer macro is called.
            aBook.RunAutoMacros(Excel.XlRunAutoMacro.xlAutoOpen)

            ' Passes the ".rep" file list, the folder and the extension to the macro named by
            ' APAddIn.GetOLEAction. Any failure here is swallowed and the method still returns
            ' True.
            aExcel.Run(APAddIn.GetOLEAction(APAddIn.AddInType.SingleReportViewer, APAddIn.OLEAction.OpenAutoModReports, XLVersion.ForXMD), aFileList, thePathName, aExt)
        Catch ex As Exception
        Finally
            If IsNothing(aExcel) = False Then
                Try
                    ' Releases this process's COM reference to Excel and forces collection, so no
                    ' reference is kept by this process after the method returns.
                    ReleaseComObject(aExcel)
                    aExcel = Nothing
                    GC.Collect()
                    GC.WaitForPendingFinalizers()
                Catch ex As Exception
                End Try
            End If
        End Try

        Return True
    End Function

    ''' <summary>
    ''' A single double-quote character, used to wrap paths and names in the script lines so spaces
    ''' inside them survive.
    ''' </summary>
    Private Const QUOTE As String = """"

    Private Shared itsDefaultAMModelDirectory As String
    ''' <summary>
    ''' Plain storage with no checks; the value is stored and returned exactly as set.
    ''' </summary>
    Public Shared Property DefaultAMModelDirectory() As String
        Get
            Return itsDefaultAMModelDirectory
        End Get
        Set(ByVal Value As String)
            itsDefaultAMModelDirectory = Value
        End Set
    End Property

#End Region


End Class
End Namespace
