' Shows one form that lists the version and address reported for each known executable in the
' running program's directory. The constructor fills the list once. ShowSystemInfoFrm creates a
' form only when no instance is held, then shows and activates it. Closing clears the shared
' instance, so the next call builds a fresh form and reads the versions again. The form also
' closes as soon as it loses focus.
Option Strict On
Option Explicit On 

Imports ZalvaNexAP.Applications.SimAppsSharedDefs.Common
Imports System.IO


Namespace Dalrinor.ZalvaNexAP.UI
Partial Public Class SystemInfoFrm

#Region " Singleton Code "
    Private Shared m_Instance As SystemInfoFrm = Nothing
    ''' <summary>
    ''' m_Apps and m_AppNames are parallel arrays. Entry i of m_AppNames is the display name for
    ''' entry i of m_Apps, so both must keep the same length and order.
    ''' </summary>
    Private Shared m_Apps As String() = {"am2.exe", "am264.exe", "asap.exe", "SimCompare.exe", "APController.exe", "SimGanttViewer.exe"}
    Private Shared m_AppNames As String() = {"AutoMod", _
                                                "AutoMod x64", _
                                                "ZalvaNex AP", _
                                                "SimCompare", _
                                                "SimController", _
                                                "SimGanttViewer"}
#End Region

#Region " Constructor "
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        InitializeVersionInfo()
    End Sub
#End Region

#Region " Controls "
    Private Sub InitializeVersionInfo()

        Dim ExecutableDirectory As String = Path.GetDirectoryName(Application.ExecutablePath)

        txtPath.Text = ExecutableDirectory
        ' Puts the caret after the last character with nothing selected.
        txtPath.Select(txtPath.Text.Length, 0)

        Dim address As String
        Dim lvi As ListViewItem
        Dim version As String
        Dim i As Integer


        ' Holds off repainting the list until EndUpdate, after the rows and column widths are all
        ' set.
        lstApps.BeginUpdate()

        For i = 0 To m_Apps.Length - 1
            version = String.Empty
            address = String.Empty
            SimGuiVersion.GetApplicationVersion(Path.Combine(ExecutableDirectory, m_Apps(i)), _
                                                    version, _
                                                    address)

            ' An executable is listed only when both version and address come back non-empty;
            ' otherwise it is left out without a row.
            If version <> String.Empty AndAlso address <> String.Empty Then
                lvi = lstApps.Items.Add(m_AppNames(i))
                lvi.SubItems.Add(version)
                lvi.SubItems.Add(address)
            End If
        Next

        For i = 0 To lstApps.Columns.Count - 1
            ' A width of -2 tells the ListView to size each column to fit both its header text and
            ' its contents.
            lstApps.Columns(i).Width = -2
        Next

        lstApps.EndUpdate()

    End Sub
#End Region

#Region " Singleton Shower "
    Public Shared Sub ShowSystemInfoFrm()
        If IsNothing(m_Instance) Then
            m_Instance = New SystemInfoFrm()
        End If
        m_Instance.Show()
        m_Instance.Activate()
    End Sub

    Private Sub SimSystemInfoFrm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        m_Instance = Nothing
    End Sub
#End Region

#Region " Standard Helper Functions "
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    Private Sub AboutBox_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        Me.Close()
    End Sub
#End Region

End Class
End Namespace
