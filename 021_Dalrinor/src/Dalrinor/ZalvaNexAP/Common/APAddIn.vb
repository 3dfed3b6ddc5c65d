' Path and file-name rules for models kept either as an AMO file inside a ".arc" folder or as a
' ".mod" file inside a ".dir" folder, plus the Excel add-in names, workbook extensions, message
' texts and macro strings tied to them. AMPath's Is tests classify a path by its lowercased
' suffixes, GetBasePath reduces any recognised form to a folder-plus-model-name stem, and the
' other builders append fixed suffixes to that stem. APAddIn chooses between pre-ribbon and ribbon
' files by comparing a numeric Excel version with XLVersion.ForXMDX, with String overloads
' converting first. ValidateModelDefinitionFile reconciles .xmd and .xmdx files on disk, asking
' the user through message boxes. APBuildInfo reports the version of the assembly holding this
' code.
Imports System.IO
Imports System.Reflection

Namespace Dalrinor.ZalvaNexAP.Common

  ''' <summary>
  ''' Stateless helpers for the two model layouts, "&lt;folder&gt;\&lt;name&gt;.arc\model.amo" and
  ''' "&lt;folder&gt;\&lt;name&gt;.dir\&lt;name&gt;.mod"; every test works on a lowercased copy of
  ''' the path and never checks the file system.
  ''' </summary>
  Public NotInheritable Class AMPath

    Public Sub New()

    End Sub

    ''' <summary>
    ''' True for any of the four recognised forms (AMO in ARC, MOD in DIR, bare .arc or .dir path);
    ''' empty text and any other path give False.
    ''' </summary>
    Public Shared Function ValidAutoModPath(ByVal thePath As String) As Boolean

      If (thePath = String.Empty) Then
        Return False
      End If

      If Not (IsAMOInARC(thePath) OrElse (IsMODInDIR(thePath) OrElse (IsARCPath(thePath) OrElse IsDIRPath(thePath)))) Then
        Return False
      End If

      Return True

    End Function ' ValidAutoModPath

    ''' <summary>
    ''' Returns the .dir folder, not the .mod file, for a model named after the selected file. If
    ''' the file already sits in a .dir or .arc folder of that name (compared ignoring case), and
    ''' that folder in a folder of the same name, both levels are stripped so the model isn't nested
    ''' again. Example: "C:\M\foo\foo.dir\foo.mod" gives aModelPath "C:\M\foo\foo.dir", then
    ''' "C:\M\foo", then "C:\M", and the result "C:\M\foo\foo.dir"; "C:\M\foo.xmd" gives
    ''' "C:\M\foo\foo.dir".
    ''' </summary>
    Public Shared Function GenerateNewModelAutoModDirPath(ByVal theSelectedPath As String) As String

      Dim aResult As String = String.Empty

      Dim aModelPath As String
      Dim aModelName As String
      aModelPath = Path.GetDirectoryName(theSelectedPath)
      aModelName = Path.GetFileNameWithoutExtension(theSelectedPath)

      If (IsDIRPath(aModelPath) OrElse IsARCPath(aModelPath)) AndAlso (Path.GetFileNameWithoutExtension(aModelPath).ToLower() = aModelName.ToLower()) Then
        aModelPath = Path.GetDirectoryName(aModelPath)
        If Path.GetFileName(aModelPath).ToLower() = aModelName.ToLower() Then
          aModelPath = Path.GetDirectoryName(aModelPath)
        End If
      End If

      aResult = Path.Combine(aModelPath, aModelName)
      aResult = Path.Combine(aResult, aModelName + ".dir")

      Return aResult

    End Function ' GenerateNewModelAutoModDirPath

    ''' <summary>
    ''' Reduces a recognised path to "&lt;parent folder&gt;\&lt;model name&gt;" with no extension,
    ''' taking the name from the folder rather than the file: "C:\M\foo.arc\model.amo" and
    ''' "C:\M\foo.dir" both give "C:\M\foo". Any other path comes back unchanged, which lets the
    ''' file-name builders below treat it as a stem.
    ''' </summary>
    Public Shared Function GetBasePath(ByVal thePath As String) As String
      If (IsAMOInARC(thePath) OrElse IsMODInDIR(thePath)) Then
        Return Path.Combine(Path.GetDirectoryName(Path.GetDirectoryName(thePath)), Path.GetFileNameWithoutExtension(Path.GetDirectoryName(thePath)))
      Else
        If (IsARCPath(thePath) OrElse IsDIRPath(thePath)) Then
          Return Path.Combine(Path.GetDirectoryName(thePath), Path.GetFileNameWithoutExtension(thePath))
        End If
      End If
      Return thePath
    End Function ' GetBasePath

    ''' <summary>
    ''' The name keeps the case of the path ("C:\M\foo.dir\foo.mod" gives "foo").
    ''' </summary>
    Public Shared Function GetModelName(ByVal thePath As String) As String
      Return Path.GetFileNameWithoutExtension(GetBasePath(thePath))
    End Function ' GetModelName

    Public Shared Function IsAMOInARC(ByVal thePath As String) As Boolean

      Dim aTemp As String

      If (thePath = String.Empty) Then
        Return False
      End If

      aTemp = thePath.ToLower()

      ' The file name need only end in "model.amo", and its folder must end in ".arc".
      If (Not aTemp.EndsWith("model.amo") OrElse Not Path.GetDirectoryName(aTemp).EndsWith(".arc")) Then
        Return False
      End If

      Return True

    End Function ' IsAMOInARC()

    Public Shared Function IsMODInDIR(ByVal thePath As String) As Boolean

      Dim aTemp As String

      If (thePath = String.Empty) Then
        Return False
      End If

      aTemp = thePath.ToLower()

      ' All three must hold: a .mod suffix, a parent folder ending in .dir, and equal base names
      ' for file and folder, so "C:\M\foo.dir\foo.mod" passes while "C:\M\foo.dir\bar.mod" does
      ' not.
      If (Not aTemp.EndsWith(".mod") OrElse _
         Not Path.GetDirectoryName(aTemp).EndsWith(".dir") OrElse _
         Path.GetFileNameWithoutExtension(aTemp) <> Path.GetFileNameWithoutExtension(Path.GetDirectoryName(aTemp))) Then
        Return False
      End If

      Return True

    End Function ' IsMODInDIR

    ''' <summary>
    ''' Only the suffix is tested, here and in IsDIRPath below; the path need not exist or be a
    ''' folder.
    ''' </summary>
    Public Shared Function IsARCPath(ByVal thePath As String) As Boolean

      Dim aTemp As String

      If (thePath = String.Empty) Then
        Return False
      End If

      aTemp = thePath.ToLower()

      Return aTemp.EndsWith(".arc")

    End Function ' IsARCPath

    Public Shared Function IsDIRPath(ByVal thePath As String) As Boolean

      Dim aTemp As String

      If (thePath = String.Empty) Then
        Return False
      End If

      aTemp = thePath.ToLower()

      Return aTemp.EndsWith(".dir")

    End Function ' IsDIRPath

    ''' <summary>
    ''' Computes where a model would live after renaming it to theNewModelName, keeping its .arc or
    ''' .dir layout; when the old model sits in a folder named after it, that folder is renamed too.
    ''' Example: "C:\M\foo\foo.arc\model.amo" with "bar" gives base "C:\M\foo\foo", parent
    ''' "C:\M\foo", whose name matches "foo", so "C:\M\bar", then "C:\M\bar\bar.arc". From
    ''' "C:\M\foo.arc" the parent "C:\M" doesn't match, giving "C:\M\bar.arc".
    ''' </summary>
    Public Shared Function BuildModelPath(ByVal theOldPath As String, ByVal theNewModelName As String) As String

      If (theOldPath = String.Empty) Then
        Return theOldPath
      End If

      ' With no new name, a .dir path is taken up two levels, so "C:\M\foo\foo.dir" gives "C:\M";
      ' any other path is returned as is.
      If (theNewModelName = String.Empty) Then
        If (theOldPath.ToLower.EndsWith(".dir")) Then
          Return Path.GetDirectoryName(Path.GetDirectoryName(theOldPath))
        Else
          Return theOldPath
        End If
      End If

      Dim aNewPath As String = String.Empty

      If (IsAMOInARC(theOldPath) OrElse IsARCPath(theOldPath)) Then

        aNewPath = Path.GetDirectoryName(GetBasePath(theOldPath))
        If Path.GetFileName(aNewPath).ToLower() = GetModelName(theOldPath).ToLower() Then
          aNewPath = Path.Combine(Path.GetDirectoryName(aNewPath), theNewModelName)
        End If
        aNewPath = Path.Combine(aNewPath, theNewModelName + ".arc")

      ElseIf (IsMODInDIR(theOldPath) OrElse IsDIRPath(theOldPath)) Then

        aNewPath = Path.GetDirectoryName(GetBasePath(theOldPath))
        If (Path.GetFileName(aNewPath).ToLower() = GetModelName(theOldPath).ToLower()) Then
          aNewPath = Path.Combine(Path.GetDirectoryName(aNewPath), theNewModelName)
        End If
        aNewPath = Path.Combine(aNewPath, theNewModelName + ".dir")

      Else

        ' A path of no recognised form is taken as the folder to create the model in: "C:\M" with
        ' "bar" gives "C:\M\bar\bar.dir".
        aNewPath = Path.Combine(theOldPath, theNewModelName)
        aNewPath = Path.Combine(aNewPath, theNewModelName + ".dir")

      End If

      Return aNewPath

    End Function ' BuildModelPath()

    ''' <summary>
    ''' Maps any form to its ARC-layout AMO file: "C:\M\foo.dir\foo.mod" gives
    ''' "C:\M\foo.arc\model.amo", and so does the unrecognised stem "C:\M\foo".
    ''' </summary>
    Public Shared Function GetAMOFileName(ByVal thePath As String) As String

      If (thePath = String.Empty) OrElse IsAMOInARC(thePath) Then
        Return thePath
      End If

      Return Path.Combine(GetBasePath(thePath) + ".arc", "model.amo")

    End Function ' GetAMOFileName

    ''' <summary>
    ''' An unrecognised path is treated as a stem, so "C:\M\foo" gives "C:\M\foo.dir\foo.mod".
    ''' </summary>
    Public Shared Function GetMODFileName(ByVal thePath As String) As String

      If (thePath = String.Empty) OrElse IsMODInDIR(thePath) Then
        Return thePath
      End If

      ' The file is named like its folder: "C:\M\foo.arc" gives "C:\M\foo.dir\foo.mod".
      Return Path.Combine(GetBasePath(thePath) + ".dir", GetModelName(thePath) + ".mod")

    End Function ' GetMODFileName

    ''' <summary>
    ''' Unlike the two getters above, this builds the name even from a MOD-in-DIR path:
    ''' "C:\M\foo.dir\foo.mod" and "C:\M\foo.arc" both give "C:\M\foo.dir\foo~ver.txt".
    ''' </summary>
    Public Shared Function GetVERFileName(ByVal thePath As String) As String
      If (thePath = String.Empty) Then
        Return thePath
      End If
      Return Path.Combine(GetBasePath(thePath) + ".dir", GetModelName(thePath) + "~ver.txt")
    End Function ' GetVERFileName

    ''' <summary>
    ''' The command file sits beside the model's PathName, its name being the model's Name followed
    ''' by theAction.ToString and ".cmd".
    ''' </summary>
    Public Shared Function GetCMDFileName(ByVal theModel As AMModel, ByVal theAction As AMEnvironment.AMAction) As String
      Return Path.Combine(Path.GetDirectoryName(theModel.PathName), theModel.Name & theAction.ToString + ".cmd")
    End Function ' GetCMDFileName

    ''' <summary>
    ''' Both DLL names come from the model name in PathName and are placed in the model's DIRPath:
    ''' "foo.dll" here and "foo64.dll" below.
    ''' </summary>
    Public Shared Function GetModelsDllx86FileName(ByVal theModel As AMModel) As String
      Return Path.Combine(theModel.DIRPath, GetModelName(theModel.PathName) & ".dll")
    End Function ' GetModelsDllx86FileName

    Public Shared Function GetModelsDllx64FileName(ByVal theModel As AMModel) As String
      Return Path.Combine(theModel.DIRPath, GetModelName(theModel.PathName) & "64.dll")
    End Function ' GetModelsDllx64FileName

    Public Shared Function GetMakeErrFileName(ByVal theModel As AMModel) As String
      Return Path.Combine(theModel.DIRPath, "make.err")
    End Function ' GetMakeErrFileName

  End Class ' Class AMPath

  ''' <summary>
  ''' Holds only shared members and nested types, so the private constructor keeps it from being
  ''' created; it chooses add-in files, workbook names and macro strings by Excel version.
  ''' </summary>
  Public Class APAddIn

    ''' <summary>
    ''' ModelEdit and ASIMain are aliases with the same values as ModelEditor and ReportViewer, so
    ''' they pick the same names and files.
    ''' </summary>
    Public Enum AddInType
      ModelEditor
      ReportViewer
      SingleReportViewer
      ''' <summary>The model editor add-in, as the model editor launcher names it.</summary>
      ModelEdit = ModelEditor
      ''' <summary>The main report add-in, whose macros also build run folders.</summary>
      ASIMain = ReportViewer
    End Enum

    ''' <summary>
    ''' The order must match the AddInType values 0 to 2, since the Messages functions index this
    ''' array with a Type.
    ''' </summary>
    Private Shared ReadOnly AllAddInTypeName() As String = {"Model Editor", _
                                                            "Report Viewer", _
                                                            "Single Report Viewer"}

    ''' <summary>
    ''' The four add-in paths are resolved once, when the class is first used, through
    ''' APEnvironment.GetLibFile; the plain fields hold the add-ins for ForXMD and the _v12 fields
    ''' those for ForXMDX, and ModelEditor and ReportViewer below pick between them.
    ''' </summary>
    Private Shared itsModelEditor As String = _
      APEnvironment.GetLibFile(GetAddInFileName(AddInType.ModelEditor, XLVersion.ForXMD), True)

    Private Shared itsReportViewer As String = _
      APEnvironment.GetLibFile(GetAddInFileName(AddInType.ReportViewer, XLVersion.ForXMD), True)

    Private Shared itsModelEditor_v12 As String = _
      APEnvironment.GetLibFile(GetAddInFileName(AddInType.ModelEditor, XLVersion.ForXMDX), True)

    Private Shared itsReportViewer_v12 As String = _
      APEnvironment.GetLibFile(GetAddInFileName(AddInType.ReportViewer, XLVersion.ForXMDX), True)

    Private Sub New()

    End Sub

    Public NotInheritable Class AddInNames
      Public Sub New()

      End Sub

      ' Excel 2003 (and earlier) AddIns
      Public Const ModelEditor As String = "apexcel.xla"
      Public Const ReportViewer As String = "rprtxl.xla"
      Public Const SingleReportViewer As String = "repxl.xla"

      ' Excel 2007 (and later) AddIns
      Public Const RibbonXModelEditor As String = "ZalvaNexAPModelEditor.xlam"
      Public Const RibbonXReportViewer As String = "ZalvaNexAPReportViewer.xlam"
    End Class

#Region "Extentions and Backup Version"
    ''' <summary>
    ''' BACKUP_VERSION goes after the full file name, extension included, so "foo.xmd" is backed up
    ''' as "foo.xmd_Backup".
    ''' </summary>
    Public NotInheritable Class Extensions
      Public Sub New()

      End Sub

      ' Extensions for the Excel Workbooks
      Public Const ModelDefinition As String = ".xmd"
      Public Const ModelReports As String = ".xmr"
      Public Const ModelDefinitionRibbonX As String = ".xmdx"
      Public Const ModelReportsRibbonX As String = ".xmrx"

      ' Backup Version text (Appended to file name)
      Public Const BACKUP_VERSION As String = "_Backup"

      Public Const ExcelWorkBook As String = ".xls"
      Public Const Excelv12WorkBook As String = ".xlsx"

    End Class

    ''' <summary>
    ''' Fixed captions and texts for the message boxes, plus functions that fill in file names,
    ''' versions and add-in names.
    ''' </summary>
    Public NotInheritable Class Messages
      Public Sub New()

      End Sub

      Public Const ZALVANEX As String = "ZalvaNex"

      Public Const CONVERSION_REQUIRED As String = "ZalvaNex - File Conversion Required"
      Public Const BACKUP_FAILED As String = "ZalvaNex - Backup Failed"
      Public Const CONVERSION_FAILED As String = "ZalvaNex - Conversion Failed"

      Public Const UNSUPPORTED_EXCEL As String = "Unsupported Version of Microsoft Excel"
      Public Const FILE_NOT_EXIST As String = "File does not Exist"
      Public Const INVALID_PATH As String = "Invalid Path Name"
      Public Const FILE_NOT_FOUND As String = "File Not Found"
      ' Used by the Excel Add-In
      Public Const ERROR_LOADING_MODELEDITOR As String = "Error attempting to start the Model Editor."
      Public Const ERROR_LOADING_REPORTVIEWER As String = "Error attempting to start the Report Viewer."
      Public Const UNABLE_TO_DELETE As String = "Unable to delete "
      Public Const MULTIPLE_MODEL_DEFINITIONS As String = "Multiple Model Definition Files"

      ''' <summary>
      ''' The supported-versions list is joined onto the format text itself; {0} receives the Excel
      ''' name for Version and {1} the display name that Type indexes in AllAddInTypeName.
      ''' </summary>
      Public Shared Function ExcelTooOld(ByVal Version As Double, ByVal Type As AddInType) As String
        Return (String.Format("An unsupported version of Microsoft Excel ({0}) has been detected.  To use the ZalvaNex {1}, you should upgrade Microsoft Excel to one of these supported versions:" & ControlChars.NewLine & ControlChars.NewLine & _
                                    XLVersion.SupportedVersions, XLVersion.GetExcelNameForVersion(Version), AllAddInTypeName(Type)))
      End Function

      ''' <summary>
      ''' Same slots as ExcelTooOld; only the wording differs.
      ''' </summary>
      Public Shared Function ExcelTooNew(ByVal Version As Double, ByVal Type As AddInType) As String
        Return (String.Format("An unsupported version of Microsoft Excel ({0}) has been detected.  The ZalvaNex {1}, should only be used with one of these supported versions of Microsoft Excel:" & ControlChars.NewLine & ControlChars.NewLine & _
                                    XLVersion.SupportedVersions, XLVersion.GetExcelNameForVersion(Version), AllAddInTypeName(Type)))
      End Function

      Public Shared Function FileNotExists(ByVal FileName As String) As String
        Return (String.Format("Unable to start the model editor because the file '{0}' does not exist.", FileName))
      End Function

      Public Shared Function CantCreateModelDirectory(ByVal ModelPath As String) As String
        Return String.Format("Unable to create model Directory: '{0}'." & ControlChars.NewLine & _
                                    "A filename cannot contain any of the following characters: \ / : * ? "" < > |", ModelPath)
      End Function

      Public Shared Function NoModelEditor(ByVal ModelEditorName As String) As String
        Return (String.Format("Unable to locate the Model Editor:" & ControlChars.NewLine & "{0}", ModelEditorName))
      End Function

      Public Shared Function NoReportViewer(ByVal ReportViewerName As String) As String
        Return (String.Format("Unable to locate the Report Viewer:" & ControlChars.NewLine & "{0}", ReportViewerName))
      End Function

      Public Shared Function CantOpenFileInModelEditor(ByVal FileName As String) As String
        Return (String.Format("The file ""{0}"" can't be opened in the ZalvaNex AP Model Editor.", FileName))
      End Function

      ''' <summary>
      ''' The placeholders run {2} then {1}: the Excel name first, then the numeric Version as text.
      ''' </summary>
      Public Shared Function CantOpenXMDWithExcelVersion12(ByVal FileName As String, ByVal Version As Double) As String

        Return (String.Format("The model definition file ""{0}"" can't be edited using the Model Editor for" & ControlChars.NewLine & _
                                    "Excel {2} [version {1}] because the ""xmdx"" file already exists.  You must either edit or delete the ""xmdx"" file.",
                                     FileName, Version.ToString, XLVersion.GetExcelNameForVersion(Version)))

      End Function

      ''' <summary>
      ''' {3} names the first Excel version that uses .xmdx, taken from XLVersion.ForXMDX.
      ''' </summary>
      Public Shared Function CantOpenXMDXWithExcelLessThanVersion12(ByVal FileName As String, ByVal Version As Double) As String
        Return (String.Format("The model definition file ""{0}"" can't be edited using the Model Editor for" & ControlChars.NewLine & _
                                    "Excel {2} [version {1}] because the ""xmdx"" file format is not backward compatible." & ControlChars.NewLine & _
                                    "You must either re-import the model or edit using Excel {3} or higher.",
                                     FileName,
                                     Version.ToString,
                                     XLVersion.GetExcelNameForVersion(Version),
                                     XLVersion.GetExcelNameForVersion(XLVersion.ForXMDX)))
      End Function

      Public Shared Function BackupFailed(ByVal FileName As String, ByVal BackupName As String, ByVal ExceptionMessage As String) As String
        Return (String.Format("The attempt to copy {0} to {1} has failed." & ControlChars.NewLine & ControlChars.NewLine & "{2}", FileName, BackupName, ExceptionMessage))
      End Function

      Public Shared Function ConversionFailed(ByVal XMDFile As String, ByVal XMDXFile As String, ByVal ExceptionMessage As String) As String
        Return (String.Format("The attempt to convert {0} to {1} has failed." & ControlChars.NewLine & ControlChars.NewLine & "{2}", XMDFile, XMDXFile, ExceptionMessage))
      End Function

      ''' <summary>
      ''' Lists both files with their last-write times; OpenXMDXFile True keeps the .xmdx and offers
      ''' the .xmd for deletion, and False does the reverse. ValidateModelDefinitionFile passes
      ''' False below ForXMDX and True at or above it.
      ''' </summary>
      Public Shared Function BothModelDefinitionFilesExist(ByVal XMDFileName As String, ByVal XMDXFileName As String, ByVal OpenXMDXFile As Boolean) As String
        Dim XMDFileTime As DateTime = File.GetLastWriteTime(XMDFileName)
        Dim XMDXFileTime As DateTime = File.GetLastWriteTime(XMDXFileName)
        Dim AddInToOpen As String = XMDXFileName
        Dim AddinToDelete As String = XMDFileName

        If (OpenXMDXFile = False) Then
          AddInToOpen = XMDFileName
          AddinToDelete = XMDXFileName
        End If

        Return (String.Format( _
                    "WARNING: There are two definition files for the model (an ""xmd"" which is used for Excel versions 2003 and earlier " & ControlChars.NewLine & _
                    "and an ""xmdx"" which is used for Excel versions 2007 and later)." & ControlChars.NewLine & _
                    "    {0} last updated on {1}" & ControlChars.NewLine & _
                    "    {2} last updated on {3}" & ControlChars.NewLine & ControlChars.NewLine & _
                    "The Model Editor will open {4}." & ControlChars.NewLine & ControlChars.NewLine & _
        "Do you want to delete the {5} file?", _
                    XMDFileName, XMDFileTime.ToShortDateString() & " " & XMDFileTime.ToShortTimeString(), _
                    XMDXFileName, XMDXFileTime.ToShortDateString() & " " & XMDXFileTime.ToShortTimeString(), _
                    AddInToOpen, AddinToDelete))


      End Function


    End Class ' Class Messages

#End Region ' Extensions and Backup Version

#Region "Static Utility Functions"

    Public Shared Function ModelEditor(ByVal Version As String) As String
      Return ModelEditor(XLVersion.ConvertExcelVersion(Version))
    End Function

    ''' <summary>
    ''' Versions below ForXMDX get the pre-ribbon add-in cached when the class was first used, all
    ''' others the ribbon one; the String overload above converts through
    ''' XLVersion.ConvertExcelVersion first, as do the other String overloads in this class.
    ''' </summary>
    Public Shared Function ModelEditor(ByVal Version As Double) As String
      If Version < XLVersion.ForXMDX Then
        Return itsModelEditor
      Else
        Return itsModelEditor_v12
      End If

    End Function

    Public Shared Function ReportViewer(ByVal Version As String) As String
      Return ReportViewer(XLVersion.ConvertExcelVersion(Version))
    End Function

    Public Shared Function ReportViewer(ByVal Version As Double) As String
      If Version < XLVersion.ForXMDX Then
        Return itsReportViewer
      Else
        Return itsReportViewer_v12
      End If
    End Function

    ''' <summary>
    ''' Unlike the other viewers, this path is resolved on each call and the caller chooses
    ''' UseASIVar; the file is the same for every version, since GetAddInFileName ignores the
    ''' version for this type.
    ''' </summary>
    Public Shared Function SingleReportViewer(Optional ByVal UseASIVar As Boolean = True) As String
      Return APEnvironment.GetLibFile(GetAddInFileName(AddInType.SingleReportViewer, XLVersion.ForXMDX), UseASIVar)
    End Function

    Private Shared Function GetAddInFileName(ByVal Type As AddInType, ByVal Version As String) As String
      Return GetAddInFileName(Type, XLVersion.ConvertExcelVersion(Version))
    End Function

    ''' <summary>
    ''' The version decides only for the editor and the report viewer, with ForXMDX itself counting
    ''' as ribbon; a Type outside the three values gives an empty string.
    ''' </summary>
    Private Shared Function GetAddInFileName(ByVal Type As AddInType, ByVal Version As Double) As String

      Select Case Type
        Case AddInType.ModelEditor
          If Version >= XLVersion.ForXMDX Then
            Return AddInNames.RibbonXModelEditor
          Else
            Return AddInNames.ModelEditor
          End If
        Case AddInType.ReportViewer
          If Version >= XLVersion.ForXMDX Then
            Return AddInNames.RibbonXReportViewer
          Else
            Return AddInNames.ReportViewer
          End If
        Case AddInType.SingleReportViewer
          Return AddInNames.SingleReportViewer
      End Select

      Return String.Empty

    End Function

    Public Shared Function GetModelDefinitionFileName(ByVal Path As String, ByVal Version As String) As String
      Return GetModelDefinitionFileName(Path, XLVersion.ConvertExcelVersion(Version))
    End Function

    ''' <summary>
    ''' Path is a base path without extension: "C:\M\foo" gives "C:\M\foo.xmd" below ForXMDX and
    ''' "C:\M\foo.xmdx" otherwise; GetDeleteFileName below returns the other of the two.
    ''' </summary>
    Public Shared Function GetModelDefinitionFileName(ByVal Path As String, ByVal Version As Double) As String

      If Version < XLVersion.ForXMDX Then
        Return Path + Extensions.ModelDefinition
      Else
        Return Path + Extensions.ModelDefinitionRibbonX
      End If

    End Function

    Public Shared Function GetDeleteFileName(ByVal Path As String, ByVal Version As String) As String
      Return GetDeleteFileName(Path, XLVersion.ConvertExcelVersion(Version))
    End Function

    Public Shared Function GetDeleteFileName(ByVal Path As String, ByVal Version As Double) As String

      If Version < XLVersion.ForXMDX Then
        Return Path + Extensions.ModelDefinitionRibbonX
      Else
        Return Path + Extensions.ModelDefinition
      End If

    End Function

    Public Shared Function GetModelWorkbookName(ByVal Path As String, ByVal Version As String) As String
      Return GetModelWorkbookName(Path, XLVersion.ConvertExcelVersion(Version))
    End Function

    Public Shared Function GetModelWorkbookName(ByVal Path As String, ByVal Version As Double) As String
      ' The parameter Path hides System.IO.Path, hence the full name; "C:\M\foo" gives just
      ' "foo.xmd" or "foo.xmdx".
      Return System.IO.Path.GetFileName(GetModelDefinitionFileName(Path, Version))
    End Function

    Public Shared Function GetReportsWorkbookName(ByVal Path As String, ByVal Version As String) As String
      Return GetReportsWorkbookName(Path, XLVersion.ConvertExcelVersion(Version))
    End Function

    ''' <summary>
    ''' The folder and any extension are dropped: "C:\M\foo.xmd" gives "foo.xmr" below ForXMDX and
    ''' "foo.xmrx" otherwise.
    ''' </summary>
    Public Shared Function GetReportsWorkbookName(ByVal Path As String, ByVal Version As Double) As String

      If Version < XLVersion.ForXMDX Then
        Return System.IO.Path.GetFileNameWithoutExtension(Path) + Extensions.ModelReports
      Else
        Return System.IO.Path.GetFileNameWithoutExtension(Path) + Extensions.ModelReportsRibbonX
      End If

    End Function

#End Region ' Static Utility Functions

    Public Shared Sub ValidateModelDefinitionFile(ByVal Path As String, ByVal Version As String)
      ValidateModelDefinitionFile(Path, XLVersion.ConvertExcelVersion(Version))
    End Sub ' ValidateModelDefinitionFile

    ''' <summary>
    ''' Reconciles the .xmd and .xmdx files for base path Path with the running Excel version. Below
    ''' ForXMDX the user may delete an .xmdx lying beside an .xmd, or is told that a lone .xmdx
    ''' can't be used. At or above it, a lone .xmd is backed up and renamed to .xmdx, and if both
    ''' files then exist the user may delete the .xmd. The outer Try swallows every exception, so
    ''' callers get no sign of failure and must check the files themselves.
    ''' </summary>
    Public Shared Sub ValidateModelDefinitionFile(ByVal Path As String, ByVal Version As Double)

      Const XMDX As String = ".xmdx"
      Const XMD As String = ".xmd"

      Dim XMDFile As String = Path + XMD
      Dim XMDXFile As String = Path + XMDX
      Dim Response As MsgBoxResult

      Try
        Dim XMDExists As Boolean = IO.File.Exists(XMDFile)
        Dim XMDXExists As Boolean = IO.File.Exists(XMDXFile)

        If Version < XLVersion.ForXMDX Then
          If XMDExists AndAlso XMDXExists Then
            Response = MsgBox(APAddIn.Messages.BothModelDefinitionFilesExist(XMDFile, XMDXFile, False), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, APAddIn.Messages.MULTIPLE_MODEL_DEFINITIONS)
            If Response = MsgBoxResult.Yes Then
              ' A failed delete is ignored, and both files then stay.
              Try
                IO.File.Delete(XMDXFile)
              Catch ex As Exception
              End Try
            End If
          ElseIf XMDXExists Then
            ' Excel version is older than 2007 and a xmdx file exists: can't open or edit
            ' unless we convert to xmd
            MsgBox(APAddIn.Messages.CantOpenXMDXWithExcelLessThanVersion12(XMDXFile, Version), MsgBoxStyle.Critical, "ZalvaNex")
          End If
        Else
          ' Excel version is 2007 or later (can only work on xmdx)
          If Not XMDXExists Then
            If XMDExists Then

              ' We convert XMD to XMDX when the model is opened within a 2007 version of Excel
              Dim BackupFailed As Boolean = False

              ' The copy overwrites any earlier backup; if it fails, the rename is skipped so the
              ' .xmd is never moved without a copy.
              Try
                IO.File.Copy(XMDFile, XMDFile + Extensions.BACKUP_VERSION, True)
              Catch ex As Exception
                MsgBox(APAddIn.Messages.BackupFailed(XMDFile, XMDFile + Extensions.BACKUP_VERSION, ex.Message), MsgBoxStyle.Critical, "ZalvaNex - Backup Failed")
                BackupFailed = True
              End Try

              If Not BackupFailed Then
                Try
                  ' The conversion is a rename; the file's contents are not altered here.
                  IO.File.Move(XMDFile, XMDXFile)
                Catch ex As Exception
                  MsgBox(APAddIn.Messages.ConversionFailed(XMDFile, XMDXFile, ex.Message), MsgBoxStyle.Critical, "ZalvaNex - Conversion Failed")
                End Try
              End If

              ' Re-read after the attempt so the check below sees the real state: after a
              ' successful rename XMDXExists turns True and XMDExists False, whereas the stale
              ' values would skip that block.
              XMDExists = IO.File.Exists(XMDFile)
              XMDXExists = IO.File.Exists(XMDXFile)
            End If
          End If

          If XMDXExists Then
            ' There may still be an xmd file if it was not possible to convert it
            If XMDExists Then
              Response = MsgBox(APAddIn.Messages.BothModelDefinitionFilesExist(XMDFile, XMDXFile, True), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, APAddIn.Messages.MULTIPLE_MODEL_DEFINITIONS)
              If Response = MsgBoxResult.Yes Then
                Try
                  IO.File.Delete(XMDFile)
                Catch ex As Exception
                End Try
              End If
            End If
          End If
        End If
      Catch ex As Exception
      End Try
    End Sub

    Public Shared Function GetOLEAction(ByVal Type As AddInType, ByVal Action As OLEAction, ByVal Version As String) As String
      Return GetOLEAction(Type, Action, XLVersion.ConvertExcelVersion(Version))
    End Function

    ''' <summary>
    ''' Builds "&lt;add-in file&gt;&lt;macro&gt;". For example, ModelEditor with Edit at or above
    ''' ForXMDX gives "ZalvaNexAPModelEditor.xlam!AP_OLE_EditModel".
    ''' </summary>
    Public Shared Function GetOLEAction(ByVal Type As AddInType, ByVal Action As OLEAction, ByVal Version As Double) As String
      Return GetAddInFileName(Type, Version) + AllActions(Action)
    End Function

    ''' <summary>
    ''' Read by position with an OLEAction value, so the 17 entries must follow the order of its
    ''' first 17 members, and aliases such as LoadFile reuse those positions. SetEditAddInManager
    ''' and SetReportAddInManager share one macro name, told apart only by the add-in file that Type
    ''' selects, and CreateNewModelDir yields the same macro as NewModel.
    ''' </summary>
    Private Shared ReadOnly AllActions() As String =
         {"!AP_OLE_EditModel",
          "!AP_OLE_ImportModel",
          "!AP_OLE_QuickEdit",
          "!AP_OLE_SelectiveImport",
          "!AP_OLE_NewModel",
          "!APOLECloseModel",
          "!AP_OLE_MultiRunReport",
          "!AP_OLE_ImportReport",
          "!AP_OLE_OpenReport",
          "!AP_OLE_SetAddInManager",
          "!AP_OLE_SetAddInManager",
          "!AP_OLE_SetAPVersion",
          "!OLE_OpenAutoModReports",
          "!AP_OLE_NewModel",
          "!AP_OLE_ExportModel",
          "!AP_OLE_ValidateEnvironment",
          "!AP_OLE_MakeCfdFromAllNRDs"}

    Public Enum OLEAction
      Edit
      Import
      QuickEdit
      SelectiveImport
      NewModel
      CloseEditor
      MultiRunReport
      ImportReport
      OpenSingleReport
      SetEditAddInManager
      SetReportAddInManager
      SetAPVersion
      OpenAutoModReports
      ''' <summary>A new model in a folder that is created first.</summary>
      CreateNewModelDir
      ExportModel
      ValidateEnvironment
      MakeCfdFromAllNRDs
      ' The names the main program and the model editor launcher use.
      OpenModelDefFile = Edit
      LoadFile = Edit
      ImportModel = Import
      CreateNewModel = NewModel
      CloseModel = CloseEditor
      OpenReport = OpenSingleReport
      SetCallingInterface = SetEditAddInManager
      SetReportCallingInterface = SetReportAddInManager
    End Enum

    Public Const STANDARD_OPTION As String = ";false"

  End Class

  Public Class APBuildInfo

    ''' <summary>
    ''' Read on every access from the assembly containing this code, not from the program that
    ''' loaded it; the properties below take its four parts.
    ''' </summary>
    Public Shared ReadOnly Property Version() As Version
      Get
        Return Reflection.Assembly.GetExecutingAssembly.GetName.Version
      End Get
    End Property

    Public Shared ReadOnly Property MajorNumber() As Integer
      Get
        Return Version.Major
      End Get
    End Property

    Public Shared ReadOnly Property MinorNumber() As Integer
      Get
        Return Version.Minor
      End Get
    End Property

    Public Shared ReadOnly Property ServicePackNumber() As Integer
      Get
        Return Version.Build
      End Get
    End Property

    Public Shared ReadOnly Property BuildNumber() As Integer
      Get
        Return Version.Revision
      End Get
    End Property

    Public Shared ReadOnly Property APAuthVersion() As String
      Get
        Return String.Format("{0}.{1}", MajorNumber, MinorNumber)
      End Get
    End Property ' APAuthVersion

    Public Shared ReadOnly Property FullVersion() As String
      Get
        Return String.Format("{0}.{1}.{2}.{3}", MajorNumber, MinorNumber, ServicePackNumber, BuildNumber)
      End Get
    End Property ' FullVersion

    Public Shared APProductCode As String = "90"

  End Class

End Namespace
