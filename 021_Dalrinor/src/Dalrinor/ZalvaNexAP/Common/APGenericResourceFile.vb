' Reads a generic-resources file whose columns are family, resource and quantity. The names of the
' Fields enum are handed to the base class as the column names. All three constructors chain into
' the last one, which also sets the file type. The public methods return enumerators over the
' resource column, which can be expanded by quantity, or over the family column.
Option Explicit On
Option Strict On

Imports System.IO
Imports System.Collections
Imports ZalvaNexAP.V1Databases

Namespace Dalrinor.ZalvaNexAP.Common
   Public Class APGenericResourceFile
      Inherits APDataFile

#Region "  File Fields  "
        ''' <summary>
        ''' The values follow the column order and their names serve as the column headings, so
        ''' reordering or renaming them changes how the file is read.
        ''' </summary>
        Public Enum Fields
            GENRESFAM = 0
            GENRES = 1
            GENRESQTY = 2
        End Enum
#End Region

        Public Sub New(ByVal theModel As APModel)
            ' Uses genres.txt, a tab delimiter and "~" as the comment character.
            Me.New(theModel, "genres.txt", ControlChars.Tab, "~"c, True)
        End Sub

        Public Sub New(ByVal theModel As APModel, ByVal fileName As String, Optional ByVal delimiter As Char = ControlChars.Tab, Optional ByVal commentChar As Char = "~"c, Optional ByVal autoRead As Boolean = True)
            ' Wraps the single delimiter in an array to reach the constructor that does the work.
            Me.New(theModel, fileName, New Char() {delimiter}, commentChar, autoRead)
        End Sub

        Public Sub New(ByVal theModel As APModel, ByVal fileName As String, ByVal delimiters As Char(), Optional ByVal commentChar As Char = "~"c, Optional ByVal autoRead As Boolean = True)
            MyBase.New(theModel, fileName, [Enum].GetNames(GetType(APGenericResourceFile.Fields)), delimiters, commentChar, autoRead)
            myFileType = APFileTypes.GENRES_FILES
        End Sub

        Public Function GetGenericResources(Optional ByVal expand As Boolean = True) As IEnumerator
            'return the generic resources expanded by quantity if requested, else only the specified column
            Dim myEnum As IEnumerator
            If expand Then
                ' Pairs the resource column with the quantity column, which supplies the repeat
                ' count.
                myEnum = GetExpandingEnumerator(APGenericResourceFile.Fields.GENRES, APGenericResourceFile.Fields.GENRESQTY, True)
            Else
                myEnum = GetEnumerator(APGenericResourceFile.Fields.GENRES, True, Nothing)
            End If
            Return myEnum
        End Function


        Public Function GetGenResFamilies() As IEnumerator
            Return GetEnumerator(APGenericResourceFile.Fields.GENRESFAM, True, Nothing)
        End Function

    End Class

End Namespace
