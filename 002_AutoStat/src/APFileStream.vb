' Keeps a registry of opened FileStream objects, each stored with a full path and a short name,
' and hands out integer indexes as handles. Callers open or reuse a file through Add, then read,
' close or look it up by that index or by either name, and name lookups ignore case. Index 0 holds
' a placeholder, so 0 means "not found" and every valid handle is 1 or more. Closing a file keeps
' its entry, so its index stays valid, and a later Add with the same name reopens the stream in
' place.
Option Strict On
Option Explicit On 
Imports System
Imports System.IO
Imports Microsoft.VisualBasic

''' <summary>
''' Pairs a stream with the names used to find it. The stream can be replaced or set to Nothing
''' while both names stay fixed.
''' </summary>
Public Class APFileStream

  Private m_FileStream As FileStream = Nothing
  Private m_FullName As String = String.Empty
  Private m_Name As String = String.Empty

  Public Sub New(ByVal f As FileStream, ByVal fn As String, ByVal n As String)
    m_FileStream = f
    m_FullName = fn
    m_Name = n
  End Sub

  Public Property FileStream() As FileStream
    Get
      Return m_FileStream
    End Get
    Set(ByVal value As FileStream)
      m_FileStream = value
    End Set
  End Property
  Public ReadOnly Property FullName() As String
    Get
      Return m_FullName
    End Get
  End Property

  Public ReadOnly Property Name() As String
    Get
      Return m_Name
    End Get
  End Property

  ''' <summary>
  ''' Two entries are equal when both Name and FullName match exactly, case included, unlike the
  ''' case-insensitive lookups in OpenFileList. A non-APFileStream argument fails the cast and a
  ''' Nothing argument fails on the member access; both errors are caught and give False.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Try
      Dim theOtherObject As APFileStream = CType(obj, APFileStream)
      If Name <> theOtherObject.Name OrElse FullName <> theOtherObject.FullName Then
        Return False
      Else
        Return True
      End If
    Catch ex As Exception

    End Try
    Return False
  End Function

End Class

Public Class OpenFileList


  Private m_FileList As Generic.List(Of APFileStream)

  Public Sub New()
    m_FileList = New System.Collections.Generic.List(Of APFileStream)
    ' Placeholder at index 0 with no stream and empty names. The empty-name checks in the lookups
    ' keep it from ever matching.
    m_FileList.Add(New APFileStream(Nothing, "", ""))
  End Sub

  ''' <summary>
  ''' Example: on a new list, Add of a file named "a" finds no match, appends, and returns 1 (count
  ''' 2 minus 1). A second Add of "a" returns 1 again without opening a second stream.
  ''' </summary>
  Public Function Add _
      (ByVal theFullName As String, _
      ByVal theName As String, _
      ByVal OpenMode As System.IO.FileMode, _
      ByVal Access As System.IO.FileAccess, _
      ByVal Share As System.IO.FileShare) As Integer
    Dim ap As APFileStream = Nothing
    Dim i As Integer = IndexOf(theName)
    If i = 0 Then
      ap = New APFileStream(New FileStream(theFullName, OpenMode, Access, Share), theFullName, theName)
      m_FileList.Add(ap)
      i = m_FileList.Count - 1
    Else
      ap = m_FileList.Item(i)
      ' A closed entry is reopened from the theFullName argument, while the stored FullName keeps
      ' the value it was created with.
      If IsNothing(ap.FileStream) Then
        ap.FileStream = New FileStream(theFullName, OpenMode, Access, Share)
      End If
    End If

    Return i
  End Function

  Public Function GetFileName _
      (ByVal Index As Integer) As String
    If Index > 0 AndAlso Index < m_FileList.Count Then
      Return m_FileList(Index).FullName
    End If
    Return String.Empty
  End Function

  Public Function GetFile _
      (ByVal Index As Integer) As System.IO.FileStream
    If Index > 0 AndAlso Index < m_FileList.Count Then
      Return m_FileList(Index).FileStream
    End If
    Return Nothing
  End Function

  Public Function GetFile _
      (ByVal theName As String) As System.IO.FileStream
    If theName.Trim = String.Empty Then Return Nothing
    Dim ap As APFileStream
    For Each ap In m_FileList
      If ap.Name.ToUpper = theName.ToUpper OrElse _
              ap.FullName.ToUpper = theName.ToUpper Then
        Return ap.FileStream
      End If
    Next
    Return Nothing
  End Function

  Public Function CloseFile(ByVal index As Integer) As Boolean
    If index > 0 AndAlso index < m_FileList.Count Then
      Try
        Dim ap As APFileStream = m_FileList(index)
        ' Closing an already closed entry reports False. The entry itself is never removed, so the
        ' indexes of later entries do not shift.
        If IsNothing(ap.FileStream) Then
          Return False
        End If
        ap.FileStream.Close()
        ap.FileStream = Nothing
        Return True
      Catch ex As Exception
        Return False
      End Try
    Else
      Return False
    End If
  End Function

  Public Function Contains _
      (ByVal theName As String) As Boolean
    If theName.Trim = String.Empty Then Return False
    Dim ap As APFileStream
    For Each ap In m_FileList
      If ap.Name.ToUpper = theName.ToUpper OrElse _
              ap.FullName.ToUpper = theName.ToUpper Then
        Return True
      End If
    Next
    Return False
  End Function

  Public Function IndexOf _
      (ByVal theName As String) As Integer
    If theName.Trim = String.Empty Then Return 0
    Dim ap As APFileStream
    For Each ap In m_FileList
      If ap.Name.ToUpper = theName.ToUpper OrElse _
              ap.FullName.ToUpper = theName.ToUpper Then
        ' List.IndexOf locates the entry through the Equals override, which compares Name and
        ' FullName.
        Return m_FileList.IndexOf(ap)
      End If
    Next
    Return 0
  End Function

  Public Sub CloseAllFiles()
    Dim ap As APFileStream
    For Each ap In m_FileList
      ' Errors are swallowed for each entry so that one failing Close does not stop the remaining
      ' files from closing.
      Try
        If Not IsNothing(ap.FileStream) Then
          ap.FileStream.Close()
          ap.FileStream = Nothing
        End If
      Catch ex As Exception
      End Try
    Next
  End Sub

End Class
