' Generates the files of a new extension project from the wizard form's choices, all inside a
' folder named after the project under the chosen extension path. GenerateExtension stores the
' form in a shared field, then WriteAllFiles calls each writer in turn. Every setting is read live
' from the form's controls through the private shared properties, so GenerateExtension must run
' before any writer, GetFileName or OpenVCProj is used, or the shared field is still Nothing. The
' build files are copied line by line from template files with placeholder substitution, while the
' C++ sources and the tab-separated definition and options files are written directly. Each writer
' reports its own failure in a message box and returns False.
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports Dalrinor.ZalvaNexAP.Common

''' <summary>
''' Holds only shared members; the private constructor keeps it from being instantiated, and
''' NotInheritable keeps it from being subclassed.
''' </summary>
Public NotInheritable Class APExtensionWriter_v1003
  Private Sub New()
  End Sub

#Region "Private data members"
  ''' <summary>
  ''' Form whose controls supply every setting. It is set by GenerateExtension and read by every
  ''' property below, so it must not be Nothing when a writer runs; being shared, the last form
  ''' passed is the one later calls such as OpenVCProj use.
  ''' </summary>
  Private Shared WizMain As APWizardMain = Nothing
#End Region	'Private data members

#Region "Private constants and properites"
  ''' <summary>
  ''' These check box properties read the form at each call rather than caching a value, so they
  ''' reflect the control state at the moment a writer runs.
  ''' </summary>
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
  ''' A disabled check box counts as unchecked even when its Checked state is True, so the message
  ''' file entries appear only when the box is both enabled and checked. The header, source, field
  ''' definition, options and messages writers all consult this one property, which keeps their
  ''' output consistent with each other.
  ''' </summary>
  Private Shared ReadOnly Property CreateMessageFile() As Boolean
    Get
      If Not WizMain.chkMessage.Enabled OrElse Not WizMain.chkMessage.Checked Then
        Return False
      End If
      Return True
    End Get
  End Property

  ''' <summary>
  ''' Leading and trailing spaces are trimmed here and in ProjectName, so a name typed as ' Foo '
  ''' yields folders, file names and C++ identifiers based on 'Foo'.
  ''' </summary>
  Private Shared ReadOnly Property ProjectPath() As String
    Get
      Return Microsoft.VisualBasic.Trim(WizMain.ExtensionPath)
    End Get
  End Property

  ''' <summary>
  ''' The result goes both into file names and into generated C++ identifiers such as init_Foo and
  ''' FooProj, so it must be usable in both places.
  ''' </summary>
  Private Shared ReadOnly Property ProjectName() As String
    Get
      Return Microsoft.VisualBasic.Trim(WizMain.txtName.Text)
    End Get
  End Property

  ''' <summary>
  ''' Path that WriteVS2010ProjectFile opens as its template; the generated project file is written
  ''' elsewhere, at GetFileName's path.
  ''' </summary>
  Private Shared ReadOnly Property ExtWizProjectFile() As String
    Get
      Return (WizMain.ExtWizProjectFile)
    End Get
  End Property

  Private Shared ReadOnly Property ExtWizFiltersFile() As String
    Get
      Return (WizMain.ExtWizFiltersFile)
    End Get
  End Property

  Private Shared ReadOnly Property GCCTemplateFileName() As String
    Get
      Return WizMain.GccTemplateFileName
    End Get
  End Property

  ''' <summary>
  ''' Leading path prefix that ASIFileName swaps for $ASI; an empty value turns that replacement
  ''' off.
  ''' </summary>
  Private Shared ReadOnly Property ASIVar() As String
    Get
      Return WizMain.ASIVar
    End Get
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
#End Region	'Private constants and properites

#Region "Public methods"
  ''' <summary>
  ''' Every generated file lands in ProjectPath\ProjectName. The options file has the fixed name
  ''' options.ext; every other type is the project name plus the suffix
  ''' WizardConst.FileExtensions_v1003 maps to that type. Example: path C:\Ext, name Foo and a type
  ''' whose mapped suffix is '.h' give C:\Ext\Foo\Foo.h.
  ''' </summary>
  Private Shared Function GetFileName(ByVal Type As WizardConst.FileType) As String
    Select Case Type
      Case WizardConst.FileType.OptionsFile
        Return (Path.Combine(Path.Combine(projectPath, projectName), "options.ext"))
      Case Else
        Return (Path.Combine(Path.Combine(projectPath, projectName), projectName & WizardConst.FileExtensions_v1003(Type)))
    End Select
  End Function

  ''' <summary>
  ''' The form must be stored before WriteAllFiles runs, because every property dereferences
  ''' WizMain.
  ''' </summary>
  Public Shared Sub GenerateExtension(ByVal theWizMain As APWizardMain)
    WizMain = theWizMain
    WriteAllFiles()
  End Sub
#End Region	'Public methods

