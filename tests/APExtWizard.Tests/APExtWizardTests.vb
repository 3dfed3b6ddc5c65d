Imports System.Reflection

''' <summary>
''' The wizard forms read their templates and extwiz.cfg beside the running executable (the test
''' runner here), so each test puts the built templates there and takes them away afterwards.
''' </summary>
Public Class APExtWizardTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh folder under the temp path with a GUID in its name, so each test instance gets its
    ''' own $ASI tree. The constructor creates it and sets ASI to it, and Dispose deletes it with
    ''' everything the wizards wrote there.
    ''' </summary>
    Private ReadOnly asi As String = Path.Combine(Path.GetTempPath(), "apextwiz_" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' The forms look for their templates and extwiz.cfg beside Application.ExecutablePath. Under a
    ''' test run that is the test runner's folder, not the folder of the built test assembly.
    ''' </summary>
    Private ReadOnly exeDir As String = Path.GetDirectoryName(Application.ExecutablePath)
    ''' <summary>
    ''' Holds only the files this instance placed beside the runner, so Dispose removes those and
    ''' leaves any file that was already there.
    ''' </summary>
    Private ReadOnly added As New List(Of String)
    ''' <summary>
    ''' Read before the constructor body changes ASI, so Dispose can put the old value back. If ASI
    ''' was unset this is Nothing, and setting Nothing removes the variable again.
    ''' </summary>
    Private ReadOnly oldAsi As String = Environment.GetEnvironmentVariable("ASI")

    Public Sub New()
        Directory.CreateDirectory(asi)
        ' Every wizard and upgrader in these tests resolves $ASI through this variable, so it must
        ' point at the temp folder before any form is made.
        Environment.SetEnvironmentVariable("ASI", asi)
        ' The templates are built beside the test assembly, and from there they are copied next to
        ' the runner.
        Dim built As String = Path.GetDirectoryName(GetType(APExtWizardTests).Assembly.Location)
        For Each name As String In {"APExtWiz2010.Template.xml", "APExtWiz2010.Filters.xml", "APGccTemplate.xml", "APExtWiz2005.Template.xml", "APExtTemplate.xml", "extwiz.cfg"}
            Dim target As String = Path.Combine(exeDir, name)
            ' Existing files are neither overwritten nor recorded, so a template that was already
            ' present survives Dispose.
            If Not File.Exists(target) Then
                added.Add(target)
                ' extwiz.cfg is recorded but not copied. It is therefore absent when the forms
                ' start, and one saved by a test is deleted in Dispose.
                If name <> "extwiz.cfg" Then File.Copy(Path.Combine(built, name), target)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As String In added
            ' The existence check allows for entries never created, such as extwiz.cfg when no
            ' test saved it.
            If File.Exists(f) Then File.Delete(f)
        Next
        Environment.SetEnvironmentVariable("ASI", oldAsi)
        ' Recursive, so the project folders the wizards and MakeProject made go with it.
        Directory.Delete(asi, True)
    End Sub

    ''' <summary>A designer control of a wizard form (Friend WithEvents).</summary>
    Private Shared Function Ctl(ByVal frm As Object, ByVal name As String) As Object
        ' Controls declared Friend WithEvents are reached as non-public instance properties, so
        ' reflection finds them by name. An unknown name makes GetProperty return Nothing, and the
        ' GetValue call then throws NullReferenceException. The result is Object, so callers use
        ' late binding.
        Return frm.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm, Nothing)
    End Function

    Private Function Status(ByVal frm As Object) As String
        ' The first panel of the form's status bar, where the name checks below put their
        ' messages.
        Return Ctl(frm, "statusWizMain").Panels(0).Text
    End Function

    Private Function MakeProject(ByVal relPath As String, ByVal text As String) As String
        ' relPath is taken under the temp $ASI folder. Its parent folders are created first, so
        ' nested paths such as userext\Up work.
        Dim file As String = Path.Combine(asi, relPath)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, text)
        Return file
    End Function

    <Fact>
    Public Sub StartupChoosesTheFormOfTheVersionArgument()
        Using frm As New StartupFrm()
            ' GetConfiguration is private. Its second parameter's enum type is read from the
            ' method itself, and "Current" is parsed from it.
            Dim getConfig As MethodInfo = GetType(StartupFrm).GetMethod("GetConfiguration", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim current As Object = [Enum].Parse(getConfig.GetParameters()(1).ParameterType, "Current")
            ' Returns the enum name of the chosen configuration.
            Dim configOf = Function(v As String) getConfig.Invoke(frm, {v, current}).ToString()
            ' Only 9.3 and 10.0.1 map to their own forms. Every other version tried, later ones
            ' and the lower "5" alike, yields Current.
            Assert.Equal("V93", configOf("9.3"))
            Assert.Equal("V1001", configOf("10.0.1"))
            Assert.Equal("Current", configOf("10.0.2"))
            Assert.Equal("Current", configOf("10.1"))
            Assert.Equal("Current", configOf("5"))
        End Using
    End Sub

    <Fact>
    Public Sub CreateExtensionWritesTheProjectFromTheTemplates()
        Using frm As New APWizardMain()
            Ctl(frm, "txtName").Text = "MyExt"
            Ctl(frm, "chkUserExt").Checked = True
            Ctl(frm, "chkInit").Checked = True
            Ctl(frm, "chkMessage").Checked = True
            Ctl(frm, "chkVCProj").Checked = True
            Ctl(frm, "chkSUNMake").Checked = True
            Ctl(frm, "chkWin32").Checked = True
            Ctl(frm, "chkx64").Checked = False
            ' A valid name with these boxes must leave OK enabled before generating.
            Assert.True(Ctl(frm, "cmdOK").Enabled)
            APExtensionWriter_v1003.GenerateExtension(frm)
        End Using
        Dim dir As String = Path.Combine(asi, "userext", "MyExt")
        For Each suffix As String In {".vcxproj", ".vcxproj.filters", ".mak", ".h", ".cpp", "UserAttributes.h", "UserAttributes.cpp", "_actl.txt", "_ext.txt", "_msg.txt", "_state.txt", "_flds.txt", "_urep.txt"}
            Assert.True(File.Exists(Path.Combine(dir, "MyExt" & suffix)), suffix)
        Next
        Dim proj As String = File.ReadAllText(Path.Combine(dir, "MyExt.vcxproj"))
        Assert.DoesNotContain("APExtTemplate", proj)
        ' The template's placeholder must be replaced by a generated lower-case GUID in braces.
        Assert.Matches("<ProjectGuid>\{[0-9a-f-]{36}\}</ProjectGuid>", proj)
        Assert.Contains("'Debug|Win32'", proj)
        ' With chkx64 cleared, no x64 configuration may remain in the project.
        Assert.DoesNotContain("x64", proj)
        Assert.DoesNotContain("APExtWizardGenerateID", File.ReadAllText(Path.Combine(dir, "MyExt.vcxproj.filters")))
        Assert.Contains("TARGET = MyExt.so", File.ReadAllText(Path.Combine(dir, "MyExt.mak")))
        ' Path.DirectorySeparatorChar keeps the expected extension path right on either platform.
        Dim sep As String = Path.DirectorySeparatorChar
        Assert.Contains("init" & vbTab & "init_MyExt" & vbTab & "$ASI" & sep & "userext" & sep & "MyExt" & sep & "MyExt.dll", File.ReadAllText(Path.Combine(dir, "MyExt_ext.txt")))
        Assert.Contains("MYEXT_MESSAGE_FILE_NAME" & vbTab & "file" & vbTab & "$ASI", File.ReadAllText(Path.Combine(dir, "options.ext")))
        Assert.Contains("Extension MyExt Initialized.", File.ReadAllText(Path.Combine(dir, "MyExt_msg.txt")))
    End Sub

    <Fact>
    Public Sub NameChecksGiveTheirMessagesAndKeepOKOff()
        ' Creates a project in the custext folder with the name tried below, so the "already
        ' exists" check has something to find.
        MakeProject(Path.Combine("custext", "Taken", "Taken.vcxproj"), "")
        Using frm As New APWizardMain()
            Ctl(frm, "chkCustExt").Checked = True
            Dim name As Object = Ctl(frm, "txtName")
            ' Each assignment runs the name check at once, as the Status read right after it
            ' shows; the order of the cases matters.
            name.Text = "My_Ext"
            Assert.StartsWith("The name can't contain any of the following characters:", Status(frm))
            Assert.False(Ctl(frm, "cmdOK").Enabled)
            name.Text = "9Ext"
            Assert.Equal("The name can't start with a number.", Status(frm))
            name.Text = "Ext" & ChrW(233)
            Assert.Equal("The name can't contain non-ASCII characters.", Status(frm))
            name.Text = "Taken"
            Assert.Equal("The Project already exists, please select a different name or location.", Status(frm))
            Assert.False(Ctl(frm, "cmdOK").Enabled)
            ' Clearing chkExpandASI shows the location with a literal $ASI prefix. The taken name
            ' still keeps OK off.
            Ctl(frm, "chkExpandASI").Checked = False
            Assert.StartsWith("$ASI", Ctl(frm, "txtLocation").Text)
            Assert.False(Ctl(frm, "cmdOK").Enabled)
            ' 26 letters are cut to the first 21. The message is shown, but OK comes back on
            ' because the trimmed name passes.
            name.Text = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
            Assert.Equal("ABCDEFGHIJKLMNOPQRSTU", name.Text)
            Assert.Equal("The Extension name may not exceed 21 characters.", Status(frm))
            Assert.True(Ctl(frm, "cmdOK").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ConfigFileIsSavedAndReadBack()
        Using frm As New APWizardMain()
            Ctl(frm, "chkCustExt").Checked = True
            Ctl(frm, "chkExpandASI").Checked = False
            Ctl(frm, "chkx64").Checked = False
            Ctl(frm, "chkInit").Checked = True
            Ctl(frm, "chkSUNMake").Checked = False
            ' Written beside the runner, where the constructor added extwiz.cfg to the list
            ' Dispose cleans up.
            WizardConfig_v1003.WriteConfigFile(frm)
        End Using
        ' A second form reads the saved file back, so the checked state below comes from the
        ' config and not from the first form.
        Using frm As New APWizardMain()
            Assert.True(Ctl(frm, "chkCustExt").Checked)
            Assert.False(Ctl(frm, "chkUserExt").Checked)
            Assert.False(Ctl(frm, "chkx64").Checked)
            Assert.True(Ctl(frm, "chkInit").Checked)
            Assert.False(Ctl(frm, "chkSUNMake").Checked)
            ' The location stays unexpanded because chkExpandASI was saved as False.
            Assert.Equal("$ASI" & Path.DirectorySeparatorChar & "custext", Ctl(frm, "txtLocation").Text)
        End Using
    End Sub

    <Fact>
    Public Sub Version1001WizardWritesAVS2005ProjectForTheChosenPlatforms()
        Using frm As New APWizardMain_v1001()
            Ctl(frm, "txtName").Text = "OldExt"
            Ctl(frm, "chkUserExt").Checked = True
            Ctl(frm, "chkVCProj").Checked = True
            Ctl(frm, "chkSUNMake").Checked = False
            Ctl(frm, "chkWin32").Checked = False
            ' x64 only: the project must name DebugChk|x64 and no Win32 configuration.
            Ctl(frm, "chkx64").Checked = True
            APExtensionWriter_v1001.GenerateExtension(frm)
        End Using
        Dim dir As String = Path.Combine(asi, "userext", "OldExt")
        Dim proj As String = File.ReadAllText(Path.Combine(dir, "OldExt.vcproj"))
        Assert.Contains("Name=""OldExt""", proj)
        Assert.Contains("Name=""DebugChk|x64""", proj)
        Assert.DoesNotContain("Win32""", proj)
        Assert.Contains("</Configurations>", proj)
        ' chkSUNMake is cleared, so no make file is written.
        Assert.False(File.Exists(Path.Combine(dir, "OldExt.mak")))
        Assert.True(File.Exists(Path.Combine(dir, "OldExtUserAttributes.cpp")))
    End Sub

    <Fact>
    Public Sub Version93WizardWritesItsProjectAndMakeFile()
        Using frm As New APWizardMain_v93()
            Ctl(frm, "txtName").Text = "Ext93"
            Ctl(frm, "chkCustExt").Checked = True
            Ctl(frm, "chkVCProj").Checked = True
            Ctl(frm, "chkSUNMake").Checked = True
            APExtensionWriter_v93.GenerateExtension(frm)
        End Using
        Dim dir As String = Path.Combine(asi, "custext", "Ext93")
        ' The form for this version writes Release|Win32 into its .vcproj and, with chkSUNMake
        ' set, a .mak as well.
        Assert.Contains("Name=""Release|Win32""", File.ReadAllText(Path.Combine(dir, "Ext93.vcproj")))
        Assert.Contains("TARGET = Ext93.so", File.ReadAllText(Path.Combine(dir, "Ext93.mak")))
        Assert.True(File.Exists(Path.Combine(dir, "Ext93_state.txt")))
    End Sub

    Private Const VCXPROJ As String =
        "<Project>" & vbCrLf &
        "  <PropertyGroup>" & vbCrLf &
        "  </PropertyGroup>" & vbCrLf &
        "  <ItemDefinitionGroup Condition=""'$(Configuration)|$(Platform)'=='Release|Win32'"">" & vbCrLf &
        "      <OutputFile>$(ASI)\userext\Up\UpExt.dll</OutputFile>" & vbCrLf &
        "      <AdditionalDependencies>asap.lib;$(ASI)\lib\ap_stlport_vc8_x86.5.2.lib</AdditionalDependencies>" & vbCrLf &
        "  </ItemDefinitionGroup>" & vbCrLf &
        "</Project>"

    <Fact>
    Public Sub UpgradeFindsExtensionProjectsAndUpgradesThemWithABackup()
        Dim proj As String = MakeProject(Path.Combine("userext", "Up", "Up.vcxproj"), VCXPROJ)
        ' The same text outside userext must not be picked up by the search.
        MakeProject(Path.Combine("other", "Skip", "Skip.vcxproj"), VCXPROJ)
        ' Made without running its constructor, so no controls are built; only the private search
        ' method is used.
        Dim upgradeForm As Object = Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(APUpgradeVCProj))
        ' Only the folder and the ArrayList are known here. The ArrayList collects the projects
        ' found.
        Dim args As Object() = {asi, New ArrayList(), 0L, False, False, True, False}
        GetType(APUpgradeVCProj).GetMethod("GetProjectFilesFromPath", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(upgradeForm, args)
        Assert.Equal({proj}, CType(args(1), ArrayList).ToArray())

        ' A shared flag, so it stays set for later calls on the same class.
        APExtensionUpgradeMgr_v1003.CreateBackup = True
        Assert.Equal("Upgrade Successful", APExtensionUpgradeMgr_v1003.UpgradeAPExtensionProjectFile(proj))
        ' The backup is the untouched original, saved as the path plus "_bak".
        Assert.Equal(VCXPROJ, File.ReadAllText(proj & "_bak"))
        Dim text As String = File.ReadAllText(proj)
        Assert.Contains("ap_stlport_vc10_x86.5.2.lib", text)
        ' The target name is added for the configuration, taken from the OutputFile's file name
        ' (UpExt).
        Assert.Contains("'Release|Win32'"">UpExt</TargetName>", text)
        ' A second pass over the upgraded file finds nothing to change.
        Assert.Equal("No Upgrade Required", APExtensionUpgradeMgr_v1003.UpgradeAPExtensionProjectFile(proj))
        ' With $(ASI) replaced, the project is no longer recognised as an extension project and is
        ' refused.
        Dim other As String = MakeProject("plain.vcxproj", VCXPROJ.Replace("$(ASI)", "C:"))
        Assert.Equal("Can't upgrade, unable to verify that this is an ZalvaNex AP Extension Project", APExtensionUpgradeMgr_v1003.UpgradeAPExtensionProjectFile(other))
    End Sub

    ''' <summary>
    ''' An older-format project, Version 8.00, using stlutil and the vc71 stlport library with APWIN
    ''' defined. The tests below rename parts of it for each upgrader.
    ''' </summary>
    Private Const VCPROJ As String =
        "<VisualStudioProject" & vbCrLf & vbTab & "Version=""8.00""" & vbCrLf & vbTab & ">" & vbCrLf &
        vbTab & "<Platforms>" & vbCrLf & vbTab & vbTab & "<Platform" & vbCrLf & vbTab & vbTab & vbTab & "Name=""Win32""" & vbCrLf & vbTab & vbTab & "/>" & vbCrLf & vbTab & "</Platforms>" & vbCrLf &
        vbTab & "<Configurations>" & vbCrLf &
        vbTab & vbTab & "<Configuration" & vbCrLf & vbTab & vbTab & vbTab & "Name=""Release|Win32""" & vbCrLf &
        vbTab & vbTab & vbTab & "OutputDirectory=""$(ConfigurationName)""" & vbCrLf &
        vbTab & vbTab & vbTab & "PreprocessorDefinitions=""WIN32;APWIN""" & vbCrLf &
        vbTab & vbTab & vbTab & "AdditionalDependencies=""asap.lib stlutil.lib $(ASI)\lib\ap_stlport_vc71.5.0.lib""" & vbCrLf &
        vbTab & vbTab & vbTab & "AdditionalLibraryDirectories=""$(ASI)/lib""" & vbCrLf &
        vbTab & vbTab & "</Configuration>" & vbCrLf & vbTab & "</Configurations>" & vbCrLf &
        "</VisualStudioProject>"

    <Fact>
    Public Sub Version1001UpgradeAddsTheX64Configuration()
        ' Gives the v1001 upgrader the vc8 library names it expects to extend.
        Dim proj As String = MakeProject("Up1001.vcproj", VCPROJ.Replace("stlutil", "apstlutil").Replace("vc71", "vc8"))
        APExtensionUpgradeMgr_v1001.CreateBackup = True
        ' Shared flags for both platforms, set before the call; they keep their values after this
        ' test.
        APExtensionUpgradeMgr_v1001.IncludeWin32 = True
        APExtensionUpgradeMgr_v1001.IncludeX64 = True
        Assert.Equal("Upgrade Successful", APExtensionUpgradeMgr_v1001.UpgradeAPExtensionProjectFile(proj))
        Assert.True(File.Exists(proj & "_bak"))
        Dim text As String = File.ReadAllText(proj)
        Assert.Contains("Name=""Release|x64""", text)
        ' The added x64 configuration gets x64 variants of every library.
        Assert.Contains("asapx64.lib apstlutilx64.lib $(ASI)\lib\ap_stlport_vc8_x64.5.2.lib", text)
        Assert.Contains("ap_stlport_vc8_x86.5.2.lib", text)
        Assert.Contains("OutputDirectory="".\$(PlatformName)\$(ConfigurationName)/""", text)
        ' Library paths written with forward slashes are matched too, and the vc71 name is still
        ' replaced.
        Dim slashed As String = MakeProject("Slashed.vcproj", VCPROJ.Replace("$(ASI)\lib\", "$(ASI)/lib/"))
        Assert.Equal("Upgrade Successful", APExtensionUpgradeMgr_v1001.UpgradeAPExtensionProjectFile(slashed))
        Assert.DoesNotContain("vc71", File.ReadAllText(slashed))
        Dim old As String = MakeProject("Old.vcproj", VCPROJ.Replace("8.00", "7.10"))
        ' A 7.10 project is refused by this upgrader, and its message names the version it
        ' expects.
        Assert.Equal("Can't upgrade, this is not Visual Studio 2005 project file.", APExtensionUpgradeMgr_v1001.UpgradeAPExtensionProjectFile(old))
    End Sub

    <Fact>
    Public Sub Version93ConversionUpdatesAVS2003Project()
        ' The v93 converter takes the 7.10 form and leaves the rest of the conversion to the IDE.
        Dim proj As String = MakeProject("Up93.vcproj", VCPROJ.Replace("8.00", "7.10"))
        Assert.Equal("Upgrade Successful, open project in Visual Studio 2005 to complete the conversion using the Visual Studio Conversion Wizard.", APExtProjFile_v93.UpgradeAPExtensionProjectFile(proj))
        Dim text As String = File.ReadAllText(proj)
        ' stlutil becomes apstlutil and the vc71 library becomes the vc8 5.0 one.
        Assert.Contains("""asap.lib apstlutil.lib $(ASI)\lib\ap_stlport_vc8.5.0.lib""", text)
        Assert.Contains("""WIN32;APWIN;_CRT_SECURE_NO_DEPRECATE""", text)
        ' The $(ASI)/lib library folder is emptied.
        Assert.Contains("AdditionalLibraryDirectories=""""", text)
        ' Running again on the converted file changes nothing.
        Assert.Equal("No Changes Required", APExtProjFile_v93.UpgradeAPExtensionProjectFile(proj))
        Dim slashed As String = MakeProject("Slashed93.vcproj", VCPROJ.Replace("8.00", "7.10").Replace("$(ASI)\lib\", "$(ASI)/lib/"))
        APExtProjFile_v93.UpgradeAPExtensionProjectFile(slashed)
        ' The forward-slashed path is rewritten with backslashes.
        Assert.Contains("$(ASI)\lib\ap_stlport_vc8.5.0.lib", File.ReadAllText(slashed))
        ' Without APWIN among the defines, the project is not recognised and is refused.
        Dim other As String = MakeProject("Other.vcproj", VCPROJ.Replace("APWIN", "OTHER"))
        Assert.Equal("Can't Upgrade, unable to verify that this is an ZalvaNex AP Extension Project", APExtProjFile_v93.UpgradeAPExtensionProjectFile(other))
    End Sub

End Class
