' Holds the values read from an options file and parses each row into them. ReadLine finds the
' row's keyword and picks the handler registered for it, or a suffix-based custom handler for
' unknown keywords. The handler then stores a typed value through SetValue, and a row whose first
' field is empty continues the previous keyword. File rows create APDataFile objects that go into
' a per-option list and, through it, into the read-only master lists behind DataFiles and
' ReportFiles. OnBeginRead snapshots the values for OnAbortRead, and OnFinishRead adds route files
' named by part files. Every value read and write passes through RemoveOverlap, so aliased options
' share one slot.
Imports System.IO
Imports Dalrinor.ZalvaNexAP.Collections
Imports ZalvaNexAP.Applications.SimAppsSharedDefs.Common
Namespace Dalrinor.ZalvaNexAP.Common
Partial Public Class APOptionsDef
    Inherits ModelDataFile

#Region " Class Variables "

    ''' <summary>
    ''' Maps an option key to its value. Keys are Options members after RemoveOverlap, or the raw
    ''' keyword text for unknown keywords. Depending on the handler, a value is a Boolean, Integer,
    ''' Double, DateTime, String, DateTimeIncrement, Char() or a per-option file list.
    ''' </summary>
    Private itsOptions As New Hashtable
    ''' <summary>
    ''' Master lists of every data file and every report pair across all options. They are built
    ''' read-only, so they are filled only by mirroring from the per-option lists.
    ''' </summary>
    Private itsDataFiles As New DataFileCollection(Me, True)
    Private itsReportFiles As New ReportFileCollection(Me, True)
    ''' <summary>
    ''' Snapshot taken at the start of a read and Nothing outside a read. OnAbortRead restores from
    ''' it only when it is set.
    ''' </summary>
    Private itsBackedUpValues As Hashtable = Nothing

#End Region

#Region " Properties "

    ''' <summary>
    ''' Counts as having data as soon as any option is stored, including an empty file list created
    ''' on first access by a list property.
    ''' </summary>
    Public Overrides ReadOnly Property HasData() As Boolean
        Get
            Return HasDefinitions
        End Get
    End Property

    ''' <summary>
    ''' Every row is an option row, so no line is treated as a header.
    ''' </summary>
    Public Overrides ReadOnly Property UsesHeader() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property SyncRoot() As Object
        Get
            Return itsOptions
        End Get
    End Property

    ''' <summary>
    ''' Indicates that the options.def file has definitions.
    ''' </summary>
    ''' <value>
    ''' True if the options def file has definitions; False otherwise.
    ''' </value>
    ''' <remarks>Use this to see if this file represents an older file format.</remarks>
    Public ReadOnly Property HasDefinitions() As Boolean
        Get
            Return (itsOptions.Count > 0)
        End Get
    End Property

    ''' <summary>
    ''' Determines whether or not the proxy is using periods.
    ''' </summary>
    ''' <value>True if using periods; False otherwise.</value>
    ''' <remarks>To use periods, the option file needs to be defined with a period file.</remarks>
    Public ReadOnly Property UsesPeriods() As Boolean
        Get
            ' AndAlso keeps PeriodFiles from being evaluated when no period option is stored,
            ' because that getter would create and store an empty list.
            Return (HasValue(Options.PERIOD_FILE) AndAlso PeriodFiles.Count > 0)
        End Get
    End Property

    ''' <summary>
    ''' Gets a list of data files indicated in the options file.
    ''' </summary>
    ''' <value>
    ''' A list of data files indicated in the options file.
    ''' </value>
    ''' <remarks>
    ''' This property is read-only; however, the list of files in the collection may be modified.
    ''' </remarks>
    Public ReadOnly Property DataFiles() As DataFileCollection
        Get
            RefreshIfApplicable()
            Return itsDataFiles
        End Get
    End Property

    ''' <summary>
    ''' Gets the list of Report file pairs indicated in the options file.
    ''' </summary>
    ''' <value>
    ''' The list of Report file pairs indicated in the options file.
    ''' </value>
    ''' <remarks>
    ''' This property is read-only; however, the list of files in the collection may be modified.
    ''' </remarks>
    Public ReadOnly Property ReportFiles() As ReportFileCollection
        Get
            RefreshIfApplicable()
            Return itsReportFiles
        End Get
    End Property

