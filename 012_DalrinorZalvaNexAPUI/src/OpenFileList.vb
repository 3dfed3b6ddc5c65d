' Keeps named file streams that callers address by an integer handle. Slot 0 holds a placeholder
' with empty names, so 0 means "not found" or "failed" in add, IndexOf, getFile and closeFile.
' Entries are never removed: closing a file only clears its stream, so add can reopen the file
' under the same handle. Lookups match either the short name or the full path, ignoring case.
Imports System.IO
Imports System.Collections

''' <summary>
''' Pairs a stream with the full path and the short name it was registered under. The stream is
''' Nothing once the file is closed.
''' </summary>
Public Class APFileStream
    Private itsName As String
    Private itsFullName As String
    Private itsFileStream As FileStream
    Public Property fileStream() As FileStream
        Get
            Return itsFileStream
        End Get
        Set(ByVal Value As FileStream)
            itsFileStream = Value
        End Set
    End Property
    Public ReadOnly Property fullName() As String
        Get
            Return itsFullName
        End Get
    End Property
    Public ReadOnly Property name() As String
        Get
            Return itsName
        End Get
    End Property
    Public Sub New(ByVal theStream As FileStream, ByVal theFullName As String, ByVal theName As String)
        itsName = theName
        itsFullName = theFullName
        itsFileStream = theStream
    End Sub
End Class

Public Class OpenFileList
    Private itsFileList As New ArrayList
    Public Sub New()
        ' This placeholder fills index 0 so real handles start at 1.
        itsFileList.Add(New APFileStream(Nothing, "", ""))
    End Sub
    ''' <summary>
    ''' There are three cases. An unknown name opens a new stream and returns its new index. A known
    ''' name whose stream is closed reopens at the same index. A name that is already open returns
    ''' 0. For example, adding "a" gives 1, adding "a" again gives 0, and after closeFile(1), adding
    ''' "a" gives 1 again.
    ''' </summary>
    Public Function add(ByVal theFullName As String, ByVal theName As String, ByVal openMode As FileMode) As Integer
        Dim f As APFileStream = Nothing
        Dim index As Integer
        index = IndexOf(theName)
        If index = 0 Then
            ' Errors from the FileStream constructor reach the caller, and nothing is added in
            ' that case.
            f = New APFileStream(New FileStream(theFullName, openMode), theFullName, theName)
            index = itsFileList.Add(f)
        Else
            f = CType(itsFileList.Item(index), APFileStream)
            If IsNothing(f.fileStream) Then
                ' The reopened stream uses the path passed now, while the stored fullName stays as
                ' first registered.
                f.fileStream = New FileStream(theFullName, openMode)
            Else
                index = 0
            End If
        End If
        Return index
    End Function
    Public Function getFile(ByVal Index As Integer) As FileStream
        ' Handle 0 and any out-of-range handle return Nothing.
        If (Index > 0) AndAlso (Index < itsFileList.Count) Then
            Return CType(itsFileList.Item(Index), APFileStream).fileStream
        Else
            Return Nothing
        End If
    End Function
    Public Function getFile(ByVal theName As String) As FileStream
        Dim item As APFileStream
        ' Blank names return early, because the loop would otherwise match the placeholder's empty
        ' names.
        If theName.Trim = "" Then Return Nothing
        For Each item In itsFileList
            If item.name.ToUpper = theName.ToUpper Then
                Return item.fileStream
            ElseIf item.fullName.ToUpper = theName.ToUpper Then
                Return item.fileStream
            End If
        Next
        Return Nothing
    End Function
    Public Function closeFile(ByVal index As Integer) As Boolean
        If (index > 0) AndAlso (index < itsFileList.Count) Then
            Try
                Dim f As APFileStream
                f = CType(itsFileList.Item(index), APFileStream)
                ' A handle whose file is already closed returns False.
                If IsNothing(f.fileStream) Then Return False
                f.fileStream.Close()
                f.fileStream = Nothing
                Return True
            Catch ex As Exception
                Return False
            End Try
        Else
            Return False
        End If
    End Function
    Public Function Contains(ByVal theName As String) As Boolean
        Dim item As APFileStream
        If theName.Trim = "" Then Return False
        For Each item In itsFileList
            If item.name.ToUpper = theName.ToUpper Then
                Return True
            ElseIf item.fullName.ToUpper = theName.ToUpper Then
                Return True
            End If
        Next
        Return False
    End Function
    Public Function IndexOf(ByVal thename As String) As Integer
        Dim item As APFileStream
        ' For the same reason, blank names give 0, which callers cannot tell apart from "not
        ' found".
        If thename.Trim = "" Then Return 0
        For Each item In itsFileList
            If item.name.ToUpper = thename.ToUpper Then
                Return itsFileList.IndexOf(item)
            ElseIf item.fullName.ToUpper = thename.ToUpper Then
                Return itsFileList.IndexOf(item)
            End If
        Next
        Return 0
    End Function
    Public Sub closeAllFiles()
        Dim f As APFileStream
        ' The loop also visits the placeholder, whose stream is Nothing. Each close has its own
        ' Try, so one failure does not stop the rest.
        For Each f In itsFileList
            Try
                If Not IsNothing(f.fileStream) Then
                    f.fileStream.Close()
                    f.fileStream = Nothing
                End If
            Catch ex As Exception
                ' Ignore any close errors at this point
            End Try
        Next
    End Sub

End Class
