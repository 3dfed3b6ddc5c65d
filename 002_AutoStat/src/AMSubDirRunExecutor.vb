' Prepares a private working copy of the current model for a run and describes how to launch it.
' The constructor creates a new GUID-named subdirectory under the model base path, copies the
' model directory into it (and the executable when there is no DLL), creates folders for data and
' report files, then builds the command line. Any setup failure sets an error flag that
' ReadyToExecute reports. PrepareToRun later copies the data files and modification file in before
' execution, and CleanUp deletes the whole subdirectory.
Option Explicit On

Imports System.IO

Public Class AMSubDirRunExecutor
  Inherits AutoStat.ChildSRunExecutor

  Private _RunStartTime As Long = 0
  Private _CurRun As Run = Nothing
  Private _Cmd As String = String.Empty
  Private _CmdArgs As String = String.Empty
  ''' <summary>
  ''' Absolute path of this executor's private run directory; every copy and the command line are
  ''' built relative to it.
  ''' </summary>
  Private m_SubDir As String = String.Empty
  ''' <summary>
  ''' Set when a constructor step fails; the later steps are skipped and ReadyToExecute returns
  ''' False.
  ''' </summary>
  Private m_InError As Boolean = False

  Public Sub New()
    MyBase.New(RunExecutor.RunExecType.AM_SUBDIR)
    ' Order matters: CopyModel and SetupCmd both build paths from m_SubDir, so the directory must
    ' exist first.
    If (MakeSubDir() = False) Then
      m_InError = True
      Return
    End If
    If (CopyModel() = False) Then
      m_InError = True
      Return
    End If
    Call SetupCmd()
  End Sub

  Public ReadOnly Property SubDir() As String
    Get
      Return m_SubDir
    End Get
  End Property

  ' Create the run subdirectory in the model base directory. The subdirectory
  ' is named by a GUID.  Keep creating new ones until make one that
  ' isn't already named.
  Private Function MakeSubDir() As Boolean
    Dim madeSubDir As Boolean = False
    ' Keeps drawing GUIDs until one names a path that doesn't exist yet.
    While (madeSubDir = False)
      m_SubDir = Path.Combine(ASModel.Model.PathInfo.BasePath, (Guid.NewGuid().ToString))
      If Not Directory.Exists(m_SubDir) Then
        ' The flag is set before the create call, so an IOException returns False instead of
        ' looping again.
        madeSubDir = True
        Try
          Directory.CreateDirectory(m_SubDir)
        Catch ex As IOException
          LastError = "Can't create temporary subdirectory for runs."
          Return False
        End Try
      End If
    End While
    Return True
  End Function

  Private Function CopyDirectory(ByVal sourceDir As String, ByVal destDir As String) As Boolean
    If Not Directory.Exists(destDir) Then
      Try
        Directory.CreateDirectory(destDir)
      Catch ex As IOException
        Return False
      End Try
    End If
    Try
      ' Overwrite is True, so files already present in destDir are replaced.
      My.Computer.FileSystem.CopyDirectory(sourceDir, destDir, True)
    Catch ex As Exception
      Return False
    End Try
    Return True
  End Function

  Private Function CopyModel() As Boolean
    ' The model directory is copied as "<Name>.dir" inside the subdirectory, which is where
    ' PrepareToRun later puts the .mff file.
    If (Me.CopyDirectory(ASModel.Model.PathInfo.DirPath, Path.Combine(m_SubDir, (ASModel.Model.Name & ".dir"))) = False) Then
      LastError = "Couldn't copy model directory"
      Return False
    End If
    ' When the model has a DLL, SetupCmd launches it through an amrun runner, so no executable is
    ' copied.
    If (ASModel.AutoModModel.HaveDll() = False) Then
      Try
        File.Copy(ASModel.Model.PathInfo.ModelExeFileName, Path.Combine(m_SubDir, (ASModel.Model.Name & ".exe")))
      Catch ex As Exception
        LastError = "Couldn't copy model executable"
        Return False
      End Try
    End If
    ' Only folders are made here; data files are copied in PrepareToRun, and report files get
    ' folders only.
    For Each dataFileItem As DataFile In DataFileContainer.AllDataFiles
      Dim fullDir As String = Path.GetDirectoryName(Path.Combine(m_SubDir, dataFileItem.FileName))
      If (Not Directory.Exists(fullDir)) Then
        Try
          Directory.CreateDirectory(fullDir)
        Catch ex As IOException
          LastError = "Couldn't make directory " & fullDir & " for datafile " & dataFileItem.FileName
          Return False
        End Try
      End If
    Next
    For Each reportfile As DataFile In DataFileContainer.AllReportFiles
      Dim fullDir As String = Path.GetDirectoryName(Path.Combine(m_SubDir, reportfile.FileName))
      If (Not Directory.Exists(fullDir)) Then
        Try
          Directory.CreateDirectory(fullDir)
        Catch ex As IOException
          LastError = "Couldn't make directory " & fullDir & " for datafile " & reportfile.FileName
          Return False
        End Try
      End If
    Next
    Return True
  End Function

  ' Set up the command to run 
  Private Sub SetupCmd()
    Dim modelPath As String
    Dim cmd As String
    Dim cmdargs As String = " -w -M -R"
    ' A DLL model runs through an amrun variant chosen by debug build and bitness; for example, a
    ' 64-bit debug build uses amrun64g.exe.
    If (ASModel.AutoModModel.HaveDll()) Then
      If (ASModel.AutoModModel.IsBuiltDebug()) Then
        cmd = IIf(ASModel.AutoModModel.IsX64, "amrun64g.exe", "amrung.exe").ToString
      Else
        cmd = IIf(ASModel.AutoModModel.IsX64, "amrun64.exe", "amrun.exe").ToString
      End If
      ' fully qualify the executable
      cmd = Path.Combine(Path.Combine(ASEnvironment.ASIEnvVar, "bin"), cmd)
      modelPath = Path.Combine(m_SubDir, (ASModel.Model.Name))
      ' A path with a space is quoted so it stays one argument, e.g. C:\my base\<guid>\Model
      ' becomes "C:\my base\<guid>\Model" plus a trailing space.
      If (modelPath.IndexOf(" ") > 0) Then
        modelPath = String.Format("""{0}"" ", modelPath)
      End If
    ElseIf (ASModel.AutoModModel.HaveExe()) Then
      cmd = Path.Combine(m_SubDir, (ASModel.Model.Name))
      modelPath = String.Empty
    Else
      cmd = "amrun"
      modelPath = ""
    End If
    _Cmd = cmd
    ' For example, a DLL model with no spaces gives " -w -M -R C:\base\<guid>\Model"; in the other
    ' two cases the model path is empty.
    _CmdArgs = cmdargs & " " & modelPath
  End Sub

  ''' <summary>
  ''' Returns the same command and arguments for every run; thisRun is not used.
  ''' </summary>
  Public Overloads Overrides Function GetCommand(ByVal thisRun As Run) As [String]()
    Dim stuff(1) As [String]
    stuff(0) = _Cmd
    stuff(1) = _CmdArgs
    Return stuff
  End Function

  Protected Overrides Function PrepareToRun() As Boolean
    For Each crunfile As DataFile In DataFileContainer.AllDataFiles
      Try
        Dim fullDir As String = Path.GetDirectoryName(Path.Combine(m_SubDir, crunfile.FileName))
        If (Not Directory.Exists(fullDir)) Then
          Directory.CreateDirectory(fullDir)
        End If
        ' Overwrite is True, so repeated preparations replace earlier copies; the folder is
        ' created again if it is missing.
        File.Copy(Path.Combine(ASModel.Model.PathInfo.BasePath, crunfile.FileName), Path.Combine(m_SubDir, crunfile.FileName), True)
      Catch ex As IOException
        LastError = "Couldn't copy datafile."
        Return False
      End Try
    Next
    Dim mff As String = Path.Combine(ASModel.Model.Name & ".dir", ASModel.Model.Name & ".mff")
    Try
      ' The modification file is copied into the copied .dir folder, next to the rest of the model
      ' files.
      File.Copy(ASModel.Model.PathInfo.ModelMffFileName, Path.Combine(m_SubDir, mff), True)
    Catch ex As Exception
      LastError = "Couldn't copy modification file."
      Return False
    End Try
    Return True
  End Function

  Public Overrides Function PrepareForResultSaving() As Boolean
    Return True
  End Function

  Public Overrides Function ReadyToExecute() As Boolean
    If (m_InError = True) Then
      Return False
    End If
    Return True
  End Function

  Public Sub CleanUp()
    Try
      ' The recursive delete removes the copied model, the data files and anything the run wrote
      ' in the subdirectory.
      Directory.Delete(m_SubDir, True)
    Catch ex As Exception
      'doesn't matter if this fails
    End Try
  End Sub

End Class
