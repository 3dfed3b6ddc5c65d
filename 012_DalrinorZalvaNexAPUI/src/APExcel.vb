Option Explicit On 

Imports Microsoft.VisualBasic
Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.Common.APAddIn
Imports Dalrinor.ZalvaNexAP.APAddInMgr
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Shared helpers that start, bring forward and close the Excel instances holding the Model
''' Editor and Report Viewer for a model. They work through the APExcelApps entry that
''' APExcelMgr returns for the model path.
''' </summary>
Friend Class APExcel

    ''' <summary>
    ''' Opens a new Excel instance with the Model Editor workbook and runs the macro for
    ''' theAction. Returns False for a non-model node, and on every failure after a message.
    ''' Returns True at once, without running theAction, when the editor is already open for the
    ''' model.
    ''' </summary>
    Public Shared Function OpenModelEditor(ByVal theModelNode As APTreeNode, _
                                           ByVal theAction As OLEAction) As Boolean
        'Open the Model Editor for the selected model.

        Try

            ' make sure that the treeNode is an Model node
            If IsNothing(theModelNode) OrElse _
               TypeOf theModelNode IsNot APModelNode Then
                Return False
            End If

            ' When the editor is already open, this brings it forward and theAction is
            ' ignored. If its workbook cannot be found, that Excel is released and a new one
            ' is started below.
            If ModelEditorOpenAndActive(CType(theModelNode, APModelNode).model) Then
                Return True
            End If

            Dim modelOLEargs As String = String.Empty
            Dim deleteFileName As String = String.Empty
            Dim macro As String = String.Empty

            ' getAPExcelForModel is called with True and its result is used without a Nothing
            ' check; the callers passing False check for Nothing.
            With CType(theModelNode, APModelNode).model
                ' open empty Excel file
                ' (assume a model editor should be opened as read only when
                ' a simulation is running)

                Dim theExcel As APExcelApps = APExcelMgr.getAPExcelForModel(.PathName, True)
                Dim doCleanup As Boolean = False

                Try

                    ' Each call starts a new Excel process. It is stored on theExcel before
                    ' anything else so the cleanup paths can release it.
                    theExcel.xlModelEditor = New Excel.Application
                    theExcel.ModelEditorXLVersion = XLVersion.ConvertExcelVersion(theExcel.xlModelEditor.Version)
                    theExcel.ModelEditorWorkBookName = GetModelWorkbookName(.pathWithoutASD(), theExcel.ModelEditorXLVersion)

                    XLVersion.VerifyExcelVersionSupported(AddInType.ModelEditor, _
                                                          theExcel.ModelEditorXLVersion)

                    Select Case theAction

                        Case OLEAction.OpenModelDefFile, OLEAction.CreateNewModel, OLEAction.QuickEdit
                            ' get contents of .def file
                            modelOLEargs = GetModelDefinitionFileName(.pathWithoutASD(), _
                                                                      theExcel.ModelEditorXLVersion)
                            ValidateModelDefinitionFile(.pathWithoutASD(), _
                                                        theExcel.ModelEditorXLVersion)

                            ' A missing definition file sets doCleanup, so the open is
                            ' abandoned and False is returned before any macro runs.
                            If Not System.IO.File.Exists(modelOLEargs) Then
                                ' try to open a model that doesn't exist
                                ' we will create the model in Auto_Open
                                ' in the command line parameter, indicate
                                ' that the model must not exist or this
                                ' will be considered an error
                                doCleanup = True
                            End If

                        Case OLEAction.CreateNewModelDir
                            ' create a new .def file in the new model directory
                            modelOLEargs = GetModelDefinitionFileName(.pathWithoutASD(), _
                                                                      theExcel.ModelEditorXLVersion)

                            Try
                                ' create the directory for the new model
                                ' (the Auto_Open sub in the model editor expects
                                ' the directory to exist)
                                If Not System.IO.Directory.Exists(.PathName) Then
                                    System.IO.Directory.CreateDirectory(.PathName)
                                End If
                            Catch ex As Exception
                                MsgBox(Messages.CantCreateModelDirectory(.PathName), _
                                       MsgBoxStyle.Critical, _
                                       "Invalid Path Name")
                                ' A directory that cannot be created abandons the open after
                                ' the message.
                                doCleanup = True
                            End Try

                        Case OLEAction.ImportModel, OLEAction.ExportModel, OLEAction.SelectiveImport
                            ' no options argument

                            ' no macro argument is required
                            modelOLEargs = .PathName & "\options.def"
                            If theAction = OLEAction.ImportModel Then
                                ' name of files to delete, if any, after export
                                deleteFileName = GetDeleteFileName(.pathWithoutASD(), _
                                                                   theExcel.ModelEditorXLVersion)
                            End If

                        ' Any other action leads to cleanup and False.
                        Case Else
                            doCleanup = True

                    End Select

                    ' get the macro to run in Auto_Open after
                    ' opening the Model Editor
                    macro = GetOLEAction(AddInType.ModelEditor, _
                                         theAction, _
                                         theExcel.ModelEditorXLVersion)

                    ' Checked even when doCleanup is already set, so that path can show this
                    ' message as well before returning False.
                    If Not System.IO.File.Exists(ModelEditor(theExcel.ModelEditorXLVersion)) Then
                        MsgBox(Messages.NoModelEditor(ModelEditor(theExcel.ModelEditorXLVersion)), _
                               MsgBoxStyle.Critical, _
                               "File Not Found")
                        doCleanup = True
                    End If

                    ' Release errors are ignored so that False is always returned here.
                    If doCleanup Then
                        Try
                            ' close empty excel app
                            If Not IsNothing(theExcel.xlModelEditor) Then
                                APExcelMgr.releaseExcelObject(theExcel, ZalvaNexAPAddInMgr.AddInType.ModelEditor, True)
                            End If
                        Catch ex As Exception
                            ' don't respond
                        End Try
                        Return False
                    End If

                    ' set openedReadOnly in the ModelEditor parameters string
                    modelOLEargs &= ";false"

                    ' open the Model Editor template file
                    theExcel.xlModelEditor.Application.Visible = True
                    Dim workbk As Excel.Workbook = theExcel.xlModelEditor.Workbooks.Open(ModelEditor(theExcel.ModelEditorXLVersion))

                    ' run any auto macros in the workbook ZalvaNex AP
                    ' (not the macros inside the extracted files ... we don't want
                    '  these opened as the extracted files are started
                    '  by the model editor)
                    workbk.RunAutoMacros(Excel.XlRunAutoMacro.xlAutoOpen)

                    ' make sure the MDX DLL is in the correct library
                    ' (if an earlier version of SimIO.dll is loaded, Excel.Run (below)
                    '  just hangs)
                    ' ** Also, if the version of MDX is from an earlier BA installation,
                    '    Currently it must be MDX RC2
                    If theExcel.ModelEditorXLVersion >= XLVersion.ForXMDX Then
                        theExcel.xlModelEditor.Run(GetOLEAction(AddInType.ModelEditor, OLEAction.ValidateEnvironment, theExcel.ModelEditorXLVersion), _
                                                   APBuildInfo.FullVersion)
                    End If

                    ' set calling interface so that APLicense and APModel
                    ' can be called from the Model Editor
                    Try
                        ' If this fails, the editor still opens, without the calling
                        ' interface.
                        theExcel.xlModelEditor.Run(GetOLEAction(AddInType.ModelEditor, OLEAction.SetCallingInterface, theExcel.ModelEditorXLVersion), _
                                                   New ZalvaNexAPAddInMgr(theExcel, ZalvaNexAPAddInMgr.AddInType.ModelEditor))
                    Catch ex As Exception
                        ' don't bother with error
                    End Try

                    ' run the macro
                    theExcel.xlModelEditor.Run(macro, _
                                               modelOLEargs)

                    ' deleteFileName is set only for ImportModel. A failed delete is reported,
                    ' but the function still returns True.
                    Try
                        ' delete any temporary files
                        ' (these should be files that are named in an argument in the
                        '  command that started excel (do the deletes in case something
                        '  went wrong)
                        If deleteFileName <> String.Empty Then
                            If System.IO.File.Exists(deleteFileName) Then
                                System.IO.File.Delete(deleteFileName)
                            End If
                        End If
                    Catch ex As Exception
                        MsgBox("Unable to delete " & deleteFileName & vbNewLine & _
                               vbNewLine & _
                               ex.Message, _
                               vbExclamation + vbOKOnly, _
                               "SimController")
                    End Try

                Catch ex As Exception
                    MsgBox("Error attempting to start the Model Editor.", _
                           vbCritical + vbOKOnly, _
                           "SimController")
                    Try
                        ' close empty Excel app
                        If Not IsNothing(theExcel.xlModelEditor) Then
                            APExcelMgr.releaseExcelObject(theExcel, ZalvaNexAPAddInMgr.AddInType.ModelEditor, True)
                        End If
                    Catch ex1 As Exception
                        ' supress errors
                    End Try
                    Return False

                End Try

            End With

        Catch ex As Exception
            ' Errors raised before the inner Try reach here, and no new Excel has been started
            ' at that point.
            issueMessage(ex.Message, MsgBoxStyle.Information, "SimController", LogFile.MessageLogFile)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Opens, or reuses, the report viewer for theModel, which is the model path without
    ''' ".asd". Returns False after telling the user. Errors from the setup before the Try are
    ''' not caught here and reach the caller.
    ''' </summary>
    Public Shared Function OpenReportViewer(ByVal theModel As String, _
                                            ByVal theReportsPath As String) As Boolean

        ' hard-coded names are within the report viewer to retreive the output
        ' from the simulation
        Dim reportParameters As String = theModel
        Dim modelPath As String = theModel & ".asd"
        Dim theAction As String
        Dim ReportFileName As String

        ' Runs before anything reads theExcel.xlReportViewer, since it closes the previous
        ' report workbook and may release that Excel application.
        Dim reportViewerAlreadyOpen As Boolean = ReportViewerOpenAndActive(modelPath)
        Dim theExcel As APExcelApps = APExcelMgr.getAPExcelForModel(modelPath, True)

        Dim theExcelApp As Excel.Application = Nothing

        If reportViewerAlreadyOpen Then
            theExcelApp = theExcel.xlReportViewer
        Else

            ' Reached when ReportViewerOpenAndActive returned False without releasing, for
            ' instance after Cancel with the previous report workbook still open.
            If Not IsNothing(theExcel.xlReportViewer) Then
                ' there are changes to output not released before a revision
                ' to the model
                MsgBox("Unable to open the Report Viewer because previous changes have not been saved.", _
                       vbExclamation + vbOKOnly, _
                       "SimController")
                Return False
            End If

            ' open empty Excel file
            theExcelApp = New Excel.Application

            ' Stored on theExcel at once so later releases through APExcelMgr find it. Errors
            ' from here to the Try below are not caught in this function.
            theExcel.xlReportViewer = theExcelApp
            theExcel.ReportViewerXLVersion = XLVersion.ConvertExcelVersion(theExcelApp.Version)
            theExcel.ReportViewerWorkBookName = GetReportsWorkbookName(theModel, theExcel.ReportViewerXLVersion)

            XLVersion.VerifyExcelVersionSupported(AddInType.ReportViewer, theExcel.ReportViewerXLVersion)

        End If

        ' get the macro to run in Auto_Open after
        ' opening the Report Viewer
        theAction = GetOLEAction(AddInType.ReportViewer, _
                                 OLEAction.OpenReport, theExcel.ReportViewerXLVersion)


        ReportFileName = ReportViewer(theExcel.ReportViewerXLVersion)

        ' if the reports are not in the same directory as the model,
        ' add the report path name to the report parameters string
        If String.Compare(System.IO.Path.GetDirectoryName(modelPath), theReportsPath, True) <> 0 Then
            reportParameters &= "," & theReportsPath
        End If

        ' When the viewer was reused, this also releases that reused Excel application, with
        ' the last argument True.
        If Not System.IO.File.Exists(ReportFileName) Then
            MsgBox(Messages.NoReportViewer(ReportFileName), _
                   MsgBoxStyle.Critical, _
                   "File Not Found")

            ' close empty excel app
            APExcelMgr.releaseExcelObject(theExcel, ZalvaNexAPAddInMgr.AddInType.ReportViewer, True)
            Return False
        End If

        Try

            ' On a reused application the open, auto macros, environment check and calling
            ' interface are skipped. Only the OpenReport macro runs again.
            If Not reportViewerAlreadyOpen Then

                ' open the Report Viewer
                theExcelApp.Application.Visible = True

                Dim workbk As Excel.Workbook = theExcelApp.Workbooks.Open(ReportFileName)

                ' run any auto macros in the workbook ZalvaNex AP
                ' (not the macros inside the extracted files ... we don't want
                '  these opened as the extracted files are started
                '  by the model editor)
                workbk.RunAutoMacros(Excel.XlRunAutoMacro.xlAutoOpen)


                ' make sure the MDX DLL is in the correct library
                ' (if an earlier version of SimIO.dll is loaded, Excel.Run (below)
                '  just hangs)
                ' ** Also, if the version of MDX is from an earlier BA installation,
                '    Currently it must be MDX RC2
                If theExcel.ReportViewerXLVersion >= XLVersion.ForXMDX Then
                    theExcelApp.Run(GetOLEAction(AddInType.ReportViewer, OLEAction.ValidateEnvironment, theExcel.ReportViewerXLVersion), _
                                    APBuildInfo.FullVersion)
                End If

                ' set calling interface so that APLicense and APModel
                ' can be called from the Report Viewer
                Try
                    theExcelApp.Run(GetOLEAction(AddInType.ReportViewer, OLEAction.SetReportCallingInterface, theExcel.ReportViewerXLVersion), _
                                    New ZalvaNexAPAddInMgr(theExcel, ZalvaNexAPAddInMgr.AddInType.ReportViewer))
                Catch ex As Exception
                    ' don't bother with error
                End Try

            End If

            ' run the macro
            theExcelApp.Run(theAction, _
                            reportParameters)

        Catch ex As Exception
            MsgBox("Error attempting to start the Report Viewer.", _
                   vbCritical + vbOKOnly, _
                   "SimController")

            ' close empty Excel app
            If Not IsNothing(theExcelApp) Then


                theExcelApp = Nothing

                ' release the report viewer excel object
                APExcelMgr.releaseExcelObject(theExcel, ZalvaNexAPAddInMgr.AddInType.ReportViewer, True)

            End If

            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Both closes are attempted even when the Model Editor close is cancelled, so the Report
    ''' Viewer can close while the editor stays open. The result is Cancel if either was
    ''' cancelled.
    ''' </summary>
    Public Shared Function closeAllExcelForModel(ByRef theModelNode As APModelNode) As MsgBoxResult

        closeAllExcelForModel = MsgBoxResult.Ok

        If CloseModelEditor(theModelNode.model) = MsgBoxResult.Cancel Then
            ' cancel everything
            closeAllExcelForModel = MsgBoxResult.Cancel
        End If

        If CloseReportViewer(theModelNode.model) = MsgBoxResult.Cancel Then
            ' cancel everything
            closeAllExcelForModel = MsgBoxResult.Cancel
        End If

    End Function

    ''' <summary>
    ''' Runs the editor's CloseModel macro, retrying while the user chooses Retry. Cancel leaves
    ''' the Excel object held. Every other outcome, a missing workbook included, releases it
    ''' with False and gives Ok.
    ''' </summary>
    Public Shared Function CloseModelEditor(ByRef theModel As APModel) As MsgBoxResult

        ' close the model editor workbook

        With theModel
            ' close Model Editor
            Dim theExcel As APExcelApps = APExcelMgr.getAPExcelForModel(theModel.PathName, True)
            If IsNothing(theExcel.xlModelEditor) Then
                ' no Excel open for the model
                APExcelMgr.removeIfAllExcelAreClosed(theExcel)
                Return MsgBoxResult.Ok
            Else
                Dim origWinState As Excel.XlWindowState = Excel.XlWindowState.xlNormal
                Dim workbk As Excel.Workbook
                Dim dlgResult As MsgBoxResult

                Try

                    ' If the workbook name is not found, the loop is skipped and the Excel
                    ' object is still released below.
                    workbk = theExcel.xlModelEditor.Workbooks(theExcel.ModelEditorWorkBookName)
                    Do
                        Try
                            ' ensure that excel app is not minimized
                            ' (workaround for "Application is busy"
                            ' error trying to close the workbook
                            If theExcel.xlModelEditor.WindowState = Excel.XlWindowState.xlMinimized Then
                                theExcel.xlModelEditor.WindowState = Excel.XlWindowState.xlNormal
                            Else
                                ' workaround for window disappearing
                                ' when the Report Viewer is started
                                origWinState = theExcel.xlModelEditor.WindowState
                                theExcel.xlModelEditor.WindowState = Excel.XlWindowState.xlMinimized
                                theExcel.xlModelEditor.WindowState = origWinState
                            End If

                            ' close everything, including Toolbars
                            theExcel.xlModelEditor.Run(GetOLEAction(AddInType.ModelEditor, OLEAction.CloseModel, theExcel.ModelEditorXLVersion))

                            Try
                                ' if we get here without exception, the command failed
                                ' the model closed is canceled
                                ' be sure the window still exists
                                workbk = theExcel.xlModelEditor.Workbooks(theExcel.ModelEditorWorkBookName)

                                ' let the caller know
                                Return MsgBoxResult.Cancel
                            Catch ex1 As Exception
                                ' if we get here, the window is gone, as it should be
                                Exit Do
                            End Try

                        Catch ex As Exception
                            ' the command failed
                            ' the window must exist
                            Try
                                ' restore window if we changed it
                                theExcel.xlModelEditor.WindowState = Excel.XlWindowState.xlMinimized
                            Catch ex1 As Exception
                                ' don't respond
                            End Try

                            ' if the user clicks on "Retry", do this
                            ' until all the workbooks are closed
                            dlgResult = MsgBox("Unable to close the Model Editor while a cell is being edited." & Chr(13) & _
                                               "Return to the Model Editor, complete the edit, then choose Retry or Cancel.", _
                                               vbExclamation + vbRetryCancel, _
                                               "SimController")
                            ' On Retry the loop starts again. The window was just minimized,
                            ' so the first branch restores it to normal before CloseModel runs
                            ' again. If the workbook closed while the dialog was up, the loop
                            ' ends whatever the answer.
                            Try
                                workbk = theExcel.xlModelEditor.Workbooks(theExcel.ModelEditorWorkBookName)
                                If dlgResult = MsgBoxResult.Cancel Then
                                    Return MsgBoxResult.Cancel
                                End If
                            Catch ex2 As Exception
                                ' if we get here, the window is gone, as it should be
                                Exit Do
                            End Try

                        End Try
                    Loop

                Catch ex3 As Exception
                    ' workbook was already closed
                End Try
                ' close listening machine
                APExcelMgr.releaseExcelObject(theExcel, ZalvaNexAPAddInMgr.AddInType.ModelEditor, False)
            End If

        End With

        Return MsgBoxResult.Ok

    End Function

    ''' <summary>
    ''' A single attempt, with no retry dialog. Returns Cancel when the workbook survives the
    ''' close; otherwise the Excel object is released and Ok is returned.
    ''' </summary>
    Public Shared Function CloseReportViewer(ByRef theModel As APModel) As MsgBoxResult

        ' close Report Viewer workbook

        With theModel
            ' close Report Viewer
            Dim theExcel As APExcelApps = APExcelMgr.getAPExcelForModel(theModel.PathName, True)
            Dim theExcelApp As Excel.Application = Nothing
            theExcelApp = theExcel.xlReportViewer
            If IsNothing(theExcelApp) Then
                ' no Excel open for the report viewer
                APExcelMgr.removeIfAllExcelAreClosed(theExcel)
                Return MsgBoxResult.Ok
            Else
                Dim excelWorkBookCount As Integer = 0
                Dim wkbkName As String = theExcel.ReportViewerWorkBookName
                Dim workbk As Excel.Workbook
                Dim origWinState As Excel.XlWindowState = Excel.XlWindowState.xlNormal

                Try

                    workbk = theExcelApp.Workbooks(wkbkName)
                    Try
                        ' ensure that excel app is not minimized
                        ' (workaround for "Application is busy"
                        ' error trying to close the workbook
                        If theExcelApp.WindowState = Excel.XlWindowState.xlMinimized Then
                            theExcelApp.WindowState = Excel.XlWindowState.xlNormal
                        Else
                            ' workaround for window disappearing
                            ' when the Report Viewer is started
                            origWinState = theExcelApp.WindowState
                            theExcelApp.WindowState = Excel.XlWindowState.xlMinimized
                            theExcelApp.WindowState = origWinState
                        End If
                        ' Close can bring up Excel's own save prompt. If the workbook is still
                        ' there afterwards, Cancel is returned with Excel still held.
                        workbk.Close()

                        Try
                            workbk = theExcelApp.Workbooks(wkbkName)

                            ' if we get here, the close failed
                            ' the model is canceled
                            Return MsgBoxResult.Cancel
                        Catch ex1 As Exception
                            ' if we get here, the window is gone, as it should be
                        End Try

                    Catch ex As Exception
                        Try
                            ' the close failed; see if the workbook is still open
                            workbk = theExcelApp.Workbooks(wkbkName)
                            Return MsgBoxResult.Cancel
                        Catch ex1 As Exception
                            ' the workbook is gone
                        End Try
                    End Try

                Catch ex2 As Exception
                    ' no workbook exists
                End Try

                ' The count is read after the close and counts as zero if it cannot be read.
                ' The last release argument is True only when no workbook remains.
                Try
                    ' see if there are other workbooks.  ApplicationClass must still
                    ' reference if
                    excelWorkBookCount = theExcelApp.Workbooks.Count
                Catch ex3 As Exception
                    excelWorkBookCount = 0
                End Try

                theExcelApp = Nothing

                If excelWorkBookCount > 0 Then
                    APExcelMgr.releaseExcelObject(theExcel, ZalvaNexAPAddInMgr.AddInType.ReportViewer, False)
                Else
                    ' close listening machine
                    APExcelMgr.releaseExcelObject(theExcel, ZalvaNexAPAddInMgr.AddInType.ReportViewer, True)
                End If

            End If

        End With

        Return MsgBoxResult.Ok

    End Function

    ''' <summary>
    ''' Returns False when OpenTextFileInExcel throws, after a message naming the file;
    ''' otherwise returns its own result.
    ''' </summary>
    Public Shared Function OpenTabDelimitedFileInExcel(ByVal theFileName As String, _
                                                       Optional ByVal [readOnly] As Boolean = False) As Boolean

        Dim didOpen As Boolean = False

        Try
            didOpen = APEnvironment.OpenTextFileInExcel(theFileName, [readOnly], True)
        Catch ex As Exception

            System.Windows.Forms.MessageBox.Show(String.Format("Error opening '{0}' in Excel: {1}", theFileName, ex.Message), _
                                                 "SimController", _
                                                 Windows.Forms.MessageBoxButtons.OK, _
                                                 Windows.Forms.MessageBoxIcon.Error)
        End Try

        Return didOpen
    End Function

    ''' <summary>
    ''' With False the lookup can return Nothing, which is checked below. Any lookup failure,
    ''' such as a missing workbook, reads as no unsaved changes.
    ''' </summary>
    Public Shared Function ModelEditorOpenWithUnsavedChanges(ByRef themodel As APModel) As Boolean
        Dim unsavedChanges As Boolean = False
        Dim theExcel As APExcelApps = APExcelMgr.getAPExcelForModel(themodel.PathName, False)

        If Not IsNothing(theExcel) Then
            If Not IsNothing(theExcel.xlModelEditor) Then
                ' see if there are unsaved changes
                With theExcel
                    Try
                        Dim workBook As Excel.Workbook = .xlModelEditor.Workbooks(.ModelEditorWorkBookName)
                        unsavedChanges = Not workBook.Saved
                    Catch ex As Exception
                        unsavedChanges = False
                    End Try
                End With
            End If
        End If

        Return unsavedChanges

    End Function

    ''' <summary>
    ''' A workbook that cannot be found counts as closed. The Model Editor's Excel is released
    ''' with False and False is returned, so OpenModelEditor starts a new one.
    ''' </summary>
    Public Shared Function ModelEditorOpenAndActive(ByRef themodel As APModel) As Boolean
        Dim theExcel As APExcelApps = APExcelMgr.getAPExcelForModel(themodel.PathName, False)

        If IsNothing(theExcel) OrElse _
           IsNothing(theExcel.xlModelEditor) Then
            Return False
        End If

        ' bring the model editor window to the front
        With theExcel
            Dim workBook As Excel.Workbook = Nothing
            Try

                workBook = .xlModelEditor.Workbooks(.ModelEditorWorkBookName)
                If .xlModelEditor.WindowState = Excel.XlWindowState.xlMinimized Then
                    .xlModelEditor.WindowState = Excel.XlWindowState.xlNormal
                Else
                    ' workaround for window disappearing
                    ' when the Report Viewer is started
                    Dim origWinState As Excel.XlWindowState = .xlModelEditor.WindowState
                    .xlModelEditor.WindowState = Excel.XlWindowState.xlMinimized
                    .xlModelEditor.WindowState = origWinState
                End If
                workBook.Activate()
                Return True

            Catch ex As Exception
                ' Model is not open
                Try
                    ' Release the Model Editor's reference to Excel
                    APExcelMgr.releaseExcelObject(theExcel, ZalvaNexAPAddInMgr.AddInType.ModelEditor, False)
                Catch ex1 As Exception
                    ' don't respond
                End Try
                Return False

            End Try
        End With

    End Function

    ''' <summary>
    ''' Despite the name, this closes the report workbook rather than showing it. True means the
    ''' previous report workbook closed and the caller reuses the same Excel application. False
    ''' means no report viewer was held, the user cancelled, or an error path released the
    ''' application.
    ''' </summary>
    Public Shared Function ReportViewerOpenAndActive(ByVal theModelPath As String) As Boolean

        Dim theExcel As APExcelApps = APExcelMgr.getAPExcelForModel(theModelPath, True)
        Dim origWinState As Excel.XlWindowState = Excel.XlWindowState.xlNormal
        Dim dlgResult As MsgBoxResult = MsgBoxResult.Ok

        ' bring the report viewer window to the front
        Dim excelWorkBookCount As Integer = 0
        Dim workBook As Excel.Workbook
        If IsNothing(theExcel.xlReportViewer) Then
            Return False
        End If

        Dim theExcelApp As Excel.Application = theExcel.xlReportViewer
        Dim wkbkName As String = theExcel.ReportViewerWorkBookName
        workBook = Nothing
        Dim reportWS As Excel.Worksheet = Nothing
        Try

            workBook = theExcelApp.Workbooks(wkbkName)
            Do
                Try

                    If theExcelApp.WindowState = Excel.XlWindowState.xlMinimized Then
                        theExcelApp.WindowState = Excel.XlWindowState.xlNormal
                    Else
                        ' workaround for window disappearing
                        ' when the Report Viewer is started
                        origWinState = theExcelApp.WindowState
                        theExcelApp.WindowState = Excel.XlWindowState.xlMinimized
                        theExcelApp.WindowState = origWinState
                    End If
                    ' Success is detected below: looking the workbook up again throws once it
                    ' has closed.
                    workBook.Close()

                    Try

                        workBook = theExcelApp.Workbooks(wkbkName)

                    Catch ex As Exception

                        ' if we get here, the close succeeded
                        ' create a new report
                        Return True
                    End Try

                    ' Minimizing here means a Retry pass takes the first branch above, which
                    ' restores the window to normal before the next Close.
                    Try
                        ' restore window if we changed it
                        theExcelApp.WindowState = Excel.XlWindowState.xlMinimized
                    Catch ex1 As Exception
                        ' don't respond
                    End Try

                    ' if the user clicks on "Retry", do this
                    ' until all the workbooks are closed
                    dlgResult = MsgBox("Unable to close previous reports.", _
                                       vbExclamation + vbRetryCancel, _
                                       "SimController")
                    If dlgResult = MsgBoxResult.Cancel Then
                        ' close everything, including Toolbars
                        Try
                            workBook = theExcelApp.Workbooks(wkbkName)

                            ' if we get here, workbook close was canceled by user
                            ' or exceeded the retry threshold
                            Return False
                        Catch ex As Exception
                            ' if we get here, the window is gone, as expected
                            ' throw this exception to cancel the display of reports
                            Throw ex
                        End Try
                    End If

                Catch ex As Exception
                    ' Every failure inside the loop leaves through the outer handler, which
                    ' releases this Excel and returns False. That includes the rethrow after
                    ' Cancel once the workbook is gone.
                    Throw ex
                End Try
            Loop

        Catch ex As Exception
            ' no workbook exists

            ' ** if we get here, did reset the Excelapp before starting
            ' the new report viewer?
            ' check for any workbooks open
            Try

                ' Same rule as in CloseReportViewer: an unreadable count is zero, and only
                ' zero releases with True.
                excelWorkBookCount = theExcelApp.Workbooks.Count

            Catch ex1 As Exception
                excelWorkBookCount = 0
            End Try

            ' clean up
            theExcelApp = Nothing

            ' close excel report viewer process
            If excelWorkBookCount > 0 Then
                ' some other workbooks opened in this process
                Try
                    APExcelMgr.releaseExcelObject(theExcel, ZalvaNexAPAddInMgr.AddInType.ReportViewer, False)
                Catch ex1 As Exception
                    ' don't respond
                End Try
            Else
                Try
                    ' no workbooks opened.  Release the application object
                    APExcelMgr.releaseExcelObject(theExcel, ZalvaNexAPAddInMgr.AddInType.ReportViewer, True)
                Catch ex1 As Exception
                    ' don't respond
                End Try
            End If
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Folders and projects recurse over their children and stop at the first Cancel. Children
    ''' already closed stay closed. Other node types, and folders with no children, give Ok.
    ''' </summary>
    Public Shared Function closeAllExcelForTreeNode(theTreeNode As APTreeNode) As MsgBoxResult
        closeAllExcelForTreeNode = MsgBoxResult.Ok

        If TypeOf theTreeNode Is APModelNode Then
            ' root case
            Return closeAllExcelForModel(theTreeNode)
        Else
            ' traverse ancestors
            If TypeOf theTreeNode Is APFolderNode OrElse _
               TypeOf theTreeNode Is APProjectNode Then

                For Each node As APTreeNode In theTreeNode.Nodes
                    closeAllExcelForTreeNode = closeAllExcelForTreeNode(node)
                    If closeAllExcelForTreeNode = MsgBoxResult.Cancel Then
                        ' cancel everything
                        Return closeAllExcelForTreeNode
                    End If
                Next

            Else
                Return MsgBoxResult.Ok
            End If

        End If
    End Function

End Class
