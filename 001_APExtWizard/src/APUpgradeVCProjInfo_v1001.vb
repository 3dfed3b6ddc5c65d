''' <summary>
''' A single-instance Windows Form that shows a fixed summary of the changes an upgrade makes to
''' project configurations. The summary covers all configurations, then x64 configurations, then the
''' solution file. The private constructor writes the summary into txtChanges. The shared
''' ShowConvertProjInfo creates the form on first use and otherwise reuses it, restoring it from
''' minimized and activating it. Closing the form sets the shared reference back to Nothing. That
''' pairing of create-on-demand and clear-on-close keeps one window at most, and lets the form be
''' reopened after it is closed.
''' </summary>
Public Class APUpgradeVCProjInfo_v1001

    ''' <summary>
    ''' Holds the open window for this form type alone. It is separate from the reference in the
    ''' other info form, so both forms can be open together.
    ''' </summary>
    Private Shared m_Instance As APUpgradeVCProjInfo_v1001 = Nothing

#Region "public interface for performing such functions as showing the window"

    ''' <summary>
    ''' Private constructor, so ShowConvertProjInfo is the only place that creates an instance.
    ''' </summary>
    Private Sub New()
        MyBase.new()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Six-space indent that aligns wrapped and listed lines under their numbered heading.
        Dim sSpaces As String = "      "

        ' Items are numbered again from 1 inside each of the two sections. A single vbCrLf
        ' separates a heading from its indented lines, and a double vbCrLf ends an item. Doubled
        ' quotes produce literal quote marks around the option name.
        txtChanges.Text = _
            "UPDATES FOR ALL CONFIGURATIONS:" & vbCrLf & vbCrLf & _
            "1) The entry $(ASI)/lib is removed from the Additional " & _
            "Library Directories." & vbCrLf & vbCrLf & _
            "2) The entry _CRT_SECURE_NO_DEPRECATE is added to the " & _
            "Preprocessor Definitions." & vbCrLf & vbCrLf & _
            "3) The STLPort library is updated in the Additional Dependencies." & vbCrLf & _
            sSpaces & Trim(" $(ASI)\lib\ap_stlport_vc8_x86.5.2.lib") & " for Win32 Release." & vbCrLf & _
            sSpaces & Trim(" $(ASI)\lib\ap_stlport_vc8_x86d.5.2.lib") & " for Win32 Debug." & vbCrLf & _
            sSpaces & Trim(" $(ASI)\lib\ap_stlport_vc8_x86stld.5.2.lib") & " for Win32 DebugChk." & vbCrLf & _
            sSpaces & Trim(" $(ASI)\lib\ap_stlport_vc8_x64.5.2.lib") & " for x64 Release." & vbCrLf & _
            sSpaces & Trim(" $(ASI)\lib\ap_stlport_vc8_x64d.5.2.lib") & " for x64 Debug." & vbCrLf & _
            sSpaces & Trim(" $(ASI)\lib\ap_stlport_vc8_x64stld.5.2.lib") & " for x64 Debugchk." & vbCrLf & vbCrLf & _
            "4) The Output and Intermediate Directories are changed from:" & vbCrLf & _
            sSpaces & "$(ConfigurationName) to $(PlatformName)\$(ConfigurationName)" & vbCrLf & vbCrLf & _
            "5) /Zm200 is added as an additional option.  This increases the Precompiled" & vbCrLf & _
            sSpaces & "Header Memory Allocation Limit." & vbCrLf & vbCrLf & _
            "UPDATES FOR 64 Bit (x64) CONFIGURATIONS:" & vbCrLf & _
            "(The x64 Configuration is created by copying the Win32 Configuration)" & vbCrLf & vbCrLf & _
            "1) The option ""Detect 64-bit Portability Issues"" is set to Yes." & vbCrLf & vbCrLf & _
            "2) If any of the following libraries are included in the Additional Dependencies" & vbCrLf & _
            sSpaces & "they are updated to their x64 version:" & vbCrLf & _
            sSpaces & "asap.lib, asapnet.lib, asaputil.lib, apstlutil.lib, statcollect.lib" & vbCrLf & vbCrLf & _
            "3) WIN32 is changed to WIN64 in the Preprocessor Definitions." & vbCrLf & vbCrLf & _
            "If a Solution (.sln) file also exists, then the solution file sections:" & vbCrLf & _
            sSpaces & "GlobalSection(SolutionConfigurationPlatforms) and " & vbCrLf & _
            sSpaces & "GlobalSection(ProjectConfigurationPlatforms) are cleared so that they will be recreated" & vbCrLf & _
            sSpaces & "from the updated project file(s) the next time the solution is opened."


    End Sub 'New

    Public Shared Sub ShowConvertProjInfo()

        ' Show(), Visible = True & Activate() together don't
        ' bring the form to the top at runtime.

        If IsNothing(m_Instance) Then m_Instance = New APUpgradeVCProjInfo_v1001()
        ' If the form is already open, this only makes it visible again; a new form is not built.
        m_Instance.Show()
        ' Show does not undo minimizing, so Normal is set explicitly before Activate.
        If m_Instance.WindowState = FormWindowState.Minimized Then
            m_Instance.WindowState = FormWindowState.Normal
        End If
        m_Instance.Activate()

    End Sub 'ShowConvertProjInfo

#End Region

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Close raises Closing, which clears m_Instance, so the next ShowConvertProjInfo call
        ' creates a new form.
        Me.Close()
        ' The APUpgradeVCProjInfo_Closing handler will be called here

    End Sub 'btnClose_Click

    Private Sub APUpgradeVCProjInfo_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Runs for every way of closing, such as the button or the window's close box, so the
        ' shared reference never points at a closed form.
        m_Instance = Nothing

    End Sub  'APUpgradeVCProjInfo_Closing

End Class 'APUpgradeVCProjInfo_v1001
