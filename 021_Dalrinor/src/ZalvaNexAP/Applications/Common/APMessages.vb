' Collects the application's user-facing status, error, prompt and window-title text in one class.
' Fixed wording is held in constants, and messages that embed a file name, mode, count or
' exception text are built by shared functions. The functions only assemble strings with
' String.Format or concatenation; they display nothing and read or write no files. Callers read
' the constants directly and pass their own values to the functions, so a message has the same
' wording wherever it is raised. The Imports supplies CompareType, which DirsNotSameType uses to
' choose between two wordings.
Imports ZalvaNexAP.Applications.Compare
Namespace ZalvaNexAP.Applications.Common
''' <summary>
''' NotInheritable together with the private constructor at the end prevents both subclassing and
''' outside instantiation. Every member is a Const or a Shared function, so callers always use the
''' form APMessages.Name.
''' </summary>
Public NotInheritable Class APMessages

    Public Const CALENDAR_EXCEPTION As String = _
        "Exception occurred while attempting to show the calendar."

    Public Const EXPORT_ERROR As String = "Error Occurred While Exporting Gantt Chart"

    ''' <summary>
    ''' The constants from here through GENERATING_COMPARE end in an ellipsis, which marks a step
    ''' that is still running rather than a finished result.
    ''' </summary>
    Public Const LOADING_OPTIONS As String = "Loading Options..."

    Public Const READING_CONFIG As String = "Reading Configuration File..."

    Public Const READING_PREVENT As String = "Reading Previous Entities File..."

    Public Const QUERY_CONTROLLER As String = _
        "Requesting Model Information from the Controller..."

    Public Const GENERATING_COMPARE As String = "Generating Initial Compare..."

#Region "Parse Error Messages"

    Public Const INVALID_STATE As String = "Invalid State Definition"

    Public Const INVALID_RECORD As String = "Invalid Record Format"

    Public Const INVALID_START_GREATER_THAN_END As String = _
        "Event start is greater than event end."

    Public Const INVALID_SIM_START_END As String = _
       "Invalid SIMSTART and SINEND definition."

    Public Const INVALID_SNAP_GRID_LINE As String = _
        "Snap Grid Line entry is missing a valid date and time."

    Public Const INVALID_MODENAME As String = _
        "Invalid Gantt Mode Name"

    Public Const INVALID_HILO As String = _
        "Invalid values defined for Min, Low, High, and Max"

#End Region

#Region "Validation Checker Errors"

    Public Const SELECT_ENTITY As String = _
        "You must select at least one entity before a Gantt Chart can be created."

    ''' <summary>
    ''' Builds the overview scale text. IIf picks the singular word only when a count is below 2.
    ''' For example, Rows = 1 and Cols = 3 give "1 Block = 1 row by 3 columns.", while Rows = 0 also
    ''' gets "row". IIf returns Object, and String.Format renders it through ToString.
    ''' </summary>
    Public Shared Function OverviewScale(ByVal Rows As Integer, ByVal Cols As Integer) As String
        Return String.Format("1 Block = {0} {1} by {2} {3}.", _
                             Rows, IIf(Rows < 2, "row", "rows"), Cols, IIf(Cols < 2, "column", "columns"))
    End Function

#End Region

#Region "Help Error Messages"

    Public Const GANTTHELP_LAUNCH_FAILED As String = "Unable to launch SimGanttViewer Help."

    Public Const SCHEDHELP_LAUNCH_FAILED As String = "Unable to launch AP Schedule Manager Help."

    Public Const COMPAREHELP_LAUNCH_FAILED As String = "Unable to launch SimCompare Help."

#End Region

#Region "AP Schedule Manager Error"

    Public Const SCHED_LAUNCH_FAILED As String = "Unable to launch AP Schedule Manager."

