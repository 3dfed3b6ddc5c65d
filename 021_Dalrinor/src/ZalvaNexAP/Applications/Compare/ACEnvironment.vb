' Holds process-wide shared state for the compare tool: global options and a saved copy, file
' schemas by file type, colour schemes by file name, cached options definitions,
' most-recently-used lists, window size and a record of unzipped files. GetPathCompareInformation
' classifies a chosen path by its extension and finds the options file to compare, falling back
' first to FindOptionsDefInASDSubDir and then to AMEnvironment.FindAutoModRepList. UnzipIt
' decompresses a .gz file through gunzip.exe and records each result so CleanUpUnzippedFiles can
' delete it later. The drawing helpers paint threshold gradients, arrows and legend icons, and
' ReplaceImage swaps a new bitmap into a PictureBox and disposes the old one.
Imports System.Drawing.Drawing2D
Imports ZalvaNexAP
Imports ZalvaNexAP.Applications.Common.Threshold
Imports Dalrinor.ZalvaNexAP.SharedDefs.ComponentPrintingDefs
Imports ZalvaNexAP.Applications.Common.APConstants
Imports System.IO
Imports Dalrinor.ZalvaNexAP.Common

Namespace ZalvaNexAP.Applications.Compare

Partial Public Class ACEnvironment
#Region "Members"

	''' <summary>
	''' The GlobalOptions setter never reassigns this field; it passes the new value and this object
	''' to ACGlobalOptions.UpdateCompareOptions, so references already handed out stay on the same
	''' object.
	''' </summary>
	Private Shared MyGlobalOptions As New ACGlobalOptions
	''' <summary>
	''' Nothing until a caller assigns SavedGlobalOptions.
	''' </summary>
	Private Shared MySavedGlobalOptions As ACGlobalOptions
    Private Shared MyAPFileSchemas As New Hashtable
    ''' <summary>
    ''' Keyed by each scheme's FileName; AddColorScheme keeps the first scheme stored under a name.
    ''' </summary>
    Private Shared MyAllColorSchemes As New Hashtable
	''' <summary>
	''' Cache of parsed options definitions keyed by the file name string exactly as passed to
	''' GetOptionsFile, so two spellings of one path get separate entries.
	''' </summary>
	Private Shared MyOptionFiles As New Hashtable
	''' <summary>
	''' Both bitmaps are created together by PaintNormalizedImages the first time either property is
	''' read.
	''' </summary>
	Private Shared MyNormalizedImage As Bitmap
	Private Shared MyNonNormalizedImage As Bitmap
	' One list for each HistoryList but Undefined.
	Private Shared MyHistoryLists() As ArrayList = Array.ConvertAll(New Object(HistoryList.Undefined - 1) {}, Function(o) New ArrayList)
	''' <summary>
	''' Size is a structure, so the MainWinWidth and MainWinHeight setters change this field in
	''' place; both start at 0.
	''' </summary>
	Private Shared MyMainWinSize As System.Drawing.Size
	Private Shared MyWindowMaximizedFlag As Boolean
	''' <summary>
	''' Holds only the full paths of files that UnzipIt decompressed successfully.
	''' </summary>
	Private Shared MyUnzippedFiles As New Collection
