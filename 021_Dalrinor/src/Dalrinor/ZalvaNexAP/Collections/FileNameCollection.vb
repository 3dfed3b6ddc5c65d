Imports System.IO

Namespace Dalrinor.ZalvaNexAP.Collections

    ''' <summary>
    ''' Output file names, each relative to a run folder or rooted, matched without regard to case.
    ''' </summary>
    Public Class FileNameCollection
        Private itsNames As New ArrayList
        Private itsListFileName As String = String.Empty

        Public Sub Add(ByVal fileName As String)
            If Not IsNothing(fileName) AndAlso fileName.Trim.Length > 0 Then itsNames.Add(fileName.Trim)
        End Sub

        ''' <summary>
        ''' Removes one entry of that name, ignoring case.
        ''' </summary>
        Public Sub Remove(ByVal fileName As String)
            For i As Integer = 0 To itsNames.Count - 1
                If String.Compare(CStr(itsNames(i)), fileName, True) = 0 Then
                    itsNames.RemoveAt(i)
                    Return
                End If
            Next
        End Sub

        Public Sub Clear()
            itsNames.Clear()
        End Sub

        ''' <summary>
        ''' Setting it replaces the entries with the file's non-empty lines.
        ''' </summary>
        Public Property ListFileName() As String
            Get
                Return itsListFileName
            End Get
            Set(ByVal value As String)
                itsListFileName = value
                itsNames.Clear()
                For Each line As String In File.ReadAllLines(value)
                    Add(line)
                Next
            End Set
        End Property

        ''' <summary>
        ''' True when the path is one of the entries taken under the base folder.
        ''' </summary>
        Public Function Contains(ByVal path As String, ByVal basePath As String) As Boolean
            Dim fullPath As String = FullName(path, basePath)
            For Each name As String In itsNames
                If String.Compare(FullName(name, basePath), fullPath, True) = 0 Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' True when the folder holds one of the entries taken under the base folder.
        ''' </summary>
        Public Function ContainsDirectory(ByVal path As String, ByVal basePath As String) As Boolean
            Dim fullPath As String = FullName(path, basePath).TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
            For Each name As String In itsNames
                If FullName(name, basePath).StartsWith(fullPath, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
            Return False
        End Function

        Private Shared Function FullName(ByVal path As String, ByVal basePath As String) As String
            Return IO.Path.GetFullPath(IO.Path.Combine(basePath, path.Replace("\"c, IO.Path.DirectorySeparatorChar)))
        End Function
    End Class

End Namespace