#End Region

    ''' <summary>
    ''' Joined with vbCrLf, so the message box shows the refusal and the rule on two separate lines.
    ''' </summary>
    Public Const CANT_CLOSE_LAST_COLORSCHEME As String = _
        "Can't Close the Only Global Color Scheme that is open." & vbCrLf & _
        "At least one Global Color Scheme must remain open at all times."

    Public Const OPEN_GANTTFILE As String = "Open Gantt File"
    Public Const OPEN_COLORSCHEME As String = "Open Color Scheme"

#Region "Options Form Constants"

    Public Const GLOBAL_OPTIONS As String = "Global Options"
    ''' <summary>
    ''' Unlike GLOBAL_OPTIONS, this constant and the next two end in a trailing space, so text
    ''' appended to them by a caller is already separated.
    ''' </summary>
    Public Const LOCAL_OPTIONS As String = "Local Options "
    Public Const LEGEND As String = "Legend "
    Public Const DETAILS As String = "Details "
    Public Const CONFIRM_REMOVE As String = "Confirm Remove of Unused Items"
    Public Const REMOVE_UNUSED_ITEMS As String = _
      "Are you sure you want to remove all unused items from all color schemes?"

    Public Const NO_STATUS As String = ""
    Public Const REMOVING_UNUSED_ITEMS As String = _
      "Removing Unused Items From all Color Schemes.  Please Wait..."

    ''' <summary>
    ''' These end in " - " and act as prefixes. MODES and ENTRIES below start with a space and act
    ''' as suffixes.
    ''' </summary>
    Public Const CONTINUOUS As String = "Continuous - "
    Public Const DISCRETE As String = "Discrete - "

    Public Const DELETE_MODES As String = "Delete Color Scheme Modes"
    Public Const DELETE_MODE_ENTRIES As String = "Delete Mode Entries"

    Public Const MODES As String = " Modes"
    Public Const ENTRIES As String = " Entries"

    Public Const CHANGES_DISCARDED As String = "Unapplied changes discarded."

    ''' <summary>
    ''' Taken together, these five messages describe the ordering Min &lt;= Low &lt; High &lt;= Max,
    ''' each numeric check with its own wording. INVALID_HILO is the single combined form used in
    ''' the parse errors.
    ''' </summary>
    Public Const LOW_NOT_NUMERIC As String = "The Low value must be numeric."
    Public Const HIGH_NOT_NUMERIC As String = "The High value must be numeric."
    Public Const LOW_LESSTHAN_MIN As String = "The Low value can't be less than the Min value."
    Public Const HIGH_GREATERTHAN_MAX As String = "The High value can't be greater than the Max value."
    Public Const LOW_GREATERTHAN_HIGH As String = "The Low value must be less than the High value."

    Public Const GLOBAL_TITLE As String = "Global Gantt View Options"
    Public Const LOCAL_TITLE As String = "Local Gantt View Options"

#End Region

#Region "SchedFileOptions Form Constants"

    Public Const SCHED_TITLE As String = "Open Schedule File"

    ''' <summary>
    ''' Ends in ": " so that a size value can follow directly. WRITING_SCHED_FILE and
    ''' ValidationError follow the same pattern.
    ''' </summary>
    Public Const GANTT_WINSIZE As String = "Gantt Window Size: "

