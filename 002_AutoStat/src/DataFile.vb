Imports System.IO

''' <summary>
''' A model data file with an archive copy kept under AStatPath. The copy is used to restore the
''' file and to detect changes since results were produced.
''' </summary>
Public Class DataFile

#Region "Vars"
    Private m_FileName As String = String.Empty
    Private m_FileType As Type = DataFile.Type.Unknown
    Private m_ArchiveCreated As Boolean = False
    Private m_EntityFieldName As String = String.Empty
    Private m_SnapSeparator As String = String.Empty
    Private m_Implementor As DatafileFactorImplementor = Nothing

    ''' <summary>
    ''' Shared counter giving each constructed file a distinct ID, which names its archive.
    ''' </summary>
    Private Shared NextID As Integer = 1
    Private m_ID As Integer = 0

#End Region

#Region "Structures"
    Public Enum Type
        AM_Input
        AM_Report
        AP_Input
        AP_Report
        Unknown
    End Enum

#End Region

#Region "Construction"
    Public Sub New(ByVal theRawFileName As String, ByVal theFileType As Type, Optional ByVal theEntityFieldName As String = "")
        ' The prefix test ignores case, and both paths use the primary separator. Example:
        ' BasePath "C:\Model" and "c:/model/data/a.txt" give "data\a.txt"; the extra 1 skips
        ' the separator.
        Dim theFileName As String = theRawFileName.Replace(Path.AltDirectorySeparatorChar, Path.DirectorySeparatorChar)
        Select Case theFileType
            Case DataFile.Type.AM_Input, DataFile.Type.AM_Report
                Dim theBasePath As String = ASModel.Model.PathInfo.BasePath.ToLower.Replace(Path.AltDirectorySeparatorChar, Path.DirectorySeparatorChar).TrimEnd(Path.DirectorySeparatorChar)
                Dim lowerFileName = theFileName.ToLower
                If lowerFileName.StartsWith(theBasePath & Path.DirectorySeparatorChar) Then
                    m_FileName = theFileName.Substring(theBasePath.Length + 1)
                Else
                    m_FileName = theFileName
                End If
            ' AP files keep the name as given.
            Case Else
                'leave the file name as is
                m_FileName = theFileName
        End Select
        m_FileType = theFileType
        m_EntityFieldName = theEntityFieldName

        m_ID = DataFile.NextID
        DataFile.NextID += 1
    End Sub
    ''' <summary>
    ''' ID stays 0 here until it is set through the ID property.
    ''' </summary>
    Public Sub New()
    End Sub

#End Region

    Public Sub ClearAllRefs()
        If Not IsNothing(m_Implementor) Then
            m_Implementor.ClearAllRefs()
            m_Implementor = Nothing
        End If
    End Sub

