' Builds a zip archive with SharpZipLib from a list of files and folders. Save opens the output
' stream if needed, expands the list into queued entries, then writes each entry in order. While
' writing it reports progress and polls for cancellation through the WorkerThread passed in. Entry
' names are made relative to the base folder given to the constructor. Errors are kept as text in
' Err rather than thrown, and Close finishes and releases the stream.
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Public Class Zipper
  Public ReadOnly Property IsOpen() As Boolean
    Get
      Return Not IsNothing(m_OutZipFile)
    End Get
  End Property

  ''' <summary>
  ''' Returns False both when nothing was open and when closing failed; only the second case sets
  ''' Err.
  ''' </summary>
  Public Function Close() As Boolean
    Try
      If Not IsNothing(m_OutZipFile) Then
        m_OutZipFile.Finish()
        m_OutZipFile.Close()
        m_OutZipFile = Nothing
        Return True
      End If
      Return False
    Catch ex As Exception
      m_ErrorString = "There was an error closing " + m_ZipFile + ": " + vbCrLf + ex.Message
      Return False
    End Try
  End Function

  Public Function OpenArchive() As Boolean
    If Not IsNothing(m_OutZipFile) Then
      m_ErrorString = "the file " + m_ZipFile + " is already open."
      Return False
    End If
    Try
      ' File.Create overwrites any existing file at that path.
      m_OutZipFile = New ZipOutputStream(File.Create(m_ZipFile))
    Catch ex As Exception
      m_ErrorString = "The file " + m_ZipFile + " could not be opened for writing: " + vbCrLf + ex.Message
      Return False
    End Try
    Return True
  End Function

  Public Function DoDirectory(ByVal theDirName As String, ByVal theRecurseFlag As Boolean) As Boolean
    ' Files in a folder are queued before its subfolders, depth first; the first failure stops the
    ' walk.
    Dim allFiles() As String = Directory.GetFiles(theDirName)
    Dim smallFile As String
    Dim allDirs() As String
    For Each smallFile In allFiles
      If Not AddEntry(smallFile) Then Return False
    Next
    If theRecurseFlag Then
      allDirs = Directory.GetDirectories(theDirName)
      Dim aDir As String
      For Each aDir In allDirs
        If Not DoDirectory(aDir, theRecurseFlag) Then Return False
      Next
    End If
    Return True
  End Function

  Public Function AddEntry(ByVal file As String) As Boolean
    Dim full As String = Path.GetFullPath(file)
    ' The entry name is made relative to the base folder, e.g. base C:\Models and file
    ' C:\Models\a\b.mod give a\b.mod. The separator after the base is dropped. Files outside the
    ' base keep their full path.
    Dim baseWithSep As String = m_BaseDir
    If Not baseWithSep.EndsWith(Path.DirectorySeparatorChar) Then baseWithSep += Path.DirectorySeparatorChar
    If full.StartsWith(baseWithSep) Then
      full = full.Substring(baseWithSep.Length)
    End If
    Return AddEntry(file, full)
  End Function
  ''' <summary>
  ''' Only queues the pair. The file is not opened until DoEntry, so a missing file shows up there.
  ''' </summary>
  Public Function AddEntry(ByVal theFile As String, ByVal theEntryName As String) As Boolean
    m_ArchiveEntries.Add(New Entry(theFile, theEntryName))
    Return True
  End Function

  Public Function DoEntry(ByVal theFileName As String, ByVal theEntryName As String) As Boolean

    Try
      Dim buffer(4096) As Byte

      Using fileStream As FileStream = File.OpenRead(theFileName)
        Dim entry As ZipEntry = New ZipEntry(theEntryName)
        ' Setup the entry data as required.

        ' Crc and size are handled by the library for seakable streams
        ' so no need to do them here.

        ' Could also use the last write time or similar for the file.
        entry.DateTime = DateTime.Now
        entry.Size = fileStream.Length
        m_OutZipFile.PutNextEntry(entry)
        ' Streams the file's bytes into the entry just started.
        StreamUtils.Copy(fileStream, m_OutZipFile, buffer)
      End Using
    Catch ex As Exception
      m_ErrorString = "Error creating zip file: " + ex.Message
      Return False
    End Try
    Return True
  End Function


  Public ReadOnly Property Err() As String
    Get
      Return m_ErrorString
    End Get
  End Property
  ''' <summary>
  ''' Built fresh on each read from the queued entry names, so it lists everything the last Save
  ''' queued, even if writing stopped early.
  ''' </summary>
  Public ReadOnly Property ArchivedFiles() As List(Of String)
    Get
      Dim filist As New List(Of String)
      Dim entry As Entry
      For Each entry In m_ArchiveEntries
        filist.Add(entry.EntryName)
      Next
      Return filist
    End Get
  End Property

  Public Function Save(ByVal theArchiveList As Dictionary(Of String, Boolean)) As Boolean
    Save = True
    ' Every return inside this Try still passes through Finally, so SetWorkCompleted is raised on
    ' each path.
    Try

      If (Not IsOpen) AndAlso Not OpenArchive() Then Return False
      ' The queue is rebuilt on each call, so entries from an earlier Save are not written again.
      m_ArchiveEntries.Clear()
      For Each key As String In theArchiveList.Keys
        If Directory.Exists(key) Then
          If Not DoDirectory(key, theArchiveList(key)) Then Return False
        Else
          If Not AddEntry(key) Then Return False
        End If
      Next

      ' Progress runs from 1 to the entry count, e.g. three queued files report 1, 2, 3.
      m_WorkingThread.SetWorkStarted(m_ArchiveEntries.Count, "Archiving")
      Dim i As Integer = 1

      For Each entry As Entry In m_ArchiveEntries
        m_WorkingThread.UpdateWorkingStatus(i, "Archiving " + Path.GetFileName(entry.File))
        If Not DoEntry(entry.File, entry.EntryName) Then
          Save = False
          Exit Try
        End If
        ' Cancel is checked only after an entry is fully written, so the current file completes;
        ' Close then finishes the stream with the entries written so far.
        If (m_WorkingThread.Cancel) Then
          m_ErrorString = "The archive operation was canceled"
          Close()
          Return False
        End If
        i += 1
      Next
    Catch ex As Exception
      m_ErrorString = "Error creating zip file: " + ex.Message
      Save = False
    Finally
      ' Success is judged by Err being empty, not by the return value, so an error text left by
      ' the constructor or an earlier call also reports failure.
      m_WorkingThread.SetWorkCompleted(m_ErrorString = String.Empty)

    End Try
  End Function

  Public Sub New(ByVal theZipFile As String, ByVal theBaseDir As String, theWT As WorkerThread)
    m_ZipFile = theZipFile
    Try
      ' Stored as a full path so that AddEntry's prefix test compares full paths. On an
      ' IOException the base stays empty and the message waits in Err.
      m_BaseDir = System.IO.Path.GetFullPath(theBaseDir)
    Catch ex As IOException
      m_ErrorString = "Error examining directory " + theBaseDir + "."
    End Try
    m_WorkingThread = theWT
  End Sub

  Private m_ArchiveEntries As New List(Of Entry)
  Private m_WorkingThread As WorkerThread = Nothing
  Private m_ZipFile As String = String.Empty
  Private m_BaseDir As String = String.Empty
  Private m_ErrorString As String = String.Empty
  Private m_OutZipFile As ZipOutputStream = Nothing

  Private Class Entry
    Public Sub New(ByVal theFile As String, ByVal theEntryName As String)
      m_File = theFile
      m_EntryName = theEntryName
    End Sub

    Public ReadOnly Property File() As String
      Get
        Return m_File
      End Get
    End Property
    Public ReadOnly Property EntryName() As String
      Get
        Return m_EntryName
      End Get
    End Property
    Private m_File As String = String.Empty
    Private m_EntryName As String = String.Empty
  End Class
End Class