#End Region

    Public Const DEFAULT_CS_DIR As String = "Select Default Color Scheme Directory"

    Public Const DEFAUILT_MODEL_DIR As String = "Select Default Model Directory"

    Public Const READY As String = "Ready"

    ''' <summary>
    ''' Placeholder order differs from parameter order: {0} is filled by theOptionsName and {1} by
    ''' theFTFName. For example, MissingFTF("a.ftf", "b.def") gives text beginning with: Error
    ''' reading options file "b.def". The doubled quotes in the literal become real quote marks
    ''' around each name.
    ''' </summary>
    Public Shared Function MissingFTF(ByVal theFTFName As String, ByVal theOptionsName As String) As String
        Return String.Format("Error reading options file ""{0}"".  The field translation file ""{1}"" does not " & _
                             "exist.  Any model file containing Field Translations will not be compared " & _
                             "correctly.", _
                             theOptionsName, theFTFName)
    End Function

    ''' <summary>
    ''' The single-file messages from here to ErrorDuringWrite all wrap the given name in quotes,
    ''' except ReadingFile, which shows it bare and ends with " ...".
    ''' </summary>
    Public Shared Function ColorSchemeInUse(ByVal theFileName As String) As String
        Return String.Format("Unable to overwrite ""{0}"".  A Color Scheme with the file name is already open.", theFileName)
    End Function

    Public Shared Function ReadingFile(ByVal theFileName As String) As String
        Return String.Format("Reading file: {0} ...", theFileName)
    End Function

    Public Shared Function CantOpenFile(ByVal theFilename As String) As String
        Return String.Format("Unable to open file ""{0}"".", theFilename)
    End Function

    Public Shared Function ErrorDuringRead(ByVal theFileName As String) As String
        Return String.Format("Error encountered while reading file ""{0}"".", theFileName)
    End Function

    Public Shared Function ErrorDuringWrite(ByVal theFileName As String) As String
        Return String.Format("Error encountered while writing file ""{0}"".", theFileName)
    End Function

    Public Const WRITING_SCHED_FILE As String = "Writing Schedule File: "
    Public Const CANT_OVERWRITE_MODEL_SCHEDFILE As String = "Can't Overwrite the Model Schedule file"

    Public Const PROCESSING_GANTT As String = "Processing Gantt Data, Please Wait..."
    ''' <summary>
    ''' Two lines joined by vbCrLf. The second line is a yes/no question, so the text suits a prompt
    ''' with answer buttons rather than a plain notice.
    ''' </summary>
    Public Const NOTHING_TO_DISPLAY As String = _
        "There are no items to display." & vbCrLf & "Do you want to close the Gantt Window?"
    Public Const NO_MODES As String = "There are no modes available to display in the Gantt Chart"
    Public Const NO_COLORSCHEME As String = "There are no Color Schemes available to paint the Gantt Chart"
    Public Const TOO_MANY_LOCKED_ENTITIES As String = _
        "Warning: All viewable entities are locked.  Scrolling will not be available."

    Public Const NO_MATCH_ON_PREVIOUS_ENTITIES As String = "No previous entities found for the selected Gantt file."

#Region "Compare Messages"

    ''' <summary>
    ''' The compare messages use Pascal-case names, unlike the upper-case constants elsewhere.
    ''' Several of them name the options.def and options.sav files directly in the text.
    ''' </summary>
    Public Const NoOptionsFileInASD As String = "Can't find options.def in the model path."
    Public Const CantFindTheASD As String = "Can't find the model's .asd directory."
    Public Const NoOptionsFileInNRD As String = _
        "Can't find options.sav for the named run or options.def for the model."
    Public Const CantCompareCDF As String = "Select a named run within the confidence run directory."
    Public Const CantCompareSTA As String = "Select a run within the AutoStat run directory."
    Public Const DirsAreSame As String = "The selected directories are the same, nothing to compare."
    Public Const PathDoesntExist As String = "The selected path does not exist."
    Public Const NoOptionsPath As String = "Can't find the path to options.def"
    Public Const NoPath As String = "Selected Path is empty."
    Public Const DirCompareException As String = "An error occurred attempting to create the directory compare."
    Public Const FileNotInOptions As String = "Unknown file type, can't find definition in options.def."
    Public Const FilesNotSameType As String = "The selected files are not the same type."
    Public Const FilesAreSame As String = "The selected files are the same, nothing to compare."
    Public Const FileChanged As String = _
        "The Compare Display may no longer be valid because a file has changed. Recommend Re-Comparing the Files."
    Public Const GeneralBuildError As String = _
        "An error occurred building the compare table, compare results may be incomplete."
    Public Const FileCompareException As String = "An error occurred attempting to create the file compare."
    Public Const FileToggleException As String = "An error occurred attempting to toggle the compare view."
    Public Const FileTypeSingleFile As String = _
        "The file type can't be determined automatically.  Please select a file type for each file name."
    Public Const FileTypeMultipleFiles As String = _
        "The file type can't be determined automatically.  Please select a file type for the file name."
    Public Const GeneralReadError As String = _
        "An error occurred during file read, compare results may be incomplete."
    Public Const CantDoNonNormalized As String = _
        "Unable to display a Non-Normalized compare for the selected file(s)."
    Public Const FileDoesntExist As String = "File Doesn't Exist"
    Public Const ExceptionDuringRead As String = _
        "Error Occurred during the file read, compare results are incomplete."
    Public Const OptionsError As String = "An error occurred processing the options."
    Public Const ValidationError As String = "An error occurred while attempting to validate: "

