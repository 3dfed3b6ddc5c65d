Imports ICSharpCode.SharpZipLib.Zip
Imports ModelZip
Imports Xunit

''' <summary>
''' Zips hand-made models the way MainFrm does: the list from GetArchiveList, Zipper.Save on a
''' WorkerThread, then EndArchive.
''' </summary>
Public Class ZipperTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder, so tests never share files; Dispose deletes it.
    ''' </summary>
    Private ReadOnly m_Root As String = Path.Combine(Path.GetTempPath(), "ModelZipTests_" & Guid.NewGuid().ToString("N"))

    Private Function MakeFile(ByVal relative As String) As String
        Dim file As String = Path.Combine(m_Root, relative)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        ' Each file holds its own relative path, so no file is empty.
        IO.File.WriteAllText(file, relative)
        Return file
    End Function

    ''' <summary>
    ''' Follows the program's sequence. The Zipper gets the model's folder from GetModelDir, Save
    ''' runs on the worker with the file list, and EndArchive's result must equal succeeds. With
    ''' cancel set, the first status update sets Cancel, so the archive stops once it has started.
    ''' </summary>
    Private Function Zip(ByVal model As String, ByVal archive As String, ByVal succeeds As Boolean, Optional ByVal cancel As Boolean = False) As Zipper
        Dim worker As New WorkerThread
        Dim zipper As New Zipper(archive, MainFrm.GetModelDir(model), worker)
        If cancel Then AddHandler worker.OnWorkingStatusUpdated, Sub(status, msg) worker.Cancel = True
        worker.Start(zipper, "Save", MainFrm.GetArchiveList(model))
        Assert.Equal(succeeds, MainFrm.EndArchive(zipper, worker))
        Return zipper
    End Function

    Private Shared Function EntryNames(ByVal archive As String) As List(Of String)
        Using zf As New ZipFile(archive)
            ' Entry names are given forward slashes and sorted, so the check depends neither on
            ' the separator nor on entry order.
            Return zf.Cast(Of ZipEntry).Select(Function(e) e.Name.Replace("\", "/")).OrderBy(Function(n) n).ToList()
        End Using
    End Function

    <Fact>
    Public Sub ZipsAutoModModelWithRelatedFolders()
        Dim model As String = MakeFile("Fab.amo")
        MakeFile("Fab.dir/sys/logic.m")
        MakeFile("Fab.arc/a.txt")
        MakeFile("Fab.astat/astat.model.xml")
        ' Other.amo and Other.dir share the folder but are absent from the expected list, so only
        ' the chosen model's files may be archived.
        MakeFile("Other.amo")
        MakeFile("Other.dir/x.m")
        Dim archive As String = Path.Combine(m_Root, "Fab.zip")

        Dim zipper As Zipper = Zip(model, archive, True)

        Dim expected As New List(Of String) From {"Fab.amo", "Fab.arc/a.txt", "Fab.astat/astat.model.xml", "Fab.dir/sys/logic.m"}
        Assert.Equal(expected, EntryNames(archive))
        Assert.Equal(expected, zipper.ArchivedFiles.Select(Function(n) n.Replace("\", "/")).OrderBy(Function(n) n).ToList())
    End Sub

    <Fact>
    Public Sub ZipsOptionsDefModelFolder()
        ' Here the model is named by the options.def inside Line.asd, and the sibling Line.avw
        ' folder is expected in the archive as well.
        Dim model As String = MakeFile("Line.asd/options.def")
        MakeFile("Line.asd/data/x.dat")
        MakeFile("Line.avw/view.txt")
        Dim archive As String = Path.Combine(m_Root, "Line.zip")

        Zip(model, archive, True)

        Assert.Equal(New List(Of String) From {"Line.asd/data/x.dat", "Line.asd/options.def", "Line.avw/view.txt"}, EntryNames(archive))
    End Sub

    <Fact>
    Public Sub CancelStopsTheArchive()
        Dim model As String = MakeFile("Fab.amo")
        MakeFile("Fab.dir/a.m")
        MakeFile("Fab.dir/b.m")
        Dim archive As String = Path.Combine(m_Root, "Fab.zip")

        Dim zipper As Zipper = Zip(model, archive, False, cancel:=True)

        Assert.Equal("The archive operation was canceled", zipper.Err)
    End Sub

    <Fact>
    Public Sub ArchiveThatCannotBeWrittenFails()
        Dim model As String = MakeFile("Fab.amo")
        ' The missing folder is never created, so opening the archive for writing fails and Err
        ' names the path.
        Dim archive As String = Path.Combine(m_Root, "missing", "Fab.zip")

        Dim zipper As Zipper = Zip(model, archive, False)
        Assert.StartsWith("The file " & archive & " could not be opened", zipper.Err)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(m_Root) Then Directory.Delete(m_Root, True)
    End Sub
End Class
