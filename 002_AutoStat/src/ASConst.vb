''' <summary>
''' AutoStat's constants: message texts, keywords, defaults and the value lists that the forms
''' bind to. A module, so its nested types are reachable without the ASConst qualifier.
''' </summary>
Public Module ASConst

  ''' <summary>Queues are indexed by these values, so they stay 0, 1, 2.</summary>
  Public Enum MsgType
    ''' <summary>
    ''' A new message type would take the next number, 3, so the existing indexes keep their
    ''' meaning.
    ''' </summary>
    eERROR = 0
    eWARNING = 1
    eINFO = 2
  End Enum

  Public Enum RunStatus
    ''' <summary>
    ''' With no explicit values the members count up from 0 in order. UNKNOWN is therefore 0 and is
    ''' what an unset RunStatus holds, and inserting a member shifts every later number.
    ''' </summary>
    UNKNOWN
    NotStarted
    Running
    Finished
    Failed
    StartFailed
    CheckFailed
    SaveReportsFailed
  End Enum

  ''' <summary>
  ''' ReadOnly fields, not constants, giving column positions 0 to 3 of the CRN combo grid; each
  ''' must differ from the others.
  ''' </summary>
  Public ReadOnly ComboCRNColGenTypeIndex As Integer = 0
  Public ReadOnly ComboCRNColNameIndex As Integer = 1
  Public ReadOnly ComboCRNColConValIndex As Integer = 2
  Public ReadOnly ComboCRNColOptDirIndex As Integer = 3

  ''' <summary>
  ''' Index 0 is Default and index 1 is Custom.
  ''' </summary>
  Public ReadOnly RunControlTypes As String() = {"Default", "Custom"}

  ''' <summary>
  ''' Twelve colours, in the order that series take them.
  ''' </summary>
  Private ReadOnly SeriesColors As Drawing.Color() = {Drawing.Color.Blue, Drawing.Color.Red, Drawing.Color.Green, _
      Drawing.Color.Orange, Drawing.Color.Purple, Drawing.Color.Brown, Drawing.Color.Teal, Drawing.Color.Magenta, _
      Drawing.Color.Olive, Drawing.Color.Navy, Drawing.Color.Gray, Drawing.Color.DarkCyan}

  ''' <summary>Series colours repeat after the last entry.</summary>
  Public Function ChartSeriesColor(ByVal theIndex As Integer) As Drawing.Color
    ' Math.Abs maps negative indexes too, and Mod wraps past the end. Index 13 gives 13 Mod 12 =
    ' 1, Red, and -2 gives 2, Green. Integer.MinValue makes Math.Abs throw an OverflowException.
    Return SeriesColors(Math.Abs(theIndex) Mod SeriesColors.Length)
  End Function

  Public Function SnapCount(ByVal theCount As Integer) As String
    ' For example, 4 gives "Snap count: 4".
    Return String.Format("Snap count: {0}", theCount)
  End Function

  Public Function SnapLength(ByVal theLength As Double, ByVal theUnits As String) As String
    ' Formatted with the current culture, so 1.5 and "Hours" give "Snap length: 1.5 Hours" where
    ' the decimal separator is a point.
    Return String.Format("Snap length: {0} {1}", theLength, theUnits)
  End Function

  ''' <summary>
  ''' Each message builds its text with String.Format from Object arguments. A Nothing argument
  ''' prints as an empty string, and any object prints by its ToString.
  ''' </summary>
  Public NotInheritable Class Messages
    Public Delegate Sub OnErrorDelegate(ByVal theMessage As String, ByVal theType As MsgType)
    ''' <summary>Raised for every message; the message window and the script log listen.</summary>
    Public Shared Event OnError As OnErrorDelegate

    Public Shared Sub RaiseOnError(ByVal theMessage As String, ByVal theType As MsgType)
      ' With no handler attached, RaiseEvent does nothing, so a message raised before any listener
      ' subscribes is lost.
      RaiseEvent OnError(theMessage, theType)
    End Sub

    Public Shared Sub RaiseOnError_Exception(ByVal theException As Exception, Optional ByVal ShowStack As Boolean = False, _
                                             Optional ByVal theType As MsgType = MsgType.eERROR)
      Dim msg As String = theException.Message
      ' The stack trace goes on a new line after the message. An exception that was never thrown
      ' has no trace, leaving just the line break.
      If ShowStack Then msg &= vbNewLine & theException.StackTrace
      RaiseOnError(msg, theType)
    End Sub

    Public Shared Function ASI_NOT_EXIST(ByVal theDir As Object) As String
      Return String.Format("The ASI directory {0} does not exist.", theDir)
    End Function
    Public Shared Function AddSubtractCreatesInvalidValue(ByVal theFactor As Object, ByVal v1 As Object, ByVal v2 As Object, ByVal IsAdd As Boolean) As String
      ' For example, factor Speed, 3, 5 and IsAdd True give "Speed: 3 + 5 gives a value that is
      ' not valid."; IsAdd False puts "-" in place of "+".
      Return String.Format("{0}: {1} {2} {3} gives a value that is not valid.", theFactor, v1, If(IsAdd, "+", "-"), v2)
    End Function
    Public Shared Function ApplicationSetupError(ByVal theApp As Object, ByVal theError As Object) As String
      Return String.Format("{0} could not be set up: {1}", theApp, theError)
    End Function
    Public Shared Function ArchiveDeleted(ByVal theFile As Object) As String
      Return String.Format("The archive of data file {0} was deleted.", theFile)
    End Function
    Public Shared Function CantCompleteFitnessFunctionRowNoEntity(ByVal theKind As Object) As String
      Return String.Format("Select a {0} for every row of the fitness function.", theKind)
    End Function
    Public Shared Function CantCompleteRowNoEntity(ByVal theKind As Object) As String
      Return String.Format("Select a {0} for every row.", theKind)
    End Function
    Public Shared Function CantConnectToRemoteServer(ByVal theName As Object, ByVal thePort As Object) As String
      Return String.Format("Can't connect to the process server on {0}, port {1}.", theName, thePort)
    End Function
    Public Shared Function CantDisplayOutputForm(ByVal theForm As Object) As String
      Return String.Format("The {0} can't be displayed.", theForm)
    End Function
    Public Shared Function CantFindEntities(ByVal theSystem As Object, ByVal theType As Object) As String
      ' The placeholders are swapped against the parameters: ("S1", "Queue") gives "No Queue
      ' entities found in system S1."
      Return String.Format("No {1} entities found in system {0}.", theSystem, theType)
    End Function
    Public Shared Function CantFindSnapSeparator(ByVal theFile As Object, ByVal theSeparator As Object) As String
      ' The separator, the second argument, is shown first: ("a.txt", "~") gives "The snap
      ' separator '~' was not found in a.txt."
      Return String.Format("The snap separator '{1}' was not found in {0}.", theFile, theSeparator)
    End Function
    Public Shared Function CantFindSystem(ByVal theSystem As Object) As String
      Return String.Format("System {0} was not found in the model.", theSystem)
    End Function
    Public Shared Function CantShowMessageFile_FileNotExist(ByVal theFile As Object) As String
      Return String.Format("The message file {0} does not exist.", theFile)
    End Function
    Public Shared Function CantShowReportFile_FileNotExist(ByVal theFile As Object) As String
      Return String.Format("The report file {0} does not exist.", theFile)
    End Function
    Public Shared Function CantUpdateDefaultValue(ByVal theFactor As Object, ByVal theFile As Object, ByVal theValue As Object) As String
      ' The value, the third argument, comes first in the text, then the factor, then the file.
      Return String.Format("The default value {2} of factor {0} could not be updated from {1}.", theFactor, theFile, theValue)
    End Function
    Public Shared Function ChangeSmapSeparator(ByVal theOld As Object, ByVal theNew As Object) As String
      Return String.Format("Change the snap separator from '{0}' to '{1}'?", theOld, theNew)
    End Function
    Public Shared Function ConvertToEditorDataFailed(ByVal theFactor As Object, ByVal theType As Object) As String
      Return String.Format("The values of factor {0} ({1}) can't be edited here.", theFactor, theType)
    End Function
    Public Shared Function DataFileChanged(ByVal theFile As Object) As String
      Return String.Format("The data file {0} has changed.", theFile)
    End Function
    Public Shared Function DataFileNotDefined(ByVal theKind As Object, ByVal theName As Object, ByVal theFile As Object) As String
      Return String.Format("{0} {1}: the data file {2} is not defined.", theKind, theName, theFile)
    End Function
    Public Shared Function DefaultCantBeDeleted(ByVal theFile As Object) As String
      Return String.Format("The default file {0} can't be deleted.", theFile)
    End Function
    Public Shared Function DefaultValueIsNotValid(ByVal theType As Object, ByVal theValue As Object, ByVal IsEditable As Boolean) As String
      ' Only the type and value appear: ("Integer", "x", True) gives "The default value x is not a
      ' valid Integer."
      Return String.Format("The default value {1} is not a valid {0}.", theType, theValue)
    End Function
    Public Shared Function EmptyCell(ByVal theColumn As Object, ByVal theRow As Object) As String
      Return String.Format("The {0} cell in row {1} is empty.", theColumn, theRow)
    End Function
    Public Shared Function EnterCoefficient(ByVal theRow As Object) As String
      Return String.Format("Enter a coefficient in row {0}.", theRow)
    End Function
    Public Shared Function EnterNumRuns(ByVal theRow As Object) As String
      Return String.Format("Enter the number of runs in row {0}.", theRow)
    End Function
    Public Shared Function EnterPort(ByVal theRow As Object) As String
      Return String.Format("Enter a port in row {0}.", theRow)
    End Function
    Public Shared Function EnterValue(ByVal theRow As Object) As String
      Return String.Format("Enter a value in row {0}.", theRow)
    End Function
    Public Shared Function EnterWeight(ByVal theRow As Object) As String
      Return String.Format("Enter a weight in row {0}.", theRow)
    End Function
    Public Shared Function EntityDeleted(ByVal theKind As Object, ByVal theName As Object, ByVal theRow As Object) As String
      Return String.Format("The {0} {1} in row {2} no longer exists.", theKind, theName, theRow)
    End Function
    Public Shared Function ErrorAttemptingToShowMessageFile(ByVal theFile As Object, ByVal theError As Object, ByVal theViewer As Object) As String
      ' The viewer, the third argument, is shown before the error, so the text reads file, then
      ' viewer, then the error after the colon.
      Return String.Format("Error showing message file {0} with {2}: {1}", theFile, theError, theViewer)
    End Function
    Public Shared Function ErrorAttemptingToShowReportFile(ByVal theFile As Object, ByVal theError As Object, ByVal theViewer As Object) As String
      Return String.Format("Error showing report file {0} with {2}: {1}", theFile, theError, theViewer)
    End Function
    Public Shared Function ExceedeAlltoAllMaxStats(ByVal theAnalysis As Object, ByVal theCount As Object) As String
      ' The three Exceede messages differ only in the comparison they name. Each takes the
      ' analysis and its scenario count.
      Return String.Format("Analysis {0} has {1} scenarios, too many to compare all to all.", theAnalysis, theCount)
    End Function
    Public Shared Function ExceedeAlltoOneMaxStats(ByVal theAnalysis As Object, ByVal theCount As Object) As String
      Return String.Format("Analysis {0} has {1} scenarios, too many to compare all to one.", theAnalysis, theCount)
    End Function
    Public Shared Function ExceedeConfidenceIntervalMaxStats(ByVal theAnalysis As Object, ByVal theCount As Object) As String
      Return String.Format("Analysis {0} has {1} scenarios, too many for confidence intervals.", theAnalysis, theCount)
    End Function
    Public Shared Function FACTORS_OVERLAP(ByVal f1 As Object, ByVal f2 As Object) As String
      Return String.Format("Factors {0} and {1} change the same value.", f1, f2)
    End Function
    Public Shared Function FF_NAME_EXISTS(ByVal theName As Object) As String
      Return String.Format("A fitness function named {0} already exists.", theName)
    End Function
    Public Shared Function FactorNeedsValue(ByVal theFactor As Object, ByVal theEditor As Object) As String
      Return String.Format("Factor {0} needs a value ({1}).", theFactor, theEditor)
    End Function
    Public Shared Function FileAlreadyDefined(ByVal theFile As Object, ByVal theType As Object) As String
      Return String.Format("{0} is already defined as a {1} file.", theFile, theType)
    End Function
    Public Shared Function FileAlreadyInList(ByVal theFile As Object) As String
      Return String.Format("{0} is already in the list.", theFile)
    End Function
    Public Shared Function FileDoesntExist(ByVal theFile As Object) As String
      Return String.Format("The file {0} does not exist.", theFile)
    End Function
    Public Shared Function FileReadFailed(ByVal theFile As Object, ByVal theError As Object) As String
      Return String.Format("Reading {0} failed: {1}", theFile, theError)
    End Function
    Public Shared Function HighLowSameValues(ByVal theFactor As Object, ByVal IsOptimization As Boolean) As String
      ' IsOptimization True gives "minimum and maximum"; False gives "high and low".
      Return String.Format("Factor {0}: the {1} values are the same.", theFactor, If(IsOptimization, "minimum and maximum", "high and low"))
    End Function
    Public Shared Function INVALID_FORMAT(ByVal theFile As Object) As String
      Return String.Format("The format of {0} is not valid.", theFile)
    End Function
    Public Shared Function InvalidDistParm(ByVal theParm As Object) As String
      Return String.Format("The distribution parameter {0} is not valid.", theParm)
    End Function
    Public Shared Function InvalidDoUntilDateTime() As String
      Return "The date and time to stop runs must be in the future."
    End Function
    Public Shared Function InvalidEnumValue(ByVal theValue As Object) As String
      Return String.Format("{0} is not one of the allowed values.", theValue)
    End Function
    Public Shared Function InvalidNumberOfRuns(ByVal theValue As Object) As String
      Return String.Format("{0} is not a valid number of runs.", theValue)
    End Function
    Public Shared Function InvalidPortNumber(ByVal theValue As Object) As String
      Return String.Format("{0} is not a valid port number.", theValue)
    End Function
    Public Shared Function InvalidRunTimeLimit(ByVal theValue As Object, ByVal theUnits As Object) As String
      Return String.Format("{0} {1} is not a valid run time limit.", theValue, theUnits)
    End Function
    Public Shared Function InvalidXMLFormat(ByVal theKind As Object) As String
      Return String.Format("The XML of the {0} is not valid.", theKind)
    End Function
    Public Shared Function MisMatchX64andX86(ByVal theModel As Object, ByVal theExe As Object, ByVal theApp As Object, ByVal theModelArch As Object, ByVal theAppArch As Object) As String
      ' The placeholders run 0, 1, 3, 2, 4, so the model's architecture is shown before the
      ' application name.
      Return String.Format("Model {0} ({1}) is {3}, but the running {2} is {4}.", theModel, theExe, theApp, theModelArch, theAppArch)
    End Function
    Public Shared Function MissingFile(ByVal theFile As Object) As String
      Return String.Format("The file {0} is missing.", theFile)
    End Function
    Public Shared Function MoReports(ByVal thePath As Object) As String
      Return String.Format("No reports were found in {0}.", thePath)
    End Function
    Public Shared Function MustBePositive(ByVal theValue As Object) As String
      Return String.Format("{0} must be positive.", theValue)
    End Function
    Public Shared Function MustHaveAtLeastTwoValues(ByVal theFactor As Object) As String
      Return String.Format("Factor {0} must have at least two values.", theFactor)
    End Function
    Public Shared Function NAME_EXISTS(ByVal theName As Object) As String
      Return String.Format("The name {0} already exists.", theName)
    End Function
    Public Shared Function NoDataFile(ByVal theKind As Object, ByVal theName As Object, ByVal theFile As Object) As String
      Return String.Format("{0} {1}: the data file {2} does not exist.", theKind, theName, theFile)
    End Function
    Public Shared Function NoModelExe(ByVal theModel As Object, ByVal theExe As Object) As String
      Return String.Format("Model {0} has no executable ({1}). Build the model first.", theModel, theExe)
    End Function
    Public Shared Function NoObjectName(ByVal theKind As Object) As String
      Return String.Format("A {0} has no name.", theKind)
    End Function
    Public Shared Function NoRunsToDisplay(ByVal theWhat As Object) As String
      Return String.Format("{0} has no runs to display.", theWhat)
    End Function
    Public Shared Function NoSimApp(ByVal theBin As Object) As String
      Return String.Format("No simulation application was found in {0}.", theBin)
    End Function
    Public Shared Function NoSubObject(ByVal theKind As Object, ByVal theName As Object, Optional ByVal theSubKind As Object = Nothing) As String
      ' There are two shapes. Without theSubKind, ("model", "name") gives "The model has no
      ' name."; with it, ("Factor", "F1", "value") gives "Factor F1 has no value."
      If IsNothing(theSubKind) Then Return String.Format("The {0} has no {1}.", theKind, theName)
      Return String.Format("{0} {1} has no {2}.", theKind, theName, theSubKind)
    End Function
    Public Shared Function NoSubObjectName(ByVal theKind As Object, ByVal theName As Object, Optional ByVal theSubKind As Object = Nothing) As String
      ' Without theSubKind, the second argument is the thing that lacks a name: ("analysis",
      ' "factor") gives "A factor of the analysis has no name."
      If IsNothing(theSubKind) Then Return String.Format("A {1} of the {0} has no name.", theKind, theName)
      Return String.Format("A {2} of {0} {1} has no name.", theKind, theName, theSubKind)
    End Function
    Public Shared Function NoValues(ByVal theFactor As Object) As String
      Return String.Format("Factor {0} has no values.", theFactor)
    End Function
    Public Shared Function NotModelDataFile(ByVal theFile As Object, ByVal theType As Object, ByVal IsFound As Boolean) As String
      Return String.Format("{0} is not a {1} file of this model.", theFile, theType)
    End Function
    Public Shared Function OK_TO_DO_RUNS(ByVal theRunsMessage As Object, ByVal IsOptimization As Boolean) As String
      ' The runs message is followed by a blank line and then the question.
      Return String.Format("{0}{1}Make the runs now?", theRunsMessage, vbNewLine & vbNewLine)
    End Function
    Public Shared Function OK_TO_DELETE_UNUSED_RUNS(ByVal theCount As Object) As String
      Return String.Format("{0} run(s) are not used by any analysis.{1}Delete them?", theCount, vbNewLine & vbNewLine)
    End Function
    Public Shared Function OPTRESP_NOT_FOUND(ByVal theName As Object) As String
      Return String.Format("The optimization response of {0} was not found.", theName)
    End Function
    Public Shared Function OldXMLModelVersion() As String
      Return "The AutoStat model file was written by a version that is no longer supported."
    End Function
    Public Shared Function OldXMLRunVersion() As String
      Return "The AutoStat runs file was written by a version that is no longer supported."
    End Function
    Public Shared Function OutOfRange(ByVal theValue As Object, ByVal theMin As Object, ByVal theMax As Object) As String
      ' For example, (15, 1, 10) gives "15 is outside the range 1 to 10."
      Return String.Format("{0} is outside the range {1} to {2}.", theValue, theMin, theMax)
    End Function
    Public Shared Function ReadErrorObjectNotDefined(ByVal theKind As Object, ByVal theName As Object, ByVal theOwnerKind As Object, Optional ByVal theOwner As Object = Nothing) As String
      ' theOwner defaults to Nothing, which prints as nothing and leaves a double space before
      ' "is".
      Return String.Format("{0} {1} of {2} {3} is not defined in the model.", theKind, theName, theOwnerKind, theOwner)
    End Function
    Public Shared Function ResolutionDoesntExist(ByVal theResolution As Object, ByVal theCount As Object) As String
      Return String.Format("Resolution {0} does not exist for {1} factors.", theResolution, theCount)
    End Function
    Public Shared Function RunStatus(ByVal thePassed As Object, ByVal theFailed As Object, ByVal InError As Boolean) As String
      Return String.Format("{0} runs succeeded, {1} failed.", thePassed, theFailed)
    End Function
    Public Shared Function RunTimeExpired(ByVal theRun As Object) As String
      Return String.Format("Run {0} exceeded the maximum execution time and was stopped.", theRun)
    End Function
    Public Shared Function RunsCompleted(ByVal theDone As Object, ByVal theTotal As Object) As String
      ' For example, (3, 10) gives "3 of 10 runs completed", with no full stop.
      Return String.Format("{0} of {1} runs completed", theDone, theTotal)
    End Function
    Public Shared Function RunsFinishedEstimate(ByVal theTime As Object) As String
      Return String.Format("Estimated finish: {0}", theTime)
    End Function
    Public Shared Function RunsStopOnDateTime(ByVal theTime As Object) As String
      Return String.Format("Runs stop at {0}", theTime)
    End Function
    Public Shared Function SELECT_REPORT_FILE() As String
      Return "Select a report file."
    End Function
    Public Shared Function ServerAlreadyDefined(ByVal theServer As Object) As String
      Return String.Format("Server {0} is already defined.", theServer)
    End Function
    Public Shared Function StudentVersionNoParallelRuns(ByVal theCount As Object) As String
      Return String.Format("The student version can't make {0} parallel runs.", theCount)
    End Function
    Public Shared Function StudentVersionNoRemoteRuns(ByVal theMessage As Object) As String
      Return String.Format("The student version can't make remote runs. {0}", theMessage)
    End Function
    Public Shared Function StudentVersionTooManyEntities(ByVal theCount As Object, ByVal theModel As Object) As String
      ' The count, the first argument, comes after the model: (500, "M") gives "Model M has 500
      ' entities, more than the student version allows."
      Return String.Format("Model {1} has {0} entities, more than the student version allows.", theCount, theModel)
    End Function
    Public Shared Function TermDefinitionInvalid(ByVal theKind As Object, Optional ByVal theName As Object = Nothing) As String
      ' theName may be left out. It then prints as nothing, leaving two spaces between the kind
      ' and "of a term".
      Return String.Format("The {0} {1} of a term is not valid.", theKind, theName)
    End Function
    Public Shared Function TermDefinitionInvalidOptResp(ByVal theKind As Object, Optional ByVal theName As Object = Nothing) As String
      Return String.Format("The {0} {1} of a fitness function term is not valid.", theKind, theName)
    End Function
    Public Shared Function TooManyFactorsSelected(ByVal theCount As Object, ByVal theMax As Object) As String
      Return String.Format("{0} factors are selected; at most {1} are allowed.", theCount, theMax)
    End Function
    Public Shared Function TooManySelectedRunsForViewing(ByVal theCount As Object, ByVal theViewer As Object) As String
      Return String.Format("{0} runs are selected, too many for the {1}.", theCount, theViewer)
    End Function
    Public Shared Function UnsupportedRemoteAPVersion(ByVal theMin As Object, ByVal theVersion As Object, ByVal theServer As Object) As String
      ' The arguments appear in the order server, version, minimum, that is {2}, {1}, {0}.
      Return String.Format("Server {2} has version {1}; at least {0} is needed.", theMin, theVersion, theServer)
    End Function
    Public Shared Function UnsupportedVersion(ByVal theApp As Object, ByVal theMin As Object, ByVal theVersion As Object) As String
      ' The arguments appear in the order application, version, minimum, that is {0}, {2}, {1}.
      Return String.Format("{0} version {2} is not supported; at least {1} is needed.", theApp, theMin, theVersion)
    End Function
    Public Shared Function UpdatingFactors(ByVal theFile As Object) As String
      Return String.Format("Updating the factors of {0}.", theFile)
    End Function
    Public Shared Function UserReportFileNotDefined(ByVal theKind As Object, ByVal theName As Object, ByVal theFile As Object) As String
      Return String.Format("{0} {1}: the report file {2} is not defined.", theKind, theName, theFile)
    End Function
    Public Shared Function VARY_CONST_SAME_FACTOR(ByVal theFactor As Object) As String
      Return String.Format("Factor {0} can't be both varied and held constant.", theFactor)
    End Function
    Public Shared Function WrongVersion(ByVal theModel As Object, ByVal theExe As Object, ByVal theApp As Object) As String
      Return String.Format("Model {0} ({1}) was built with another version of {2}.", theModel, theExe, theApp)
    End Function
  End Class

  Public NotInheritable Class AuditMessages
    Public Shared Function AdditionalFailures(ByVal theCount As Object) As String
      ' For example, 12 gives "... 12 more audit failures".
      Return String.Format("... {0} more audit failures", theCount)
    End Function
    Public Shared Function AutoModOutOfRange(ByVal theAudit As Object, ByVal theEntity As Object, ByVal theValue As Object) As String
      Return String.Format("Audit {0}: {1} is out of range ({2}).", theAudit, theEntity, theValue)
    End Function
    Public Shared Function AutoModValueError(ByVal theAudit As Object, ByVal theEntity As Object) As String
      Return String.Format("Audit {0}: no value for {1}.", theAudit, theEntity)
    End Function
    Public Shared Function CantFindEntitiesToAudit(ByVal theAudit As Object) As String
      Return String.Format("Audit {0}: the entities to audit were not found.", theAudit)
    End Function
    Public Shared Function CantFindStatistic(ByVal theAudit As Object) As String
      Return String.Format("Audit {0}: the statistic was not found.", theAudit)
    End Function
    Public Shared Function ErrorProcessingMessageFile(ByVal theFile As Object) As String
      Return String.Format("Error processing message file {0}.", theFile)
    End Function
    Public Shared Function MessageFileAuditResult(ByVal theLine As Object, ByVal theText As Object) As String
      Return String.Format("Message file line {0}: {1}", theLine, theText)
    End Function
    Public Shared Function NoMessageFile(ByVal theFile As Object) As String
      Return String.Format("The message file {0} does not exist.", theFile)
    End Function
    Public Shared Function ResponseOutOfRange(ByVal theResponse As Object, ByVal theCompare As Object, ByVal theLimit As Object, ByVal theValue As Object) As String
      ' The response appears twice and its value goes in parentheses: ("TP", "<", 5, 7) gives
      ' "Audit TP < 5: TP is out of range (7)."
      Return String.Format("Audit {0} {1} {2}: {0} is out of range ({3}).", theResponse, theCompare, theLimit, theValue)
    End Function
  End Class

  Public NotInheritable Class ScriptMessages
    Public Shared Function ModelNotInitialized(ByVal theModel As Object) As String
      Return String.Format("Model {0} has no AutoStat setup; open it in AutoStat first.", theModel)
    End Function
  End Class

  Public NotInheritable Class SetupWizard
    Public NotInheritable Class Messages
      Public Shared Function CreateAnalysis(ByVal theRuns As Object, ByVal theReplications As Object, ByVal theSnapLength As Object, ByVal theUnits As Object) As String
        ' Replications are shown before runs: (10, 5, 1, "Hours") gives "A warmup analysis of 5
        ' replications (10 runs), snap length 1 Hours, will be created."
        Return String.Format("A warmup analysis of {1} replications ({0} runs), snap length {2} {3}, will be created.", theRuns, theReplications, theSnapLength, theUnits)
      End Function
    End Class
  End Class

  Public NotInheritable Class Prompts
    Public Shared Function InitializationError(ByVal theApp As Object) As String
      ' For example, "App" gives "App Initialization Error".
      Return String.Format("{0} Initialization Error", theApp)
    End Function
  End Class

  Public NotInheritable Class APKeywords
    ''' <summary>
    ''' These are constants, so their text is compiled into every other assembly that uses them, and
    ''' changing one needs those assemblies rebuilt.
    ''' </summary>
    Public Const ASI As String = "$ASI"
    Public Const FILE As String = "FILE"
    Public Const FILES As String = "FILES"
    Public Const OUTFILE As String = "OUTFILE"
    Public Const REP_FILES As String = "REP_FILES"
    Public Const LOTREP_FILES As String = "LOTREP_FILES"
    Public Const REMLOTREP_FILES As String = "REMLOTREP_FILES"
    Public Const CONTREP_FILES As String = "CONTREP_FILES"
    Public Const FIELD_TRANSLATION_FILES As String = "FIELD_TRANSLATION_FILES"
    Public Const WEEKLY_STATUS_REP_FILES As String = "WEEKLY_STATUS_REP_FILES"
    Public Const SNAP_SEPARATOR As String = "~"
  End Class

  Public NotInheritable Class Directories
    ''' <summary>
    ''' Directory names as plain text, without path separators.
    ''' </summary>
    Public Const USEREXT As String = "userext"
    Public Const ASIEXT As String = "asiext"
  End Class

  Public NotInheritable Class Defaults
    ''' <summary>
    ''' Default seed increment, used by APModel.CreateRandomSeed when a model has no Properties.
    ''' </summary>
    Public Const SeedIncrement As Integer = 1
    ''' <summary>
    ''' Warmup snap length 1.0 with units "Hours", a name from TimeUnits.AllTimeUnits.
    ''' </summary>
    Public Const Warmup_SnapLen As Double = 1.0
    Public Const Warmup_SnapUnits As String = "Hours"
    ''' <summary>Warmup analyses start with more replications than the others.</summary>
    Public Shared Function AnalysisReplications(ByVal theType As AnalysisContainer.AnalysisType) As Integer
      ' Warmup gets 5 replications; every other analysis type gets 3.
      If theType = AnalysisContainer.AnalysisType.Warmup Then Return 5
      Return 3
    End Function
  End Class

  Public NotInheritable Class TimeUnits
    ''' <summary>
    ''' AllTimeUnits and AllTimeUnitsAbb are parallel, so the same index gives a unit and its
    ''' abbreviation: 2 gives "Hours" and "hr".
    ''' </summary>
    Public Shared ReadOnly AllTimeUnits As String() = {"Seconds", "Minutes", "Hours", "Days"}
    Public Shared ReadOnly AllTimeUnitsAbb As String() = {"sec", "min", "hr", "day"}
    Public Shared Function MapToLegacyCode(ByVal theUnits As String) As Integer
      ' Only forwards to Units.FromString, so the code for a name is whatever that function
      ' returns.
      Return Units.FromString(theUnits)
    End Function
  End Class

  Public NotInheritable Class DistanceUnits
    Public Shared ReadOnly AllDistanceUnits As String() = {"in", "ft", "mi", "mm", "cm", "m", "km", "um"}
  End Class

  ''' <summary>Rotation rates are stored as time units: "deg/sec" is kept as "sec".</summary>
  Public NotInheritable Class RotateUnits
    Private Const PREFIX As String = "deg/"
    Public Shared ReadOnly AllRotateUnits As String() = {"deg/sec", "deg/min", "deg/hr", "deg/day"}
    Public Shared Function ConvertToTimeUnits(ByVal theRotateUnit As String) As String
      ' "deg/min" gives "min". Nothing, or text without the prefix, comes back unchanged, and the
      ' prefix test is case-sensitive.
      If theRotateUnit IsNot Nothing AndAlso theRotateUnit.StartsWith(PREFIX) Then Return theRotateUnit.Substring(PREFIX.Length)
      Return theRotateUnit
    End Function
    Public Shared Function ConvertFromTimeUnits(ByVal theTimeUnit As String) As String
      ' The reverse: "hr" gives "deg/hr". Nothing, an empty string, or text that already has the
      ' prefix comes back unchanged, so applying this twice adds the prefix only once.
      If String.IsNullOrEmpty(theTimeUnit) OrElse theTimeUnit.StartsWith(PREFIX) Then Return theTimeUnit
      Return PREFIX & theTimeUnit
    End Function
  End Class

  ''' <summary>Item 0 means no level chosen; the others are confidence levels between 0 and 1.</summary>
  Public NotInheritable Class ConfidenceIntervals
    Public Shared ReadOnly AllIntervals As String() = {"None", "0.8", "0.9", "0.95", "0.99"}
    Public Shared Function IsNumeric(ByVal theValue As String) As Boolean
      Dim d As Double
      ' InvariantCulture makes "0.95" parse under any system locale. Item 0, "None", gives False
      ' and the other items give True.
      Return Double.TryParse(theValue, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d)
    End Function
  End Class

  ''' <summary>Design resolutions: the GUI names and the numbers the design code uses.</summary>
  Public NotInheritable Class ResolutionType
    Public Shared ReadOnly AllResolutionTypes As String() = {"Default", "III", "IV", "V", "Full"}
    ''' <summary>
    ''' Parallel to AllResolutionTypes: Default 0, III 3, IV 4, V 5, Full 100.
    ''' </summary>
    Private Shared ReadOnly LegacyCodes As Integer() = {0, 3, 4, 5, 100}
    Public Shared Function MapGUI_To_LegacyCore(ByVal theResolution As String) As Integer
      Dim i As Integer = Array.IndexOf(AllResolutionTypes, theResolution)
      ' A name not in the list maps to 0, the same code as Default. "IV" is at index 2 and gives
      ' 4.
      If i < 0 Then Return 0
      Return LegacyCodes(i)
    End Function
    Public Shared Function MapLegacyCore_To_GUI(ByVal theResolution As Integer) As String
      Dim i As Integer = Array.IndexOf(LegacyCodes, theResolution)
      ' A code not in the list maps back to "Default": 100 gives "Full", while 6 gives "Default".
      If i < 0 Then Return AllResolutionTypes(0)
      Return AllResolutionTypes(i)
    End Function
  End Class

  Public NotInheritable Class CellDataTypes
    Public Shared ReadOnly AllAMCellDataTypes As String() = {"Integer", "Real", "String"}
  End Class

  Public NotInheritable Class DistTypes
    Public Shared ReadOnly Property AllDistTypes As List(Of String)
      Get
        Dim l As New List(Of String)(DistributionType.GetDistTypeNames())
        ' Remove drops only the first "Default" entry and leaves the list as is when there is
        ' none. A new list is built on each call, so callers may change it.
        l.Remove("Default")
        Return l
      End Get
    End Property
    Public Shared ReadOnly Property AllDistTypesWithDefault As List(Of String)
      Get
        ' A new list on each call, so callers may change it without affecting the next caller.
        Return New List(Of String)(DistributionType.GetDistTypeNames())
      End Get
    End Property
  End Class

  Public NotInheritable Class FactorEditModes
    ''' <summary>
    ''' The two edit modes share "Individual Values" at index 0 and differ at index 1.
    ''' </summary>
    Public Shared ReadOnly VaryFactorsMode As String() = {"Individual Values", "Begin, End and Increment"}
    Public Shared ReadOnly OptimizationMode As String() = {"Individual Values", "Minimum and Maximum"}
  End Class

  Public NotInheritable Class FitnessScores
    Public Shared ReadOnly AllFitnessScores As String() = {"Higher Fitness Scores are Better", "Lower Fitness Scores are Better"}
  End Class

  Public NotInheritable Class ReportAsTypes
    Public Shared ReadOnly AllReportAsTypes As String() = {"raw total", "total per time length"}
  End Class

  Public NotInheritable Class FactorTypes
    Public Const AutoModFactor As String = "AutoMod Factor"
    Public Const CombinationFactor As String = "Combination Factor"
    Public Const DataFileCellFactor As String = "Data File Cell Factor"
    Public Const EntireDataFileFactor As String = "Entire Data File Factor"
    Public Shared ReadOnly AllAMFactorTypes As String() = {AutoModFactor, CombinationFactor, DataFileCellFactor, EntireDataFileFactor}
    ''' <summary>
    ''' AllAPFactorTypes is AllAMFactorTypes without AutoModFactor, in the same order.
    ''' </summary>
    Public Shared ReadOnly AllAPFactorTypes As String() = {CombinationFactor, DataFileCellFactor, EntireDataFileFactor}
  End Class

  Public NotInheritable Class ResponseTypes
    Public Const AutoModResponse As String = "AutoMod Response"
    Public Const CombinationResponse As String = "Combination Response"
    Public Const UserResponse As String = "User Response"
    Public Shared ReadOnly AllAMResponseTypes As String() = {AutoModResponse, CombinationResponse, UserResponse}
    ''' <summary>
    ''' AllAPResponseTypes is AllAMResponseTypes without AutoModResponse, in the same order.
    ''' </summary>
    Public Shared ReadOnly AllAPResponseTypes As String() = {CombinationResponse, UserResponse}
  End Class

  ''' <summary>
  ''' The outputs an analysis offers, one bit each in Analysis.OutputTypes (bit i is Names(i)).
  ''' </summary>
  Public NotInheritable Class OutputTypes
    Public Shared ReadOnly Names As String() = {"Optimization Progress", "Multiple Factor Graph", "Warmup Graph", _
        "Summary Statistics", "Confidence Intervals", "Bar Graph", "Compare All to One", "Compare All to All", _
        "Line Graph", "Run Results", "Scenario Results", "Optimization History", "Outliers Graph"}
    ''' <summary>
    ''' ALLBASIC is 5882: every output except Optimization Progress (1), Warmup Graph (4), Line
    ''' Graph (256) and Optimization History (2048).
    ''' </summary>
    Public Const ALLBASIC As Integer = 2 + 8 + 16 + 32 + 64 + 128 + 512 + 1024 + 4096
    ''' <summary>
    ''' Output_AllOutputs is 6136. It adds Line Graph to the basic set and drops Multiple Factor
    ''' Graph, and like the basic set it leaves out the optimization and warmup outputs.
    ''' </summary>
    Public Const Output_AllOutputs As Integer = 8 + 16 + 32 + 64 + 128 + 256 + 512 + 1024 + 4096
    Public Enum OutputType
      ''' <summary>
      ''' Each value is 1 shifted left by the index of its name in Names, from 1 for index 0 to 4096
      ''' for index 12, so the enum and Names must stay in the same order.
      ''' </summary>
      OptimizationProgress = 1
      MultipleFactorGraph = 2
      WarmupGraph = 4
      SummaryStatistics = 8
      ConfidenceIntervals = 16
      BarGraph = 32
      CompareAllToOne = 64
      CompareAllToAll = 128
      LineGraph = 256
      RunResults = 512
      ScenarioResults = 1024
      OptimizationHistory = 2048
      OutliersGraph = 4096
    End Enum
    Public Shared Function GetOutputTypes(ByVal theFlags As Integer) As ArrayList
      Dim l As New ArrayList
      For i As Integer = 0 To Names.Length - 1
        ' Bit i selects Names(i). Flags 40 (8 + 32) give Summary Statistics and Bar Graph, and
        ' bits above 4096 have no name and are ignored.
        If (theFlags And (1 << i)) <> 0 Then l.Add(Names(i))
      Next
      Return l
    End Function
    ''' <summary>The bit of a name in Names, as an OutputType.</summary>
    Public Shared Function GetTypeAsEnum(ByVal theName As String) As OutputType
      ' "Bar Graph" is at index 5 and gives 32. A name not in Names gives index -1, and because
      ' Visual Basic keeps only the low five bits of an Integer shift count, this becomes 1 << 31,
      ' a value no member has.
      Return CType(1 << Array.IndexOf(Names, theName), OutputType)
    End Function
  End Class

  ''' <summary>The analysis kinds offered when a new analysis is made.</summary>
  Public NotInheritable Class AnalysisTypes
    ''' <summary>
    ''' Seven kinds, listed in alphabetical order.
    ''' </summary>
    Public Shared ReadOnly AllAnalysisTypes As String() = {"Factorial DOE", "Optimization", "Sensitivity Analysis", _
        "Single Scenario", "Vary Multiple Factors", "Vary One Factor", "Warmup"}
  End Class

End Module