#End Region

#Region "Gantt Date Validation"

    Public Const INVALID_END As String = "Invalid Gantt End"
    Public Const INVALID_START As String = "Invalid Gantt Start"
    Public Const INVALID_DATES As String = "Invalid Gantt Dates"
    ''' <summary>
    ''' These messages state the date bounds: Gantt start before Gantt end, start no earlier than
    ''' the minimum start, and end no later than the maximum end. The three INVALID_ constants above
    ''' them are short titles.
    ''' </summary>
    Public Const GANTTEND_GREATER_SIMSTART As String = "Gantt end must be greater than simulation start."
    Public Const GANTTSTART_LESSTHAN_SIMEND As String = "Gantt start must be less than simulation end."
    Public Const GANTTSTART_LESSTHAN_GANTTEND As String = "Gantt start must be less than gantt end."
    Public Const GNATTSTART_LESSTHAN_SIMSTART As String = _
        "Gantt Start must be equal to or greater than the mimimum start date."
    Public Const GANTTEND_LESSTHAN_SIMEND As String = _
        "Gantt End must be equal to or less than maximum end date."
    Public Const INVALID_SELECTED_DATES As String = "The Selected Gantt Dates are Not Valid."

#End Region

#Region "File Schema Messages"

    ''' <summary>
    ''' The REASON_ texts are lowercase clauses that finish a sentence. For example,
    ''' CompareOutOfDate(REASON_FILE_CHANGED) gives "The compare results may be inaccurate because
    ''' one of the files being compared has changed. " with its trailing space.
    ''' </summary>
    Public Const REASON_SCHEMA_CHANGED As String = "the file schema has changed."
    Public Const REASON_FILE_CHANGED As String = "one of the files being compared has changed."
    Public Const REASON_SCHEMA_DELETED As String = "the file schema has been deleted."
    Public Const ASK_TO_RESTORE_ALL As String = _
        "Are you sure you want to restore all File Schemas to there original default Settings?"
    Public Const ALLSCHEMAS_RESTORED As String = _
        "All file schemas have been restored to their original default settings."
    Public Const UNABLE_TO_RESTORE As String = _
        "Unable to Restore the File Schema, Default Setting were not found."

