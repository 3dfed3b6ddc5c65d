' Builds a side-by-side comparison table of a left and a right file, and paints it and a strip of
' change markers onto PictureBox canvases. Each build reads both files through APDataFileReader
' into a temporary APDataFile and creates columns from the two header field lists. It then walks
' paired entities recursively to add rows of cells, records the indexes of changed rows, computes
' numeric differences and measures sizes. Options files take a separate path that builds rows from
' two ACOptionsDef objects instead. The schema, the normalized flag and the final key indexes are
' shared state, so they must be set before ProcessFilesAndBuildCompareTable runs. Recorded write
' times let a caller detect when the files change on disk.
Imports System.Math
Imports ZalvaNexAP.Applications.Common
Imports ZalvaNexAP.Applications.Compare.Controls

Namespace ZalvaNexAP.Applications.Compare

''' <summary>
''' Tables order themselves by the case-insensitive text of their "left - right" file name pair.
''' </summary>
Public Class ACTable
    Implements IComparable

#Region "Main Compare Table Data"
    ''' <summary>
    ''' Index 0 is the left file and index 1 the right file. LastWriteTime and ResetCompareTable use
    ''' a Side value as the index, so Side.L and Side.R must fall within 0..1.
    ''' </summary>
    Private MyFileNames() As String = {String.Empty, String.Empty}
    ''' <summary>
    ''' Date.MinValue stays in place when a file does not exist, and VerifyLastFileWriteTimes skips
    ''' missing files.
    ''' </summary>
    Private MyLastWriteTime() As Date = {Date.MinValue, Date.MinValue}
    ''' <summary>
    ''' Each ACTableRow holds one cell per column, in the same order as MyColumns; the measuring,
    ''' numeric and drawing loops rely on that order.
    ''' </summary>
    Private MyDataRows As New ArrayList
    Private MyColumns As New ArrayList
    ''' <summary>
    ''' Indexes into MyDataRows of rows with at least one differing cell. They are appended while
    ''' rows are built, so the list is ascending with no duplicates, which GetChangedIndex needs for
    ''' its binary search.
    ''' </summary>
    Private MyChangedRows As New ArrayList
#End Region

    ''' <summary>
    ''' Sample table: fixed placeholder names, the default schema and preview data, with no progress
    ''' bar. MyFinalKeyFieldIndexes stays empty, so no entity takes the final-key path.
    ''' </summary>
    Public Sub New(ByVal StationData As Boolean)
        MyFileNames(0) = "Left File - SAMPLE DISPLAY"
        MyFileNames(1) = "Right File - SAMPLE DISPLAY"
        MyShowProgressFlag = False
        If StationData Then MyFileType = "STATION_FILES" Else MyFileType = "STNREP_FILES"
        MyFileSchema = ACEnvironment.CreateDefaultFileSchema(MyFileType)
        ' The data file is created with the current FileSchema before GetPreviewData fills it. It
        ' is dropped after measuring because the cells already hold the text.
        MyDataFile = New APDataFile(LeftFileName, RightFileName, FileSchema, False)
        APDataFileReader.GetPreviewData(MyDataFile, StationData)
        GenerateDataTable()
        MeasureDataTable()
        MyDataFile = Nothing
    End Sub

    ''' <summary>
    ''' Records names and write times, sets the normalization and progress options, loads the schema
    ''' and builds the table immediately.
    ''' </summary>
    Public Sub New(ByVal LFileName As String, ByVal RFileName As String, ByVal theFileType As String, ByVal NormalizedCompare As Boolean, ByVal ProgressDisplay As Controls.ACProgressDisplay, ByVal ShowProgress As Boolean)
        MyFileNames(0) = LFileName
        MyFileNames(1) = RFileName
        ' Do write times incase a file does not exist
        If IO.File.Exists(LFileName) Then
            ' Write times are taken before reading. RecompareForFileChange refreshes them after a
            ' rebuild.
            MyLastWriteTime(0) = IO.File.GetLastWriteTime(LFileName)
        End If
        If IO.File.Exists(RFileName) Then
            MyLastWriteTime(1) = IO.File.GetLastWriteTime(RFileName)
        End If
        MyFileType = theFileType
        MyNormalizedCompareFlag = NormalizedCompare
        ' For options files, key field index 2 is registered here.
        ' ProcessFilesAndBuildCompareTable only adds it when the list is empty, so it is not added
        ' twice.
        If MyFileType = "OPTIONSDEF_FILETYPE" Then
            ' Options file doesn't have a progress bar and cannot be normalized
            MyOKToToggleNormalized = False
            ' Set Key indexes for compare
            MyFinalKeyFieldIndexes(0).Add(2)
            MyFinalKeyFieldIndexes(1).Add(2)
        Else
            MyOKToToggleNormalized = True
            ' Progress is enabled only with a display object. MyShowProgressFlag otherwise stays
            ' False, which keeps every later MyProgressDisplay call from running.
            If Not IsNothing(ProgressDisplay) Then
                MyProgressDisplay = ProgressDisplay
                MyShowProgressFlag = ShowProgress
            End If
        End If
        ' Loaded after MyNormalizedCompareFlag is set, because the FileSchema property reads that
        ' flag when the build uses it.
        MyFileSchema = ACEnvironment.GetAPFileSchema(MyFileType)
        ProcessFilesAndBuildCompareTable()
    End Sub

    ''' <summary>
    ''' Uses the non-short-circuit Or: a table with only columns, or only rows, still counts as
    ''' having entries.
    ''' </summary>
    Public ReadOnly Property HasEntries() As Boolean
        Get
            ' A Table isn't valid unless there is an entry
            Return (MyColumns.Count > 0 Or MyDataRows.Count > 0)
        End Get
    End Property

#Region "Normalized/Non-Normalized Compare Methods/Properties"
    ' Flag for whether normalization compare can be switched
    Private MyOKToToggleNormalized As Boolean = False
    Public ReadOnly Property OKToToggleNormalized() As Boolean
        Get
            Return MyOKToToggleNormalized
        End Get
    End Property

#Region "Numeric Differencing"
    ' Tables numeric diference type, can be different from global option default
    Dim MyNumericRangeType As NumericRangeType = ACEnvironment.GlobalOptions.DefaultNumericRangeType
    ''' <summary>
    ''' Read by DrawCellEntry when a numeric cell's percent difference is taken. Changing it affects
    ''' the next draw without rebuilding.
    ''' </summary>
    Public Property NumericRangeType() As NumericRangeType
        Get
            Return MyNumericRangeType
        End Get
        Set(ByVal Value As NumericRangeType)
            MyNumericRangeType = Value
        End Set
    End Property
#End Region

