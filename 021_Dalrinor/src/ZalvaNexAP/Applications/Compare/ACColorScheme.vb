Imports System.IO
Imports System.Xml

Imports ZalvaNexAP
Imports ZalvaNexAP.Applications.Common

Namespace ZalvaNexAP.Applications.Compare
    ''' <summary>
    ''' SimCompare Color Scheme class. Notes/rules:
    ''' 1. Must always have at least 2 Numeric Thresholds defined: -100 and +100
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ACColorScheme
#Region "Private data"

        'Changable Color Assignments
        Private MyBrushColors(BrushIndex.COLORCOUNT) As Color           'Private declaration of all Brush colors
        ''' <summary>
        ''' These arrays are declared with upper bound COLORCOUNT, so each holds COLORCOUNT + 1
        ''' slots. The loops stop at COLORCOUNT - 1 and never fill the last slot.
        ''' </summary>
        Private MyPenColors(PenIndex.COLORCOUNT) As Color               'Private declaration of all Pen colors
        Private MyBrushes(BrushIndex.COLORCOUNT) As SolidBrush          'Container of Brush objects corrisponding to the Brush Colors
        Private MyPens(PenIndex.COLORCOUNT) As Pen                      'Container of Pen objects corrisponding to the Pen Colors
        'Attributes
        Private MyFileColorChangedFlag As Boolean = False               'File Color changed flag
        Private MyDirColorChangedFlag As Boolean = False                'Directory Color changed flag
        Private MyNumColorChangedFlag As Boolean = False                'Numeric Color changed flag
        Private MyFileName As String = String.Empty                     'Path\filename of Color Scheme data
        Private MyName As String = String.Empty                         'Display Name of Color Scheme
        Private MyAllNumericThresholds As New ArrayList()               'Numeric Threshold data

#End Region

#Region "Constructor(s) & Destructor"
        'Constructor(s) ---------------------------------------------------------------------------------------------------------------
        ''' <summary>
        ''' Common function, callable outside of SimCompare, to generate a readable ForeColor, given a BackColor value. This returns
        ''' White text for Dark backgrounds, and Black text for Lighter backgrounds.
        ''' </summary>
        ''' <param name="theBackColor"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GenerateForeColor(ByVal theBackColor As Color) As Color
            ' The cutoff is 382, half of the 765 maximum sum. Example: 100,100,100 sums to 300 and
            ' gets White; 200,200,0 sums to 400 and gets Black.
            If CInt(theBackColor.R) + CInt(theBackColor.G) + CInt(theBackColor.B) < (127 + 127 + 128) Then
                Return Color.White
            End If
            Return Color.Black
        End Function

        ''' <summary>
        ''' We know we want to create a NEW Color Scheme object - it will use the Default Color Scheme file, unless
        ''' we specify otherwise (default path & name: "BasePath\SimCompare Standard Color Scheme.apcs")
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            'Initialize NON-READONLY STATIC Members
            If Not DefaultsInitialized Then InitializeDefaults()
            'Instance data: these can be class-wide if we wish....
            'This routine uses the "Base Application Path", IF "Use Common Colors" is enabled. Otherwise, the "Base Data Path" is used
            FileName = Path.Combine(ACEnvironment.GlobalOptions.DefaultColorSchemeDirectory, "SimCompare Standard Color Scheme.apcs")
            'Set INITIAL Values
            'Colors
            Dim i As BrushIndex
            ' Every index is filled from the defaults. This constructor never reads the file at
            ' FileName, and the write at the end replaces that file with these defaults.
            For i = 0 To BrushIndex.COLORCOUNT - 1
                MyBrushColors(i) = DefaultBrushColor(i)
                MyBrushes(i) = New SolidBrush(MyBrushColors(i))
            Next
            Dim p As PenIndex
            For p = 0 To PenIndex.COLORCOUNT - 1
                MyPenColors(p) = DefaultPenColor(p)
                MyPens(p) = New Pen(MyPenColors(p), 1)
            Next
            '-----------------------------------------------------------------------------
            'Verify Numeric Threshold Definitions (thus ENSURING we always have data)
            'Must NEVER raise events
            ValidateNumericThresholds()
            'Reset change flags, WITHOUT raising events
            ResetChanged()
            'Write out the new file
            WriteACColorScheme()
        End Sub

        ''' <summary>
        ''' Can be used to read from ANY Color Scheme file passed in.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New(ByVal theFileName As String)
            'Initialize NON-READONLY STATIC Members
            If Not DefaultsInitialized Then InitializeDefaults()
            'Instance data: can be class-wide, too
            FileName = theFileName
            Dim OkToSave As Boolean = ReadACColorScheme()
            'Initialize ANY UNUSED indexes
            Dim i As BrushIndex
            For i = 0 To BrushIndex.COLORCOUNT - 1
                ' A brush is created during the read only when the color read differs in ARGB from
                ' the array's starting value, Color.Empty (ARGB 0). Entries not applied by the
                ' read, and any entry read as ARGB 0, still have no brush here and take the
                ' default.
                If IsNothing(MyBrushes(i)) Then
                    MyBrushColors(i) = DefaultBrushColor(i)
                    MyBrushes(i) = New SolidBrush(MyBrushColors(i))
                End If
            Next
            Dim p As PenIndex
            For p = 0 To PenIndex.COLORCOUNT - 1
                If IsNothing(MyPens(p)) Then
                    MyPenColors(p) = DefaultPenColor(p)
                    MyPens(p) = New Pen(MyPenColors(p), 1)
                End If
            Next
            '----------------------------------------------------------------------------------------------------------
            'Verify that Numeric Thresholds are configured correctly (thus ENSURING we always have data)
            'Must NEVER raise events
            ValidateNumericThresholds()
            ' Runs only when no file existed, creating it from the defaults and any thresholds
            ' just validated.
            If Not OkToSave Then WriteACColorScheme()
            'Reset change flags, WITHOUT raising events
            ResetChanged()
        End Sub

#End Region

        ''' <summary>
        ''' List controls that display schemes show this file-derived name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name
        End Function

#Region "Enums, Events, and event raisers"

        Public Enum ColorOptions
            All
            File
            Directory
            Numeric
            Number = Numeric
        End Enum

#End Region

#Region "ColorScheme events -- Events, and Event raisers"
        '--------------
        'COLOR CHANGED
        '--------------
        ''' <summary>
        ''' An event signifying that the ColorScheme has changed
        ''' </summary>
        ''' <param name="theCS"></param>
        ''' <param name="FileColorChanged"></param>
        ''' <param name="NumColorChanged"></param>
        ''' <remarks></remarks>
        Public Delegate Sub ColorSchemeChangedDelegate(ByVal theCS As ACColorScheme, _
                                                       ByVal FileColorChanged As Boolean, _
                                                       ByVal NumColorChanged As Boolean, _
                                                       ByVal DirColorChanged As Boolean)
        ''' <summary>
        ''' Shared, so every handler receives changes from every scheme instance; theCS identifies
        ''' the source.
        ''' </summary>
        Public Shared Event ColorSchemeChanged As ColorSchemeChangedDelegate
        Private Shared Sub RaiseEvent_ColorSchemeChanged(ByVal theCS As ACColorScheme)
            ' The flags are passed as they stand before ApplyColorChanges resets them.
            RaiseEvent ColorSchemeChanged(theCS, theCS.FileColorChanged, theCS.NumColorChanged, theCS.DirColorChanged)
        End Sub

        '----------------
        'COLOR SCHEME ABOUT TO CLOSE
        '----------------
        ''' <summary>
        ''' Essentially notification that passed in ColorScheme is no longer avialable; replace with second ColorScheme (usually the Default ColorScheme)
        ''' </summary>
        ''' <param name="theClosingCS"></param>
        ''' <param name="theReplacementCS"></param>
        ''' <remarks></remarks>
        Public Delegate Sub ColorSchemeClosingdDelegate(ByVal theClosingCS As ACColorScheme, ByVal theReplacementCS As ACColorScheme)
        Public Shared Event ColorSchemeClosing As ColorSchemeClosingdDelegate
        ''' <summary>
        ''' Public, unlike the changed-event raiser, so code outside the class announces a closing
        ''' scheme and its replacement.
        ''' </summary>
        Public Shared Sub RaiseEvent_ColorSchemeClosing(ByVal theClosingCS As ACColorScheme, ByVal theReplacementCS As ACColorScheme)
            RaiseEvent ColorSchemeClosing(theClosingCS, theReplacementCS)
        End Sub

