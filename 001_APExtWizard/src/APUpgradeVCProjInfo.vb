''' <summary>
''' A single-instance Windows Form that shows a fixed text describing what a project upgrade
''' changes. The private constructor writes that text into txtChanges once, when the form is built.
''' Callers reach the form through the shared ShowConvertProjInfo, which creates the instance only
''' if none exists, then shows, restores and activates it. The Closing handler clears the shared
''' reference, so a later call builds a fresh form instead of touching the closed one.
''' </summary>
Public Class APUpgradeVCProjInfo

    ''' <summary>
    ''' Shared handle to the open window, or Nothing when none is open; ShowConvertProjInfo sets it
    ''' and the Closing handler clears it.
    ''' </summary>
    Private Shared m_Instance As APUpgradeVCProjInfo = Nothing

#Region "public interface for performing such functions as showing the window"

    ''' <summary>
    ''' Private, so new instances come only through ShowConvertProjInfo, which keeps one window at a
    ''' time.
    ''' </summary>
    Private Sub New()
        MyBase.new()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Indent placed before each continuation line so it sits under its numbered item.
        Dim sSpaces As String = "      "

        ' Trim removes the leading blank of each library literal, so every library line starts
        ' with exactly the six spaces of sSpaces. Doubled vbCrLf pairs leave a blank line between
        ' items.
        txtChanges.Text = _
            "This upgrade is for ZalvaNex AP Extension Projects that have " & _
            "already been converted by the Visual Studio 2010 Conversion Wizard." & _
            "  This upgrade can't be used on Visual Studio 2005 Project (*.vcproj) " & _
            "files." & vbCrLf & vbCrLf & _
            "UPDATES MADE BY THIS UPGRADE:" & vbCrLf & vbCrLf & _
            "1) The Configuration $(TargetName) is updated to match the name in " & _
            "the Linker's Output file.  This should correct the Visual Studio " & _
            "2010 warning message MSB8012 regarding the $(TargetName)." & vbCrLf & vbCrLf & _
            "2) The STLPort library is updated in the Additional Dependencies." & vbCrLf & _
            sSpaces & Trim(" $(ASI)\lib\ap_stlport_vc10_x86.5.2.lib") & " for Win32 Release." & vbCrLf & _
            sSpaces & Trim(" $(ASI)\lib\ap_stlport_vc10_x86d.5.2.lib") & " for Win32 Debug." & vbCrLf & _
            sSpaces & Trim(" $(ASI)\lib\ap_stlport_vc10_x86stld.5.2.lib") & " for Win32 DebugChk." & vbCrLf & _
            sSpaces & Trim(" $(ASI)\lib\ap_stlport_vc10_x64.5.2.lib") & " for x64 Release." & vbCrLf & _
            sSpaces & Trim(" $(ASI)\lib\ap_stlport_vc10_x64d.5.2.lib") & " for x64 Debug." & vbCrLf & _
            sSpaces & Trim(" $(ASI)\lib\ap_stlport_vc10_x64stld.5.2.lib") & " for x64 Debugchk." & vbCrLf & vbCrLf & _
            "Note: The Visual Studio 2010 warning message MSB8012 regarding " & _
            "the $(TargetPath) is not addressed by this upgrade because by design; " & _
            "ZalvaNex AP projects do not normally have matching entries for the " & _
            "$(TargetPath) and %(Link.OutputFile)."

    End Sub 'New

    Public Shared Sub ShowConvertProjInfo()

        ' Show(), Visible = True & Activate() together don't
        ' bring the form to the top at runtime.

        If IsNothing(m_Instance) Then m_Instance = New APUpgradeVCProjInfo()
        ' Show leaves a minimized window minimized, so the state is restored before activating.
        m_Instance.Show()
        If m_Instance.WindowState = FormWindowState.Minimized Then
            m_Instance.WindowState = FormWindowState.Normal
        End If
        ' Activate comes last, after restoring, so focus moves to a window that is visible on
        ' screen.
        m_Instance.Activate()

    End Sub 'ShowConvertProjInfo

#End Region

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
        ' The APUpgradeVCProjInfo_Closing handler will be called here

    End Sub 'btnClose_Click

    Private Sub APUpgradeVCProjInfo_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Without this reset, ShowConvertProjInfo would keep the closed form and fail to show it
        ' again, because a form closed through Close cannot be reshown.
        m_Instance = Nothing

    End Sub  'APUpgradeVCProjInfo_Closing

End Class 'APUpgradeVCProjInfo