#Region "Filetype and Normalization"
    ''' <summary>
    ''' Shared fallback, so FileSchema never returns Nothing.
    ''' </summary>
    Private Shared EmptyFileSchema As New APFileSchema("NOT_A_STANDARD_AP_FILETYPE", False)
    Private MyFileSchema As APFileSchema = Nothing
    ''' <summary>
    ''' A schema counts as valid only when it exists and defines at least one key.
    ''' </summary>
    Public ReadOnly Property ValidFileSchema() As Boolean
        Get
            If IsNothing(MyFileSchema) Then Return False Else Return (MyFileSchema.KeyCount > 0)
        End Get
    End Property

    ''' <summary>
    ''' Example: a loaded schema with KeyCount 0 gives EmptyFileSchema for a normalized compare, but
    ''' is returned itself for a non-normalized one.
    ''' </summary>
    Public ReadOnly Property FileSchema() As APFileSchema
        Get
            If MyNormalizedCompareFlag Then
                If ValidFileSchema Then Return MyFileSchema Else Return EmptyFileSchema
            Else
                ' Non-Normalized compare doesn't need a schema
                If Not IsNothing(MyFileSchema) Then Return MyFileSchema Else Return EmptyFileSchema
            End If
        End Get
    End Property

    Private MyNormalizedCompareFlag As Boolean = True
    ' Flag for whether compare is normalized, or simple line-by-line
    Public Sub ToggleNormalizedView()
        ' Rows, columns and changed rows are cleared before the flag flips, because the rebuild
        ' appends to those lists. The key indexes are reset by SetFinalKeyIndexes during the
        ' rebuild.
        If MyOKToToggleNormalized Then
            ' Toggle flag, must reset compare table, then recompare
            Clear()
            MyNormalizedCompareFlag = Not MyNormalizedCompareFlag
            ProcessFilesAndBuildCompareTable()
        Else : StatusMessage = "Unable to display a Non-Normalized compare for the selected file(s)."
        End If
    End Sub

    ' Called by Parent, on recopmpare to handle any file type change
    Public Sub RecompareForFileChange(ByVal theFileType As String, ByVal showProgressFlag As Boolean)
        ' The rebuild appends rows and columns, so the table must already be emptied, for example
        ' by ResetCompareTable, before this is called.
        MyFileType = theFileType
        MyShowProgressFlag = showProgressFlag
        MyFileSchema = ACEnvironment.GetAPFileSchema(theFileType)
        ProcessFilesAndBuildCompareTable()

        ' Update write times for current files
        If IO.File.Exists(MyFileNames(0)) Then MyLastWriteTime(0) = IO.File.GetLastWriteTime(MyFileNames(0))
        If IO.File.Exists(MyFileNames(1)) Then MyLastWriteTime(1) = IO.File.GetLastWriteTime(MyFileNames(1))
    End Sub

    Private MyStatusMessage As String = String.Empty
    Public Property StatusMessage() As String
        Get
            ' The toggle-failure message is one-shot: the first read returns it and clears it. Any
            ' other message persists until it is overwritten.
            If MyStatusMessage = "Unable to display a Non-Normalized compare for the selected file(s)." Then
                MyStatusMessage = String.Empty
                Return "Unable to display a Non-Normalized compare for the selected file(s)."
            Else
                Return MyStatusMessage
            End If
        End Get
        Set(ByVal Value As String)
            MyStatusMessage = Value
        End Set
    End Property

#End Region

#End Region

