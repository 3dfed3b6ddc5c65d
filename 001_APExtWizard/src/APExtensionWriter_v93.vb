' Builds the skeleton of a C++ extension project on disk from the choices held by a wizard form.
' It writes template-based project and make files, a project header and source, a user-attribute
' header and source, an options file and several definition files. GenerateExtension stores a
' fresh random key and the form in shared fields, then WriteAllFiles calls each writer in a fixed
' order. Every writer reads the form through the shared properties and gets its paths from
' GetFileName, and paths written into options and definition files pass through ASIFileName. Each
' writer reports its own failure in a message box and returns False instead of throwing.
Imports Dalrinor.ZalvaNexAP
Imports Dalrinor.ZalvaNexAP.Common
Imports System.Reflection

''' <summary>
''' All members are Shared and the constructor is private, so the class is used only through its
''' static methods; its state lives in the two shared fields below.
''' </summary>
Public NotInheritable Class APExtensionWriter_v93

    ''' <summary>
    ''' Random key made by GenerateKey for one generation run; it is embedded in the include guards
    ''' of both generated headers so their macro names are unlikely to collide with other headers.
    ''' </summary>
    Private Shared myGeneratedKey As String = String.Empty
    ''' <summary>
    ''' The wizard form being read. Every option property dereferences it, so it must be assigned by
    ''' GenerateExtension before any writer, GetFileName or OpenVCProj runs; until then those calls
    ''' fail with a null reference.
    ''' </summary>
    Private Shared WizMain As APWizardMain_v93 = Nothing

#Region " Private Declarations/Constructor"

    ''' <summary>
    ''' Private constructor prevents instances; callers go through GenerateExtension and OpenVCProj.
    ''' </summary>
    Private Sub New()
    End Sub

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

    ''' <summary>
    ''' The message file is produced only when its checkbox is both enabled and checked, so a
    ''' checked but disabled box counts as False. This one flag drives the extern declaration, the
    ''' pointer definition, the loading code in the init function, the options entry, the user field
    ''' definition and the message line, keeping them consistent.
    ''' </summary>
    Private Shared ReadOnly Property CreateMessageFile() As Boolean
        Get
            If WizMain.chkMessage.Enabled = False OrElse WizMain.chkMessage.Checked = False Then
                Return False
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Trimmed so stray spaces typed into the form do not end up in directory or file names.
    ''' </summary>
    Private Shared ReadOnly Property ProjectPath() As String
        Get
            Return Trim(WizMain.ExtensionPath)
        End Get
    End Property

    ''' <summary>
    ''' Trimmed project name; it is used verbatim as a folder name, a file name prefix, and part of
    ''' C++ identifiers, macros and option keywords.
    ''' </summary>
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

    ''' <summary>
    ''' Maps the make-file loop index to its checkbox: style 0 is the VC project option, and any
    ''' other value is the SUN make option.
    ''' </summary>
    Private Shared Function CreateProjectFile(ByVal style As Integer) As Boolean
        If style = 0 Then
            Return CreateVCProjectFile
        End If
        Return CreateSunMakeFile
    End Function
#End Region

    ''' <summary>
    ''' Every generated file lives in ProjectPath\ProjectName. For example, with path "C:\Ext" and
    ''' name "Foo", the options file is "C:\Ext\Foo\options.ext". Every other type is
    ''' "C:\Ext\Foo\Foo" followed by the extension that FileExtensions_v93 holds at the enum's
    ''' integer value, so that table's order must match the FileType enum.
    ''' </summary>
    Private Shared Function GetFileName(ByVal Type As WizardConst.FileType) As String
        Select Case Type
            Case WizardConst.FileType.OptionsFile
                Return System.IO.Path.Combine(System.IO.Path.Combine(ProjectPath, ProjectName), "options.ext")
            Case Else
                Return System.IO.Path.Combine(System.IO.Path.Combine(ProjectPath, ProjectName), ProjectName & WizardConst.FileExtensions_v93(CType(Type, Integer)))
        End Select
    End Function

    ''' <summary>
    ''' Entry point for a generation run. The key is generated first, and the form is stored before
    ''' WriteAllFiles, because every writer reads both shared fields.
    ''' </summary>
    Public Shared Sub GenerateExtension(ByVal theWizMain As APWizardMain_v93)
        ' set global key
        Dim mykey As String = APExtensionWriter_v93.GenerateKey
        APExtensionWriter_v93.Key = mykey
        APExtensionWriter_v93.WizMain = theWizMain

        ' The Boolean results of the individual writers are not checked, so the call returns
        ' normally even if some files could not be written.
        APExtensionWriter_v93.WriteAllFiles()

    End Sub

    ''' <summary>
    ''' Fixed order of generation. The make/project step creates the project folder, so it must run
    ''' before the writers that open files inside that folder. A failure in one step shows its
    ''' message box but does not stop the later steps.
    ''' </summary>
    Private Shared Sub WriteAllFiles()
        APExtensionWriter_v93.WriteProjectMakeFiles()
        APExtensionWriter_v93.WriteProjectHeaderFile()
        APExtensionWriter_v93.WriteProjectSourceFile()
        APExtensionWriter_v93.WriteUserAttributeHeaderFile()
        APExtensionWriter_v93.WriteUserAttributeSourceFile()
        ' The options file is written before the definition files it lists; only the path strings
        ' are needed, not the files themselves.
        APExtensionWriter_v93.WriteOptions()
        ' The remaining files share one writer: each gets the header text from WizardConst and a
        ' few type-specific lines.
        APExtensionWriter_v93.WriteFile(WizardConst.FileType.ActionListFile)
        APExtensionWriter_v93.WriteFile(WizardConst.FileType.StateFile)
        APExtensionWriter_v93.WriteFile(WizardConst.FileType.UserFieldDefinitionsFile)
        APExtensionWriter_v93.WriteFile(WizardConst.FileType.UserReportFieldDefinitionsFile)
        APExtensionWriter_v93.WriteFile(WizardConst.FileType.ExternalDefinitionsFile)
        APExtensionWriter_v93.WriteFile(WizardConst.FileType.MessagesFile)
    End Sub

    Private Shared Function Version() As String
        Dim myVersion As System.Version = Assembly.GetExecutingAssembly().GetName().Version
        Return String.Format("v{0}.{1}.{2}.{3}", myVersion.Major, myVersion.Minor, _
            myVersion.Build, myVersion.Revision)
    End Function

    ''' <summary>
    ''' Builds a 13-character key of 12 uppercase hex digits with an underscore after the eighth,
    ''' such as "3FA09C1B_77E2". Only hex digits and an underscore are used, so the key is valid
    ''' inside a C preprocessor macro name.
    ''' </summary>
    Private Shared Function GenerateKey() As String
        ' Seeds the runtime random generator from the system timer so successive runs give
        ' different keys.
        Randomize()

        Dim keystring As String = String.Empty
        Dim tempstring As String = String.Empty
        Dim hexint As Integer
        Dim i As Integer

        keystring = "0123456789ABCDEF"
        For i = 0 To 11
            ' Rnd returns a value at least 0 and below 1, so Int(Rnd() * 16) is in 0..15 and
            ' always indexes a valid character of the 16-character digit string.
            hexint = Int(Rnd() * 16)
            tempstring = tempstring & keystring.Substring(hexint, 1)
            ' The underscore is appended right after the eighth digit (index 7), splitting the key
            ' into groups of 8 and 4.
            If i = 7 Then
                tempstring = tempstring & "_"
            End If
        Next i
        Return tempstring
    End Function

    ''' <summary>
    ''' Replaces a leading ASIVar prefix with the token "$ASI", matched case-insensitively. For
    ''' example, with ASIVar "C:\Ext", "c:\ext\Foo\Foo.lib" becomes "$ASI\Foo\Foo.lib". With an
    ''' empty ASIVar or no match, the name is returned unchanged.
    ''' </summary>
    Private Shared Function ASIFileName(ByVal FileName As String) As String
        ' The length test avoids the case where an empty ASIVar would match every name, since
        ' every string starts with the empty string.
        If ASIVar.Length > 0 AndAlso FileName.ToLower().StartsWith(ASIVar.ToLower()) Then
            Return "$ASI" & FileName.Substring(ASIVar.Length)
        Else
            Return FileName
        End If
    End Function

    ''' <summary>
    ''' Copies the selected template files into the project folder, renaming the template project to
    ''' the project name. It returns False at the first failure, so a failing first style also skips
    ''' the second.
    ''' </summary>
    Public Shared Function WriteProjectMakeFiles() As Boolean
        Dim destfilename As String
        Dim sourcefilename As String
        ' Creates ProjectPath\ProjectName unconditionally, even when neither project option is
        ' selected, because every later writer opens its file inside this folder.
        System.IO.Directory.CreateDirectory(System.IO.Path.Combine(ProjectPath, ProjectName))
        ' Style 0 produces the project file from the extension template and style 1 the make file
        ' from the GCC template; each runs only if its checkbox is set.
        For mystyle As Integer = 0 To 1
            If CreateProjectFile(mystyle) = True Then
                If mystyle = 0 Then
                    sourcefilename = ExtTemplateFileName
                    destfilename = GetFileName(WizardConst.FileType.ProjectFile)
                Else
                    sourcefilename = GCCTemplateFileName
                    destfilename = GetFileName(WizardConst.FileType.SunMakeFile)
                End If

                Dim inFile As System.IO.StreamReader
                Dim outFile As System.IO.StreamWriter
                Dim sline As String

                Try
                    ' A missing or unreadable template ends the whole method with False; no output
                    ' file has been created yet at this point.
                    inFile = New System.IO.StreamReader(sourcefilename)
                Catch Except As Exception
                    MsgBox("Unable to open the ZalvaNex AP Extension Project Template file." & vbCrLf & Except.Message)
                    Return False
                End Try

                Dim myproject As String = System.IO.Path.Combine(ProjectPath, ProjectName)
                If System.IO.Directory.Exists(myproject) = False Then
                    System.IO.Directory.CreateDirectory(myproject)
                End If

                Try
                    ' The second argument False overwrites any existing file of the same name. If
                    ' creation fails, the already opened template reader is closed before
                    ' returning.
                    outFile = New System.IO.StreamWriter(destfilename, False)
                Catch Except As Exception
                    MsgBox("Unable to create the project file '" & destfilename & "'." & vbCrLf & Except.Message)
                    inFile.Close()
                    Return False
                End Try

                ' Copies the template line by line. Every occurrence of the placeholder
                ' "APExtTemplate" becomes the project name, so for a project named "Foo",
                ' "APExtTemplate.dll" becomes "Foo.dll".
                Try
                    sline = inFile.ReadLine()
                    Do While sline IsNot Nothing
                        sline = sline.Replace("APExtTemplate", ProjectName)
                        outFile.WriteLine(sline)
                        sline = inFile.ReadLine()
                    Loop
                Catch Except As Exception
                    MsgBox("Error encountered reading the ZalvaNex AP Extension Project Template file" & vbCrLf & Except.Message)
                    ' The Finally block below still runs after this Return, so both streams are
                    ' closed on the error path as well.
                    Return False
                Finally
                    ' The inner Try keeps a failure while closing from escaping the Finally block
                    ' and replacing the method's result.
                    Try
                        inFile.Close()
                        outFile.Close()
                    Catch Ex As Exception
                    End Try
                End Try
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Writes the project header: an include guard, an export section declaring the init and
    ''' notification functions, an optional extern pointer for messages, and an optional project
    ''' class declaration. Each optional part depends on the same flags that the source file writer
    ''' checks, so the declarations match their definitions.
    ''' </summary>
    Private Shared Function WriteProjectHeaderFile() As Boolean
        Dim outFile As System.IO.StreamWriter
        outFile = Nothing

        Try
            outFile = New System.IO.StreamWriter(GetFileName(WizardConst.FileType.ProjectHeaderFile), False)
            ' The guard macro is the header's base file name in upper case plus the key. For "Foo"
            ' with key "3FA09C1B_77E2", this gives "FOO_3FA09C1B_77E2_H".
            Dim defineString As String = System.IO.Path.GetFileNameWithoutExtension(GetFileName(WizardConst.FileType.ProjectHeaderFile)).ToUpper() & "_" & Key & "_H"

            WriteCommentSection(outFile, ProjectName & " project header file.")
            outFile.WriteLine("#ifndef " & defineString)
            outFile.WriteLine("#define " & defineString)
            outFile.WriteLine()
            outFile.WriteLine("#include ""asapdefs.h""")
            outFile.WriteLine()
            outFile.WriteLine("BEGIN_EXPORT_SECTION")
            outFile.WriteLine()
            outFile.WriteLine(vbTab & "// Functions prototyped in this export section make the corresponding")
            outFile.WriteLine(vbTab & "// function visible to programs outside the extension DLL.  This is")
            outFile.WriteLine(vbTab & "// necessary for INIT FUNCTIONS, ACTIONS, RULES, etc.")

            ' These names must match the BEGIN_INIT_FUNCTION and BEGIN_NOTIFICATION_FUNCTION names
            ' in the source file and the entries in the external definitions file.
            If CreateInitFunction = True Then
                outFile.WriteLine(vbTab & "DEFINE_INIT_FUNCTION(init_" & ProjectName & ")")
                outFile.WriteLine(vbTab & "DEFINE_NOTIFICATION_FUNCTION(notify_" & ProjectName & "AppInit)")
            End If

            outFile.WriteLine()
            outFile.WriteLine("END_EXPORT_SECTION")
            outFile.WriteLine()

            ' Declares the pointer that the source file defines and the init function assigns;
            ' both sites check CreateMessageFile, so the declaration never lacks a definition.
            If CreateMessageFile = True Then
                outFile.WriteLine("extern messages* " & ProjectName & "Msg;")
                outFile.WriteLine()
            End If

            ' Declares only the constructor; its body is written by WriteProjectSourceFile under
            ' the same flag.
            If CreateProjectClass = True Then
                outFile.WriteLine("/* ======================================================================== *\")
                outFile.WriteLine("   ** class " & ProjectName & "Proj **")
                outFile.WriteLine("   A project class is useful for storing global extension information,")
                outFile.WriteLine("   which can aid in the development of large extensions. " & ProjectName & "Proj is")
                outFile.WriteLine("   provided for your convenience; it's use is not required.")
                outFile.WriteLine("\* ======================================================================== */")
                outFile.WriteLine()
                outFile.WriteLine("class " & ProjectName & "Proj : public FIEntity")
                outFile.WriteLine("{")
                outFile.WriteLine("public:")
                outFile.WriteLine(vbTab & ProjectName & "Proj(const FIString& Name, FIEntity* pOwner, FIEntityType Type);")
                outFile.WriteLine("};")
            End If

            outFile.WriteLine()
            outFile.WriteLine("#endif // " & defineString)

        Catch Except As Exception
            MsgBox("Unable to create the project header file '" & GetFileName(WizardConst.FileType.ProjectHeaderFile) & "'." & vbCrLf & Except.Message)
            Return False

        Finally
            ' outFile is still Nothing if the StreamWriter constructor threw; closing it then
            ' throws a null reference, which this inner Try swallows.
            Try
                outFile.Close()
            Catch Ex As Exception
            End Try
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Writes the project source: includes, the message pointer definition, the project class
    ''' constructor, and the init and notification function bodies. Each part is guarded by the same
    ''' flag as its declaration in the header.
    ''' </summary>
    Private Shared Function WriteProjectSourceFile() As Boolean
        Dim outFile As System.IO.StreamWriter
        outFile = Nothing

        Try
            outFile = New System.IO.StreamWriter(GetFileName(WizardConst.FileType.ProjectSourceFile), False)

            WriteCommentSection(outFile, ProjectName & " project source file.")

            outFile.WriteLine()
            outFile.WriteLine("#include ""asapdefs.h""")
            ' The include is built from the project name plus ".h"; the header writer names its
            ' file through GetFileName(ProjectHeaderFile), so that table entry must give ".h" for
            ' the include to resolve.
            outFile.WriteLine("#include """ & ProjectName & ".h""")
            ' The include name is taken from the actual user attribute header path, keeping only
            ' the file name part.
            outFile.WriteLine("#include """ & System.IO.Path.GetFileName(GetFileName(WizardConst.FileType.UserAttHeaderFile)) & """")
            outFile.WriteLine()

            ' Defines the pointer declared extern in the header and starts it at NULL; it is
            ' assigned only when the init code finds the option entry.
            If CreateMessageFile = True Then
                outFile.WriteLine("messages* " & ProjectName & "Msg = NULL;")
                outFile.WriteLine()
            End If

            If CreateProjectClass = True Then
                outFile.WriteLine("/* ------------------------------------------------------------------------")
                outFile.WriteLine("   ** " & ProjectName & "Proj ** (Constructor)")
                outFile.WriteLine("   ------------------------------------------------------------------------ */")
                outFile.WriteLine()
                outFile.WriteLine(ProjectName & "Proj::" & ProjectName & "Proj(const FIString& Name, FIEntity* pOwner, FIEntityType Type) :")
                outFile.WriteLine(vbTab & "FIEntity(Name, pOwner, Type)")
                outFile.WriteLine("{")
                outFile.WriteLine("}")
            End If

            ' The generated init function subscribes the notification function to application
            ' initialization and, when messages are enabled, loads the message file.
            If CreateInitFunction = True Then
                outFile.WriteLine()
                outFile.WriteLine("BEGIN_INIT_FUNCTION(init_" & ProjectName & ")")
                outFile.WriteLine("{" & vbTab & "//Passed: FIFactory* theFactory")
                ' The notification function registered here is the one defined further down under
                ' the same flag.
                outFile.WriteLine(vbTab & "theFactory->addSubscription(theFactory, NT_APPLICATION_INITIALIZED, notify_" & _
                    ProjectName & "AppInit);")

                If CreateMessageFile = True Then
                    outFile.WriteLine()
                    ' The option name searched here is the one that WriteOptions writes into the
                    ' options file and WriteFile declares in the user field definitions, all built
                    ' as the upper-case project name plus "_MESSAGE_FILE_NAME".
                    outFile.WriteLine(vbTab & "FIInt line = theFactory->findOption(""" & ProjectName.ToUpper() & "_MESSAGE_FILE_NAME"");")
                    outFile.WriteLine(vbTab & "if(line > 0)")
                    outFile.WriteLine(vbTab & "{")
                    outFile.WriteLine(vbTab & vbTab & "FIString isFile = theFactory->optionsFile()->ADF_field(line, 2);")
                    outFile.WriteLine(vbTab & vbTab & "if(!isFile.isNull() && keyWordEquivalent(keyFILE, isFile))")
                    outFile.WriteLine(vbTab & vbTab & "{")
                    outFile.WriteLine(vbTab & vbTab & vbTab & "FIString baseName = theFactory->optionsFile()->ADF_field(line, 3);")
                    outFile.WriteLine(vbTab & vbTab & vbTab & "FIString correctName = theFactory->getCorrectPathName(baseName);")
                    outFile.WriteLine(vbTab & vbTab & vbTab & ProjectName & "Msg = new messages(100);")
                    outFile.WriteLine(vbTab & vbTab & vbTab & ProjectName & "Msg->load(correctName);")
                    outFile.WriteLine(vbTab & vbTab & vbTab & ProjectName & "Msg->setPrefix(""" & ProjectName & " Extension"");")
                    outFile.WriteLine(vbTab & vbTab & vbTab & ProjectName & "Msg->issue(1);")
                    outFile.WriteLine(vbTab & vbTab & "}")
                    outFile.WriteLine(vbTab & "}")
                    outFile.WriteLine(vbTab & "else")
                    outFile.WriteLine(vbTab & "{")
                    outFile.WriteLine(vbTab & vbTab & "wmsg() << ""SERIOUS ERROR: Can't find a valid entry for " & _
                        ProjectName.ToUpper() & "_MESSAGE_FILE_NAME."" << endl;")
                    outFile.WriteLine(vbTab & vbTab & "theFactory->stop(true);")
                    outFile.WriteLine(vbTab & vbTab & "return;")
                    outFile.WriteLine(vbTab & "}")
                    outFile.WriteLine()
                End If

                outFile.WriteLine(vbTab & "return;")
                outFile.WriteLine("}" & vbTab & "//Returns: void (""return;"")")
                outFile.WriteLine("END_INIT_FUNCTION")

                outFile.WriteLine()

                ' Generated notification body does nothing and returns NR_NOTHING, leaving the
                ' subscription in place as a starting point.
                outFile.WriteLine("BEGIN_NOTIFICATION_FUNCTION(notify_" & ProjectName & "AppInit)")
                outFile.WriteLine("{" & vbTab & "//Passed: FIEntity* theToEnt, FIEntity* theFromEnt, FINotificationType theNT, " + _
                    "FIEntity* theInstigator, FIReal theData, void* thePtr")
                outFile.WriteLine()
                outFile.WriteLine(vbTab & "return NR_NOTHING;")
                outFile.WriteLine("}" & vbTab & "//Returns: FINotificationReturnType (""return NR_NOTHING;"" or ""return NR_CANCEL;"")")
                outFile.WriteLine("END_NOTIFICATION_FUNCTION")
            End If
        Catch Except As Exception
            MsgBox("Unable to create the project source file '" & GetFileName(WizardConst.FileType.ProjectSourceFile) & "'." & vbCrLf & Except.Message)
            Return False

        Finally
            Try
                outFile.Close()
            Catch Ex As Exception
            End Try
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Writes the user attribute header: an include guard with the shared key and an export
    ''' declaration of userattdef_ plus the project name, which the source file defines and the
    ''' external definitions file lists.
    ''' </summary>
    Private Shared Function WriteUserAttributeHeaderFile() As Boolean
        Dim outFile As System.IO.StreamWriter
        outFile = Nothing

        Try
            outFile = New System.IO.StreamWriter(GetFileName(WizardConst.FileType.UserAttHeaderFile), False)

            ' Unlike the project header, this guard is built from the project name, not the file
            ' name. For example, "Foo" with key "3FA09C1B_77E2" gives
            ' "FOO_USER_ATTRIBUTES_3FA09C1B_77E2_H".
            Dim defineString As String = ProjectName.ToUpper() & "_USER_ATTRIBUTES_" & Key & "_H"

            WriteCommentSection(outFile, "User attribute interfaces.")

            outFile.WriteLine("#ifndef " & defineString)
            outFile.WriteLine("#define " & defineString)
            outFile.WriteLine()
            outFile.WriteLine("#include ""asapdefs.h""")
            outFile.WriteLine()
            outFile.WriteLine("BEGIN_EXPORT_SECTION")
            outFile.WriteLine()
            outFile.WriteLine(vbTab & "// Functions prototyped in this export section make the corresponding")
            outFile.WriteLine(vbTab & "// function visible to programs outside the extension DLL.  This is")
            outFile.WriteLine(vbTab & "// necessary for INIT FUNCTIONS, ACTIONS, RULES, etc.")
            ' Written unconditionally, matching the userattdef entry that WriteFile always adds to
            ' the external definitions file.
            outFile.WriteLine(vbTab & "DEFINE_USERATTDEF_FUNCTION(userattdef_" & ProjectName & ")")
            outFile.WriteLine()
            outFile.WriteLine("END_EXPORT_SECTION")
            outFile.WriteLine()
            outFile.WriteLine()
            outFile.WriteLine("#endif // " & defineString)
        Catch Except As Exception
            MsgBox("Unable to create the user attributes header file '" & GetFileName(WizardConst.FileType.UserAttHeaderFile) & "'." & vbCrLf & Except.Message)
            Return False

        Finally
            Try
                outFile.Close()
            Catch Ex As Exception
            End Try
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Writes an empty user attribute definition function whose name matches the declaration in the
    ''' user attribute header.
    ''' </summary>
    Private Shared Function WriteUserAttributeSourceFile() As Boolean
        Dim outFile As System.IO.StreamWriter
        outFile = Nothing

        Try
            outFile = New System.IO.StreamWriter(GetFileName(WizardConst.FileType.UserAttSourceFile), False)

            WriteCommentSection(outFile, "User attribute interfaces.")
            outFile.WriteLine()
            outFile.WriteLine("#include ""asapdefs.h""")
            ' This include name is built literally, while the project source includes
            ' GetFileName(UserAttHeaderFile); both must name the same file for the project to
            ' compile.
            outFile.WriteLine("#include """ & ProjectName & "UserAttributes.h""")
            outFile.WriteLine()
            outFile.WriteLine("BEGIN_USERATTDEF_FUNCTION(userattdef_" & ProjectName & ")")
            outFile.WriteLine("{" & vbTab & "//Passed: FIFactory* theFactory")
            outFile.WriteLine()
            outFile.WriteLine("}" & vbTab & "//Returns: void")
            outFile.WriteLine("END_USERATTDEF_FUNCTION")
        Catch Except As Exception
            MsgBox("Unable to create the user attribute source file '" & GetFileName(WizardConst.FileType.UserAttSourceFile) & "'." & vbCrLf & Except.Message)
            Return False

        Finally
            Try
                outFile.Close()
            Catch Ex As Exception
            End Try
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Writes one of the definition files: the header text from WizardConst, then lines that depend
    ''' on the file type. Action list, state and user report field files get only the header. The
    ''' messages file is always created, but it receives its message line only when messages are
    ''' enabled.
    ''' </summary>
    Private Shared Function WriteFile(ByVal Type As WizardConst.FileType) As Boolean
        Dim outFile As System.IO.StreamWriter
        outFile = Nothing

        Try
            ' UnicodeEncoding(False, True) writes UTF-16 little-endian with a byte order mark.
            outFile = New System.IO.StreamWriter(GetFileName(Type), False, New System.Text.UnicodeEncoding(False, True))

            ' Write rather than WriteLine is used here, so each appended entry begins with vbCrLf
            ' to start on a new line after the header.
            outFile.Write(WizardConst.GetHeader(Type))

            ' Declares the message file option that the generated init code searches for and that
            ' WriteOptions writes.
            If Type = WizardConst.FileType.UserFieldDefinitionsFile Then
                If CreateMessageFile = True Then
                    outFile.WriteLine(vbCrLf & vbTab & "TYPESTRING" & vbTab & ProjectName.ToUpper() & "_MESSAGE_FILE_NAME" & vbTab & "OPTION_FILE" & vbTab & "no")
                End If
            End If

            ' Lists the extension DLL as the library, then the exported entry points by the names
            ' used in the headers. The init and notify entries appear only with the init function
            ' option, while userattdef is always listed.
            If Type = WizardConst.FileType.ExternalDefinitionsFile Then
                ' The DLL path goes through ASIFileName, so with a matching ASIVar it is written
                ' relative to "$ASI" rather than as an absolute path.
                outFile.WriteLine(vbCrLf & "~LIBNAME" & vbTab & vbTab & ASIFileName(GetFileName(WizardConst.FileType.ExtensionDll)))
                If CreateInitFunction = True Then
                    outFile.WriteLine("init" & vbTab & "init_" & ProjectName & vbTab & ASIFileName(GetFileName(WizardConst.FileType.ExtensionDll)))
                    outFile.WriteLine("notify" & vbTab & "notify_" & ProjectName & "AppInit" & vbTab & ASIFileName(GetFileName(WizardConst.FileType.ExtensionDll)))
                End If
                outFile.WriteLine("userattdef" & vbTab & "userattdef_" & ProjectName & vbTab & ASIFileName(GetFileName(WizardConst.FileType.ExtensionDll)))
            End If

            ' The single message line written here is the one that the generated init code issues
            ' after loading the file.
            If Type = WizardConst.FileType.MessagesFile Then
                If CreateMessageFile = True Then
                    outFile.WriteLine(vbCrLf & "0001" & vbTab & "output" & vbTab & "1" & vbTab & "all" & vbTab & "cont" & vbTab & "Extension " & ProjectName & " Initialized.")
                End If
            End If
        Catch Except As Exception
            MsgBox("Unable to create the file '" & GetFileName(Type) & "'." & vbCrLf & Except.Message)
            Return False

        Finally
            Try
                outFile.Close()
            Catch Ex As Exception
            End Try
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Writes options.ext, one tab-separated line per definition file: keyword, "file", then the
    ''' path passed through ASIFileName.
    ''' </summary>
    Private Shared Function WriteOptions() As Boolean
        Dim outFile As System.IO.StreamWriter
        outFile = Nothing

        Try
            ' Same UTF-16 little-endian encoding with a byte order mark as the definition files.
            outFile = New System.IO.StreamWriter(GetFileName(WizardConst.FileType.OptionsFile), False, New System.Text.UnicodeEncoding(False, True))

            outFile.WriteLine("ACTIONLIST_FILES" & vbTab & "file" & vbTab & ASIFileName(GetFileName(WizardConst.FileType.ActionListFile)))
            outFile.WriteLine("EXTERNALDEF_FILES" & vbTab & "file" & vbTab & ASIFileName(GetFileName(WizardConst.FileType.ExternalDefinitionsFile)))
            outFile.WriteLine("STATE_FILES" & vbTab & "file" & vbTab & ASIFileName(GetFileName(WizardConst.FileType.StateFile)))
            outFile.WriteLine("USERFIELDDEF_FILES" & vbTab & "file" & vbTab & ASIFileName(GetFileName(WizardConst.FileType.UserFieldDefinitionsFile)))
            outFile.WriteLine("USERREPFIELDDEF_FILES" & vbTab & "file" & vbTab & ASIFileName(GetFileName(WizardConst.FileType.UserReportFieldDefinitionsFile)))

            ' This entry is written under the same flag as the generated lookup code and the user
            ' field declaration that refer to this option name.
            If CreateMessageFile = True Then
                outFile.WriteLine(ProjectName.ToUpper() & "_MESSAGE_FILE_NAME" & vbTab & "file" & vbTab & ASIFileName(GetFileName(WizardConst.FileType.MessagesFile)))
            End If
        Catch Except As Exception
            MsgBox("Unable to create the Options.ext file '" & GetFileName(WizardConst.FileType.OptionsFile) & "'." & vbCrLf & Except.Message)
            Return False

        Finally
            Try
                outFile.Close()
            Catch Ex As Exception
            End Try
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Opens the generated project file in the executable found by APEnvironment. It reads the
    ''' project path through WizMain, so it only works after GenerateExtension. Any failure,
    ''' including a missing executable, ends in a warning message box rather than an exception.
    ''' </summary>
    Public Shared Sub OpenVCProj()
        Try
            Dim myDevenv As String = APEnvironment.GetVS2005ExeFileName()
            If myDevenv <> String.Empty Then
                Dim myprocess As New System.Diagnostics.Process
                myprocess.StartInfo = New System.Diagnostics.ProcessStartInfo(myDevenv)
                ' The path is wrapped in quotes so a project folder containing spaces is passed as
                ' one argument.
                myprocess.StartInfo.Arguments = """" & GetFileName(WizardConst.FileType.ProjectFile) & """"
                ' With shell execution turned off, the executable is started directly as a
                ' process.
                myprocess.StartInfo.UseShellExecute = False
                myprocess.Start()
            Else
                ' Thrown only to reach the shared Catch below, so a missing executable produces
                ' the same warning box as a failed launch.
                Throw New NotSupportedException("Can't find Visual Studio 2005.")
            End If
        Catch ex As Exception
            MsgBox("Unable to Launch Visual Studio 2005 automatically." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the standard banner placed at the top of each generated C++ file, with the
    ''' description's first letter upper-cased, the wizard version from Version and today's date. An
    ''' empty description makes Substring throw; the exception is swallowed, leaving only the banner
    ''' lines written so far.
    ''' </summary>
    Private Shared Sub WriteCommentSection(ByVal theOutFile As System.IO.StreamWriter, ByVal Description As String)
        Try
            theOutFile.WriteLine("// ****************************************************************************")
            theOutFile.WriteLine("//")
            ' For example, "user attribute interfaces." becomes "User attribute interfaces.";
            ' callers already passing a capital letter are unaffected.
            theOutFile.WriteLine("//  " & Description.Substring(0, 1).ToUpper() & Description.Substring(1))
            theOutFile.WriteLine("//")
            theOutFile.WriteLine("//  Generated by: ZalvaNex AP Extension Wizard " + Version())
            theOutFile.WriteLine("//")
            ' Uses the current culture's short date format, so the date text depends on the
            ' machine generating the files.
            theOutFile.WriteLine("//  Creation Date: " & System.DateTime.Today.ToShortDateString())
            theOutFile.WriteLine("//")
            theOutFile.WriteLine("//  Major Modifications / Updates:")
            theOutFile.WriteLine("//  #   Date        By      Description")
            theOutFile.WriteLine("//  --  --------    ------  ---------------------------------------------------")
            theOutFile.WriteLine("//")
            theOutFile.WriteLine("// ****************************************************************************")
        Catch e As Exception
        End Try
    End Sub

End Class
