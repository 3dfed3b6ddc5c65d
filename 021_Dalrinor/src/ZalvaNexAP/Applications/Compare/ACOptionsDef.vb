' Loads a comparison options definition and answers which file type each model or report file name
' belongs to. The constructor records the paths and the file's own name, then Read picks a parser:
' a ".replist" file is merged with every sibling .replist into report entries, and any other file
' is parsed as a tab-separated definition that fills the model entries, the report entries and the
' per-keyword option entries, and may load field translations. Afterwards GetFileType,
' FileInOptions and GetAllKeys query those tables with case-insensitive file names, and AddEntry
' extends them without replacing a name already present.
Imports System.IO
Imports Dalrinor.ZalvaNexAP.Common

Namespace ZalvaNexAP.Applications.Compare
Public Class ACOptionsDef

#Region "Constructors"

    ' the Options Def constructor takes the option file name as the 
    ' only parameter and reads the file and populates the file name/file type
    ' tables for each file line in the Options Def
    Sub New(ByVal theFileName As String)

        MyFileName = theFileName

        ' derive the filepath from the options def file name
        MyFilePath = Path.GetDirectoryName(theFileName)

        ' derive the report directory from the options def path (up one level)
        MyReportPath = Path.GetDirectoryName(MyFilePath)

        ' The definition registers its own bare file name as a model entry, so looking that name
        ' up returns OPTIONSDEF_FILETYPE, and a "file" row naming the same file collides with it
        ' in the Add calls below.
        Dim fName As String = Path.GetFileName(theFileName)
        MyModelEntries.Add(fName, "OPTIONSDEF_FILETYPE")
        MyLastWriteTime = IO.File.GetLastWriteTime(MyFileName)
        Read()

    End Sub
#End Region