#Region "Process and Build Table Methods"
    ' Local Data file reference while processing, for access by printing methods
    Private MyDataFile As APDataFile = Nothing
    ' Progress Bar pointer for passing to file reader and builder
    Private MyProgressDisplay As Controls.ACProgressDisplay = Nothing
    ' Flag for showing Progress bars
    Private MyShowProgressFlag As Boolean = False

    Private MyReadException As String = String.Empty
    Public Property ReadException() As String
        Get
            Return MyReadException
        End Get
        Set(ByVal Value As String)
            MyReadException = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps the reader's status code to StatusMessage and ReadException, and returns whether the
    ''' table may be built. A positive code is the number of lines read.
    ''' </summary>
    Private Function CheckFileReadStatus(ByVal Status As Integer) As Boolean
        Dim StatusOK As Boolean = False
        ' Cleared on every call, so a stale read error never survives a successful re-read.
        ReadException = String.Empty
        Select Case Status
            Case -2
                ' Success, but doing a Non-normalized compare
                ' Data file must be reset from file data/load again
                ' Compare file is already reset when this was called.
                MyNormalizedCompareFlag = True
                MyOKToToggleNormalized = False
                ' With the flag now True, FileSchema yields EmptyFileSchema if the schema has no
                ' keys. The files are re-read and the new status is checked recursively.
                MyDataFile = New APDataFile(LeftFileName, RightFileName, FileSchema, MyNormalizedCompareFlag)
                StatusOK = CheckFileReadStatus(APDataFileReader.ReadFiles(MyDataFile, MyNormalizedCompareFlag, MyShowProgressFlag, MyProgressDisplay))
                ' Set after the recursive call, because that call's success branch empties
                ' StatusMessage and would otherwise wipe this notice.
                StatusMessage = "Unable to display a Non-Normalized compare for the selected file(s)."
            Case -4
                ' File read error, get read error status
                ReadException = APDataFileReader.ReadError()
                StatusMessage = "Error Occurred during the file read, compare results are incomplete."
            Case -1
                ' Generic File Read Error. most likely one of the files did not exists and was empty
                StatusMessage = "An error occurred during file read, compare results may be incomplete."
            ' The line count becomes the Build progress bar maximum in GenerateDataTable.
            Case Else
                ' File Read OK, status returned is total lines read
                MyLinesRead = Status
                StatusMessage = String.Empty
                StatusOK = True
                'Check for an invalid filetype for a normalizaed read
                If Not ValidFileSchema AndAlso MyNormalizedCompareFlag Then
                    If IsNothing(MyFileSchema) Then
                        StatusMessage = APMessages.NoFileSchema(MyFileType)
                    Else : StatusMessage = APMessages.InvalidFileSchema(MyFileType)
                    End If
                Else : StatusMessage = String.Empty
                End If
        End Select
        Return StatusOK
    End Function

    ''' <summary>
    ''' Per-side lists of field indexes used to build the compare string of each definition item. A
    ''' non-empty left list enables the final-key row pairing.
    ''' </summary>
    Private MyFinalKeyFieldIndexes() As ArrayList = {New ArrayList, New ArrayList}
    ''' <summary>
    ''' A key is added only when both sides have the header field, so the two lists stay the same
    ''' length and are paired by position. Requires MyDataFile to be loaded; non-normalized compares
    ''' leave both lists empty.
    ''' </summary>
    Private Sub SetFinalKeyIndexes()
        Dim theField(1) As APHeaderField
        MyFinalKeyFieldIndexes(0).Clear()
        MyFinalKeyFieldIndexes(1).Clear()
        If Not MyNormalizedCompareFlag Then Return
        For Each theKey As String In (FileSchema.FinalCompareFields)
            theField(0) = MyDataFile.GetHeaderField(theKey, Side.L)
            theField(1) = MyDataFile.GetHeaderField(theKey, Side.R)
            If Not IsNothing(theField(0)) AndAlso Not IsNothing(theField(1)) Then
                MyFinalKeyFieldIndexes(0).Add(theField(0).Index)
                MyFinalKeyFieldIndexes(1).Add(theField(1).Index)
            End If
        Next
    End Sub

#Region "Compare Table File Properties Methods/Data (Init with Data Table methods)"
    Private MyFileType As String = String.Empty
    Public ReadOnly Property FileType() As String
        Get
            Return MyFileType
        End Get
    End Property
#End Region

#Region "Build Data Table"
    Private MyLinesRead As Integer = 0
    Private MyCurLine As Integer = 0

    Private Sub ProcessFilesAndBuildCompareTable()
        Dim ReadStatus As Integer

        ' Clearing the flag lets the next ResetCompareTable call do its work again.
        MyResetFlag = False

        If MyFileType = "OPTIONSDEF_FILETYPE" Then
            ' SPECIAL COMPARE FOR OPTIONS FILES
            MyOKToToggleNormalized = False
            ' Index 2 is the options key field. Checking the count first avoids a duplicate when
            ' the constructor already added it.
            If MyFinalKeyFieldIndexes(0).Count = 0 Then
                MyFinalKeyFieldIndexes(0).Add(2)
                MyFinalKeyFieldIndexes(1).Add(2)
            End If
            ' Options files skip APDataFileReader, SetFinalKeyIndexes and the numeric differences;
            ' rows come straight from the two options definitions.
            AddRowsForOptions(ACEnvironment.GetOptionsFile(MyFileNames(0)), ACEnvironment.GetOptionsFile(MyFileNames(1)))
            MeasureDataTable()
        Else
            ' Load files if building from file names
            MyDataFile = New APDataFile(LeftFileName, RightFileName, FileSchema, MyNormalizedCompareFlag)
            ReadStatus = APDataFileReader.ReadFiles(MyDataFile, MyNormalizedCompareFlag, MyShowProgressFlag, MyProgressDisplay)
            ' Store total lines read for progress bar initialization
            If CheckFileReadStatus(ReadStatus) Then
                SetFinalKeyIndexes()
                GenerateDataTable()
                MeasureDataTable()
            End If
            ' No need to keep file data for scrolling
            MyDataFile = Nothing
        End If
    End Sub

    Public ReadOnly Property NormalizedCompare() As Boolean
        Get
            Return MyNormalizedCompareFlag
        End Get
    End Property

    ''' <summary>
    ''' Columns come first because every row-building loop iterates MyColumns. Numeric differences
    ''' come last because they need every cell.
    ''' </summary>
    Private Sub GenerateDataTable()
        GenerateDataTableColumns()
        If MyShowProgressFlag Then
            ' The maximum is the lines read. Each non-empty left or right line later adds 1.
            MyProgressDisplay.InitProgressBar(ACProgressDisplay.ProgressType.Build, MyLinesRead)
        End If
        MyCurLine = 0
        AddRowsForFileEntities(MyDataFile.FileData(Side.L), MyDataFile.FileData(Side.R))
        If MyShowProgressFlag Then MyProgressDisplay.ProgressFinished(ACProgressDisplay.ProgressType.Build)
        ' Setup numeric differences
        CalculateNumericDifferences()
    End Sub

    ''' <summary>
    ''' Fields whose StdName is "IGNORE" or empty are dropped. Columns are ordered as schema keys,
    ''' then left fields matched to right ones by StdName, then right-only fields. Example: left
    ''' A,B,C, right B,D, no keys gives A(left), B(both), C(left), D(right).
    ''' </summary>
    Private Sub GenerateDataTableColumns()
        Dim Col As Integer
        ' Group the columns
        Dim theHeaders(1) As ArrayList
        theHeaders(0) = New ArrayList
        theHeaders(1) = New ArrayList

        ' Cycle thru fields, add to array list if not treated as a key
        Dim Field As APHeaderField
        For Each Field In MyDataFile.HeaderFields(Side.L)
            If Not Field.StdName = "IGNORE" AndAlso Not Field.StdName = String.Empty Then
                theHeaders(0).Add(Field)
            End If
        Next
        For Each Field In MyDataFile.HeaderFields(Side.R)
            If Not Field.StdName = "IGNORE" AndAlso Not Field.StdName = String.Empty Then
                theHeaders(1).Add(Field)
            End If
        Next

        ' Add the primary key first, removing them from array if found
        Dim theColumn As ACTableColumn
        ' A key column is created even if neither file has the field. SetTableColumnFlags then
        ' marks any side it lacks as absent.
        If ValidFileSchema Then
            For Col = 0 To FileSchema.KeyCount - 1
                theColumn = New ACTableColumn(FileSchema.Key(Col).Name)
                ' Removed so the later left/right loops do not add the key a second time.
                Field = FindAndRemoveHeaderFromList(theHeaders(0), FileSchema.Key(Col).Name)
                If Not IsNothing(Field) Then
                    theColumn.FileColIndex(Side.L, Field.Index)
                    theColumn.LeftHeader = Field.TransName
                End If
                Field = FindAndRemoveHeaderFromList(theHeaders(1), FileSchema.Key(Col).Name)
                If Not IsNothing(Field) Then
                    theColumn.FileColIndex(Side.R, Field.Index)
                    theColumn.RightHeader = Field.TransName
                End If
                SetTableColumnFlags(theColumn)
                MyColumns.Add(theColumn)
            Next
        End If

        ' Add remaining primary from the left file
        For Each Field In theHeaders(0)
            ' Titled with the left field's TransName; the right header is set only when a match is
            ' found.
            theColumn = New ACTableColumn(Field.TransName)
            theColumn.FileColIndex(Side.L, Field.Index)
            ' From here Field refers to the matching right field, or Nothing. Removal is from the
            ' right list only, so the enumeration over the left list is not disturbed.
            Field = FindAndRemoveHeaderFromList(theHeaders(1), Field.StdName)
            If Not IsNothing(Field) Then
                theColumn.FileColIndex(Side.R, Field.Index)
                theColumn.RightHeader = Field.TransName
            End If
            SetTableColumnFlags(theColumn)
            MyColumns.Add(theColumn)
        Next

        ' Add reamining primary from the right file
        For Each Field In theHeaders(1)
            ' Whatever remains in the right list has no left counterpart, so only the right index
            ' is set.
            theColumn = New ACTableColumn(Field.TransName)
            theColumn.FileColIndex(Side.R, Field.Index)
            SetTableColumnFlags(theColumn)
            MyColumns.Add(theColumn)
        Next

    End Sub

    ''' <summary>
    ''' Assumes each row's cells line up with MyColumns by position, as every row builder creates
    ''' them.
    ''' </summary>
    Private Sub CalculateNumericDifferences()
        Dim theColumn As ACTableColumn
        Dim theRow As ACTableRow
        Dim Col As Integer
        ' Calculate percent difference for each numeric column
        For Each theRow In MyDataRows
            For Col = 0 To MyColumns.Count - 1
                theColumn = MyColumns(Col)
                If theColumn.IsNumeric Then CType(theRow.Cells(Col), ACTableCell).CalculateNumericDifference(theColumn)
            Next Col
        Next
    End Sub

    ''' <summary>
    ''' Linear search by StdName for the first match. It exits the loop before removing, because
    ''' changing an ArrayList during For Each would throw. foundFlag is needed because theField
    ''' holds the last element when nothing matches.
    ''' </summary>
    Private Function FindAndRemoveHeaderFromList(ByRef theList As ArrayList, ByRef theName As String) As APHeaderField
        Dim theField As APHeaderField = Nothing
        Dim foundFlag As Boolean = False
        For Each theField In theList
            If theField.StdName = theName Then
                foundFlag = True
                Exit For
            End If
        Next
        If foundFlag Then
            theList.Remove(theField)
            Return theField
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The options lists are paired by ACOrderedDualList, and the entity for each side is looked up
    ''' by its entry. Each pair then takes the final-key path or the line-by-line path under the
    ''' same test AddRowsForFileEntities uses for tip entities.
    ''' </summary>
    Private Sub AddRowsForOptions(ByVal LOptionsFile As ACOptionsDef, ByVal ROptionsFile As ACOptionsDef)
        Dim NumberColumns As Integer
        Dim Row As Integer
        Dim CompareList As ACOrderedDualList
        Dim theEntities(1) As APDataFileEntity

        ' The wider file decides the column count. Example: left 3 and right 5 gives 5 columns; a
        ' shorter line just yields empty cells.
        NumberColumns = IIf(LOptionsFile.Columns > ROptionsFile.Columns, LOptionsFile.Columns, ROptionsFile.Columns)
        ' new Compare Table
        theEntities(0) = Nothing
        theEntities(1) = Nothing

        CompareList = New ACOrderedDualList(LOptionsFile.AllOptionEntries(), ROptionsFile.AllOptionEntries, False)

        ' Setup Columns
        AddColumnsForOptions(NumberColumns)
        ' Do rows
        For Row = 0 To CompareList.Count - 1
            theEntities(0) = LOptionsFile.GetOptionEntry(CStr(CompareList.GetEntry(Side.L, Row)))
            theEntities(1) = ROptionsFile.GetOptionEntry(CStr(CompareList.GetEntry(Side.R, Row)))
            If (Not IsNothing(theEntities(0)) AndAlso Not IsNothing(theEntities(1))) AndAlso _
                MyFinalKeyFieldIndexes(0).Count > 0 AndAlso APDataFileEntity.DefinitionLineCount(theEntities(0), theEntities(1)) > 1 Then
                AddRowsForFileEntityWithFinalKeys(theEntities(0), theEntities(1))
            Else
                AddRowsForFileEntity(theEntities(0), theEntities(1))
            End If
        Next Row
    End Sub

    ''' <summary>
    ''' Returns an empty string when the list is Nothing or the index is at or past its end.
    ''' </summary>
    Private Function GetOptionsDataEntry(ByVal theIndex As Integer, ByVal theList As ArrayList) As String
        If Not IsNothing(theList) AndAlso theIndex < theList.Count Then
            Return CStr(theList(theIndex))
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Column 0 is titled "OPTION NAME" and the others "ENTRY". The same index is set on both
    ''' sides, so every options column is marked present in both files.
    ''' </summary>
    Private Sub AddColumnsForOptions(ByVal theColumnCount As Integer)
        Dim Col As Integer
        ' Add the primary key first, removing them from array if found
        Dim theColumn As ACTableColumn

        For Col = 0 To theColumnCount - 1
            If Col = 0 Then theColumn = New ACTableColumn("OPTION NAME") Else theColumn = New ACTableColumn("ENTRY")
            theColumn.FileColIndex(Side.L, Col)
            theColumn.FileColIndex(Side.R, Col)
            SetTableColumnFlags(theColumn)
            MyColumns.Add(theColumn)
        Next
    End Sub

    ''' <summary>
    ''' Recursive walk over paired entities. Any non-tip entity has its children paired and each
    ''' pair recursed. Tip pairs with keys and more than one definition line are matched by final
    ''' keys; everything else is compared line by line. The non-tip test comes before the final-key
    ''' test, so only tip entities reach row building.
    ''' </summary>
    Private Sub AddRowsForFileEntities(ByRef LEntity As APDataFileEntity, ByRef REntity As APDataFileEntity)
        If IsNothing(LEntity) AndAlso IsNothing(REntity) Then
            ' Exit Sub leaves only this call, so an outer recursion carries on with its remaining
            ' pairs.
            MsgBox("An error occurred building the compare table, compare results may be incomplete.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "Applied SimCompare")
            Exit Sub
        ElseIf (Not IsNothing(LEntity) AndAlso Not LEntity.IsTip) OrElse (Not IsNothing(REntity) AndAlso Not REntity.IsTip) Then
            Dim Pos As Integer
            Dim SubEntries As New ACOrderedDualList(LEntity, REntity, MyShowProgressFlag, MyProgressDisplay)
            For Pos = 0 To SubEntries.Count - 1
                AddRowsForFileEntities(CType(SubEntries.GetEntity(Side.L, Pos), APDataFileEntity), CType(SubEntries.GetEntity(Side.R, Pos), APDataFileEntity))
            Next Pos
        ElseIf Not IsNothing(LEntity) AndAlso Not IsNothing(REntity) AndAlso _
            MyFinalKeyFieldIndexes(0).Count > 0 AndAlso APDataFileEntity.DefinitionLineCount(LEntity, REntity) > 1 Then
            AddRowsForFileEntityWithFinalKeys(LEntity, REntity)
        Else : AddRowsForFileEntity(LEntity, REntity)
        End If
    End Sub

#Region "Normalized Compare Adding Rows"
    ''' <summary>
    ''' Each definition item first builds its compare string from its own side's key indexes, since
    ''' the same field may sit at different positions in the two files. The items are then paired,
    ''' and each pair becomes one row; a missing side contributes an empty line.
    ''' </summary>
    Private Sub AddRowsForFileEntityWithFinalKeys(ByRef LEntity As APDataFileEntity, ByRef REntity As APDataFileEntity)
        Dim Row As Integer
        ' Init values for subentries rows
        Dim Lines(1) As String
        Dim Flds(1)() As String
        ' Cycle through definitions to create compare line for indexing we need to generate the compare string
        Dim theKeyDefItem() As APEntityDefinitionData = New APEntityDefinitionData(1) {}
        ' Cycle through definitions to create compare line for indexing - Left file first
        For Each theKeyDefItem(0) In LEntity.AllItems()
            theKeyDefItem(0).BuildCompareString(MyFinalKeyFieldIndexes(0))
        Next theKeyDefItem(0)
        ' Same for right file, with correct indexing
        For Each theKeyDefItem(1) In REntity.AllItems()
            theKeyDefItem(1).BuildCompareString(MyFinalKeyFieldIndexes(1))
        Next theKeyDefItem(1)

        ' Built only after every compare string exists on both sides.
        Dim SubEntries As New ACOrderedDualList(LEntity, REntity, MyShowProgressFlag, MyProgressDisplay)
        ' Init values for entity row tracking
        For Row = 0 To SubEntries.Count - 1
            theKeyDefItem(0) = SubEntries.GetEntity(Side.L, Row)
            theKeyDefItem(1) = SubEntries.GetEntity(Side.R, Row)
            Lines(0) = String.Empty
            Lines(1) = String.Empty
            ' build columns and add row
            Dim theRow As New ACTableRow
            ' The row is added before its cells, so MyDataRows.Count - 1 in CompareData is this
            ' row's index.
            MyDataRows.Add(theRow)
            If Not IsNothing(theKeyDefItem(0)) Then Lines(0) = theKeyDefItem(0).DefinitionLine
            If Not IsNothing(theKeyDefItem(1)) Then Lines(1) = theKeyDefItem(1).DefinitionLine
            ' Splitting an empty line gives a single empty field, so every cell on that side is
            ' empty.
            Flds(0) = Lines(0).Split(ControlChars.Tab)
            Flds(1) = Lines(1).Split(ControlChars.Tab)

            ' One increment per non-empty line per side adds up to the lines-read maximum set in
            ' GenerateDataTable.
            If MyShowProgressFlag Then
                If Lines(0) <> String.Empty Then MyProgressDisplay.IncrementProgress(ACProgressDisplay.ProgressType.Build, 1)
                If Lines(1) <> String.Empty Then MyProgressDisplay.IncrementProgress(ACProgressDisplay.ProgressType.Build, 1)
            End If

            Dim Col As Integer
            Dim theColumn As ACTableColumn
            Dim theCell As ACTableCell
            For Col = 0 To MyColumns.Count - 1
                theColumn = CType(MyColumns(Col), ACTableColumn)
                ' Create a new TableCell
                theCell = New ACTableCell(GetFieldContents(Flds(0), theColumn.FileColIndex(Side.L)), _
                                     GetFieldContents(Flds(1), theColumn.FileColIndex(Side.R)), theColumn)
                ' A side with an empty line is passed as null, so its cells are marked as not in
                ' the file.
                CompareData(theCell, theColumn, Lines(0) = String.Empty, Lines(1) = String.Empty)
                ' Add column to row
                theRow.Cells.Add(theCell)
            Next Col
        Next Row
    End Sub
