' Opens a run's outputs in outside viewers, either by starting Excel to load an add-in workbook
' and run one of its macros with the run's report paths, or by starting the model's configured
' viewer program on a run's message or report file. Each method that takes a list warns when more
' than five runs are chosen, opens at most the first five, and returns False if any run it tried
' failed. The single-run OpenReports sets the thread culture to en-US around the Excel call and
' then puts the old culture back. Both file openers get the viewer program from ViewerPath.
Option Strict On
Option Explicit On

Imports Microsoft.Office.Interop.Excel
Imports System.IO
Imports System.Windows.Forms
Imports System.Globalization
Imports System.Threading

Public Class ReportViewer

    ''' <summary>
    ''' The add-in file name is also used as the workbook part of the macro name below.
    ''' </summary>
    Private Shared ReadOnly ReportViewerName As String = "ASRepXL.xla"
    ''' <summary>
    ''' The "Workbook!Macro" form tells Excel's Application.Run which open workbook holds the macro.
    ''' </summary>
    Private Shared ReadOnly OLEAction As String = ReportViewerName & "!" & "OLE_OpenReports"

    Public Shared Function AMReportViewerMenuText() As String
        ' Without a loaded model there is no name or viewer to show, so a plain caption is
        ' returned.
        If Not IsNothing(ASModel.Model) Then
            Return String.Format("Open {0}.report with {1}", ASModel.Model.Name, ASModel.Model.Properties.MessageFileViewer)
        End If
        Return String.Format("Open report")
    End Function

    Public Shared Function OpenReports(ByVal theRuns As List(Of Run)) As Boolean
        Dim bSuccess As Boolean = True

        'check for large number of reports
        If theRuns.Count > 5 Then
            ' Only this opener lets the user cancel; Cancel returns True because nothing was
            ' attempted.
            Dim msgResult As Microsoft.VisualBasic.MsgBoxResult = MsgBox(ASConst.Messages.TooManySelectedRunsForViewing(theRuns.Count, "report viewer"), MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, "AutoStat")
            If msgResult = MsgBoxResult.Cancel Then
                Return bSuccess
            End If
        End If

        Dim i As Integer = 0
        ' With 8 runs and OK pressed, runs at i = 0 to 4 are opened and the loop returns when i
        ' reaches 5, so the last three are never opened.
        For Each theRun In theRuns
            If i >= 5 Then
                Return bSuccess
            End If
            ' One run failing does not stop the others; it only makes the final result False.
            If OpenReports(theRun) = False Then
                bSuccess = False
            End If
            i += 1
        Next

        Return bSuccess
    End Function

    Public Shared Function OpenReports(ByVal theRun As Run) As Boolean
        'set the thread's CurrentCulture to ensure that decimals are formatted properly for mdb files
        Dim cu As CultureInfo = CultureInfo.CurrentCulture
        ' The culture is switched only for the one call below and is put back after that call
        ' returns.
        Thread.CurrentThread.CurrentCulture = ASEnvironment.EnUSCI

        Dim bResult As Boolean = OpenReports_EnUS(theRun)

        'set thread CurrentCulture back to what it was before for no side effects
        Thread.CurrentThread.CurrentCulture = cu

        Return bResult
    End Function

    Private Shared Function OpenReports_EnUS(ByVal theRun As Run) As Boolean
        Dim bSuccess As Boolean = True
        ' This flag is the last argument passed to the macro.
        Dim bIsZalvanexAP As Boolean = (ASModel.Type = ASModel.ModelType.ZalvaNexAP)

        Dim ReportPaths() As String
        ReportPaths = ASModel.Model.GetReportPaths(theRun)
        ' A null or empty path array both show a notice and return False before Excel is started.
        If IsNothing(ReportPaths) OrElse ReportPaths.Length = 0 Then
            MsgBox(ASConst.Messages.MoReports(theRun.ReportPath), MsgBoxStyle.Exclamation, "Notice")
            Return False
        End If

        'load the ole link file
        'run it
        'NOTE: this is referring to the OLE link provided by this version's autostat.
        'the reports viewer will select the appropriate ole link behaviour based
        'on the report version
        Dim xlapp As Microsoft.Office.Interop.Excel.Application = Nothing
        ' The add-in is looked for in a "lib" folder next to the executable's folder, so an
        ' executable in <root>\bin gives <root>\lib\ASRepXL.xla.
        Dim oleLib As String = Path.Combine(Path.Combine(Path.GetDirectoryName(Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath)), "lib"), ReportViewerName)
        'now set the XL Autostat OLE library
        Dim strRunId As String = "Run" & theRun.Id.ToString
        ' The session folder is named after the run, so run Id 12 gives "Run12" under AStatPath,
        ' and both values are passed to the macro.
        Dim strSessionPath As String = Path.Combine(ASModel.Model.PathInfo.AStatPath, strRunId)

        ' The check comes before Excel is created, so a missing add-in never starts an Excel
        ' instance.
        If Not File.Exists(oleLib) Then
            MsgBox(ASConst.Messages.MissingFile(oleLib), MsgBoxStyle.Critical, "Incomplete Installation")
            Return False
        End If

        Try
            xlapp = New ApplicationClass
            xlapp.Application.Visible = True
            Dim xlWb As Workbook = xlapp.Workbooks.Open(oleLib)
            ' Opening a workbook through automation does not fire its auto-open macros, so they
            ' are run here to set up the add-in before its macro is called.
            xlWb.RunAutoMacros(XlRunAutoMacro.xlAutoOpen)
            ' The arguments are passed by position and must match the order of the macro's
            ' parameters.
            xlapp.Run(OLEAction, _
                        ReportPaths, _
                        strSessionPath, _
                        strRunId, _
                        bIsZalvanexAP)
        Catch ex As Exception
            ' Any automation error is shown to the user and turns into a False result.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
            bSuccess = False
        Finally
            If Not IsNothing(xlapp) Then
                Try
                    ' Only this process's COM reference is released and collected; Excel is not
                    ' quit and stays visible for the user.
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(xlapp)
                    xlapp = Nothing
                    GC.Collect()
                    GC.WaitForPendingFinalizers()
                Catch ex As Exception
                    'a release may throw an exception if the application has already been 
                    'destoryed (user response)
                End Try
            End If
        End Try
        Return bSuccess
    End Function

    Public Shared Function OpenMessageFiles(ByVal theRuns As List(Of Run)) As Boolean
        Dim bSuccess As Boolean = True

        ' An empty viewer setting shows a notice, but this list method still returns True.
        If Not ASModel.Model.Properties.MessageFileViewer = String.Empty Then
            'check for large number of reports
            If theRuns.Count > 5 Then
                ' Unlike the report opener, this warning has no cancel; runs after the fifth are
                ' skipped.
                MsgBox(ASConst.Messages.TooManySelectedRunsForViewing(theRuns.Count, "message files"), MsgBoxStyle.Information, "AutoStat")
            End If

            Dim i As Integer = 0
            For Each theRun In theRuns
                If i >= 5 Then
                    Return bSuccess
                End If
                If OpenMessageFile(theRun) = False Then
                    bSuccess = False
                End If
                i += 1
            Next
        Else
            ' The notice wording depends on the model type, because the same setting names a
            ' different viewer for each type.
            If ASModel.Type = ASModel.ModelType.ZalvaNexAP Then
                MsgBox("Can't display the message file because there is no message file viewer specifed in the model properties.", MsgBoxStyle.Exclamation, "Notice")
            Else
                MsgBox("Can't display the message file because there is no report viewer specifed in the model properties.", MsgBoxStyle.Exclamation, "Notice")
            End If
        End If

        Return bSuccess
    End Function

    ''' <summary>The model's viewer; one named without a folder that the install's bin folder holds (notepad.exe) is started from there.</summary>
    Private Shared Function ViewerPath() As String
        Dim viewer As String = ASModel.Model.Properties.MessageFileViewer
        Dim inBin As String = Path.Combine(Path.Combine(ASEnvironment.ASIEnvVar, "bin"), viewer)
        ' A rooted path is used as given, and a bare name that is not in bin is returned unchanged
        ' for process start to resolve. For example, "tool.exe" becomes <ASIEnvVar>\bin\tool.exe
        ' when that file exists.
        If Not Path.IsPathRooted(viewer) AndAlso File.Exists(inBin) Then Return inBin
        Return viewer
    End Function

    Public Shared Function OpenMessageFile(ByVal theRun As Run) As Boolean
        Dim bSuccess As Boolean = True
        If Not ASModel.Model.Properties.MessageFileViewer = String.Empty Then
            ' The message file name comes from the model and sits in the run's report folder.
            Dim msgFilePath As String = Path.Combine(theRun.ReportPath, ASModel.Model.PathInfo.MessageFileName)

            If File.Exists(msgFilePath) Then
                Try
                    'add quotations for absolute path in case of spaces
                    msgFilePath = """" & msgFilePath & """"
                    Dim p As New Process
                    ' The file is passed as the viewer's argument string, so the viewer decides
                    ' how to open it.
                    p.StartInfo = New ProcessStartInfo(ViewerPath(), msgFilePath)
                    p.Start()
                Catch ex As Exception
                    MsgBox(ASConst.Messages.ErrorAttemptingToShowMessageFile(msgFilePath, ex.Message, ASModel.Model.Properties.MessageFileViewer), MsgBoxStyle.Exclamation, "Notice")
                    bSuccess = False
                End Try
            Else
                MsgBox(ASConst.Messages.CantShowMessageFile_FileNotExist(msgFilePath), MsgBoxStyle.Exclamation, "Notice")
                bSuccess = False
            End If
        Else
            If ASModel.Type = ASModel.ModelType.ZalvaNexAP Then
                MsgBox("Can't display the message file because there is no message file viewer specifed in the model properties.", MsgBoxStyle.Exclamation, "Notice")
            Else
                MsgBox("Can't display the message file because there is no report viewer specifed in the model properties.", MsgBoxStyle.Exclamation, "Notice")
            End If
            bSuccess = False
        End If

        Return bSuccess
    End Function

    Public Shared Function OpenAutoModReports(ByVal theRuns As List(Of Run)) As Boolean
        'ASModel.Model.Properties.MessageFileViewer is used for automod's report file viewer
        Dim bSuccess As Boolean = True

        ' As in OpenMessageFiles, an empty viewer setting shows a notice and still returns True.
        If Not ASModel.Model.Properties.MessageFileViewer = String.Empty Then
            'check for large number of reports
            If theRuns.Count > 5 Then
                MsgBox(ASConst.Messages.TooManySelectedRunsForViewing(theRuns.Count, "model reports"), MsgBoxStyle.Information, "AutoStat")
            End If

            Dim i As Integer = 0
            For Each theRun In theRuns
                If i >= 5 Then
                    Return bSuccess
                End If
                If OpenAutoModReport(theRun) = False Then
                    bSuccess = False
                End If
                i += 1
            Next
        Else
            MsgBox("Can't display the message file because there is no report viewer specifed in the model properties.", MsgBoxStyle.Exclamation, "Notice")
        End If

        Return bSuccess
    End Function

    Public Shared Function OpenAutoModReport(ByVal theRun As Run) As Boolean
        Dim bSuccess As Boolean = True
        If Not ASModel.Model.Properties.MessageFileViewer = String.Empty Then
            ' Same flow as OpenMessageFile, but it opens the model's older report file name
            ' instead of the message file.
            Dim msgFilePath As String = Path.Combine(theRun.ReportPath, ASModel.Model.PathInfo.OldReportFileName)

            If File.Exists(msgFilePath) Then
                Try
                    'add quotations for absolute path in case of spaces
                    msgFilePath = """" & msgFilePath & """"
                    Dim p As New Process
                    p.StartInfo = New ProcessStartInfo(ViewerPath(), msgFilePath)
                    p.Start()
                Catch ex As Exception
                    MsgBox(ASConst.Messages.ErrorAttemptingToShowReportFile(msgFilePath, ex.Message, ASModel.Model.Properties.MessageFileViewer), MsgBoxStyle.Exclamation, "Notice")
                    bSuccess = False
                End Try
            Else
                MsgBox(ASConst.Messages.CantShowReportFile_FileNotExist(msgFilePath), MsgBoxStyle.Exclamation, "Notice")
                bSuccess = False
            End If
        Else
            ' Unlike the list method, a missing viewer here also makes the result False.
            MsgBox("Can't display the report file because there is no report viewer specifed in the model properties.", MsgBoxStyle.Exclamation, "Notice")
            bSuccess = False
        End If

        Return bSuccess
    End Function

End Class