#Region "Private methods"
  ''' <summary>
  ''' The project folder is created first, since every writer opens its file in it. Each
  ''' writer reports its own failure with a message box and returns False; that value is ignored
  ''' here, so the remaining files are still attempted.
  ''' </summary>
  Private Shared Sub WriteAllFiles()
    Directory.CreateDirectory(Path.Combine(ProjectPath, ProjectName))
    ' First do special files -- these are the VS 2010 Project and filter files...
    If CreateVCProjectFile Then WriteVS2010ProjectFile()
    If CreateVCProjectFile Then writeVS2010FiltersFile()
    If CreateSunMakeFile Then WriteSUNMakeFile()

    '  write out files...
    WriteProjectHeaderFile()		'Write out the project header file
    WriteProjectSourceFile()		'Write out the project source file
    WriteUserAttributeHeaderFile()	'Write out user attributes header file
    WriteUserAttributeSourceFile()	'Write out user attributes source file
    ' The options file only records the computed paths of the definition files, so writing it
    ' before those files exist does not change its content.
    WriteOptions()		'Write out Options file
    ' WriteFile writes the fixed header for each type and then adds type-specific lines; the
    ' messages file is created even when the message option is off, holding just its header.
    WriteFile(WizardConst.FileType.ActionListFile)		'Write out Action List file
    WriteFile(WizardConst.FileType.StateFile)		'Write out State file
    WriteFile(WizardConst.FileType.UserFieldDefinitionsFile)		'Write out User Field Definitions file
    WriteFile(WizardConst.FileType.UserReportFieldDefinitionsFile)		' write out the User Report Field Definitions file
    WriteFile(WizardConst.FileType.ExternalDefinitionsFile)		'Write out External Definitions file
    WriteFile(WizardConst.FileType.MessagesFile)		'Write out Messages file
  End Sub

  ''' <summary>
  ''' Formats the running assembly's four-part version, for example v1.2.3.4.
  ''' </summary>
  Private Shared Function Version() As String
    Dim theVersion As System.Version = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
    Return String.Format("v{0}.{1}.{2}.{3}", theVersion.Major, theVersion.Minor, theVersion.Build, theVersion.Revision)
  End Function

  ''' <summary>
  ''' Makes a path relocatable by replacing a leading ASIVar prefix, compared case-insensitively,
  ''' with $ASI. Example: ASIVar 'C:\Sim' and 'c:\sim\Ext\Foo\Foo.dll' give '$ASI\Ext\Foo\Foo.dll';
  ''' a path not starting with the prefix comes back unchanged.
  ''' </summary>
  Private Shared Function ASIFileName(ByVal FileName As String) As String
    If ASIVar.Length > 0 AndAlso FileName.ToLower.StartsWith(ASIVar.ToLower) Then Return ("$ASI" & FileName.Substring(ASIVar.Length))
    Return (FileName)
  End Function

  ''' <summary>
  ''' Copies the project template line by line, putting the project name in for each APExtTemplate
  ''' and a fresh GUID in for each APExtWizardGenerateID, and drops multi-line configuration blocks
  ''' and single condition lines for platforms whose check box is off. The template is opened before
  ''' the output file, so when it cannot be opened no output file is created.
  ''' </summary>
  Public Shared Function WriteVS2010ProjectFile() As Boolean
    Dim theActualOutputFile As String = ExtWizProjectFile
    Dim theOutputFile As String = GetFileName(WizardConst.FileType.ProjectFile)
    Dim theTemplateFile As StreamReader
    Try
      theTemplateFile = New StreamReader(theActualOutputFile)
    Catch e As Exception
      MsgBox("Unable to open the ZalvaNex AP Extension Project Template file." & vbCrLf & e.Message)
      Return False
    End Try

    Dim theLine As String

    ' tweak the output location...
    Dim theNewOutputPath As String = Path.Combine(ProjectPath, ProjectName)
    ' WriteAllFiles has already created this folder; checking again lets this public method also
    ' work when called on its own.
    If Not Directory.Exists(theNewOutputPath) Then
      Directory.CreateDirectory(theNewOutputPath)
    End If
    Dim theOutFile As StreamWriter
    Try
      ' The False argument means overwrite, so a project file left from an earlier run is
      ' replaced, not appended to.
      theOutFile = New StreamWriter(theOutputFile, False)
    Catch e As Exception
      MsgBox("Unable to create the project file '" & theOutputFile & "'." & vbCrLf & e.Message)
      ' The reader is closed here because this early return happens before the Try whose Finally
      ' closes both files.
      theTemplateFile.Close()
      Return False
    End Try

    Try
      theLine = theTemplateFile.ReadLine
      Dim WriteIt As Boolean
      While Not theLine Is Nothing
        WriteIt = True
        ' Substitution happens before the tag checks, so OKToWriteConfiguration sees the final
        ' text of the line.
        theLine = theLine.Replace("APExtTemplate", projectName)
        If theLine.Contains("APExtWizardGenerateID") Then
          ' Replace puts the same new GUID in every occurrence on this line, while each further
          ' line holding the placeholder gets its own GUID.
          theLine = theLine.Replace("APExtWizardGenerateID", Guid.NewGuid.ToString)
        ElseIf theLine.Contains("<ProjectConfiguration Include") Then
          ' skip these lines when the platform is not desired by the user...
          If Not OKToWriteConfiguration(theLine) Then
            ' The opening line and every line up to and including the closing tag are consumed
            ' without being written. The closing line is dropped too, because WriteIt is still
            ' False when the loop reaches the write and the outer loop then reads past it. If the
            ' opening line already contains the closing tag, the inner loop does not run and only
            ' that one line is dropped.
            WriteIt = False
            While Not theLine.Contains("</ProjectConfiguration>")
              theLine = theTemplateFile.ReadLine
              theLine = theLine.Replace("APExtTemplate", projectName)
            End While
          End If
        ElseIf theLine.Contains("<PropertyGroup Condition=") Then
          ' Uses the same skipping scheme as ProjectConfiguration blocks, ending at the matching
          ' closing PropertyGroup tag.
          If Not OKToWriteConfiguration(theLine) Then
            WriteIt = False
            While Not theLine.Contains("</PropertyGroup>")
              theLine = theTemplateFile.ReadLine
              theLine = theLine.Replace("APExtTemplate", projectName)
            End While
          End If
        ElseIf theLine.Contains("<ImportGroup Condition=") Then
          ' Same skipping scheme, ending at the closing ImportGroup tag.
          If Not OKToWriteConfiguration(theLine) Then
            WriteIt = False
            While Not theLine.Contains("</ImportGroup>")
              theLine = theTemplateFile.ReadLine
              theLine = theLine.Replace("APExtTemplate", projectName)
            End While
          End If
        ElseIf theLine.Contains("<ItemDefinitionGroup Condition=") Then
          ' Same skipping scheme, ending at the closing ItemDefinitionGroup tag.
          If Not OKToWriteConfiguration(theLine) Then
            WriteIt = False
            While Not theLine.Contains("</ItemDefinitionGroup>")
              theLine = theTemplateFile.ReadLine
              theLine = theLine.Replace("APExtTemplate", projectName)
            End While
          End If
        ElseIf theLine.Contains("<OutDir Condition=") OrElse
               theLine.Contains("<IntDir Condition=") OrElse
               theLine.Contains("<LinkIncremental Condition=") OrElse
               theLine.Contains("<PrecompiledHeader Condition=") Then
          ' 1) need to add these output / intermediate path lines in to move the stuff to where selected...
          ' 2) <LinkIncremental  Condition="'$(Configuration)|$(Platform)'=='Release|Win32'">false</LinkIncremental> -- only in Win32 Release Mode
          ' 3) <PrecompiledHeader> Use </PrecompiledHeader> -- only in Debug mode
          WriteIt = OKToWriteConfiguration(theLine)
        End If
        ' Lines matching none of the tags are always written; single-line OutDir, IntDir,
        ' LinkIncremental and PrecompiledHeader lines are written only when their condition names
        ' a chosen platform.
        If WriteIt Then theOutFile.WriteLine(theLine)
        theLine = theTemplateFile.ReadLine
      End While
    Catch e As Exception
      MsgBox("Error encountered reading the ZalvaNex AP Extension Project Template file" & vbCrLf & e.Message)
      ' The Finally below still closes both files, so the lines already written stay on disk when
      ' reading fails part way.
      Return False
    Finally
      ' Errors while closing are swallowed so they cannot replace the result already decided
      ' above.
      Try
        theTemplateFile.Close()
        theOutFile.Close()
      Catch e As Exception
      End Try
    End Try
    Return True
  End Function

  ''' <summary>
  ''' Same copy as the project file, including the name and GUID substitutions and the overwrite of
  ''' an existing file, but every template line is written, with no platform filtering.
  ''' </summary>
  Public Shared Function WriteVS2010FiltersFile() As Boolean
    Dim theActualOutputFile As String = ExtWizFiltersFile
    Dim theOutputFile As String = GetFileName(WizardConst.FileType.FiltersFile)
    Dim theTemplateFile As StreamReader
    Try
      theTemplateFile = New StreamReader(theActualOutputFile)
    Catch e As Exception
      MsgBox("Unable to open the ZalvaNex AP Extension Project Filters file." & vbCrLf & e.Message)
      Return False
    End Try

    ' tweak the output location...
    Dim theNewOutputPath As String = Path.Combine(ProjectPath, ProjectName)
    If Not Directory.Exists(theNewOutputPath) Then
      Directory.CreateDirectory(theNewOutputPath)
    End If
    Dim theOutFile As StreamWriter
    Try
      theOutFile = New StreamWriter(theOutputFile, False)
    Catch e As Exception
      MsgBox("Unable to create the project file '" & theOutputFile & "'." & vbCrLf & e.Message)
      theTemplateFile.Close()
      Return False
    End Try

    Try
      Dim theLine As String = theTemplateFile.ReadLine
      While Not theLine Is Nothing
        theLine = theLine.Replace("APExtTemplate", projectName)
        If theLine.Contains("APExtWizardGenerateID") Then
          theLine = theLine.Replace("APExtWizardGenerateID", Guid.NewGuid.ToString)
        End If
        theOutFile.WriteLine(theLine)
        theLine = theTemplateFile.ReadLine
      End While
    Catch e As Exception
      MsgBox("Error encountered reading the ZalvaNex AP Extension Project Filters Template file" & vbCrLf & e.Message)
      Return False
    Finally
      Try
        theTemplateFile.Close()
        theOutFile.Close()
      Catch e As Exception
      End Try
    End Try
    Return True
  End Function

  ''' <summary>
  ''' Keeps a line when it mentions a platform whose box is checked, using a plain substring test on
  ''' the whole line. Example: with only Win32 checked, a condition containing 'Debug|x64' returns
  ''' False and one containing 'Release|Win32' returns True; with both boxes unchecked every line
  ''' returns False, so no configuration blocks at all are written.
  ''' </summary>
  Private Shared Function OKToWriteConfiguration(ByVal theDefinitionLine As String) As Boolean
    If WizMain.chkWin32.Checked AndAlso theDefinitionLine.Contains("Win32") Then
    ElseIf WizMain.chkx64.Checked AndAlso theDefinitionLine.Contains("x64") Then
    Else
      Return False
    End If
    Return True
  End Function

  ''' <summary>
  ''' Copies the make-file template with only the project-name substitution; no GUIDs are generated
  ''' and no platform filtering applies.
  ''' </summary>
  Public Shared Function WriteSUNMakeFile() As Boolean
    Dim theActualOutputFile As String = GCCTemplateFileName
    Dim theOutputFile As String = GetFileName(WizardConst.FileType.SunMakeFile)
    Dim theTemplateFile As StreamReader
    Try
      theTemplateFile = New StreamReader(theActualOutputFile)
    Catch e As Exception
      MsgBox("Unable to open the ZalvaNex AP Extension Project Template file." & vbCrLf & e.Message)
      Return False
    End Try

    Dim theLine As String

    ' tweak the output location...
    Dim theNewOutputPath As String = Path.Combine(ProjectPath, ProjectName)
    If Not Directory.Exists(theNewOutputPath) Then
      Directory.CreateDirectory(theNewOutputPath)
    End If
    Dim theOutFile As StreamWriter
    Try
      theOutFile = New StreamWriter(theOutputFile, False)
    Catch e As Exception
      MsgBox("Unable to create the project file '" & theOutputFile & "'." & vbCrLf & e.Message)
      theTemplateFile.Close()
      Return False
    End Try

    Try
      theLine = theTemplateFile.ReadLine
      While Not theLine Is Nothing
        theLine = theLine.Replace("APExtTemplate", projectName)
        theOutFile.WriteLine(theLine)
        theLine = theTemplateFile.ReadLine
      End While
    Catch e As Exception
      MsgBox("Error encountered reading the ZalvaNex AP Extension Project Template file" & vbCrLf & e.Message)
      Return False
    Finally
      Try
        theTemplateFile.Close()
        theOutFile.Close()
      Catch e As Exception
      End Try
    End Try
    Return True
  End Function

#Region "Write files..."
  ''' <summary>
  ''' Writes the project header: include guard, export section, the optional message pointer
  ''' declaration and the optional project class. The names it declares must match those defined by
  ''' WriteProjectSourceFile, and both use the same check box properties to decide what appears.
  ''' </summary>
  Private Shared Function WriteProjectHeaderFile() As Boolean
    ' Declared outside the Try and set to Nothing so the Finally can reach it; if the constructor
    ' throws, Close on Nothing fails and the inner Catch swallows that.
    Dim theOutputFile As StreamWriter = Nothing
    Try
      theOutputFile = New StreamWriter(GetFileName(WizardConst.FileType.ProjectHeaderFile), False)
      ' The guard is the upper-cased file name, then _H_, then a GUID with its dashes turned into
      ' underscores, for example FOO_H_ followed by five underscore-joined hex groups, which makes
      ' a clash with another header's guard of the same name unlikely.
      Dim DefId As String = Path.GetFileNameWithoutExtension(GetFileName(WizardConst.FileType.ProjectHeaderFile)).ToUpper & "_H_" & Guid.NewGuid.ToString.Replace("-", "_").ToUpper
      WriteCommentSection(theOutputFile, projectName & " project header file.")
      theOutputFile.WriteLine("#ifndef " & DefId)
      theOutputFile.WriteLine("#define " & DefId)
      theOutputFile.WriteLine()
      theOutputFile.WriteLine("#include ""asapdefs.h""")
      theOutputFile.WriteLine()
      theOutputFile.WriteLine("BEGIN_EXPORT_SECTION")
      theOutputFile.WriteLine()
      theOutputFile.WriteLine(vbTab & "// Functions prototyped in this export section make the corresponding")
      theOutputFile.WriteLine(vbTab & "// function visible to programs outside the extension DLL.  This is")
      theOutputFile.WriteLine(vbTab & "// necessary for INIT FUNCTIONS, ACTIONS, RULES, etc.")
      ' init_<name> and notify_<name>AppInit must match the definitions WriteProjectSourceFile
      ' emits and the entries WriteFile adds to the external definitions file, and all three
      ' places test CreateInitFunction.
      If CreateInitFunction Then
        theOutputFile.WriteLine(vbTab & "DEFINE_INIT_FUNCTION(init_" & projectName & ")")
        theOutputFile.WriteLine(vbTab & "DEFINE_NOTIFICATION_FUNCTION(notify_" & projectName & "AppInit)")
      End If
      theOutputFile.WriteLine()
      theOutputFile.WriteLine("END_EXPORT_SECTION")
      theOutputFile.WriteLine()
      If CreateMessageFile Then
        ' Declared extern here and defined in the source file under the same CreateMessageFile
        ' test, so the two files stay in step.
        theOutputFile.WriteLine("extern messages* " & projectName & "Msg;")
        theOutputFile.WriteLine()
      End If
      If CreateProjectClass Then
        theOutputFile.WriteLine("/* ======================================================================== *\")
        theOutputFile.WriteLine("   ** class " & projectName & "Proj **")
        theOutputFile.WriteLine("   A project class is useful for storing global extension information,")
        theOutputFile.WriteLine("   which can aid in the development of large extensions. " & projectName & "Proj is")
        theOutputFile.WriteLine("   provided for your convenience; it's use is not required.")
        theOutputFile.WriteLine("\* ======================================================================== */")
        theOutputFile.WriteLine()
        theOutputFile.WriteLine("class " & projectName & "Proj : public FIEntity")
        theOutputFile.WriteLine("{")
        theOutputFile.WriteLine("public:")
        theOutputFile.WriteLine(vbTab & projectName & "Proj(const FIString& Name, FIEntity* pOwner, FIEntityType Type);")
        theOutputFile.WriteLine("};")
      End If
      theOutputFile.WriteLine()
      theOutputFile.WriteLine("#endif // " & DefId)
    Catch e As Exception
      MsgBox("Unable to create the project header file '" & GetFileName(WizardConst.FileType.ProjectHeaderFile) & "'." & vbCrLf & e.Message)
      Return False
    Finally
      Try
        theOutputFile.Close()
      Catch e As Exception
      End Try
    End Try
    Return True
  End Function 'Write project header file

  ''' <summary>
  ''' Writes the project source file: the includes of the generated headers, the message pointer
  ''' definition, the project class constructor and, when requested, the init and notification
  ''' functions.
  ''' </summary>
  Private Shared Function WriteProjectSourceFile() As Boolean
    Dim theOutputFile As StreamWriter = Nothing
    Try
      theOutputFile = New StreamWriter(GetFileName(WizardConst.FileType.ProjectSourceFile), False)
      WriteCommentSection(theOutputFile, projectName & " project source file.")
      theOutputFile.WriteLine()
      theOutputFile.WriteLine("#include ""asapdefs.h""")
      theOutputFile.WriteLine("#include """ & projectName & ".h""")
      ' Only the bare file name of the user attribute header is used, so the include is relative
      ' to the project folder rather than a full path.
      theOutputFile.WriteLine("#include """ & Path.GetFileName(GetFileName(WizardConst.FileType.UserAttHeaderFile)) & """")
      theOutputFile.WriteLine()
      If CreateMessageFile Then
        theOutputFile.WriteLine("messages* " & projectName & "Msg = NULL;")
        theOutputFile.WriteLine()
      End If
      If CreateProjectClass Then
        theOutputFile.WriteLine("/* ------------------------------------------------------------------------")
        theOutputFile.WriteLine("   ** " & projectName & "Proj ** (Constructor)")
        theOutputFile.WriteLine("   ------------------------------------------------------------------------ */")
        theOutputFile.WriteLine()
        theOutputFile.WriteLine(projectName & "Proj::" & projectName & "Proj(const FIString& Name, FIEntity* pOwner, FIEntityType Type) :")
        theOutputFile.WriteLine(vbTab & "FIEntity(Name, pOwner, Type)")
        theOutputFile.WriteLine("{")
        theOutputFile.WriteLine("}")
      End If
      ' The generated init function subscribes the notification function to application
      ' initialization. With the message option on, it also looks up the message-file option that
      ' WriteOptions writes, loads that file and issues message 1, which is the single entry
      ' WriteFile puts in the messages file.
      If CreateInitFunction Then
        theOutputFile.WriteLine()
        theOutputFile.WriteLine("BEGIN_INIT_FUNCTION(init_" & projectName & ")")
        theOutputFile.WriteLine("{" & Chr(9) & "//Passed: FIFactory* theFactory")
        theOutputFile.WriteLine(vbTab & "theFactory->addSubscription(theFactory, NT_APPLICATION_INITIALIZED, notify_" & projectName & "AppInit);")
        If CreateMessageFile Then
          theOutputFile.WriteLine()
          ' This option name must stay identical to the one WriteOptions writes and the field
          ' WriteFile declares; all three build it from the upper-cased project name plus
          ' _MESSAGE_FILE_NAME.
          theOutputFile.WriteLine(vbTab & "FIInt line = theFactory->findOption(""" & projectName.ToUpper & "_MESSAGE_FILE_NAME"");")
          theOutputFile.WriteLine(vbTab & "if(line > 0)")
          theOutputFile.WriteLine(vbTab & "{")
          theOutputFile.WriteLine(vbTab & vbTab & "FIString isFile = theFactory->optionsFile()->ADF_field(line, 2);")
          theOutputFile.WriteLine(vbTab & vbTab & "if(!isFile.isNull() && keyWordEquivalent(keyFILE, isFile))")
          theOutputFile.WriteLine(vbTab & vbTab & "{")
          theOutputFile.WriteLine(vbTab & vbTab & vbTab & "FIString baseName = theFactory->optionsFile()->ADF_field(line, 3);")
          theOutputFile.WriteLine(vbTab & vbTab & vbTab & "FIString correctName = theFactory->getCorrectPathName(baseName);")
          theOutputFile.WriteLine(vbTab & vbTab & vbTab & projectName & "Msg = new messages(100);")
          theOutputFile.WriteLine(vbTab & vbTab & vbTab & projectName & "Msg->load(correctName);")
          theOutputFile.WriteLine(vbTab & vbTab & vbTab & projectName & "Msg->setPrefix(""" & projectName & " Extension"");")
          theOutputFile.WriteLine(vbTab & vbTab & vbTab & projectName & "Msg->issue(1);")
          theOutputFile.WriteLine(vbTab & vbTab & "}")
          theOutputFile.WriteLine(vbTab & "}")
          theOutputFile.WriteLine(vbTab & "else")
          theOutputFile.WriteLine(vbTab & "{")
          theOutputFile.WriteLine(vbTab & vbTab & "wmsg() << ""SERIOUS ERROR: Can't find a valid entry for " & projectName.ToUpper & "_MESSAGE_FILE_NAME."" << endl;")
          theOutputFile.WriteLine(vbTab & vbTab & "theFactory->stop(true);")
          theOutputFile.WriteLine(vbTab & vbTab & "return;")
          theOutputFile.WriteLine(vbTab & "}")
          theOutputFile.WriteLine()
        End If
        theOutputFile.WriteLine(vbTab & "return;")
        theOutputFile.WriteLine("}" & Chr(9) & "//Returns: void (""return;"")")
        theOutputFile.WriteLine("END_INIT_FUNCTION")
        theOutputFile.WriteLine()
        theOutputFile.WriteLine("BEGIN_NOTIFICATION_FUNCTION(notify_" & projectName & "AppInit)")
        theOutputFile.WriteLine("{" & Chr(9) & "//Passed: FIEntity* theToEnt, FIEntity* theFromEnt, FINotificationType theNT, FIEntity* theInstigator, FIReal theData, void* thePtr")
        theOutputFile.WriteLine()
        theOutputFile.WriteLine(vbTab & "return NR_NOTHING;")
        theOutputFile.WriteLine("}" & Chr(9) & "//Returns: FINotificationReturnType (""return NR_NOTHING;"" or ""return NR_CANCEL;"")")
        theOutputFile.WriteLine("END_NOTIFICATION_FUNCTION")
      End If
    Catch e As Exception
      MsgBox("Unable to create the project source file '" & GetFileName(WizardConst.FileType.ProjectSourceFile) & "'." & vbCrLf & e.Message)
      Return False
    Finally
      Try
        theOutputFile.Close()
      Catch e As Exception
      End Try
    End Try
    Return True
  End Function 'Write project source file

  ''' <summary>
  ''' Same guard scheme as the project header. The userattdef_&lt;name&gt; export matches the
  ''' function in the user attribute source file and the userattdef line in the external definitions
  ''' file, none of which depends on a check box.
  ''' </summary>
  Private Shared Function WriteUserAttributeHeaderFile() As Boolean
    Dim theOutputFile As StreamWriter = Nothing
    Try
      theOutputFile = New StreamWriter(GetFileName(WizardConst.FileType.UserAttHeaderFile), False)
      Dim DefId As String = Path.GetFileNameWithoutExtension(GetFileName(WizardConst.FileType.UserAttHeaderFile)).ToUpper & "_H_" & Guid.NewGuid.ToString.Replace("-", "_").ToUpper
      WriteCommentSection(theOutputFile, "User attribute interfaces.")
      theOutputFile.WriteLine("#ifndef " & DefId)
      theOutputFile.WriteLine("#define " & DefId)
      theOutputFile.WriteLine()
      theOutputFile.WriteLine("#include ""asapdefs.h""")
      theOutputFile.WriteLine()
      theOutputFile.WriteLine("BEGIN_EXPORT_SECTION")
      theOutputFile.WriteLine()
      theOutputFile.WriteLine(vbTab & "// Functions prototyped in this export section make the corresponding")
      theOutputFile.WriteLine(vbTab & "// function visible to programs outside the extension DLL.  This is")
      theOutputFile.WriteLine(vbTab & "// necessary for INIT FUNCTIONS, ACTIONS, RULES, etc.")
      theOutputFile.WriteLine(vbTab & "DEFINE_USERATTDEF_FUNCTION(userattdef_" & projectName & ")")
      theOutputFile.WriteLine()
      theOutputFile.WriteLine("END_EXPORT_SECTION")
      theOutputFile.WriteLine()
      theOutputFile.WriteLine()
      theOutputFile.WriteLine("#endif // " & DefId)
    Catch e As Exception
      MsgBox("Unable to create the user attributes header file '" & GetFileName(WizardConst.FileType.UserAttHeaderFile) & "'." & vbCrLf & e.Message)
      Return False
    Finally
      Try
        theOutputFile.Close()
      Catch e As Exception
      End Try
    End Try
    Return True
  End Function 'Write user attributes header file

  ''' <summary>
  ''' Emits an empty user attribute definition function for the user to fill in; its name must match
  ''' the export in the user attribute header.
  ''' </summary>
  Private Shared Function WriteUserAttributeSourceFile() As Boolean
    Dim theOutputFile As StreamWriter = Nothing
    Try
      theOutputFile = New StreamWriter(GetFileName(WizardConst.FileType.UserAttSourceFile), False)
      WriteCommentSection(theOutputFile, "User attribute interfaces.")
      theOutputFile.WriteLine()
      theOutputFile.WriteLine("#include ""asapdefs.h""")
      theOutputFile.WriteLine("#include """ & projectName & "UserAttributes.h""")
      theOutputFile.WriteLine()
      theOutputFile.WriteLine("BEGIN_USERATTDEF_FUNCTION(userattdef_" & projectName & ")")
      theOutputFile.WriteLine("{" & Chr(9) & "//Passed: FIFactory* theFactory")
      theOutputFile.WriteLine()
      theOutputFile.WriteLine("}" & Chr(9) & "//Returns: void")
      theOutputFile.WriteLine("END_USERATTDEF_FUNCTION")
    Catch e As Exception
      MsgBox("Unable to create the user attribute source file '" & GetFileName(WizardConst.FileType.UserAttSourceFile) & "'." & vbCrLf & e.Message)
      Return False
    Finally
      Try
        theOutputFile.Close()
      Catch e As Exception
      End Try
    End Try
    Return True
  End Function 'Write user attributes source file

  ''' <summary>
  ''' Writes the generic definition files as UTF-16 little-endian with a byte order mark.
  ''' WizardConst.GetHeader supplies the fixed text for the type, and extra lines are appended only
  ''' for the user field definitions, external definitions and messages types.
  ''' </summary>
  Private Shared Function WriteFile(ByVal Type As WizardConst.FileType) As Boolean
    Dim theOutputFile As StreamWriter = Nothing
    Try
      theOutputFile = New StreamWriter(GetFileName(Type), False, New System.Text.UnicodeEncoding(False, True))
      theOutputFile.Write(WizardConst.GetHeader(Type))
      If Type = WizardConst.FileType.UserFieldDefinitionsFile AndAlso CreateMessageFile Then
        ' Declares the message-file option as a string field; the leading vbCrLf starts it on a
        ' new line, since Write adds no line break after the header.
        theOutputFile.WriteLine(vbCrLf & vbTab & "TYPESTRING" & vbTab & projectName.ToUpper & "_MESSAGE_FILE_NAME" & vbTab & "OPTION_FILE" & vbTab & "no")
      End If
      If Type = WizardConst.FileType.ExternalDefinitionsFile Then
        ' ~LIBNAME names the extension DLL, made relative by ASIFileName; each following entry
        ' pairs a keyword with an exported function name and that same DLL path.
        theOutputFile.WriteLine(vbCrLf & "~LIBNAME" & vbTab & vbTab & ASIFileName(GetFileName(WizardConst.FileType.ExtensionDll)))
        If CreateInitFunction Then
          theOutputFile.WriteLine("init" & vbTab & "init_" & ProjectName & vbTab & ASIFileName(GetFileName(WizardConst.FileType.ExtensionDll)))
          theOutputFile.WriteLine("notify" & vbTab & "notify_" & ProjectName & "AppInit" & vbTab & ASIFileName(GetFileName(WizardConst.FileType.ExtensionDll)))
        End If
        theOutputFile.WriteLine("userattdef" & vbTab & "userattdef_" & ProjectName & vbTab & ASIFileName(GetFileName(WizardConst.FileType.ExtensionDll)))
      End If
      If Type = WizardConst.FileType.MessagesFile AndAlso CreateMessageFile Then
        ' Message 0001 is the one the generated init function issues after loading this file.
        theOutputFile.WriteLine(vbCrLf & "0001" & vbTab & "output" & vbTab & "1" & vbTab & "all" & vbTab & "cont" & vbTab & "Extension " & ProjectName & " Initialized.")
      End If
    Catch e As Exception
      MsgBox("Unable to create the file '" & GetFileName(WizardConst.FileType.ActionListFile) & "'." & vbCrLf & e.Message)
      Return False
    Finally
      Try
        theOutputFile.Close()
      Catch e As Exception
      End Try
    End Try
    Return True
  End Function 'Write ext file

  ''' <summary>
  ''' Writes one tab-separated line per definition file: the option name, the word file, and the
  ''' path made relative by ASIFileName. Example: project Foo with the message option on also gets a
  ''' FOO_MESSAGE_FILE_NAME line pointing at the messages file. It uses the same UTF-16 encoding
  ''' with byte order mark as WriteFile.
  ''' </summary>
  Private Shared Function WriteOptions() As Boolean
    Dim theOutputFile As StreamWriter = Nothing
    Try
      theOutputFile = New StreamWriter(GetFileName(WizardConst.FileType.OptionsFile), False, New System.Text.UnicodeEncoding(False, True))
      theOutputFile.WriteLine("ACTIONLIST_FILES" & vbTab & "file" & vbTab & ASIFileName(GetFileName(WizardConst.FileType.ActionListFile)))
      theOutputFile.WriteLine("EXTERNALDEF_FILES" & vbTab & "file" & vbTab & ASIFileName(GetFileName(WizardConst.FileType.ExternalDefinitionsFile)))
      theOutputFile.WriteLine("STATE_FILES" & vbTab & "file" & vbTab & ASIFileName(GetFileName(WizardConst.FileType.StateFile)))
      theOutputFile.WriteLine("USERFIELDDEF_FILES" & vbTab & "file" & vbTab & ASIFileName(GetFileName(WizardConst.FileType.UserFieldDefinitionsFile)))
      theOutputFile.WriteLine("USERREPFIELDDEF_FILES" & vbTab & "file" & vbTab & ASIFileName(GetFileName(WizardConst.FileType.UserReportFieldDefinitionsFile)))
      If CreateMessageFile Then
        theOutputFile.WriteLine(projectName.ToUpper & "_MESSAGE_FILE_NAME" & vbTab & "file" & vbTab & ASIFileName(GetFileName(WizardConst.FileType.MessagesFile)))
      End If
    Catch e As Exception
      MsgBox("Unable to create the Options.ext file '" & GetFileName(WizardConst.FileType.OptionsFile) & "'." & vbCrLf & e.Message)
      Return False
    Finally
      Try
        theOutputFile.Close()
      Catch e As Exception
      End Try
    End Try
    Return True
  End Function 'Write options file
#End Region	'Write files...

  ''' <summary>
  ''' Opens the generated project file in the development environment. GetFileName reads the shared
  ''' form, so this only works after GenerateExtension has run. An empty executable path is turned
  ''' into an exception so that it is reported through the same message box as a failed launch.
  ''' </summary>
  Public Shared Sub OpenVCProj()
    Try
      Dim theVS2010Command As String = APEnvironment.GetVS2010ExeFileName
      If theVS2010Command <> String.Empty Then
        Dim ApExtProc As New Process
        ApExtProc.StartInfo = New ProcessStartInfo(theVS2010Command)
        ' Quotes around the path keep a folder name with spaces together as one argument.
        ApExtProc.StartInfo.Arguments = """" & GetFileName(WizardConst.FileType.ProjectFile) & """"
        ' With UseShellExecute False the executable is started directly rather than through the
        ' shell.
        ApExtProc.StartInfo.UseShellExecute = False
        ApExtProc.Start()
      Else
        Throw New NotSupportedException("Can't find Visual Studio 2010.")
      End If
    Catch e As Exception
      MsgBox("Unable to Launch Visual Studio 2005 automatically." & vbCrLf & e.Message, MsgBoxStyle.Exclamation)
    End Try
  End Sub

  ''' <summary>
  ''' Writes the banner at the top of each C++ file, with the first character of the description
  ''' upper-cased, so 'user attribute interfaces.' becomes 'User attribute interfaces.', and today's
  ''' date in the current culture's short format. Any write error is swallowed here, leaving the
  ''' caller to carry on with a partial banner.
  ''' </summary>
  Private Shared Sub WriteCommentSection(ByVal theOutFile As StreamWriter, ByVal Description As String)
    Try
      theOutFile.WriteLine("// ****************************************************************************")
      theOutFile.WriteLine("//")
      theOutFile.WriteLine("//  " & Description.Substring(0, 1).ToUpper & Description.Substring(1))
      theOutFile.WriteLine("//")
      theOutFile.WriteLine("//  Generated by: ZalvaNex AP Extension Wizard")
      theOutFile.WriteLine("//")
      theOutFile.WriteLine("//  Creation Date: " & Date.Today.ToShortDateString)
      theOutFile.WriteLine("//")
      theOutFile.WriteLine("//  Major Modifications / Updates:")
      theOutFile.WriteLine("//  #   Date        By      Description")
      theOutFile.WriteLine("//  --  --------    ------  ---------------------------------------------------")
      theOutFile.WriteLine("//")
      theOutFile.WriteLine("// ****************************************************************************")
    Catch e As Exception
    End Try
  End Sub
#End Region 'Private methods
End Class 'APExtensionWriter_v1003