#Region "Properties"
    ''' <summary>
    ''' Uses the option entry keyed exactly FIELD_TRANSLATIONS_IN_USE(Y/N), a case-sensitive key;
    ''' the flag is the second tab-separated column of its definition line at index 0, converted
    ''' with a False default, so a missing entry or a one-column line both give False.
    ''' </summary>
    ReadOnly Property FldTransInUse() As Boolean
        Get
            Dim optn As APDataFileEntity = CType(MyOptionEntries("FIELD_TRANSLATIONS_IN_USE(Y/N)"), APDataFileEntity)
            If IsNothing(optn) Then Return False
            Dim Line As String = APDataFileEntity.DefinitionLine(optn, 0)
            Dim stringSeparators() As Char = {ControlChars.Tab}
            Dim words As String() = Line.Split(stringSeparators)
            Return (words.Length > 1 AndAlso APEnvironment.ConvertFlagToBoolean(words(1), False))
        End Get
    End Property

    ReadOnly Property FileName() As String
        Get
            Return MyFileName
        End Get
    End Property

    ' THE NUMBER OF COLUMNS IN THE OPTIONSDEF FILE
    ReadOnly Property Columns() As Integer
        Get
            Return MyColumnCount
        End Get
    End Property

#End Region


#Region "Methods"


    Private Sub Read()
        Dim lowerFileName As String = Me.MyFileName.ToLower()
        If lowerFileName.EndsWith(".replist") Then
            ReadAutoModRepList()
        Else
            ReadAPOptionsDef()
        End If


    End Sub

    Private Sub ReadAutoModRepList()
        ' Define variable to receive input lines from file
        Dim Line As String
        Dim oReadFile As StreamReader = Nothing
        Dim stringSeparators() As Char = {" "c, ControlChars.Tab}
        Dim theUnit As String = String.Empty
        Dim theReportName As String = String.Empty
        Dim theReportFileName As String = String.Empty
        Dim tType As String = String.Empty

        ' Every .replist file in the folder of the given file is read, not only that file, and all
        ' of them share tType and MyReportEntries, so the unit carried over and the unit kept for
        ' a name repeated across files both depend on the order GetFiles returns.
        For Each theReportFileName In System.IO.Directory.GetFiles(IO.Path.GetDirectoryName(Me.MyFileName), "*.replist")
            Try

                ' Open filename specified in order to read it
                oReadFile = New StreamReader(theReportFileName, True)

                ' Read to end of file
                Do While oReadFile.Peek > -1

                    ' Read line from file   
                    Line = oReadFile.ReadLine.TrimEnd(stringSeparators)

                    ' Columns are tab-separated after the TrimEnd above drops trailing spaces and
                    ' tabs: column 0 is the unit and column 1 the report file, and a line with
                    ' fewer than two columns is skipped.
                    Dim lineEntries As String() = Line.Split(New Char() {vbTab.Chars(0)})
                    If lineEntries.Length > 1 Then
                        theUnit = lineEntries(0)
                        theReportFileName = lineEntries(1)
                        theReportName = theReportFileName
                        ' A blank unit inherits the last non-blank one, so "U1<tab>a/x.rep"
                        ' followed by "<tab>b.rep" maps both files to U1; a blank unit before any
                        ' unit has been seen leaves theUnit empty and the line is dropped.
                        If theUnit = String.Empty Then
                            theUnit = tType
                        Else
                            tType = theUnit
                        End If

                        If theUnit <> String.Empty _
                            AndAlso theReportFileName <> String.Empty Then

                            ' Now create the entry
                            Dim altReportName As String = theReportName.Replace(Path.AltDirectorySeparatorChar, Path.DirectorySeparatorChar)
                            ' Keys use the platform separator and are compared case-insensitively,
                            ' so the first unit seen for a report name is kept and later repeats
                            ' are ignored instead of throwing.
                            If Not Me.MyReportEntries.ContainsKey(altReportName) Then
                                Me.MyReportEntries.Add(theReportFileName.Replace(Path.AltDirectorySeparatorChar, Path.DirectorySeparatorChar), theUnit)
                            End If
                        End If
                    End If

                Loop

            Catch ex As Exception
                ' An error in one file is reported and the loop goes on to the next file; the
                ' entries already added stay.
                MsgBox(ex.Message, MsgBoxStyle.Critical, "SimCompare")
            Finally

                ' CLEAN UP STREAM READER IF WE OPENED IT
                If Not IsNothing(oReadFile) Then
                    oReadFile.Close()
                    oReadFile = Nothing
                    GC.Collect()
                End If
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Parses tab-separated rows: column 0 names an option, a blank column 0 continues the previous
    ''' one, and rows whose column 1 is "file" also map a file to a table name. Lines are skipped by
    ''' the fixed "~" test, not by the character stored from COMMENT_CHARACTER.
    ''' </summary>
    Private Sub ReadAPOptionsDef()

        Dim Line As String
        Dim NumElements As Integer
        Dim CommentChar As Char = "~"c
        Dim stringSeparators() As Char = {" "c, ControlChars.Tab}
        Dim oReadFile As StreamReader = Nothing
        Dim theTableName As String = String.Empty
        Dim theFileName As String = String.Empty
        Dim currentKey As String = String.Empty
        Dim entry As APDataFileEntity = Nothing
        Dim stringSplitList As String()
        Dim ftfFileName As String

        Try
            ' Open filename specified in order to read it
            oReadFile = New StreamReader(Me.MyFileName, True)

            ' Read to end of file
            While oReadFile.Peek > -1
                ' Read line from file   
                Line = oReadFile.ReadLine.TrimEnd(stringSeparators)

                ' TEST FOR COMMENT
                If Not Line.StartsWith(CommentChar) Then
                    ' NOT A COMMENT
                    theFileName = String.Empty
                    stringSplitList = Line.Split(New Char() {vbTab.Chars(0)})
                    NumElements = stringSplitList.Length
                    ' Tracks the widest row seen, counted after trailing spaces and tabs are
                    ' trimmed; "A<tab>B<tab>C" counts 3.
                    MyColumnCount = CInt(IIf(NumElements > MyColumnCount, NumElements, MyColumnCount))
                    ' An option entry is fetched or created only when column 0 is non-blank and
                    ' differs from the current key, so consecutive rows with the same key, or with
                    ' a blank key, append to the same entry.
                    If NumElements > 0 _
                        AndAlso stringSplitList(0) <> String.Empty _
                        AndAlso stringSplitList(0) <> currentKey Then
                        currentKey = stringSplitList(0)
                        entry = Me.GetOptionEntry(currentKey)
                    End If
                    ' Single-column rows are not stored, and rows before the first key are dropped
                    ' because entry is still Nothing.
                    If NumElements > 1 AndAlso Not IsNothing(entry) Then
                        entry.AddData(Line)
                    End If
                    ' COMMENT_CHARACTER keeps only the first character of column 1. For "file"
                    ' rows, with column 1 compared case-insensitively and at least three columns,
                    ' a blank table name reuses the previous one, and column 2 is ignored when
                    ' blank or starting with $ASI in any case. The normalized name goes into the
                    ' model entries through Hashtable.Add, which throws on a name already present
                    ' (case-insensitively) and so ends the read in the Catch below.
                    If NumElements > 1 _
                            AndAlso stringSplitList(0) = "COMMENT_CHARACTER" Then
                        MyCommentChar = stringSplitList(1)(0)
                    ElseIf NumElements > 2 _
                            AndAlso stringSplitList(1).ToLower = "file" Then

                        ' IF TABLE NAME IS BLANK SET TO PREVIOUSLY READ
                        ' TABLE NAME
                        If stringSplitList(0) <> String.Empty Then theTableName = stringSplitList(0)

                        ' GRAB FILENAME
                        If stringSplitList(2) <> String.Empty AndAlso Not stringSplitList(2).ToUpper.StartsWith("$ASI") Then theFileName = stringSplitList(2)

                        ' ADD IT TO THE TABLES
                        If theTableName <> String.Empty _
                            AndAlso theFileName <> String.Empty Then

                            ' Now create the entry
                            Me.MyModelEntries.Add(theFileName.Replace(Path.AltDirectorySeparatorChar, Path.DirectorySeparatorChar), theTableName)

                            ' An explicit report name in column 4, after "outfile" in column 3,
                            ' takes precedence; otherwise only a table whose name ends in
                            ' REP_FILES gets a report entry, built from the model file name, and
                            ' any other row adds none.
                            If NumElements > 4 _
                                   AndAlso stringSplitList(3).ToLower = "outfile" _
                                   AndAlso stringSplitList(4) <> String.Empty Then
                                ' EXPLICIT OUTFILE NAME
                                Me.MyReportEntries.Add(stringSplitList(4).Replace(Path.AltDirectorySeparatorChar, Path.DirectorySeparatorChar), theTableName)
                            ElseIf theTableName.ToUpper.EndsWith("REP_FILES") Then
                                ' For example, table SIM_REP_FILES with file out/run.dat gives the
                                ' report entry out\run.rep on Windows.
                                theFileName = Path.ChangeExtension(theFileName, ".rep")
                                Me.MyReportEntries.Add(theFileName.Replace(Path.AltDirectorySeparatorChar, Path.DirectorySeparatorChar), theTableName)
                            End If
                        End If

                    End If
                End If

            End While

        Catch ex As Exception
            ' Reading stops at the first failing line; the entries added before it are kept and
            ' the field-translation step below still runs.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SimCompare")
        Finally

            ' CLEAN UP STREAM READER IF WE OPENED IT
            If Not IsNothing(oReadFile) Then
                oReadFile.Close()
                oReadFile = Nothing
                GC.Collect()
            End If
        End Try

        ' fldtrans.sav in the options folder is preferred over fldtrans.def; if neither exists the
        ' user is told, MyFieldTranslations stays Nothing, and GetFieldTranslations then returns
        ' Nothing.
        If Me.FldTransInUse Then
            ' get a file translation class 
            ftfFileName = Path.Combine(Me.MyFilePath, "fldtrans.sav")
            If Not File.Exists(ftfFileName) Then
                ftfFileName = Path.Combine(Me.MyFilePath, "fldtrans.def")
            End If
            If File.Exists(ftfFileName) Then
                Me.MyFieldTranslations = New APFieldTransDef(ftfFileName)
            Else
                MsgBox(ZalvaNexAP.Applications.Common.APMessages.MissingFTF(ftfFileName, Me.MyFileName), MsgBoxStyle.Critical, "Applied SimCompare")
            End If

        End If

    End Sub

    ''' <summary>
    ''' Unlike the parser, this never throws on a repeat: a name already present
    ''' (case-insensitively) keeps its current type, and a compare type other than Model or Report
    ''' adds nothing.
    ''' </summary>
    Public Sub AddEntry(ByVal theFileName As String, ByVal theFileType As String, ByVal theCompareType As CompareType)
        If theCompareType = CompareType.Model Then
            If Not MyModelEntries.ContainsKey(theFileName) Then MyModelEntries.Add(theFileName, theFileType)
        ElseIf theCompareType = CompareType.Report Then
            If Not MyReportEntries.ContainsKey(theFileName) Then MyReportEntries.Add(theFileName, theFileType)
        End If
    End Sub


    Public ReadOnly Property LastWriteTime() As DateTime
        Get
            Return MyLastWriteTime
        End Get
    End Property


    Public Function GetFieldTranslations(ByVal theFileType As String) As APFieldTrans
        If IsNothing(MyFieldTranslations) Then Return Nothing
        Return MyFieldTranslations.GetFieldTranslations(theFileType)
    End Function


    ''' <summary>
    ''' A missing key makes the Hashtable indexer return Nothing, which falls back to
    ''' NOT_A_STANDARD_AP_FILETYPE; an empty name or a compare type other than Model or Report gives
    ''' the same result.
    ''' </summary>
    Public Function GetFileType(ByVal theFileName As String, ByVal theCompareType As CompareType) As String
        If theFileName = String.Empty Then Return "NOT_A_STANDARD_AP_FILETYPE"
        Dim fType As String = Nothing
        If theCompareType = CompareType.Model Then
            fType = CStr(MyModelEntries(theFileName))
        ElseIf theCompareType = CompareType.Report Then
            fType = CStr(MyReportEntries(theFileName))
        End If
        If IsNothing(fType) Then fType = "NOT_A_STANDARD_AP_FILETYPE"
        Return fType
    End Function

    ''' <summary>
    ''' The model entries are checked first, so a name present in both tables reports its model
    ''' type.
    ''' </summary>
    Public Function GetFileType(ByVal theFileName As String) As String
        If theFileName = String.Empty Then Return "NOT_A_STANDARD_AP_FILETYPE"
        Dim fType As String = Nothing
        fType = CStr(MyModelEntries(theFileName))
        If IsNothing(fType) Then fType = CStr(MyReportEntries(theFileName))
        If IsNothing(fType) Then fType = "NOT_A_STANDARD_AP_FILETYPE"
        Return fType
    End Function


    Public Function FileInOptions(ByVal theFileName As String, ByVal theCompareType As CompareType) As Boolean
        If theCompareType = CompareType.Model Then
            Return MyModelEntries.Contains(theFileName)
        ElseIf theCompareType = CompareType.Report Then
            Return MyReportEntries.Contains(theFileName)
        End If
        Return False
    End Function


    ''' <summary>
    ''' Returns a new list of the chosen table's file-name keys in Hashtable order, which is not
    ''' defined; any other compare type gives an empty list.
    ''' </summary>
    Public Function GetAllKeys(ByVal theCompareType As CompareType) As ArrayList
        Dim FileType As String
        Dim theDefinedFiles As New ArrayList
        If theCompareType = CompareType.Model Then
            For Each FileType In MyModelEntries.Keys()
                theDefinedFiles.Add(FileType)
            Next
        ElseIf theCompareType = CompareType.Report Then
            For Each FileType In MyReportEntries.Keys()
                theDefinedFiles.Add(FileType)
            Next
        End If
        Return theDefinedFiles
    End Function

    ''' <summary>
    ''' Creates the entry on first request and appends its name to MyAllOptionEntries, so that list
    ''' keeps option names in first-seen order; a repeated name returns the same entry.
    ''' </summary>
    Public Function GetOptionEntry(ByVal theOptionName As String) As APDataFileEntity
        If theOptionName = String.Empty Then Return Nothing
        Dim entry As APDataFileEntity = CType(MyOptionEntries(theOptionName), APDataFileEntity)
        If IsNothing(entry) Then
            entry = New APDataFileEntity(theOptionName, False, False, False)
            MyOptionEntries.Add(theOptionName, entry)
            MyAllOptionEntries.Add(theOptionName)
        End If
        Return entry

    End Function

    ''' <summary>
    ''' Returns the internal list itself, so changes a caller makes to it show up in this object.
    ''' </summary>
    Public Function AllOptionEntries() As ArrayList
        Return MyAllOptionEntries
    End Function

#End Region


#Region "Members"
    'MODEL ENTRIES REPRESENTS FILE_DEF FILENAME/FILECLASS MAPPINGS IN OPTIONSDEF FILE
    'DOES INCLUDE EMPTY FILES (TEMP FILES)
    Private MyFileName As String
    Private MyFilePath As String
    Private MyReportPath As String
    ''' <summary>
    ''' Both file tables use StringEqualityProvider, which makes file-name keys case-insensitive;
    ''' MyOptionEntries uses the default comparer and so stays case-sensitive.
    ''' </summary>
    Private MyModelEntries As New Hashtable(New StringEqualityProvider)
    Private MyReportEntries As New Hashtable(New StringEqualityProvider)
    Private MyFieldTranslations As APFieldTransDef = Nothing
    Private MyOptionEntries As New Hashtable
    Private MyAllOptionEntries As New ArrayList
    Private MyCommentChar As Char = "~"c
    Private MyColumnCount As Integer = 0
    Private MyLastWriteTime As DateTime = Date.MinValue
#End Region

End Class

End Namespace