#End Region

	''' <summary>
	''' A private constructor stops instances from being made; every member is shared.
	''' </summary>
	Private Sub New()
	End Sub

	Public Shared ReadOnly Property AllColorSchemes() As Hashtable
		Get
			Return MyAllColorSchemes
		End Get
	End Property
	''' <summary>
	''' A scheme whose FileName is already present is dropped without notice, so the stored scheme
	''' for that name does not change.
	''' </summary>
	Public Shared Sub AddColorScheme(ByVal theColorScheme As ACColorScheme)
		If Not MyAllColorSchemes.ContainsKey(theColorScheme.FileName) Then
			MyAllColorSchemes.Add(theColorScheme.FileName, theColorScheme)
		End If
	End Sub
	''' <summary>
	''' Only acts when no scheme is registered, so afterwards at least one exists: the given
	''' default, or a newly constructed ACColorScheme when the default is Nothing.
	''' </summary>
	Public Shared Sub VerifyAvailableColorScheme(ByVal aDefaultColorScheme As ACColorScheme)
		If MyAllColorSchemes.Count > 0 Then Exit Sub

        If Not IsNothing(aDefaultColorScheme) Then
            AddColorScheme(aDefaultColorScheme)
        Else
            AddColorScheme(New ACColorScheme)
        End If
	End Sub

	Public Shared Property MainWinWidth() As Integer
		Get
			Return MyMainWinSize.Width
		End Get
		Set(ByVal Value As Integer)
			MyMainWinSize.Width = Value
		End Set
	End Property
	Public Shared Property MainWinHeight() As Integer
		Get
			Return MyMainWinSize.Height
		End Get
		Set(ByVal Value As Integer)
			MyMainWinSize.Height = Value
		End Set
	End Property
	Public Shared Property WindowMaximized() As Boolean
		Get
			Return MyWindowMaximizedFlag
		End Get
		Set(ByVal Value As Boolean)
			MyWindowMaximizedFlag = Value
		End Set
	End Property

	Public Shared Property SavedGlobalOptions() As ACGlobalOptions
		Get
			Return MySavedGlobalOptions
		End Get
		Set(ByVal Value As ACGlobalOptions)
			MySavedGlobalOptions = Value
		End Set
	End Property
	Public Shared Property GlobalOptions() As ACGlobalOptions
		Get
			Return MyGlobalOptions
		End Get
		Set(ByVal Value As ACGlobalOptions)
			ACGlobalOptions.UpdateCompareOptions(Value, MyGlobalOptions)
		End Set
	End Property
    ''' <summary>
    ''' Reading either image property first paints both, so the two are always built as a pair.
    ''' </summary>
    Public Shared ReadOnly Property NormalizedImage() As Bitmap
        Get
            If IsNothing(MyNormalizedImage) Then
                PaintNormalizedImages()
            End If
            Return MyNormalizedImage
        End Get
    End Property
    Public Shared ReadOnly Property NonNormalizedImage() As Bitmap
        Get
            If IsNothing(MyNonNormalizedImage) Then
                PaintNormalizedImages()
            End If
            Return MyNonNormalizedImage
        End Get
    End Property

    ''' <summary>
    ''' A missing file type gives Nothing, because the Hashtable indexer returns Nothing for an
    ''' unknown key.
    ''' </summary>
    Public Shared Function GetAPFileSchema(ByVal theFileType As String) As APFileSchema
        Return CType(MyAPFileSchemas(theFileType), APFileSchema)
    End Function
    ''' <summary>
    ''' Hashtable.Add throws ArgumentException when a schema with the same FileType is already
    ''' stored, so a replacement must call DeleteAPFileSchema first.
    ''' </summary>
    Public Shared Sub AddAPFileSchema(ByRef theFileSchema As APFileSchema)
        MyAPFileSchemas.Add(theFileSchema.FileType, theFileSchema)
    End Sub
    ''' <summary>
    ''' Removing a file type that is not present does nothing.
    ''' </summary>
    Public Shared Sub DeleteAPFileSchema(ByVal theFileType As String)
        MyAPFileSchemas.Remove(theFileType)
    End Sub

    ''' <summary>
    ''' Copies the keys into a new list and sorts it, so callers get an alphabetical snapshot that
    ''' they can change without affecting the schema table.
    ''' </summary>
    Public Shared Function GetAPFileSchemaNames() As ArrayList
        Dim APFSName As String
        Dim APFSList As ArrayList = New ArrayList
        For Each APFSName In MyAPFileSchemas.Keys
            APFSList.Add(APFSName)
        Next
        APFSList.Sort()
        Return APFSList
    End Function

    ''' <summary>
    ''' Indexes the array by the enum's numeric value, so Which must not be Undefined, which lies
    ''' just past the last list.
    ''' </summary>
    Public Shared Function GetHistory(ByVal Which As HistoryList) As ArrayList
        Return MyHistoryLists(Which)
    End Function

    ''' <summary>
    ''' Keeps a most-recently-used list of at most 9 names. Logging an existing name moves it to the
    ''' front without growing the list; logging a tenth new name puts it first and drops the ninth
    ''' old entry. ArrayList.Remove matches strings case-sensitively.
    ''' </summary>
    Public Shared Sub LogHistory(ByVal Name As String, ByVal Which As HistoryList)
        ' In Visual Basic a Nothing string also equals String.Empty here, so Nothing is ignored as
        ' well.
        If Name = String.Empty Then Exit Sub

        If Which = HistoryList.Undefined Then Exit Sub

        MyHistoryLists(Which).Remove(Name)
        MyHistoryLists(Which).Insert(0, Name)
        While MyHistoryLists(Which).Count > 9
            MyHistoryLists(Which).RemoveAt(9)
        End While
    End Sub

    ''' <summary>
    ''' The front entry is the name most recently passed to LogHistory.
    ''' </summary>
    Public Shared Function GetLastUsed(ByVal Which As HistoryList) As String
        If MyHistoryLists(Which).Count > 0 Then
            Return CType(MyHistoryLists(Which)(0), String)
        Else
            Return String.Empty
        End If
    End Function

    Public Shared ReadOnly Property APFileSchemas() As Hashtable
        Get
            Return MyAPFileSchemas
        End Get
    End Property


	'-------------------------------------------------------------------------------------------------------
    Public Shared Function GetCompareInfoFileName(ByVal thePath As String) As String
		Return ACEnvironment.GetPathCompareInformation(thePath).FileName
    End Function
	' ConvertFileNameToOptionsEntry takes the file name stored in the options.sav file and converts the path
	'	into old style of starting with BinData
	Public Shared Function ConvertFileNameToOptionsEntry(ByVal theFileName As String) As String
		' IndexOf finds the first ".asd" in the lowered name. For example,
		' "C:\m\model.asd\sub\options.sav" gives "sub\options.sav". A name that ends with ".asd"
		' or ".asd\" comes back unchanged, and a name without ".asd", or with it at position 0,
		' gives just the file name.
		Dim apos As Integer = theFileName.ToLower.IndexOf(".asd")
		If apos > 0 Then
			'if Binadta subfolder is there move up to folder that contains it 
			If theFileName.Length > apos + 5 Then
				' Separators are swapped before Substring; the swap keeps the length, so apos
				' still indexes the same place.
				Return theFileName.Replace(System.IO.Path.AltDirectorySeparatorChar, System.IO.Path.DirectorySeparatorChar).Substring(apos + ".asd\".Length)
			Else
				Return theFileName
			End If
		Else
			Return Path.GetFileName(theFileName)
		End If
	End Function
    'GetOptionsFile get the options file fresh if the file has changed or it open for the first time
    '	this will cache options file so we don't keep loading it for the same genobj run	
    Public Shared Function GetOptionsFile(ByVal theOptionsFileName As String) As ACOptionsDef
        ' --- If an ASD file is not found, return nothing ---
        If theOptionsFileName = String.Empty Then
            Return Nothing
        End If

        Dim aOptDef As ACOptionsDef = CType(MyOptionFiles(theOptionsFileName), ACOptionsDef)
        If IsNothing(aOptDef) Then
            aOptDef = New ACOptionsDef(theOptionsFileName)  ' First load of this file

            MyOptionFiles.Add(theOptionsFileName, aOptDef)
        Else
            If File.Exists(theOptionsFileName) Then
                If File.GetLastWriteTime(theOptionsFileName) <> aOptDef.LastWriteTime Then
                    ' The old entry is removed before the new one is added because Hashtable.Add
                    ' throws on a key that is already present.
                    MyOptionFiles.Remove(theOptionsFileName)
                    aOptDef = New ACOptionsDef(theOptionsFileName)
                    MyOptionFiles.Add(theOptionsFileName, aOptDef)
                End If
            End If
        End If

        Return aOptDef
    End Function

	''' <summary>
	''' Problems are reported in the returned object's ErrorMsg; when it is set, FileName is not
	''' filled. A ".asd" path must contain options.def and is a Model compare; every other success
	''' is a Report compare. For example, "D:\runs\model.asd" gives "D:\runs\model.asd\options.def"
	''' as a Model.
	''' </summary>
	Public Shared Function GetPathCompareInformation(ByVal thePath As String, _
		Optional ByRef ErrorMsg As String = Nothing) As ACPathCompareInfo
		
		' The info object gets the path as given, and so do the paths found below.
		Dim theCompareInfo As New ACPathCompareInfo(thePath)
        If thePath = String.Empty Then
            theCompareInfo.ErrorMsg = "Selected Path is empty."
            Return theCompareInfo
        End If
		
		' The extension tests below ignore case; the file system is asked with the path as given.
		Dim lowerPath As String = thePath.ToLower
		
		If lowerPath.EndsWith(".asd") Then
            If File.Exists(Path.Combine(thePath, "options.def")) = True Then
				theCompareInfo.FileName = Path.Combine(thePath, "options.def")
				theCompareInfo.Type = CompareType.Model
			Else
				theCompareInfo.ErrorMsg = "Can't find options.def in the model path."
			End If
		ElseIf lowerPath.EndsWith(".nrd") Then
            If File.Exists(Path.Combine(thePath, "options.sav")) = True Then
                theCompareInfo.FileName = Path.Combine(thePath, "options.sav")
                theCompareInfo.Type = CompareType.Report
            ElseIf File.Exists(Path.Combine(thePath, "options.def")) Then
                theCompareInfo.FileName = Path.Combine(thePath, "options.def")
                theCompareInfo.Type = CompareType.Report
            Else
                ' A named run without its own options file falls back to its parent's .asd
                ' subdirectories. For example, "D:\proj\model.cfd\run1.nrd" moves up past the .cfd
                ' folder and searches "D:\proj".
                Dim aPath As String = Path.GetDirectoryName(thePath)

                If aPath.ToLower.EndsWith(".cfd") Then aPath = Path.GetDirectoryName(aPath)

                theCompareInfo.FileName = FindOptionsDefInASDSubDir(aPath)
                If theCompareInfo.FileName <> String.Empty Then
                    theCompareInfo.Type = CompareType.Report
                Else
                    Dim theReportList As String = AMEnvironment.FindAutoModRepList(thePath)
                    If theReportList <> String.Empty Then
                        theCompareInfo.FileName = theReportList
                        theCompareInfo.Type = CompareType.Report
                    End If
                End If

                If theCompareInfo.FileName = String.Empty Then
                    theCompareInfo.ErrorMsg = "Can't find options.sav for the named run or options.def for the model."
                End If
            End If
		ElseIf lowerPath.EndsWith(".cfd") Then
			' Confidence and AutoStat run folders are refused outright; only a run inside them can
			' be resolved.
			theCompareInfo.ErrorMsg = "Select a named run within the confidence run directory."
		ElseIf lowerPath.EndsWith(".sta") OrElse lowerPath.EndsWith(".astat") Then
            theCompareInfo.ErrorMsg = "Select a run within the AutoStat run directory."
        Else	'Case current path is either ASD or some sub-directory in ASD		
			' Path.GetDirectoryName returns Nothing for a root such as "C:\", which the next test
			' guards against.
			Dim aPath As String = Path.GetDirectoryName(thePath)

			If Not IsNothing(aPath) AndAlso aPath <> String.Empty Then
				' A run inside an AutoStat folder searches the folder above it. For example,
				' "D:\proj\model.sta\run3" searches "D:\proj" and returns at once, without trying
				' the report-list fallback.
				If aPath.ToLower.EndsWith(".sta") OrElse aPath.ToLower.EndsWith(".astat") Then
                    aPath = Path.GetDirectoryName(aPath)
					theCompareInfo.FileName = FindOptionsDefInASDSubDir(aPath)
					If theCompareInfo.FileName <> String.Empty Then
						theCompareInfo.Type = CompareType.Report
					Else
						theCompareInfo.ErrorMsg = "Can't find options.sav for the named run or options.def for the model."
					End If
					Return theCompareInfo
				End If
			End If

			theCompareInfo.FileName = FindOptionsDefInASDSubDir(thePath)

			If theCompareInfo.FileName <> String.Empty Then
				theCompareInfo.Type = CompareType.Report
            Else
                Dim theReportList As String = AMEnvironment.FindAutoModRepList(thePath)
                If theReportList <> String.Empty Then
                    theCompareInfo.FileName = theReportList
                    theCompareInfo.Type = CompareType.Report
                Else
                    Dim aFlag As Boolean

                    ' Check for ASD
                    Dim aSubDirs() As String = Directory.GetDirectories(thePath)
                    aFlag = False
                    For Each aPath In aSubDirs
                        If aPath.ToLower.EndsWith(".asd") Then
                            aFlag = True
                            Exit For
                        End If
                    Next

                    ' The message tells whether an .asd folder exists that lacks options.def, or
                    ' whether there is no .asd folder at all.
                    If aFlag Then
                        theCompareInfo.ErrorMsg = "Can't find options.def in the model path."
                    Else
                        theCompareInfo.ErrorMsg = "Can't find the model's .asd directory."
                    End If
                End If
			End If
		End If
		
		Return theCompareInfo
	End Function
    ''' <summary>
    ''' Exit For ends the search at the first .asd subdirectory in the order
    ''' Directory.GetDirectories returns them, so a later .asd folder is never examined when the
    ''' first lacks options.def.
    ''' </summary>
    Private Shared Function FindOptionsDefInASDSubDir(ByVal thePath As String) As String
        Dim aPath As String
        Dim aSubDirs() As String = Directory.GetDirectories(thePath)
        For Each aPath In aSubDirs
            If aPath.ToLower.EndsWith(".asd") Then
                If Not File.Exists(Path.Combine(aPath, "options.def")) Then
                    Exit For
                Else
                    Return Path.Combine(aPath, "options.def")
                End If
            End If
        Next
        Return String.Empty
    End Function

	''' <summary>
	''' Strips the last three characters as ".gz" without checking them. For example,
	''' "D:\r\out.csv.gz" is copied to "D:\r\apz1out.csv.gz", gunzip turns that into
	''' "D:\r\apz1out.csv", and that is moved to "D:\r\out.csv". Returns False when out.csv already
	''' exists or when any step throws.
	''' </summary>
	Public Shared Function UnzipIt(ByVal theFileName As String) As Boolean
		Dim apzUnzippedFileName As String = Path.Combine(Path.GetDirectoryName(theFileName), "apz1" & _
												Path.GetFileName(theFileName))
		Dim unzippedFileName As String = _
			apzUnzippedFileName.Substring(0, apzUnzippedFileName.Length - ".gz".Length)
		Dim realFileName As String = theFileName.Substring(0, theFileName.Length - ".gz".Length)
		
		'Attempt to determine if the file is already unzipped
        If File.Exists(realFileName) Then
            ' A file that is already unzipped is not recorded, so CleanUpUnzippedFiles leaves it
            ' alone.
            Return False
        End If
		
		Dim success As Boolean = False
		
		If File.Exists(theFileName) Then
			Try
				' The copy is decompressed instead of the original, so the .gz file stays in
				' place; overwrite replaces any leftover apz1 copy.
				File.Copy(theFileName, apzUnzippedFileName, True)
				
				' -d decompresses and -f forces overwriting; the quotes keep paths with spaces as
				' one argument.
				Dim parameters As String = String.Format("-d -f ""{0}""", apzUnzippedFileName)
				Using aProcess As New System.Diagnostics.Process()
				With aProcess
					.StartInfo = New System.Diagnostics.ProcessStartInfo("gunzip.exe", parameters)
					.StartInfo.CreateNoWindow = True
					.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
					.Start()
					' WaitForExit makes the decompressed file complete before the move below.
					.WaitForExit()
						
					success = (.ExitCode = 0)
				End With
				End Using
				File.Move(unzippedFileName, realFileName)
			Catch ex As Exception
				success = False
			End Try
		End If
		
		' Only successful results are recorded, so the later cleanup deletes only files this
		' method produced.
		If success Then MyUnzippedFiles.Add(realFileName)
        Return success
    End Function
	
	''' <summary>
	''' Deletes each recorded file that still exists; an exception from File.Delete reaches the
	''' caller.
	''' </summary>
	Public Shared Sub CleanUpUnzippedFiles()
		Dim unzippedFile As String
		
		For Each unzippedFile In MyUnzippedFiles
			If File.Exists(unzippedFile) Then
				File.Delete(unzippedFile)
			End If
		Next
	End Sub
	
	''' <summary>
	''' Paints two 17 by 48 icons, each with eight 6 by 6 squares in four colour pairs, in columns
	''' at x 1 and 10. The positions from _NBNTTop put each pair side by side on rows 9, 17, 25 and
	''' 33; the positions from _NormTop put the blue pair at y 1 and 41 and the green pair at y 33
	''' and 17.
	''' </summary>
	Private Shared Sub PaintNormalizedImages()
		Dim _Left() As Int32 = New Int32() {1, 10, 1, 10, 1, 10, 1, 10}
		Dim _NormTop() As Int32 = New Int32() {1, 41, 9, 9, 25, 25, 33, 17}
		Dim _NBNTTop() As Int32 = New Int32() {9, 9, 17, 17, 25, 25, 33, 33}
		Dim _TopBrushes() As Brush = New Brush() {Brushes.RoyalBlue, Brushes.RoyalBlue, Brushes.Red, Brushes.Red, Brushes.Magenta, Brushes.Magenta, Brushes.LightGreen, Brushes.LightGreen}
		
		' --- Build Non Normalized Image ---
		MyNonNormalizedImage = New Bitmap(17, 48)
		Dim unNormG As Graphics = Graphics.FromImage(MyNonNormalizedImage)
		unNormG.Clear(Color.White)
		
		' --- Build Normalized Image ---
		MyNormalizedImage = New Bitmap(17, 48)
		Dim normG As Graphics = Graphics.FromImage(MyNormalizedImage)
		normG.Clear(Color.White)
		
		Dim i As Int32
		For i = 0 To 7
			' _NormTop is drawn on the non-normalized image and _NBNTTop on the normalized one.
			unNormG.FillRectangle(_TopBrushes(i), _Left(i), _NormTop(i), 6, 6)
			normG.FillRectangle(_TopBrushes(i), _Left(i), _NBNTTop(i), 6, 6)
		Next
		
		unNormG.Dispose()
		normG.Dispose()
	End Sub
	
    Public Shared Sub StartProcessForFile(ByVal theFileName As String)
		Try
			' Process.Start with a file name opens it with the program associated with it in the
			' shell; any failure is shown in a message box and not passed on.
			Process.Start(theFileName)
		Catch e As Exception
			MsgBox("Error Opening: " & theFileName & vbCrLf & e.Message, MsgBoxStyle.Critical, "SimCompare")
		End Try
	End Sub

    ''' <summary>
    ''' For example, "C:\Models\Plant\Area\Run\results.txt" (36 characters, folder part 25) becomes
    ''' "C:\Model...ea\Run\results.txt": the first 8 characters, an ellipsis, then the file name
    ''' with the 7 characters before it. Shorter paths are returned unchanged.
    ''' </summary>
    Public Shared Function ShorterPathName(ByVal thePath As String) As String
        If thePath.Length > 30 Then
            Dim aFileName As String = Path.GetFileName(thePath)
            If thePath.Length - aFileName.Length > 20 Then
                Return thePath.Substring(0, 8) & "..." & _
                    thePath.Substring(thePath.Length - (aFileName.Length + 7))
            End If
        End If

        Return thePath
    End Function
	
    ''' <summary>
    ''' Needs at least one threshold. The scale is (_W - _X) divided by the last Percent minus the
    ''' first, and each middle band's width is its Percent difference times the scale. For example,
    ''' a 242 pixel canvas with thresholds 0, 50 and 100 gives a scale of 1.9: a 15 pixel left
    ''' block, two 95 pixel gradient bands and a 15 pixel right block. Each band's left edge gets an
    ''' arrow and the lower Percent as its label.
    ''' </summary>
    Public Shared Sub DrawNumericThresholdGradient(ByVal Canvas As PictureBox, ByVal NumericThresholds As ArrayList)
        If Canvas.Width < 1 Then Exit Sub
        If Canvas.Height < 1 Then Exit Sub

        Dim anImage As New Bitmap(Canvas.Width, Canvas.Height)
        Dim G As Graphics = Graphics.FromImage(anImage)
        G.Clear(Color.White)

        Dim _X As Integer = 10
        Dim _Y As Integer = 10
        Dim _W As Integer = Canvas.Width - 42
        Dim _H As Integer = Canvas.Height - 40

        Dim _LastThr As NumericThreshold = CType(NumericThresholds(0), NumericThreshold)
        Dim _CurrThr As NumericThreshold = CType(NumericThresholds(NumericThresholds.Count - 1), NumericThreshold)
        Dim _CurrWidth As Single = CSng((_W - _X) / (_CurrThr.Percent - _LastThr.Percent))
        Dim LHWidth As Integer = 15

        Dim _Rect As Rectangle = New Rectangle(_X, _Y, LHWidth, _H)
        Dim _B As SolidBrush = New SolidBrush(_LastThr.LTColor)

        G.FillRectangle(_B, _Rect)
        G.DrawRectangle(Pens.Black, _Rect)

        _B.Dispose()

        _X += LHWidth
        For i As Integer = 1 To NumericThresholds.Count - 1
            _CurrThr = CType(NumericThresholds(i), NumericThreshold)

            Dim _CurrHWidth As Integer = CInt((_CurrThr.Percent - _LastThr.Percent) * _CurrWidth)

            ' Bands that round to zero width, such as two equal Percent values, get no arrow or
            ' label, but _LastThr still moves on.
            If _CurrHWidth > 0 Then
                _Rect = New Rectangle(_X, _Y, _CurrHWidth, _H)
                Dim Brush As LinearGradientBrush = _
                new LinearGradientBrush(_Rect, _
                    _LastThr.GTColor, _
                    _CurrThr.LTColor, _
                    LinearGradientMode.Horizontal)

                G.FillRectangle(Brush, _Rect)
                G.DrawRectangle(Pens.Black, _Rect)

                Brush.Dispose()

                ' The marker line runs the full bar height, with its arrow head just below the bar
                ' and the label 2 pixels below the arrow head.
                DrawThesholdArrows(G, _X, _Y, _H + 10, Pens.Black, Brushes.Black)
                DrawThresholdValue(G, _LastThr.Percent.ToString, _X, _H + 10 + 9 + 2)

                _X += _CurrHWidth
            End If

            _LastThr = _CurrThr
        Next

        _Rect = New Rectangle(_X, _Y, LHWidth, _H)
        _B = New SolidBrush(_CurrThr.GTColor)

        G.FillRectangle(_B, _Rect)
        G.DrawRectangle(Pens.Black, _Rect)

        _B.Dispose()

        ' The last threshold is marked at the left edge of the right-hand block.
        DrawThesholdArrows(G, _X, _Y, _H + 10, Pens.Black, Brushes.Black)
        DrawThresholdValue(G, _CurrThr.Percent.ToString, _X, _H + 10 + 9 + 2)

        ReplaceImage(Canvas, anImage)

        G.Dispose()
    End Sub

    Private Shared Sub DrawThresholdValue(ByVal g As Graphics, ByVal Value As String, ByVal _X As Integer, ByVal _Y As Integer)
        ' Half of the measured width, less 2 pixels, is subtracted so the text sits centred under
        ' _X.
        Dim W As Integer = CInt(g.MeasureString(Value, DEFAULT_FONT).Width - 2)
        g.DrawString(Value, DEFAULT_FONT, Brushes.Black, CSng(_X - W / 2), _Y)

    End Sub

    ''' <summary>
    ''' Marks a threshold at _X: a line from _Y1 down to _Y2 and, below it, a 9 pixel arrow head
    ''' pointing up at the line.
    ''' </summary>
    Public Shared Sub DrawThesholdArrows(ByVal g As Graphics, ByVal _X As Integer, ByVal _Y1 As Integer, ByVal _Y2 As Integer, ByVal thePen As Pen, ByVal theBrush As Brush)
        g.DrawLine(thePen, _X, _Y1, _X, _Y2)
        g.FillPolygon(theBrush, New Point() {New Point(_X, _Y2), New Point(_X - 4, _Y2 + 9), New Point(_X + 4, _Y2 + 9)})
    End Sub

    ''' <summary>
    ''' Fills the bitmap with the back colour and draws a 7 by 4 pixel arrow head at theOrigin,
    ''' pointing down or up, and a second one 4 pixels further on when doubled.
    ''' </summary>
    Public Shared Sub DrawArrow(ByVal theBitmap As Bitmap, ByVal theOrigin As Point, ByVal theBackColor As Color, ByVal theForeColor As Color, ByVal pointsDown As Boolean, ByVal doubled As Boolean)
        ' Clears the whole bitmap first, so anything drawn on it before is lost.
        Dim g As Graphics = Graphics.FromImage(theBitmap)
        g.Clear(theBackColor)
        Dim brush As New SolidBrush(theForeColor)
        ' IIf returns Object, so CInt turns it into the loop bound; the loop runs twice for a
        ' doubled arrow, the second arrow head 4 pixels lower.
        For i As Integer = 0 To CInt(IIf(doubled, 1, 0))
            Dim y As Integer = theOrigin.Y + i * 4
            If pointsDown Then
                g.FillPolygon(brush, New Point() {New Point(theOrigin.X, y), New Point(theOrigin.X + 7, y), New Point(theOrigin.X + 3, y + 4)})
            Else
                g.FillPolygon(brush, New Point() {New Point(theOrigin.X + 3, y - 4), New Point(theOrigin.X - 1, y), New Point(theOrigin.X + 7, y)})
            End If
        Next
        brush.Dispose()
        g.Dispose()
    End Sub
    ''' <summary>
    ''' The new image is set before the old one is disposed, so the PictureBox never holds a
    ''' disposed bitmap; on first use there is no old image to dispose.
    ''' </summary>
    Public Shared Sub ReplaceImage(ByRef Canvas As PictureBox, ByRef NewImage As Bitmap)
        Dim OldImage As Bitmap = CType(Canvas.BackgroundImage, Bitmap)

        Canvas.BackgroundImage = NewImage

        If Not IsNothing(OldImage) Then OldImage.Dispose()
    End Sub
End Class
End Namespace