#Region "Properties"
    Public Property FileName() As String
        Get
            Return m_FileName
        End Get
        Set(ByVal value As String)
            m_FileName = value
        End Set
    End Property
    Public Property ArchiveCreated() As Boolean
        Get
            Return m_ArchiveCreated
        End Get
        Set(ByVal value As Boolean)
            m_ArchiveCreated = value
        End Set
    End Property
    Public ReadOnly Property FullFileName() As String
        Get
            Select Case m_FileType
                Case Type.AM_Input, Type.AM_Report
                    Return Path.Combine(ASModel.Model.PathInfo.BasePath, m_FileName)
                Case Type.AP_Input
                    Return ZalvaNex.GetAPInputFullFileName(m_FileName)
                ' AP_Report and Unknown both take this branch.
                Case Else
                    Dim theFullFileName As String = ZalvaNex.GetAPReportFullFileName(Me.m_FileName)
                    If theFullFileName = String.Empty Then
                        'Allow these raw report files to be in BasePath
                        'or in the AS subdirectory referenced in the setup file
                        Return Path.Combine(ASModel.Model.PathInfo.BasePath, Me.m_FileName)
                    Else
                        Return theFullFileName
                    End If
            End Select
        End Get
    End Property
    Public ReadOnly Property ArchiveName() As String
        Get
            ' Example: ID 3 gives "Datafile3" in AStatPath. Files sharing an ID share one
            ' archive.
            Return Path.Combine(ASModel.Model.PathInfo.AStatPath, "Datafile" & m_ID.ToString)
        End Get
    End Property
    Public Function CreateDataFileArchive() As Boolean
        ' Once archived, later calls return True without copying again. The archive keeps the
        ' first snapshot until DeleteArchive clears the flag.
        If Not ArchiveCreated Then
            If File.Exists(FullFileName) Then
                Try
                    ' Copy over top of a previously existing archive file
                    File.Copy(FullFileName, ArchiveName, True)
                    ArchiveCreated = True
                Catch Ex As Exception
                    Return False
                End Try
            Else
                ' A missing working file fails without creating an archive.
                Return False
            End If
        End If
        Return True
    End Function
    Public Function RestoreDataFileFromArchive(Optional ByVal SuppressWarning As Boolean = False) As Boolean
        Try
            ' With no archive there is nothing to restore, and the call still returns True. An
            ' existing working file is overwritten.
            If ArchiveCreated Then
                If File.Exists(ArchiveName) Then
                    File.Copy(ArchiveName, FullFileName, True)
                End If
            End If
        Catch ex As Exception
            ' used to raise error message here, but don't want to if
            ' being called from a transactional screen, since the auto-restore
            ' could fail as well (Ex.Data30).
            '
            If Not SuppressWarning Then
                ASConst.Messages.RaiseOnError("Error Restoring DataFile '" & _
                                           FileName & "'." & ex.Message, ASConst.MsgType.eERROR)
            End If
            Return False
        End Try

        Return True
    End Function
    Public Function DeleteArchive() As Boolean
        If File.Exists(ArchiveName) Then
            Try
                File.Delete(ArchiveName)
                ' The flag is cleared only when a file was actually deleted. If no archive
                ' exists, the flag stays as it was and True is returned.
                ArchiveCreated = False
            Catch ex As Exception
                Return False
            End Try
        End If

        Return True
    End Function
    Public Function DataFileChanged() As Boolean
        If ASModel.Type = ASModel.ModelType.AutoMod Then
            'Since there is a sync issue, we now check the datafile for 
            'changes every time we run - this check is not done until: 1) the results
            'update check occurs and 2) a check of fields types is done against 
            'the available fields in the datafile. At this point the factors are archived,
            'The datafile archived, and if requested the report archived. So at this point
            'we have a consistent model to work with - we now also check the size of the file
            '
            'If the check to see if a file has been changed fails (e.g., times are equal
            'but sizes differ), then there is an out of synch condition that should
            'always be handled as if the datafile has been changed since the results
            'were generated.

            If Not ArchiveCreated OrElse Not File.Exists(ArchiveName) Then
                ' the archive doesn't exist yet, so there's no way we can check to see if
                ' the file has changed.
                Return False
            ElseIf Not File.Exists(FullFileName) Then
                ' A working file removed after archiving counts as changed.
                Return True
            Else

                Dim theArchiveInfo As FileInfo = New FileInfo(ArchiveName)
                Dim theFileInfo As FileInfo = New FileInfo(FullFileName)

                ' Times are compared as whole seconds since Jan1970. CLng rounds, so times
                ' less than half a second apart may compare equal; for example, 100.2 and
                ' 100.4 both give 100.
                If CLng((theArchiveInfo.LastWriteTime - ASEnvironment.Jan1970).TotalSeconds) <> _
                         CLng((theFileInfo.LastWriteTime - ASEnvironment.Jan1970).TotalSeconds) Then
                    Return True
                End If

                ' Equal times with different sizes are still treated as changed.
                If theArchiveInfo.Length <> theFileInfo.Length Then Return True

            End If
        Else
            ' Other model types leave change detection to the model.
            Return ASModel.Model.FileHasChanged(FileName)
        End If

        Return False
    End Function
    Public Property FileType() As Type
        Get
            Return m_FileType
        End Get
        Set(ByVal value As Type)
            m_FileType = value
        End Set
    End Property

    Public Property EntityFieldName() As String
        Get
            Return m_EntityFieldName
        End Get
        Set(ByVal value As String)
            m_EntityFieldName = value
        End Set
    End Property
    Public Property SnapSeparator() As String
        Get
            Return m_SnapSeparator
        End Get
        Set(ByVal value As String)
            m_SnapSeparator = value
        End Set
    End Property
    Public Property ID() As Integer
        Get
            Return m_ID
        End Get
        Set(ByVal value As Integer)
            ' Raises the shared counter past any assigned ID so later new files do not reuse
            ' it. Example: setting ID 7 while NextID is 3 makes NextID 8. The counter is never
            ' lowered.
            If NextID <= value Then
                NextID = value + 1
            End If
            m_ID = value
        End Set
    End Property
    Public ReadOnly Property Implementor() As DatafileFactorImplementor
        Get
            ' Only AutoMod models get an implementor. It is created on first access and
            ' created again after ClearAllRefs.
            If ASModel.Type = ASModel.ModelType.AutoMod Then
                If IsNothing(m_Implementor) Then
                    m_Implementor = New DatafileFactorImplementor(Me)
                End If
                Return m_Implementor
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region

#Region "Methods"
    Public Shared Function LastWriteTime(ByVal theFileName As String) As DateTime
        If File.Exists(theFileName) Then
            Dim theInfo As New FileInfo(theFileName)
            Return theInfo.LastWriteTime
        Else
            ' A missing file gives DateTime.MinValue rather than an error.
            Return DateTime.MinValue
        End If
    End Function
#End Region

#Region "Serialization"
    Public Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean
        Return ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode)
    End Function
    Public Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
        Return ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, True)
    End Function
#End Region

#Region "Override"
    Public Overrides Function ToString() As String
        Return m_FileName
    End Function
    ''' <summary>
    ''' Identity is the file name compared without case, and ID and type are ignored.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim theDataFile As DataFile = TryCast(obj, DataFile)
        If IsNothing(theDataFile) Then Return False

        Return String.Compare(m_FileName, theDataFile.FileName, True) = 0
    End Function
    Public Overrides Function GetHashCode() As Integer
        ' The hash ignores case, so names that are equal under Equals hash alike.
        Return StringComparer.CurrentCultureIgnoreCase.GetHashCode(m_FileName)
    End Function
#End Region

End Class