#End Region

#Region "Changed functionality"
        ''' <summary>
        ''' Sets all change flags back to False, WITHOUT raising any events
        ''' Typically called after calling ApplyColorChanges()
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ResetChanged()
            ' Plain assignments; clearing the flags never raises an event.
            FileColorChanged = False
            DirColorChanged = False
            NumColorChanged = False
        End Sub
#End Region

#Region "Brush and Pen Functionality"

        ''' <summary>
        ''' Order matters: DirectoryBackColor marks the file/directory boundary, and COLORCOUNT must
        ''' stay last because it sizes the arrays and bounds every loop.
        ''' </summary>
        Public Enum BrushIndex
            'NOTE The "File Brushes"
            LeftSameBackColor
            RightSameBackColor
            LeftNotExistsBackColor
            RightNotExistsBackColor
            LeftDifferentBackColor
            RightDifferentBackColor
            LeftSameForeColor
            RightSameForeColor
            LeftDifferentForeColor
            RightDifferentForeColor
            PanelBackColor
            LeftHeaderBackColor
            RightHeaderBackColor
            LeftOnlyHeaderBackColor
            RightOnlyHeaderBackColor
            LeftHeaderForeColor
            RightHeaderForeColor
            LeftOnlyHeaderForeColor
            RightOnlyHeaderForeColor
            SingleHeaderBackColor
            SingleHeaderForeColor
            DirectoryBackColor
            LeftDirectoryDifferentBackColor
            RightDirectoryDifferentBackColor
            LeftDirectoryDifferentForeColor
            RightDirectoryDifferentForeColor
            DirectoryFileSameBackColor
            DirectoryFileSameForeColor
            DirectoryCantCompareBackColor
            DirectoryCantCompareForeColor
            DirectoryFileNotExistsBackColor
            DirectoryFileNotExistsForeColor
            DirectoryFileReadErrorBackColor
            DirectoryFileReadErrorForeColor
            COLORCOUNT
            ' The names the editor, the configuration file, the legend and the overview use.
            SingleHeaderBack = SingleHeaderBackColor
            SingleHeaderFore = SingleHeaderForeColor
            Header1Back = LeftHeaderBackColor
            Header1Fore = LeftHeaderForeColor
            Header2Back = RightHeaderBackColor
            Header2Fore = RightHeaderForeColor
            Header1OnlyBack = LeftOnlyHeaderBackColor
            Header1OnlyFore = LeftOnlyHeaderForeColor
            Header2OnlyBack = RightOnlyHeaderBackColor
            Header2OnlyFore = RightOnlyHeaderForeColor
            Stn1UnchangedBack = LeftSameBackColor
            Stn1UnchangedFore = LeftSameForeColor
            Stn2UnchangedBack = RightSameBackColor
            Stn2UnchangedFore = RightSameForeColor
            Stn1ChangedBack = LeftDifferentBackColor
            Stn1ChangedFore = LeftDifferentForeColor
            Stn2ChangedBack = RightDifferentBackColor
            Stn2ChangedFore = RightDifferentForeColor
            Stn1NotExistBack = LeftNotExistsBackColor
            Stn2NotExistBack = RightNotExistsBackColor
            FileCanvasBack = PanelBackColor
            DirectoryCanvasBack = DirectoryBackColor
            Stn1DiffBack = LeftDirectoryDifferentBackColor
            Stn1DiffFore = LeftDirectoryDifferentForeColor
            Stn2DiffBack = RightDirectoryDifferentBackColor
            Stn2DiffFore = RightDirectoryDifferentForeColor
            FilesSameBack = DirectoryFileSameBackColor
            FilesSameFore = DirectoryFileSameForeColor
            CantCompareBack = DirectoryCantCompareBackColor
            CantCompareFore = DirectoryCantCompareForeColor
            ADFileNotExistBack = DirectoryFileNotExistsBackColor
            ADFileNotExistFore = DirectoryFileNotExistsForeColor
            FileReadErrorBack = DirectoryFileReadErrorBackColor
            FileReadErrorFore = DirectoryFileReadErrorForeColor
            CanvasBackColor = PanelBackColor
            SameBackColorLeft = LeftSameBackColor
            SameBackColorRight = RightSameBackColor
            SameForeColorLeft = LeftSameForeColor
            SameForeColorRight = RightSameForeColor
            NotExistsBackColorLeft = LeftNotExistsBackColor
            NotExistsBackColorRight = RightNotExistsBackColor
            DifferentBackColorLeft = LeftDifferentBackColor
            DifferentBackColorRight = RightDifferentBackColor
            DifferentForeColorLeft = LeftDifferentForeColor
            DifferentForeColorRight = RightDifferentForeColor
            HeaderBackColorLeft = LeftHeaderBackColor
            HeaderBackColorRight = RightHeaderBackColor
            HeaderBackColorOnlyLeft = LeftOnlyHeaderBackColor
            HeaderBackColorOnlyRight = RightOnlyHeaderBackColor
            HeaderForeColorLeft = LeftHeaderForeColor
            HeaderForeColorRight = RightHeaderForeColor
            HeaderForeColorOnlyLeft = LeftOnlyHeaderForeColor
            HeaderForeColorOnlyRight = RightOnlyHeaderForeColor
            HeaderMergedBackColor = SingleHeaderBackColor
            HeaderMergedForeColor = SingleHeaderForeColor
            DirCanvasBackColor = DirectoryBackColor
            DirDifferentBackColorLeft = LeftDirectoryDifferentBackColor
            DirDifferentBackColorRight = RightDirectoryDifferentBackColor
            DirDifferentForeColorLeft = LeftDirectoryDifferentForeColor
            DirDifferentForeColorRight = RightDirectoryDifferentForeColor
            SameBackColor = DirectoryFileSameBackColor
            SameForeColor = DirectoryFileSameForeColor
            CantCompareBackColor = DirectoryCantCompareBackColor
            CantCompareForeColor = DirectoryCantCompareForeColor
            NotExistsBackColor = DirectoryFileNotExistsBackColor
            NotExistsForeColor = DirectoryFileNotExistsForeColor
            ReadErrorBackColor = DirectoryFileReadErrorBackColor
            ReadErrorForeColor = DirectoryFileReadErrorForeColor
            LeftUnchangedBrush = LeftSameBackColor
            LeftUnchangedTextBrush = LeftSameForeColor
            RightUnchangedBrush = RightSameBackColor
            RightUnchangedTextBrush = RightSameForeColor
            LeftChangedBrush = LeftDifferentBackColor
            LeftChangedTextBrush = LeftDifferentForeColor
            RightChangedBrush = RightDifferentBackColor
            RightChangedTextBrush = RightDifferentForeColor
            LeftMissingBrush = LeftNotExistsBackColor
            RightMissingBrush = RightNotExistsBackColor
            LeftDirDifferentBrush = LeftDirectoryDifferentBackColor
            LeftDirDifferentTextBrush = LeftDirectoryDifferentForeColor
            RightDirDifferentBrush = RightDirectoryDifferentBackColor
            RightDirDifferentTextBrush = RightDirectoryDifferentForeColor
            LeftUnProcessedBrush = DirectoryCantCompareBackColor
            LeftUnProcessedTextBrush = DirectoryCantCompareForeColor
            RightUnProcessedBrush = DirectoryFileNotExistsBackColor
            RightUnProcessedTextBrush = DirectoryFileNotExistsForeColor
            LeftDirIdenticalBrush = DirectoryFileSameBackColor
            LeftDirIdenticalTextBrush = DirectoryFileSameForeColor
            RightNoComparisonBrush = DirectoryFileReadErrorBackColor
            RightNoComparisonTextBrush = DirectoryFileReadErrorForeColor
            DummyBlankLine = LeftSameBackColor
            BlankLine = RightSameBackColor
        End Enum
        ''' <summary>
        ''' COLORCOUNT must stay last. Every pen change counts as a file color change.
        ''' </summary>
        Public Enum PenIndex
            CellGridLine
            DifferencePreview
            COLORCOUNT
            CellLines = CellGridLine
            CellGridLineColor = CellGridLine
            DifferencePreviewColor = DifferencePreview
            LineSelectedView = DifferencePreview
        End Enum

        'The default (and backup for all other) Brush Colors of these items
        Public Shared Function DefaultBrushColor(ByVal Index As BrushIndex) As Color
            ' Empty until the first constructor runs InitializeDefaults; until then this returns
            ' Color.Empty.
            Return DefaultBrushColors(Index)
        End Function
        'The default Pen Colors of these items
        Public Shared Function DefaultPenColor(ByVal Index As BrushIndex) As Color
            Return DefaultPenColors(Index)
        End Function

        Private Shared Sub InitializeDefaults()
            'These are the FILE colors
            DefaultBrushColors(BrushIndex.LeftSameBackColor) = Color.White                      'Left back
            DefaultBrushColors(BrushIndex.RightSameBackColor) = Color.White                     'Right back
            ' Defaults use packed ARGB integers, the form ToArgb writes to the scheme file.
            DefaultBrushColors(BrushIndex.LeftNotExistsBackColor) = Color.FromArgb(-1558)       'Left NOT exists
            DefaultBrushColors(BrushIndex.RightNotExistsBackColor) = Color.FromArgb(-1968131)   'Right NOT exists
            DefaultBrushColors(BrushIndex.LeftDifferentBackColor) = Color.FromArgb(-17099)      'Left different value
            DefaultBrushColors(BrushIndex.RightDifferentBackColor) = Color.FromArgb(-13713939)  'Right different value
            '-----------------------------------------
            DefaultBrushColors(BrushIndex.LeftSameForeColor) = Color.Black
            DefaultBrushColors(BrushIndex.RightSameForeColor) = Color.Black
            DefaultBrushColors(BrushIndex.LeftDifferentForeColor) = Color.Black
            DefaultBrushColors(BrushIndex.RightDifferentForeColor) = Color.Black
            'The DataGridView background color
            DefaultBrushColors(BrushIndex.PanelBackColor) = Color.White
            '--------------
            DefaultBrushColors(BrushIndex.LeftHeaderBackColor) = Color.White
            DefaultBrushColors(BrushIndex.RightHeaderBackColor) = Color.White
            DefaultBrushColors(BrushIndex.LeftOnlyHeaderBackColor) = Color.White
            DefaultBrushColors(BrushIndex.RightOnlyHeaderBackColor) = Color.White
            DefaultBrushColors(BrushIndex.LeftHeaderForeColor) = Color.Black
            DefaultBrushColors(BrushIndex.RightHeaderForeColor) = Color.Black
            DefaultBrushColors(BrushIndex.LeftOnlyHeaderForeColor) = Color.Black
            DefaultBrushColors(BrushIndex.RightOnlyHeaderForeColor) = Color.Black
            '--------------
            DefaultBrushColors(BrushIndex.SingleHeaderBackColor) = Color.White       'The "Compare" Tab uses the Left Only header color for Left & Right Only headers
            DefaultBrushColors(BrushIndex.SingleHeaderForeColor) = Color.Black
            '
            'These are the DIRECTORY colors
            DefaultBrushColors(BrushIndex.DirectoryBackColor) = Color.White
            DefaultBrushColors(BrushIndex.LeftDirectoryDifferentBackColor) = Color.FromArgb(-17099)       'Left different value
            DefaultBrushColors(BrushIndex.RightDirectoryDifferentBackColor) = Color.FromArgb(-13713939)   'Right different value
            DefaultBrushColors(BrushIndex.LeftDirectoryDifferentForeColor) = Color.Black
            DefaultBrushColors(BrushIndex.RightDirectoryDifferentForeColor) = Color.Black
            DefaultBrushColors(BrushIndex.DirectoryFileSameBackColor) = Color.White
            DefaultBrushColors(BrushIndex.DirectoryFileSameForeColor) = Color.Black
            DefaultBrushColors(BrushIndex.DirectoryCantCompareBackColor) = Color.White
            DefaultBrushColors(BrushIndex.DirectoryCantCompareForeColor) = Color.LightGray
            DefaultBrushColors(BrushIndex.DirectoryFileNotExistsBackColor) = Color.Yellow
            DefaultBrushColors(BrushIndex.DirectoryFileNotExistsForeColor) = Color.Red
            DefaultBrushColors(BrushIndex.DirectoryFileReadErrorBackColor) = Color.Red
            DefaultBrushColors(BrushIndex.DirectoryFileReadErrorForeColor) = Color.White
            '
            'These are the PEN Colors
            DefaultPenColors(PenIndex.CellGridLine) = Color.Black                      'The GridLine color (line between different cells)
            DefaultPenColors(PenIndex.DifferencePreview) = Color.Red
            '
            'We have initialized
            DefaultsInitialized = True
        End Sub

        ''' <summary>
        ''' The Previous arrays are Shared. ApplyColorChanges on any scheme instance overwrites the
        ''' snapshot that RestorePreviousColors on every instance reads.
        ''' </summary>
        Private Shared ReadOnly Property PreviousBrushColors() As Color()
            Get
                Return MyPreviousBrushColors
            End Get
        End Property
        Private Shared ReadOnly Property PreviousPenColors() As Color()
            Get
                Return MyPreviousPenColors
            End Get
        End Property

        Public Property FileColorChanged() As Boolean
            Get
                Return MyFileColorChangedFlag
            End Get
            Set(ByVal value As Boolean)
                MyFileColorChangedFlag = value
            End Set
        End Property
        Public Property DirColorChanged() As Boolean
            Get
                Return MyDirColorChangedFlag
            End Get
            Set(ByVal value As Boolean)
                MyDirColorChangedFlag = value
            End Set
        End Property
        'Property/Get routine for NumColorChangedFlag
        Public Property NumColorChanged() As Boolean
            Get
                Return MyNumColorChangedFlag
            End Get
            Set(ByVal value As Boolean)
                MyNumColorChangedFlag = value
            End Set
        End Property

        '---------------------------------------------------
        'Other Properties
        Public ReadOnly Property Name() As String
            Get
                Return MyName
            End Get
        End Property
        ''' <summary>
        ''' File name property. Note that Setting this property ALSO sets the Name property, to a FileNameNoExt. When changed, this property automatically writes out the data to the file upon change.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property FileName() As String
            Get
                Return MyFileName
            End Get
            Set(ByVal value As String)
                'If Not Valid (at least for as FAR as MakeValidFileName goes (ie, as long as FileName is not BLANK!)
                If value <> String.Empty Then
                    ' The first assignment, made by a constructor while MyFileName is still empty,
                    ' never writes. This keeps a half-built scheme from reaching disk or raising
                    ' events.
                    Dim OKToWrite As Boolean = MyFileName <> String.Empty
                    MyFileName = value
                    ' Example: "Blue.apcs" gives the Name "Blue".
                    MyName = Path.GetFileNameWithoutExtension(MyFileName)
                    If OKToWrite Then
                        'Write it out if the name has changed
                        WriteACColorScheme()
                        ' SkipWrite is True because the write just happened. The change event
                        ' fires only if a change flag is set, but the shared Previous snapshot is
                        ' always refreshed.
                        ApplyColorChanges(True)
                    End If
                End If
            End Set
        End Property
        ''' <summary>
        ''' Returns the live list. GetThresholdColor expects it sorted by Percent with distinct
        ''' values, so callers that add entries should call ValidateNumericThresholds afterwards.
        ''' </summary>
        Public ReadOnly Property NumericThresholds() As ArrayList
            Get
                Return MyAllNumericThresholds
            End Get
        End Property

        ''' <summary>
        ''' A linear scan that matches exact percents only. It is used to reject repeated percents
        ''' while reading.
        ''' </summary>
        Public Function ThresholdExists(ByVal thePercent As Integer) As Boolean
            Dim aThreshold As NumericThreshold
            For Each aThreshold In MyAllNumericThresholds
                If aThreshold.Percent = thePercent Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Function used to ensure that minimum legal number of NumericThresholds exist (Min=2!: -100 & +100)
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ValidateNumericThresholds(Optional ByVal RestoreDefaults As Boolean = False)
            'First, if we have LESS than 2, clear the Array
            If RestoreDefaults OrElse MyAllNumericThresholds.Count < 2 Then
                ' A single threshold is discarded and replaced by the defaults. Two or more are
                ' kept as they are, whether or not they include -100 and +100.
                MyAllNumericThresholds.Clear()
            End If
            'Then, If array has ZERO Thresholds defined, create theMin and Max
            If MyAllNumericThresholds.Count = 0 Then
                'Create the MIN, and MAX thresholds (always required, and always in sorted order!)
                MyAllNumericThresholds.Add(New NumericThreshold(-100, Color.Black, Color.Black, True))
                ' Defaults are -100 Black, 0 White, +100 Black, so shading runs from black through
                ' white back to black.
                MyAllNumericThresholds.Add(New NumericThreshold(0, Color.White, Color.White, True))
                MyAllNumericThresholds.Add(New NumericThreshold(100, Color.Black, Color.Black, True))
            End If
            'Sort the ArrayList
            MyAllNumericThresholds.Sort()
        End Sub

        ''' <summary>
        ''' Values below the first threshold take its LTColor and values above the last take its
        ''' GTColor. An exact match takes that threshold's LTColor.
        ''' </summary>
        Public Function GetThresholdColor(ByVal Value As Double) As Color
            Dim LastThreshold As NumericThreshold = Nothing
            Dim NextThreshold As NumericThreshold
            'Set first threshold as first in list
            Dim thresholdIndex As Integer = 1
            NextThreshold = CType(MyAllNumericThresholds(0), NumericThreshold)
            ' Stops at the first threshold whose Percent is not below Value, or at the end of the
            ' list. This relies on the list being sorted ascending, and it needs at least one
            ' entry, since index 0 is read unconditionally.
            While NextThreshold.Percent < Value AndAlso thresholdIndex < MyAllNumericThresholds.Count
                LastThreshold = NextThreshold
                NextThreshold = CType(MyAllNumericThresholds(thresholdIndex), NumericThreshold)
                thresholdIndex += 1
            End While
            'Case #1
            If IsNothing(LastThreshold) Then Return NextThreshold.LTColor
            'Case #2
            If Value > NextThreshold.Percent Then Return NextThreshold.GTColor
            'Case #3
            If Value = LastThreshold.Percent Then Return LastThreshold.LTColor
            'Case #4
            If Value = NextThreshold.Percent Then Return NextThreshold.LTColor

            'Case #5
            'Get the delta between LastThreshold and NextThreshold, and generate a percentage for the Value (% thru the range)
            Dim delta As Double
            ' Here LastThreshold.Percent < Value < NextThreshold.Percent, so the divisor is
            ' positive and delta lies strictly between 0 and 1. Example: thresholds 0 and 100 with
            ' Value 25 give delta 0.25.
            delta = (Value - LastThreshold.Percent) / (NextThreshold.Percent - LastThreshold.Percent)
            Dim newR As Integer
            Dim newG As Integer
            Dim newB As Integer
            '----------------------
            'Set up the delta updates
            Dim redDelta As Double = CDbl(CInt(NextThreshold.LTColor.R) - CInt(LastThreshold.GTColor.R))
            ' Channels are widened to Integer before subtracting, because a Byte subtraction
            ' cannot hold a negative difference.
            Dim greenDelta As Double = CDbl(CInt(NextThreshold.LTColor.G) - CInt(LastThreshold.GTColor.G))
            Dim blueDelta As Double = CDbl(CInt(NextThreshold.LTColor.B) - CInt(LastThreshold.GTColor.B))
            '----------------------
            'Update the new RGB values
            newR = CInt(LastThreshold.GTColor.R + redDelta * delta)
            newG = CInt(LastThreshold.GTColor.G + greenDelta * delta)
            newB = CInt(LastThreshold.GTColor.B + blueDelta * delta)

            ' The blend runs from the lower threshold's GTColor to the upper one's LTColor. With
            ' defaults 0 = White and 100 = Black, Value 50 gives 255 - 255 * 0.5 = 127.5, which
            ' CInt rounds to 128, so the result is gray 128,128,128. Alpha is always 255, and each
            ' channel stays between its endpoints, so it stays within 0..255.
            Return Color.FromArgb(255, newR, newG, newB)
        End Function

        ''' <summary>
        ''' Reads the passed in Color Scheme file to replace color values for brushes and pens, and numeric theresholds
        ''' </summary>
        ''' <remarks>If any new colors are put into the file, the GetBrushColor/GetPenColor calls default to DefaultBrushColor value</remarks>
        Private Function ReadACColorScheme() As Boolean
            Dim FileExists As Boolean = False
            Try
                ' An empty FileName skips reading without a message, and the method returns False.
                If FileName <> String.Empty Then
                    If File.Exists(FileName) Then
                        ' Set before Load, so a file that exists but fails to parse still returns
                        ' True, and the constructor does not overwrite it with defaults.
                        FileExists = True
                        'Loop through it's elements storing the values...
                        Dim xmlDoc As New XmlDocument
                        Dim theNode As XmlNode
                        Dim UnrecognizedCount As Integer = 0
                        ' Stops Load from resolving external DTDs or entities referenced by the
                        ' file.
                        xmlDoc.XmlResolver = Nothing
                        xmlDoc.Load(FileName)
                        Dim theDocElement As XmlElement = xmlDoc.DocumentElement
                        ' Elements are applied in document order. A later CompareColors element
                        ' overrides an earlier one, and unknown elements are only counted.
                        For Each theNode In theDocElement.ChildNodes
                            Select Case theNode.Name
                                Case "CompareColors"
                                    ReadCompareColors(theNode)
                                Case "NumericThresholdDefinition"
                                    ReadNumericThresholdDefinition(theNode)
                                Case Else
                                    UnrecognizedCount += 1
                            End Select
                        Next
                    End If
                End If
            Catch ex As Exception
                ' Failures are reported to the user and not rethrown. Values applied before the
                ' failure are kept.
                MsgBox(APMessages.CantReadFile(FileName) & vbCrLf & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Contoso SimCompare")
            End Try
            Return FileExists
        End Function

        Private Sub ReadCompareColors(ByVal theNode As XmlNode)
            For b As BrushIndex = BrushIndex.LeftSameBackColor To BrushIndex.COLORCOUNT - 1
                ' Attribute names are the enum member names, shared with WriteCompareColors.
                ' Renaming a member stops older files from supplying that color.
                SetBrushColor(b, APConfig.GetColorAttribute(theNode, b.ToString, GetBrushColor(b)))
            Next
            For p As PenIndex = PenIndex.CellGridLine To PenIndex.COLORCOUNT - 1
                SetPenColor(p, APConfig.GetColorAttribute(theNode, p.ToString, GetPenColor(p)))
            Next
        End Sub
        Private Sub ReadNumericThresholdDefinition(ByVal theNode As XmlNode)
            Dim lt, gt As Color
            Dim thePercent As Integer = APConfig.GetIntegerAttribute(theNode, "NTPercent", 0)
            lt = APConfig.GetColorAttribute(theNode, "NTLessThanColor", Color.Black)
            gt = APConfig.GetColorAttribute(theNode, "NTGreaterThanColor", Color.Black)
            Dim continuous As Boolean = APConfig.GetBooleanAttribute(theNode, "NTContinuous", True)
            'if Threshold percent does not exist, add it to the ArrayList
            If (Not ThresholdExists(thePercent)) AndAlso thePercent >= -100 AndAlso thePercent <= 100 Then
                NumericThresholds.Add(New NumericThreshold(thePercent, lt, gt, continuous))
            End If
        End Sub

        ''' <summary>
        ''' Writes changed Color Scheme data out to the Scheme file
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub WriteACColorScheme()
            Dim anXMLWriter As XmlTextWriter = Nothing
            Try
                If FileName <> String.Empty Then
                    ' A Nothing encoding makes XmlTextWriter write UTF-8. An existing file is
                    ' truncated and replaced.
                    anXMLWriter = New XmlTextWriter(FileName, Nothing)
                    With anXMLWriter
                        'Configure anXMLWriter for pretty printing
                        .Indentation = 4
                        .IndentChar = Chr(Asc(" "))
                        .Formatting = Formatting.Indented
                        'Generate XML data in anXMLWriter
                        .WriteStartDocument()
                        ' The timestamp changes the file's content on every write, even when no
                        ' color changed.
                        .WriteComment("Contoso SimCompare Color Scheme File (Generated: " & Now.ToString & ")")
                        .WriteStartElement("ColorSchemeOptions")
                        'Write compare colors to file in anXMLWriter
                        WriteCompareColors(anXMLWriter)
                        'Write all numeric threshold data to file in anXMLWriter
                        WriteAllNumericThresholdDefinitions(anXMLWriter)
                        .WriteEndElement()
                        .WriteEndDocument()
                    End With
                End If
            Catch ex As Exception
                MsgBox(APMessages.CantWriteFile(FileName) & vbCrLf & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Contoso SimGanttViewer")
            Finally
                Try
                    ' The inner Try also absorbs the exception Flush raises when FileName was
                    ' empty and no writer was created.
                    anXMLWriter.Flush()
                    anXMLWriter.Close()
                Catch ex As Exception
                End Try
            End Try
        End Sub
        Private Sub WriteCompareColors(ByVal anXMLWriter As XmlTextWriter)
            anXMLWriter.WriteStartElement("CompareColors")
            For b As BrushIndex = BrushIndex.LeftSameBackColor To BrushIndex.COLORCOUNT - 1
                ' Stored as the decimal text of ToArgb, the same signed packed form used by the
                ' FromArgb defaults.
                anXMLWriter.WriteAttributeString(b.ToString, GetBrushColor(b).ToArgb.ToString)
            Next
            For p As PenIndex = PenIndex.CellGridLine To PenIndex.COLORCOUNT - 1
                anXMLWriter.WriteAttributeString(p.ToString, GetPenColor(p).ToArgb.ToString)
            Next
            anXMLWriter.WriteEndElement()
        End Sub

        Private Sub WriteAllNumericThresholdDefinitions(ByVal anXMLWriter As XmlTextWriter)
            Dim aNumericThreshold As NumericThreshold
            For Each aNumericThreshold In NumericThresholds
                WriteNumericThresholdDefinition(anXMLWriter, aNumericThreshold)
            Next
        End Sub
        Private Shared Sub WriteNumericThresholdDefinition(ByVal anXMLWriter As XmlTextWriter, ByVal aNumericThreshold As NumericThreshold)
            anXMLWriter.WriteStartElement("NumericThresholdDefinition")
            anXMLWriter.WriteAttributeString("NTPercent", aNumericThreshold.Percent.ToString)
            anXMLWriter.WriteAttributeString("NTLessThanColor", aNumericThreshold.LTColor.ToArgb.ToString)
            anXMLWriter.WriteAttributeString("NTGreaterThanColor", aNumericThreshold.GTColor.ToArgb.ToString)
            ' Booleans are written as "True" or "False".
            anXMLWriter.WriteAttributeString("NTContinuous", aNumericThreshold.Continuous.ToString)
            anXMLWriter.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Returns the ACTUAL color assigned for this Brush Color
        ''' </summary>
        ''' <param name="Index"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetBrushColor(ByVal Index As BrushIndex) As Color
            Return MyBrushColors(Index)
        End Function

        ''' <summary>
        ''' Sets the Brush Color for the specified Index, if the color value is changing. Sets appropriate change flag. NOTE This
        ''' change does NOT yet get recorded in the Color Scheme Color Change Events, until/unless someone calls ApplyColorChanges(). 
        ''' </summary>
        ''' <param name="Index"></param>
        ''' <param name="Value"></param>
        ''' <remarks>the Brush Objects get immediately updated to reflect any new Brush Color assignment!</remarks>
        Public Sub SetBrushColor(ByVal Index As BrushIndex, ByVal Value As Color)
            'Determine if value is changing
            If Index < BrushIndex.COLORCOUNT AndAlso MyBrushColors(Index).ToArgb <> Value.ToArgb Then
                ' Every member declared before DirectoryBackColor counts as a file color and the
                ' rest as directory colors, so a new BrushIndex member must be placed in the
                ' matching section of the enum.
                If Index < BrushIndex.DirectoryBackColor Then FileColorChanged = True Else DirColorChanged = True
                MyBrushColors(Index) = Value
                'If Brush is not instantiated, instantiate it with the newly assigned color
                If IsNothing(MyBrushes(Index)) Then
                    MyBrushes(Index) = New SolidBrush(MyBrushColors(Index))
                Else
                    'Brush is instantiated; change it's Color value to new value
                    MyBrushes(Index).Color = MyBrushColors(Index)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Returns brush based upon current colorScheme
        ''' </summary>
        ''' <param name="Index"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetBrush(ByVal Index As BrushIndex) As SolidBrush
            ' Returns the same SolidBrush on every call. SetBrushColor recolors it in place, so
            ' holders see new colors without fetching it again.
            Return MyBrushes(Index)
        End Function

        ''' <summary>
        ''' Returns the ACTUAL color assigned for this Pen Color
        ''' </summary>
        ''' <param name="Index"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetPenColor(ByVal Index As PenIndex) As Color
            Return MyPenColors(Index)
        End Function
        ''' <summary>
        ''' Sets the Pen Color for the specified Index, if the color value is changing. Sets appropriate change flag. NOTE This
        ''' change does NOT yet get recorded in the Color Scheme Color Change Events, until/unless someone calls ApplyColorChanges(). 
        ''' </summary>
        ''' <param name="Index"></param>
        ''' <param name="Value"></param>
        ''' <remarks>the Pen Objects get immediately updated to reflect any new Pen Color assignment!</remarks>
        Public Sub SetPenColor(ByVal Index As PenIndex, ByVal Value As Color)
            'Determine if value is changing
            'Changes to COMPARED FILE colors only
            If Index < PenIndex.COLORCOUNT AndAlso MyPenColors(Index).ToArgb <> Value.ToArgb Then
                ' All pens are grouped with the file colors.
                FileColorChanged = True
                MyPenColors(Index) = Value
                'If PEN is not instantiated, instantiate it with the newly assigned color
                If IsNothing(MyPens(Index)) Then
                    MyPens(Index) = New Pen(MyPenColors(Index), 1)
                Else
                    'Pen is instantiated; change it's Color value to new value
                    MyPens(Index).Color = MyPenColors(Index)
                End If
            End If
        End Sub

        Public Function GetPen(ByVal Index As PenIndex) As Pen
            ' Same in-place instance as for brushes. Pens are always width 1.
            Return MyPens(Index)
        End Function

#End Region

#Region "Apply Scheme changes"
        ''' <summary>
        ''' Apply color changes which have been specified (if any).
        ''' Step 0: Copy current values into Previous color setting variables
        ''' Step 1: If color changes have actually changed values, fire Code to apply item changes to the GUI
        ''' Step 2. RESET All CHANGED flags!
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ApplyColorChanges(Optional ByVal SkipWrite As Boolean = False)
            'Step 0:
            For i As BrushIndex = 0 To BrushIndex.COLORCOUNT - 1
                ' The snapshot is taken even when nothing changed. After any call,
                ' RestorePreviousColors reverts to the values as of this call.
                PreviousBrushColors(i) = MyBrushColors(i)
            Next
            For i As PenIndex = 0 To PenIndex.COLORCOUNT - 1
                PreviousPenColors(i) = MyPenColors(i)
            Next
            PreviousNumericThresholds.Clear()
            For Each aNumericThreshold As NumericThreshold In MyAllNumericThresholds
                ' New objects are built from each entry, so the snapshot list never holds the same
                ' instances as the live list.
                PreviousNumericThresholds.Add(New NumericThreshold(aNumericThreshold))
            Next

            'Step 1
            If FileColorChanged OrElse DirColorChanged OrElse NumColorChanged Then 'Raise the Change events
                ' Raised before ResetChanged, so handlers still see the flags both as arguments
                ' and through the properties.
                RaiseEvent_ColorSchemeChanged(Me)

                'Step 2
                ResetChanged()
                ' The file is rewritten only when at least one flag was set.
                If Not SkipWrite Then WriteACColorScheme()
            End If
        End Sub

        ''' <summary>
        ''' Restores satisfactory color settings from the PreviousColor arrays.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub RestorePreviousColors(ByVal Which As ColorOptions, ByVal DefaultColors As Boolean)
            'Step 0. Revert Changes
            If Which = ColorOptions.Directory OrElse Which = ColorOptions.All Then
                For i As BrushIndex = BrushIndex.DirectoryBackColor To BrushIndex.COLORCOUNT - 1
                    If DefaultColors Then
                        ' Goes through SetBrushColor, so change flags are set but no event fires
                        ' until ApplyColorChanges is called.
                        SetBrushColor(i, DefaultBrushColors(i))
                    ElseIf Not PreviousBrushColors(i).IsEmpty Then
                        ' Before any ApplyColorChanges call the Previous arrays still hold
                        ' Color.Empty, and the color is then kept as it is.
                        SetBrushColor(i, PreviousBrushColors(i))
                    End If
                Next
            End If
            If Which = ColorOptions.File OrElse Which = ColorOptions.All Then
                For i As BrushIndex = BrushIndex.LeftSameBackColor To BrushIndex.DirectoryBackColor - 1
                    If DefaultColors Then
                        SetBrushColor(i, DefaultBrushColors(i))
                    ElseIf Not PreviousBrushColors(i).IsEmpty Then
                        SetBrushColor(i, PreviousBrushColors(i))
                    End If
                Next
                For i As PenIndex = 0 To PenIndex.COLORCOUNT - 1
                    If DefaultColors Then
                        SetPenColor(i, DefaultPenColors(i))
                    ElseIf Not PreviousPenColors(i).IsEmpty Then
                        SetPenColor(i, PreviousPenColors(i))
                    End If
                Next
            End If
            If Which = ColorOptions.Numeric OrElse Which = ColorOptions.All Then
                If DefaultColors Then
                    ValidateNumericThresholds(True)
                ElseIf PreviousNumericThresholds.Count > 0 Then
                    ' Before any ApplyColorChanges call the shared snapshot is empty, and this
                    ' list is then kept as it is. Neither numeric branch sets NumColorChanged.
                    MyAllNumericThresholds.Clear()
                    For Each aNumericThreshold As NumericThreshold In PreviousNumericThresholds
                        MyAllNumericThresholds.Add(New NumericThreshold(aNumericThreshold))
                    Next
                End If
            End If
        End Sub
#End Region

#Region "NumericThreshold - related shared utility functions"

        Private Shared ReadOnly Property PreviousNumericThresholds() As ArrayList
            Get
                Return MyPreviousNumericThresholds
            End Get
        End Property
#End Region

#Region "Implementation"
        'Readonly DEFAULT (static only) colours for items

        Private Shared DefaultBrushColors(BrushIndex.COLORCOUNT) As Color   'Private declaration of all DEFAULT Brush colors
        Private Shared DefaultPenColors(PenIndex.COLORCOUNT) As Color       'Private declaration of all DEFAULT  Pen colors
        Private Shared DefaultsInitialized As Boolean = False               'Used to flag if defaults have been initialized yet (this happens with the first call to a Constructor)

        'Implementation
        Private Shared MyPreviousBrushColors(BrushIndex.COLORCOUNT) As Color    'The previous Brush  color assignments before we switch to use a new color scheme
        Private Shared MyPreviousPenColors(PenIndex.COLORCOUNT) As Color        'The previous Pen  color assignments before we switch to use a new color scheme
        Private Shared MyPreviousNumericThresholds As New ArrayList()           'Previous Numeric Threshold data before we switch to use a new color scheme

#End Region
    End Class


End Namespace
