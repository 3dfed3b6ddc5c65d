' Declares the options-file reader's vocabulary and dispatch tables: the keywords an options file
' may contain, the parser assigned to each one, and the pairing of a report's input file with its
' output name. The shared constructor fills two shared tables once per process. The first maps a
' keyword's text, ignoring case, to an Options value. The second maps that value to a
' ReadOptionHandler. While reading, each row's first field is looked up in the first table, and
' the handler from the second parses the rest of the row. The instance constructors only fix the
' file name, the tab delimiter, the "~" comment character and the file type.
Imports System.IO
Imports Dalrinor.ZalvaNexAP.Collections
Namespace Dalrinor.ZalvaNexAP.Common
Partial Class APOptionsDef
    Inherits ModelDataFile

#Region " Constructors "

    ''' -----------------------------------------------------------------------------
    ''' \brief	Constructs a APOptionsDef object.
    ''' 
    ''' \param	theModel	The model to associate with the APOptionsDef file.
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal theModel As APModel)
        ' With no file name given the file is "options.def", which is also the name ReadLine looks
        ' for before it scans rows for extension paths.
        Me.New(theModel, "options.def")
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' \brief	Constructs a APOptionsDef object.
    ''' 
    ''' \param	theModel	The model to associate with the APOptionsDef file.
    ''' 
    ''' \param	fileName 	Filename of the file.
    ''' 
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal theModel As APModel, ByVal fileName As String, Optional ByVal autoRead As Boolean = True)
        ' Tab is the starting field delimiter and "~" the starting comment character. A
        ' FIELD_DELIMIT_CHARACTER row and the CommentCharacter setter can replace them later.
        ' autoRead goes to the base, and the AutoRead value is handed on to every data file the
        ' handlers create.
        MyBase.New(theModel, fileName, ControlChars.Tab, "~"c, autoRead)
        ' Sets the base-class file type tag for this reader.
        myFileType = "OPTIONS_FILE"
    End Sub

#End Region

#Region " Options Option Definitions "

    ''' <summary>
    ''' Each member's name, compared without case, is a keyword accepted as the first field of a
    ''' row. Values run from 0 in declaration order, so inserting a member mid-list renumbers every
    ''' later one. A member listed here does nothing with its rows unless the shared constructor
    ''' gives it a handler.
    ''' </summary>
    Public Enum Options As Integer
        ''' <summary>
        ''' IGNORE has no entry in the handler table, so a row using it is recognised and then
        ''' dropped.
        ''' </summary>
        IGNORE
        ''' <summary>
        ''' SIM_START_OLD rows are stored in this member's slot by RemoveOverlap.
        ''' </summary>
        SIM_START
        ''' <summary>
        ''' Stored in days: ReadHorizonOption converts the number using the unit in the third field,
        ''' seconds when none is given.
        ''' </summary>
        SIM_HORIZON
        PERIOD_FILE
        START_FILES
        PRINT_PROC_STARTS
        PRINT_PROC_COMPLETES
        PRINT_ORDER_COMPLETES
        PRINT_SETUP_CHANGES
        PRINT_SHIFT_EVENTS
        PRINT_TASK_TRACE
        EVENT_TRACE_ON
        EVENT_TRACE_ALL
        ''' <summary>
        ''' Also reached by the keyword "TRACE_ON(M:D:Y:H:m:s)". The value is stored under
        ''' EVENT_TRACE_ON_AT_TIME, and TRACE_OFF is stored under EVENT_TRACE_OFF_AT_TIME.
        ''' </summary>
        TRACE_ON
        TRACE_OFF
        EVENT_TRACE_ON_AT_TIME
        EVENT_TRACE_OFF_AT_TIME
        PRINT_FINAL_REPORT_FOR_MULTIPLE_SNAPS
        ROTATE_MULTICAP_RES_WAKING
        APPLY_WAKERESRANK_ACROSS_ALT_STEPS
        ''' <summary>
        ''' This member, KEEP_GANTT_HISTORY and WRITE_HISTORY_TO_FILE are all stored in the
        ''' GANTT_TRACE_ON slot, so whichever of the four is read last decides GanttTraceOn.
        ''' </summary>
        KEEP_HISTORY_IN_MEMORY
        KEEP_GANTT_HISTORY
        GANTT_TRACE_ON
        GANTT_TRACE_ALL
        ''' <summary>
        ''' GANTT_ON and GANTT_OFF are stored under GANTT_TRACE_ON_AT_TIME and
        ''' GANTT_TRACE_OFF_AT_TIME.
        ''' </summary>
        GANTT_ON
        GANTT_OFF
        GANTT_TRACE_ON_AT_TIME
        GANTT_TRACE_OFF_AT_TIME
        WRITE_HISTORY_TO_FILE
        WRITE_LOAD_VS_CAP_TO_FILE
        USE_CALENDARS
        USE_PREV_MAIN_FILE
        REAL_TIME
        USE_UE_Custm_Read_Fam
        USE_UE_Custm_Read_Rte
        USE_UE_Ord_Gen
        GANTT_CHART_X_INCREMENT
        GANTT_CHART_X_TITLE
        MAXIMUM_EXPECTED_LOTS
        MAXIMUM_EXPECTED_ORDERS
        SIMULATE_OPERATOR_MOVEMENT
        ROUGH_CAPACITY
        ROUGH_UPDATE_INTERVAL
        ''' <summary>
        ''' Parsed by ReadDelimiterOption, which also pushes the new delimiters onto every data file
        ''' already listed.
        ''' </summary>
        FIELD_DELIMIT_CHARACTER
        COMMENT_CHARACTER
        ROUTE_STEP_USERFIELD_DELIMIT_CHARACTER
        DIST_DELIMIT_CHARACTER
        DIST_SUB_DELIMIT_CHARACTER
        PRODUCT_FILES
        ROUTE_FILES
        ''' <summary>
        ''' Rows for members ending in _FILES each name one file. ROUTING_FILES rows are stored in
        ''' the ROUTE_FILES list.
        ''' </summary>
        ROUTING_FILES
        STATION_FILES
        STORAGE_FILES
        ORDER_FILES
        ''' <summary>
        ''' Also reached by the keyword GENRES_FILES; GenericResourceFiles reads this list.
        ''' </summary>
        TOOL_FILES
        SUBRES_FILES
        PMORDER_FILES
        OPERATOR_FILES
        ITINERARY_FILES
        GRAPH_FILES
        ''' <summary>
        ''' Members ending in REP_FILES hold report pairs: an input data file plus the output name
        ''' the report is written to.
        ''' </summary>
        STNREP_FILES
        OPERREP_FILES
        TOOLREP_FILES
        PARTREP_FILES
        LOTREP_FILES
        REMLOTREP_FILES
        SETREP_FILES
        PERFREP_FILES
        STNFAMREP_FILES
        STNGRPREP_FILES
        SUPERSETREP_FILES
        SUBSETREP_FILES
        PARTFAMREP_FILES
        PARTGRPREP_FILES
        OPERCLASSREP_FILES
        ORDERREP_FILES
        TOOLFAMREP_FILES
        CUSTOM_ENTITY_REP_FILES
        KANBANREP_FILES
        STORAGEREP_FILES
        STORGRPREP_FILES
        SYSTEMREP_FILES
        AGENDA_FILES
        BOM_FILES
        TOOLSET_FILES
        SETUP_FILES
        CUSTOM_ENTITY_FILES
        DOWNCAL_FILES
        EXCEPTCAL_FILES
        PMCAL_FILES
        RESERVCAL_FILES
        SHIFTCAL_FILES
        OVERTIMECAL_FILES
        OTCYCLECAL_FILES
        CALENDAR_FILES
        ATTACH_FILES
        AP_RULE_FILES
        RULE_FILES
        OPERATOR_RULE_FILES
        ACTION_FILES
        EXTERNALDEF_FILES
        PREEMPTACTIONLIST_FILES
        ACTIONLIST_FILES
        USERFIELDDEF_FILES
        USERATTDEF_FILES
        USERREPFIELDDEF_FILES
        CLASSDEF_FILES
        USE_INDUCTION_RULE
        INDUCTION_RULE
        TARGET_FRONT_MOVES
        TARGET_FACTORY_MOVES
        BINSPEC_FILES
        DEMAND_FILES
        RANDOM_BINNING
        RANDOM_YIELDING
        RANDOM_REWORK_PIECES
        DEFAULT_GETACTLIST_ACTION
        DEFAULT_BATCHCRIT_FUNCTION
        DEFAULT_BATCHOK_FUNCTION
        DEFAULT_STEP_ACTLIST
        DEFAULT_RWK_ACTLIST
        DEFAULT_DELAYSTEP_ACTLIST
        DEFAULT_STNFAMSTEP_ACTLIST
        DEFAULT_WIP_ACTLIST
        DEFAULT_PM_ACTLIST
        DEFAULT_RES_PM_ACTLIST
        DEFAULT_PMPERIOD_ACTLIST
        DEFAULT_UNAVAILPERIOD_ACTLIST
        DEFAULT_CLAIMED_ACTLIST
        DEFAULT_RELEASE_RES_ACTLIST
        DEFAULT_PREEMPT_ACTLIST
        DEFAULT_INIT_LOT_ACTLIST
        ''' <summary>
        ''' Holds a DateTimeIncrement rather than text. Names that are not time units leave it
        ''' unset.
        ''' </summary>
        DEFAULT_OUTPUT_TIME_UNITS
        OPTION_FILE
        FROMTO_FILES
        KEEP_FROMTO_HISTORY
        USE_FROMTO_HISTORY
        PRINT_FROMTO_EMPTY_RECORDS
        STORAGE_DELAYED_SE_RANK
        CONTREP_FILES
        TIME_STAMP
        WARNING_LEVEL
        TRACE_LEVEL
        STATE_FILES
        UNIX_FORMAT
        ENABLE_PARAMETER_CHANGES
        ENABLE_TIME_PHASE_FILES
        ENABLE_EXPERIMENTS
        EXPDEFINITION_FILE
        EXPRUNDEF_FILE
        EXPSTATISTIC_FILE
        CONFIDENCE_LEVEL
        SIM_START_OLD
        DISABLE_DATA_CHECKING

        ALT_STEP_FWL_STATS
        STNSTATICREPFILES
        DISTFAMILYCONSTFOA
        FACTORY_STORAGE_CAPACITY
        SETUPGROUP_FILES
        SUBCONSREP_FILES
		PROCESS_FILES
        STORAGE_RETRIEVAL_DELAY_PRECISION
        USE_CMRG_RANDOM_NUMBERS
        DAYLIGHT_SAVINGS
        DEFAULT_PREROUTE_ACTLIST
        FROMTO_WARMUP_TIME
        FROMTO_MINIMUM_SAMPLES
        USE_SMALL_PM
        USE_PM_ELIMINATION
        GLOBAL_RANK_FUNCTION
        GLOBAL_RANK_EXECUTION_WINDOW
        RERANK_FOR_ALL_RANKS
        TIME_PHASE_STN_FILE
        TIME_PHASE_OPER_FILE
        TIME_PHASE_GENRES_FILE
        TIME_PHASE_STEP_FILE
        TIME_PHASE_BIN_FILE
        FIELD_SUB_DELIM_CHARACTER
        ENABLE_STATISTICAL_MEMORY_REDUCTION
        ''' <summary>
        ''' Read back through FTFInUse.
        ''' </summary>
        FIELD_TRANSLATIONS_IN_USE
    End Enum