#End Region

#Region "Non-Normalized Compare Adding Rows"
    ''' <summary>
    ''' Pairs definition line n of the left entity with line n of the right, one row per position,
    ''' with no key matching.
    ''' </summary>
    Private Sub AddRowsForFileEntity(ByRef LEntity As APDataFileEntity, ByRef REntity As APDataFileEntity)
        Dim Row As Integer
        Dim Col As Integer
        Dim theCell As ACTableCell
        Dim theColumn As ACTableColumn
        Dim Flds(1)() As String
        Dim Lines(1) As String
        For Row = 0 To APDataFileEntity.DefinitionLineCount(LEntity, REntity) - 1
            Dim theRow As New ACTableRow
            ' Added before its cells for the same reason as in the final-key builder: CompareData
            ' marks MyDataRows.Count - 1 as changed.
            MyDataRows.Add(theRow)
            Lines(0) = APDataFileEntity.DefinitionLine(LEntity, Row)
            Lines(1) = APDataFileEntity.DefinitionLine(REntity, Row)
            Flds(0) = Lines(0).Split(ControlChars.Tab)
            Flds(1) = Lines(1).Split(ControlChars.Tab)

            If MyShowProgressFlag Then
                If Lines(0) <> String.Empty Then MyProgressDisplay.IncrementProgress(ACProgressDisplay.ProgressType.Build, 1)
                If Lines(1) <> String.Empty Then MyProgressDisplay.IncrementProgress(ACProgressDisplay.ProgressType.Build, 1)
            End If

            For Col = 0 To MyColumns.Count - 1
                theColumn = CType(MyColumns(Col), ACTableColumn)
                ' Create a new TableCell
                theCell = New ACTableCell(GetFieldContents(Flds(0), theColumn.FileColIndex(Side.L)), _
                                     GetFieldContents(Flds(1), theColumn.FileColIndex(Side.R)), theColumn)
                CompareData(theCell, theColumn, Lines(0) = String.Empty, Lines(1) = String.Empty)
                ' Add column to row
                theRow.Cells.Add(theCell)
            Next Col
        Next Row

    End Sub
