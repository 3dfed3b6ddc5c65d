' Reads a tab-delimited translation file that has a header row, and groups its rows into one
' APFieldTrans per file type. ReadHeaders runs first and records which column holds the file type,
' the field name and the translation. ReadLine then files each row under its file type.
' GetFieldTranslations calls the inherited Refresh and then returns the group for the requested
' type.
Imports System.IO
Imports ZalvaNexAP.V1Databases

Namespace Dalrinor.ZalvaNexAP.Common
   Public Class APFieldTransDef
      Inherits ModelDataFile

#Region "  HeaderFields definitions  "

      Public NotInheritable Class HeaderFields
         Public Const FILETYPE As String = "FILETYPE"
         Public Const APFIELD As String = "APFIELD"
         Public Const TRANSLATION As String = "TRANSLATION"
      End Class

#End Region

      ''' <summary>
      ''' Places fldtrans.def in the same directory as the model's options definition file.
      ''' </summary>
      Public Sub New(ByVal theModel As APModel)
         MyBase.New(theModel, Path.Combine(Path.GetDirectoryName(theModel.OptionsDef.FileName), "fldtrans.def"), ControlChars.Tab, "~"c, True)
         myAllFieldTranslations = New Hashtable
         itsFileLastWriteTime = DateTime.MinValue
      End Sub

      Public Sub New(ByVal theFldTransFileName As String)
         MyBase.New(Nothing, theFldTransFileName, ControlChars.Tab, "~"c, True)
         myAllFieldTranslations = New Hashtable
         itsFileLastWriteTime = DateTime.MinValue
      End Sub

      Private myAllFieldTranslations As Hashtable
      ''' <summary>
      ''' Caches the group of the last row read, so that consecutive rows of the same file type skip
      ''' the hashtable lookup.
      ''' </summary>
      Private CurAPFieldTrans As APFieldTrans = Nothing

      Public Function GetFieldTranslations(ByVal theFileType As String) As APFieldTrans
         Refresh()
         ' An unknown file type is not a key, so the cast of Nothing returns Nothing rather than
         ' an empty group.
         Return CType(myAllFieldTranslations(theFileType), APFieldTrans)
      End Function

      ''' <summary>
      ''' Resets the column indexes to 0 together with the data, so a later read without those
      ''' headers falls back to the first column.
      ''' </summary>
      Public Overrides Sub Clear()
         myAllFieldTranslations.Clear()
         CurAPFieldTrans = Nothing
         FILETYPE_Index = 0
         APFIELD_Index = 0
         TRANSLATION_Index = 0
      End Sub

      Public Overrides ReadOnly Property HasData() As Boolean
         Get
            ' Counts file types, not rows: one type with any number of rows gives True.
            Return (myAllFieldTranslations.Keys.Count > 0)
         End Get
      End Property

      Private FILETYPE_Index As Integer = 0
      Private APFIELD_Index As Integer = 0
      Private TRANSLATION_Index As Integer = 0

      ''' <summary>
      ''' Matches the header names exactly. Unknown headers are ignored, and if a name appears
      ''' twice, the later column wins.
      ''' </summary>
      Protected Overrides Sub ReadHeaders(ByVal fields() As String)
         Dim iIndex As Integer = 0

         For Each field As String In fields
            If field = HeaderFields.APFIELD Then
               APFIELD_Index = iIndex
            ElseIf field = HeaderFields.FILETYPE Then
               FILETYPE_Index = iIndex
            ElseIf field = HeaderFields.TRANSLATION Then
               TRANSLATION_Index = iIndex
            End If
            iIndex += 1
         Next
      End Sub

      Protected Overrides Sub ReadLine(ByVal rowIndex As Integer, ByVal fields() As String)

         ' Skips short rows. With indexes 0, 1 and 2, a row of two fields is dropped instead of
         ' raising an index error.
         If fields.Length > FILETYPE_Index AndAlso _
             fields.Length > APFIELD_Index AndAlso _
             fields.Length > TRANSLATION_Index Then

            ' Rows of one type that are not next to each other still reach the same group, because
            ' the lookup in the hashtable comes before a new group is created.
            If IsNothing(CurAPFieldTrans) OrElse CurAPFieldTrans.FileType <> fields(FILETYPE_Index) Then
               If myAllFieldTranslations.ContainsKey(fields(FILETYPE_Index)) Then
                  CurAPFieldTrans = CType(myAllFieldTranslations(fields(FILETYPE_Index)), APFieldTrans)
               Else
                  CurAPFieldTrans = New APFieldTrans(fields(FILETYPE_Index))
                  myAllFieldTranslations.Add(fields(FILETYPE_Index), CurAPFieldTrans)
               End If
            End If

            ' The TRANSLATION column becomes the key and APFIELD the standard value. A repeated
            ' translation within one type overwrites the earlier one.
            CurAPFieldTrans.AddFieldTranslation(fields(TRANSLATION_Index), fields(APFIELD_Index))

         End If

      End Sub

      Protected Overrides Sub OnBeginRead(ByVal e As System.EventArgs)
         MyBase.OnBeginRead(e)
      End Sub

      Protected Overrides Sub OnAbortRead(ByVal e As System.EventArgs)
         MyBase.OnAbortRead(e)
      End Sub

      Protected Overrides Sub OnFinishRead(ByVal e As System.EventArgs)
         MyBase.OnFinishRead(e)
      End Sub

      ''' <summary>
      ''' Returns the translation table itself, so code that locks on SyncRoot locks the same object
      ''' that Clear and ReadLine change.
      ''' </summary>
      Public Overrides ReadOnly Property SyncRoot() As Object
         Get
            Return myAllFieldTranslations
         End Get
      End Property

      Public Overrides ReadOnly Property UsesHeader() As Boolean
         Get
            Return True
         End Get
      End Property

   End Class
End Namespace
