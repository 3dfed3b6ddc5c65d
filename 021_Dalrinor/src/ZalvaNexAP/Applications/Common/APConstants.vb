' Collects shared settings for the Gantt viewer, schedule manager and compare tools: application
' titles, file names and extensions, help and model paths, layout sizes and display strings, some
' grouped in nested NotInheritable classes. A few shared members add behaviour.
' DefaultColorSchemeDir resolves and creates the colour scheme folder on first read and caches it.
' ReplaceInvalidFileNameChars and ValidGanttFileName work on file names. APDateFormat carries the
' two-digit date and 12-hour time patterns only after SetDateTimeFormat has run.
Imports ZalvaNexAP.Applications.Compare
Imports System.IO
Imports System.Globalization

Namespace ZalvaNexAP.Applications.Common
Public NotInheritable Class APConstants
    Public Const APGANTTVIEWER As String = "Applied SimGanttViewer"
    Public Const APSCHEDMGR As String = "ZalvaNexAP Schedule Manager"
    Public Const APCOMPARE As String = "Applied SimCompare"
    Public Const ADAMS_DEMO As String = "Adams - Feature DEMO"

    Public Const DEFAULT_FONT_NAME As String = "Tahoma"
    ''' <summary>
    ''' One Font instance is built when the class is first initialised, and every reference to
    ''' DEFAULT_FONT gets that same object.
    ''' </summary>
    Public Shared DEFAULT_FONT As New System.Drawing.Font(DEFAULT_FONT_NAME, _
                                8.25, FontStyle.Regular, GraphicsUnit.Point)

    ' Configuration file name for Gantt Viewer.
    Public Const CONFIGFILENAME As String = "apgv.cfg"
    Public Const PREVENTITYFILENAME As String = "gvsavent.cfg"
    Public Const APCOMPARE_CONFIGFILENAME As String = "apcompare.cfg"

    ' Help file name and path.
    Public Const GANTTHELPFILENAME As String = "asap\help\apgantt.chm"
    ''' <summary>
    ''' These paths are relative; DefaultColorSchemeDir shows COLORSCHEMEDIR being joined to the
    ''' folder above the executable's own.
    ''' </summary>
    Public Const SCHEDHELPFILENAME As String = "asap\help\apsched.chm"
    Public Const COMPARE_HELP_FILENAME As String = "asap\help\apcompare.chm"

    Public Const COLORSCHEMEDIR As String = "asap\apgvcolor"
    Public Const MODELDIR As String = "asap\models"
    Public Const SCHEDMGREXE As String = "apschedmgr.exe"

    Public Const TRIGGERSLC As String = "SLC5245Yeager"
    ''' <summary>
    ''' Shared writable flag that starts as False and keeps whatever value is set for the life of
    ''' the process.
    ''' </summary>
    Public Shared SLCDisplayed As Boolean = False

    Public Const Gunzip As String = "gunzip.exe"
    Public Const ACTEMP As String = "apz1"

    ' File extensions.
    Public Const BITMAP_EXT As String = ".bmp"
    ''' <summary>
    ''' Extensions include the leading dot, the same form Path.GetExtension returns, which
    ''' ValidGanttFileName relies on when comparing.
    ''' </summary>
    Public Const GIF_EXT As String = ".gif"
    Public Const JPEG_EXT As String = ".jpg"
    Public Const GANTT_FILE_EXT As String = ".gvr"     ' Gantt report file extension.
    Public Const OLDGANTT_FILE_EXT As String = ".gnt"
    Public Const SCHED_DIR_EXT As String = ".shd"      ' Schedule directory file extension.
    Public Const NAMEDRUN_EXT As String = ".nrd"
    Public Const CONFRUN_EXT As String = ".cfd"
    Public Const AUTOSTAT_V44_EXT As String = ".sta"
    Public Const AUTOSTAT_V50_EXT As String = ".astat"
    Public Const ASD_EXT As String = ".asd"
    Public Const GZ_EXT As String = ".gz"
    Public Const SCHED_INFILE_EXT As String = ".schedule"
    Public Const SCHED_OUTFILE_EXT As String = ".sched"        ' Schedule out file extension.
    Public Const SCHED_OLDFILE_EXT As String = ".sch"
    Public Const ERRORFILE_EXT As String = ".err"
    Public Const MAX_ERRORS As Integer = 100

    Public Const DEFAULT_DETAILS_FILENAME As String = "selected.txt"
    Public Const DEFAULT_SCHED_FILENAME As String = "user.sched"

    Public Const ENITIY_FILE_EXT As String = ".gve"
    Public Const MODE_FILE_EXT As String = ".gvm"
    Public Const LOTS_FILE_EXT As String = ".lts"
    Public Const COLOR_FILE_EXT As String = ".apc"

    ' Some form-specific string constants.
    Public Const TAB_GRID As String = "tabGrid"
    Public Const TAB_SIZE As String = "tabSize"

    ' Constants for color-related form.
    Public Const TRACKBAR_BASE_VALUE As Integer = 20    ' Minimum value for trackbar.
    ''' <summary>
    ''' With a divisor of 20 each trackbar step is worth 0.05, e.g. position 45 / 20 = 2.25.
    ''' </summary>
    Public Const TRACKBAR_DIVISOR As Integer = 20   ' To put values in 0-x.yyy range;  trackbar takes int only.

    ' Used by the details window.
    Public Const DETAILS_NUMFORMAT As String = "0.000"     ' Time stamps in details window won't have redundant zeros.
    Public Const MAX_RGB As Integer = 382      ' 255+128+1.

    Public Const APDT_COLORSCHEMENAME As String = "APDT Default"
    Public Const APGANTTVIEW_COLORSCHEMENAME As String = "SimGanttViewer Default"

    'Statistic Labels and Text Boxes for Settings Tab
    Public Const MINIMUM As String = "Minimum"
    Public Const LOW As String = "Low"
    Public Const HIGH As String = "High"
    Public Const MAXIMUM As String = "Maximum"
    Public Const LABEL_MIN As String = "lblMinValue"
    Public Const LABEL_LOW As String = "lblLowValue"
    Public Const LABEL_HIGH As String = "lblHighValue"
    Public Const LABEL_MAX As String = "lblMaxValue"
    Public Const TEXT_MIN As String = "txtMinValue"
    Public Const TEXT_LOW As String = "txtLowValue"
    Public Const TEXT_HIGH As String = "txtHighValue"
    Public Const TEXT_MAX As String = "txtMaxValue"

    Public Const DETAILS_STATE_SUBINDEX As Integer = 4
    Public Const DETAILS_USERMSG_SUBINDEX As Integer = 5

    Public Const DEFAULT_TOP_MARGIN As Integer = 5
    Public Const DEFAULT_BOTTOM_MARGIN As Integer = 50
    Public Const DEFAULT_LEFT_MARGIN As Integer = 5
    Public Const DEFAULT_RIGHT_MARGIN As Integer = 5

    Public Const ENT_BUFFER As Integer = 5
    Public Const MARKER_MAXSIZE As Integer = 7
    Public Const MARKER_MINSIZE As Integer = 3
    Public Const RECORD_BUFFER As Integer = 3
    Public Const SELECT_COMPARE_BUFFER As Integer = 8
    Public Const SELECT_COMPARE_MINWIDTH As Integer = 20
    Public Const OVERVIEW_MINWIDTH As Integer = 5
    Public Const OVERVIEW_MINHEIGHT As Integer = 3

    ''' <summary>
    ''' Private, so no APConstants instance can be created; together with NotInheritable, the shared
    ''' members are the only way to use the class.
    ''' </summary>
    Private Sub New()
    End Sub

    Public NotInheritable Class APWinSize
        Public Const GRPBOX_BUFFER As Integer = 64
        Public Const BUTTON_BUFFER As Integer = 16
        Public Const WINSIZEOVER_GRPBOX As Integer = 80
    End Class

    ''' <summary>
    ''' Printing repeats the MINIMUM to MAXIMUM labels of the outer class with the same text, and
    ''' unqualified names inside Printing bind to its own copies.
    ''' </summary>
    Public NotInheritable Class Printing
        Public Const LEGEND_RECORD_SPACING As Integer = 10
        Public Const RECORD_MIN_HEIGHT As Integer = 18
        Public Const RECORD_MIN_WIDTH As Integer = 50
        Public Const BORDER As Integer = 1

        Public NotInheritable Class Continuous
            Public Const BUFFER As Integer = 5
            Public Const RECT_HEIGHT As Integer = 30
            Public Const ADD_HEIGHT As Integer = 30
        End Class

        Public NotInheritable Class Discrete
            Public Const BUFFER As Integer = 2
        End Class

        Public Const RUN As String = "Run"
        Public Const MINIMUM As String = "Minimum"
        Public Const LOW As String = "Low"
        Public Const HIGH As String = "High"
        Public Const MAXIMUM As String = "Maximum"
    End Class

    ''' <summary>
    ''' The nine characters Windows rejects in file names; it is private and only
    ''' ReplaceInvalidFileNameChars reads it.
    ''' </summary>
    Private Shared InvalidChars() As Char = _
        New Char() {"\"c, "/"c, _
        ":"c, "*"c, "?"c, ControlChars.Quote, "<"c, ">"c, "|"c}

    ''' <summary>
    ''' On Windows this holds the backslash and the forward slash, so splitting on it handles both
    ''' separator styles.
    ''' </summary>
    Public Shared ReadOnly PathSeparatorChars() As Char = _
        New Char() {System.IO.Path.DirectorySeparatorChar, System.IO.Path.AltDirectorySeparatorChar}

    ' Legend spacing.
    Public Const LEGEND_BUFFER As Integer = 4

    ' Canned constant strings for axis name.
    Public Const EVENT_START As String = "Event Start"
    Public Const START_SECONDS As String = "Start Seconds"
    Public Const EVENT_END As String = "Event End"
    Public Const END_SECONDS As String = "End Seconds"

    Public Const GENERATE_ALL As String = "-g"

    Public Const UPGRADE_MODE As String = "UpgradeVCProjMode"

    Public Const HISTORY_COUNT As Integer = 9
    Public Const HISTORY_MENU_COUNT As Integer = 8

    Public Const DRAW_BUFFER As Integer = 2
    Public Const DEFAULT_PEN_WIDTH As Integer = 1
    Public Const DEFAULT_MARGIN As Integer = 1
    Public Const DEFAULT_LIST_HEIGHT As Integer = 95

    ''' <summary>
    ''' String.Empty marks the value as not yet computed for the cache below.
    ''' </summary>
    Private Shared myDefaultColorSchemeDir As String = String.Empty
    Public Shared ReadOnly Property DefaultColorSchemeDir() As String
        Get
            ' Only the first read computes the path; later reads return the cached string without
            ' touching the disk, so a folder deleted afterwards is not recreated.
            If myDefaultColorSchemeDir = String.Empty Then
                Dim defaultPath As String = _
                    Path.GetDirectoryName(Application.ExecutablePath)
                ' Cutting at the last separator drops the executable's own folder: an executable
                ' in <root>\bin gives <root>\asap\apgvcolor.
                Dim defaultIndex As Integer = defaultPath.LastIndexOf(Path.DirectorySeparatorChar)
                Dim schemeDir As String = Path.Combine(defaultPath.Substring(0, _
                                                       defaultIndex), APConstants.COLORSCHEMEDIR)
                If Not Directory.Exists(schemeDir) Then
                    ' CreateDirectory also creates any missing parent folder such as asap.
                    Directory.CreateDirectory(schemeDir)
                End If
                myDefaultColorSchemeDir = schemeDir
            End If
            Return myDefaultColorSchemeDir
        End Get
    End Property

    ''' <summary>
    ''' Each of the nine characters is replaced by an underscore in turn, so "a/b:c?" becomes
    ''' "a_b_c_"; any other text, including an empty string, comes back unchanged. Replace is called
    ''' on the argument, so it must not be Nothing.
    ''' </summary>
    Public Shared Function ReplaceInvalidFileNameChars(ByVal theProposedName As String) As String
        Dim result As String = theProposedName
        For Each theChar As Char In InvalidChars
            result = result.Replace(theChar, "_"c)
        Next
        Return result
    End Function

    ' 2.0 still has access to these files.
    Public Shared Function ValidGanttFileName(ByVal aFileName As String) As Boolean
        ' The extension test ignores case, so "run.GVR" and "run.gnt" both pass, while a name
        ' without an extension gives an empty extension and fails.
        Dim extension As String = Path.GetExtension(aFileName)
        If String.Compare(extension, GANTT_FILE_EXT, True) = 0 OrElse _
           String.Compare(extension, OLDGANTT_FILE_EXT, True) = 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Starts with the settings of a new DateTimeFormatInfo; the patterns below take effect only
    ''' once SetDateTimeFormat has been called.
    ''' </summary>
    Public Shared APDateFormat As New Globalization.DateTimeFormatInfo()

    Public Shared Sub SetDateTimeFormat()
        ' Long and short patterns get the same text, so the short and long date and time formats
        ' all give a two-digit month, day and year and a 12-hour clock with an AM/PM designator.
        With APDateFormat
            .FullDateTimePattern = "MM/dd/yy hh:mm:ss tt"
            .DateSeparator = "/"
            .TimeSeparator = ":"
            .ShortDatePattern = "MM/dd/yy"
            .ShortTimePattern = "hh:mm:ss tt"
            .LongDatePattern = "MM/dd/yy"
            .LongTimePattern = "hh:mm:ss tt"
        End With
    End Sub

    Public Const GANTT_THREAD_NAME As String = "Draw Gantt Thread"

    ' Constants for printing.
    Public Const PRINT_LEGEND As String = " - Legend     "

    Public NotInheritable Class DefaultOptions
        ''' <summary>
        ''' Starting values for compare options; NUMERIC_RANGE_TYPE is a constant of the
        ''' NumericRangeType enum rather than a Boolean like the others.
        ''' </summary>
        Public Const FILEVIEW_NORMALIZED As Boolean = True
        Public Const COMBINED_FILES As Boolean = True
        Public Const SINGLE_HEADER As Boolean = True
        Public Const LOCKED_KEYS As Boolean = True
        Public Const USE_NUMERIC_THRESHOLDS As Boolean = False
        Public Const NUMERIC_RANGE_TYPE As NumericRangeType = NumericRangeType.Normal
    End Class

    Public NotInheritable Class OptionKeywords
        Public Const COMMENT_CHAR As String = "COMMENT_CHARACTER"
        Public Const FILE As String = "file"
        Public Const REPFILES As String = "REP_FILES"
        Public Const OUTFILE As String = "outfile"
        Public Const REPORT_EXT As String = ".rep"
        Public Const AM_REP As String = "_rep"
        Public Const ASI_VAR As String = "$ASI"
        Public Const FTFINUSE As String = "FIELD_TRANSLATIONS_IN_USE(Y/N)"
    End Class

    Public Const TITLE As String = "SimCompare"

#Region " Constants for Directory and File Preview Constants"
    Public NotInheritable Class NTV
        'Offset from Right Border for Grid
        Public Const TOP_MARGIN As Integer = 10
        Public Const LEFT_MARGIN As Integer = 10
        Public Const RIGHT_MARGIN As Integer = 12
        Public Const BOTTOM_MARGIN As Integer = 30
        Public Const LTGTMAX_BUFFER As Integer = 15
        ''' <summary>
        ''' Equals LEFT_MARGIN plus LTGTMAX_BUFFER, 10 + 15 = 25; changing either of those does not
        ''' update it.
        ''' </summary>
        Public Const LEFT_MARGIN_AND_BUFFER As Integer = 25
        Public Const ARROW_SIZE As Integer = 9
        Public Const ARROW_BASE As Integer = 4
        Public Const FONT_BUFFER As Integer = 2
        Public Const FONT_ALIGN_AJUSTMENT As Integer = 2
        Public Const MIN_PERCENT As Integer = -100
        Public Const MAX_PERCENT As Integer = 100
        Public Const MIN_REQUIRED_THRESHOLDS As Integer = 2
    End Class
    Public Const ACCPMPARE_HELPFILE As String = "....APCompre Help File Name Here...."
    Public Const DIR_PREVIEW As String = "Directory Preview"
    Public Const FILE_PREVIEW As String = "File Preview"
    Public Const COLUMN As String = "Column"
    Public Const LEFT_COLUMN As String = "Left Column"
    Public Const IN_PROGRESS As String = "In Progress"
    Public Const NEW_DIRECTORY_COMPARE As String = "New Directory Compare"
    Public Const DIRECTORY_COMPARE As String = "Directory Compare"
    Public Const NEW_FILE_COMPARE As String = "New File Compare"
    Public Const FILE_COMPARE As String = "File Compare"

    Public Const APCOMPARE_COLORSCHEMENAME As String = "SimCompare Standard Color Scheme"
    Public Const APCOMPARE_COLORSCHEME_EXT As String = ".apcs"

    Public Const IGNORE As String = "IGNORE"

    ''' <summary>
    ''' Both are -1, a value no zero-based index or count can take, so each works as a not-found or
    ''' not-set marker.
    ''' </summary>
    Public Const NO_INDEX As Integer = -1
    Public Const UNKNOWN As Integer = -1
    Public Const OPTIONSDEF As String = "options.def"
    Public Const OPTIONSSAV As String = "options.sav"

    Public Const OPTIONS_FILENAME_COLUMN As Integer = 2
    Public Const NOT_A_MODEL_FILE_TYPE As String = "NOT_A_STANDARD_AP_FILETYPE"
    Public Const NOT_A_STANDARD_AP_FIELD As String = "NotAStandardAPField"
    Public Const OPTIONS_DEF_FILE_TYPE As String = "OPTIONSDEF_FILETYPE"

    'Related to size of file in bytes.  FileSize < FILESIZE_4_PROGRESSBAR:display report, otherwise use progress bar.
    Public Const FILESIZE_4_PROGRESSBAR As Long = 500000

    ' Sample character length string for NTV viewer boxes.
    Public Const SAMPLE_FILE_LEFT As String = "Left File - SAMPLE DISPLAY"
    Public Const SAMPLE_FILE_RIGHT As String = "Right File - SAMPLE DISPLAY"
    Public Const SAMPLE_DIR_LEFT As String = "Left Path - SAMPLE DISPLAY"
    Public Const SAMPLE_DIR_RIGHT As String = "Right Path - SAMPLE DISPLAY"

    Public Const DIR_ALIAS_SEPARATOR As String = "_Dir_"
    Public Const FILE_ALIAS_SEPARATOR As String = "_File_"

    Public Const NORMALIZED_TOOLTIP As String = "Viewing Normalized Compare"
    Public Const NONNORMALIZED_TOOLTIP As String = "Viewing Non-Normalized Compare"
    Public Const READ_FAILED As String = " (Can't Read File)"
#End Region

End Class

End Namespace