#End Region

    Public Shared Function CantReadFile(ByVal theFileName As String) As String
        Return String.Format("Unable to Read file ""{0}"".", theFileName)
    End Function

    Public Shared Function FileDoesNotExist(ByVal theFileName As String) As String
        ' vbCrLf is passed as {1}, so the name and the reason appear on separate lines. The second
        ' line has no closing period.
        Return String.Format("Unable to read file ""{0}"".{1}The file does not exist", theFileName, vbCrLf)
    End Function

    Public Shared Function CriticalGanttError(ByVal theFileName As String) As String
        Return String.Format("Unable to process the data from the gantt file ""{0}"" " & _
                                 "because the data is not properly formatted.", theFileName)
    End Function

    Public Shared Function InvalidGanttFile(ByVal thefilename As String) As String
        Return String.Format("""{0}"" is not a valid Gantt file.", thefilename)
    End Function

    Public Shared Function NoGanttRecordsFound(ByVal thefilename As String) As String
        ' The three NoGantt...Found messages share one shape: the name in quotes, the kind of file
        ' expected, and then the missing item on a second line.
        Return String.Format("""{0}"" is not a valid Gantt file." & vbCrLf & "No Gantt Records Found.", thefilename)
    End Function

    Public Shared Function NoGanttModesFound(ByVal thefilename As String) As String
        Return String.Format("""{0}"" is not a valid Gantt Mode file." & vbCrLf & "No Gantt Modes Found.", thefilename)
    End Function

    Public Shared Function NoGanttEntitiesFound(ByVal thefilename As String) As String
        Return String.Format("""{0}"" is not a valid Gantt Entity file." & vbCrLf & "No Gantt Entities Found.", thefilename)
    End Function

    ''' <summary>
    ''' The date is written with the format string in APConstants.APDateFormat before it is
    ''' inserted, so the shown text follows that constant rather than the default DateTime format.
    ''' </summary>
    Public Shared Function SimStartSimEndMatch(ByVal thefilename As String, ByVal theDateTime As DateTime) As String
        Return String.Format("""{0}"" is not a valid Gantt file." & vbCrLf & _
                             "The simulation start and end date are both {1}.", thefilename, theDateTime.ToString(APConstants.APDateFormat))
    End Function

    Public Shared Function NoAPCStatesFound(ByVal thefilename As String) As String
        Return String.Format("""{0}"" is not a valid Gantt APC file." & vbCrLf & _
                             "No State Entries Found.", thefilename)
    End Function

    Public Shared Function GanttModeUndefined(ByVal theModeName As String) As String
        Return String.Format("The Gantt Mode {0} is not defined.", theModeName)
    End Function


    Public Shared Function MissingHelpFile(ByVal theFileName As String) As String
        Return String.Format("The help file ""{0}"" does not exist.", theFileName)
    End Function
    Public Shared Function MissingSchedExe(ByVal theFileName As String) As String
        Return String.Format("The Schedule Manager Executable ""{0}"" does not exist.", theFileName)
    End Function

    Public Shared Function RemoveUnusedItems(ByVal theCSName As String) As String
        Return String.Format("Are you sure you want to remove all unused items " & _
                                "from color scheme ""{0}""?", theCSName)
    End Function

    Public Shared Function RemovingUnusedItems(ByVal theCSName As String) As String
        Return String.Format("Removing Unused Items From ""{0}"".  Please Wait...", theCSName)
    End Function

    Public Shared Function CantWriteFile(ByVal theFileName As String) As String
        Return String.Format("Unable to Write to File ""{0}"".", theFileName)
    End Function

    Public Shared Function InternalError(ByVal theMethodName As String) As String
        Return String.Format("Unexpected Exception Thrown in {0}.", theMethodName)
    End Function

    Public Shared Function UnsavedChanges(ByVal theName As String) As String
        Return String.Format("Do you want to save the changes to {0}?", theName)
    End Function

    Public Shared Function CantFindColorScheme(ByVal theName As String) As String
        Return String.Format("Unable to find the Color Scheme {0}.", theName)
    End Function

    ''' <summary>
    ''' vbCrLf is passed as {0}, but the template refers only to {1} and {2], and its line breaks
    ''' come from concatenation. {1} appears twice. For example, theMaxHeight = 900 and theHeight =
    ''' 1024 give "Maximum height: 900 pixels", then "Current height: 1024 pixels", and a closing
    ''' request to reduce to "900 pixels or less."
    ''' </summary>
    Public Shared Function WinSizeError(ByVal theMaxHeight As Integer, ByVal theHeight As Integer) As String
        Return String.Format("These settings exceed the maximum height allowed " & _
                           "for the current resolution." & vbCrLf & vbCrLf & _
                           "Maximum height: {1} pixels" & vbCrLf & _
                           "Current height: {2} pixels" & vbCrLf & vbCrLf & _
                           "Reduce the settings so the current height is " & _
                           "{1} pixels or less.", vbCrLf, _
                           theMaxHeight.ToString, _
                           theHeight.ToString)
    End Function

    ''' <summary>
    ''' Placeholders run in reverse of the arguments: {2} is theType, {1} is vbCrLf and {0} is
    ''' theErrFile. For example, ("Gantt", "err.txt") gives "Errors encountered while reading the
    ''' Gantt files.  Details regarding these errors" followed by a line break and "have been
    ''' written to err.txt", with no final period.
    ''' </summary>
    Public Shared Function GanttFileErrors(ByVal theType As String, ByVal theErrFile As String) As String
        Return String.Format("Errors encountered while reading the {2} files.  " & _
                             "Details regarding these errors{1}have been written to {0}", _
                             theErrFile, vbCrLf, theType)
    End Function

    ''' <summary>
    ''' Only builds text worded like an invalid cast message. Nothing is thrown here; the caller
    ''' decides how to report it.
    ''' </summary>
    Public Shared Function CantConvertDate(ByVal theDate As String) As String
        Return String.Format("Cast from string ""{0}"" to type 'Date' is not valid.", theDate)
    End Function

    Public Const ENTITY_NAME_NULL As String = "The Entity Name is a null string."

    ''' <summary>
    ''' The entity and mode messages name the file each definition is looked up in, either .gve or
    ''' .gvm. The name in question is quoted.
    ''' </summary>
    Public Shared Function EntityIDUndefined(ByVal theValue As String) As String
        Return String.Format("The Entity ID ""{0}"" is not defined in the Gantt Entity File (.gve).", _
                             theValue)
    End Function

    Public Shared Function ModeUndefined(ByVal theValue As String) As String
        Return String.Format("The Mode ""{0}"" is not defined in the Gantt Mode " & _
                              "File (.gvm).", theValue)
    End Function

    Public Shared Function ModeEntryUndefined(ByVal theModeEntry As String, ByVal theModeName As String) As String
        Return String.Format("The Mode Entry ""{0}"" for Mode ""{1}"" is not defined in the " & _
                              "Gantt Mode File (.gvm).", theModeEntry, theModeName)
    End Function

    ''' <summary>
    ''' One wording covers both text that is not a number and a number outside the range of Double.
    ''' </summary>
    Public Shared Function IsNotNumeric(ByVal theValue As String) As String
        Return String.Format("""{0}"" is not numeric or is too small or too large for a double.", theValue)
    End Function


    ''' <summary>
    ''' These three functions take no arguments and return fixed text, so they behave like constants
    ''' at the call site.
    ''' </summary>
    Public Shared Function NoPrinterInstalled() As String
        Return "Unable to create the print document because there are no printers installed."
    End Function

    Public Shared Function NoRelatedEntities() As String
        Return "You are viewing a .gnt file which does not support " & _
                "viewing of related entities."
    End Function

    Public Shared Function ScheduleFilesGenerated() As String
        Return "The schedule file(s) have been generated."
    End Function

    ''' <summary>
    ''' Only chooses wording and does not compare t1 with t2 itself. When both types are defined,
    ''' the text says one is a model directory and the other a report directory. When either is
    ''' CompareType.UnDefined, the text states the requirement instead.
    ''' </summary>
    Public Shared Function DirsNotSameType(ByVal t1 As CompareType, ByVal t2 As CompareType) As String
        If t1 <> CompareType.UnDefined AndAlso t2 <> CompareType.UnDefined Then
            Return "The selected directories are not the same type (one is a model directory" & _
            " and the other is a report directory)."
        Else
            Return "The selected directories are not the same type (they must both be" & _
            " Model directories or Report directories)."
        End If
    End Function

    ''' <summary>
    ''' The returned text ends in a space after the inserted reason. With a REASON_ constant, that
    ''' space follows its closing period.
    ''' </summary>
    Public Shared Function CompareOutOfDate(ByVal Reason As String) As String
        Return String.Format("The compare results may be inaccurate because {0} ", Reason)
    End Function

    ''' <summary>
    ''' Both schema messages tell the user that the compare fell back to a line-by-line compare.
    ''' </summary>
    Public Shared Function InvalidFileSchema(ByVal theFileType As String) As String
        Return String.Format("The {0} File Schema is not valid.  The results are a line by line compare only.", theFileType)
    End Function

    Public Shared Function NoFileSchema(ByVal theFileType As String) As String
        Return String.Format("Can't find the {0} File Schema definition.  The results are a line by line compare only.", theFileType)
    End Function

    Public Shared Function InvalidOKToRestore(ByVal theFileType As String) As String
        Return String.Format("The {0} File Schema is not valid.  " & _
                             "Do you want to restore it to the original defaults?", theFileType)
    End Function

    Public Shared Function CantFindFindSchema(ByVal theFileType As String) As String
        Return String.Format("A file schema is not defined for the file type: {0}.", theFileType)
    End Function

    Public Shared Function FileSchemaRestored(ByVal theFileType As String) As String
        ' Only the message names the Apply step. Restoring and applying happen in the callers.
        Return String.Format("The {0} File Schema has been restored.  Click ""Apply"" to apply the restoration.", theFileType)
    End Function

    ''' <summary>
    ''' The parameter fills the schema-type slot in the sentence, so callers pass the file type name
    ''' even though the parameter is called theFieldName.
    ''' </summary>
    Public Shared Function CommitFileSchemaChange(ByVal theFieldName As String) As String
        Return String.Format("Changes to the {0} File Schema have been applied.", theFieldName)
    End Function

    ''' <summary>
    ''' vbCrLf is passed as {1}, but the template refers only to {0} and {2}; its line breaks are
    ''' concatenated directly. The directory appears in quotes, and the exception text follows after
    ''' a heading line, each separated by a blank line.
    ''' </summary>
    Public Shared Function CantSetColorSchemeDirectory(ByVal theDir As String, ByVal theException As String) As String
        Return String.Format("An exception was encountered trying to set the color scheme directory: " & _
                             """{0}"".  Unable to continue, the SimGanttViewer will close." & vbCrLf & vbCrLf & _
                             "The Exception Message:" & vbCrLf & vbCrLf & "{2}", theDir, vbCrLf, theException)
    End Function

    ''' <summary>
    ''' {0} is vbCrLf and is used twice, which puts a blank line before the quoted exception text in
    ''' {1}.
    ''' </summary>
    Public Shared Function CantStartModelRun(ByVal theException As String) As String
        Return String.Format("The following error was encountered while trying to start " & _
                             "the model run.{0}{0}""{1}""", vbCrLf, theException)
    End Function

    ''' <summary>
    ''' {1} is vbCrLf and appears three times. The last two form a blank line before the quoted
    ''' exception message in {0}.
    ''' </summary>
    Public Shared Function CantRunX64OnWin32(ByVal theException As String) As String
        Return String.Format("A 64 bit version of ZalvaNex AP can't be run on a 32 bit Operating System.{1}" & _
        "You must install a 32 bit version of ZalvaNex AP.{1}{1}Exception Message: ""{0}""", theException, vbCrLf)
    End Function

    ''' <summary>
    ''' Private so that the class cannot be created from outside; every member is reached through
    ''' the type name.
    ''' </summary>
    Private Sub New()
        MyBase.New()
    End Sub

End Class
End Namespace
