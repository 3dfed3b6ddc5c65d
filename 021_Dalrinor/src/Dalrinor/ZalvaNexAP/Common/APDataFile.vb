' Holds one in-memory table of named, optionally typed columns that is filled from a delimited
' file and can be written back out as tab-separated text. The read hooks form a chain that must
' run in order: OnBeginRead builds a case-insensitive name-to-column map, ReadHeaders turns the
' header row into per-position lookups through that map, and ReadLine places each non-empty field
' into the table. Finishing a read commits the table's changes, and aborting one rolls them back.
' Callers read cells through typed getters that fall back to a default, or walk one column with
' ColumnRowEnumerator, whose behavior a pluggable EnumeratorHelper can alter.
Imports System
Imports System.Collections
Imports System.Data
Imports System.IO
Imports System.Text

Namespace Dalrinor.ZalvaNexAP.Common
Public Class APDataFile
    Inherits ModelDataFile

    ''' <summary>
    ''' Maps a column value to the value an expanding enumerator yields on its repeated pass over a
    ''' row; ExpandValueCount is the stock one.
    ''' </summary>
    Public Delegate Function ExpandValueHandler( _
        ByVal value As Object) As Object

    ''' <summary>
    ''' A DataSet with a single table, built in the constructor; every member works on Tables(0),
    ''' and the DataSet itself is the lock object returned by SyncRoot and taken by Write.
    ''' </summary>
    Private itsData As DataSet

    ''' <summary>
    ''' Case-insensitive sorted map from column name to its position in the table, built on the
    ''' first read and reused by later reads.
    ''' </summary>
    Private itsActualColumnInfo As SortedList
    ''' <summary>
    ''' For each header field, by position, the sorted-list index of its name in
    ''' itsActualColumnInfo, or -1 when the name matches no column; refilled on every read.
    ''' </summary>
    Private itsColumnNameIndexes As ArrayList

    ''' <summary>
    ''' Overloads without a file name pass an empty name to the main constructor, and overloads
    ''' without types leave every column typed as Object.
    ''' </summary>
    Public Sub New( _
        ByVal theModel As APModel, _
        ByVal columnNames() As String, _
        ByVal delimiters() As Char, _
        Optional ByVal commentChar As Char = "~"c, _
        Optional ByVal autoRead As Boolean = True)
        Me.New( _
            theModel, _
            String.Empty, _
            columnNames, _
            Nothing, _
            delimiters, _
            commentChar, _
            autoRead)
    End Sub
    Public Sub New( _
        ByVal theModel As APModel, _
        ByVal columnNames() As String, _
        ByVal columnTypes() As Type, _
        ByVal delimiters() As Char, _
        Optional ByVal commentChar As Char = "~"c, _
        Optional ByVal autoRead As Boolean = True)
        Me.New( _
            theModel, _
            String.Empty, _
            columnNames, _
            columnTypes, _
            delimiters, _
            commentChar, _
            autoRead)
    End Sub
    Public Sub New( _
        ByVal theModel As APModel, _
        ByVal fileName As String, _
        ByVal columnNames() As String, _
        ByVal delimiters() As Char, _
        Optional ByVal commentChar As Char = "~"c, _
        Optional ByVal autoRead As Boolean = True)
        Me.New( _
            theModel, _
            fileName, _
            columnNames, _
            Nothing, _
            delimiters, _
            commentChar, _
            autoRead)
    End Sub
    Public Sub New( _
        ByVal theModel As APModel, _
        ByVal fileName As String, _
        ByVal columnNames() As String, _
        ByVal columnTypes() As Type, _
        ByVal delimiters() As Char, _
        Optional ByVal commentChar As Char = "~"c, _
        Optional ByVal autoRead As Boolean = True)
        MyBase.New( _
            theModel, _
            fileName, _
            delimiters, _
            commentChar, _
            autoRead)
        Dim data As DataTable = New DataTable
        Dim columnName As String
        Dim columnType As Type

        Dim i As Integer

        ' When columnTypes is given it is read by the same index as columnNames, so it needs at
        ' least as many entries; a repeated column name makes Columns.Add throw.
        For i = 0 To columnNames.Length - 1
            columnName = columnNames(i)
            If Not IsNothing(columnTypes) Then
                columnType = columnTypes(i)
            Else
                columnType = GetType(Object)
            End If
            data.Columns.Add(columnName, columnType)
        Next

        itsData = New DataSet
        itsData.Tables.Add(data)
    End Sub

    Public Overrides ReadOnly Property HasData() As Boolean
        Get
            Return (itsData.Tables(0).Rows.Count > 0)
        End Get
    End Property

    ''' <summary>
    ''' True because Write always emits a row of column names before the data.
    ''' </summary>
    Public Overrides ReadOnly Property UsesHeader() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property SyncRoot() As Object
        Get
            Return itsData
        End Get
    End Property

    Public Sub Write()
        Write(FileName)
    End Sub
    Public Sub Write(ByVal fileName As String)
        ' Locking the DataSet, which SyncRoot also returns, keeps other holders of that lock from
        ' changing the table while it is written.
        SyncLock itsData
            Dim theTable As DataTable = itsData.Tables(0)
            Dim sw As StreamWriter = Nothing
            Dim sb As StringBuilder = New StringBuilder
            Dim add As Boolean

            Try
                ' Overwrites the file as little-endian UTF-16 with a byte-order mark; fields are
                ' always tab-separated, whatever delimiters this file was built with.
                sw = New StreamWriter(fileName, False, New UnicodeEncoding(False, True))

                ' Write the column names
                add = True
                ' The add flag puts a tab before every name but the first, so columns A, B and C
                ' give A, tab, B, tab, C with no trailing tab.
                For Each theColumn As DataColumn In theTable.Columns
                    If Not add Then
                        sb.Append(vbTab)
                    Else
                        add = False
                    End If
                    sb.Append(theColumn.ColumnName)
                Next
                sw.WriteLine(sb)

                ' Write the data
                For Each theRow As DataRow In theTable.Rows
                    add = True
                    ' One builder is reused for every row by emptying it first.
                    sb.Remove(0, sb.Length)
                    For Each o As Object In theRow.ItemArray
                        If Not add Then
                            sb.Append(vbTab)
                        Else
                            add = False
                        End If
                        ' Nothing and DBNull become an empty field, so each row still has one
                        ' field per column.
                        If (Not IsNothing(o)) AndAlso (Not TypeOf (o) Is DBNull) Then
                            sb.Append(o.ToString)
                        End If
                    Next
                    sw.WriteLine(sb)
                Next

                sw.Flush()

                ' Only reached when every row was written, so a failed write leaves FileName
                ' unchanged.
                Me.SetFileName(fileName)
            Finally
                ' Closing in Finally releases the file even when writing throws.
                If (Not IsNothing(sw)) Then
                    sw.Flush()
                    sw.Close()
                End If
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Names come back in table column order, which is the order they were passed to the
    ''' constructor.
    ''' </summary>
    Public Function GetColumnNames() As String()
        Dim theColumns As DataColumnCollection = itsData.Tables(0).Columns
        Dim columnNames(theColumns.Count - 1) As String
        Dim i As Integer

        For i = 0 To theColumns.Count - 1
            columnNames(i) = theColumns.Item(i).ColumnName
        Next
        Return columnNames
    End Function
    Public Function GetColumnName(ByVal columnIndex As Integer) As String
        Dim theTable As DataTable = itsData.Tables(0)

        Return theTable.Columns.Item(columnIndex).ColumnName
    End Function

    ''' <summary>
    ''' Removes all rows but keeps the columns.
    ''' </summary>
    Public Overrides Sub Clear()
        itsData.Tables(0).Rows.Clear()
    End Sub

    ''' <summary>
    ''' When the model has a field translator for this file type, each header name is first replaced
    ''' in place by its standard name. Each name is then looked up case-insensitively; IndexOfKey
    ''' gives the name's position in the sorted key list, not its column index, and ReadLine
    ''' resolves that later. Unknown names store -1, so their fields are skipped.
    ''' </summary>
    Protected Overrides Sub ReadHeaders( _
        ByVal fields() As String)
        Dim fieldCount As Integer = 0
        Dim translator As APFieldTrans = Model.GetFieldTranslations(myFileType)

        If (Not IsNothing(translator)) Then
            For Each colName As String In fields
                fields(fieldCount) = translator.GetStdField(colName)
                fieldCount += 1
            Next
            fieldCount = 0
        End If

        ' Example: columns Part, Qty and Area sort as Area, Part, Qty, so the header "qty" stores
        ' 2 here.
        For Each colName As String In fields
            itsColumnNameIndexes.Add(itsActualColumnInfo.IndexOfKey(colName))
            fieldCount += 1
        Next
    End Sub
    ''' <summary>
    ''' Each field is matched to its header by position, and empty fields or fields under unknown
    ''' headers leave the cell as DBNull. The sorted-list index from ReadHeaders is turned back into
    ''' a column index through GetValueList; in the Part, Qty, Area example, index 2 gives Qty's
    ''' stored value 1. SetValue adds rows as needed, and a field that cannot be stored, such as
    ''' text in a numeric column, is dropped without an error.
    ''' </summary>
    Protected Overrides Sub ReadLine( _
        ByVal rowIndex As Integer, _
        ByVal fields() As String)
        Dim fieldCount As Integer
        Dim colIndex As Integer

        For fieldCount = 0 To fields.Length - 1
            colIndex = CType(itsColumnNameIndexes.Item(fieldCount), Integer)
            If (colIndex > -1) AndAlso (fields(fieldCount).Length > 0) Then
                Try
                    colIndex = CType(itsActualColumnInfo.GetValueList()(colIndex), Integer)
                    SetValue(colIndex, rowIndex, fields(fieldCount))
                Catch e As Exception
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' The name map is built from the current columns only on the first read. Later reads keep it
    ''' and only clear the header indexes, which ReadHeaders refills; the base class's handling runs
    ''' afterwards.
    ''' </summary>
    Protected Overrides Sub OnBeginRead( _
        ByVal e As EventArgs)
        Dim actualColumnIndex As Integer = 0

        If (itsActualColumnInfo Is Nothing) Then
            Dim comparer As IComparer = New CaseInsensitiveComparer

            itsActualColumnInfo = New SortedList(comparer)
            itsColumnNameIndexes = New ArrayList

            For Each columnName As String In GetColumnNames()
                itsActualColumnInfo.Item(columnName) = actualColumnIndex
                actualColumnIndex += 1
            Next
        Else
            itsColumnNameIndexes.Clear()
        End If

        MyBase.OnBeginRead(e)
    End Sub

    ''' <summary>
    ''' RejectChanges undoes everything since the last AcceptChanges, so rows that an aborted read
    ''' added or changed are rolled back.
    ''' </summary>
    Protected Overrides Sub OnAbortRead( _
        ByVal e As System.EventArgs)
        itsData.RejectChanges()
        MyBase.OnAbortRead(e)
    End Sub
    ''' <summary>
    ''' Commits the read, making the loaded rows the state that a later aborted read returns to.
    ''' </summary>
    Protected Overrides Sub OnFinishRead( _
        ByVal e As System.EventArgs)
        itsData.AcceptChanges()
        MyBase.OnFinishRead(e)
    End Sub

    ''' <summary>
    ''' Enumerates the non-empty values of one column and skips repeats when uniqueItems is True; a
    ''' helper can hold the enumerator on a row, reject rows or alter values.
    ''' </summary>
    Public Overloads Function GetEnumerator( _
        ByVal columnName As String, _
        Optional ByVal uniqueItems As Boolean = True, _
        Optional ByVal helper As EnumeratorHelper = Nothing) As IEnumerator
        RefreshIfApplicable()

        Return New ColumnRowEnumerator(columnName, uniqueItems, itsData.Tables(0), helper)
    End Function
    Public Overloads Function GetEnumerator( _
        ByVal columnIndex As Integer, _
        Optional ByVal uniqueItems As Boolean = True, _
        Optional ByVal helper As EnumeratorHelper = Nothing) As IEnumerator
        Return GetEnumerator(GetColumnName(columnIndex), uniqueItems, helper)
    End Function
    ''' <summary>
    ''' Uses ExpandValueCount, so each row whose condition column has a value is yielded twice: once
    ''' plain, then as the value followed by "_&lt;#&gt;".
    ''' </summary>
    Protected Overloads Function GetExpandingEnumerator( _
        ByVal columnName As String, _
        ByVal conditionColumnName As String, _
        Optional ByVal uniqueItems As Boolean = True) As IEnumerator
        Return GetExpandingEnumerator(columnName, conditionColumnName, AddressOf ExpandValueCount, uniqueItems)
    End Function
    Public Overloads Function GetExpandingEnumerator( _
        ByVal columnIndex As Integer, _
        ByVal conditionColumnIndex As Integer, _
        Optional ByVal uniqueItems As Boolean = True) As IEnumerator
        Return GetExpandingEnumerator(GetColumnName(columnIndex), GetColumnName(conditionColumnIndex), AddressOf ExpandValueCount, uniqueItems)
    End Function
    Public Overloads Function GetExpandingEnumerator( _
        ByVal columnName As String, _
        ByVal conditionColumnName As String, _
        ByVal expander As ExpandValueHandler, _
        Optional ByVal uniqueItems As Boolean = True) As IEnumerator
        Return GetEnumerator(columnName, uniqueItems, New ColumnRowExpandingEnumeratorHelper(conditionColumnName, expander))
    End Function
    ''' <summary>
    ''' Yields only rows whose condition column is not empty.
    ''' </summary>
    Protected Overloads Function GetConditionalEnumerator( _
        ByVal columnName As String, _
        ByVal conditionColumnName As String, _
        Optional ByVal uniqueItems As Boolean = True) As IEnumerator
        Return GetEnumerator(columnName, uniqueItems, New ConditionalColumnRowEnumeratorHelper(conditionColumnName))
    End Function
    Protected Overloads Function GetConditionalEnumerator( _
        ByVal columnIndex As Integer, _
        ByVal conditionColumnIndex As Integer, _
        Optional ByVal uniqueItems As Boolean = True) As IEnumerator
        Return GetConditionalEnumerator(GetColumnName(columnIndex), GetColumnName(conditionColumnIndex), uniqueItems)
    End Function

    ''' <summary>
    ''' Example: "P7" becomes "P7_&lt;#&gt;", and a Nothing value gives "_&lt;#&gt;".
    ''' </summary>
    Public Shared Function ExpandValueCount(ByVal value As Object) As Object
        Return String.Format("{0}_<#>", value)
    End Function

    ''' <summary>
    ''' Overloads without a row index write row 0, creating it if the table is empty.
    ''' </summary>
    Public Sub SetValue( _
        ByVal columnName As String, _
        ByVal value As Object)
        SetValue(columnName, 0, value)
    End Sub
    Public Sub SetValue( _
        ByVal columnIndex As Integer, _
        ByVal value As Object)
        SetValue(columnIndex, 0, value)
    End Sub
    ''' <summary>
    ''' A row index at or past the end appends blank rows until that row exists; with 2 rows and
    ''' index 4, three rows are added. The column name must exist in the table.
    ''' </summary>
    Public Sub SetValue( _
        ByVal columnName As String, _
        ByVal rowIndex As Integer, _
        ByVal value As Object)
        Dim theTable As DataTable = itsData.Tables(0)

        While (rowIndex < 0) OrElse (rowIndex >= theTable.Rows.Count)
            theTable.Rows.Add(theTable.NewRow)
        End While

        theTable.Rows(rowIndex).Item(columnName) = value
    End Sub
    Public Sub SetValue( _
        ByVal columnIndex As Integer, _
        ByVal rowIndex As Integer, _
        ByVal value As Object)
        Dim theTable As DataTable = itsData.Tables(0)

        While (rowIndex < 0) OrElse (rowIndex >= theTable.Rows.Count)
            theTable.Rows.Add(theTable.NewRow)
        End While

        theTable.Rows(rowIndex).Item(columnIndex) = value
    End Sub

    ''' <summary>
    ''' False for a row past the end or for a DBNull cell; unlike SetValue, it never adds rows.
    ''' </summary>
    Public Function HasValue( _
        ByVal columnName As String, _
        Optional ByVal rowIndex As Integer = 0) As Boolean
        RefreshIfApplicable()

        Dim theTable As DataTable = itsData.Tables(0)

        Return ((theTable.Rows.Count > rowIndex) AndAlso (Not (TypeOf theTable.Rows(rowIndex).Item(columnName) Is DBNull)))
    End Function
    Public Function HasValue( _
        ByVal columnIndex As Integer, _
        Optional ByVal rowIndex As Integer = 0) As Boolean
        RefreshIfApplicable()

        Dim theTable As DataTable = itsData.Tables(0)

        Return ((theTable.Rows.Count > rowIndex) AndAlso (Not (TypeOf theTable.Rows(rowIndex).Item(columnIndex) Is DBNull)))
    End Function

    ''' <summary>
    ''' Returns Nothing instead of DBNull when the cell is empty or the row does not exist.
    ''' </summary>
    Public Function GetValue( _
        ByVal columnName As String, _
        Optional ByVal rowIndex As Integer = 0) As Object
        Dim value As Object = Nothing

        If (HasValue(columnName, rowIndex)) Then
            value = itsData.Tables(0).Rows(rowIndex).Item(columnName)
        End If

        Return value
    End Function
    Public Function GetValue( _
        ByVal columnIndex As Integer, _
        Optional ByVal rowIndex As Integer = 0) As Object
        Dim value As Object = Nothing

        If (HasValue(columnIndex, rowIndex)) Then
            value = itsData.Tables(0).Rows(rowIndex).Item(columnIndex)
        End If

        Return value
    End Function
    ''' <summary>
    ''' The typed getters return the default when the cell is missing or empty, or when the Visual
    ''' Basic conversion throws; GetInteger over "12" gives 12, and over "abc" it gives the default.
    ''' </summary>
    Protected Function GetBoolean( _
        ByVal columnIndex As Integer, _
        Optional ByVal [default] As Boolean = False, _
        Optional ByVal rowIndex As Integer = 0) As Boolean
        Dim value As Boolean = [default]

        If (HasValue(columnIndex, rowIndex)) Then
            Try
                Dim v As Object = GetValue(columnIndex, rowIndex)
                value = CType(v, Boolean)
            Catch ex As Exception
            End Try
        End If

        Return value
    End Function
    Protected Function GetBoolean( _
        ByVal columnName As String, _
        Optional ByVal [default] As Boolean = False, _
        Optional ByVal rowIndex As Integer = 0) As Boolean
        Dim value As Boolean = [default]

        If (HasValue(columnName, rowIndex)) Then
            Try
                Dim v As Object = GetValue(columnName, rowIndex)
                value = CType(v, Boolean)
            Catch ex As Exception
            End Try
        End If

        Return value
    End Function
    Protected Function GetInteger( _
        ByVal columnIndex As Integer, _
        Optional ByVal [default] As Integer = 0, _
        Optional ByVal rowIndex As Integer = 0) As Integer
        Dim value As Integer = [default]

        If (HasValue(columnIndex, rowIndex)) Then
            Try
                Dim v As Object = GetValue(columnIndex, rowIndex)
                value = CType(v, Integer)
            Catch ex As Exception
            End Try
        End If

        Return value
    End Function
    Protected Function GetInteger( _
        ByVal columnName As String, _
        Optional ByVal [default] As Integer = 0, _
        Optional ByVal rowIndex As Integer = 0) As Integer
        Dim value As Integer = [default]

        If (HasValue(columnName, rowIndex)) Then
            Try
                Dim v As Object = GetValue(columnName, rowIndex)
                value = CType(v, Integer)
            Catch ex As Exception
            End Try
        End If

        Return value
    End Function
    Protected Function GetDouble( _
        ByVal columnIndex As Integer, _
        Optional ByVal [default] As Double = 0.0, _
        Optional ByVal rowIndex As Integer = 0) As Double
        Dim value As Double = [default]

        If (HasValue(columnIndex, rowIndex)) Then
            Try
                Dim v As Object = GetValue(columnIndex, rowIndex)
                value = CType(v, Double)
            Catch ex As Exception
            End Try
        End If

        Return value
    End Function
    Protected Function GetDouble( _
        ByVal columnName As String, _
        Optional ByVal [default] As Double = 0.0, _
        Optional ByVal rowIndex As Integer = 0) As Double
        Dim value As Double = [default]

        If (HasValue(columnName, rowIndex)) Then
            Try
                Dim v As Object = GetValue(columnName, rowIndex)
                value = CType(v, Double)
            Catch ex As Exception
            End Try
        End If

        Return value
    End Function
    ''' <summary>
    ''' These overloads use an empty string as the default.
    ''' </summary>
    Protected Function GetString( _
        ByVal columnIndex As Integer, _
        Optional ByVal rowIndex As Integer = 0) As String
        Return GetString(columnIndex, String.Empty, rowIndex)
    End Function
    Protected Function GetString( _
        ByVal columnName As String, _
        Optional ByVal rowIndex As Integer = 0) As String
        Return GetString(columnName, String.Empty, rowIndex)
    End Function
    ''' <summary>
    ''' CType to String also turns non-string values, such as numbers, into their text.
    ''' </summary>
    Protected Function GetString( _
        ByVal columnIndex As Integer, _
        ByVal [default] As String, _
        Optional ByVal rowIndex As Integer = 0) As String
        Dim value As String = [default]

        If (HasValue(columnIndex, rowIndex)) Then
            Try
                Dim v As Object = GetValue(columnIndex, rowIndex)
                value = CType(v, String)
            Catch ex As Exception
            End Try
        End If

        Return value
    End Function
    Protected Function GetString( _
        ByVal columnName As String, _
        ByVal [default] As String, _
        Optional ByVal rowIndex As Integer = 0) As String
        Dim value As String = [default]

        If (HasValue(columnName, rowIndex)) Then
            Try
                Dim v As Object = GetValue(columnName, rowIndex)
                value = CType(v, String)
            Catch ex As Exception
            End Try
        End If

        Return value
    End Function
    Protected Function GetDateTime( _
        ByVal columnIndex As Integer, _
        ByVal [default] As DateTime, _
        Optional ByVal rowIndex As Integer = 0) As DateTime
        Dim value As DateTime = [default]

        If (HasValue(columnIndex, rowIndex)) Then
            Try
                Dim v As Object = GetValue(columnIndex, rowIndex)
                value = CType(v, DateTime)
            Catch ex As Exception
            End Try
        End If

        Return value
    End Function
    Protected Function GetDateTime( _
        ByVal columnName As String, _
        ByVal [default] As DateTime, _
        Optional ByVal rowIndex As Integer = 0) As DateTime
        Dim value As DateTime = [default]

        If (HasValue(columnName, rowIndex)) Then
            Try
                Dim v As Object = GetValue(columnName, rowIndex)
                value = CType(v, DateTime)
            Catch ex As Exception
            End Try
        End If

        Return value
    End Function

    ''' <summary>
    ''' Base for the hooks that ColumnRowEnumerator calls on each step: ShouldMoveNext decides
    ''' whether to advance at all, ValidMoveNext can reject the row just found, and GetCurrent can
    ''' change the value Current returns. The defaults accept every row and return values unchanged.
    ''' A helper is tied to an enumerator when that enumerator is constructed.
    ''' </summary>
    Public MustInherit Class EnumeratorHelper
        Private itsColumnRowEnumerator As APDataFile.ColumnRowEnumerator

        Public Sub New()
        End Sub

        ''' <summary>
        ''' -1 while unlinked or before the first MoveNext.
        ''' </summary>
        Public ReadOnly Property RowIndex() As Integer
            Get
                Dim index As Integer = -1
                If (Not IsNothing(itsColumnRowEnumerator)) Then
                    index = itsColumnRowEnumerator.RowIndex
                End If
                Return index
            End Get
        End Property
        ''' <summary>
        ''' Reads a cell of the enumerator's current row with DBNull mapped to Nothing, so
        ''' subclasses can test for an empty cell with IsNothing.
        ''' </summary>
        Default Public ReadOnly Property CellValue( _
            ByVal columnName As String) As Object
            Get
                Dim value As Object = Nothing
                If (Not IsNothing(itsColumnRowEnumerator)) AndAlso (Not IsNothing(itsColumnRowEnumerator.CurrentRow)) Then
                    value = itsColumnRowEnumerator.CurrentRow(columnName)
                    If (TypeOf value Is DBNull) Then
                        value = Nothing
                    End If
                End If
                Return value
            End Get
        End Property
        Default Public ReadOnly Property CellValue( _
            ByVal columnIndex As Integer) As Object
            Get
                Dim value As Object = Nothing
                If (Not IsNothing(itsColumnRowEnumerator)) AndAlso (Not IsNothing(itsColumnRowEnumerator.CurrentRow)) Then
                    value = itsColumnRowEnumerator.CurrentRow(columnIndex)
                    If (TypeOf value Is DBNull) Then
                        value = Nothing
                    End If
                End If
                Return value
            End Get
        End Property
        ''' <summary>
        ''' True while unlinked, matching the default of GetEnumerator.
        ''' </summary>
        Public ReadOnly Property UniqueItems() As Boolean
            Get
                Dim isUnique As Boolean = True
                If (Not IsNothing(itsColumnRowEnumerator)) Then
                    isUnique = itsColumnRowEnumerator.UniqueItems
                End If
                Return isUnique
            End Get
        End Property

        ''' <summary>
        ''' Setting the link resets the helper, so no state from an earlier pass carries over.
        ''' </summary>
        Friend Property ColumnRowEnumerator() As APDataFile.ColumnRowEnumerator
            Get
                Return itsColumnRowEnumerator
            End Get
            Set(ByVal Value As APDataFile.ColumnRowEnumerator)
                itsColumnRowEnumerator = Value
                Me.Reset()
            End Set
        End Property

        Public Overridable Function ShouldMoveNext() As Boolean
            Return True
        End Function
        Public Overridable Function ValidMoveNext() As Boolean
            Return True
        End Function
        Public Overridable Function GetCurrent(ByVal value As Object) As Object
            Return value
        End Function
        Public Overridable Sub Reset()
        End Sub
    End Class

    ''' <summary>
    ''' Makes each row whose condition column has a value appear twice: first with its plain value,
    ''' then with the expander's result.
    ''' </summary>
    Public Class ColumnRowExpandingEnumeratorHelper
        Inherits EnumeratorHelper

        Private itsConditionColumnName As String
        ''' <summary>
        ''' True while the current row is due to be yielded again in expanded form.
        ''' </summary>
        Private itsExpandFlag As Boolean = False
        Private itsExpander As ExpandValueHandler

        Public Sub New( _
            ByVal conditionColumnName As String, _
            ByVal expander As ExpandValueHandler)
            MyBase.New()

            itsConditionColumnName = conditionColumnName
            itsExpander = expander
        End Sub

        Public ReadOnly Property ConditionColumnName() As String
            Get
                Return itsConditionColumnName
            End Get
        End Property

        ''' <summary>
        ''' Trace with row 0 = A (no condition value) and row 1 = B (condition set): before any row
        ''' it advances to A. On A the condition is empty, so it advances to B. On B the condition
        ''' is set, so it sets the flag and returns False; MoveNext stays on B, still reports True,
        ''' and Current gives the expanded B. The next call sees the flag, clears it and advances
        ''' past the end.
        ''' </summary>
        Public Overrides Function ShouldMoveNext() As Boolean
            Dim moveNext As Boolean = False
            Dim conditionValue As Object

            If (RowIndex < 0) OrElse (itsExpandFlag) Then
                moveNext = True
                itsExpandFlag = False
            ElseIf (Not itsExpandFlag) Then
                conditionValue = CellValue(itsConditionColumnName)
                itsExpandFlag = (Not IsNothing(conditionValue))
                If (Not itsExpandFlag) Then
                    moveNext = True
                End If
            End If

            Return moveNext
        End Function
        ''' <summary>
        ''' Applies the expander only during the repeat pass that ShouldMoveNext set up.
        ''' </summary>
        Public Overrides Function GetCurrent(ByVal value As Object) As Object
            Dim currentValue As Object = value

            If (itsExpandFlag) Then
                currentValue = itsExpander.Invoke(currentValue)
            End If

            Return currentValue
        End Function
        Public Overrides Sub Reset()
            itsExpandFlag = False
        End Sub
    End Class

    ''' <summary>
    ''' Skips rows whose condition column is empty; a skipped value is not recorded as seen, so a
    ''' later row with the same value can still be yielded.
    ''' </summary>
    Public Class ConditionalColumnRowEnumeratorHelper
        Inherits EnumeratorHelper

        Private itsConditionColumnName As String

        Public Sub New( _
            ByVal conditionColumnName As String)
            itsConditionColumnName = conditionColumnName
        End Sub

        Public ReadOnly Property ConditionColumnName() As String
            Get
                Return itsConditionColumnName
            End Get
        End Property

        Public Overrides Function ValidMoveNext() As Boolean
            Return Not IsNothing(CellValue(itsConditionColumnName))
        End Function
    End Class

    ''' <summary>
    ''' Walks the rows of a DataTable and yields one column's value per step. It skips DBNull cells
    ''' and, when uniqueItems is set, values already yielded. The constructor links the helper back
    ''' to this enumerator.
    ''' </summary>
    Friend Class ColumnRowEnumerator
        Implements IEnumerator

        Private itsColumnName As String
        Private itsRowEnumerator As IEnumerator = Nothing
        Private itsRowIndex As Integer = -1
        Private itsUniqueItemList As ArrayList
        Private itsHelper As EnumeratorHelper

        Public Sub New( _
            ByVal columnName As String, _
            ByVal uniqueItems As Boolean, _
            ByVal table As DataTable, _
            Optional ByVal helper As EnumeratorHelper = Nothing)
            Me.New(columnName, uniqueItems, table.Rows.GetEnumerator, helper)
        End Sub
        Public Sub New( _
            ByVal columnName As String, _
            ByVal uniqueItems As Boolean, _
            ByVal rowEnumerator As IEnumerator, _
            Optional ByVal helper As EnumeratorHelper = Nothing)
            itsColumnName = columnName
            itsRowEnumerator = rowEnumerator
            itsHelper = helper

            If (uniqueItems) Then
                itsUniqueItemList = New ArrayList
            End If

            If (Not IsNothing(itsHelper)) Then
                itsHelper.ColumnRowEnumerator = Me
            End If
        End Sub

        Public Overridable ReadOnly Property Current() As Object Implements IEnumerator.Current
            Get
                ' Meaningful only after a MoveNext that returned True; the helper may replace the
                ' raw cell value.
                Dim currentValue As Object = CurrentRow(itsColumnName)

                If (Not IsNothing(itsHelper)) Then
                    currentValue = itsHelper.GetCurrent(currentValue)
                End If

                Return currentValue
            End Get
        End Property

        Public ReadOnly Property ColumnName() As String
            Get
                Return itsColumnName
            End Get
        End Property
        Public ReadOnly Property CurrentRow() As DataRow
            Get
                Return itsRowEnumerator.Current
            End Get
        End Property
        Public ReadOnly Property RowIndex() As Integer
            Get
                Return itsRowIndex
            End Get
        End Property
        Public ReadOnly Property UniqueItems() As Boolean
            Get
                ' Uniqueness is encoded as whether the seen-value list exists.
                Return (Not IsNothing(itsUniqueItemList))
            End Get
        End Property

        ''' <summary>
        ''' When the helper says not to advance, the method stays on the current row and still
        ''' returns True, because validMoveNext starts as True. Otherwise it reads rows until it
        ''' finds a non-DBNull value that has not been seen; if the helper rejects that row, the
        ''' search continues from the next row. A value counts as seen only once it is accepted, and
        ''' the method returns False when the rows run out.
        ''' </summary>
        Public Overridable Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            Dim value As Object = Nothing
            Dim validMoveNext As Boolean = True
            Dim checkHelper As Boolean = (Not IsNothing(itsHelper))
            Dim tryAgain As Boolean = True

            If (Not checkHelper) OrElse (itsHelper.ShouldMoveNext) Then
                Do
                    ' value stays Nothing only until a usable cell is found, because DataRow cells
                    ' hold DBNull rather than Nothing.
                    While IsNothing(value) AndAlso itsRowEnumerator.MoveNext()
                        itsRowIndex += 1
                        Dim row As DataRow = itsRowEnumerator.Current
                        value = row.Item(itsColumnName)
                        ' Contains compares with Equals, so the integer 1 and the string "1" count
                        ' as different values.
                        If (TypeOf value Is DBNull) OrElse (Me.UniqueItems AndAlso (itsUniqueItemList.Contains(value))) Then
                            value = Nothing
                        End If
                    End While

                    validMoveNext = (Not IsNothing(value))
                    tryAgain = False

                    If (validMoveNext) Then
                        If (checkHelper) AndAlso (Not itsHelper.ValidMoveNext()) Then
                            value = Nothing
                            tryAgain = True
                        ElseIf (Me.UniqueItems) Then
                            itsUniqueItemList.Add(value)
                        End If
                    End If
                Loop While tryAgain
            End If

            Return validMoveNext
        End Function
        ''' <summary>
        ''' Restarts before the first row and forgets seen values and helper state, so a second pass
        ''' yields the same sequence.
        ''' </summary>
        Public Overridable Sub Reset() Implements IEnumerator.Reset
            itsRowEnumerator.Reset()

            itsRowIndex = -1
            If (Me.UniqueItems) Then
                itsUniqueItemList.Clear()
            End If

            If (Not IsNothing(itsHelper)) Then
                itsHelper.Reset()
            End If
        End Sub
    End Class

End Class
End Namespace