#Region " Common Properties "

    ''' <summary>
    ''' An unset or unconvertible start falls back to January 1 of the current year.
    ''' </summary>
    Public Property Start() As DateTime
        Get
            Return GetDateTime(Options.SIM_START)
        End Get
        Set(ByVal value As DateTime)
            SetValue(Options.SIM_START, value)
        End Set
    End Property

    ''' <summary>
    ''' Measured in days, as ReadHorizonOption stores it; 7 days when unset.
    ''' </summary>
    Public Property RunLength() As Double
        Get
            Return GetDouble(Options.SIM_HORIZON, 7)
        End Get
        Set(ByVal value As Double)
            SetValue(Options.SIM_HORIZON, value)
        End Set
    End Property

    ''' <summary>
    ''' Rows for KEEP_GANTT_HISTORY, WRITE_HISTORY_TO_FILE and KEEP_HISTORY_IN_MEMORY write this
    ''' same slot, so the last of them read wins.
    ''' </summary>
    Public Property GanttTraceOn() As Boolean
        Get
            Return GetBoolean(Options.GANTT_TRACE_ON)
        End Get
        Set(ByVal value As Boolean)
            SetValue(Options.GANTT_TRACE_ON, value)
        End Set
    End Property

#End Region

#Region " Input Filename Properties "

    ''' <summary>
    ''' Each list property creates and stores an empty list the first time its option is asked for,
    ''' so merely reading one makes HasDefinitions true.
    ''' </summary>
    Public ReadOnly Property StationFiles() As DataFileCollection
        Get
            Return GetDataFileList(Options.STATION_FILES)
        End Get
    End Property

    Private ReadOnly Property PeriodFiles() As DataFileCollection
        Get
            Return GetDataFileList(Options.PERIOD_FILE)
        End Get
    End Property

    Public ReadOnly Property OperatorFiles() As DataFileCollection
        Get
            Return GetDataFileList(Options.OPERATOR_FILES)
        End Get
    End Property

    ''' <summary>
    ''' Filled by both TOOL_FILES and GENRES_FILES rows.
    ''' </summary>
    Public ReadOnly Property GenericResourceFiles() As DataFileCollection
        Get
            Return GetDataFileList(Options.TOOL_FILES)
        End Get
    End Property

    Public ReadOnly Property OrderFiles() As DataFileCollection
        Get
            Return GetDataFileList(Options.ORDER_FILES)
        End Get
    End Property

    Public ReadOnly Property StartFiles() As DataFileCollection
        Get
            Return GetDataFileList(Options.START_FILES)
        End Get
    End Property

    Public ReadOnly Property PartFiles() As DataFileCollection
        Get
            Return GetDataFileList(Options.PRODUCT_FILES)
        End Get
    End Property

    Public ReadOnly Property StorageFiles() As DataFileCollection
        Get
            Return GetDataFileList(Options.STORAGE_FILES)
        End Get
    End Property

    ''' <summary>
    ''' Also receives ROUTING_FILES rows and, after a read, route files that are named only inside
    ''' part files.
    ''' </summary>
    Public ReadOnly Property RouteFiles() As DataFileCollection
        Get
            Return GetDataFileList(Options.ROUTE_FILES)
        End Get
    End Property

#End Region

#Region " Character Format Properties "

    ''' <summary>
    ''' A value read from the file is stored as text, and CType keeps its first character; "~" when
    ''' unset. The setter also passes the character to the base reader, which a COMMENT_CHARACTER
    ''' row on its own does not do.
    ''' </summary>
    Public Overloads Property CommentCharacter() As Char
        Get
            Return CType(GetValue(Options.COMMENT_CHARACTER, "~"c), Char)
        End Get
        Set(ByVal value As Char)
            SetValue(Options.COMMENT_CHARACTER, value)
            MyBase.CommentCharacter = value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the array and pushes it to every data file already in the master list.
    ''' Files created later receive it through the handlers' factory calls, so a delimiter row
    ''' affects data files listed both before and after it.
    ''' </summary>
    Public Property FieldDelimiters() As Char()
        Get
            Return CType(GetValue(Options.FIELD_DELIMIT_CHARACTER, itsDefaultDelimiters), Char())
        End Get
        Set(ByVal value As Char())
            SetValue(Options.FIELD_DELIMIT_CHARACTER, value)
            Dim dataFile As APDataFile
            For Each dataFile In itsDataFiles
                dataFile.Delimiters = value
            Next dataFile
        End Set
    End Property

    Public ReadOnly Property FTFInUse() As Boolean
        Get
            RefreshIfApplicable()
            Return GetBoolean(Options.FIELD_TRANSLATIONS_IN_USE)
        End Get
    End Property

    Public ReadOnly Property ExtensionList() As SortedList
        Get
            RefreshIfApplicable()
            Return myExtensionList
        End Get
    End Property

    ''' <summary>
    ''' Checks the FileName of every data file, then the OutputFile of every report pair, and
    ''' returns False at the first name that is not ASCII. With no files at all it returns True. The
    ''' input names of report pairs are not checked.
    ''' </summary>
    Public Function AllAsciiFileNames() As Boolean
        Dim isASCII As Boolean = True
        Dim reportFile As ReportFile
        Dim dataFile As APDataFile

        For Each dataFile In DataFiles
            isASCII = EncodingFormats.IsASCII(dataFile.FileName)
            If Not isASCII Then
                Return isASCII
            End If
        Next dataFile

        For Each reportFile In ReportFiles
            isASCII = EncodingFormats.IsASCII(reportFile.OutputFile)
            If Not isASCII Then
                Return isASCII
            End If
        Next reportFile

        Return isASCII
    End Function

