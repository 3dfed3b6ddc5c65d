' Shows a details window listing the application build and a fixed set of component files under
' the Windows directory, each with its file version, build number and full path. The constructor
' reads the windir environment variable into m_WindowsPath, puts it into the SystemDirectory
' label's format placeholder, and then fills the list. The path must be set before
' LoadComponentInformation runs, because every component path is built from it. Both copy menu
' items pass the list view to ASEnvironment.CopyDataToClipboard, one with False and the other with
' True.
Public Partial Class AutoStatDetailsFrm
    Inherits System.Windows.Forms.Form

    Private m_WindowsPath As String = String.Empty

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Set up our main window here
        Try
            ' If reading the variable throws, the path falls back to empty, so Path.Combine yields
            ' just the relative name and File.Exists checks it against the current directory.
            m_WindowsPath = Environment.GetEnvironmentVariable("windir")
        Catch ex As Exception
            m_WindowsPath = String.Empty
        End Try
        ' SystemDirectory's designer text is used as a format string, so it needs a {0}
        ' placeholder where the Windows path goes.
        SystemDirectory.Text = String.Format(SystemDirectory.Text, m_WindowsPath)

        LoadComponentInformation()
    End Sub

    Private Sub CopyToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToClipboardToolStripMenuItem.Click
        ASEnvironment.CopyDataToClipboard(ComponentListView, False, Nothing)
    End Sub

    Private Sub CopyAllToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyAllToClipboardToolStripMenuItem.Click
        ASEnvironment.CopyDataToClipboard(ComponentListView, True, Nothing)
    End Sub

    Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub LoadComponentInformation()
        Dim lviItem As New ListViewItem("AutoStat Build")

        lviItem.SubItems.Add(ASEnvironment.AutoStatVersion.Version)
        lviItem.SubItems.Add(ASEnvironment.AutoStatVersion.Build)
        lviItem.SubItems.Add(IO.Path.GetDirectoryName(Application.ExecutablePath))
        ComponentListView.Items.Add(lviItem)

        ' jview.exe is looked for in system32 first. If it is not there, the row uses the file
        ' directly under the Windows directory, and shows Unknown when that is missing too.
        If IO.File.Exists(IO.Path.Combine(m_WindowsPath, "system32\jview.exe")) Then
            AddComponentInformation("Java VM", "system32\jview.exe")
        Else
            AddComponentInformation("Java VM", "jview.exe")
        End If


        AddComponentInformation("ChartFX", "system32\cfx4032.ocx")
        AddComponentInformation("ChartFX Bar", "system32\EldevexBar.dll")
        AddComponentInformation("MS Flex Grid", "system32\msflxgrd.ocx")
        AddComponentInformation("PV Tree", "system32\pvtreex.ocx")
        AddComponentInformation("MS Common 2", "system32\mscomct2.ocx")

        For iIdx As Integer = 0 To ComponentListView.Columns.Count - 1
            ' A width of -2 sizes each column to fit the wider of its header and its contents, so
            ' it is set only after all rows are added.
            ComponentListView.Columns(iIdx).Width = -2
        Next
    End Sub

    Private Sub AddComponentInformation(ByVal Name As String, ByVal FileName As String)
        Dim lviComponent As New ListViewItem(Name)
        Dim sFullFilename As String = IO.Path.Combine(m_WindowsPath, FileName)

        ' A missing file still gets a row, with all three columns set to Unknown, so the same
        ' components are always listed.
        If IO.File.Exists(sFullFilename) Then
            Dim vInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(sFullFilename)

            lviComponent.SubItems.Add(vInfo.FileVersion)
            ' FileBuildPart is the third number of the file version, e.g. 4.0.1234.5 gives 1234.
            lviComponent.SubItems.Add(vInfo.FileBuildPart.ToString)
            lviComponent.SubItems.Add(sFullFilename)

        Else
            lviComponent.SubItems.Add("Unknown")
            lviComponent.SubItems.Add("Unknown")
            lviComponent.SubItems.Add("Unknown")
        End If

        ComponentListView.Items.Add(lviComponent)
    End Sub
End Class