#End Region

#Region " Private Class Variables "

    ''' <summary>
    ''' Maps an Options value to its ReadOptionHandler. An option that is absent, or mapped to
    ''' Nothing, is still recognised by ReadLine, but its rows are skipped. SortedList.Add throws on
    ''' a repeated key, so listing an option twice in the shared constructor makes the type fail to
    ''' initialise.
    ''' </summary>
    Private Shared itsInputHandlers As New SortedList
    ''' <summary>
    ''' Maps keyword text to an Options value, ignoring case, so "sim_start" and "SIM_START" find
    ''' the same member. It is filled once by the shared constructor and shared by every instance.
    ''' </summary>
    Private Shared itsOptionMappings As New SortedList(New CaseInsensitiveComparer)
    ''' <summary>
    ''' Starting field delimiters, used when no FIELD_DELIMIT_CHARACTER value is stored. This same
    ''' array instance is returned by FieldDelimiters and is the starting value in
    ''' ReadDelimiterOption.
    ''' </summary>
    Private Shared itsDefaultDelimiters() As Char = {ControlChars.Tab}
    ''' <summary>
    ''' Keys of the snapshot table built in OnBeginRead and read back in OnAbortRead: the option
    ''' values, the master data-file list and the master report-file list.
    ''' </summary>
    Private Enum Backup
        Values
        DataFiles
        ReportFiles
    End Enum

#End Region

#Region " Constructor "

    ''' <summary>
    ''' Runs once, before the first use of the class. Eight delegate instances are created and
    ''' reused for every option of the same kind. FIELD_DELIMIT_CHARACTER and SIM_HORIZON get their
    ''' own routines instead.
    ''' </summary>
    Shared Sub New()
        Dim booleanHandler As New ReadOptionHandler(AddressOf ReadBooleanOption)
        Dim inputFileHandler As New ReadOptionHandler(AddressOf ReadInputFilesOption)
        Dim reportFileHandler As New ReadOptionHandler(AddressOf ReadReportFilesOption)
        Dim stringHandler As New ReadOptionHandler(AddressOf ReadStringOption)
        Dim doubleHandler As New ReadOptionHandler(AddressOf ReadDoubleOption)
        Dim integerHandler As New ReadOptionHandler(AddressOf ReadIntegerOption)
        Dim timeUnitHandler As New ReadOptionHandler(AddressOf ReadTimeUnitOption)
        Dim dateTimeHandler As New ReadOptionHandler(AddressOf ReadDateTimeOption)
        ' Entries are grouped in source by name, not by enum order; the SortedList orders them by
        ' the enum's numeric value.
        With itsInputHandlers
            .Add(Options.ACTION_FILES, inputFileHandler)
            .Add(Options.ACTIONLIST_FILES, inputFileHandler)
            ' An entry set to Nothing keeps the keyword known, so ReadCustomOption is not used for
            ' it, while its rows are still ignored.
            .Add(Options.AGENDA_FILES, Nothing)
            .Add(Options.ALT_STEP_FWL_STATS, booleanHandler)
            .Add(Options.AP_RULE_FILES, inputFileHandler)
            .Add(Options.APPLY_WAKERESRANK_ACROSS_ALT_STEPS, booleanHandler)
            .Add(Options.ATTACH_FILES, inputFileHandler)
            .Add(Options.BINSPEC_FILES, inputFileHandler)
            .Add(Options.BOM_FILES, inputFileHandler)
            .Add(Options.CALENDAR_FILES, inputFileHandler)
            .Add(Options.CLASSDEF_FILES, inputFileHandler)
            .Add(Options.COMMENT_CHARACTER, stringHandler)
            .Add(Options.CONFIDENCE_LEVEL, doubleHandler)
            .Add(Options.CONTREP_FILES, reportFileHandler)
            .Add(Options.CUSTOM_ENTITY_FILES, inputFileHandler)
            .Add(Options.CUSTOM_ENTITY_REP_FILES, reportFileHandler)
            .Add(Options.DAYLIGHT_SAVINGS, stringHandler)
            .Add(Options.DEFAULT_BATCHCRIT_FUNCTION, stringHandler)
            .Add(Options.DEFAULT_BATCHOK_FUNCTION, stringHandler)
            .Add(Options.DEFAULT_CLAIMED_ACTLIST, stringHandler)
            .Add(Options.DEFAULT_DELAYSTEP_ACTLIST, stringHandler)
            .Add(Options.DEFAULT_GETACTLIST_ACTION, stringHandler)
            .Add(Options.DEFAULT_INIT_LOT_ACTLIST, stringHandler)
            .Add(Options.DEFAULT_OUTPUT_TIME_UNITS, timeUnitHandler)
            .Add(Options.DEFAULT_PM_ACTLIST, stringHandler)
            .Add(Options.DEFAULT_PMPERIOD_ACTLIST, stringHandler)
            .Add(Options.DEFAULT_PREEMPT_ACTLIST, stringHandler)
            .Add(Options.DEFAULT_PREROUTE_ACTLIST, stringHandler)
            .Add(Options.DEFAULT_RELEASE_RES_ACTLIST, stringHandler)
            .Add(Options.DEFAULT_RES_PM_ACTLIST, stringHandler)
            .Add(Options.DEFAULT_RWK_ACTLIST, stringHandler)
            .Add(Options.DEFAULT_STEP_ACTLIST, stringHandler)
            .Add(Options.DEFAULT_STNFAMSTEP_ACTLIST, stringHandler)
            .Add(Options.DEFAULT_UNAVAILPERIOD_ACTLIST, stringHandler)
            .Add(Options.DEFAULT_WIP_ACTLIST, stringHandler)
            .Add(Options.DEMAND_FILES, inputFileHandler)
            .Add(Options.DISABLE_DATA_CHECKING, booleanHandler)
            .Add(Options.DIST_DELIMIT_CHARACTER, stringHandler)
            .Add(Options.DIST_SUB_DELIMIT_CHARACTER, stringHandler)
            .Add(Options.DISTFAMILYCONSTFOA, booleanHandler)
            .Add(Options.DOWNCAL_FILES, inputFileHandler)
            .Add(Options.ENABLE_EXPERIMENTS, booleanHandler)
            .Add(Options.ENABLE_PARAMETER_CHANGES, booleanHandler)
            .Add(Options.ENABLE_STATISTICAL_MEMORY_REDUCTION, booleanHandler)
            .Add(Options.ENABLE_TIME_PHASE_FILES, booleanHandler)
            .Add(Options.EVENT_TRACE_ALL, booleanHandler)
            .Add(Options.EVENT_TRACE_OFF_AT_TIME, dateTimeHandler)
            .Add(Options.EVENT_TRACE_ON, booleanHandler)
            .Add(Options.EVENT_TRACE_ON_AT_TIME, dateTimeHandler)
            .Add(Options.EXCEPTCAL_FILES, inputFileHandler)
            .Add(Options.EXPDEFINITION_FILE, Nothing)
            .Add(Options.EXPRUNDEF_FILE, Nothing)
            .Add(Options.EXPSTATISTIC_FILE, Nothing)
            .Add(Options.EXTERNALDEF_FILES, inputFileHandler)
            .Add(Options.FACTORY_STORAGE_CAPACITY, Nothing)
            ' Delimiter rows need their own routine because the value must also reach every data
            ' file already created.
            .Add(Options.FIELD_DELIMIT_CHARACTER, New ReadOptionHandler(AddressOf ReadDelimiterOption))
            .Add(Options.FIELD_SUB_DELIM_CHARACTER, stringHandler)
            .Add(Options.FROMTO_FILES, inputFileHandler)
            .Add(Options.FROMTO_MINIMUM_SAMPLES, stringHandler)
            .Add(Options.FROMTO_WARMUP_TIME, Nothing)
            .Add(Options.GANTT_CHART_X_INCREMENT, Nothing)
            .Add(Options.GANTT_CHART_X_TITLE, Nothing)
            .Add(Options.GANTT_OFF, dateTimeHandler)
            .Add(Options.GANTT_ON, dateTimeHandler)
            .Add(Options.GANTT_TRACE_ALL, booleanHandler)
            .Add(Options.GANTT_TRACE_OFF_AT_TIME, dateTimeHandler)
            .Add(Options.GANTT_TRACE_ON, booleanHandler)
            .Add(Options.GANTT_TRACE_ON_AT_TIME, dateTimeHandler)
            .Add(Options.GLOBAL_RANK_EXECUTION_WINDOW, Nothing)
            .Add(Options.GLOBAL_RANK_FUNCTION, stringHandler)
            .Add(Options.GRAPH_FILES, Nothing)
            .Add(Options.INDUCTION_RULE, stringHandler)
            .Add(Options.ITINERARY_FILES, inputFileHandler)
            .Add(Options.KANBANREP_FILES, reportFileHandler)
            .Add(Options.KEEP_FROMTO_HISTORY, booleanHandler)
            .Add(Options.KEEP_GANTT_HISTORY, booleanHandler)
            .Add(Options.KEEP_HISTORY_IN_MEMORY, booleanHandler)
            .Add(Options.LOTREP_FILES, reportFileHandler)
            .Add(Options.MAXIMUM_EXPECTED_LOTS, Nothing)
            .Add(Options.MAXIMUM_EXPECTED_ORDERS, Nothing)
            .Add(Options.OPERATOR_FILES, inputFileHandler)
            .Add(Options.OPERATOR_RULE_FILES, Nothing)
            .Add(Options.OPERCLASSREP_FILES, reportFileHandler)
            .Add(Options.OPERREP_FILES, reportFileHandler)
            .Add(Options.OPTION_FILE, Nothing)
            .Add(Options.ORDER_FILES, inputFileHandler)
            .Add(Options.ORDERREP_FILES, reportFileHandler)
            .Add(Options.OTCYCLECAL_FILES, inputFileHandler)
            .Add(Options.OVERTIMECAL_FILES, inputFileHandler)
            .Add(Options.PARTFAMREP_FILES, reportFileHandler)
            .Add(Options.PARTGRPREP_FILES, reportFileHandler)
            .Add(Options.PARTREP_FILES, reportFileHandler)
            .Add(Options.PERFREP_FILES, reportFileHandler)
            .Add(Options.PERIOD_FILE, inputFileHandler)
            .Add(Options.PMCAL_FILES, inputFileHandler)
            .Add(Options.PMORDER_FILES, inputFileHandler)
            .Add(Options.PREEMPTACTIONLIST_FILES, inputFileHandler)
            .Add(Options.PRINT_FINAL_REPORT_FOR_MULTIPLE_SNAPS, booleanHandler)
            .Add(Options.PRINT_FROMTO_EMPTY_RECORDS, booleanHandler)
            .Add(Options.PRINT_ORDER_COMPLETES, booleanHandler)
            .Add(Options.PRINT_PROC_COMPLETES, Nothing)
            .Add(Options.PRINT_PROC_STARTS, Nothing)
            .Add(Options.PRINT_SETUP_CHANGES, Nothing)
            .Add(Options.PRINT_SHIFT_EVENTS, Nothing)
            .Add(Options.PRINT_TASK_TRACE, booleanHandler)
            .Add(Options.PROCESS_FILES, inputFileHandler)
            .Add(Options.PRODUCT_FILES, inputFileHandler)
            .Add(Options.RANDOM_BINNING, booleanHandler)
            .Add(Options.RANDOM_REWORK_PIECES, booleanHandler)
            .Add(Options.RANDOM_YIELDING, booleanHandler)
            .Add(Options.REAL_TIME, Nothing)
            .Add(Options.REMLOTREP_FILES, reportFileHandler)
            .Add(Options.RERANK_FOR_ALL_RANKS, booleanHandler)
            .Add(Options.RESERVCAL_FILES, inputFileHandler)
            .Add(Options.ROTATE_MULTICAP_RES_WAKING, booleanHandler)
            .Add(Options.ROUGH_CAPACITY, Nothing)
            .Add(Options.ROUGH_UPDATE_INTERVAL, Nothing)
            .Add(Options.ROUTE_FILES, inputFileHandler)
            .Add(Options.ROUTE_STEP_USERFIELD_DELIMIT_CHARACTER, stringHandler)
            .Add(Options.ROUTING_FILES, inputFileHandler)
            .Add(Options.RULE_FILES, Nothing)
            .Add(Options.SETREP_FILES, reportFileHandler)
            .Add(Options.SETUP_FILES, inputFileHandler)
            .Add(Options.SETUPGROUP_FILES, inputFileHandler)
            .Add(Options.SHIFTCAL_FILES, inputFileHandler)
            ' The horizon reads a unit from the third field and is stored converted to days.
            .Add(Options.SIM_HORIZON, New ReadOptionHandler(AddressOf ReadHorizonOption))
            .Add(Options.SIM_START, dateTimeHandler)
            .Add(Options.SIM_START_OLD, dateTimeHandler)
            .Add(Options.SIMULATE_OPERATOR_MOVEMENT, Nothing)
            .Add(Options.START_FILES, inputFileHandler)
            .Add(Options.STATE_FILES, inputFileHandler)
            .Add(Options.STATION_FILES, inputFileHandler)
            .Add(Options.STNFAMREP_FILES, reportFileHandler)
            .Add(Options.STNGRPREP_FILES, reportFileHandler)
            .Add(Options.STNREP_FILES, reportFileHandler)
            .Add(Options.STNSTATICREPFILES, reportFileHandler)
            .Add(Options.STORAGE_DELAYED_SE_RANK, stringHandler)
            .Add(Options.STORAGE_FILES, inputFileHandler)
            .Add(Options.STORAGE_RETRIEVAL_DELAY_PRECISION, doubleHandler)
            .Add(Options.STORAGEREP_FILES, reportFileHandler)
            .Add(Options.STORGRPREP_FILES, reportFileHandler)
            .Add(Options.SUBCONSREP_FILES, reportFileHandler)
            .Add(Options.SUBRES_FILES, inputFileHandler)
            .Add(Options.SUBSETREP_FILES, reportFileHandler)
            .Add(Options.SUPERSETREP_FILES, reportFileHandler)
            .Add(Options.SYSTEMREP_FILES, reportFileHandler)
            .Add(Options.TARGET_FACTORY_MOVES, integerHandler)
            .Add(Options.TARGET_FRONT_MOVES, integerHandler)
            .Add(Options.TIME_PHASE_BIN_FILE, inputFileHandler)
            .Add(Options.TIME_PHASE_GENRES_FILE, inputFileHandler)
            .Add(Options.TIME_PHASE_OPER_FILE, inputFileHandler)
            .Add(Options.TIME_PHASE_STEP_FILE, inputFileHandler)
            .Add(Options.TIME_PHASE_STN_FILE, inputFileHandler)
            .Add(Options.TIME_STAMP, booleanHandler)
            .Add(Options.TOOL_FILES, inputFileHandler)
            .Add(Options.TOOLFAMREP_FILES, reportFileHandler)
            .Add(Options.TOOLREP_FILES, reportFileHandler)
            .Add(Options.TOOLSET_FILES, Nothing)
            .Add(Options.TRACE_LEVEL, integerHandler)
            .Add(Options.TRACE_OFF, dateTimeHandler)
            .Add(Options.TRACE_ON, dateTimeHandler)
            .Add(Options.UNIX_FORMAT, booleanHandler)
            .Add(Options.USE_CALENDARS, booleanHandler)
            .Add(Options.USE_CMRG_RANDOM_NUMBERS, booleanHandler)
            .Add(Options.USE_FROMTO_HISTORY, booleanHandler)
            .Add(Options.USE_INDUCTION_RULE, booleanHandler)
            .Add(Options.USE_PM_ELIMINATION, booleanHandler)
            .Add(Options.USE_PREV_MAIN_FILE, booleanHandler)
            .Add(Options.USE_SMALL_PM, booleanHandler)
            .Add(Options.USE_UE_Custm_Read_Fam, booleanHandler)
            .Add(Options.USE_UE_Custm_Read_Rte, booleanHandler)
            .Add(Options.USE_UE_Ord_Gen, booleanHandler)
            .Add(Options.USERATTDEF_FILES, inputFileHandler)
            .Add(Options.USERFIELDDEF_FILES, inputFileHandler)
            .Add(Options.USERREPFIELDDEF_FILES, inputFileHandler)
            .Add(Options.WARNING_LEVEL, integerHandler)
            .Add(Options.WRITE_HISTORY_TO_FILE, booleanHandler)
            .Add(Options.WRITE_LOAD_VS_CAP_TO_FILE, Nothing)
            .Add(Options.FIELD_TRANSLATIONS_IN_USE, booleanHandler)
        End With
        ' Every enum name goes in first, then the aliases. Item assignment overwrites rather than
        ' throws, so an alias spelled like an enum name would replace that name's mapping.
        With itsOptionMappings
            Dim opt As Options
            For Each opt In System.Enum.GetValues(GetType(Options))
                .Item(opt.ToString) = opt
            Next

            ' These aliases are keywords that carry a date layout in the name. The M:D:Y:H:m:s
            ' colon form is the one ReadDateTimeOption falls back to when normal parsing fails.
            .Item("TRACE_ON(M:D:Y:H:m:s)") = Options.TRACE_ON
            .Item("TRACE_OFF(M:D:Y:H:m:s)") = Options.TRACE_OFF
            .Item("GANTT_ON(M:D:Y:H:m:s)") = Options.GANTT_ON
            .Item("GANTT_OFF(M:D:Y:H:m:s)") = Options.GANTT_OFF
            ' GENRES keywords map onto their TOOL counterparts, and FAMREP_FILES onto
            ' STNFAMREP_FILES, so both spellings fill the same list.
            .Item("GENRES_FILES") = Options.TOOL_FILES
            .Item("GENRESFAMREP_FILES") = Options.TOOLFAMREP_FILES
            .Item("GENRESREP_FILES") = Options.TOOLREP_FILES
            .Item("FAMREP_FILES") = Options.STNFAMREP_FILES
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Every row parser follows this signature. It takes the reader being filled and the key to
    ''' store under, which is an Options value or, for an unknown keyword, the raw keyword text. It
    ''' also takes the row's fields, with the keyword in fields(0).
    ''' </summary>
    Private Delegate Sub ReadOptionHandler(ByVal optionsDef As APOptionsDef, ByVal aOption As Object, ByVal fields() As String)

    ''' <summary>
    ''' Words ReadDelimiterOption accepts in place of literal delimiter characters, matched by enum
    ''' name without case.
    ''' </summary>
    Public Enum DelimitKeywords
        tab
        space
        whitespace
        comma
    End Enum

    ''' <summary>
    ''' Words compared without case against row fields. "file" must be the second field of a file
    ''' row, and "outfile" the fourth field when a report names its output.
    ''' </summary>
    Public Enum FileKeywords
        none
        file
        outfile
    End Enum

    ''' <summary>
    ''' Pairs a report's input data file with the name its output is written to.
    ''' ReportFileCollection keys these pairs by the input's file name and tracks the output names
    ''' separately.
    ''' </summary>
    Public Class ReportFile
        Private itsInputFile As APDataFile
        Private itsOutputFileName As String

        Public Sub New(ByVal inputFile As APDataFile)
            Me.New(inputFile, String.Empty)
        End Sub

        ''' <summary>
        ''' An empty output name is replaced by the input file's name without its directory: an
        ''' input of "C:\model\stnrep.txt" gives "stnrep.txt".
        ''' </summary>
        Public Sub New(ByVal inputFile As APDataFile, ByVal outputFile As String)
            If (outputFile.Length = 0) Then
                outputFile = Path.GetFileName(inputFile.FileName)
            End If
            itsInputFile = inputFile
            itsOutputFileName = outputFile
        End Sub

        Public Property InputFile() As APDataFile
            Get
                Return itsInputFile
            End Get
            Set(ByVal value As APDataFile)
                itsInputFile = value
            End Set
        End Property

        Public Property OutputFile() As String
            Get
                Return itsOutputFileName
            End Get
            Set(ByVal value As String)
                itsOutputFileName = value
            End Set
        End Property

        ''' <summary>
        ''' Display form: the input path, two spaces, an arrow, two spaces, then the output name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return itsInputFile.FileName & "  ->  " & itsOutputFileName
        End Function
    End Class

End Class

End Namespace
