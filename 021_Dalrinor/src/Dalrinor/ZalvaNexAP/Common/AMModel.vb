' Represents one model on disk, addressed by a base path from which the .arc and .dir folders and
' the AMO, MOD and VER files are derived. Archive and directory version strings are cached and
' re-read only when the backing file's write time moves past the last one seen. Reading the
' directory version also refreshes the platform flag from the VER file. Two checks compare write
' times of the models DLL against the .c or .sys files and the MOD file to decide whether a run
' needs a build. The remaining flags and the run name are plain settings held for callers.
Option Strict On
Option Explicit On

Imports System.IO

Namespace Dalrinor.ZalvaNexAP.Common

    Public Class AMModel
        Inherits SimModel
        Implements ICloneable

        Private MyWarnIfReportsExistFlag As Boolean = False
        Private MyRunWindowlessFlag As Boolean = False
        Private MyRunWithOutInteractionFlag As Boolean = False
        Private MyRunName As String = String.Empty

        ''' <summary>
        ''' Holds "&lt;Unknown&gt;" until the first refresh finds the backing file, and "&lt;Doesn't
        ''' Exist&gt;" once a refresh finds neither the file nor the folder.
        ''' </summary>
        Private MyArcVersion As String = "<Unknown>"
        Private MyDirVersion As String = "<Unknown>"
        ''' <summary>
        ''' Date.MinValue makes the first refresh with the file present always read the version,
        ''' since any real write time is later. These stamps are never lowered, so a replacement
        ''' file carrying an older write time is not re-read.
        ''' </summary>
        Private MyArcLastRefreshTime As Date = Date.MinValue
        Private MyDirLastRefreshTime As Date = Date.MinValue

        Private MyCanEditFlag As Boolean = False
        Private MyCanImportFlag As Boolean = False
        Private MyCanRunFlag As Boolean = False
        Private MyImportRequiresBackupFlag As Boolean = False

        ''' <summary>
        ''' Only UpdateModelX64 writes this, and that runs only from a DIR refresh, so the value
        ''' stays False until DIRVersion has been read with a VER file present.
        ''' </summary>
        Private m_IsX64 As Boolean = False

        ''' <summary>
        ''' theNewModelFlag seeds the base IsNewModel property and defaults to False.
        ''' </summary>
        Public Sub New(ByVal theID As String, ByVal theBasePath As String, Optional ByVal theNewModelFlag As Boolean = False)
            MyBase.New(theID, theBasePath)
            Me.IsNewModel = theNewModelFlag
        End Sub

        Public Property CanEdit() As Boolean
            Get
                Return (MyCanEditFlag)
            End Get
            Set(ByVal Value As Boolean)
                MyCanEditFlag = Value
            End Set
        End Property

        Public Property CanImport() As Boolean
            Get
                Return (MyCanImportFlag)
            End Get
            Set(ByVal Value As Boolean)
                MyCanImportFlag = Value
            End Set
        End Property

        Public Property CanRun() As Boolean
            Get
                Return (MyCanRunFlag)
            End Get
            Set(ByVal Value As Boolean)
                MyCanRunFlag = Value
            End Set
        End Property

        ''' <summary>
        ''' Tied to CanEdit; there is no separate build flag.
        ''' </summary>
        Public ReadOnly Property CanBuild() As Boolean
            Get
                Return (CanEdit)
            End Get
        End Property

        Public Sub RunAutoView(ByVal theResultsPath As String)
            AMEnvironment.LaunchAutoView(Me, theResultsPath)
        End Sub

        Public Property ImportRequiresBackup() As Boolean
            Get
                Return (MyImportRequiresBackupFlag)
            End Get
            Set(ByVal value As Boolean)
                MyImportRequiresBackupFlag = value
            End Set
        End Property

        Public Property RunWindowless() As Boolean
            Get
                Return (MyRunWindowlessFlag)
            End Get
            Set(ByVal Value As Boolean)
                MyRunWindowlessFlag = Value
            End Set
        End Property

        Public Property RunWithoutInteraction() As Boolean
            Get
                Return (MyRunWithOutInteractionFlag)
            End Get
            Set(ByVal Value As Boolean)
                MyRunWithOutInteractionFlag = Value
            End Set
        End Property

        Public Property RunName() As String
            Get
                Return MyRunName
            End Get
            Set(ByVal Value As String)
                MyRunName = Value
            End Set
        End Property

        ''' <summary>
        ''' A model counts as present when either its AMO or its MOD file exists; the .arc and .dir
        ''' folders are not consulted.
        ''' </summary>
        Public Overrides ReadOnly Property Exists() As Boolean
            Get
                Return ((HasAMOFile OrElse HasMODFile))
            End Get
        End Property

        Public ReadOnly Property ARCPath() As String
            Get
                Return MyPathName & ".arc"
            End Get
        End Property

        Public ReadOnly Property DIRPath() As String
            Get
                Return MyPathName & ".dir"
            End Get
        End Property

        Public ReadOnly Property HasArcPath() As Boolean
            Get
                Return (System.IO.Directory.Exists(ARCPath))
            End Get
        End Property

        Public ReadOnly Property HasDIRPath() As Boolean
            Get
                Return (System.IO.Directory.Exists(DIRPath))
            End Get
        End Property

        Public ReadOnly Property HasAMOFile() As Boolean
            Get
                Return (IO.File.Exists(AMPath.GetAMOFileName(MyPathName)))
            End Get
        End Property

        Public ReadOnly Property HasMODFile() As Boolean
            Get
                Return (IO.File.Exists(AMPath.GetMODFileName(MyPathName)))
            End Get
        End Property

        Public Property WarnIfReportsExist() As Boolean
            Get
                Return MyWarnIfReportsExistFlag
            End Get
            Set(ByVal Value As Boolean)
                MyWarnIfReportsExistFlag = Value
            End Set
        End Property

        ''' <summary>
        ''' Each read may touch the disk, because RefreshARCIfNeeded checks the AMO file's write
        ''' time first.
        ''' </summary>
        Public ReadOnly Property ARCVersion() As String
            Get
                RefreshARCIfNeeded()
                Return MyArcVersion
            End Get
        End Property


        Public ReadOnly Property DIRVersion() As String
            Get
                RefreshDIRIfNeeded()
                Return MyDirVersion
            End Get
        End Property

        ''' <summary>
        ''' DIRVersion must be read before IsX64 here, because that read is what refreshes the
        ''' platform flag.
        ''' </summary>
        Public ReadOnly Property DirVersionWithPlatform() As String
            Get
                Dim version As String = Me.DIRVersion
                If Me.IsX64 Then
                    version = version & " x64"
                End If
                Return version
            End Get
        End Property

        ''' <summary>
        ''' For base D:\m\plant with archive version 12.5 this gives "D:\m\plant.arc 12.5"; reading
        ''' it triggers an archive refresh.
        ''' </summary>
        Public ReadOnly Property BackupPath() As String
            Get
                Return (ARCPath & " " & ARCVersion)

            End Get
        End Property

        Private Sub RefreshARCIfNeeded()

            Dim myTimeStamp As Date

            ' If the AMO file is missing but the .arc folder exists, the cached version is left as
            ' it was.
            If (HasAMOFile) Then
                myTimeStamp = File.GetLastWriteTime(AMPath.GetAMOFileName(MyPathName))
                If (myTimeStamp > MyArcLastRefreshTime) Then
                    MyArcLastRefreshTime = myTimeStamp
                    MyArcVersion = AMEnvironment.GetARCVersion(MyPathName)
                End If
            ElseIf (Not HasArcPath) Then
                MyArcVersion = "<Doesn't Exist>"
            End If

        End Sub

        Public ReadOnly Property IsX64 As Boolean
            Get
                Return m_IsX64
            End Get
        End Property

        Private Sub RefreshDIRIfNeeded()

            Dim myTimeStamp As Date

            ' Same scheme as the archive refresh, keyed on the VER file; the platform is re-read
            ' only together with the version.
            If (File.Exists(AMPath.GetVERFileName(MyPathName))) Then
                myTimeStamp = File.GetLastWriteTime(AMPath.GetVERFileName(MyPathName))
                If (myTimeStamp > MyDirLastRefreshTime) Then
                    MyDirLastRefreshTime = myTimeStamp
                    MyDirVersion = AMEnvironment.GetDIRVersion(MyPathName)
                    UpdateModelX64()
                End If
            ElseIf (Not HasDIRPath) Then
                MyDirVersion = "<Doesn't Exist>"
            End If

        End Sub

        ''' <summary>
        ''' Only ID and path carry over. Flags, run name, cached versions and platform start from
        ''' their defaults, and IsNewModel is False.
        ''' </summary>
        Public Function Clone() As Object Implements System.ICloneable.Clone
            Return (New AMModel(ID, PathName))
        End Function

        ''' <summary>
        ''' True only when the models DLL for the selected executable's platform (not this model's
        ''' own flag) exists, the .dir folder holds at least one .c file, and no .c file is newer
        ''' than the DLL; equal write times pass. Any exception, such as a missing .dir folder,
        ''' gives False.
        ''' </summary>
        Public Function MeetsRunCriteria() As Boolean

            Try
                Dim myModelsDLL As String = String.Empty
                If AMEnvironment.SelectedAutoMod.IsX64 Then
                    myModelsDLL = AMPath.GetModelsDllx64FileName(Me)
                    If Not System.IO.File.Exists(myModelsDLL) Then
                        Return False
                    End If
                Else
                    myModelsDLL = AMPath.GetModelsDllx86FileName(Me)
                    If Not System.IO.File.Exists(myModelsDLL) Then
                        Return False
                    End If
                End If

                Dim myModTime As Long = File.GetLastWriteTimeUtc(myModelsDLL).Ticks

                Dim myCsFiles() As String = Directory.GetFiles(Me.DIRPath, "*.c")
                If myCsFiles.Length = 0 Then
                    Return False
                End If

                For Each myFileName As String In myCsFiles
                    ' Keeps only the returned names that really end in .c, compared
                    ' case-insensitively.
                    If myFileName.ToLower.EndsWith(".c") Then
                        If (myModTime < File.GetLastWriteTimeUtc(myFileName).Ticks) Then
                            Return False
                        End If
                    End If
                Next
            Catch ex As Exception
                Return False
            End Try
            Return True

        End Function

        ''' <summary>
        ''' Measures against the later of the DLL and make-error file times. With the DLL at 10:00
        ''' and the error file at 10:05, the reference is 10:05: a MOD file from 10:03 passes and a
        ''' .sys file from 10:06 fails. A missing MOD file, no .sys files or any exception give
        ''' False.
        ''' </summary>
        Public Function CanRunWithoutBuild() As Boolean

            Try
                Dim myModelsDLL As String = String.Empty
                If AMEnvironment.SelectedAutoMod.IsX64 Then
                    myModelsDLL = AMPath.GetModelsDllx64FileName(Me)
                    If Not System.IO.File.Exists(myModelsDLL) Then
                        Return False
                    End If
                Else
                    myModelsDLL = AMPath.GetModelsDllx86FileName(Me)
                    If Not System.IO.File.Exists(myModelsDLL) Then
                        Return False
                    End If
                End If

                Dim myModTime As Long = File.GetLastWriteTimeUtc(myModelsDLL).Ticks

                Dim myErrFlepath As String = AMPath.GetMakeErrFileName(Me)
                If File.Exists(myErrFlepath) Then
                    Dim myErrTime As Long = File.GetLastWriteTimeUtc(myErrFlepath).Ticks
                    ' IIf returns Object, hence the CType back to Long.
                    myModTime = CType(IIf(myErrTime > myModTime, myErrTime, myModTime), Long)
                End If

                Dim myMODFileName As String = AMPath.GetMODFileName(Me.PathName)
                If Not File.Exists(myMODFileName) Then
                    Return False
                ElseIf myModTime < File.GetLastWriteTimeUtc(myMODFileName).Ticks Then
                    Return False
                End If

                Dim mySysFiles() As String = Directory.GetFiles(Me.DIRPath, "*.sys")
                If mySysFiles.Length = 0 Then
                    Return False
                End If

                For Each myFileName As String In mySysFiles
                    ' Skips longer extensions such as .sysx, which a three-letter wildcard pattern
                    ' can also return.
                    If myFileName.ToLower.EndsWith(".sys") Then
                        If (myModTime < File.GetLastWriteTimeUtc(myFileName).Ticks) Then
                            Return False
                        End If
                    End If
                Next
            Catch ex As Exception
                Return False
            End Try
            Return True

        End Function

        ''' <summary>
        ''' Resets to False first, so a missing VER file, an empty one (ReadLine gives Nothing and
        ''' the Contains call throws) or any read error leaves False. Only the first line is
        ''' examined, for "x64" in any case.
        ''' </summary>
        Private Sub UpdateModelX64()
            m_IsX64 = False
            Dim myReader As System.IO.StreamReader = Nothing
            Try

                Dim verFleName As String = AMPath.GetVERFileName(MyPathName)
                If IO.File.Exists(verFleName) Then
                    myReader = New System.IO.StreamReader(verFleName)
                    Dim versionLine As String = myReader.ReadLine
                    m_IsX64 = versionLine.ToLower.Contains("x64")
                End If

            Catch ex As Exception
            Finally
                ' When the file was never opened the reader is Nothing; the inner Try swallows the
                ' resulting NullReferenceException.
                Try
                    Call myReader.Close()
                Catch ex As Exception

                End Try
            End Try

        End Sub

        ''' <summary>
        ''' An empty run name gives "standard", and a run named "Shift1" gives "shift1.nrd". IIf
        ''' returns Object, so ToString is needed before lowering.
        ''' </summary>
        Public Overrides Sub SetPreferredResultsNodeName()
            PreferredResultsNodeName = (IIf(Me.RunName = String.Empty, "standard", Me.RunName & ".nrd")).ToString.ToLower
        End Sub

    End Class

End Namespace
