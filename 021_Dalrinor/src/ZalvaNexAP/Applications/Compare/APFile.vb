' Reads the left and right tab-separated files of a comparison into an APDataFile, grouping each
' data line under a chain of entities named by the schema's key columns, and offers a quick
' line-by-line equality test of two files. ReadFiles checks whether a non-normalized compare is
' possible, then calls ReadFile once per side. ReadFile takes the first line that is neither blank
' nor starts with "~" as the header and maps header columns to key levels, then attaches each
' later line to the deepest entity. Every parse writes the shared theFlds array and FieldData
' reads it, so a line must be split before its fields are read. APFileSchema and APFileKey hold
' the key levels, final compare fields and flags that drive this grouping.
Imports System.IO

Namespace ZalvaNexAP.Applications.Compare

  ''' <summary>
  ''' Holds only Shared members; the private constructor keeps it from being instantiated.
  ''' </summary>
  Public Class APDataFileReader

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Fields of the line most recently split by any method here; FieldData indexes into it.
    ''' </summary>
    Private Shared theFlds As String()
    ''' <summary>
    ''' Exception message per side, indexed by Side.L and Side.R; ReadError joins the two.
    ''' </summary>
    Private Shared theReadErrors() As String = {String.Empty, String.Empty}
    ''' <summary>
    ''' Position of the AutoMod Name column in a data line before its snapshot column is prepended;
    ''' stays -1 until a header containing "Name" is read.
    ''' </summary>
    Private Shared AutoModNameIndex As Integer = -1
    ''' <summary>
    ''' Snapshot value from the latest snapshot line; it is prepended to each following data line
    ''' and carries over between calls.
    ''' </summary>
    Private Shared AutoModSnapTimeEntry As String = String.Empty

    ''' <summary>
    ''' All codes are negative, so a caller can tell them apart from a record count, which is zero
    ''' or more.
    ''' </summary>
    Public Enum ReadErrorCodes
      GeneralReadError = -1
      CantDoNonNormalized = -2
      ExceptionDuringRead = -4
      InvalidFileSchema = -5
      NoFileSchema = -6
    End Enum

    Private Shared AM_SNAP_TIME As String = "SnapTime"
    Private Shared AM_NAME As String = "Name"

    ''' <summary>
    ''' Returns the left count plus the right count, or the first negative code met. A side whose
    ''' file name is empty or whose file does not exist is skipped and adds nothing.
    ''' </summary>
    Public Shared Function ReadFiles(ByRef aFileData As APDataFile, ByVal NormalizedCompare As Boolean, ByVal ShowProgress As Boolean, ByRef aPD As Controls.ACProgressDisplay) As Integer

      'returns file record count if ok, else error code

      Dim ReadCount As Integer, TotalRecCount As Integer

      ' Cleared first so that ReadError reports only failures from this call.
      theReadErrors(Side.L) = String.Empty
      theReadErrors(Side.R) = String.Empty

      If Not NormalizedCompare Then
        ' A non-normalized compare needs both files to exist and both headers to contain the
        ' schema's NonNormalizedKeyField.
        If Not CanDoNonNormalizedCompare(aFileData) Then
          Return ReadErrorCodes.CantDoNonNormalized
        End If
      End If

      'first try to read the left file
      If aFileData.FileName(Side.L) <> String.Empty Then
        If IO.File.Exists(aFileData.FileName(Side.L)) Then
          ReadCount = ReadFile(Side.L, aFileData, NormalizedCompare, ShowProgress, aPD)
          If ReadCount < 0 Then
            ' The right file is not read when the left one fails.
            Return ReadCount 'return negative reliability indicator value
          End If
          TotalRecCount += ReadCount
        End If
      End If

      'then try to read the right file
      If aFileData.FileName(Side.R) <> String.Empty Then
        If IO.File.Exists(aFileData.FileName(Side.R)) Then
          ReadCount = ReadFile(Side.R, aFileData, NormalizedCompare, ShowProgress, aPD)
          If ReadCount < 0 Then
            Return ReadCount  'return negative reliability indicator value
          End If
          TotalRecCount += ReadCount
        End If
      End If

      Return TotalRecCount

    End Function

    ''' <summary>
    ''' Opens each side in turn, takes its first line that does not start with "~" as the header,
    ''' and records whether that header holds the non-normalized key field. Returns True only when
    ''' both headers do; a missing file or any exception gives False.
    ''' </summary>
    Private Shared Function CanDoNonNormalizedCompare(ByRef aFileData As APDataFile) As Boolean

      Dim aSR As StreamReader = Nothing
      Dim aLine As String, GotFirstLine As Boolean
      Dim i As Integer
      Dim FoundKeyField() As Boolean = {False, False}

      Try

        For S As Integer = 0 To 1
          If Not File.Exists(aFileData.FileName(CType(S, Side))) Then Return False
          ' Closes the left side's reader before the right file is opened on the same variable.
          If Not IsNothing(aSR) Then aSR.Close()
          ' True lets the reader detect the encoding from a byte order mark.
          aSR = New StreamReader(aFileData.FileName(CType(S, Side)), True)
          GotFirstLine = False
          Do While aSR.Peek > -1 AndAlso Not GotFirstLine
            aLine = aSR.ReadLine
            ' IndexOf returns 0 only when the line starts with "~"; such lines are comments and
            ' are skipped.
            If aLine.IndexOf("~"c) <> 0 Then
              GotFirstLine = True
              theFlds = aLine.Split(Chr(9))
              For i = 0 To theFlds.Length - 1
                If theFlds(i) = aFileData.FileSchema.NonNormalizedKeyField Then
                  FoundKeyField(S) = True
                  Exit For
                End If
              Next i
            End If
          Loop
        Next

      Catch ex As Exception
        Return False
      Finally
        Try
          ' The inner Try ignores any failure to close, including the case where no reader was
          ' ever opened.
          aSR.Close()
        Catch ex As Exception
        End Try
      End Try

      If Not (FoundKeyField(Side.L) AndAlso FoundKeyField(Side.R)) Then
        Return False
      End If

      Return True

    End Function

    ''' <summary>
    ''' Left message, then right message, with a single space between them only when both are
    ''' non-empty; empty when neither side failed.
    ''' </summary>
    Public Shared Function ReadError() As String
      Dim Err As String
      Err = theReadErrors(Side.L)
      If theReadErrors(Side.R) <> String.Empty Then
        If Err <> String.Empty Then Err &= " "
        Err &= theReadErrors(Side.R)
      End If
      Return Err
    End Function

    Public Shared Sub GetPreviewData(ByRef aFileData As APDataFile, ByVal StationData As Boolean)
      GetPreviewData(aFileData, Side.L, StationData)
      GetPreviewData(aFileData, Side.R, StationData)
    End Sub

    ''' <summary>
    ''' Builds the same entity hierarchy as ReadFile, but from PreviewData lines and without mapping
    ''' names through GetStdField. Its arrays reach index KeyCount, one past the last key, so each
    ''' data line ends up under an extra level whose name is empty.
    ''' </summary>
    Private Shared Sub GetPreviewData(ByRef aFileData As APDataFile, ByVal Which As Side, ByVal StationData As Boolean)

      Dim MatchedToRec As Boolean = False
      Dim Kx As Integer, Fx As Integer
      Dim aHF As APHeaderField
      ' A VB array declared with upper bound KeyCount has KeyCount + 1 slots, indexes 0 to
      ' KeyCount.
      Dim PrevKeyMap(aFileData.FileSchema.KeyCount) As Integer
      Dim PrevEntities(aFileData.FileSchema.KeyCount) As APDataFileEntity
      Dim aLine As String
      Dim ParentEntity As APDataFileEntity

      For Kx = 0 To aFileData.FileSchema.KeyCount
        PrevKeyMap(Kx) = -1
        PrevEntities(Kx) = Nothing
      Next Kx

      'get header record first
      aLine = PreviewData.Header(Which, StationData)
      theFlds = aLine.Split(Chr(9))
      For Fx = 0 To theFlds.Length - 1
        ' The preview header keeps each column under its own name, with the raw and standard names
        ' equal.
        aHF = New APHeaderField(FieldData(Fx), FieldData(Fx), Fx)
        aFileData.AddHeader(Which, aHF)
        For Kx = 0 To aFileData.FileSchema.KeyCount 'need to test each key in case of multiple key fields
          If Not IsNothing(aFileData.FileSchema.Key(Kx)) AndAlso _
               aFileData.FileSchema.Key(Kx).Name = FieldData(Fx) Then
            ' A key level whose name matches no header column keeps -1, and FieldData(-1) then
            ' gives an empty string.
            PrevKeyMap(Kx) = Fx
            Exit For 'from Kx
          End If
        Next Kx
      Next Fx

      Do

        aLine = PreviewData.FilePreviewData(Which, StationData)
        ' An empty line from PreviewData marks the end of the preview rows.
        If aLine = String.Empty Then
          Exit Do
        End If
        theFlds = aLine.Split(Chr(9))

        'Establish hierarchy
        MatchedToRec = False
        ' Goes through the levels from the top. Until some level takes a new entity, a level keeps
        ' its previous entity when its key is unique and the field is empty or unchanged, or when
        ' its key is not unique and the field is empty. Once a level takes a new entity, every
        ' deeper level does too. Example with unique Station and non-unique Device: rows "A,d1",
        ' "A,d1", ",", "B,d1" get new A and d1, then kept A with a new d1, then both kept, then
        ' new B and d1.
        For Kx = 0 To aFileData.FileSchema.KeyCount
          If Not MatchedToRec AndAlso Not IsNothing(PrevEntities(Kx)) Then
            If Not (aFileData.FileSchema.UniqueKey(Kx) AndAlso _
                    FieldData(PrevKeyMap(Kx)) <> String.Empty AndAlso _
                    FieldData(PrevKeyMap(Kx)) <> PrevEntities(Kx).Name) Then
              'keep the previous entity for an unchanged or empty unique field
              'and for an empty nonunique field
              If aFileData.FileSchema.UniqueKey(Kx) OrElse FieldData(PrevKeyMap(Kx)) = String.Empty Then
                Continue For
              End If
            End If
          End If
          MatchedToRec = True
          ParentEntity = Nothing
          ' The parent is the entity just chosen, or kept, for the level above.
          If Kx > 0 Then ParentEntity = PrevEntities(Kx - 1)
          PrevEntities(Kx) = aFileData.GetDataFileEntity(Which, FieldData(PrevKeyMap(Kx)), ParentEntity, Kx)
        Next
        ' At index KeyCount, UniqueKey is False and the field is empty, so after the first row
        ' this level is always kept unless a higher level changed.
        PrevEntities(aFileData.FileSchema.KeyCount).AddData(aLine)

      Loop
    End Sub

    Private Shared Function ReadFile(ByVal Which As Side, ByRef aFileData As APDataFile, ByVal NormalizedCompare As Boolean, ByVal ShowProgress As Boolean, ByRef aPD As Controls.ACProgressDisplay) As Integer

      Dim aSR As StreamReader = Nothing
      Dim RecCount As Integer = 0, PercentRead As Integer = 0, OldPctReadValue As Integer = 0
      Dim MaxKX As Integer = 0
      Dim ProgBar As Controls.ACProgressDisplay.ProgressType = Controls.ACProgressDisplay.ProgressType.Read1

      ' The right side reports on the second progress bar so that both reads can show at once.
      If Which = Side.R Then ProgBar = Controls.ACProgressDisplay.ProgressType.Read2

      Try

        ' lineCount is a divisor for byte positions. It grows by tens until the scaled length is
        ' 100 or less: 12,000 bytes gives 1,200, then 120, then 12, with lineCount ending at 1,000
        ' and a bar maximum of 12.
        Dim lineCount As Integer = 1
        aSR = New StreamReader(aFileData.FileName(Which), True)
        If ShowProgress Then
          Dim aLen As Long = aSR.BaseStream.Length
          While aLen > 100
            lineCount *= 10
            aLen = CLng(aSR.BaseStream.Length / lineCount)
          End While
          aPD.InitProgressBar(ProgBar, CInt(aLen))
          aPD.SetFileName(aFileData.FileName(Which), Which = Side.L)
        End If

        ' Normalized compares use one level per schema key, 0 to KeyCount - 1. Non-normalized
        ' compares use only level 0, which holds the NonNormalizedKeyField column.
        MaxKX = CInt(IIf(NormalizedCompare, aFileData.FileSchema.KeyCount - 1, 0))

        Dim GetFinalFields As Boolean = False, MatchedToRec As Boolean = False
        Dim aLine As String, FieldInFinal As String
        Dim Kx As Integer, Fx As Integer, KeyIndexes(MaxKX) As Integer
        Dim aHeaderField As APHeaderField
        Dim PrevEntities(MaxKX) As APDataFileEntity
        Dim ParentEntity As APDataFileEntity
        Dim stdFldName As String = String.Empty
        Dim sFldName As String = String.Empty

        For Kx = 0 To MaxKX
          KeyIndexes(Kx) = -1
          PrevEntities(Kx) = Nothing
        Next Kx

        ' RecCount counts every line read, including comments, blank lines and the header, so the
        ' returned count is lines read rather than data rows.
        Do While aSR.Peek > -1 AndAlso Not GetFinalFields
          'Establish header and build indexes for quick parsing
          'Skip any comment lines

          aLine = aSR.ReadLine()
          ' An AutoMod header gains a leading SnapTime column unless it already contains that
          ' text.
          If aFileData.FileSchema.IsAutoModReportSchema Then aLine = ConvertAutoModReportLine(aLine, True)
          RecCount += 1

          If ShowProgress Then
            ' Position divided by the scale from the setup above keeps the value within the bar
            ' maximum; the bar is updated only when the scaled value changes.
            PercentRead = CInt(aSR.BaseStream.Position / lineCount)
            If PercentRead <> OldPctReadValue Then
              OldPctReadValue = PercentRead
              aPD.Progress(ProgBar, PercentRead)
            End If
          End If

          If aLine.IndexOf("~"c) <> 0 AndAlso aLine.Trim().Length > 0 Then
            GetFinalFields = True
            theFlds = aLine.Split(Chr(9))

            For Fx = 0 To theFlds.Length - 1
              If aFileData.FileSchema.IsAutoModReportSchema Then
                ' Fx - 1 because ConvertAutoModReportLine splits a data line before prepending the
                ' snapshot column, so Name sits one place to the left of its position in the
                ' converted header.
                If theFlds(Fx) = AM_NAME Then AutoModNameIndex = Fx - 1
              End If
              sFldName = FieldData(Fx)
              ' A column mapped to "IGNORE" gets no header entry and cannot be a key. Fx still
              ' counts every raw column, so the stored indexes line up with split data lines.
              stdFldName = aFileData.GetStdField(sFldName, Which)
              If stdFldName <> "IGNORE" Then
                aHeaderField = New APHeaderField(sFldName, stdFldName, Fx)
                aFileData.AddHeader(Which, aHeaderField)
                For Kx = 0 To MaxKX 'may have more than one key field
                  If NormalizedCompare Then
                    If IsNothing(aFileData.FileSchema.Key(Kx)) OrElse aFileData.FileSchema.Key(Kx).Name <> stdFldName Then Continue For
                    KeyIndexes(Kx) = Fx
                    Exit For 'from kx - When find name break and return to next header field (Fx)
                  Else 'For non normalized file the MaxKx is always zero; it holds the non-normalized key field
                    If aFileData.FileSchema.NonNormalizedKeyField = stdFldName Then KeyIndexes(0) = Fx : Exit For
                  End If
                Next Kx
              End If
            Next Fx
          End If

        Loop

        Do While aSR.Peek > -1
          aLine = aSR.ReadLine
          ' Snapshot lines come back empty and are skipped by the blank-line test below, but they
          ' still count in RecCount.
          If aFileData.FileSchema.IsAutoModReportSchema Then aLine = ConvertAutoModReportLine(aLine, False)
          RecCount += 1

          If ShowProgress Then
            PercentRead = CInt(aSR.BaseStream.Position / lineCount)
            If PercentRead <> OldPctReadValue Then OldPctReadValue = PercentRead : aPD.Progress(ProgBar, PercentRead)
          End If


          If aLine.IndexOf("~"c) <> 0 AndAlso aLine.Trim().Length > 0 Then

            theFlds = aLine.Split(Chr(9))

            'Establish hierarchy
            MatchedToRec = False

            If NormalizedCompare Then
              For Kx = 0 To MaxKX
                ' A key column absent from the header has index -1, which reads as an empty field,
                ' so that level keeps its previous entity once it has one.
                FieldInFinal = FieldData(KeyIndexes(Kx))
                If Not MatchedToRec AndAlso Not IsNothing(PrevEntities(Kx)) Then
                  ' Uses the same keep-or-replace rules as GetPreviewData, with Key(Kx).Unique in
                  ' place of UniqueKey.
                  If Not (aFileData.FileSchema.Key(Kx).Unique AndAlso FieldInFinal <> String.Empty AndAlso FieldInFinal <> PrevEntities(Kx).Name) Then
                    'keep the previous entity for an unchanged or empty unique field
                    'and for an empty nonunique field
                    If aFileData.FileSchema.Key(Kx).Unique OrElse FieldInFinal = String.Empty Then
                      Continue For
                    End If
                  End If
                End If
                MatchedToRec = True
                ParentEntity = Nothing
                If Kx > 0 Then ParentEntity = PrevEntities(Kx - 1)
                PrevEntities(Kx) = aFileData.GetDataFileEntity(Which, FieldInFinal, ParentEntity, Kx)
              Next
              ' Data lines attach to the entity of the last key level, KeyCount - 1.
              PrevEntities(aFileData.FileSchema.KeyCount - 1).AddData(aLine)
            Else
              'Non Normalized Compare
              FieldInFinal = FieldData(KeyIndexes(0))
              ' Creates a new level -1 entity with no parent for the first row or whenever the key
              ' field is non-empty. Rows with a blank key join the previous entity: keys "K1", "",
              ' "K2" give two entities, the first holding two lines.
              If IsNothing(PrevEntities(0)) OrElse FieldInFinal <> String.Empty Then PrevEntities(0) = aFileData.GetDataFileEntity(Which, FieldInFinal, Nothing, -1)
              PrevEntities(0).AddData(aLine)
            End If

          End If

        Loop

        ' Marks this side's progress bar as done before returning the count.
        aPD.ProgressFinished(ProgBar)

        Return RecCount

      Catch ex As Exception
        ' The exception text is kept for ReadError, and the negative code stops ReadFiles.
        theReadErrors(Which) = ex.Message
        Return ReadErrorCodes.ExceptionDuringRead
      Finally
        Try
          aSR.Close()
          aSR = Nothing
          ' The reader is closed and released, and a collection is forced, before the method
          ' returns.
          GC.Collect()
        Catch ex As Exception
        End Try
      End Try

    End Function

    ''' <summary>
    ''' Any index outside the current fields, including the -1 of an unmapped key, gives an empty
    ''' string; values are returned without trimming.
    ''' </summary>
    Private Shared Function FieldData(ByVal Index As Integer) As String
      If Index < 0 OrElse Index > theFlds.Length - 1 Then Return String.Empty
      Return theFlds(Index) 'no trims
    End Function

    ''' <summary>
    ''' Compares two files by lines as ReadLine returns them, so only line text counts and
    ''' line-ending style does not. Files of different lengths differ. The result is cached on both
    ''' ACFileInfo objects and reused while neither has a read error; after a failure, ReadError
    ''' marks the side or sides involved.
    ''' </summary>
    Public Shared Function QuickCompare(ByRef LFI As ACFileInfo, ByRef RFI As ACFileInfo) As Boolean

      ' A cached result is reused only when neither side failed last time; otherwise the files are
      ' read again.
      If LFI.Compared AndAlso Not LFI.ReadError AndAlso Not RFI.ReadError Then Return LFI.Identical
      LFI.ReadError = False : RFI.ReadError = False : Dim rslt As Boolean = True : Dim SRs(1) As StreamReader

      Try

        Try
          SRs(0) = New StreamReader(LFI.FullFileName, True)
          LFI.FileSize = SRs(0).BaseStream.Length
        Catch ex As Exception
          ' Rethrown as NotSupportedException so the outer handler knows this side is already
          ' flagged and does not flag it again.
          LFI.ReadError = True : Throw New NotSupportedException(ex.Message)
        End Try
        Try
          SRs(1) = New StreamReader(RFI.FullFileName, True)
          RFI.FileSize = SRs(1).BaseStream.Length
        Catch ex As Exception
          RFI.ReadError = True : Throw New NotSupportedException(ex.Message)
        End Try

        Dim ALines(1) As String
        Do While SRs(0).Peek > -1 AndAlso SRs(1).Peek > -1
          ALines(0) = SRs(0).ReadLine
          ALines(1) = SRs(1).ReadLine
          ' Stops at the first differing line; the rest of the files is not read.
          If ALines(0) <> ALines(1) Then rslt = False : Exit Do
        Loop
        'see if one file longer than other even though up thru that point the files were identical
        If rslt AndAlso (SRs(0).Peek > -1 OrElse SRs(1).Peek > -1) Then rslt = False

      Catch ex As Exception
        If Not TypeOf ex Is NotSupportedException Then
          ' Other failures are charged to the side whose path appears in the message, or to both
          ' sides when neither path does.
          If ex.Message.IndexOf(LFI.FullFileName) >= 0 Then
            LFI.ReadError = True
          ElseIf ex.Message.IndexOf(RFI.FullFileName) >= 0 Then
            RFI.ReadError = True
          Else
            LFI.ReadError = True : RFI.ReadError = True
          End If
        End If
      Finally
        ' Each reader is closed only if it was opened, since opening the left file can fail before
        ' the right one is tried.
        If Not IsNothing(SRs(0)) Then SRs(0).Close()
        If Not IsNothing(SRs(1)) Then SRs(1).Close()
      End Try

      ' These flags are set even after a failure, with rslt holding whatever value it had reached,
      ' so callers should check ReadError together with Identical.
      LFI.Compared = True : RFI.Compared = True : LFI.Identical = rslt : RFI.Identical = rslt : Return rslt

    End Function

    Private Shared Function ConvertAutoModReportLine(ByVal theLine As String, ByVal theHeader As Boolean) As String

      If theHeader Then
        If theLine.IndexOf(AM_SNAP_TIME) < 0 Then
          Return AM_SNAP_TIME & Chr(9) & theLine
        Else
          Return theLine
        End If
      End If

      Dim AMR As String() = theLine.Split(Chr(9))
      ' Before a header has set AutoModNameIndex, or when a line has too few columns, no snapshot
      ' test is made and the stored value is simply prepended.
      If AutoModNameIndex >= 0 AndAlso AutoModNameIndex < AMR.Length Then
        If AMR(AutoModNameIndex).StartsWith("@") OrElse AMR(AutoModNameIndex).StartsWith("~Report") Then
          'a snapshot time line - its value is saved for the following non-snapshot time lines
          AutoModSnapTimeEntry = AMR(AutoModNameIndex).Substring(1)
          Return String.Empty
        End If
      End If
      Return AutoModSnapTimeEntry & Chr(9) & theLine

    End Function

  End Class

  ''' <summary>
  ''' Holds one definition line and a compare string built from chosen tab-separated columns of it.
  ''' </summary>
  Public Class APEntityDefinitionData

    Private MyCompareString As String = String.Empty
    Private MyDataDefinitionLine As String

    Public Sub New(ByVal theDefinitionLine As String)
      MyDataDefinitionLine = theDefinitionLine
    End Sub

    Public ReadOnly Property DefinitionLine() As String
      Get
        Return MyDataDefinitionLine
      End Get
    End Property

    ''' <summary>
    ''' Rebuilds the string from scratch, adding "|" and the field for each index in list order:
    ''' indexes {2, 0} give "|" + field 2 + "|" + field 0. An empty list gives an empty string,
    ''' which is also the value before the first call.
    ''' </summary>
    Public Sub BuildCompareString(ByVal theIndexes As ArrayList)
      MyCompareString = String.Empty

      Dim Flds() As String, theIndex As Integer
      Flds = MyDataDefinitionLine.Split(Chr(9))
      For Each ix As Object In theIndexes
        theIndex = CInt(ix)
        MyCompareString &= "|" & ACTable.GetFieldContents(Flds, theIndex)
      Next
    End Sub

    Public ReadOnly Property CompareString() As String
      Get
        Return MyCompareString
      End Get
    End Property

    Public Overrides Function ToString() As String
      Return MyCompareString
    End Function

  End Class

  ''' <summary>
  ''' One key column of a schema: its name, whether its values are unique, and its AutoAlign flag.
  ''' </summary>
  Public Class APFileKey
    Implements IComparable

    Public Sub New(ByVal Name As String, ByVal UniqueFlag As Boolean, ByVal AutoAlign As Boolean)
      MyName = Name
      MyUniqueFlag = UniqueFlag
      MyAutoAlignFlag = AutoAlign
    End Sub

    ''' <summary>
    ''' Copies the three values, so changes to the copy leave the source key unchanged.
    ''' </summary>
    Public Sub New(ByVal theFileKey As APFileKey)
      MyName = theFileKey.MyName
      MyUniqueFlag = theFileKey.MyUniqueFlag
      MyAutoAlignFlag = theFileKey.MyAutoAlignFlag
    End Sub

    Private MyName As String
    Private MyUniqueFlag As Boolean
    Private MyAutoAlignFlag As Boolean

    Public ReadOnly Property Name() As String
      Get
        Return MyName
      End Get
    End Property

    Public Property Unique() As Boolean
      Get
        Return MyUniqueFlag
      End Get
      Set(ByVal value As Boolean)
        MyUniqueFlag = value
      End Set
    End Property

    Public Property AutoAlign() As Boolean
      Get
        Return MyAutoAlignFlag
      End Get
      Set(ByVal value As Boolean)
        MyAutoAlignFlag = value
      End Set
    End Property

    Public Overrides Function ToString() As String
      Return Name
    End Function

    ''' <summary>
    ''' True only when name, Unique and AutoAlign all match.
    ''' </summary>
    Public Shared Function Identical(ByRef aFK1 As APFileKey, ByRef aFK2 As APFileKey) As Boolean
      If aFK1.Name <> aFK2.Name Then Return False
      If aFK1.Unique <> aFK2.Unique Then Return False
      If aFK1.AutoAlign <> aFK2.AutoAlign Then Return False
      Return True
    End Function

    ''' <summary>
    ''' Orders by name without regard to case, with case breaking ties. Under the default binary
    ''' Option Compare "ABC" sorts before "abc", because "A" has a lower code than "a". Any object
    ''' is compared through its ToString.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
      If ToString() = obj.ToString() Then
        Return 0
      ElseIf ToString().ToLower() < obj.ToString().ToLower() OrElse _
             (ToString().ToLower() = obj.ToString().ToLower() AndAlso ToString() < obj.ToString()) Then
        Return -1
      Else
        Return 1
      End If
    End Function 'CompareTo

  End Class

  Public Class APFileSchema

    ''' <summary>
    ''' The "NOT_A_STANDARD_AP_FILETYPE" type starts with one non-unique, auto-aligned key, so the
    ''' schema has a key and IsValid is True.
    ''' </summary>
    Sub New(ByVal theFileType As String, Optional ByVal theAutoModReportFlag As Boolean = False)
      MyFileType = theFileType
      MyAutoModReportFlag = theAutoModReportFlag
      If MyFileType = "NOT_A_STANDARD_AP_FILETYPE" Then 'for case Not A Standard AP Filetype we need to seed at least one key field to enable selection in field map Key: canvas key field select
        MyKeys.Add(New APFileKey("NotAStandardAPField", False, True))
      End If
    End Sub

    ''' <summary>
    ''' Copies every setting; keys become new APFileKey objects, the field lists become new lists of
    ''' the same names, and Changed starts False.
    ''' </summary>
    Sub New(ByVal theFileSchema As APFileSchema)

      MyFileType = theFileSchema.MyFileType
      For Each Key As APFileKey In theFileSchema.MyKeys
        MyKeys.Add(New APFileKey(Key))
      Next

      Dim theFieldName As String
      For Each theFieldName In theFileSchema.MyFinalCompareFields
        MyFinalCompareFields.Add(theFieldName)
      Next
      MyFinalAutoAlignFlag = theFileSchema.MyFinalAutoAlignFlag

      For Each theFieldName In theFileSchema.MyAllFields
        MyAllFields.Add(theFieldName)
      Next

      MyNonNormalizedKeyField = theFileSchema.MyNonNormalizedKeyField

      MyStandardAPFileTypeFlag = theFileSchema.MyStandardAPFileTypeFlag

      MyChangedFlag = False
      MyAutoModReportFlag = theFileSchema.MyAutoModReportFlag

    End Sub

    ''' <summary>
    ''' Replaces only the keys, final compare fields, FinalAutoAlign and NonNormalizedKeyField of
    ''' Dest. Its file type, AllFields, flags and Changed stay as they were. Does nothing when
    ''' either schema is Nothing.
    ''' </summary>
    Public Shared Sub CopyFileSchema(ByRef Source As APFileSchema, ByRef Dest As APFileSchema)

      If IsNothing(Source) OrElse IsNothing(Dest) Then Exit Sub

      SyncLock (Dest)
        Dest.MyKeys.Clear()
        For Each Key As APFileKey In Source.MyKeys
          Dest.MyKeys.Add(New APFileKey(Key))
        Next

        Dest.MyFinalCompareFields.Clear()
        Dim theFieldName As String
        For Each theFieldName In Source.MyFinalCompareFields
          Dest.MyFinalCompareFields.Add(theFieldName)
        Next
        Dest.MyFinalAutoAlignFlag = Source.MyFinalAutoAlignFlag
        Dest.MyNonNormalizedKeyField = Source.MyNonNormalizedKeyField
      End SyncLock

    End Sub

    ''' <summary>
    ''' Keys and final compare fields must match in count and order. AllFields, the AutoMod flag and
    ''' Changed are not compared.
    ''' </summary>
    Public Shared Function Identical(ByRef aFS1 As APFileSchema, ByRef aFS2 As APFileSchema) As Boolean

      If aFS1.FileType <> aFS2.FileType Then Return False
      If aFS1.NonNormalizedKeyField <> aFS2.NonNormalizedKeyField Then Return False
      If aFS1.StandardAPFileType <> aFS2.StandardAPFileType Then Return False
      If aFS1.FinalAutoAlign <> aFS2.FinalAutoAlign Then Return False
      If aFS1.AllKeys.Count <> aFS2.AllKeys.Count Then Return False
      If aFS1.FinalCompareFields.Count <> aFS2.FinalCompareFields.Count Then Return False

      For i As Integer = 0 To aFS1.AllKeys.Count - 1
        If Not APFileKey.Identical(aFS1.AllKeys(i), aFS2.AllKeys(i)) Then Return False
      Next

      For i As Integer = 0 To aFS1.FinalCompareFields.Count - 1
        If Not aFS1.FinalCompareFields(i) = aFS2.FinalCompareFields(i) Then Return False
      Next

      Return True

    End Function

    Private MyFileType As String = String.Empty
    Private MyKeys As New ArrayList()
    Private MyFinalCompareFields As New ArrayList()
    Private MyFinalAutoAlignFlag As Boolean = False
    Private MyAllFields As New ArrayList()
    Private MyNonNormalizedKeyField As String = String.Empty
    ''' <summary>
    ''' Set to True by the Add, Clear and changing-setter members, and reset only by the copy
    ''' constructor or the Changed setter.
    ''' </summary>
    Private MyChangedFlag As Boolean = False
    Private MyStandardAPFileTypeFlag As Boolean = False
    Private MyAutoModReportFlag As Boolean = False

    Public Property StandardAPFileType() As Boolean
      Get
        Return MyStandardAPFileTypeFlag
      End Get
      Set(ByVal value As Boolean)
        MyStandardAPFileTypeFlag = value
      End Set
    End Property

    Public Property Changed() As Boolean
      Get
        Return MyChangedFlag
      End Get
      Set(ByVal value As Boolean)
        MyChangedFlag = value
      End Set
    End Property

    Public ReadOnly Property FileType() As String
      Get
        Return MyFileType
      End Get
    End Property

    Public ReadOnly Property IsAutoModReportSchema() As Boolean
      Get
        Return MyAutoModReportFlag
      End Get
    End Property

    Public Sub AddKey(ByVal Name As String, ByVal UniqueFlag As Boolean, ByVal AutoAlign As Boolean)
      MyKeys.Add(New APFileKey(Name, UniqueFlag, AutoAlign))
      MyChangedFlag = True
    End Sub

    ''' <summary>
    ''' Stores the given instance itself, so later changes to that key show in this schema.
    ''' </summary>
    Public Sub AddKey(ByVal theKey As APFileKey)
      MyKeys.Add(theKey)
      MyChangedFlag = True
    End Sub

    Public Sub AddFinalCompareField(ByVal fldName As String)
      MyFinalCompareFields.Add(fldName)
      MyChangedFlag = True
    End Sub

    ''' <summary>
    ''' An index at or beyond the key count gives Nothing, which ReadFile and GetPreviewData test
    ''' for.
    ''' </summary>
    Public Function Key(ByVal Index As Integer) As APFileKey
      If Index < MyKeys.Count Then
        Return CType(MyKeys(Index), APFileKey)
      End If
      Return Nothing
    End Function

    ''' <summary>
    ''' Changed is set only when there was something to remove.
    ''' </summary>
    Public Sub ClearAllKeys()
      If MyKeys.Count > 0 Then
        MyKeys.Clear()
        MyChangedFlag = True
      End If
    End Sub

    Public Sub ClearAllFinalFields()
      If MyFinalCompareFields.Count > 0 Then
        MyFinalCompareFields.Clear()
        MyChangedFlag = True
      End If
    End Sub

    ''' <summary>
    ''' Returns the live list, so edits made through it do not set Changed.
    ''' </summary>
    Public ReadOnly Property FinalCompareFields() As ArrayList
      Get
        Return MyFinalCompareFields
      End Get
    End Property

    Public ReadOnly Property IsValid() As Boolean
      Get
        Return MyKeys.Count > 0
      End Get
    End Property

    Public Property FinalAutoAlign() As Boolean
      Get
        Return MyFinalAutoAlignFlag
      End Get
      Set(ByVal value As Boolean)
        ' Changed is set only when the value really changes.
        If MyFinalAutoAlignFlag <> value Then
          MyFinalAutoAlignFlag = value
          MyChangedFlag = True
        End If
      End Set
    End Property

    Public ReadOnly Property AllFields() As ArrayList
      Get
        Return MyAllFields
      End Get
    End Property

    Public Sub AddField(ByVal theFieldName As String)
      MyAllFields.Add(theFieldName)
      MyChangedFlag = True
    End Sub

    Public ReadOnly Property AllKeys() As ArrayList
      Get
        Return MyKeys
      End Get
    End Property

    Public Property NonNormalizedKeyField() As String
      Get
        Return MyNonNormalizedKeyField
      End Get
      Set(ByVal value As String)
        If MyNonNormalizedKeyField <> value Then
          MyNonNormalizedKeyField = value
          MyChangedFlag = True
        End If
      End Set
    End Property

    Public ReadOnly Property KeyCount() As Integer
      Get
        Return MyKeys.Count
      End Get
    End Property

    ''' <summary>
    ''' False for any index at or beyond KeyCount, which the extra level in GetPreviewData depends
    ''' on.
    ''' </summary>
    Public Function UniqueKey(ByVal Index As Integer) As Boolean
      If Index < KeyCount Then
        Return Key(Index).Unique
      End If
      Return False
    End Function

    ''' <summary>
    ''' An index at or beyond KeyCount stands for the final compare level: with two keys,
    ''' AutoAlign(2) returns FinalAutoAlign.
    ''' </summary>
    Public Function AutoAlign(ByVal Index As Integer) As Boolean
      If Index < KeyCount Then
        Return Key(Index).AutoAlign
      End If
      Return FinalAutoAlign
    End Function

    Public Overrides Function ToString() As String
      Return FileType
    End Function

  End Class
End Namespace