#End Region

#Region "Cell Compare Methods"
    ''' <summary>
    ''' Like CompareData, but presence depends only on whether each side's line was null, not on
    ''' column indexes.
    ''' </summary>
    Public Sub CompareOptionData(ByRef theCell As ACTableCell, ByVal LLineNull As Boolean, ByVal RLineNull As Boolean)
        theCell.Different = Not (theCell.Text(Side.L) = theCell.Text(Side.R))
        ' Only add the row once to the changed rows
        If theCell.Different AndAlso (MyChangedRows.Count = 0 OrElse Not MyChangedRows(MyChangedRows.Count - 1) = MyDataRows.Count - 1) Then
            MyChangedRows.Add(MyDataRows.Count - 1)
        End If
        theCell.InFile(Side.L, Not LLineNull)
        theCell.InFile(Side.R, Not RLineNull)
    End Sub

    ''' <summary>
    ''' Marks a cell different when its two texts differ, and records the current row as changed. A
    ''' side counts as present only if its line exists and the column has an index on that side.
    ''' </summary>
    Public Sub CompareData(ByRef theCell As ACTableCell, ByRef theCol As ACTableColumn, ByVal LLineNull As Boolean, ByVal RLineNull As Boolean)
        theCell.Different = Not (theCell.Text(Side.L) = theCell.Text(Side.R))
        ' Only add the row once to the changed rows
        If theCell.Different AndAlso (MyChangedRows.Count = 0 OrElse Not MyChangedRows(MyChangedRows.Count - 1) = MyDataRows.Count - 1) Then
            MyChangedRows.Add(MyDataRows.Count - 1)
        End If
        ' Example: in a right-only column, FileColIndex(L) is -1, so the left cell is not in the
        ' file even when the left line exists.
        theCell.InFile(Side.L, Not (LLineNull OrElse theCol.FileColIndex(Side.L) = -1))
        theCell.InFile(Side.R, Not (RLineNull OrElse theCol.FileColIndex(Side.R) = -1))
    End Sub

    ''' <summary>
    ''' Works on a column despite the parameter name. Example: a field only in the left file gives
    ''' InFile L True and R False, so the header is marked different.
    ''' </summary>
    Public Sub SetTableColumnFlags(ByRef theCell As ACTableColumn)
        theCell.InFile(Side.L, Not (theCell.FileColIndex(Side.L) = -1))
        theCell.InFile(Side.R, Not (theCell.FileColIndex(Side.R) = -1))
        theCell.Different = Not (theCell.InFile(Side.L) = theCell.InFile(Side.R))
    End Sub
#End Region

#End Region

#End Region

