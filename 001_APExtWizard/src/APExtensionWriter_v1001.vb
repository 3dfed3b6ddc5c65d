' Generates the starter files of a new extension project from the choices on an APWizardMain_v1001
' form. GenerateExtension stores the form and a fresh random key in shared fields, and every
' property reads the form through that field, so nothing here works before that call.
' WriteAllFiles creates the ProjectPath\ProjectName folder and then calls the writers in turn. Two
' writers copy external templates with the project name substituted; the rest emit C++ headers and
' sources, the options file and the definition files directly. The generated files refer to each
' other only through names derived from ProjectName and through paths from GetFileName, so these
' must stay consistent across the writers.
Imports Dalrinor.ZalvaNexAP.Common

Public NotInheritable Class APExtensionWriter_v1001

#Region "Main Subroutine"

    ''' <summary>
    ''' Private so the class cannot be instantiated; all members are Shared and work on the two
    ''' shared fields below.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Random key from GenerateKey, replaced on each GenerateExtension call and embedded in both
    ''' include guards, so guards of separately generated extensions differ.
    ''' </summary>
    Private Shared myGeneratedKey As String = String.Empty
    ''' <summary>
    ''' Wizard form whose controls drive every choice below; it stays Nothing until
    ''' GenerateExtension runs, so reading any form-backed property before then throws a
    ''' NullReferenceException.
    ''' </summary>
    Private Shared WizMain As APWizardMain_v1001 = Nothing

    Private Shared ReadOnly Property CreateInitFunction() As Boolean
        Get
            Return WizMain.chkInit.Checked
        End Get
    End Property

    Private Shared ReadOnly Property CreateProjectClass() As Boolean
        Get
            Return WizMain.chkProjectClass.Checked
        End Get
    End Property

    Private Shared ReadOnly Property CreateMessageFile() As Boolean
        Get
            ' Counts only when the checkbox is both enabled and checked, so a box left checked but
            ' disabled produces no message file option, declaration or message entry.
            If WizMain.chkMessage.Enabled AndAlso WizMain.chkMessage.Checked Then
                Return True
            End If
            Return False
        End Get
    End Property

    Private Shared ReadOnly Property ProjectPath() As String
        Get
            ' Trimmed so stray spaces typed in the form do not end up in folder names; ProjectName
            ' is trimmed for the same reason and also feeds C++ identifiers and option names.
            Return Trim(WizMain.ExtensionPath)
        End Get
    End Property

    Private Shared ReadOnly Property ProjectName() As String
        Get
            Return Trim(WizMain.txtName.Text)
        End Get
    End Property

    Private Shared ReadOnly Property ExtTemplateFileName() As String
        Get
            Return WizMain.ExtTemplateFileName
        End Get
    End Property

    Private Shared ReadOnly Property GCCTemplateFileName() As String
        Get
            Return WizMain.GccTemplateFileName
        End Get
    End Property

    Private Shared ReadOnly Property ASIVar() As String
        Get
            Return WizMain.ASIVar
        End Get
    End Property

    Private Shared Property Key() As String
        Get
            Return myGeneratedKey
        End Get
        Set(ByVal value As String)
            myGeneratedKey = value
        End Set
    End Property

    Private Shared ReadOnly Property CreateVCProjectFile() As Boolean
        Get
            Return WizMain.chkVCProj.Checked
        End Get
    End Property

    Private Shared ReadOnly Property CreateSunMakeFile() As Boolean
        Get
            Return WizMain.chkSUNMake.Checked
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Returns the full path, FileName and extension for the given File Type.
    ''' </summary>
    ''' <param name="Type">The type of file for which to get the name.</param>
    ''' <returns>The full path, FileName and extension for the given File Type.</returns>
    ''' <remarks></remarks>
    Private Shared Function GetFileName(ByVal Type As WizardConst.FileType) As String
        ' Every path sits in ProjectPath\ProjectName. For example, ProjectPath C:\Work and
        ' ProjectName Demo give C:\Work\Demo\options.ext for the options file, and for any other
        ' type C:\Work\Demo\Demo plus that type's extension from WizardConst.FileExtensions_v93.
        Select Case Type
            Case WizardConst.FileType.OptionsFile
                Return System.IO.Path.Combine(System.IO.Path.Combine(ProjectPath, ProjectName), "options.ext")

            Case Else
                Return System.IO.Path.Combine(System.IO.Path.Combine(ProjectPath, ProjectName), ProjectName & WizardConst.FileExtensions_v93(Type))
        End Select
    End Function

    ''' <summary>
    ''' Generates a new extension.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub GenerateExtension(ByVal theWizMain As APWizardMain_v1001)
        ' Key is replaced first and WizMain next, then all files are written; both fields keep
        ' their values afterwards, which OpenVCProj relies on for the project path.
        Key = GenerateKey()
        WizMain = theWizMain
        WriteAllFiles()
    End Sub

    ''' <summary>
    ''' Writes all the necessary files for the extension.
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Sub WriteAllFiles()
        ' The ProjectPath\ProjectName folder is created here first. Every writer expects that
        ' folder to exist. Each writer reports its own failure in a
        ' message box, and the rest still run.
        System.IO.Directory.CreateDirectory(System.IO.Path.Combine(ProjectPath, ProjectName))
        ' Only the two template-based build files are optional; the header, source, options and
        ' definition files are written on every run, whatever the checkboxes say.
        If CreateVCProjectFile Then WriteVSProjectFile()
        If CreateSunMakeFile Then WriteSUNMakeFile()
        WriteProjectHeaderFile()
        WriteProjectSourceFile()
        WriteUserAttributeHeaderFile()
        WriteUserAttributeSourceFile()
        WriteOptions()
        WriteFile(WizardConst.FileType.ActionListFile)
        WriteFile(WizardConst.FileType.StateFile)
        WriteFile(WizardConst.FileType.UserFieldDefinitionsFile)
        WriteFile(WizardConst.FileType.UserReportFieldDefinitionsFile)
        WriteFile(WizardConst.FileType.ExternalDefinitionsFile)
        ' The messages file is created even when CreateMessageFile is False; WriteFile then leaves
        ' it with only the standard header, and WriteOptions does not list it.
        WriteFile(WizardConst.FileType.MessagesFile)
    End Sub

    ''' <summary>
    ''' Returns the version of the wizard.
    ''' </summary>
    ''' <returns>The version of the wizard.</returns>
    ''' <remarks></remarks>
    Private Shared Function Version() As String
        Dim obj As System.Version = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
        Version = String.Format("v{0}.{1}.{2}.{3}", obj.Major, obj.Minor, obj.Build, obj.Revision)
    End Function

    ''' <summary>
    ''' Generates a hexadecimal key unique to the extension.
    ''' </summary>
    ''' <returns>The key.</returns>
    ''' <remarks></remarks>
    Private Shared Function GenerateKey() As String
        ' Seeds the Rnd generator from the system timer so each run draws a different sequence.
        Randomize()

        Dim Ascii As String
        Dim StopPosition As Integer
        Dim Index As Integer

        Dim message As String = String.Empty

        Ascii = "0123456789ABCDEF"

        StopPosition = 0

        ' Runs twelve times, StopPosition 0 through 11, adding one hex digit per pass; after the
        ' eighth digit, added when StopPosition is 7, an underscore follows. The result is always
        ' 13 characters, such as 3F0A9C12_7B4E.
        Do
            ' Rnd returns a value in [0,1), so multiplying by 16 and truncating with Int gives 0
            ' to 15, always a valid index into Ascii.
            Index = CInt(Int(Rnd() * 16))
            message = message & Ascii.Substring(Index, 1)
            If StopPosition = 7 Then
                message = message & "_"
            End If
            StopPosition = StopPosition + 1
        Loop While StopPosition <= 11
        Return message

    End Function

    Private Shared Function ASIFileName(ByVal FileName As String) As String
        ' Replaces a leading ASIVar, compared without regard to case, with the $ASI token and
        ' keeps the rest. With ASIVar C:\Ext, the path c:\ext\Demo\options.ext becomes
        ' $ASI\Demo\options.ext; an empty ASIVar or a path that does not start with it is returned
        ' unchanged.
        If (ASIVar.Length > 0) AndAlso (FileName.ToLower().StartsWith(ASIVar.ToLower())) Then
            Return "$ASI" + FileName.Substring(ASIVar.Length)
        Else
            Return FileName
        End If
    End Function

    ''' <summary>
    ''' Writes the Visual Studio Project file within the new folder.
    ''' </summary>
    ''' <returns>True is the file was created.</returns>
    ''' <remarks></remarks>
    Public Shared Function WriteVSProjectFile() As Boolean
        Dim theProjTemplateFileName As String = ExtTemplateFileName
        Dim theProjectFileName As String = GetFileName(WizardConst.FileType.ProjectFile)
        Dim theInFile As System.IO.StreamReader
        Dim theOutFile As System.IO.StreamWriter
        Dim line As String
        Dim definitonLine As Boolean

        ' Copies the project template line by line into the project file. Every APExtTemplate
        ' becomes ProjectName, lines containing ProjectGUID= are dropped, and each Platforms,
        ' Configurations or File block is buffered so its child elements can be filtered by
        ' platform with OKToWriteElement before the block is written back out.
        Try
            theInFile = New System.IO.StreamReader(theProjTemplateFileName)
        Catch exc As Exception
            ' Returns before the output file is opened, so a missing template leaves no partial
            ' project file.
            MsgBox("Unable to open the ZalvaNex AP Extension Project Template file." + Chr(13) + Chr(10) + exc.Message)
            Return False
        End Try

        ' The folder is created again here because this method is Public and may run without
        ' WriteAllFiles having created it first.
        Dim outputPath As String = System.IO.Path.Combine(ProjectPath, ProjectName)

        If Not System.IO.Directory.Exists(outputPath) Then
            System.IO.Directory.CreateDirectory(outputPath)
        End If

        Try
            ' False overwrites any project file left from an earlier run instead of appending to
            ' it.
            theOutFile = New System.IO.StreamWriter(theProjectFileName, False)
        Catch exc As Exception
            MsgBox("Unable to create the project file '" + theProjectFileName + "'." + Chr(13) + Chr(10) + exc.Message)
            ' The reader is already open, so it is closed here before leaving; the Finally further
            ' down is not reached on this path.
            theInFile.Close()
            Return False
        End Try

        Try

            line = theInFile.ReadLine

            Do Until (line Is Nothing)

                ' Reset for every line; it ends up True only for lines that must not be copied as
                ' they stand, either the GUID line or a block already written out below.
                definitonLine = False
                line = line.Replace("APExtTemplate", ProjectName)

                If line.Contains("ProjectGUID=") Then
                    definitonLine = True
                End If

                ' A block starts at a line naming one of three elements. Each kind has its own
                ' closing tag and its own child tag, which marks where one child element starts
                ' and the previous one ends.
                If (line.Contains("<Platforms>") OrElse line.Contains("<Configurations>") OrElse line.Contains("<File")) = True Then
                    Dim EndMarker As String = String.Empty
                    Dim ElementMarker As String = String.Empty

                    If line.Contains("<Platforms>") Then
                        EndMarker = "</Platforms>"
                        ElementMarker = "<Platform"
                    ElseIf line.Contains("<Configurations>") Then
                        EndMarker = "</Configurations>"
                        ElementMarker = "<Configuration"
                    Else
                        EndMarker = "</File>"
                        ElementMarker = "<FileConfiguration"
                    End If

                    Dim attributes As ProjectAttribute
                    attributes = New ProjectAttribute()
                    ' The opening line is kept as it stands; the lines after it are read by the
                    ' inner loop.
                    attributes.Begin = line
                    Dim element As AttributeElement = Nothing
                    line = theInFile.ReadLine
                    line = line.Replace("APExtTemplate", ProjectName)

                    ' Lines before the first child tag belong to the block itself and go to
                    ' attributes; each child-tag line starts a new AttributeElement, and it and
                    ' the following lines up to the next child tag are added to that element.
                    Do Until line.Contains(EndMarker)

                        If line.Contains(ElementMarker) Then
                            element = New AttributeElement()
                            attributes.Elements.Add(element)
                        End If

                        If Not element Is Nothing Then
                            element.AddToDefinition(line)
                        Else
                            attributes.AddToDefinition(line)
                        End If

                        line = theInFile.ReadLine
                        ' Reaching the end of the template inside a block means its closing tag
                        ' never came; the exception goes to the Catch below, which reports it and
                        ' returns False.
                        If line Is Nothing Then Throw New NotSupportedException("The Extension Template file """ + theProjTemplateFileName + """ is not a valid project template file.")

                        line = line.Replace("APExtTemplate", ProjectName)
                    Loop

                    ' The block is written in its original order: opening line, the block's own
                    ' lines, the kept child elements, then the closing line. A rejected child is
                    ' left out together with every line it holds.
                    attributes.End = line
                    theOutFile.WriteLine(attributes.Begin)

                    For Each definitionLine_loopVariable As String In attributes.Definition
                        theOutFile.WriteLine(definitionLine_loopVariable)
                    Next

                    ' The loop reuses the element variable; each child is written only if
                    ' OKToWriteElement accepts its Name.
                    For Each element In attributes.Elements

                        If OKToWriteElement(element) Then

                            For Each part As String In element.Definition
                                theOutFile.WriteLine(part)
                            Next
                        End If
                    Next

                    theOutFile.WriteLine(attributes.End)

                    ' Marks the closing line as already written so the check below does not copy
                    ' it a second time.
                    definitonLine = True
                End If

                If definitonLine = False Then
                    theOutFile.WriteLine(line)
                End If

                line = theInFile.ReadLine
            Loop
        Catch exc As Exception
            MsgBox("Error encountered reading the ZalvaNex AP Extension Project Template file" + Chr(13) + Chr(10) + exc.Message)

            ' Returning here still runs Finally, so both streams are closed; the output file may
            ' be left partly written.
            Return False
        Finally
            ' Errors from closing are ignored so they cannot replace the result already chosen by
            ' the Try or Catch.
            Try
                theInFile.Close()
                theOutFile.Close()
            Catch ex As Exception
                ' ignore this exception
            End Try
        End Try

        Return True
    End Function

    Private Shared Function OKToWriteElement(ByVal theElement As AttributeElement) As Boolean
        ' Keeps an element when the checkbox for its platform is checked: a Name containing Win32
        ' needs chkWin32, one containing x64 needs chkx64. The match is case-sensitive, and with
        ' neither box checked every child of every filtered block is dropped.
        If (WizMain.chkWin32.Checked = True) AndAlso (theElement.Name.Contains("Win32") = True) Then
            ' will write Win32 element
        ElseIf (WizMain.chkx64.Checked = True) AndAlso (theElement.Name.Contains("x64") = True) Then
            ' will write x64 element
        Else
            Return False ' will NOT write element
        End If
        Return True ' will write element
    End Function

    ''' <summary>
    ''' Writes the SUN Make file within the new folder.
    ''' </summary>
    ''' <returns>True done the make file was created</returns>
    ''' <remarks></remarks>
    Public Shared Function WriteSUNMakeFile() As Boolean
        ' Copies the makefile template with every APExtTemplate replaced by ProjectName; unlike
        ' WriteVSProjectFile it filters nothing, so each template line yields exactly one output
        ' line.
        Dim theProjTemplateFileName As String = GCCTemplateFileName
        Dim theProjectFileName As String = GetFileName(WizardConst.FileType.SunMakeFile)
        Dim theInFile As System.IO.StreamReader
        Dim theOutFile As System.IO.StreamWriter
        Dim line As String

        Try
            theInFile = New System.IO.StreamReader(theProjTemplateFileName)
        Catch exc As Exception
            MsgBox("Unable to open the ZalvaNex AP Extension Project Template file." + Chr(13) + Chr(10) + exc.Message)
            Return False
        End Try

        Dim outputPath As String = System.IO.Path.Combine(ProjectPath, ProjectName)

        ' Created here too so this Public method also works when called on its own.
        If Not System.IO.Directory.Exists(outputPath) Then
            System.IO.Directory.CreateDirectory(outputPath)
        End If

        Try
            theOutFile = New System.IO.StreamWriter(theProjectFileName, False)
        Catch exc As Exception
            MsgBox("Unable to create the project file '" + theProjectFileName + "'." + Chr(13) + Chr(10) + exc.Message)
            theInFile.Close()
            Return False
        End Try

        Try
            line = theInFile.ReadLine

            Do Until (line Is Nothing)

                line = line.Replace("APExtTemplate", ProjectName)
                theOutFile.WriteLine(line)
                line = theInFile.ReadLine
            Loop
        Catch exc As Exception
            MsgBox("Error encountered reading the ZalvaNex AP Extension Project Template file" + Chr(13) + Chr(10) + exc.Message)

            Return False
        Finally
            Try
                theInFile.Close()
                theOutFile.Close()
            Catch ex As Exception
                ' ignore this exception
            End Try
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Writes the extension header file.
    ''' </summary>
    ''' <returns>True is the file was created.</returns>
    ''' <remarks></remarks>
    Private Shared Function WriteProjectHeaderFile() As Boolean
        Dim theOutFile As System.IO.StreamWriter = Nothing
        Try
            theOutFile = New System.IO.StreamWriter(GetFileName(WizardConst.FileType.ProjectHeaderFile), False)

            ' The include guard is the header's file name without its extension, upper-cased,
            ' followed by the key. For a header named Demo.h and key 3F0A9C12_7B4E it is
            ' DEMO_3F0A9C12_7B4E_H.
            Dim prepro As String = System.IO.Path.GetFileNameWithoutExtension(GetFileName(WizardConst.FileType.ProjectHeaderFile)).ToUpper() + "_" + Key + "_H"

            WriteCommentSection(theOutFile, ProjectName + " project header file.")
            theOutFile.WriteLine("#ifndef " + prepro)
            theOutFile.WriteLine("#define " + prepro)
            theOutFile.WriteLine()
            theOutFile.WriteLine("#include ""asapdefs.h""")
            theOutFile.WriteLine()
            theOutFile.WriteLine("BEGIN_EXPORT_SECTION")
            theOutFile.WriteLine()
            theOutFile.WriteLine(vbTab & "// Functions prototyped in this export section make the corresponding")
            theOutFile.WriteLine(vbTab & "// function visible to programs outside the extension DLL.  This is")
            theOutFile.WriteLine(vbTab & "// necessary for INIT FUNCTIONS, ACTIONS, RULES, etc.")
            ' These two declarations must match the definitions WriteProjectSourceFile emits under
            ' the same flag and the init and notify entries WriteFile puts in the external
            ' definitions file; all three build the names from ProjectName.
            If CreateInitFunction Then
                theOutFile.WriteLine(vbTab & "DEFINE_INIT_FUNCTION(init_" + ProjectName + ")")

                theOutFile.WriteLine(vbTab & "DEFINE_NOTIFICATION_FUNCTION(notify_" + ProjectName + "AppInit)")
            End If
            theOutFile.WriteLine()
            theOutFile.WriteLine("END_EXPORT_SECTION")
            theOutFile.WriteLine()
            If CreateMessageFile Then
                ' Declares the pointer that the source file defines and that the generated init
                ' function fills when it loads the message file.
                theOutFile.WriteLine("extern messages* " + ProjectName + "Msg;")
                theOutFile.WriteLine()
            End If
            If CreateProjectClass Then
                ' The class is only declared here; its constructor is written by
                ' WriteProjectSourceFile when the same checkbox is set.
                theOutFile.WriteLine("/* ======================================================================== *\")
                theOutFile.WriteLine("   ** class " + ProjectName + "Proj **")
                theOutFile.WriteLine("   A project class is useful for storing global extension information,")
                theOutFile.WriteLine("   which can aid in the development of large extensions. " + ProjectName + "Proj is")
                theOutFile.WriteLine("   provided for your convenience; it's use is not required.")
                theOutFile.WriteLine("\* ======================================================================== */")
                theOutFile.WriteLine()
                theOutFile.WriteLine("class " + ProjectName + "Proj : public FIEntity")
                theOutFile.WriteLine("{")
                theOutFile.WriteLine("public:")
                theOutFile.WriteLine(vbTab & ProjectName + "Proj(const FIString& Name, FIEntity* pOwner, FIEntityType Type);")
                theOutFile.WriteLine("};")
            End If
            theOutFile.WriteLine()
            theOutFile.WriteLine("#endif // " + prepro)
        Catch exc As Exception
            MsgBox("Unable to create the project header file '" + GetFileName(WizardConst.FileType.ProjectHeaderFile) + "'." + Chr(13) + Chr(10) + exc.Message)
            Return False
        Finally
            Try
                ' If the StreamWriter constructor failed, theOutFile is still Nothing and Close
                ' throws; the inner Catch swallows that, so only the earlier message box is shown.
                theOutFile.Close()
            Catch ex As Exception
                ' ignore this exception
            End Try
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Writes the extension project file.
    ''' </summary>
    ''' <returns>True is the file was created.</returns>
    ''' <remarks></remarks>
    Private Shared Function WriteProjectSourceFile() As Boolean
        Dim theOutFile As System.IO.StreamWriter = Nothing
        Try
            theOutFile = New System.IO.StreamWriter(GetFileName(WizardConst.FileType.ProjectSourceFile), False)

            ' Write comment section
            WriteCommentSection(theOutFile, ProjectName + " project source file.")
            theOutFile.WriteLine()
            theOutFile.WriteLine("#include ""asapdefs.h""")
            ' The project header is named here as ProjectName.h, while the user attribute header's
            ' name is taken from GetFileName; both must equal the names the header writers
            ' actually create.
            theOutFile.WriteLine("#include """ + ProjectName + ".h""")
            theOutFile.WriteLine("#include """ + System.IO.Path.GetFileName(GetFileName(WizardConst.FileType.UserAttHeaderFile)) + """")
            theOutFile.WriteLine()
            If CreateMessageFile Then
                theOutFile.WriteLine("messages* " + ProjectName + "Msg = NULL;")
                theOutFile.WriteLine()
            End If
            If CreateProjectClass Then
                theOutFile.WriteLine("/* ------------------------------------------------------------------------")
                theOutFile.WriteLine("   ** " + ProjectName + "Proj ** (Constructor)")
                theOutFile.WriteLine("   ------------------------------------------------------------------------ */")
                theOutFile.WriteLine()
                theOutFile.WriteLine(ProjectName + "Proj::" + ProjectName + "Proj(const FIString& Name, FIEntity* pOwner, FIEntityType Type) :")
                theOutFile.WriteLine(vbTab & "FIEntity(Name, pOwner, Type)")
                theOutFile.WriteLine("{")
                theOutFile.WriteLine("}")
            End If
            If CreateInitFunction Then
                theOutFile.WriteLine()
                ' The init function subscribes notify_ProjectNameAppInit to the
                ' application-initialized notification, so that name must stay identical to the
                ' function written below and to the one declared in the header.
                theOutFile.WriteLine("BEGIN_INIT_FUNCTION(init_" + ProjectName + ")")
                theOutFile.WriteLine("{" & vbTab & "//Passed: FIFactory* theFactory")
                theOutFile.WriteLine(vbTab & "theFactory->addSubscription(theFactory, NT_APPLICATION_INITIALIZED, notify_" + ProjectName + "AppInit);")
                If CreateMessageFile Then
                    theOutFile.WriteLine()
                    ' The generated C++ looks up the PROJECTNAME_MESSAGE_FILE_NAME line that
                    ' WriteOptions writes, checks that field 2 is the file keyword and takes field
                    ' 3 as the path, matching that line's order of name, file, path. If the option
                    ' is missing, the generated code prints an error and stops the factory.
                    theOutFile.WriteLine(vbTab & "FIInt line = theFactory->findOption(""" + ProjectName.ToUpper() + "_MESSAGE_FILE_NAME"");")
                    theOutFile.WriteLine(vbTab & "if(line > 0)")
                    theOutFile.WriteLine(vbTab & "{")
                    theOutFile.WriteLine(vbTab & vbTab & "FIString isFile = theFactory->optionsFile()->ADF_field(line, 2);")
                    theOutFile.WriteLine(vbTab & vbTab & "if(!isFile.isNull() && keyWordEquivalent(keyFILE, isFile))")
                    theOutFile.WriteLine(vbTab & vbTab & "{")
                    theOutFile.WriteLine(vbTab & vbTab & vbTab & "FIString baseName = theFactory->optionsFile()->ADF_field(line, 3);")
                    theOutFile.WriteLine(vbTab & vbTab & vbTab & "FIString correctName = theFactory->getCorrectPathName(baseName);")
                    theOutFile.WriteLine(vbTab & vbTab & vbTab & ProjectName + "Msg = new messages(100);")
                    theOutFile.WriteLine(vbTab & vbTab & vbTab & ProjectName + "Msg->load(correctName);")
                    theOutFile.WriteLine(vbTab & vbTab & vbTab & ProjectName + "Msg->setPrefix(""" + ProjectName + " Extension"");")
                    ' issue(1) refers to message 0001, the single entry WriteFile adds to the
                    ' messages file under the same flag.
                    theOutFile.WriteLine(vbTab & vbTab & vbTab & ProjectName + "Msg->issue(1);")
                    theOutFile.WriteLine(vbTab & vbTab & "}")
                    theOutFile.WriteLine(vbTab & "}")
                    theOutFile.WriteLine(vbTab & "else")
                    theOutFile.WriteLine(vbTab & "{")
                    theOutFile.WriteLine(vbTab & vbTab & "wmsg() << ""SERIOUS ERROR: Can't find a valid entry for " + ProjectName.ToUpper() + "_MESSAGE_FILE_NAME."" << endl;")
                    theOutFile.WriteLine(vbTab & vbTab & "theFactory->stop(true);")
                    theOutFile.WriteLine(vbTab & vbTab & "return;")
                    theOutFile.WriteLine(vbTab & "}")
                    theOutFile.WriteLine()
                End If
                theOutFile.WriteLine(vbTab & "return;")
                theOutFile.WriteLine("}" & vbTab & "//Returns: void (""return;"")")
                theOutFile.WriteLine("END_INIT_FUNCTION")
                theOutFile.WriteLine()
                theOutFile.WriteLine("BEGIN_NOTIFICATION_FUNCTION(notify_" + ProjectName + "AppInit)")
                theOutFile.WriteLine("{" & vbTab & "//Passed: FIEntity* theToEnt, FIEntity* theFromEnt, FINotificationType theNT, FIEntity* theInstigator, FIReal theData, void* thePtr")
                theOutFile.WriteLine()
                theOutFile.WriteLine(vbTab & "return NR_NOTHING;")
                theOutFile.WriteLine("}" & vbTab & "//Returns: FINotificationReturnType (""return NR_NOTHING;"" or ""return NR_CANCEL;"")")
                theOutFile.WriteLine("END_NOTIFICATION_FUNCTION")
            End If

        Catch exc As Exception
            MsgBox("Unable to create the project source file '" + GetFileName(WizardConst.FileType.ProjectSourceFile) + "'." + Chr(13) + Chr(10) + exc.Message)
            Return False
        Finally
            Try
                theOutFile.Close()
            Catch ex As Exception
                ' ignore this exception
            End Try
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Writes the user attributes header file.
    ''' </summary>
    ''' <returns>True is the file was created.</returns>
    ''' <remarks></remarks>
    Private Shared Function WriteUserAttributeHeaderFile() As Boolean
        Dim theOutFile As System.IO.StreamWriter = Nothing
        Try
            theOutFile = New System.IO.StreamWriter(GetFileName(WizardConst.FileType.UserAttHeaderFile), False)

            ' For ProjectName Demo and key 3F0A9C12_7B4E this gives
            ' DEMO_USER_ATTRIBUTES_3F0A9C12_7B4E_H; unlike the project header's guard, it is built
            ' from ProjectName rather than from the file name.
            Dim prepro As String = ProjectName.ToUpper + "_USER_ATTRIBUTES_" + Key + "_H"

            WriteCommentSection(theOutFile, "User attribute interfaces.")
            theOutFile.WriteLine("#ifndef " + prepro)
            theOutFile.WriteLine("#define " + prepro)
            theOutFile.WriteLine()
            theOutFile.WriteLine("#include ""asapdefs.h""")
            theOutFile.WriteLine()
            theOutFile.WriteLine("BEGIN_EXPORT_SECTION")
            theOutFile.WriteLine()
            theOutFile.WriteLine(vbTab & "// Functions prototyped in this export section make the corresponding")
            theOutFile.WriteLine(vbTab & "// function visible to programs outside the extension DLL.  This is")
            theOutFile.WriteLine(vbTab & "// necessary for INIT FUNCTIONS, ACTIONS, RULES, etc.")
            ' userattdef_ProjectName must match the function WriteUserAttributeSourceFile defines
            ' and the userattdef entry in the external definitions file.
            theOutFile.WriteLine(vbTab & "DEFINE_USERATTDEF_FUNCTION(userattdef_" + ProjectName + ")")
            theOutFile.WriteLine()
            theOutFile.WriteLine("END_EXPORT_SECTION")
            theOutFile.WriteLine()
            theOutFile.WriteLine()
            theOutFile.WriteLine("#endif // " + prepro)
        Catch exc As Exception
            MsgBox("Unable to create the user attributes header file '" + GetFileName(WizardConst.FileType.UserAttHeaderFile) + "'." + Chr(13) + Chr(10) + exc.Message)
            Return False
        Finally
            Try
                theOutFile.Close()
            Catch ex As Exception
                ' ignore this exception
            End Try
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Writes the user attributes source file.
    ''' </summary>
    ''' <returns>True is the file was created.</returns>
    ''' <remarks></remarks>
    Private Shared Function WriteUserAttributeSourceFile() As Boolean
        Dim theOutFile As System.IO.StreamWriter = Nothing
        Try
            theOutFile = New System.IO.StreamWriter(GetFileName(WizardConst.FileType.UserAttSourceFile), False)

            WriteCommentSection(theOutFile, "User attribute interfaces.")
            theOutFile.WriteLine()
            theOutFile.WriteLine("#include ""asapdefs.h""")
            ' This include is built from ProjectName and must stay equal to the name GetFileName
            ' gives UserAttHeaderFile, which is the file WriteUserAttributeHeaderFile creates.
            theOutFile.WriteLine("#include """ + ProjectName + "UserAttributes.h""")
            theOutFile.WriteLine()
            theOutFile.WriteLine("BEGIN_USERATTDEF_FUNCTION(userattdef_" + ProjectName + ")")
            theOutFile.WriteLine("{" & vbTab & "//Passed: FIFactory* theFactory")
            theOutFile.WriteLine()
            theOutFile.WriteLine("}" & vbTab & "//Returns: void")
            theOutFile.WriteLine("END_USERATTDEF_FUNCTION")
        Catch exc As Exception
            MsgBox("Unable to create the user attribute source file '" + GetFileName(WizardConst.FileType.UserAttSourceFile) + "'." + Chr(13) + Chr(10) + exc.Message)
            Return False
        Finally
            Try
                theOutFile.Close()
            Catch ex As Exception
                ' ignore this exception
            End Try
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Creates the specified file, if possible.
    ''' </summary>
    ''' <param name="Type">The type of file to create.</param>
    ''' <returns>True if the file was created.</returns>
    ''' <remarks></remarks>
    Private Shared Function WriteFile(ByVal Type As WizardConst.FileType) As Boolean
        Dim theOutFile As System.IO.StreamWriter = Nothing
        Try
            ' Definition files are written as UTF-16 little-endian with a byte order mark. Each
            ' starts with the header text WizardConst.GetHeader returns for its type, written
            ' without a trailing line break.
            theOutFile = New System.IO.StreamWriter(GetFileName(Type), False, New System.Text.UnicodeEncoding(False, True))
            theOutFile.Write(WizardConst.GetHeader(Type))

            If (Type = WizardConst.FileType.UserFieldDefinitionsFile) AndAlso (CreateMessageFile) Then
                ' The leading CR LF ends the header's last line before the added entry. This
                ' declares the PROJECTNAME_MESSAGE_FILE_NAME option that WriteOptions writes and
                ' the generated init function reads.
                theOutFile.WriteLine(Chr(13) + Chr(10) & vbTab & "TYPESTRING" & vbTab & ProjectName.ToUpper & "_MESSAGE_FILE_NAME" & vbTab & "OPTION_FILE" + vbTab & "no")
            End If

            If Type = WizardConst.FileType.ExternalDefinitionsFile Then
                ' Every entry points at the extension DLL path, passed through ASIFileName. The
                ' userattdef entry is always written; the init and notify entries are written only
                ' when an init function is generated.
                theOutFile.WriteLine(Chr(13) + Chr(10) & "~LIBNAME" & vbTab & vbTab & ASIFileName(GetFileName(WizardConst.FileType.ExtensionDll)))
                If CreateInitFunction Then
                    theOutFile.WriteLine("init" + vbTab + "init_" + ProjectName + vbTab + ASIFileName(GetFileName(WizardConst.FileType.ExtensionDll)))
                    theOutFile.WriteLine("notify" + vbTab + "notify_" + ProjectName + "AppInit" + vbTab + ASIFileName(GetFileName(WizardConst.FileType.ExtensionDll)))
                End If
                theOutFile.WriteLine("userattdef" + vbTab + "userattdef_" + ProjectName + vbTab + ASIFileName(GetFileName(WizardConst.FileType.ExtensionDll)))
            End If

            If Type = WizardConst.FileType.MessagesFile AndAlso CreateMessageFile Then
                ' Message number 0001 is the one the generated init function issues after loading
                ' this file.
                theOutFile.WriteLine(Chr(13) + Chr(10) & "0001" + vbTab + "output" + vbTab + "1" + vbTab + "all" + vbTab + "cont" + vbTab + "Extension " + ProjectName + " Initialized.")
            End If

        Catch exc As Exception
            MsgBox("Unable to create the file '" + GetFileName(Type) + "'." + Chr(13) + Chr(10) + exc.Message)
            Return False
        Finally
            Try
                theOutFile.Close()
            Catch ex As Exception
                ' ignore this exception
            End Try
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Writes the options file.
    ''' </summary>
    ''' <returns>True is the file was created.</returns>
    ''' <remarks></remarks>
    Private Shared Function WriteOptions() As Boolean
        Dim theOutFile As System.IO.StreamWriter = Nothing
        Try
            ' Uses the same UTF-16 encoding as the definition files. Each line is option name,
            ' tab, file, tab, path, with paths from GetFileName passed through ASIFileName.
            theOutFile = New System.IO.StreamWriter(GetFileName(WizardConst.FileType.OptionsFile), False, New System.Text.UnicodeEncoding(False, True))
            theOutFile.WriteLine("ACTIONLIST_FILES" + vbTab + "file" + vbTab + ASIFileName(GetFileName(WizardConst.FileType.ActionListFile)))
            theOutFile.WriteLine("EXTERNALDEF_FILES" + vbTab + "file" + vbTab + ASIFileName(GetFileName(WizardConst.FileType.ExternalDefinitionsFile)))
            theOutFile.WriteLine("STATE_FILES" + vbTab + "file" + vbTab + ASIFileName(GetFileName(WizardConst.FileType.StateFile)))
            theOutFile.WriteLine("USERFIELDDEF_FILES" + vbTab + "file" + vbTab + ASIFileName(GetFileName(WizardConst.FileType.UserFieldDefinitionsFile)))
            theOutFile.WriteLine("USERREPFIELDDEF_FILES" + vbTab + "file" + vbTab + ASIFileName(GetFileName(WizardConst.FileType.UserReportFieldDefinitionsFile)))
            ' Only the message file option depends on a checkbox; the five definition file options
            ' are always written, even if a WriteFile call failed to create its file.
            If CreateMessageFile Then
                theOutFile.WriteLine(ProjectName.ToUpper() + "_MESSAGE_FILE_NAME" + vbTab + "file" + vbTab + ASIFileName(GetFileName(WizardConst.FileType.MessagesFile)))
            End If
        Catch exc As Exception
            MsgBox("Unable to create the Options.ext file '" + GetFileName(WizardConst.FileType.OptionsFile) + "'." + Chr(13) + Chr(10) + exc.Message)
            Return False
        Finally
            Try
                theOutFile.Close()
            Catch ex As Exception
                ' ignore this exception
            End Try
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Opens the generated Visual Studio Project file.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub OpenVCProj()
        Try
            Dim programName As String = APEnvironment.GetVS2005ExeFileName()

            ' An empty name means the IDE executable was not found; that case throws so the single
            ' Catch below reports it like any other launch error.
            If programName <> String.Empty Then
                Dim test As System.Diagnostics.Process = New System.Diagnostics.Process()

                test.StartInfo = New System.Diagnostics.ProcessStartInfo(programName)
                ' The path is quoted so spaces in ProjectPath or ProjectName stay one argument;
                ' GetFileName reads the form, so GenerateExtension must have run first.
                test.StartInfo.Arguments = ("""" & GetFileName(WizardConst.FileType.ProjectFile) & """")
                ' With UseShellExecute False, programName is started directly as an executable
                ' rather than through the shell.
                test.StartInfo.UseShellExecute = False

                test.Start()
            Else
                Throw New NotSupportedException("Can't find Visual Studio 2005.")
            End If

        Catch ex As Exception
            MsgBox("Unable to Launch Visual Studio 2005 automatically." + Chr(13) + Chr(10) + ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the Comment block for the header and project file.
    ''' </summary>
    ''' <param name="theOutFile">The stream to wich the text is written.</param>
    ''' <param name="Description">The kind of file (project or header).</param>
    ''' <remarks></remarks>
    Private Shared Sub WriteCommentSection(ByVal theOutFile As System.IO.StreamWriter, ByVal Description As String)
        ' An empty Description makes Substring throw; the empty Catch swallows that and the banner
        ' stops after its first two lines. Every caller here passes non-empty text.
        Try
            theOutFile.WriteLine("// " + "****************************************************************************")
            theOutFile.WriteLine("//")
            ' Only the first character is upper-cased, so ProjectName demo turns demo project
            ' header file. into Demo project header file.
            theOutFile.WriteLine("//  " + Description.Substring(0, 1).ToUpper() + Description.Substring(1))
            theOutFile.WriteLine("//")
            theOutFile.WriteLine("//  Generated by: ZalvaNex AP Extension Wizard " + Version())
            theOutFile.WriteLine("//")
            ' The date is formatted with the current culture's short date pattern.
            theOutFile.WriteLine("//  Creation Date: " + Date.Today.ToShortDateString())
            theOutFile.WriteLine("//")
            theOutFile.WriteLine("//  Major Modifications / Updates:")
            theOutFile.WriteLine("//  #   Date        By      Description")
            theOutFile.WriteLine("//  --  --------    ------  ---------------------------------------------------")
            theOutFile.WriteLine("//")
            theOutFile.WriteLine("// " + "****************************************************************************")
        Catch ex As Exception
        End Try
    End Sub

End Class
