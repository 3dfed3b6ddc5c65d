' Pairs the left and right input files of a comparison. For each side it keeps the file name, a
' root APDataFileEntity tree, the header fields collected for it, and any field-name translations
' found beside that file. The constructor loads those translations and builds both roots.
' GetDataFileEntity then grows each tree level by level using the schema's per-level unique-key
' and auto-align settings. GetStdField and GetHeaderField map names between their translated and
' standard forms.
Imports Dalrinor.ZalvaNexAP.Common

Namespace ZalvaNexAP.Applications.Compare

    Public Class APDataFile
#Region "Private Data"
        Private MyFileNames() As String = {String.Empty, String.Empty}
        Private MyFileData() As APDataFileEntity = {Nothing, Nothing}
        Private MyHeaders() As ArrayList = {New ArrayList, New ArrayList}
        ''' <summary>
        ''' Stays Nothing for a side whose file is missing or has no options file, or when no schema
        ''' is given; GetStdField then passes names through.
        ''' </summary>
        Private MyFieldTrans() As APFieldTrans = {Nothing, Nothing}
        Private MyFileSchema As APFileSchema = Nothing
        Private MyNormalizedCompareFlag As Boolean
#End Region

#Region "Construction/Destruction"
        Public Sub New(ByVal LName As String, ByVal RName As String, ByVal theFileSchema As APFileSchema, ByVal NormalizedCompare As Boolean)
            MyBase.New()
            Dim theOFile As ACOptionsDef = Nothing

            MyFileNames(0) = LName
            MyFileNames(1) = RName
            theOFile = Nothing
            ' The options file is located from each input file's own directory, so the two sides
            ' can carry different translations.
            If LName <> String.Empty AndAlso IO.File.Exists(LName) Then
                theOFile = ACEnvironment.GetOptionsFile(ACEnvironment.GetCompareInfoFileName(IO.Path.GetDirectoryName(LName)))
                If Not IsNothing(theOFile) AndAlso Not IsNothing(theFileSchema) Then
                    MyFieldTrans(0) = theOFile.GetFieldTranslations(theFileSchema.FileType)
                End If
            End If
            If RName <> String.Empty AndAlso IO.File.Exists(RName) Then
                theOFile = ACEnvironment.GetOptionsFile(ACEnvironment.GetCompareInfoFileName(IO.Path.GetDirectoryName(RName)))
                If Not IsNothing(theOFile) AndAlso Not IsNothing(theFileSchema) Then
                    MyFieldTrans(1) = theOFile.GetFieldTranslations(theFileSchema.FileType)
                End If
            End If
            theOFile = Nothing

            MyNormalizedCompareFlag = NormalizedCompare
            MyFileSchema = theFileSchema
            ' A normalized compare with a schema takes each root's uniqueness and alignment from
            ' schema level 0; otherwise each root allows duplicate children and auto-aligns.
            If MyNormalizedCompareFlag AndAlso Not IsNothing(MyFileSchema) Then
                MyFileData(0) = New APDataFileEntity(LName, FileSchema.UniqueKey(0), MyNormalizedCompareFlag, FileSchema.AutoAlign(0))
                MyFileData(1) = New APDataFileEntity(RName, FileSchema.UniqueKey(0), MyNormalizedCompareFlag, FileSchema.AutoAlign(0))
            Else
                MyFileData(0) = New APDataFileEntity(LName, False, MyNormalizedCompareFlag, True)
                MyFileData(1) = New APDataFileEntity(RName, False, MyNormalizedCompareFlag, True)
            End If
        End Sub
#End Region

#Region "Access Methods"

        Public Function FileName(ByVal Which As Side) As String
            Return MyFileNames(Which)
        End Function

        ''' <summary>
        ''' Headers keep insertion order, which GetHeaderField searches.
        ''' </summary>
        Public Sub AddHeader(ByVal Which As Side, ByVal Header As APHeaderField)
            Try
                MyHeaders(Which).Add(Header)
            Catch ex As Exception
            End Try

        End Sub

        Public Function HeaderFields(ByVal Which As Side) As ArrayList
            Return MyHeaders(Which)
        End Function

        Public Function FileData(ByVal Which As Side) As APDataFileEntity
            Return MyFileData(Which)
        End Function

        ''' <summary>
        ''' Without translations for that side the name is returned as given.
        ''' </summary>
        Public Function GetStdField(ByVal TransField As String, ByVal Which As Side) As String
            If IsNothing(MyFieldTrans(Which)) Then
                Return TransField
            End If
            Return MyFieldTrans(Which).GetStdField(TransField)
        End Function

        ''' <summary>
        ''' Returns the first header, in the order added, whose standard or translated name equals
        ''' the given one, or Nothing if none does.
        ''' </summary>
        Public Function GetHeaderField(ByVal theFieldName As String, ByVal Which As Side) As APHeaderField
            Dim AHeader As APHeaderField = Nothing

            For Each AHeader In MyHeaders(Which)
                If AHeader.StdName = theFieldName OrElse AHeader.TransName = theFieldName Then Return AHeader
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' The child takes the unique-key and auto-align flags of schema level Index+1. With a
        ''' parent, the child is found or created under that parent. Without one, Index -1 adds a
        ''' non-unique, auto-aligned child of the root, and any other Index attaches to the root
        ''' using the schema flags.
        ''' </summary>
        Public Function GetDataFileEntity(ByVal Which As Side, ByVal theName As String, ByVal Parent As APDataFileEntity, ByVal Index As Integer) As APDataFileEntity
            Dim anEntity As APDataFileEntity = Nothing

            If Not IsNothing(Parent) Then
                anEntity = Parent.GetDataFileEntity(theName, FileSchema.UniqueKey(Index + 1), FileSchema.AutoAlign(Index + 1))
            ElseIf Index = -1 Then
                anEntity = MyFileData(Which).GetDataFileEntity(theName, False, True)
            Else
                anEntity = MyFileData(Which).GetDataFileEntity(theName, FileSchema.UniqueKey(Index + 1), FileSchema.AutoAlign(Index + 1))
            End If

            Return anEntity
        End Function

        ''' <summary>
        ''' Does not consult the schema; each root's actual uniqueness is fixed in the constructor.
        ''' </summary>
        Public ReadOnly Property UniqueKey() As Boolean
            Get
                Return True
            End Get
        End Property

        Public ReadOnly Property NormalizedCompare() As Boolean
            Get
                Return MyNormalizedCompareFlag
            End Get
        End Property

        Public ReadOnly Property FileSchema() As APFileSchema
            Get
                Return MyFileSchema
            End Get
        End Property

#End Region

#Region "Public Methods"
        ''' <summary>
        ''' Resets names, headers and both trees, but keeps the schema, the compare mode and the
        ''' loaded translations.
        ''' </summary>
        Public Sub Clear()
            MyHeaders(0).Clear()
            MyHeaders(1).Clear()
            MyFileNames(0) = String.Empty
            MyFileNames(1) = String.Empty
            MyFileData(1) = Nothing
            MyFileData(0) = Nothing
        End Sub
#End Region

    End Class
End Namespace