#Region "Data Formatting Data and Functions"

    ''' <summary>
    ''' Index 0 is the row height and index 1 the header height; -1 means not measured yet.
    ''' </summary>
    Private MyHeights() As Integer = {-1, -1}
    Public Property RowHeight() As Integer
        Get
            Return MyHeights(0)
        End Get
        Set(ByVal Value As Integer)
            MyHeights(0) = Value
        End Set
    End Property
    Private Property HeaderHeight() As Integer
        Get
            Return MyHeights(1)
        End Get
        Set(ByVal Value As Integer)
            MyHeights(1) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live internal list, so changes by callers alter the table itself.
    ''' </summary>
    Public ReadOnly Property Columns() As ArrayList
        Get
            Return MyColumns
        End Get
    End Property

    Public ReadOnly Property Rows() As ArrayList
        Get
            Return MyDataRows
        End Get
    End Property

    ''' <summary>
    ''' A 1x1 bitmap supplies a Graphics object for measuring text without a control. Headers set
    ''' the initial widths and the header height; each cell can only widen its column per side. Row
    ''' height is the tallest cell on either side, so every row shares one height.
    ''' </summary>
    Public Sub MeasureDataTable()
        Dim theCell As ACTableCell
        Dim theColumn As ACTableColumn
        Dim theRow As ACTableRow
        ' Set- up Graphics Object needed to take string data
        Dim dummyBitmap As System.Drawing.Bitmap = New System.Drawing.Bitmap(1, 1)
        Dim dummyGraphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(dummyBitmap)
        Dim theSize As System.Drawing.SizeF
        Dim theWidth As Integer
        Dim theHeight As Integer
        Dim Cell As Integer = 0

        ' Set default Row/Height for table to invalid
        RowHeight = -1
        HeaderHeight = -1
        ' Initialize Column Width for header
        For Each theColumn In Columns
            theColumn.InitializeColumnSize(dummyGraphics)
            If theColumn.HeaderHeight > HeaderHeight Then HeaderHeight = theColumn.HeaderHeight
        Next

        ' Measure each cell against the column it belongs to
        For Each theRow In MyDataRows
            Cell = 0
            For Each theCell In theRow.Cells
                theColumn = CType(Columns(Cell), ACTableColumn)
                ' Check for width and height of column for left file
                theSize = theCell.StringSize(dummyGraphics, Side.L)
                ' Two pixels of padding after rounding up. Example: a 37.2 by 13.6 text measures
                ' as width 40 and height 16.
                theWidth = CInt(Ceiling(theSize.Width)) + 2
                theHeight = CInt(Ceiling(theSize.Height)) + 2
                If theColumn.ColWidth(Side.L) < theWidth Then theColumn.ColWidth(theWidth, Side.L)
                ' Make cell measurement the row size if larger
                If RowHeight < theHeight Then RowHeight = theHeight
                ' Check for width and height of column for right file
                theSize = theCell.StringSize(dummyGraphics, Side.R)
                theWidth = CInt(Ceiling(theSize.Width)) + 2
                theHeight = CInt(Ceiling(theSize.Height)) + 2
                If theColumn.ColWidth(Side.R) < theWidth Then theColumn.ColWidth(theWidth, Side.R)
                ' Make cell measurement the row size if larger
                If RowHeight < theHeight Then RowHeight = theHeight
                ' Counting cells by position ties each cell to the column at the same index.
                Cell += 1
            Next
        Next
        ' Both measuring objects are disposed once all cells are measured.
        dummyGraphics.Dispose()
        dummyBitmap.Dispose()
    End Sub

    ' Retrieve a field from an array of fields, returns empty string if index is invalid
    Public Shared Function GetFieldContents(ByVal theFlds() As String, ByVal Index As Integer) As String
        ' Example: fields {"a","b"} give "" for index 2, and "" for index -1, which marks a column
        ' absent on that side.
        If Index < 0 OrElse Index > theFlds.Length - 1 Then Return String.Empty Else Return theFlds(Index)
    End Function

#End Region

#Region "Drawing Methods"
    ''' <summary>
    ''' Paints the part of the table starting at column StartPoint.X and row StartPoint.Y into an
    ''' off-screen bitmap, then hands it to the canvas. The ByRef counts report how many scrollable
    ''' columns lie left and right of the visible window. Key columns stay at the left when the
    ''' global option is on: every schema key for normalized compares, otherwise just the first
    ''' column.
    ''' </summary>
    Public Sub DrawCompareTable(ByVal Canvas As System.Windows.Forms.PictureBox, ByVal theCS As ACColorScheme, ByVal DType As ACDrawing, ByVal StartPoint As System.Drawing.Point, ByRef RemainingLeftColumns As Integer, ByRef RemainingRightColumns As Integer, ByVal SingleHeader As Boolean, ByVal UseNumericThresholds As Boolean)
        Dim X As Integer
        Dim Y As Integer
        Dim theColumn As ACTableColumn
        Dim theRow As ACTableRow
        Dim g As System.Drawing.Graphics
        Dim Col As Integer
        Dim Row As Integer
        ' Number of key columns locked at the left of the display
        Dim LockedKeys As Integer = 0
        If ACEnvironment.GlobalOptions.LockedKeyColumn Then
            If NormalizedCompare Then LockedKeys = FileSchema.AllKeys.Count Else LockedKeys = 1
        End If
        ' Returns before any drawing, leaving the ByRef counts unchanged.
        If Columns.Count < 1 Then Return
        If Canvas.Width < 1 Then Return
        If Canvas.Height < 1 Then Return

        Dim theBitmap As New System.Drawing.Bitmap(Canvas.Width, Canvas.Height)
        g = System.Drawing.Graphics.FromImage(theBitmap)
        g.Clear(theCS.GetBrushColor(ACColorScheme.BrushIndex.PanelBackColor))
        ' The scrolling area begins right after the widths of the locked key columns.
        Dim XStart As Integer = CalculateXStart(DType, LockedKeys)
        X = XStart
        Y = 0
        ' StartPoint is a ByVal structure, so this shift is local. Example: with 2 locked keys and
        ' StartPoint.X 0, scrolled drawing starts at column 2.
        StartPoint.X += LockedKeys
        ' Draw the headers
        For Col = StartPoint.X To Columns.Count - 1
            theColumn = CType(Columns(Col), ACTableColumn)
            X = DrawColumnHeader(theCS, theColumn, X, Y, g, DType, SingleHeader)
            ' The column that crosses the right edge is still drawn, partly clipped, before the
            ' loop stops.
            If X > Canvas.Width - 1 Then Exit For
        Next
        ' Example: with 10 columns, exiting at column 6 leaves Col 5, so 4 columns (6..9) count as
        ' remaining. A completed loop leaves Col at 9 and 0 remaining.
        Col -= 1
        ' Columns scrolled past to the left, not counting locked keys.
        RemainingLeftColumns = StartPoint.X
        RemainingLeftColumns -= LockedKeys
        RemainingRightColumns = Columns.Count - 1 - Col

        ' Draw the rows
        Y = HeaderHeight
        ' Rows begin directly below the header band and stop once they pass the bottom edge.
        For Row = StartPoint.Y To Rows.Count - 1
            theRow = CType(Rows(Row), ACTableRow)
            X = XStart
            For Col = StartPoint.X To Columns.Count - 1
                X = DrawCellEntry(theCS, theRow.Cell(Col), CType(Columns(Col), ACTableColumn), X, Y, g, DType, UseNumericThresholds)
                If X > Canvas.Width Then Exit For
            Next
            Y += RowHeight
            If Y > Canvas.Height Then Exit For
        Next

        ' Draw the locked key columns
        If LockedKeys > 0 Then
            ' Locked columns are painted after the scrolled cells, so they cover whatever scrolled
            ' under the left edge. Each column's cells are drawn before its header.
            X = 0
            For Col = 0 To LockedKeys - 1
                Y = HeaderHeight
                For Row = StartPoint.Y To Rows.Count - 1
                    theRow = CType(Rows(Row), ACTableRow)
                    DrawCellEntry(theCS, theRow.Cell(Col), CType(Columns(Col), ACTableColumn), X, Y, g, DType, UseNumericThresholds)
                    Y += RowHeight
                    If Y > Canvas.Height Then Exit For
                Next
                X = DrawColumnHeader(theCS, CType(Columns(Col), ACTableColumn), X, 0, g, DType, SingleHeader)
            Next
            ' Column 0's header and cells are painted once more at x 0, leaving the first key
            ' column on top.
            DrawColumnHeader(theCS, CType(Columns(0), ACTableColumn), 0, 0, g, DType, SingleHeader)
            Y = HeaderHeight
            For Row = StartPoint.Y To Rows.Count - 1
                theRow = CType(Rows(Row), ACTableRow)
                DrawCellEntry(theCS, theRow.Cell(0), CType(Columns(0), ACTableColumn), 0, Y, g, DType, UseNumericThresholds)
                Y += RowHeight
                If Y > Canvas.Height Then Exit For
            Next
        End If
        ACEnvironment.ReplaceImage(Canvas, theBitmap)
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the x position after the header. In Combined mode with SingleHeader and equal texts,
    ''' one box spans both widths; otherwise each requested side gets its own box. Text is centered:
    ''' with width 80 and text width 40 it starts at x + 22.
    ''' </summary>
    Private Function DrawColumnHeader(ByVal theCS As ACColorScheme, ByRef aCol As ACTableColumn, ByVal _X As Integer, ByVal _Y As Integer, ByRef g As System.Drawing.Graphics, ByVal DType As ACDrawing, ByVal SingleHeader As Boolean) As Integer
        Dim theRect As System.Drawing.Rectangle
        If DType = ACDrawing.Combined AndAlso SingleHeader AndAlso aCol.Text(Side.L) = aCol.Text(Side.R) Then
            ' One header across both sides
            theRect = New System.Drawing.Rectangle(_X, _Y, aCol.ColWidth(Side.L) + aCol.ColWidth(Side.R), HeaderHeight)
            g.FillRectangle(aCol.BackColorBrush(theCS, Side.L, SingleHeader), theRect)
            g.DrawRectangle(theCS.GetPen(ACColorScheme.PenIndex.CellGridLine), theRect)
            g.DrawString(aCol.Text(Side.L), aCol.Font(), aCol.ForeColorBrush(theCS, Side.L, SingleHeader), CSng(_X + 2 + (aCol.ColWidth(Side.L) + aCol.ColWidth(Side.R) - aCol.TextWidth(Side.L)) / 2), CSng(_Y + 2))
            _X += aCol.ColWidth(Side.L) + aCol.ColWidth(Side.R)
        Else
            If DType = ACDrawing.Combined OrElse DType = ACDrawing.LeftSide Then
                theRect = New System.Drawing.Rectangle(_X, _Y, aCol.ColWidth(Side.L), HeaderHeight)
                g.FillRectangle(aCol.BackColorBrush(theCS, Side.L, SingleHeader), theRect)
                g.DrawRectangle(theCS.GetPen(ACColorScheme.PenIndex.CellGridLine), theRect)
                g.DrawString(aCol.Text(Side.L), aCol.Font(), aCol.ForeColorBrush(theCS, Side.L, SingleHeader), CSng(_X + 2 + (aCol.ColWidth(Side.L) - aCol.TextWidth(Side.L)) / 2), CSng(_Y + 2))
                _X += aCol.ColWidth(Side.L)
            End If
            If DType = ACDrawing.Combined OrElse DType = ACDrawing.RightSide Then
                theRect = New System.Drawing.Rectangle(_X, _Y, aCol.ColWidth(Side.R), HeaderHeight)
                g.FillRectangle(aCol.BackColorBrush(theCS, Side.R, SingleHeader), theRect)
                g.DrawRectangle(theCS.GetPen(ACColorScheme.PenIndex.CellGridLine), theRect)
                g.DrawString(aCol.Text(Side.R), aCol.Font(), aCol.ForeColorBrush(theCS, Side.R, SingleHeader), CSng(_X + 2 + (aCol.ColWidth(Side.R) - aCol.TextWidth(Side.R)) / 2), CSng(_Y + 2))
                _X += aCol.ColWidth(Side.R)
            End If
        End If
        ' One pixel gap between column pairs in Combined mode; CalculateXStart adds the same
        ' pixel.
        If DType = ACDrawing.Combined Then _X += 1
        Return _X
    End Function

    ''' <summary>
    ''' Returns the x position after the cell. Numeric cells under thresholds use one color for both
    ''' sides, chosen from the percent difference under this table's range type, with a foreground
    ''' that GenerateForeColor derives from it. Other cells use their own per-side brushes.
    ''' </summary>
    Private Function DrawCellEntry(ByVal theCS As ACColorScheme, ByRef aCell As ACTableCell, ByRef aCol As ACTableColumn, ByVal _X As Integer, ByVal _Y As Integer, ByRef g As System.Drawing.Graphics, ByVal DType As ACDrawing, ByVal UseNumericThresholds As Boolean) As Integer
        Dim UseThreshold As Boolean = aCell.IsNumeric AndAlso UseNumericThresholds
        Dim BackBrush As System.Drawing.SolidBrush = Nothing
        Dim ForeBrush As System.Drawing.SolidBrush = Nothing
        Dim theRect As System.Drawing.Rectangle
        ' Numeric cells are colored by their threshold
        If UseThreshold Then
            BackBrush = New System.Drawing.SolidBrush(theCS.GetThresholdColor(aCell.PercentDifference(MyNumericRangeType)))
            ForeBrush = New System.Drawing.SolidBrush(ACColorScheme.GenerateForeColor(BackBrush.Color))
        End If
        If DType = ACDrawing.Combined OrElse DType = ACDrawing.LeftSide Then
            If Not UseThreshold Then
                BackBrush = CType(aCell.BackColorBrush(theCS, Side.L), System.Drawing.SolidBrush)
                ForeBrush = CType(aCell.ForeColorBrush(theCS, Side.L), System.Drawing.SolidBrush)
            End If
            theRect = New System.Drawing.Rectangle(_X, _Y, aCol.ColWidth(Side.L), RowHeight)
            g.FillRectangle(BackBrush, theRect)
            g.DrawRectangle(theCS.GetPen(ACColorScheme.PenIndex.CellGridLine), theRect)
            g.DrawString(aCell.Text(Side.L), aCell.Font(), ForeBrush, CSng(_X + 2), CSng(_Y + 2))
            _X += aCol.ColWidth(Side.L)
        End If
        If DType = ACDrawing.Combined OrElse DType = ACDrawing.RightSide Then
            If Not UseThreshold Then
                BackBrush = CType(aCell.BackColorBrush(theCS, Side.R), System.Drawing.SolidBrush)
                ForeBrush = CType(aCell.ForeColorBrush(theCS, Side.R), System.Drawing.SolidBrush)
            End If
            theRect = New System.Drawing.Rectangle(_X, _Y, aCol.ColWidth(Side.R), RowHeight)
            g.FillRectangle(BackBrush, theRect)
            g.DrawRectangle(theCS.GetPen(ACColorScheme.PenIndex.CellGridLine), theRect)
            g.DrawString(aCell.Text(Side.R), aCell.Font(), ForeBrush, CSng(_X + 2), CSng(_Y + 2))
            _X += aCol.ColWidth(Side.R)
        End If
        ' Only the threshold brushes created in this method are disposed here; the brushes
        ' obtained from the cell are left alone.
        If UseThreshold Then
            BackBrush.Dispose()
            ForeBrush.Dispose()
        End If
        If DType = ACDrawing.Combined Then _X += 1
        Return _X
    End Function

    ''' <summary>
    ''' Draws one horizontal line per changed row. When every row fits, the line sits at that row's
    ''' vertical center; otherwise rows are scaled over the canvas height.
    ''' </summary>
    Public Sub DrawDifferencePreview(ByVal Canvas As System.Windows.Forms.PictureBox, ByVal theCS As ACColorScheme)
        Dim XPoints() As Single
        Dim Y As Single
        Dim theBitmap As System.Drawing.Bitmap
        Dim g As System.Drawing.Graphics
        Dim thePen As System.Drawing.Pen
        Dim RowIndex As Integer
        Dim FitsCanvas As Boolean
        If Canvas.Width < 1 Then Return
        If Canvas.Height < 1 Then Return
        theBitmap = New System.Drawing.Bitmap(Canvas.Width, Canvas.Height)
        g = System.Drawing.Graphics.FromImage(theBitmap)
        g.Clear(Canvas.BackColor)
        ' The lines are inset 4 pixels from each side of the canvas.
        XPoints = New Single() {4, Canvas.Width - 5}
        thePen = theCS.GetPen(ACColorScheme.PenIndex.DifferencePreview)
        ' If all rows fit on the canvas, mark them at their row position, otherwise scale
        FitsCanvas = Canvas.Height > HeaderHeight + RowHeight * MyDataRows.Count
        For Each RowIndex In MyChangedRows
            If FitsCanvas Then
                ' Example: header 30, row height 16, row 3 gives 6 + 48 + 8 = 62.
                Y = IIf(HeaderHeight >= 24, HeaderHeight - 24, 0) + RowIndex * RowHeight + RowHeight \ 2
            Else
                ' Example: row 50 of 200 on a 402 pixel canvas gives 50 / 200 * 400 + 1 = 101.
                Y = CSng(RowIndex / MyDataRows.Count * (Canvas.Height - 2) + 1)
            End If
            g.DrawLine(thePen, XPoints(0), Y, XPoints(1), Y)
        Next
        ACEnvironment.ReplaceImage(Canvas, theBitmap)
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Sums the widths of the locked key columns for the drawing mode; Combined adds both sides
    ''' plus the 1 pixel gap. Example: a key with L 50 and R 60 gives 111. It stays 0 unless there
    ''' are more columns than locked keys.
    ''' </summary>
    Private Function CalculateXStart(ByVal DType As ACDrawing, ByVal LockedKeyCount As Integer) As Integer
        Dim Col As Integer
        Dim XStart As Integer = 0
        If LockedKeyCount > 0 AndAlso Columns.Count > LockedKeyCount Then
            Dim theColumn As ACTableColumn
            For Col = 0 To LockedKeyCount - 1
                theColumn = CType(Columns(Col), ACTableColumn)
                If DType = ACDrawing.Combined Then
                    XStart += theColumn.ColWidth(Side.L) + theColumn.ColWidth(Side.R) + 1
                ElseIf DType = ACDrawing.LeftSide Then
                    XStart += theColumn.ColWidth(Side.L)
                Else
                    XStart += theColumn.ColWidth(Side.R)
                End If
            Next
        End If
        Return XStart
    End Function
#End Region

#Region "Changed Rows Navigation Functions"
    ''' <summary>
    ''' Returns -1 when no changed row follows StartIndex.
    ''' </summary>
    Public Function NextChangedRow(ByVal StartIndex As Integer) As Integer
        ' Returns the next changed row that is greater than the start index, this is what you so when you want the next row from a given start row
        Return GetChangedIndex(StartIndex)
    End Function

    Public Function PrevChangedRow(ByVal StartIndex As Integer) As Integer
        ' Return the last changed row that is smaller than the start index
        Return GetChangedIndex(StartIndex, False)
    End Function

    ''' <summary>
    ''' Binary search over the ascending MyChangedRows list. An exact hit returns its neighbor, or
    ''' -1 at either end. Otherwise lo ends at the first larger entry and hi at the last smaller
    ''' one. Example: for {3,8,15} and start 10, next gives 15 and previous gives 8; start 20 with
    ''' next gives -1.
    ''' </summary>
    Private Function GetChangedIndex(ByVal StartIndex As Integer, Optional ByVal GetNextIndex As Boolean = True) As Integer
        ' With no changed rows, both directions return -1.
        If MyChangedRows.Count = 0 Then Return -1
        ' first check if the StartIndex is a value smaller the our first index if we want the next, or larger than our last if we want the previous
        If GetNextIndex Then If StartIndex < CInt(MyChangedRows(0)) Then Return CInt(MyChangedRows(0))
        If Not GetNextIndex Then If StartIndex > CInt(MyChangedRows(MyChangedRows.Count - 1)) Then Return CInt(MyChangedRows(MyChangedRows.Count - 1))
        ' Use a mini-binary sort to make sure we don't have to search every row to find the next row
        ' Values for sort
        Dim mid As Integer
        Dim lo As Integer = 0
        Dim hi As Integer = MyChangedRows.Count - 1
        Const INVALID As Integer = -1
        Dim FoundIndex As Integer = -1
        ' Sort until high values in sort process cross
        While lo <= hi
            ' calculate mid-point
            mid = (lo + hi) \ 2
            If MyChangedRows(mid) = StartIndex Then
                ' Exact match, see if we are looking for next or previous, then return next/previous if it exists
                If GetNextIndex Then
                    If mid + 1 < MyChangedRows.Count Then FoundIndex = CInt(MyChangedRows(mid + 1))
                ElseIf mid > 0 Then
                    FoundIndex = CInt(MyChangedRows(mid - 1))
                End If
                Return FoundIndex
            ElseIf (StartIndex < MyChangedRows(mid)) Then
                hi = mid - 1
            Else
                lo = mid + 1
            End If
        End While

        ' Index is a not an index in the list, locate the appropriate Index
        ' Return either the index prior to, or after the missing index depending on what direction we serch
        If GetNextIndex Then
            If lo > INVALID AndAlso lo < MyChangedRows.Count Then FoundIndex = CInt(MyChangedRows(lo))
        ElseIf hi > INVALID AndAlso hi < MyChangedRows.Count Then
            FoundIndex = CInt(MyChangedRows(hi))
        End If
        Return FoundIndex
    End Function
