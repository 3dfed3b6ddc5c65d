' Maps the field names used by one file type to standard field names. Entries go in through
' AddFieldTranslation, and GetStdField reads them back. Any name that has no entry passes through
' unchanged.
Option Strict On

Imports System.Collections

Namespace Dalrinor.ZalvaNexAP.Common
   Public Class APFieldTrans

      Private myFileType As String

      ''' <summary>
      ''' Its keys are the translated field names and its values are the standard names.
      ''' </summary>
      Private myFieldTranslations As Hashtable

      Public Sub New(ByVal theFileType As String)
         myFileType = theFileType
         myFieldTranslations = New Hashtable
      End Sub

      Public ReadOnly Property FileType() As String
         Get
            Return myFileType
         End Get
      End Property

      Public ReadOnly Property FieldTranslations() As Hashtable
         Get
            Return myFieldTranslations
         End Get
      End Property

      ''' <summary>
      ''' Adding the same translated name a second time replaces its standard name instead of
      ''' throwing a duplicate-key error.
      ''' </summary>
      Public Sub AddFieldTranslation(ByVal TransField As String, ByVal StdField As String)
         If myFieldTranslations.ContainsKey(TransField) Then
            myFieldTranslations.Item(TransField) = StdField
         Else
            myFieldTranslations.Add(TransField, StdField)
         End If
      End Sub

      ''' <summary>
      ''' If the name is not a key, it is returned as given. For example, with only "A"→"B" stored,
      ''' "A" gives "B" and "C" gives "C".
      ''' </summary>
      Public Function GetStdField(ByVal TransField As String) As String
         If myFieldTranslations.ContainsKey(TransField) Then
            Return CStr(myFieldTranslations.Item(TransField))
         Else
            Return TransField
         End If
      End Function

   End Class
End Namespace
