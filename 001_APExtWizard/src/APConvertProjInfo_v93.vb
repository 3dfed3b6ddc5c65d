''' <summary>
''' Same single-window pattern as APUpgradeVCProjInfo, listing the changes that
''' APExtProjFile_v93.UpgradeAPExtensionProjectFile makes to a Visual Studio 2003/2005 project.
''' </summary>
Public Class APConvertProjInfo_v93
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the one open window, or Nothing when none is open. ShowConvertProjInfo creates it on
    ''' demand and the Closing handler sets it back to Nothing, so a later call builds a fresh form
    ''' rather than reusing one that has been closed.
    ''' </summary>
    Private Shared m_Instance As APConvertProjInfo_v93 = Nothing
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents txtChanges As System.Windows.Forms.RichTextBox

    ''' <summary>
    ''' Private, so ShowConvertProjInfo is the only way to get this window. The controls are built
    ''' and placed here in code rather than by a designer method.
    ''' </summary>
    Private Sub New()
        MyBase.New()
        ' Indent for the library names listed under item 3 of the change list.
        Dim sSpaces As String = "      "

        Me.txtChanges = New System.Windows.Forms.RichTextBox
        Me.btnClose = New System.Windows.Forms.Button
        ' Anchored on all four sides, the text box grows and shrinks with the form, while the
        ' Close button below keeps its place at the bottom-right corner.
        Me.txtChanges.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.txtChanges.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtChanges.Location = New System.Drawing.Point(6, 8)
        Me.txtChanges.ReadOnly = True
        Me.txtChanges.Size = New System.Drawing.Size(474, 512)
        Me.btnClose.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Me.btnClose.Location = New System.Drawing.Point(408, 526)
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.Text = "Close"
        ' With a 490 by 556 client area, the text box spans x 6 to 480 and the button spans x 408
        ' to 483 and y 526 to 549, which leaves a small margin on each side.
        Me.ClientSize = New System.Drawing.Size(490, 556)
        Me.Controls.Add(Me.txtChanges)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Text = "Project Upgrade Information"

        ' The list is fixed text, so any change to what the upgrade does needs the same change
        ' here.
        txtChanges.Text = _
            "Following is a list of changes included in this upgrade." & vbCrLf & vbCrLf & _
            "UPDATES FOR THE Release, Debug AND DebugChk CONFIGURATIONS:" & vbCrLf & vbCrLf & _
            "1) The entry $(ASI)/lib is removed from the Additional Library Directories." & vbCrLf & vbCrLf & _
            "2) stlutil is changed to apstlutil in the Additional Dependencies." & vbCrLf & vbCrLf & _
            "3) The STLPort library is updated or added in the Additional Dependencies." & vbCrLf & _
            sSpaces & "$(ASI)\lib\ap_stlport_vc8.5.0.lib for Release." & vbCrLf & _
            sSpaces & "$(ASI)\lib\ap_stlport_vc8d.5.0.lib for Debug." & vbCrLf & _
            sSpaces & "$(ASI)\lib\ap_stlport_vc8stld.5.0.lib for DebugChk." & vbCrLf & vbCrLf & _
            "4) _CRT_SECURE_NO_DEPRECATE is added to the Preprocessor Definitions." & vbCrLf & vbCrLf & _
            "5) _STLP_DEBUG is kept only in the DebugChk configuration." & vbCrLf & vbCrLf & _
            "6) Inline Function Expansion is set to Any Suitable (2) for Release." & vbCrLf & vbCrLf & _
            "A Visual Studio 2003 project must then be opened in Visual Studio 2005" & vbCrLf & _
            "to complete the conversion using the Visual Studio Conversion Wizard."
    End Sub 'New

    ''' <summary>
    ''' Reuses an open window instead of creating a second one.
    ''' </summary>
    Public Shared Sub ShowConvertProjInfo()
        If IsNothing(m_Instance) Then m_Instance = New APConvertProjInfo_v93()
        m_Instance.Show()
        ' A minimized form stays minimized through Show and Activate, so it is restored first.
        ' Activate then brings it to the front.
        If m_Instance.WindowState = FormWindowState.Minimized Then
            m_Instance.WindowState = FormWindowState.Normal
        End If
        m_Instance.Activate()
    End Sub 'ShowConvertProjInfo

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub 'btnClose_Click

    Private Sub APConvertProjInfo_v93_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Clearing the shared field here lets ShowConvertProjInfo create a new window next time
        ' instead of showing this closed one.
        m_Instance = Nothing
    End Sub 'APConvertProjInfo_v93_Closing

End Class 'APConvertProjInfo_v93