#End Region

#Region "Compare Table Update Methods"
#Region "Properties/Functions to track files"

    Public ReadOnly Property LeftFileName() As String
        Get
            Return MyFileNames(0)
        End Get
    End Property

    Public ReadOnly Property RightFileName() As String
        Get
            Return MyFileNames(1)
        End Get
    End Property

    ''' <summary>
    ''' Which is used directly as an array index into MyLastWriteTime.
    ''' </summary>
    Public Function LastWriteTime(ByVal Which As Side) As Date
        Return MyLastWriteTime(Which)
    End Function

    ''' <summary>
    ''' Overload that stores a time, so a caller can set the baseline VerifyLastFileWriteTimes
    ''' compares against.
    ''' </summary>
    Public Sub LastWriteTime(ByVal t As Date, ByVal Which As Side)
        MyLastWriteTime(Which) = t
    End Sub

    ''' <summary>
    ''' This text is also the sort key used by CompareTo.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return (MyFileNames(0) & " - " & MyFileNames(1))
    End Function
#End Region

#Region "Ordering Function"
    ''' <summary>
    ''' obj must be an ACTable, or CType throws. Lowercasing both strings makes the ordering ignore
    ''' case.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        If ToString.ToLower = CType(obj, ACTable).ToString.ToLower Then Return 0
        If ToString.ToLower < CType(obj, ACTable).ToString.ToLower Then Return -1 Else Return 1
    End Function