#End Region

    ''' <summary>
    ''' Empties the masters through Reset, which skips their read-only check. The per-option lists
    ''' go away with itsOptions, since they are stored as its values.
    ''' </summary>
    Public Overrides Sub Clear()
        itsOptions.Clear()
        itsReportFiles.Reset()
        itsDataFiles.Reset()
        myExtensionList.Clear()
    End Sub

#End Region

#Region " Read Processing "

    ''' <summary>
    ''' Keyword, key and handler of the most recent option row. They are kept between ReadLine calls
    ''' so continuation rows reuse them.
    ''' </summary>
    Private itsLastOption As String = String.Empty
    Private itsLastOptionValue As Object = Nothing
    Private itsLastOptionHandler As ReadOptionHandler = Nothing
    ''' <summary>
    ''' Extension info keyed by the name of the directory holding a referenced file. Entries outside
    ''' such a directory are keyed by the row's fifth field.
    ''' </summary>
    Private myExtensionList As SortedList = New SortedList()
    ''' <summary>
    ''' Substrings that mark a path as lying under an extension directory; they are compared against
    ''' the lower-cased path.
    ''' </summary>
    Private myExtensionDirs As String() = {"asiext", "custext", "userext"}

    ''' <summary>
    ''' A row starts a new option when none is active, or when its first field is non-empty and
    ''' differs from the last keyword, ignoring case. Otherwise the previous handler runs again. For
    ''' example, a row STATION_FILES, file, a.txt followed by a row with an empty first field, file,
    ''' b.txt adds both files to the station list.
    ''' </summary>
    Protected Overrides Sub ReadLine(ByVal rowIndex As Integer, ByVal fields() As String)
        If (fields.Length >= 1) Then
            If (itsLastOption.Length = 0) OrElse _
               (fields(0).Length > 0 AndAlso String.Compare(itsLastOption, fields(0), True) <> 0) Then
                'this row is a new option or not the same option as the last

                itsLastOptionValue = GetOption(fields(0))
                ' A known keyword whose handler entry is Nothing or missing leaves the handler
                ' Nothing, so its rows are skipped below.
                If (Not IsNothing(itsLastOptionValue)) Then
                    'These options have specific handlers
                    Dim opt As Options = CType(itsLastOptionValue, Options)
                    itsLastOptionHandler = CType(itsInputHandlers(opt), ReadOptionHandler)
                Else
                    'These options are generic - could be customer specific
                    itsLastOptionValue = fields(0)
                    ' Unknown keywords are stored under their own text and parsed by suffix in
                    ' ReadCustomOption.
                    itsLastOptionHandler = New ReadOptionHandler(AddressOf ReadCustomOption)
                End If
                itsLastOption = fields(0)
            End If
            If (Not IsNothing(itsLastOptionHandler)) Then
                itsLastOptionHandler.Invoke(Me, itsLastOptionValue, fields)
            End If
        End If

        ' Check for any "extension" pathing options
        If Me.FileName.ToLower().IndexOf("options.def") >= 0 Then
            ' The extension scan runs for every row, whatever its keyword, including rows the
            ' handlers skipped.
            CheckForExtensionName(fields)
        End If

    End Sub

    ''' <summary>
    ''' Only rows with a non-empty third field are examined. If the path contains one of the
    ''' extension directory names, an entry is recorded under the name of the file's parent
    ''' directory. For example, "$ASI\custext\mylib\a.txt" gives key "mylib" with Path
    ''' "$ASI\custext", taken from the unreplaced text. A Path already set is kept, and the first
    ''' matching directory name ends the scan.
    ''' </summary>
    Private Sub CheckForExtensionName(ByVal theFlds() As String)
        If theFlds.Length > 2 AndAlso theFlds(2).Length > 0 Then
            Dim testfile As String
            Dim extPath As String
            Dim itsLastExt As APExtensionInfo = Nothing
            Dim exists As Boolean
            Dim foundExtDir As Boolean = False

            ' Are any Extension names in the options.def
            For Each dir As String In myExtensionDirs

                If theFlds(2).ToLower().IndexOf(dir) >= 0 Then

                    foundExtDir = True
                    ' "$ASI" is replaced only for the existence test and the key, and the Replace
                    ' is case-sensitive.
                    testfile = theFlds(2).Replace("$ASI", APEnvironment.ASIEnvVar)
                    exists = File.Exists(testfile)
                    extPath = Path.GetFileName(Path.GetDirectoryName(testfile))
                    ' SortedList returns Nothing for a missing key, which triggers creation of a
                    ' new entry below.
                    itsLastExt = CType(myExtensionList.Item(extPath), APExtensionInfo)

                    If IsNothing(itsLastExt) Then
                        itsLastExt = New APExtensionInfo(extPath)
                        myExtensionList.Add(extPath, itsLastExt)
                    End If

                    ' This code only ever clears Exists, so one missing file marks the whole
                    ' extension as missing.
                    If Not exists Then itsLastExt.Exists = False

                    'If the extension directory name has been stored then do not overwrite it
                    If (itsLastExt.Path <> String.Empty) Then
                        Exit For
                    Else
                        'Assign the extension directory name to store the 'top/parent' directory name
                        itsLastExt.Path = Path.GetDirectoryName(Path.GetDirectoryName(theFlds(2)))
                        Exit For
                    End If
                End If
            Next dir

            ' Rows outside extension directories are recorded only when the fourth field is empty
            ' and the fifth is not. They are keyed by the fifth field and get no Path.
            If Not foundExtDir Then
                'Now check for entries that are not in a directory (e.g. custom Configuration settings)
                If (theFlds.Length > 4) Then
                    If (theFlds(3) = String.Empty AndAlso theFlds(4) <> String.Empty) Then
                        extPath = theFlds(4)
                        itsLastExt = CType(myExtensionList.Item(extPath), APExtensionInfo)
                        If IsNothing(itsLastExt) Then
                            itsLastExt = New APExtensionInfo(extPath)
                            myExtensionList.Add(extPath, itsLastExt)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

#Region " Abort Processing "

    ''' <summary>
    ''' Acts only when OnBeginRead left a snapshot. Clear empties everything first; then the option
    ''' entries are copied back from the snapshot and the master lists are refilled with AddRange.
    ''' </summary>
    Protected Overrides Sub OnAbortRead(ByVal e As System.EventArgs)
        If (Not IsNothing(itsBackedUpValues)) Then
            'This file is not self-contained - if something goes wrong, restore previous values
            Clear()
            With itsBackedUpValues
                Dim opt As Hashtable = CType(.Item(Backup.Values), Hashtable)
                For Each aKey As Object In opt.Keys
                    itsOptions(aKey) = opt(aKey)
                Next

                itsDataFiles.AddRange(CType(.Item(Backup.DataFiles), IList))
                itsReportFiles.AddRange(CType(.Item(Backup.ReportFiles), IList))
            End With
        End If
        MyBase.OnAbortRead(e)
    End Sub

#End Region

#Region " Begin Processing "

    ''' <summary>
    ''' The snapshot is shallow. The option table and the two master lists are copied, but the
    ''' per-option lists stored as values are the same objects the live table holds.
    ''' </summary>
    Protected Overrides Sub OnBeginRead(ByVal e As EventArgs)
        'This file is not self-contained - if something goes wrong, restore previous values
        itsBackedUpValues = New Hashtable
        With itsBackedUpValues

            .Item(Backup.Values) = New Hashtable(itsOptions)

            .Item(Backup.DataFiles) = New ArrayList(itsDataFiles)

            .Item(Backup.ReportFiles) = New ArrayList(itsReportFiles)
        End With

        MyBase.OnBeginRead(e)
    End Sub

#End Region

#Region " Finish Processing "

    ''' <summary>
    ''' Route files named by part files are added as ROUTE_FILES entries unless the route list
    ''' already holds that exact path. The route name is passed to the factory as given, without the
    ''' options file's directory. The snapshot is then dropped, so a later abort has nothing to
    ''' restore.
    ''' </summary>
    Protected Overrides Sub OnFinishRead(ByVal e As System.EventArgs)

        Dim routes As IEnumerator
        Dim partFile As APPartFile
        Dim route As String

        For Each partFile In PartFiles
            routes = partFile.GetRouteFiles
            While routes.MoveNext
                route = CStr(routes.Current)
                If (Not RouteFiles.Contains(route)) Then
                    RouteFiles.Add(APDataFileFactory.GetInstance(partFile.Model, route, Options.ROUTE_FILES.ToString, FieldDelimiters, CommentCharacter, AutoRead))
                End If
            End While
        Next partFile

        itsBackedUpValues = Nothing

        MyBase.OnFinishRead(e)
    End Sub

#End Region

#Region " Demand Option Handlers "


    ''' <summary>
    ''' A row with fewer than two fields, or a flag that ConvertFlagToBoolean rejects by throwing,
    ''' leaves the earlier value in place.
    ''' </summary>
    Private Shared Sub ReadBooleanOption(ByVal optionsDef As APOptionsDef, ByVal aOption As Object, ByVal fields() As String)
        If (fields.Length >= 2) Then
            Try
                Dim value As Boolean

                value = APEnvironment.ConvertFlagToBoolean(fields(1))

                optionsDef.SetValue(aOption, value)
            Catch ex As Exception
                'Property value not defined
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Double.Parse uses the current culture's number format; a parse failure keeps the earlier
    ''' value.
    ''' </summary>
    Private Shared Sub ReadDoubleOption(ByVal optionsDef As APOptionsDef, ByVal aOption As Object, ByVal fields() As String)
        If (fields.Length >= 2) Then
            Try
                Dim value As Double
                value = Double.Parse(fields(1))
                optionsDef.SetValue(aOption, value)
            Catch ex As Exception
                'Property value not defined
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The keywords tab, space, comma and whitespace, in any case, give their characters. Any other
    ''' text makes each of its characters a delimiter, so ";|" splits on both, and an empty field
    ''' gives an empty array. The result goes through the FieldDelimiters setter, so files already
    ''' listed are updated too.
    ''' </summary>
    Private Shared Sub ReadDelimiterOption(ByVal optionsDef As APOptionsDef, ByVal aOption As Object, ByVal fields() As String)
        If (fields.Length >= 2) Then
            Dim value As Char() = itsDefaultDelimiters
            Dim phrase As String = fields(1)

            If KeyEquivalent(DelimitKeywords.tab, phrase) Then
                value = New Char() {ControlChars.Tab}
            ElseIf KeyEquivalent(DelimitKeywords.space, phrase) Then
                value = New Char() {" "c}
            ElseIf KeyEquivalent(DelimitKeywords.comma, phrase) Then
                value = New Char() {","c}
            ElseIf KeyEquivalent(DelimitKeywords.whitespace, phrase) Then
                ' whitespace means space, line feed and tab together.
                value = New Char() {" "c, ControlChars.Lf, ControlChars.Tab}
            Else
                value = phrase.ToCharArray
            End If
            optionsDef.FieldDelimiters = value
        End If
    End Sub

    ''' <summary>
    ''' Integer.Parse rejects fractions and values outside Int32; such rows keep the earlier value.
    ''' </summary>
    Private Shared Sub ReadIntegerOption(ByVal optionsDef As APOptionsDef, ByVal aOption As Object, ByVal fields() As String)
        If (fields.Length >= 2) Then
            Try
                Dim value As Integer
                value = Integer.Parse(fields(1))
                optionsDef.SetValue(aOption, value)
            Catch ex As Exception
                'Property value not defined
            End Try
        End If
    End Sub

    ''' <summary>
    ''' DateTime.Parse in the current culture is tried first. Only text it rejects is read as
    ''' colon-separated month:day:year:hour:minute:second.
    ''' </summary>
    Private Shared Sub ReadDateTimeOption(ByVal optionsDef As APOptionsDef, ByVal aOption As Object, ByVal fields() As String)
        If (fields.Length >= 2) Then
            Dim value As DateTime

            Try
                value = DateTime.Parse(fields(1))
                optionsDef.SetValue(aOption, value)
            Catch ex As Exception

                Try
                    Dim theComps() As String = fields(1).Split(":"c)
                    Dim month As Integer = 0
                    Dim day As Integer = 0
                    Dim year As Integer = 0
                    Dim hour As Integer = 0
                    Dim min As Integer = 0
                    Dim sec As Integer = 0
                    ' Missing trailing parts stay 0, and parts after the sixth are ignored.
                    ' Example: "3:15:98:8:30" gives 15 March 1998 08:30:00. With fewer than three
                    ' parts the year stays 0, the constructor throws and the row is dropped.
                    For msgIndex As Integer = 0 To theComps.Length - 1
                        Select Case (msgIndex)
                            Case 0
                                month = CInt(theComps(msgIndex))
                            Case 1
                                day = CInt(theComps(msgIndex))
                            Case 2
                                year = CInt(theComps(msgIndex))
                                ' Years below 100 are read as 1900s, so 5 becomes 1905.
                                If (year < 100) Then
                                    year += 1900
                                End If
                            Case 3
                                hour = CInt(theComps(msgIndex))
                            Case 4
                                min = CInt(theComps(msgIndex))
                            Case 5
                                sec = CInt(theComps(msgIndex))
                        End Select
                    Next
                    ' Out-of-range parts such as month 13 make the constructor throw, and the row
                    ' is dropped.
                    value = New DateTime(year, month, day, hour, min, sec)
                    optionsDef.SetValue(aOption, value)
                Catch exAbort As Exception
                    ' does nothing
                End Try
            End Try

        End If
    End Sub

    ''' <summary>
    ''' The abbreviated name is tried before the long name. A name that matches nothing, or matches
    ''' a unit that is not a time increment, stores nothing.
    ''' </summary>
    Private Shared Sub ReadTimeUnitOption(ByVal optionsDef As APOptionsDef, ByVal aOption As Object, ByVal fields() As String)
        If (fields.Length >= 2) Then
            Dim value As DateTimeIncrement = DateTimeIncrement.FindType(fields(1), NameType.Abbreviated)
            If (value Is Nothing) Then
                value = DateTimeIncrement.FindType(fields(1), NameType.LongName)
            End If
            If (Not IsNothing(value)) AndAlso value.IsTimeIncrementer Then
                optionsDef.SetValue(aOption, value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The number in the second field is converted to days using the unit in the third field. A
    ''' missing, unknown or non-time unit counts as seconds. So "172800" alone gives 2 days, and
    ''' "36" with the HOUR unit gives 1.5 days.
    ''' </summary>
    Private Shared Sub ReadHorizonOption(ByVal optionsDef As APOptionsDef, ByVal aOption As Object, ByVal fields() As String)
        If (fields.Length >= 2) Then
            Dim value As Double = 0
            Dim units As DateTimeIncrement = DateTimeIncrement.SECOND

            Try
                value = Double.Parse(fields(1))

                If (fields.Length >= 3) Then
                    units = DateTimeIncrement.FindType(fields(2), NameType.Abbreviated)
                    If (units Is Nothing) Then
                        units = DateTimeIncrement.FindType(fields(2), NameType.LongName)
                    End If
                    If (IsNothing(units)) OrElse Not (units.IsTimeIncrementer) Then
                        units = DateTimeIncrement.SECOND
                    End If
                End If
            Catch ex As Exception
                'Property value not defined
                Return
            End Try

            ' Runs only when parsing succeeded. On failure the earlier value stays.
            optionsDef.SetValue(aOption, ConvertToDays(value, units))
        End If
    End Sub

    ''' <summary>
    ''' Stores the second field as given and ignores any further fields.
    ''' </summary>
    Private Shared Sub ReadStringOption(ByVal optionsDef As APOptionsDef, ByVal aOption As Object, ByVal fields() As String)
        If (fields.Length >= 2) Then
            optionsDef.SetValue(aOption, fields(1))
        End If
    End Sub

#End Region

#Region " File Option Handlers "

    ''' <summary>
    ''' The row needs "file" in the second field and a path in the third. The output name comes from
    ''' the fifth field when the fourth is "outfile". Otherwise a .txt input, in any case, becomes
    ''' .rep, so "stn.txt" gives "stn.rep", and any other name is reused unchanged. The output name
    ''' is settled before the input is joined to the options file's directory, so it stays as
    ''' written.
    ''' </summary>
    Private Shared Sub ReadReportFilesOption(ByVal optionsDef As APOptionsDef, ByVal aOption As Object, ByVal fields() As String)
        If (fields.Length >= 3) Then
            If (KeyEquivalent(FileKeywords.file, fields(1))) Then
                If (fields(2).Length > 0) Then
                    Dim inputFile As APDataFile

                    Dim inFileName As String = APEnvironment.GetCorrectPathName(fields(2))

                    Dim outfileName As String
                    Dim outPutExt As String
                    Dim outFiles As IList

                    If fields.Length >= 5 AndAlso KeyEquivalent(FileKeywords.outfile, fields(3)) AndAlso fields(4).Length > 0 Then
                        outfileName = APEnvironment.GetCorrectPathName(fields(4))
                    Else
                        outPutExt = Path.GetExtension(inFileName)

                        If (String.Compare(outPutExt, ".txt", True) = 0) Then
                            outfileName = inFileName.Substring(0, inFileName.Length - ".txt".Length) & ".rep"
                        Else
                            outfileName = inFileName
                        End If
                    End If
                    ' Relative inputs resolve against the options file's directory, while
                    ' Path.Combine returns a rooted path unchanged.
                    inFileName = Path.Combine(Path.GetDirectoryName(optionsDef.FileName), inFileName)
                    ' Report input files do not go into the data-file master, so a later delimiter
                    ' row does not reach them.
                    inputFile = APDataFileFactory.GetInstance(optionsDef.Model, inFileName, aOption.ToString, optionsDef.FieldDelimiters, optionsDef.CommentCharacter, optionsDef.AutoRead)

                    ' Adding to the per-option list also mirrors the pair into the master report
                    ' list.
                    outFiles = optionsDef.GetReportFileList(aOption)
                    outFiles.Add(New ReportFile(inputFile, outfileName))

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same row layout as report files, without the output part. The file is built with
    ''' the current delimiters, comment character and AutoRead value.
    ''' </summary>
    Private Shared Sub ReadInputFilesOption(ByVal optionsDef As APOptionsDef, ByVal aOption As Object, ByVal fields() As String)
        If (fields.Length >= 3) Then
            If (KeyEquivalent(FileKeywords.file, fields(1))) Then
                If (fields(2).Length > 0) Then
                    Dim theFilename As String = APEnvironment.GetCorrectPathName(fields(2))
                    theFilename = Path.Combine(Path.GetDirectoryName(optionsDef.FileName), theFilename)
                    Dim inputFile As APDataFile = APDataFileFactory.GetInstance(optionsDef.Model, theFilename, aOption.ToString, optionsDef.FieldDelimiters, optionsDef.CommentCharacter, optionsDef.AutoRead)
                    ' Creates the option's list on first use; adding to it mirrors the file into
                    ' the master data list.
                    Dim inFiles As IList = optionsDef.GetDataFileList(aOption)

                    inFiles.Add(inputFile)
                End If
            End If
        End If
    End Sub

#End Region

#Region " Non-Standard Option Handling "

    ''' <summary>
    ''' REP_FILES is tested first because such names also end in _FILES. EndsWith is case-sensitive,
    ''' so a lower-case suffix falls through to a plain string value.
    ''' </summary>
    Private Shared Sub ReadCustomOption(ByVal optionsDef As APOptionsDef, ByVal aOption As Object, ByVal fields() As String)
        Dim name As String = aOption.ToString()
        If (name.EndsWith("REP_FILES")) Then
            ReadReportFilesOption(optionsDef, aOption, fields)
        ElseIf (name.EndsWith("_FILES")) Then
            ReadInputFilesOption(optionsDef, aOption, fields)
        Else
            ReadStringOption(optionsDef, aOption, fields)
        End If
    End Sub

    ''' <summary>
    ''' Looks the keyword up ignoring case. If that fails and the keyword ends in "(Y/N)", the
    ''' suffix is removed and the lookup repeated, so "USE_CALENDARS(Y/N)" finds USE_CALENDARS. An
    ''' unmatched keyword returns Nothing.
    ''' </summary>
    Private Shared Function GetOption(ByVal key As String) As Object
        Dim value As Object = itsOptionMappings.Item(key)
        If (value Is Nothing) Then
            'There are Flags that allow for more information to be in the options.def

            'Remove any modifiers that can be appended to the option keyword
            If key.EndsWith("(Y/N)") Then
                key = key.Substring(0, key.Length - 5)
                value = itsOptionMappings(key)
                If (Not IsNothing(value)) Then
                    itsOptionMappings(key) = value
                End If
            End If
        End If
        Return value
    End Function
#End Region

#End Region

    ''' <summary>
    ''' Compares an enum member's name with text, ignoring case.
    ''' </summary>
    Private Shared Function KeyEquivalent(ByVal key As Object, ByVal value As String) As Boolean
        Return (String.Compare(key.ToString, value, True) = 0)
    End Function

    ''' <summary>
    ''' Writes go through RemoveOverlap so aliases land in one slot. Unlike GetValue, this does not
    ''' call RefreshIfApplicable.
    ''' </summary>
    Protected Sub SetValue(ByVal key As Object, ByVal value As Object)
        itsOptions(RemoveOverlap(key)) = value
    End Sub

    ''' <summary>
    ''' A missing key and a stored Nothing both give the default.
    ''' </summary>
    Protected Function GetValue(ByVal key As Object, Optional ByVal [default] As Object = Nothing) As Object
        RefreshIfApplicable()

        Dim value As Object = itsOptions(RemoveOverlap(key))
        If (value Is Nothing) Then
            value = [default]
        End If
        Return value
    End Function

    Protected Function HasValue(ByVal key As Object) As Boolean
        RefreshIfApplicable()

        Return Not IsNothing(itsOptions(RemoveOverlap(key)))
    End Function

#Region " Type Specific Getters "

    ''' <summary>
    ''' CBool of Nothing is False, so an unset option reads False. A stored value that CBool cannot
    ''' convert also gives False.
    ''' </summary>
    Protected Function GetBoolean(ByVal key As Object) As Boolean
        Dim value As Boolean = False

        Try
            value = CBool(GetValue(key))
        Catch ex As Exception
            'Mapping already set to a default value (since the default parameter is `False`)
        End Try
        Return value
    End Function

    ''' <summary>
    ''' Defaults to 1 unless the caller passes another default; RunLength passes 7.
    ''' </summary>
    Protected Function GetDouble(ByVal key As Object, Optional ByVal [default] As Double = 1) As Double
        Dim value As Double = [default]

        If HasValue(key) Then
            Try
                value = CDbl(GetValue(key))
            Catch ex As Exception
                'if set, leave value to default
            End Try
        End If
        Return value
    End Function

    Protected Function GetDateTime(ByVal key As Object) As DateTime
        Dim value As DateTime = New DateTime(DateTime.Today.Year, 1, 1)
        If HasValue(key) Then
            Try
                value = CDate(GetValue(key))
            Catch ex As Exception
                'if set, leave value to default
            End Try
        End If
        Return value
    End Function

    ''' <summary>
    ''' Creates and stores an empty ArrayList the first time a key is asked for, so later calls
    ''' return the same list.
    ''' </summary>
    Protected Function GetList(ByVal key As Object) As IList
        Dim value As IList
        If HasValue(key) Then
            value = CType(GetValue(key), IList)
        Else
            value = New ArrayList
            SetValue(key, value)
        End If
        Return value
    End Function

    ''' <summary>
    ''' Per-option lists are created writable, unlike the masters, so handlers can add to them;
    ''' their inserts mirror into the master.
    ''' </summary>
    Protected Function GetDataFileList(ByVal key As Object) As DataFileCollection
        Dim value As DataFileCollection
        If HasValue(key) Then
            value = CType(GetValue(key), DataFileCollection)
        Else
            value = New DataFileCollection(Me)
            SetValue(key, value)
        End If
        Return value
    End Function

    ''' <summary>
    ''' Same lazy creation as GetDataFileList, for report pairs.
    ''' </summary>
    Protected Function GetReportFileList(ByVal key As Object) As ReportFileCollection
        Dim value As ReportFileCollection
        If HasValue(key) Then
            value = CType(GetValue(key), ReportFileCollection)
        Else
            value = New ReportFileCollection(Me)
            SetValue(key, value)
        End If
        Return value
    End Function

#End Region

    ''' <summary>
    ''' Removes overlaps, in which the order of preference is:
    ''' 1	GANTT_TRACE_ON_AT_TIME (GANTT_ON)
    ''' 2	GANTT_TRACE_OFF_AT_TIME (GANTT_OFF)
    ''' 3	GANTT_TRACE_ON (KEEP_GANTT_HISTORY | WRITE_HISTORY_TO_FILE | KEEP_HISTORY_IN_MEMORY)
    ''' 4	EVENT_TRACE_OFF_AT_TIME (TRACE_OFF)
    ''' 5	EVENT_TRACE_ON_AT_TIME (TRACE_ON)
    ''' 5	ROUTE_FILES (ROUTING_FILES)
    ''' 6	SIM_START (SIM_START_OLD)
    ''' </summary>
    Private Function RemoveOverlap(ByVal key As Object) As Object
        ' Keys that are not Options members, such as unknown keyword text, pass through unchanged.
        If (TypeOf key Is Options) Then
            Select Case CType(key, Options)
                Case Options.GANTT_ON
                    key = Options.GANTT_TRACE_ON_AT_TIME
                Case Options.GANTT_OFF
                    key = Options.GANTT_TRACE_OFF_AT_TIME
                Case Options.KEEP_GANTT_HISTORY, Options.WRITE_HISTORY_TO_FILE, Options.KEEP_HISTORY_IN_MEMORY
                    key = Options.GANTT_TRACE_ON
                Case Options.ROUTING_FILES
                    key = Options.ROUTE_FILES
                Case Options.SIM_START_OLD
                    key = Options.SIM_START
                Case Options.TRACE_OFF
                    key = Options.EVENT_TRACE_OFF_AT_TIME
                Case Options.TRACE_ON
                    key = Options.EVENT_TRACE_ON_AT_TIME
            End Select
        End If

        Return key
    End Function

    ''' <summary>
    ''' Divides by the number of seconds, minutes or hours in a day: 36 HOUR gives 1.5 and 90 MINUTE
    ''' gives 0.0625. Units are matched by reference, and any unit other than these four is returned
    ''' unscaled.
    ''' </summary>
    Private Shared Function ConvertToDays(ByVal value As Double, ByVal unit As DateTimeIncrement) As Double
        If (unit Is DateTimeIncrement.SECOND) Then
            Return (value / (24 * 60 * 60))
        ElseIf (unit Is DateTimeIncrement.MINUTE) Then
            Return (value / (24 * 60))
        ElseIf (unit Is DateTimeIncrement.HOUR) Then
            Return (value / (24))
        ElseIf (unit Is DateTimeIncrement.DAY) Then
            Return value
        Else
            'default to days
            Return value
        End If
    End Function

End Class
End Namespace
