' Starts the model editor in Excel and returns a process exit code. Main passes the first
' command-line argument to LoadModelEditor. LoadModelEditor starts a hidden Excel instance, checks
' its version and finds the editor workbook for that version. It then decides which workbook to
' open and whether a model file must be loaded into it afterwards through a macro. On success
' Excel is left running for the user and 0 is returned. On failure a message is shown, Excel is
' shut down and 1 is returned.
Imports Dalrinor.ZalvaNexAP

Module ModelEdit
    Public Const MODELEDIT_APP As String = "Model Edit"

    Public Function Main(ByVal CmdArgs() As String) As Integer
        Try
            Dim FileToLoad As String = ""
            ' An empty path means the editor opens with no model loaded. Any argument after the
            ' first is ignored.
            If (CmdArgs.Length > 0) Then
                FileToLoad = CmdArgs(0)
            End If
            Main = LoadModelEditor(FileToLoad)
        Catch e As Exception
            ' An exception caught here leaves Main at its default value of 0.
            MsgBox(e.ToString())
        End Try
    End Function
    Public Function LoadModelEditor(ByVal FileName As String) As Integer
        Dim MyExcel As Excel.Application = Nothing
        Dim xlWorkbook As Excel.Workbook
        Dim ModelEditorWorkBook As String = String.Empty
        Try
            MyExcel = New Excel.Application
            ' Excel stays hidden until every check has passed, so a rejected file never shows an
            ' empty Excel window.
            MyExcel.Application.Visible = False

            ' Get the Excel Version Number and verify that the
            ' ModelEditor supports this version of Excel
            Dim XLVersionNumber As Double = Common.XLVersion.ConvertExcelVersion(MyExcel.Version)
            Common.XLVersion.VerifyExcelVersionSupported(Common.APAddIn.AddInType.ModelEdit, XLVersionNumber)

            ModelEditorWorkBook = Common.APAddIn.ModelEditor(XLVersionNumber)
            If Not IO.File.Exists(ModelEditorWorkBook) Then
                Throw New NotSupportedException(Common.APAddIn.Messages.NoModelEditor(ModelEditorWorkBook))
            End If

            Dim RunMacro As Boolean
            If FileName <> String.Empty Then
                If Not IO.File.Exists(FileName) Then
                    Throw New NotSupportedException(Common.APAddIn.Messages.FileNotExists(FileName))
                End If
                ' The name is compared without case and without its folder. Passing the editor
                ' workbook itself opens that copy directly, with no load macro.
                If (IO.Path.GetFileName(FileName).ToLower = IO.Path.GetFileName(ModelEditorWorkBook).ToLower) Then
                    RunMacro = False
                    ModelEditorWorkBook = FileName
                Else
                    ' This test is case-sensitive, so a name such as "Model.XMD" is rejected as a
                    ' file the editor cannot open.
                    If FileName.EndsWith(".xmd") OrElse FileName.EndsWith(".xmdx") Then
                        Dim FileNameNoExt As String = IO.Path.Combine(IO.Path.GetDirectoryName(FileName), IO.Path.GetFileNameWithoutExtension(FileName))
                        Dim bothXMDAndXMDXExist As Boolean = False
                        Dim aFileNameXMD As String = FileNameNoExt & ".xmd"
                        Dim aFileNameXMDX As String = FileNameNoExt & ".xmdx"
                        If (IO.File.Exists(aFileNameXMD) AndAlso IO.File.Exists(aFileNameXMDX)) Then
                            bothXMDAndXMDXExist = True
                        End If

                        ' If the file does not match the Excel version, an .xmdx file is always
                        ' rejected. An .xmd file is rejected only when a matching .xmdx also
                        ' exists.
                        If Not Common.XLVersion.ExcelVersionAndModelDefinitionFileMatch(FileName, XLVersionNumber) Then
                            If FileName.EndsWith(".xmdx") Then
                                Throw New NotSupportedException(Common.APAddIn.Messages.CantOpenXMDXWithExcelLessThanVersion12(FileName, XLVersionNumber))
                            Else
                                If bothXMDAndXMDXExist Then
                                    Throw New NotSupportedException(Common.APAddIn.Messages.CantOpenXMDWithExcelVersion12(FileName, XLVersionNumber))
                                Else
                                    ' For example, if "C:\m\Model.xmd" does not match and there is
                                    ' no "Model.xmdx", FileName becomes "C:\m\Model.xmdx".
                                    ' Validation gets "C:\m\Model" without an extension, and that
                                    ' .xmdx must then exist.
                                    FileName = aFileNameXMDX
                                    Common.APAddIn.ValidateModelDefinitionFile(FileNameNoExt, XLVersionNumber)
                                    If Not IO.File.Exists(FileName) Then
                                        Throw New NotSupportedException(Common.APAddIn.Messages.FileNotExists(FileName))
                                    End If
                                End If
                            End If
                        End If
                        ' The warning is shown whenever both files exist, even when the opened
                        ' file matched the Excel version.
                        If bothXMDAndXMDXExist Then
                            MsgBox(Common.APAddIn.Messages.BothModelDefinitionFilesExist(aFileNameXMD, aFileNameXMDX, FileName), _
                                   MsgBoxStyle.Exclamation, MODELEDIT_APP)
                        End If
                    Else
                        Throw New NotSupportedException(Common.APAddIn.Messages.CantOpenFileInModelEditor(FileName))
                    End If
                    RunMacro = True
                End If
            Else
                RunMacro = False
            End If
            MyExcel.Application.Visible = True
            xlWorkbook = MyExcel.Workbooks.Open(ModelEditorWorkBook)
            ' Opening a workbook through automation does not run its auto-open macros. The
            ' editor's startup code therefore runs here, before the load macro depends on it.
            xlWorkbook.RunAutoMacros(Excel.XlRunAutoMacro.xlAutoOpen)

            If RunMacro Then
                ' The full path is passed, so a relative command-line path still works inside
                ' Excel. This may be the .xmdx path chosen above.
                MyExcel.Run(Common.APAddIn.GetOLEAction(Common.APAddIn.AddInType.ModelEdit, Common.APAddIn.OLEAction.LoadFile, XLVersionNumber), IO.Path.GetFullPath(FileName))
            End If
            ' Only this program's COM reference is released. Excel is not quit, so it stays open
            ' with the editor.
            If System.Runtime.InteropServices.Marshal.IsComObject(MyExcel) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(MyExcel)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, MODELEDIT_APP)
            ' Each cleanup step swallows its own errors, so a failed Quit still lets the release
            ' and collection run, and the exit code stays 1.
            Try
                If Not IsNothing(MyExcel) Then
                    Try
                        MyExcel.Quit()
                    Catch ex2 As Exception
                    End Try
                    Try
                        System.Runtime.InteropServices.Marshal.ReleaseComObject(MyExcel)
                    Catch ex2 As Exception
                    End Try
                    MyExcel = Nothing
                    GC.Collect()
                    GC.WaitForPendingFinalizers()
                End If
            Catch ex2 As Exception
            End Try
            Return 1
        End Try
        Return 0
    End Function

End Module