#End Region

#Region "Change File Encoding Subs"
    ''' <summary>
    ''' Replaces one side's file and records its write time, or MinValue if it is missing, then
    ''' clears the table. Rebuilding is left to a later call such as RecompareForFileChange.
    ''' </summary>
    Public Sub ResetCompareTable(ByVal theFileName As String, ByVal Which As Side)
        MyFileNames(Which) = theFileName
        If IO.File.Exists(theFileName) Then
            MyLastWriteTime(Which) = IO.File.GetLastWriteTime(theFileName)
        Else
            MyLastWriteTime(Which) = Date.MinValue
        End If
        ResetCompareTable()
    End Sub

    ''' <summary>
    ''' Stops repeated resets from redoing work until ProcessFilesAndBuildCompareTable clears the
    ''' flag.
    ''' </summary>
    Private MyResetFlag As Boolean = False
    Public Sub ResetCompareTable()
        If Not MyResetFlag Then
            MyResetFlag = True
            ' Clear data table
            Clear()
            ' Reset Flags to first compare state
            MyLinesRead = 0
            MyCurLine = 0
            MyHeights(0) = -1
            MyHeights(1) = -1
            MyDataFile = Nothing
            ' The schema is dropped so the next RecompareForFileChange loads it fresh for the
            ' possibly new file type.
            MyFileSchema = Nothing
            MyOKToToggleNormalized = True
            ' With the lists empty, an options rebuild adds key index 2 again, and a normalized
            ' rebuild refills them from the schema.
            MyFinalKeyFieldIndexes(0).Clear()
            MyFinalKeyFieldIndexes(1).Clear()
        End If
    End Sub

    ' Resets all dara/flags to original compare state
    Private Sub Clear()
        ' Leaves the schema, flags and key indexes alone, so ToggleNormalizedView can rebuild with
        ' the same settings.
        MyDataRows.Clear()
        MyColumns.Clear()
        MyChangedRows.Clear()
        MyLinesRead = 0
        MyCurLine = 0
        MyHeights(0) = -1
        MyHeights(1) = -1
    End Sub

#End Region

#Region "File Update Compare Functions"
    ''' <summary>
    ''' Returns False as soon as an existing file's write time differs from the recorded one.
    ''' Missing files count as unchanged; for example, a file deleted after the compare still gives
    ''' True.
    ''' </summary>
    Public Function VerifyLastFileWriteTimes() As Boolean
        If IO.File.Exists(MyFileNames(0)) Then
            If Date.Compare(MyLastWriteTime(0), IO.File.GetLastWriteTime(MyFileNames(0))) <> 0 Then
                Return False
            End If
        End If
        If IO.File.Exists(MyFileNames(1)) Then
            If Date.Compare(MyLastWriteTime(1), IO.File.GetLastWriteTime(MyFileNames(1))) <> 0 Then
                Return False
            End If
        End If
        Return True
    End Function
#End Region
#End Region

End Class

End Namespace
