Option Explicit On

Imports System.IO

''' <summary>
''' Chooses a model and an archive, zips the model with its related folders on a WorkerThread
''' while ProgressFrm shows the progress, then lists the archived entries in ResultsFrm.
''' </summary>
Public Class MainFrm

    ''' <summary>
    ''' The folders that go with a model of the same name, each zipped with all its subfolders.
    ''' </summary>
    Private Shared ReadOnly RelatedFolders() As String = _
        {Constants.DIR, Constants.ARC, Constants.ASTAT, Constants.ASD, Constants.AVW}

    ''' <summary>
    ''' options.def lies inside its model's folder, so C:\m\Fab.asd\options.def is the model Fab in
    ''' C:\m; any other model file lies beside its folders, so C:\m\Fab.amo is also Fab in C:\m.
    ''' </summary>
    Public Shared Function GetModelDir(ByVal theModel As String) As String
        Dim modelDir As String = Path.GetDirectoryName(Path.GetFullPath(theModel))
        If Path.GetFileName(theModel).ToLower = "options.def" Then
            modelDir = Path.GetDirectoryName(modelDir)
        End If
        Return modelDir
    End Function

    Public Shared Function GetModelName(ByVal theModel As String) As String
        Dim fullPath As String = Path.GetFullPath(theModel)
        If Path.GetFileName(theModel).ToLower = "options.def" Then
            fullPath = Path.GetDirectoryName(fullPath)
        End If
        Return Path.GetFileNameWithoutExtension(fullPath)
    End Function

    ''' <summary>
    ''' The list that Zipper.Save takes: the model file (or the folder holding options.def, with its
    ''' subfolders) and each related folder that exists.
    ''' </summary>
    Public Shared Function GetArchiveList(ByVal theModel As String) As Dictionary(Of String, Boolean)
        Dim archiveList As New Dictionary(Of String, Boolean)
        Dim modelFile As String = Path.GetFullPath(theModel)
        If Path.GetFileName(modelFile).ToLower = "options.def" Then
            archiveList(Path.GetDirectoryName(modelFile)) = True
        Else
            archiveList(modelFile) = False
        End If
        Dim modelDir As String = GetModelDir(theModel)
        Dim modelName As String = GetModelName(theModel)
        For Each ext As String In RelatedFolders
            Dim folder As String = Path.Combine(modelDir, modelName & ext)
            If Directory.Exists(folder) Then archiveList(folder) = True
        Next
        Return archiveList
    End Function

    ''' <summary>
    ''' Waits for the worker, then closes the archive.
    ''' </summary>
    Public Shared Function EndArchive(ByVal theZipper As Zipper, ByVal theWorker As WorkerThread) As Boolean
        theWorker.Wait()
        theZipper.Close()
        Return theWorker.WorkStatus
    End Function

    Private Sub btnModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModel.Click
        Me.OpenFileDialog1.Filter = Constants.FileFilters.OPEN_MODEL_FILTERS
        Me.OpenFileDialog1.DefaultExt = Constants.OFD_AMO
        If Me.OpenFileDialog1.ShowDialog(Me) = DialogResult.OK Then
            Me.txtModel.Text = Me.OpenFileDialog1.FileName
            Me.txtArchive.Text = Path.Combine(GetModelDir(Me.txtModel.Text), GetModelName(Me.txtModel.Text) & Constants.ZIP)
        End If
    End Sub

    Private Sub btnArchive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnArchive.Click
        Me.SaveFileDialog1.Filter = Constants.FileFilters.SAVE_FILTERS
        Me.SaveFileDialog1.DefaultExt = Constants.SFD_ZIP
        Me.SaveFileDialog1.FileName = Me.txtArchive.Text
        If Me.SaveFileDialog1.ShowDialog(Me) = DialogResult.OK Then
            Me.txtArchive.Text = Me.SaveFileDialog1.FileName
        End If
    End Sub

    Private Sub btnZip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZip.Click
        Dim model As String = Me.txtModel.Text.Trim
        Dim archive As String = Me.txtArchive.Text.Trim
        ' A missing model or an archive that can't be written is told through the Zipper's Err.
        If model = String.Empty Then Return

        Dim worker As New WorkerThread
        Dim zip As New Zipper(archive, GetModelDir(model), worker)
        Dim progress As New ProgressFrm
        progress.WorkThread = worker
        ' The worker starts once the form has attached its handlers in Load.
        AddHandler progress.Shown, Sub() worker.Start(zip, "Save", GetArchiveList(model))
        progress.ShowDialog(Me)

        If EndArchive(zip, worker) Then
            Dim results As New ResultsFrm
            results.ArchivedFiles = zip.ArchivedFiles
            results.ArchiveSize = New FileInfo(archive).Length
            results.ShowDialog(Me)
        Else
            MsgBox(zip.Err, MsgBoxStyle.Exclamation, Constants.ERROR)
        End If
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        If HelpManager.Instance Is Nothing Then HelpManager.SetupHelp(Me, "help", "modelzip.chm")
        HelpManager.Instance.ShowHelpContents()
    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        Dim about As New SimGUIAbout(Constants.PRODUCT_NAME, Reflection.Assembly.GetExecutingAssembly.GetName.Version)
        about.ShowDialog(Me)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
