''' <summary>
''' Holds every part of one process model in keyed collections and writes them, in a fixed order, as
''' a single .asy definition file.
''' </summary>
Public Class AMODSYSProcess
    ''' <summary>
    ''' Error numbers raised through Err.Raise by the validation checks in this class and its nested
    ''' item classes.
    ''' </summary>
    Private Const mINVALID_NAME As Integer = &H201
    ''' <summary>
    ''' Raised by number setters and by Add overloads when a value is out of range. Examples are a
    ''' negative Number, a capacity below -1, a dimension that breaks the chain rule, or a table
    ''' with fewer than one bin.
    ''' </summary>
    Private Const mINVALID_VALUE As Integer = &H202
    Private Const mINVALID_DUPLICATE As Integer = &H203
    ''' <summary>
    ''' Raised by every Remove(Index) for positions outside 1..Count. The per-unit Display, Capacity
    ''' and SetDisplay members also raise it for unit indexes outside their allowed range.
    ''' </summary>
    Private Const mINVALID_INDEX As Integer = &H204
    ''' <summary>
    ''' Only WriteSystem raises this, when the target directory does not exist.
    ''' </summary>
    Private Const mINVALID_PATH As Integer = &H205
    ''' <summary>
    ''' Only WriteSystem raises this, and only when Overwrite is False and the .asy file is already
    ''' there.
    ''' </summary>
    Private Const mINVALID_FILEALREADYEXISTS As Integer = &H206
    ''' <summary>
    ''' Raised when Variable.Definition or Attribute.Definition finds a dimension shape the setters
    ''' would not build directly, such as a later dimension set while an earlier one is zero.
    ''' </summary>
    Private Const mINVALID_DIMENSIONS As Integer = &H207
    ''' <summary>
    ''' Raised by the Display and Capacity getters when the index is in range but no entry with that
    ''' unit index has been stored yet.
    ''' </summary>
    Private Const mINVALID_NOTDEFINED As Integer = &H208

    ''' <summary>
    ''' Indexed by Math.Abs(CInt(Boolean)). In Visual Basic CInt(True) is -1, so the Abs is what
    ''' maps True to 1 ("on") and False to 0 ("off"). Keep "off" first.
    ''' </summary>
    Private msStatus() As String = New String() {"off", "on"}

    ''' <summary>
    ''' Shared, so every AMODSYSProcess instance sees the same time unit. Setting TimeUnit on one
    ''' model changes the UNITS line of every other model. It also changes the prtime unit, which
    ''' Resource.Definition reads straight from this field.
    ''' </summary>
    Private Shared mudtTimeUnit As AmodTime = AmodTime.Seconds
    ''' <summary>
    ''' Shared, like the time unit. A change made through any instance's DistanceUnit applies to all
    ''' instances.
    ''' </summary>
    Private Shared mudtDistanceUnit As AmodDistance = AmodDistance.Feet
    ''' <summary>
    ''' Holds the name from the constructor or from the last valid SystemName assignment.
    ''' WriteSystem falls back to it for the file name when no SystemName argument is passed.
    ''' </summary>
    Private msSystemName As String
    ''' <summary>
    ''' Same as Int32.MaxValue. Capacities and generation limits store this whenever the caller
    ''' passes -1, and it is written into the file as 2147483647.
    ''' </summary>
    Const INFINITE As Int32 = 2147483647
    ''' <summary>
    ''' Indexed by the AmodTypes value, so the order must match the enum from Integer (0) to
    ''' SystemPtr (11). Userdefined (12) has no entry here. Its name comes from a separate string
    ''' field on each item.
    ''' </summary>
    Private Shared msAmodTypes() As String = New String() {"Integer", "Real", "PhotoeyePtr", _
      "ResourcePtr", "MotorPtr", "LocationPtr", "LoadPtr", "ProcessPtr", "String", "LoadTypePtr", _
      "StatePtr", "SystemPtr"}
    ''' <summary>
    ''' Indexed by the AmodTypeTypes value. Keep the order in step with that enum.
    ''' </summary>
    Private Shared msAmodTypeTypes() As String = New String() {"Integer", "Double", _
      "String", "Reference", "Alias", "List"}
    ''' <summary>
    ''' Keywords indexed by the AmodDistribution value, from Constant 0 to Weibull 7. Keep the order
    ''' in step with that enum.
    ''' </summary>
    Private Shared msAmodDistribution As String() = New String() {"con", "uni", "nor", "tri", _
        "exp", "gam", "log", "wei"}
    ''' <summary>
    ''' Keywords indexed by the AmodStacking value, from LoadOriginToTCF 0 to NoLoadStackMinusZ 13.
    ''' </summary>
    Private Shared msAmodStacking As String() = {"OTT_LDDISP", "NO_LDDISP", "PLUSX", _
         "MINUSX", "PLUSY", "MINUSY", "PLUSZ", "MINUSZ", "NOPLUSX", "NOMINUSX", _
         "NOPLUSY", "NOMINUSY", "NOPLUSZ", "NOMINUSZ"}
    ''' <summary>
    ''' Indexed by the AmodReport value: Standard 0, Full 1, None 2.
    ''' </summary>
    Private msReport() As String = New String() {"standard", "full", "none"}

    ''' <summary>
    ''' The first of four SYSDEF switches. Each defaults to True and is written as "on" or "off"
    ''' through msStatus.
    ''' </summary>
    Public UtilByAvailbality As Boolean = True
    ''' <summary>
    ''' Written after UtilByAvail as the RefCheck switch on the SYSDEF line.
    ''' </summary>
    Public ReferenceChecking As Boolean = True
    ''' <summary>
    ''' Written as the debugger switch, the third value on the SYSDEF line.
    ''' </summary>
    Public SourceFileDebuger As Boolean = True
    ''' <summary>
    ''' Written as the warningMessages switch, the last on/off value on the SYSDEF line.
    ''' </summary>
    Public RuntimeWarningMsgs As Boolean = True
    ''' <summary>
    ''' The default None indexes msReport at 2, so the SYSDEF line ends with "report none" unless
    ''' this is changed.
    ''' </summary>
    Public Report As AmodReport = AmodReport.None


    ''' <summary>
    ''' One collection per section kind. WriteSystem reads each of them through For Each in its own
    ''' fixed order, which is not the order they are declared here.
    ''' </summary>
    Public Loads As LoadCollection
    Public Variables As VariableCollection
    Public Attributes As AttributeCollection
    Public Functions As FunctionCollection
    Public Processes As ProcessCollection
    Public Resources As ResourceCollection
    Public OrderLists As OrderListCollection
    Public Counters As CounterCollection
 
    ''' <summary>
    ''' Queues, labels and subroutines are written late in the file, after tables and before source
    ''' files.
    ''' </summary>
    Public Queues As QueueCollection
    Public Labels As LabelCollection
    Public Subroutines As SubroutineCollection
    ''' <summary>
    ''' TYPE definitions are emitted first after PROCDEF, so the types listed here can be named by
    ''' the VAR, ATT and FUNC lines that follow.
    ''' </summary>
    Public Types As TypeCollection
    ''' <summary>
    ''' Source files are written last. Each one ends with a "#@!" line.
    ''' </summary>
    Public SourceFiles As SourceFileCollection
    Public StateSets As StateSetCollection
    Public StateMonitors As StateMonitorCollection
    Public Tables As TableCollection


    ''' <summary>
    ''' The name is stored as given. Only the SystemName setter runs ValidateName.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        msSystemName = Name

        ' Every one of the sixteen collections is created here. WriteSystem can then walk each one
        ' without a Nothing check, and an empty collection adds no text.
        Loads = New LoadCollection
        Variables = New VariableCollection
        Attributes = New AttributeCollection
        Functions = New FunctionCollection
        Processes = New ProcessCollection
        Resources = New ResourceCollection
        OrderLists = New OrderListCollection
        Counters = New CounterCollection
        Queues = New QueueCollection()
        Labels = New LabelCollection()
        SourceFiles = New SourceFileCollection()
        Subroutines = New SubroutineCollection()
        StateSets = New StateSetCollection
        Types = New TypeCollection
        StateMonitors = New StateMonitorCollection()
        Tables = New TableCollection()
    End Sub

    ''' <summary>
    ''' Builds the whole file text in memory first and touches the disk only once everything is
    ''' built, so nothing is written if building a definition raises.
    ''' </summary>
    Public Sub WriteSystem(Optional ByVal SystemName As String = Nothing, _
                    Optional ByVal Path As String = Nothing, _
                    Optional ByVal Overwrite As Boolean = True)

        ' Built as Path, a backslash, the system name and ".asy". It is used both for the
        ' existence check and for the writer.
        Dim FILE_NAME As String
        ' A local with no initializer starts as Nothing. The Catch block below relies on that to
        ' tell whether the writer was ever opened.
        Dim objWriter As System.IO.StreamWriter
        Dim AmodAttribute As Attribute
        Dim AmodCounter As Counter
        Dim AmodFunction As [Function]
        Dim AmodLabel As Label
        Dim AmodLoad As Load
        Dim AmodOrderList As OrderList
        Dim AmodProcess As Process
        Dim AmodQueue As Queue
        Dim AmodResource As Resource
        Dim AmodSourceFile As SourceFile
        Dim AmodStateMonitor As StateMonitor
        Dim AmodStateSet As StateSet
        Dim AmodSubroutine As Subroutine
        Dim AmodTable As Table
        Dim AmoType As Type
        Dim AmodVariable As Variable
        ' Collects the whole file text. The disk is touched only after every Definition has been
        ' read without raising.
        Dim objBuilder As System.Text.StringBuilder

        objBuilder = New System.Text.StringBuilder

        ' Checked before any text is built. A missing directory raises mINVALID_PATH.
        If (System.IO.Directory.Exists(Path) = False) Then
            Err.Raise(mINVALID_PATH)
        End If

        ' The SystemName here is the parameter, which hides the property of the same name. Left
        ' out, it falls back to msSystemName. Example: Path "C:\models" and SystemName "line1"
        ' give "C:\models\line1.asy".
        If SystemName Is Nothing Then SystemName = msSystemName
        FILE_NAME = Path & "\" & SystemName & ".asy"

        ' With Overwrite True an existing file is replaced. The writer below is opened with append
        ' set to False.
        If Overwrite = False And System.IO.File.Exists(FILE_NAME) Then
            Err.Raise(mINVALID_FILEALREADYEXISTS)
        End If

        ' Header order: SYSTYPE, then UNITS with distance before time, then SYSDEF and the display
        ' FLAGS lines.
        objBuilder.Append("SYSTYPE Process" & Microsoft.VisualBasic.vbNewLine)
        ' ConvertUnit2String has one overload per unit enum, and the property type selects it.
        ' Example: the shared defaults Feet and Seconds give the line "UNITS Feet Seconds".
        objBuilder.Append("UNITS " & ConvertUnit2String(DistanceUnit) & " " & ConvertUnit2String(TimeUnit) & vbNewLine)
        ' Each flag picks from msStatus by Math.Abs(CInt(flag)). CInt(True) is -1, so True gives
        ' index 1 ("on") and False gives index 0 ("off"). The report keyword is msReport indexed
        ' by the AmodReport value: Standard 0, Full 1, None 2.
        objBuilder.Append("SYSDEF UtilByAvail " & msStatus(Math.Abs(CInt(UtilByAvailbality))) & " RefCheck " & msStatus(Math.Abs(CInt(ReferenceChecking))) & " debugger " & msStatus(Math.Abs(CInt(SourceFileDebuger))) & " warningMessages " & msStatus(Math.Abs(CInt(RuntimeWarningMsgs))) & "  report " & msReport(Report) & Microsoft.VisualBasic.vbNewLine)
        ' The FLAGS lines are fixed text. No field of the model changes them.
        objBuilder.Append("FLAGS System NoColor" & Microsoft.VisualBasic.vbNewLine)
        ' This is a tab-indented continuation of FLAGS that sets the text display options for
        ' resources and queues.
        objBuilder.Append("" & vbTab & "Text Invisible White Resources NoColor ResourceNames White Queues NoColor QueueNames White QueueAmounts White" & vbNewLine)
        ' This is the second continuation line, for blocks, labels and loads. It ends the header
        ' before the PROCDEF section.
        objBuilder.Append("" & vbTab & "Blocks NoColor BlockNames White Labels White Loads NoColor" & vbNewLine)

        ' The sections are written in a fixed order. Types come before the VAR, ATT and FUNC lines
        ' that can name them. State sets and resources come before the SMON lines that name them
        ' with SSET and RSRC. Keep that order when adding a section.
        objBuilder.Append("PROCDEF UserId 1" & vbNewLine)
        ' Each Type contributes three lines: TYPE, then CTYPE and TYPE2STRING, both indented with
        ' a tab.
        For Each AmoType In Types
            objBuilder.Append(AmoType.Definition)
        Next

        ' LDTYPE lines come next. A load's create clause names its first process only as text, so
        ' the PROC lines written later need not come first.
        For Each AmodLoad In Loads
            objBuilder.Append(AmodLoad.Definition)
        Next

        ' SSET lines are written here, ahead of the SMON lines that point at a state set by name.
        For Each AmodStateSet In StateSets
            objBuilder.Append(AmodStateSet.Definition)
        Next

        ' VAR lines follow the types, so a variable whose type text comes from UserDefinedType can
        ' name a TYPE defined above.
        For Each AmodVariable In Variables
            objBuilder.Append(AmodVariable.Definition)
        Next

        ' ATT lines are written before ORDER lines, which can name an attribute as their LDATT
        ' key.
        For Each AmodAttribute In Attributes
            objBuilder.Append(AmodAttribute.Definition)
        Next

        ' Each function is one FUNC line, with its parameters appended on the same line.
        For Each AmodFunction In Functions
            objBuilder.Append(AmodFunction.Definition)
        Next

        ' PROC lines are written in the insertion order of the Processes collection.
        For Each AmodProcess In Processes
            objBuilder.Append(AmodProcess.Definition)
        Next

        ' A resource may write several lines: RSRC, then the capacity overrides, then its picture
        ' blocks.
        For Each AmodResource In Resources
            objBuilder.Append(AmodResource.Definition)
        Next

        For Each AmodStateMonitor In StateMonitors
            objBuilder.Append(AmodStateMonitor.Definition)
        Next

        ' ORDER lines come after ATT, so an LDATT primary key refers to an attribute that is
        ' already defined.
        For Each AmodOrderList In OrderLists
            objBuilder.Append(AmodOrderList.Definition)
        Next

        ' Counters write a COUNT line followed by their per-unit capacity overrides.
        For Each AmodCounter In Counters
            objBuilder.Append(AmodCounter.Definition)
        Next

        ' Tables write one TABLE line each.
        For Each AmodTable In Tables
            objBuilder.Append(AmodTable.Definition)
        Next

        ' Queues write a QUEUE line, their capacity overrides and one stacking picture per default
        ' display.
        For Each AmodQueue In Queues
            objBuilder.Append(AmodQueue.Definition)
        Next

        ' Labels write a LABEL line and one text picture per default display.
        For Each AmodLabel In Labels
            objBuilder.Append(AmodLabel.Definition)
        Next

        ' Subroutines write only a SUBRTN line with the name.
        For Each AmodSubroutine In Subroutines
            objBuilder.Append(AmodSubroutine.Definition)
        Next

        ' Source file blocks are written last. Each is framed by SFileBegin and a "#@!" line.
        For Each AmodSourceFile In SourceFiles
            objBuilder.Append(AmodSourceFile.Definition)
        Next

        ' The text is written in a single call, and the writer is closed on the success path and
        ' on the failure path.
        Try
            ' If this constructor raises, for example because the file is locked, objWriter stays
            ' Nothing and the Catch block skips Close.
            objWriter = New System.IO.StreamWriter(FILE_NAME, False)
            ' Convert.ToString on a StringBuilder calls its ToString, so the whole file is written
            ' with one Write call.
            objWriter.Write(Convert.ToString(objBuilder))
            objWriter.Close()
        Catch
            ' The writer is closed only when it exists, that is, when the failure came from Write
            ' or Close after it was opened.
            If objWriter IsNot Nothing Then objWriter.Close()
            ' A bare Throw rethrows the exception that was caught, so the caller sees the original
            ' I/O error, not a new one.
            Throw
        End Try


    End Sub


    ''' <summary>
    ''' Reads and writes the Shared field, so the value is common to all instances.
    ''' </summary>
    Public Property TimeUnit() As AmodTime
        Get
            ' Every instance returns the same value, whichever instance set it last.
            TimeUnit = mudtTimeUnit
        End Get
        Set(ByVal Value As AmodTime)
            ' No range check is made. A value that is not an AmodTime member makes
            ' ConvertUnit2String return Nothing later.
            mudtTimeUnit = Value
        End Set
    End Property
    ''' <summary>
    ''' Backed by a Shared field like TimeUnit. WriteSystem reads it only for the UNITS line.
    ''' </summary>
    Public Property DistanceUnit() As AmodDistance
        Get
            DistanceUnit = mudtDistanceUnit
        End Get
        Set(ByVal Value As AmodDistance)
            mudtDistanceUnit = Value
        End Set
    End Property
    Public Property SystemName() As String
        Get
            ' Returns the name as stored, even if the constructor was given a name that
            ' ValidateName would reject.
            SystemName = msSystemName
        End Get
        Set(ByVal Value As String)
            ' An invalid name raises mINVALID_NAME and keeps the previous name.
            If (ValidateName(Value)) Then
                msSystemName = Value
            Else
                Err.Raise(mINVALID_NAME)
            End If
        End Set
    End Property
    ''' <summary>
    ''' A value outside AmodDistance matches no case and returns Nothing.
    ''' </summary>
    Public Shared Function ConvertUnit2String(ByVal distance As AmodDistance) As String
        ' The words returned are the enum member names, so ConvertString2Unit maps every distance
        ' produced here back to the same member.
        Select Case distance
            Case AmodDistance.Centimeters
                ConvertUnit2String = "Centimeters"
            Case AmodDistance.Feet
                ConvertUnit2String = "Feet"
            Case AmodDistance.Inches
                ConvertUnit2String = "Inches"
            Case AmodDistance.Kilometers
                ConvertUnit2String = "Kilometers"
            Case AmodDistance.Meters
                ConvertUnit2String = "Meters"
            Case AmodDistance.Miles
                ConvertUnit2String = "Miles"
            Case AmodDistance.Millimeters
                ConvertUnit2String = "Millimeters"
        End Select

    End Function
    ''' <summary>
    ''' A value outside AmodTime matches no case and returns Nothing.
    ''' </summary>
    Public Shared Function ConvertUnit2String(ByVal time As AmodTime) As String
        ' Used for the UNITS line, the time unit that ends a Resource prtime clause, and both unit
        ' words in a Load create clause.
        Select Case time
            Case AmodTime.Days
                ConvertUnit2String = "Days"
            Case AmodTime.Hours
                ConvertUnit2String = "Hours"
            Case AmodTime.Minutes
                ConvertUnit2String = "Minutes"
            Case AmodTime.Seconds
                ConvertUnit2String = "Seconds"
        End Select
    End Function
    ''' <summary>
    ''' Matching ignores case. Distances match by full name, times only by DAY, HR, MIN and SEC, so
    ''' the time words made by ConvertUnit2String ("Hours" and so on) do not map back. Unmatched
    ''' text returns Nothing. The result is boxed, so the caller must check which enum it holds.
    ''' </summary>
    Public Shared Function ConvertString2Unit(ByVal unit As String) As Object
        Dim distance As AmodDistance = Nothing
        Dim time As AmodTime = Nothing

        ' UCase makes matching ignore case. Example: "meters" gives AmodDistance.Meters and "min"
        ' gives AmodTime.Minutes, both boxed in an Object.
        Select Case UCase(unit)
            Case "CENTIMETERS"
                ConvertString2Unit = AmodDistance.Centimeters
            Case "FEET"
                ConvertString2Unit = AmodDistance.Feet
            Case "INCHES"
                ConvertString2Unit = AmodDistance.Inches
            Case "KILOMETERS"
                ConvertString2Unit = AmodDistance.Kilometers
            Case "METERS"
                ConvertString2Unit = AmodDistance.Meters
            Case "MILES"
                ConvertString2Unit = AmodDistance.Miles
            Case "MILLIMETERS"
                ConvertString2Unit = AmodDistance.Millimeters
            ' The time forms are the short words only, so "DAY" and "HR" match but "Days" and
            ' "Hours" do not.
            Case "DAY"
                ConvertString2Unit = AmodTime.Days
            Case "HR"
                ConvertString2Unit = AmodTime.Hours
            Case "MIN"
                ConvertString2Unit = AmodTime.Minutes
            Case "SEC"
                ConvertString2Unit = AmodTime.Seconds
        End Select

    End Function
    ''' <summary>
    ''' Unmatched text, including "constant", falls to Constant, so this never returns Nothing.
    ''' </summary>
    Public Shared Function ConvertString2Dist(ByVal dist As String) As Object
        ' Only full distribution names match, after UCase. Example: "normal" gives Normal, while
        ' "nor", the keyword this class writes into the file, falls through to Constant.
        Select Case UCase(dist)
            Case "UNIFORM"
                ConvertString2Dist = AmodDistribution.Uniform
            Case "NORMAL"
                ConvertString2Dist = AmodDistribution.Normal
            Case "TRIANGULAR"
                ConvertString2Dist = AmodDistribution.Triangular
            Case "EXPONENTIAL"
                ConvertString2Dist = AmodDistribution.Exponential
            Case "GAMMA"
                ConvertString2Dist = AmodDistribution.Gamma
            Case "LOGNORMAL"
                ConvertString2Dist = AmodDistribution.Lognormal
            Case "WEIBULL"
                ConvertString2Dist = AmodDistribution.Weibull
            Case Else
                ' The Case Else makes Constant the fallback for any unknown text, so the boxed
                ' result is always an AmodDistribution.
                ConvertString2Dist = AmodDistribution.Constant
        End Select
    End Function
    ''' <summary>
    ''' Only the name text of this enum is written, through ConvertUnit2String, never its number.
    ''' </summary>
    Public Enum AmodDistance
        Inches = 0
        Feet = 1
        Miles = 2
        Millimeters = 3
        Centimeters = 4
        Meters = 5
        Kilometers = 6
    End Enum
    ''' <summary>
    ''' Used as an index only through ConvertUnit2String. ConvertString2Unit reads the short forms.
    ''' </summary>
    Public Enum AmodTime
        ''' <summary>
        ''' Seconds is 0, so it is also the value of an AmodTime field that was never assigned.
        ''' </summary>
        Seconds = 0
        Minutes = 1
        Hours = 2
        Days = 3
    End Enum

    ''' <summary>
    ''' Chooses the ORDER line form. EntryTime writes no primary key, Priority writes "primkey
    ''' priority", and LoadAttribute writes "primkey LDATT" with the attribute name and its
    ''' dimensions.
    ''' </summary>
    Public Enum AmodSortBy
        EntryTime = 0
        Priority = 1
        LoadAttribute = 2
    End Enum

    ''' <summary>
    ''' The number is written directly as state_def in SSET lines.
    ''' </summary>
    Public Enum AmodState
        UserDefined = 0
        Processing = 1
        Down = 2
        Idle = 3
    End Enum

    ''' <summary>
    ''' Values 0 to 11 are positions in msAmodTypes. The Type, Attribute and Function definitions
    ''' branch on Userdefined before any lookup and write their own type string for it.
    ''' </summary>
    Public Enum AmodTypes
        [Integer] = 0
        Real = 1
        PhotoeyePtr = 2
        ResourcePtr = 3
        MotorPtr = 4
        LocationPtr = 5
        LoadPtr = 6
        ProcessPtr = 7
        [String] = 8
        LoadTypePtr = 9
        StatePtr = 10
        SystemPtr = 11
        ''' <summary>
        ''' Userdefined has no entry in msAmodTypes. Wherever it is set, the matching user type name
        ''' field supplies the text.
        ''' </summary>
        Userdefined = 12
    End Enum

    ''' <summary>
    ''' The values are positions in msAmodTypeTypes, which gives the TYPEtype keyword written on the
    ''' TYPE line.
    ''' </summary>
    Public Enum AmodTypeTypes
        [Integer] = 0
        [Double] = 1
        [String] = 2
        ''' <summary>
        ''' Reference is the one type kind whose TYPE line carries no element type after the
        ''' keyword.
        ''' </summary>
        Reference = 3
        [Alias] = 4
        List = 5
    End Enum

    ''' <summary>
    ''' Picks the SYSDEF report keyword through msReport. Example: Full (1) writes "report full".
    ''' </summary>
    Public Enum AmodReport
        Standard = 0
        Full = 1
        None = 2
    End Enum

    ''' <summary>
    ''' Colors are written as their enum numbers in display blocks. NOCOLOR is -1, and only Resource
    ''' displays treat it specially.
    ''' </summary>
    Public Enum AmodColors
        NOCOLOR = -1
        ''' <summary>
        ''' Colors 0 to 15 are written as their numbers. Where NOCOLOR (-1) is written directly, as
        ''' in load, queue, label and state lines, it appears as -1.
        ''' </summary>
        BLACK = 0
        RED = 1
        GREEN = 2
        YELLOW = 3
        BLUE = 4
        MAGENTA = 5
        CYAN = 6
        WHITE = 7
        LTGRAY = 8
        DKGRAY = 9
        BROWN = 10
        LTBLUE = 11
        PURPLE = 12
        ORANGE = 13
        LTGREEN = 14
        LTYELLOW = 15
    End Enum

    Public Enum AmodStacking
        ''' <summary>
        ''' The values are positions in msAmodStacking. Example: LoadStackPlusZ (6) writes "Stacking
        ''' PLUSZ" in a queue display.
        ''' </summary>
        LoadOriginToTCF = 0
        NoLoadDisplay = 1
        LoadStackPlusX = 2
        LoadStackMinusX = 3
        LoadStackPlusY = 4
        LoadStackMinusY = 5
        LoadStackPlusZ = 6
        LoadStackMinusZ = 7
        NoLoadStackPlusX = 8
        NoLoadStackMinusX = 9
        NoLoadStackPlusY = 10
        NoLoadStackMinusY = 11
        NoLoadStackPlusZ = 12
        NoLoadStackMinusZ = 13
    End Enum

    Public Enum AmodDistribution
        ''' <summary>
        ''' The values are positions in msAmodDistribution. Example: Triangular (3) writes "tri".
        ''' Constant is 0, so an unassigned distribution field means constant.
        ''' </summary>
        Constant = 0
        Uniform = 1
        Normal = 2
        Triangular = 3
        Exponential = 4
        Gamma = 5
        Lognormal = 6
        Weibull = 7
    End Enum

    ''' <summary>
    ''' These numbers are written directly as the first value of a label's text block.
    ''' </summary>
    Public Enum AmodTextStyle
        ''' <summary>
        ''' Label.Definition writes the number followed by " 17". Example: UnRotateNormal, the Label
        ''' default, writes "144 17".
        ''' </summary>
        World = 140
        ScreenFast = 141
        ScreenNormal = 142
        UnRotateFast = 143
        UnRotateNormal = 144

    End Enum


#Region "Item Collections"

    ''' <summary>
    ''' One PROC line per process.
    ''' </summary>
    Public Class Process
        ''' <summary>
        ''' Used as the collection key and written after "PROC name". The class itself does not
        ''' validate it.
        ''' </summary>
        Public Name As String
        ''' <summary>
        ''' Starts at -1, so a new process writes "traf Infinite" until a limit is set.
        ''' </summary>
        Private miTrafficLimit As Integer = -1
        ''' <summary>
        ''' Starts at 1, which Definition writes as 0.
        ''' </summary>
        Private miNumber As Integer = 1
        Public Code As String

        ''' <summary>
        ''' Zero is accepted. Definition writes 1 as 0.
        ''' </summary>
        Public Property Number() As Integer
            Get
                Number = miNumber
            End Get
            Set(ByVal Value As Integer)
                If (Value >= 0) Then
                    miNumber = Value
                Else
                    Err.Raise(mINVALID_VALUE)
                End If
            End Set
        End Property
        ''' <summary>
        ''' -1 stands for no limit and is the only negative value accepted.
        ''' </summary>
        Public Property TrafficLimit() As Integer
            Get
                TrafficLimit = miTrafficLimit
            End Get
            Set(ByVal Value As Integer)
                If (Value >= (-1)) Then
                    miTrafficLimit = Value
                Else
                    Err.Raise(mINVALID_VALUE)
                End If
            End Set
        End Property

        Public ReadOnly Property Definition() As String
            Get
                ' The count is copied so that the 1-to-0 rewrite below changes only the written
                ' text, never the stored Number.
                Dim iNumber As Integer = miNumber
                ' Str reserves a leading space for the sign of a non-negative number, so Str(10)
                ' is " 10" and the line reads "traf  10" with two spaces. Only -1 is replaced by
                ' the word Infinite.
                Dim sTrafficLimit As String = Str(miTrafficLimit)

                ' A count of 1 is written as 0. Every other count, including 0, is written
                ' unchanged. Example: Number 1 writes "PROC name P 0", and Number 3 writes "PROC
                ' name P 3".
                If iNumber = 1 Then
                    iNumber = 0
                End If

                ' Example: a process named Mill with Number 1 and the default limit writes "PROC
                ' name Mill 0 traf Infinite nextproc die". With TrafficLimit 5 it writes "traf  5"
                ' instead.
                If miTrafficLimit = -1 Then
                    sTrafficLimit = "Infinite"
                End If


                ' Every process is written with "nextproc die". The Code field is not part of the
                ' output.
                Definition = "PROC name " & Name & " " & iNumber & " " & _
                  "traf " & sTrafficLimit & " " & _
                 "nextproc die" & vbNewLine

            End Get
        End Property

    End Class

    ''' <summary>
    ''' Backed by a VB Collection keyed by name. Collection keys ignore case while the loop below
    ''' uses case-sensitive String.Equals, so names that differ only in case get past the loop and
    ''' are then rejected by Collection.Add with its own error.
    ''' </summary>
    Public Class ProcessCollection
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' A VB Collection keyed by process name. Positions are 1-based and follow insertion order,
        ''' which is also the order WriteSystem writes the PROC lines.
        ''' </summary>
        Private mcol As Collection

        Sub New()
            mcol = New Collection
        End Sub

        ''' <summary>
        ''' Hands out the Collection's own enumerator, so For Each over this class yields the stored
        ''' Process objects in insertion order.
        ''' </summary>
        Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            GetEnumerator = mcol.GetEnumerator
        End Function


        ''' <summary>
        ''' Adds an object built by the caller. Every stored name is compared with Equals before the
        ''' Collection is touched, so a match raises mINVALID_NAME and adds nothing.
        ''' </summary>
        Sub Add(ByVal Process As Process)
            Dim Current As Process
            Dim NewName As String

            NewName = Process.Name

            For Each Current In mcol
                If (NewName.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next
            ' The name given at this moment becomes the key. Renaming the Process afterwards
            ' changes the written name but not the lookup key.
            mcol.Add(Process, NewName)

        End Sub

        ''' <summary>
        ''' Builds the Process here. Number goes through the Process.Number setter, so a negative
        ''' count raises mINVALID_VALUE after the duplicate check, and the new object is dropped
        ''' before it is stored.
        ''' </summary>
        Sub Add(ByVal Name As String, Optional ByVal Number As Integer = 1)
            Dim Current As Process
            Dim NewProcess As Process

            For Each Current In mcol
                If (Name.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            NewProcess = New Process
            NewProcess.Name = Name
            NewProcess.Number = Number

            ' Reached only after both the duplicate check and the Number setter have passed.
            mcol.Add(NewProcess, Name)

        End Sub


        ''' <summary>
        ''' Positions start at 1, as in the VB Collection.
        ''' </summary>
        Sub Remove(ByVal Index As Integer)
            ' Example: with three processes, Remove(0) and Remove(4) raise mINVALID_INDEX.
            ' Remove(2) deletes the second one and the third moves to position 2.
            If Index > mcol.Count Or Index < 1 Then
                Err.Raise(mINVALID_INDEX)
            Else
                mcol.Remove(Index)
            End If
        End Sub

        ''' <summary>
        ''' Removal by key has no range check of its own. An unknown name raises the Collection's
        ''' error instead of mINVALID_INDEX.
        ''' </summary>
        Sub Remove(ByVal key As String)
            mcol.Remove(key)
        End Sub

        ''' <summary>
        ''' Any failed lookup returns Nothing rather than raising. Several other collections here
        ''' let the Collection error propagate instead.
        ''' </summary>
        Default ReadOnly Property Item(ByVal Index As Integer) As Process
            Get
                Try
                    ' A position outside 1..Count makes the Collection raise, and the Catch turns
                    ' that into Nothing.
                    Item = mcol.Item(Index)
                Catch
                    Item = Nothing
                End Try
            End Get

        End Property

        Default ReadOnly Property Item(ByVal key As String) As Process
            Get
                Try
                    ' Looks up by the key given at Add, so an unknown name gives Nothing instead
                    ' of an error.
                    Item = mcol.Item(key)
                Catch
                    Item = Nothing
                End Try

            End Get

        End Property

        Default ReadOnly Property Item(ByVal [object] As Process) As Process
            Get
                Try
                    Item = mcol.Item([object])
                Catch
                    Item = Nothing
                End Try

            End Get
        End Property

    End Class

    Public Class Subroutine
        Public Name As String

        Public ReadOnly Property Definition() As String
            Get
                ' Writes only the SUBRTN keyword and the name. No other subroutine data is stored.
                Definition = "SUBRTN name " & Name & vbNewLine

            End Get
        End Property
    End Class

    Public Class SubroutineCollection
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Keyed by subroutine name, like the other item collections. Insertion order is the write
        ''' order.
        ''' </summary>
        Private mcol As Collection

        Sub New()
            mcol = New Collection
        End Sub

        Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            GetEnumerator = mcol.GetEnumerator
        End Function


        ''' <summary>
        ''' Rejects a name already stored, using the same ordinal Equals scan as ProcessCollection.
        ''' </summary>
        Sub Add(ByVal Subroutine As Subroutine)
            Dim Current As Subroutine
            Dim NewName As String

            NewName = Subroutine.Name

            For Each Current In mcol
                If (NewName.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next
            ' The name at Add time becomes the key. Later changes to Subroutine.Name do not rekey
            ' the entry.
            mcol.Add(Subroutine, NewName)

        End Sub

        ''' <summary>
        ''' Creates the Subroutine after the duplicate scan, so a rejected name leaves nothing
        ''' behind.
        ''' </summary>
        Sub Add(ByVal Name As String)
            Dim Current As Subroutine
            Dim newItem As Subroutine

            For Each Current In mcol
                If (Name.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            newItem = New Subroutine
            newItem.Name = Name

            mcol.Add(newItem, Name)

        End Sub


        ''' <summary>
        ''' Positions are checked against Count before removal, so indexes 1..Count are the only
        ''' ones that remove anything.
        ''' </summary>
        Sub Remove(ByVal Index As Integer)
            If Index > mcol.Count Or Index < 1 Then
                Err.Raise(mINVALID_INDEX)
            Else
                mcol.Remove(Index)
            End If
        End Sub

        ''' <summary>
        ''' Delegates to the Collection. An unknown key raises the Collection's own error.
        ''' </summary>
        Sub Remove(ByVal key As String)
            mcol.Remove(key)
        End Sub

        ''' <summary>
        ''' As in ProcessCollection, a failed positional lookup returns Nothing.
        ''' </summary>
        Default ReadOnly Property Item(ByVal Index As Integer) As Subroutine
            Get
                Try
                    Item = mcol.Item(Index)
                Catch
                    Item = Nothing
                End Try
            End Get

        End Property

        ''' <summary>
        ''' An unknown key gives Nothing rather than raising.
        ''' </summary>
        Default ReadOnly Property Item(ByVal key As String) As Subroutine
            Get
                Try
                    Item = mcol.Item(key)
                Catch
                    Item = Nothing

                End Try

            End Get

        End Property

        Default ReadOnly Property Item(ByVal [object] As Subroutine) As Subroutine
            Get
                Try
                    Item = mcol.Item([object])
                Catch
                    Item = Nothing

                End Try

            End Get
        End Property

    End Class

    Public Class Type
        ''' <summary>
        ''' Used as the key and written after "TYPE name".
        ''' </summary>
        Public Name As String
        ''' <summary>
        ''' Its value indexes msAmodTypeTypes. Example: List (5) writes "TYPEtype List".
        ''' </summary>
        Public TypeType As AmodTypeTypes
        ''' <summary>
        ''' The element type, looked up in msAmodTypes unless it is Userdefined. Definition ignores
        ''' it entirely when TypeType is Reference.
        ''' </summary>
        Public [TypeOf] As AmodTypes
        ''' <summary>
        ''' Written between double quotes on the tab-indented CTYPE line.
        ''' </summary>
        Public Cdeclaration As String
        ''' <summary>
        ''' Written between double quotes on the TYPE2STRING line.
        ''' </summary>
        Public StringFunction As String
        ''' <summary>
        ''' Written as the element type only when TypeOf is Userdefined.
        ''' </summary>
        Public UserDefinedType As String

        ''' <summary>
        ''' Writes three lines: TYPE, then the quoted CTYPE declaration, then the quoted TYPE2STRING
        ''' function name.
        ''' </summary>
        Public ReadOnly Property Definition() As String
            Get
                ' A Reference type writes only its TYPEtype keyword and no element type. A
                ' Userdefined element writes UserDefinedType. Otherwise the element name comes
                ' from msAmodTypes.
                If (TypeType = AmodTypeTypes.Reference) Then
                    ' Example: a Reference type named R writes "TYPE name R TYPEtype Reference"
                    ' with no element name, then the CTYPE and TYPE2STRING lines.
                    Definition = "TYPE name " & Name & " TYPEtype " & _
                     msAmodTypeTypes(TypeType) & vbNewLine & vbTab & _
                     "CTYPE" & " " & """" & Cdeclaration & """" & vbNewLine & vbTab & _
                     "TYPE2STRING" & " " & """" & StringFunction & """" & vbNewLine

                ElseIf [TypeOf] = AmodTypes.Userdefined Then
                    ' Example: TypeType List with TypeOf Userdefined and UserDefinedType "Part"
                    ' writes "TYPE name X TYPEtype List Part".
                    Definition = "TYPE name " & Name & " TYPEtype " & _
                     msAmodTypeTypes(TypeType) & " " & UserDefinedType & vbNewLine & vbTab & _
                     "CTYPE" & " " & """" & Cdeclaration & """" & vbNewLine & vbTab & _
                     "TYPE2STRING" & " " & """" & StringFunction & """" & vbNewLine
                Else
                    ' Example: TypeType List with TypeOf Real looks up "List" and "Real" and
                    ' writes "TYPE name X TYPEtype List Real".
                    Definition = "TYPE name " & Name & " TYPEtype " & _
                     msAmodTypeTypes(TypeType) & " " & msAmodTypes([TypeOf]) & vbNewLine & vbTab & _
                     "CTYPE" & " " & """" & Cdeclaration & """" & vbNewLine & vbTab & _
                     "TYPE2STRING" & " " & """" & StringFunction & """" & vbNewLine
                End If

            End Get
        End Property

    End Class

    Public Class TypeCollection
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Keyed by type name. Insertion order decides the order of the TYPE blocks in the file.
        ''' </summary>
        Private mcol As Collection

        Sub New()
            mcol = New Collection
        End Sub

        Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            GetEnumerator = mcol.GetEnumerator
        End Function


        ''' <summary>
        ''' Rejects a name already present before adding the caller's object under that name.
        ''' </summary>
        Sub Add(ByVal Type As Type)
            Dim Current As Type
            Dim NewName As String

            NewName = Type.Name

            For Each Current In mcol
                If (NewName.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            mcol.Add(Type, NewName)

        End Sub

        ''' <summary>
        ''' With the defaults the type is a list of load pointers. Example: Add("LoadList") writes
        ''' "TYPE name LoadList TYPEtype List LoadPtr" with CTYPE "AMListdiv" and TYPE2STRING
        ''' "AMListdivToStr".
        ''' </summary>
        Sub Add(ByVal Name As String, _
                Optional ByVal TypeType As AmodTypeTypes = AmodTypeTypes.List, _
                Optional ByVal [TypeOf] As AmodTypes = AmodTypes.LoadPtr, _
                Optional ByVal Cdecleration As String = "AMListdiv", _
                Optional ByVal StringFunction As String = "AMListdivToStr", _
                Optional ByVal UserDefinedType As String = Nothing)
            Dim Current As Type
            Dim newItem As Type

            For Each Current In mcol
                If (Name.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            ' The fields are copied without any checks. The enum values are only used as array
            ' indexes when Definition runs.
            newItem = New Type
            newItem.Name = Name
            newItem.TypeType = TypeType
            newItem.TypeOf = [TypeOf]
            newItem.Cdeclaration = Cdecleration
            newItem.StringFunction = StringFunction
            newItem.UserDefinedType = UserDefinedType

            ' Stored under the name passed in, which is also the stored Name.
            mcol.Add(newItem, Name)
        End Sub


        ''' <summary>
        ''' Same 1..Count rule as the other collections.
        ''' </summary>
        Sub Remove(ByVal Index As Integer)
            If Index > mcol.Count Or Index < 1 Then
                Err.Raise(mINVALID_INDEX)
            Else
                mcol.Remove(Index)
            End If
        End Sub

        Sub Remove(ByVal key As String)
            mcol.Remove(key)
        End Sub

        ''' <summary>
        ''' A bad position gives Nothing instead of raising.
        ''' </summary>
        Default ReadOnly Property Item(ByVal Index As Integer) As Type
            Get
                Try
                    Item = mcol.Item(Index)
                Catch
                    Item = Nothing

                End Try

            End Get

        End Property

        ''' <summary>
        ''' An unknown key gives Nothing.
        ''' </summary>
        Default ReadOnly Property Item(ByVal key As String) As Type
            Get
                Try
                    Item = mcol.Item(key)
                Catch
                    Item = Nothing

                End Try

            End Get

        End Property

        Default ReadOnly Property Item(ByVal [object] As Type) As Type
            Get

                Try
                    Item = mcol.Item([object])

                Catch
                    Item = Nothing

                End Try


            End Get
        End Property
    End Class

    ''' <summary>
    ''' One ORDER line. SortBy decides whether a primary key is written and which one.
    ''' </summary>
    Public Class OrderList
        Public Name As String
        ''' <summary>
        ''' Written unchanged after the name in every ORDER form. No 1-to-0 rewrite is applied,
        ''' unlike Process and Queue.
        ''' </summary>
        Private miNumber As Integer = 1
        Public Code As String

        ''' <summary>
        ''' Selects which Definition branch runs. The default EntryTime writes no primkey clause.
        ''' </summary>
        Public SortBy As AmodSortBy = AmodSortBy.EntryTime
        ''' <summary>
        ''' Indexes msSortByLowestFirst, where True gives index 1, an empty entry.
        ''' </summary>
        Public SortByLowestFirst As Boolean = True
        ''' <summary>
        ''' Indexes msSortByTieFIFO, where True gives index 1, an empty entry.
        ''' </summary>
        Public SortByTieFIFO As Boolean = True

        ''' <summary>
        ''' Read only when SortBy is LoadAttribute. Its name and four dimensions form the LDATT key.
        ''' </summary>
        Public Attribute As Attribute

        ''' <summary>
        ''' Index 0 is reached when the flag is False and writes "secndkey highest". Index 1, for
        ''' True, writes nothing, so lowest-first needs no keyword.
        ''' </summary>
        Private msSortByLowestFirst() As String = New String() {"secndkey highest", _
          ""}
        ''' <summary>
        ''' False picks index 0 and writes "tie lifo". True picks the empty entry, so FIFO ties are
        ''' unmarked.
        ''' </summary>
        Private msSortByTieFIFO() As String = New String() {"tie lifo", _
             ""}

        ''' <summary>
        ''' Zero is allowed and negatives raise mINVALID_VALUE. The stored value is written exactly
        ''' as it is.
        ''' </summary>
        Public Property Number() As Integer
            Get
                Number = miNumber
            End Get
            Set(ByVal Value As Integer)
                If (Value >= 0) Then
                    miNumber = Value
                Else
                    Err.Raise(mINVALID_VALUE)
                End If
            End Set
        End Property


        Public ReadOnly Property Definition() As String
            Get
                ' Every branch ends with both flag texts joined by a space, so empty texts leave
                ' trailing spaces. Example: EntryTime with both flags True writes "ORDER name OL
                ' 1" followed by two spaces.
                Select Case SortBy
                    Case AmodSortBy.LoadAttribute
                        ' The dimensions sum to 1 or less only in the scalar shape (1, 0, 0, 0),
                        ' which is written as "0 0 0 0". Any other shape writes all four numbers.
                        ' Example: dimensions 5, 0, 0, 0 write "LDATT A 5 0 0 0". This branch
                        ' needs Attribute to be set.
                        If (Attribute.Dimension1 + Attribute.Dimension2 + _
                          Attribute.Dimension3 + Attribute.Dimension4 <= 1) Then
                            ' Scalar attribute: the dimensions are replaced by the literal "0 0 0
                            ' 0". Example: attribute Prio, both flags True, writes "ORDER name OL
                            ' 1 primkey LDATT Prio 0 0 0 0" and a trailing space.
                            Definition = "ORDER name " & Name & " " & miNumber & _
                               " primkey " & "LDATT " & Attribute.Name & " " & _
                               "0 0 0 0 " & msSortByLowestFirst(Math.Abs(CInt(SortByLowestFirst))) & _
                               " " & msSortByTieFIFO(Math.Abs(CInt(SortByTieFIFO))) & vbNewLine
                        Else
                            ' The four stored dimensions are written in order, including the zero
                            ' ones.
                            Definition = "ORDER name " & Name & " " & miNumber & _
                             " primkey " & "LDATT " & Attribute.Name & " " & Attribute.Dimension1 & " " & _
                             Attribute.Dimension2 & " " & Attribute.Dimension3 & " " & _
                             Attribute.Dimension4 & " " & _
                             msSortByLowestFirst(Math.Abs(CInt(SortByLowestFirst))) & " " & _
                             msSortByTieFIFO(Math.Abs(CInt(SortByTieFIFO))) & vbNewLine

                        End If

                    ' Example: SortByLowestFirst False and SortByTieFIFO False write "ORDER name
                    ' OL 1 primkey priority secndkey highest tie lifo".
                    Case AmodSortBy.Priority
                        Definition = "ORDER name " & Name & " " & miNumber & _
                        " primkey " & "priority " & msSortByLowestFirst(Math.Abs(CInt(SortByLowestFirst))) & " " & _
                         msSortByTieFIFO(Math.Abs(CInt(SortByTieFIFO))) & vbNewLine

                    ' No primkey clause at all. The flag texts follow the count directly.
                    Case AmodSortBy.EntryTime
                        Definition = "ORDER name " & Name & " " & miNumber & " " & _
                        msSortByLowestFirst(Math.Abs(CInt(SortByLowestFirst))) & " " & _
                        msSortByTieFIFO(Math.Abs(CInt(SortByTieFIFO))) & vbNewLine

                End Select

            End Get
        End Property

    End Class

    Public Class OrderListCollection
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Keyed by order list name. Item access here has no Try, so lookups raise on failure.
        ''' </summary>
        Private mcol As Collection

        Sub New()
            mcol = New Collection
        End Sub

        Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            GetEnumerator = mcol.GetEnumerator
        End Function


        ''' <summary>
        ''' Adds a caller-built list after the ordinal duplicate-name scan.
        ''' </summary>
        Sub Add(ByVal OrderList As OrderList)
            Dim Current As OrderList
            Dim NewName As String

            NewName = OrderList.Name

            For Each Current In mcol
                If (NewName.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            mcol.Add(OrderList, NewName)

        End Sub

        ''' <summary>
        ''' Returns the new OrderList typed as Object, so callers need a cast to use its members.
        ''' </summary>
        Function Add(ByVal name As String, _
                Optional ByVal number As Integer = 1, _
                Optional ByVal sortBy As AmodSortBy = AmodSortBy.EntryTime, _
                Optional ByVal sortByLowestFirst As Boolean = True, _
                Optional ByVal sortByTieFIFO As Boolean = True, _
                Optional ByVal attribute As Attribute = Nothing) As Object

            Dim Current As OrderList
            Dim NewName As String
            Dim item As OrderList
            NewName = name

            For Each Current In mcol
                If (name.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            ' Checked before the item is built, so a bad number leaves the collection unchanged.
            If number < 0 Then
                Err.Raise(mINVALID_VALUE)
            End If

            item = New OrderList
            item.Name = name
            ' The number was already checked above, so this setter cannot raise here.
            item.Number = number
            item.SortBy = sortBy
            item.SortByLowestFirst = sortByLowestFirst
            item.SortByTieFIFO = sortByTieFIFO
            ' Nothing is accepted here. Only Definition with SortBy LoadAttribute reads the
            ' attribute.
            item.Attribute = attribute

            ' Keyed by the name passed in. The item is stored only after every check has passed.
            mcol.Add(item, NewName)
            ' The same object that was stored is returned, so later changes to it show up in the
            ' file.
            Add = item
        End Function

        Sub Remove(ByVal Index As Integer)
            If Index > mcol.Count Or Index < 1 Then
                Err.Raise(mINVALID_INDEX)
            Else
                mcol.Remove(Index)
            End If
        End Sub

        ''' <summary>
        ''' An unknown key raises the Collection's error.
        ''' </summary>
        Sub Remove(ByVal key As String)
            mcol.Remove(key)
        End Sub

        ''' <summary>
        ''' No Try here, so an index out of range raises the Collection's own error.
        ''' </summary>
        Default ReadOnly Property Item(ByVal Index As Integer) As OrderList
            Get
                Item = mcol.Item(Index)
            End Get

        End Property

        Default ReadOnly Property Item(ByVal [object] As OrderList) As OrderList
            Get
                ' Passes the argument straight to Collection.Item. Any failure propagates.
                Item = mcol.Item([object])
            End Get

        End Property
    End Class

    Public Class Variable
        ''' <summary>
        ''' Used as the collection key and written after "VAR name".
        ''' </summary>
        Public Name As String
        ''' <summary>
        ''' Indexes msAmodTypes only when UserDefinedType is not set.
        ''' </summary>
        Public Type As AmodTypes
        ''' <summary>
        ''' Dimension1 defaults to 1 and the others to 0. This is the scalar shape, written with
        ''' count 0 and no sizes.
        ''' </summary>
        Private miDimension1 As Integer = 1
        Private miDimension2 As Integer = 0
        Private miDimension3 As Integer = 0
        Private miDimension4 As Integer = 0
        ''' <summary>
        ''' When set, Definition writes it as the type name and does not read Type.
        ''' </summary>
        Public UserDefinedType As String

        Public Property Dimension1() As Integer
            Get
                Dimension1 = miDimension1
            End Get
            Set(ByVal value As Integer)
                ' Dimension1 must be at least 1. The scalar default is 1, not 0.
                If (value > 0) Then
                    miDimension1 = value
                Else
                    Err.Raise(mINVALID_VALUE)
                End If
            End Set
        End Property
        Public Property Dimension2() As Integer
            Get
                Dimension2 = miDimension2
            End Get
            Set(ByVal value As Integer)
                ' Zero is accepted at any time, even while Dimension3 is non-zero. Definition
                ' rejects the shape that results.
                If (value >= 0) Then
                    miDimension2 = value
                Else
                    Err.Raise(mINVALID_VALUE)
                End If
            End Set
        End Property
        Public Property Dimension3() As Integer
            Get
                Dimension3 = miDimension3
            End Get
            Set(ByVal value As Integer)
                ' Dimension3 can be non-zero only while Dimension2 is non-zero, and Dimension4
                ' only while Dimension3 is non-zero. Zero is always allowed. Set the dimensions in
                ' order 1 to 4, otherwise a valid shape raises mINVALID_VALUE.
                If (value > 0 And miDimension2 > 0) Or value = 0 Then
                    miDimension3 = value
                Else
                    Err.Raise(mINVALID_VALUE)
                End If
            End Set
        End Property
        Public Property Dimension4() As Integer
            Get
                Dimension4 = miDimension4
            End Get
            Set(ByVal value As Integer)
                ' Needs a non-zero Dimension3 at the moment of assignment. Zero is always
                ' accepted.
                If (value > 0 And miDimension3 > 0) Or value = 0 Then
                    miDimension4 = value
                Else
                    Err.Raise(mINVALID_VALUE)
                End If
            End Set
        End Property

        Public ReadOnly Property Definition() As String
            Get
                Dim iDimension As Integer = 0
                ' Recheck at write time. Clearing Dimension2 after Dimension3 was set leaves a
                ' shape such as 2, 0, 3, 0, which raises mINVALID_DIMENSIONS here, although each
                ' setter accepted its own step.
                If miDimension1 <= 0 Then
                    Err.Raise(mINVALID_DIMENSIONS)
                ElseIf miDimension1 <= 0 And miDimension2 > 0 Then
                    Err.Raise(mINVALID_DIMENSIONS)
                ElseIf (miDimension1 <= 0 Or miDimension2 <= 0) And miDimension3 > 0 Then
                    Err.Raise(mINVALID_DIMENSIONS)
                ElseIf (miDimension1 <= 0 Or miDimension2 <= 0 Or miDimension3 <= 0) And _
                  miDimension4 > 0 Then
                    Err.Raise(mINVALID_DIMENSIONS)
                End If

                ' iDimension is the number of sizes written after the name. The scalar shape
                ' (Dimension1 = 1, the rest 0) writes 0 with no sizes. Each later test overrides
                ' the previous one, so the highest non-zero dimension decides. Example: dimensions
                ' 4, 3, 0, 0 write "VAR name V 2 4 3 type Integer".
                Dim sDim As String
                If miDimension2 > 0 Then
                    iDimension = 2
                    sDim = " " & miDimension1 & " " & miDimension2
                End If
                If miDimension3 > 0 Then
                    iDimension = 3
                    sDim = " " & miDimension1 & " " & miDimension2 & " " & miDimension3

                End If
                ' Example: dimensions 2, 3, 4, 5 write the count 4 and then " 2 3 4 5".
                If miDimension4 > 0 Then
                    iDimension = 4
                    sDim = " " & miDimension1 & " " & miDimension2 & " " & miDimension3 & " " & miDimension4
                End If


                ' A single dimension is written only when it is larger than 1. Example: Dimension1
                ' 6 writes "1 6", while Dimension1 1 stays a scalar and writes "0".
                If miDimension1 > 1 And (iDimension = 0) Then
                    iDimension = 1
                    sDim = " " & miDimension1
                End If

                Dim name As String
                ' A non-empty UserDefinedType wins over Type. Type is read only when no user type
                ' name is set.
                If UserDefinedType <> Nothing Then
                    name = UserDefinedType
                Else
                    name = msAmodTypes(Type)
                End If

                ' Example: a scalar Real variable X writes "VAR name X 0 type Real". sDim is still
                ' Nothing there, and the & operator joins it as an empty string.
                Definition = "VAR name " & Me.Name & " " & iDimension & sDim & " type " & name & _
                vbNewLine
            End Get
        End Property

    End Class

    Public Class VariableCollection
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Keyed by variable name. Insertion order is the order of the VAR lines.
        ''' </summary>
        Private mcol As Collection

        Sub New()
            mcol = New Collection
        End Sub

        Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            GetEnumerator = mcol.GetEnumerator
        End Function

        ''' <summary>
        ''' Adds a caller-built Variable after checking that no stored variable has the same name.
        ''' </summary>
        Sub Add(ByVal Variable As Variable)
            Dim Current As Variable
            Dim NewName As String
            NewName = Variable.Name

            For Each Current In mcol
                If (NewName.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next
            mcol.Add(Variable, NewName)
        End Sub

        ''' <summary>
        ''' Chosen when the second argument is an AmodTypes value. The dimensions pass through their
        ''' setters in order 1 to 4, the order the chain rule needs.
        ''' </summary>
        Sub Add(ByVal Name As String, _
                Optional ByVal Type As AmodTypes = AmodTypes.[Integer], _
                Optional ByVal Dimension1 As Integer = 1, _
                Optional ByVal Dimension2 As Integer = 0, _
                Optional ByVal Dimension3 As Integer = 0, _
                Optional ByVal Dimension4 As Integer = 0)

            Dim Current As Variable
            Dim NewName As String
            Dim NewVariable As Variable
            NewName = Name

            For Each Current In mcol
                If (Name.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            NewVariable = New Variable
            NewVariable.Name = Name
            NewVariable.Type = Type
            ' Setter failures here raise after the duplicate check. The half-built variable is
            ' never stored, so the collection stays unchanged.
            NewVariable.Dimension1 = Dimension1
            NewVariable.Dimension2 = Dimension2
            NewVariable.Dimension3 = Dimension3
            NewVariable.Dimension4 = Dimension4

            ' Reached only when every dimension setter accepted its value.
            mcol.Add(NewVariable, NewName)


        End Sub

        ''' <summary>
        ''' Selects the user-defined variant. Type is forced to Userdefined after the dimensions are
        ''' set.
        ''' </summary>
        Sub Add(ByVal Name As String, _
                ByVal UserDefinedType As String, _
                Optional ByVal Dimension1 As Integer = 1, _
                Optional ByVal Dimension2 As Integer = 0, _
                Optional ByVal Dimension3 As Integer = 0, _
                Optional ByVal Dimension4 As Integer = 0)

            Dim Current As Variable
            Dim NewName As String
            Dim NewVariable As Variable
            NewName = Name

            For Each Current In mcol
                If (Name.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            NewVariable = New Variable
            NewVariable.Name = Name
            NewVariable.Dimension1 = Dimension1
            NewVariable.Dimension2 = Dimension2
            NewVariable.Dimension3 = Dimension3
            NewVariable.Dimension4 = Dimension4
            NewVariable.UserDefinedType = UserDefinedType
            ' Definition picks the type text by whether UserDefinedType is set, not by Type, so
            ' this assignment does not change the VAR line.
            NewVariable.Type = AmodTypes.Userdefined

            ' Keyed by the name passed in, which is also the stored Name.
            mcol.Add(NewVariable, NewName)
        End Sub

        Sub Remove(ByVal Index As Integer)
            If Index > mcol.Count Or Index < 1 Then
                Err.Raise(mINVALID_INDEX)
            Else
                mcol.Remove(Index)
            End If
        End Sub

        ''' <summary>
        ''' An unknown key raises the Collection's error.
        ''' </summary>
        Sub Remove(ByVal key As String)
            mcol.Remove(key)
        End Sub

        Default ReadOnly Property Item(ByVal Index As Integer) As Variable
            Get
                Item = mcol.Item(Index)
            End Get

        End Property

        ''' <summary>
        ''' Passes the argument to Collection.Item unchanged. Failures propagate.
        ''' </summary>
        Default ReadOnly Property Item(ByVal [object] As Variable) As Variable
            Get
                Item = mcol.Item([object])
            End Get

        End Property
    End Class

    ''' <summary>
    ''' Written as one RSRC line, then capacity overrides, then a picture block for each default
    ''' display.
    ''' </summary>
    Public Class Resource
        ''' <summary>
        ''' Written after "RSRC name" and used as the key. A monitor created without a name also
        ''' derives "SM_" plus this name from it.
        ''' </summary>
        Public Name As String
        ''' <summary>
        ''' Number of units. It bounds the valid indexes for Display, SetDisplay and Capacity. A
        ''' value of 1 also makes every display write "dis 0".
        ''' </summary>
        Private miNumber As Integer = 1
        ''' <summary>
        ''' Holds ItemCapacity entries without keys. Each entry is identified by its own unit Index,
        ''' not by its position.
        ''' </summary>
        Public Capacities As New Collection
        ''' <summary>
        ''' Holds ItemDisplay entries without keys. Lookups scan for a matching Index, and insertion
        ''' order is the order the picture blocks are written.
        ''' </summary>
        Public Displays As New Collection
        ''' <summary>
        ''' Selects the prtime keyword and how many values are read from Arguements. The default is
        ''' Constant (0).
        ''' </summary>
        Public ProcessDistribution As AmodDistribution
        Public ProcessTime As AmodTime
        ''' <summary>
        ''' Distribution parameters. While this is Nothing, the RSRC line keeps the default "prtime
        ''' 5".
        ''' </summary>
        Public Arguements() As Double
        ''' <summary>
        ''' Starts as INFINITE, so a new resource writes "cap 2147483647".
        ''' </summary>
        Private miDefaultCapacity As Integer = INFINITE
        ''' <summary>
        ''' Looked up by the display's Index field, not by its position in Displays. No display with
        ''' that index raises mINVALID_NOTDEFINED.
        ''' </summary>
        Default Property Display(ByVal Index As Integer) As ItemDisplay
            Get
                ' Err.Raise stops the getter here, so the search below only runs for indexes
                ' 1..Number.
                If Index < 1 Or Index > miNumber Then
                    Err.Raise(mINVALID_INDEX)
                End If

                Dim Current As ItemDisplay
                Dim bFound As Boolean

                ' Returns the first display whose Index matches. Its position in Displays does not
                ' matter.
                For Each Current In Displays
                    If Current.Index = Index Then
                        Display = Current
                        bFound = True
                        Exit For
                    End If
                Next

                ' The index is in range, but no display for it has been stored yet.
                If (Not bFound) Then
                    Err.Raise(mINVALID_NOTDEFINED)
                End If
            End Get
            Set(ByVal Value As ItemDisplay)

                Dim Item As ItemDisplay
                Dim bFound As Boolean
                Dim i As Integer

                ' The setter uses the same 1..Number range as the getter.
                If Index <= miNumber And Index >= 1 Then
                    For Each Item In Displays
                        ' i is the 1-based position of Item, which Collection.Add needs for its
                        ' After argument.
                        i = i + 1
                        If Item.Index = Index Then
                            ' The given display takes the place of the one found.
                            Value.Index = Index
                            ' Inserting with After set to i puts Value at position i+1. Remove(i)
                            ' then drops the old display, so Value ends up at position i.
                            Displays.Add(Value, , , i)
                            Displays.Remove(i)
                            bFound = True
                            Exit For
                        End If
                    Next
                    If (Not bFound) Then
                        ' No display had this index. Value itself is stored, its Index is
                        ' overwritten, and it goes to the end of Displays.
                        Item = Value
                        Item.Index = Index
                        Displays.Add(Item)
                    End If


                Else
                    Err.Raise(mINVALID_INDEX)

                End If
            End Set
        End Property

        ''' <summary>
        ''' Nothing arrays become the origin, no rotation and unit scale. Index must lie in
        ''' 1..Number. An existing display with the same index is updated in place, otherwise a new
        ''' one is appended.
        ''' </summary>
        Public Sub SetDisplay(ByVal Index As Integer, _
                               ByVal InsertPoint() As Double, _
                               ByVal Scale() As Double, _
                               ByVal Rotate() As Double, _
                               Optional ByVal Color As AmodColors = AmodColors.GREEN, _
                               Optional ByVal [Default] As Boolean = True, _
                               Optional ByVal Data As Object = Nothing)

            Dim Item As ItemDisplay
            Dim bFound As Boolean

            If Rotate Is Nothing Then
                Rotate = New Double() {0, 0, 0}
            End If

            If InsertPoint Is Nothing Then
                InsertPoint = New Double() {0, 0, 0}
            End If

            If Scale Is Nothing Then
                Scale = New Double() {1, 1, 1}
            End If


            ' Example: with Number 3, indexes 1 to 3 are accepted. Index 0 raises mINVALID_INDEX
            ' here, unlike Queue.SetDisplay.
            If Index <= miNumber And Index >= 1 Then
                For Each Item In Displays
                    If Item.Index = Index Then
                        bFound = True
                        Exit For
                    End If
                Next

                ' The loop leaves Item on the matching display. When nothing matched, a fresh
                ' display with this index is appended and filled in below.
                If (Not bFound) Then
                    Item = New ItemDisplay
                    Item.Index = Index
                    Displays.Add(Item)
                End If

                ' The same assignments update an existing display or fill a new one.
                Item.InsertPoint = InsertPoint
                Item.Rotate = Rotate
                Item.Scale = Scale
                Item.color = Color
                Item.Default = [Default]

            Else
                Err.Raise(mINVALID_INDEX)

            End If
        End Sub

        ''' <summary>
        ''' Assigning -1 stores INFINITE, so reading the property back gives 2147483647 rather than
        ''' -1.
        ''' </summary>
        Public Property DefaultCapacity() As Integer
            Get
                DefaultCapacity = miDefaultCapacity
            End Get
            Set(ByVal Value As Integer)
                If Value >= 0 Then
                    miDefaultCapacity = Value
                ElseIf Value = -1 Then
                    miDefaultCapacity = INFINITE
                Else
                    Err.Raise(mINVALID_VALUE)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Per-unit overrides of DefaultCapacity. A unit without an override makes the getter raise
        ''' mINVALID_NOTDEFINED rather than return the default.
        ''' </summary>
        Property Capacity(ByVal Index As Integer) As Integer
            Get
                Dim Current As ItemCapacity

                ' Only units 1..Number can carry an override.
                If Index <= miNumber And Index >= 1 Then
                    For Each Current In Capacities
                        If Current.Index = Index Then
                            ' Return leaves the getter at once, so the Err.Raise after the loop
                            ' runs only when no entry matched.
                            Return Current.Capacity
                        End If
                    Next
                    Err.Raise(mINVALID_NOTDEFINED)
                Else
                    Err.Raise(mINVALID_INDEX)
                End If
            End Get
            Set(ByVal Value As Integer)
                Dim Item As ItemCapacity
                Dim bFound As Boolean

                ' The value itself is stored as given, with no range check. Only the unit index is
                ' validated.
                If Index <= miNumber And Index >= 1 Then
                    For Each Item In Capacities
                        If Item.Index = Index Then
                            Item.Capacity = Value
                            bFound = True
                            Exit For
                        End If
                    Next
                    If (Not bFound) Then
                        Item = New ItemCapacity
                        Item.Index = Index
                        Item.Capacity = Value
                        ' New overrides go to the end, and Definition writes them in that order,
                        ' not sorted by index.
                        Capacities.Add(Item)
                    End If


                Else
                    Err.Raise(mINVALID_INDEX)

                End If
            End Set
        End Property


        ''' <summary>
        ''' Zero is accepted, unlike Counter and Queue. Lowering the count removes the capacity
        ''' overrides above it, while Displays are left as they are.
        ''' </summary>
        Public Property Number() As Integer
            Get
                Number = miNumber
            End Get
            Set(ByVal Value As Integer)
                Dim i As Integer
                Dim item As ItemCapacity
                If Value >= 0 Then
                    miNumber = Value
                    For Each item In Capacities
                        ' i follows the current item's position. After Remove(i) it steps back one
                        ' so that the next item, now shifted down, gets the right position.
                        i = i + 1
                        If item.Index > Value Then
                            Capacities.Remove(i)
                            i = i - 1
                        End If
                    Next
                Else
                    Err.Raise(mINVALID_VALUE)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Builds the RSRC line, the per-index capacity overrides, and one picture block for each
        ''' default display.
        ''' </summary>
        Public ReadOnly Property Definition() As String
            Get
                ' Example: a resource Drill with all defaults and the Seconds unit writes "RSRC
                ' name Drill 1 cap 2147483647 prtime 5 Seconds stream stream0".
                Dim result As String

                ' "prtime 5" stays in place when Arguements is Nothing or has too few values for
                ' the chosen distribution. Constant and exponential need 1 value, triangular needs
                ' 3, and the other distributions need 2.
                Dim prtime As String = "prtime 5"

                ' This evaluates as (Arguements Is Nothing) = False, so the distribution is
                ' written only when an array is set.
                If (Arguements Is Nothing = False) Then
                    Select Case ProcessDistribution
                        Case AmodDistribution.Exponential, AmodDistribution.Constant
                            If Arguements.Length < 1 Then Exit Select
                            ' Example: Exponential with Arguements {12} writes "prtime exp 12".
                            prtime = "prtime " & msAmodDistribution(ProcessDistribution) & _
                               " " & Arguements(0)

                        Case AmodDistribution.Uniform, _
                        AmodDistribution.Normal, AmodDistribution.Lognormal, _
                        AmodDistribution.Gamma, AmodDistribution.Weibull

                            If Arguements.Length < 2 Then Exit Select
                            ' Example: Normal with Arguements {10, 2} and a Seconds time unit
                            ' gives "prtime nor 10 2 Seconds".
                            prtime = "prtime " & msAmodDistribution(ProcessDistribution) & _
                               " " & Arguements(0) & " " & Arguements(1)

                        ' Example: Triangular with Arguements {2, 5, 9} and the Minutes unit
                        ' writes "prtime tri 2 5 9 Minutes".
                        Case AmodDistribution.Triangular
                            If Arguements.Length >= 3 Then
                                prtime = "prtime " & msAmodDistribution(ProcessDistribution) & _
                                " " & Arguements(0) & " " & Arguements(1) & " " & _
                               Arguements(2)
                            End If

                    End Select
                End If

                ' The unit is the shared model time unit and is added even to the default "prtime
                ' 5". The ProcessTime field does not take part.
                prtime = prtime & " " & ConvertUnit2String(mudtTimeUnit)
                ' Number is written unchanged here, unlike the display index below. An infinite
                ' default capacity appears as 2147483647.
                result = "RSRC name " & Name & " " & Number & " cap " & DefaultCapacity & _
                    " " & prtime & " stream stream0" & vbNewLine

                ' Each override adds a line indented by two tabs. Example: Capacity(2) = 4 adds
                ' "cap 2 4" under the RSRC line.
                Dim Current As ItemCapacity

                For Each Current In Capacities
                    result = result & vbTab & vbTab & "cap " & Current.Index & " " & _
                        Current.Capacity & vbNewLine
                Next

                Dim iDisplay As Integer
                Dim pictureString As String
                Dim item As ItemDisplay
                ' Displays is created with the object, so this test only matters when a caller has
                ' replaced the collection with Nothing.
                If (Displays Is Nothing) = False Then
                    For Each item In Displays
                        ' Displays with Default False stay stored but write no text.
                        If item.Default Then
                            ' A single-unit resource writes its display as "dis 0". Otherwise the
                            ' display's own Index is written.
                            If miNumber = 1 Then
                                iDisplay = 0
                            Else
                                iDisplay = item.Index
                            End If

                            ' NOCOLOR gets a "350 0" block with no color line. Any other color
                            ' writes its enum number twice.
                            If item.color = AmodColors.NOCOLOR Then
                                pictureString = "350 0" & vbNewLine & "1 1 0 0" & vbNewLine
                            Else
                                pictureString = "350 1" & vbNewLine & CInt(item.color) & _
                                                " " & CInt(item.color) & " 0 1 1 none" & _
                                           vbNewLine & "1 1 0 0" & vbNewLine
                            End If

                            ' Block layout: "700 53", a style line, the insert point, a 0 followed
                            ' by the rotation, the scale on a tab-indented line, a "1", the color
                            ' section and "end". Example: the default display writes the insert
                            ' point as "0" tab "0" tab "0".
                            result = result & "dis " & iDisplay & " UserDef picture" & vbNewLine & _
                            "700 53" & vbNewLine & _
                            "2 2 0 1 1 none" & vbNewLine & _
                            item.InsertPoint(0) & vbTab & item.InsertPoint(1) & vbTab & _
                            item.InsertPoint(2) & vbNewLine & _
                            "0" & vbTab & item.Rotate(0) & vbTab & item.Rotate(1) & vbTab & _
                            item.Rotate(2) & vbNewLine & vbTab & _
                            item.Scale(0) & vbTab & item.Scale(1) & vbTab & item.Scale(2) & vbNewLine & _
                            "1" & vbNewLine & pictureString & _
                            "end" & vbNewLine

                        End If
                    Next
                End If

                ' The RSRC line always comes first, then the overrides, then the pictures.
                ' WriteSystem appends the text as it is.
                Return result

            End Get
        End Property

    End Class

    Public Class ResourceCollection
        Implements System.Collections.IEnumerable

        Private mcol As Collection

        Sub New()
            mcol = New Collection
        End Sub

        Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            GetEnumerator = mcol.GetEnumerator
        End Function

        ''' <summary>
        ''' Returns the same object that was passed in, so callers can chain further setup after
        ''' adding it.
        ''' </summary>
        Function Add(ByVal Resource As Resource) As Resource
            Dim Current As Resource
            Dim NewName As String

            NewName = Resource.Name

            For Each Current In mcol
                If (NewName.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            mcol.Add(Resource, NewName)
            ' The caller's object is stored, not a copy of it. Later changes to it appear in the
            ' file.
            Return Resource
        End Function

        ''' <summary>
        ''' Number must be at least 1, and DefaultCapacity -1 means infinite. Anything below -1
        ''' raises mINVALID_VALUE.
        ''' </summary>
        Function Add(ByVal Name As String, _
                     Optional ByVal Number As Integer = 1, _
                     Optional ByVal DefaultCapacity As Integer = -1) As Resource
            Dim Item As Resource
            Dim Current As Resource
            Dim NewName As String
            NewName = Name

            For Each Current In mcol
                If (Name.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            Item = New Resource
            Item.Name = Name

            ' The Resource already exists at this point but is not yet in the collection, so
            ' raising here leaves the collection unchanged.
            If Number <= 0 Then
                Err.Raise(mINVALID_VALUE)
            End If
            ' The count is known to be positive here, so this setter cannot raise.
            Item.Number = Number

            ' The DefaultCapacity argument gets the same rule as the DefaultCapacity setter: -1
            ' means infinite and anything below it is rejected.
            If DefaultCapacity < -1 Then
                Err.Raise(mINVALID_VALUE)

            ElseIf DefaultCapacity = -1 Then
                ' Assigning INFINITE directly stores the same value the setter stores for -1.
                Item.DefaultCapacity = INFINITE
            Else
                Item.DefaultCapacity = DefaultCapacity
            End If

            ' Keyed by the name passed in, after all checks have passed.
            mcol.Add(Item, NewName)

            Return Item

        End Function

        Sub Remove(ByVal Index As Integer)
            If Index > mcol.Count Or Index < 1 Then
                Err.Raise(mINVALID_INDEX)
            Else
                mcol.Remove(Index)
            End If
        End Sub

        Sub Remove(ByVal key As String)
            mcol.Remove(key)
        End Sub

        ''' <summary>
        ''' No Try here, so a bad position raises the Collection's error.
        ''' </summary>
        Default ReadOnly Property Item(ByVal Index As Integer) As Resource
            Get
                Item = mcol.Item(Index)
            End Get

        End Property

        Default ReadOnly Property Item(ByVal [object] As Resource) As Resource
            Get
                Item = mcol.Item([object])
            End Get

        End Property

    End Class

    ''' <summary>
    ''' One LDTYPE line with an optional display template, followed by an optional create clause.
    ''' </summary>
    Public Class Load
        ''' <summary>
        ''' Written after "LDTYPE name" and used as the collection key.
        ''' </summary>
        Public Name As String
        ''' <summary>
        ''' Created with the ItemDisplay defaults. LoadCollection.Add(Name) sets it to Nothing so
        ''' that no template block is written.
        ''' </summary>
        Public Display As New ItemDisplay
        ''' <summary>
        ''' INFINITE means no Limit clause is written. Any finite value appears as " Limit n".
        ''' </summary>
        Private miGenerationLimit As Integer = INFINITE
        ''' <summary>
        ''' Selects the keyword and how many ArrivalValues slots the create clause reads.
        ''' </summary>
        Private mudtArrivalDistribution As AmodDistribution = AmodDistribution.Constant
        Private mudtFirstOneAtDistribution As AmodDistribution = AmodDistribution.Constant

        ''' <summary>
        ''' Each load has its own arrival unit. The Resource prtime clause uses the shared model
        ''' unit instead.
        ''' </summary>
        Public ArrivalUnits As AmodTime = AmodTime.Seconds
        ''' <summary>
        ''' The unit written after the first-one-at values.
        ''' </summary>
        Public FirstOneAtUnits As AmodTime = AmodTime.Seconds

        ''' <summary>
        ''' Three slots, which is enough for the three triangular values. Unused slots stay 0.
        ''' </summary>
        Public ArrivalValues(2) As Double
        ''' <summary>
        ''' Holds the values for the first arrival, laid out like ArrivalValues. A new Load holds
        ''' three zeros.
        ''' </summary>
        Public FirstOneAtValues(2) As Double
        ''' <summary>
        ''' Backing field for FirstProcessIndex. Definition reads it directly when it writes the
        ''' First clause.
        ''' </summary>
        Public miFirstProcessIndex As Integer
        ''' <summary>
        ''' When set, it adds " First name index" to the create clause. Setting it alone is also
        ''' enough to make the create clause appear.
        ''' </summary>
        Public FirstProcess As String

        ''' <summary>
        ''' Written after FirstProcess in the create clause. Negative values are rejected.
        ''' </summary>
        Public Property FirstProcessIndex() As Integer
            Get
                FirstProcessIndex = miFirstProcessIndex
            End Get
            Set(ByVal value As Integer)
                ' Zero is accepted. Only negative values raise.
                If value >= 0 Then
                    miFirstProcessIndex = value
                Else
                    Err.Raise(mINVALID_VALUE)
                End If
            End Set
        End Property
        ''' <summary>
        ''' Reading back after an assignment of -1 gives 2147483647, because INFINITE is what is
        ''' stored.
        ''' </summary>
        Public Property GenerationLimit() As Integer
            Get
                GenerationLimit = miGenerationLimit
            End Get
            Set(ByVal value As Integer)
                ' -1 stores INFINITE. Other negative values raise mINVALID_VALUE.
                If value >= 0 Then
                    miGenerationLimit = value
                ElseIf value = -1 Then
                    miGenerationLimit = INFINITE
                Else
                    Err.Raise(mINVALID_VALUE)
                End If

            End Set
        End Property
        ''' <summary>
        ''' No range check. The value is only used to choose a case in Definition.
        ''' </summary>
        Public Property ArrivalDistribution() As AmodDistribution
            Get
                ArrivalDistribution = mudtArrivalDistribution
            End Get
            Set(ByVal Value As AmodDistribution)
                mudtArrivalDistribution = Value
            End Set
        End Property
        Public Property FirstOneAtDistribution() As AmodDistribution
            Get
                FirstOneAtDistribution = mudtFirstOneAtDistribution
            End Get
            Set(ByVal Value As AmodDistribution)
                mudtFirstOneAtDistribution = Value

            End Set
        End Property

        ''' <summary>
        ''' Nothing arrays are replaced by the origin, no rotation and unit scale before the single
        ''' load display is updated.
        ''' </summary>
        Public Sub SetDisplay(ByVal InsertPoint() As Double, _
                              ByVal Scale() As Double, _
                              ByVal Rotate() As Double, _
                              Optional ByVal color As AmodColors = AmodColors.GREEN, _
                              Optional ByVal [Default] As Boolean = True, _
                              Optional ByVal data As Object = Nothing)


            If Rotate Is Nothing Then
                Rotate = New Double() {0, 0, 0}
            End If

            If InsertPoint Is Nothing Then
                InsertPoint = New Double() {0, 0, 0}
            End If

            If Scale Is Nothing Then
                Scale = New Double() {1, 1, 1}
            End If

            ' These assignments update the one Display object that Definition writes.
            Display.InsertPoint = InsertPoint
            Display.Rotate = Rotate
            Display.Scale = Scale
            Display.color = color
            ' Default is stored, but Load.Definition writes the template whatever its value,
            ' unlike the Resource, Queue and Label displays.
            Display.Default = [Default]

        End Sub

        Public ReadOnly Property Definition() As String
            Get
                ' The name is followed by two spaces and " 0 ". The template, when present,
                ' continues the same line with " dis".
                Dim result As String = "LDTYPE name " & Name & "  0 "

                ' A Load built by Add(Name) has Display set to Nothing and gets no template block.
                ' The other constructors keep a display, and its color is written as a number, so
                ' NOCOLOR appears as -1.
                If Display Is Nothing = False Then
                    ' Template layout: "700 21", the color number twice, the insert point, a 0
                    ' followed by the rotation, the scale, a "1", the fixed "310 0" and "1 1 1 1 1
                    ' 0 0" lines, and "end" with the line break added after.
                    result = result & " dis " & vbNewLine & " template" & vbNewLine & _
                    "700 21" & vbNewLine & _
                    CInt(Display.color) & " " & CInt(Display.color) & " 0 1 1 none" & _
                                      vbNewLine & _
                     Display.InsertPoint(0) & vbTab & Display.InsertPoint(1) & vbTab & _
                    Display.InsertPoint(2) & vbNewLine & _
                     "0" & vbTab & Display.Rotate(0) & vbTab & Display.Rotate(1) & vbTab & _
                    Display.Rotate(2) & vbNewLine & vbTab & _
                     Display.Scale(0) & vbTab & Display.Scale(1) & vbTab & Display.Scale(2) & _
                    vbNewLine & "1" & vbNewLine & _
                    "310 0" & vbNewLine & _
                    "1 1 1 1 1 0 0" & vbNewLine & _
                    "end"

                End If

                ' Ends the LDTYPE line, or the template's "end".
                result = result & vbNewLine

                Dim create As String
                Dim str As String
                ' The create clause is left out only when all three of ArrivalValues,
                ' FirstOneAtValues and FirstProcess are Nothing. LoadCollection.Add(Name) sets up
                ' exactly that state. If any of them is set, both value arrays are read.
                If (ArrivalValues Is Nothing) And (FirstOneAtValues Is Nothing) And (FirstProcess = Nothing) Then
                Else
                    ' The clause opens with "create " followed by the arrival distribution.
                    create = "create "

                    ' Each case reads only as many slots as the distribution takes, and the rest
                    ' of the array is ignored. Example: Uniform with {10, 20, 0} writes "uni 10
                    ' 20".
                    Select Case ArrivalDistribution
                        Case AmodDistribution.Exponential, AmodDistribution.Constant
                            str = msAmodDistribution(ArrivalDistribution) & _
                               " " & ArrivalValues(0)

                        Case AmodDistribution.Uniform, _
                        AmodDistribution.Normal, AmodDistribution.Lognormal, _
                        AmodDistribution.Gamma, AmodDistribution.Weibull

                            str = msAmodDistribution(ArrivalDistribution) & _
                               " " & ArrivalValues(0) & " " & ArrivalValues(1)

                        ' Triangular is the one distribution that reads all three slots.
                        Case AmodDistribution.Triangular
                            str = msAmodDistribution(ArrivalDistribution) & _
                               " " & ArrivalValues(0) & " " & ArrivalValues(1) & " " & _
                               ArrivalValues(2)

                    End Select


                    ' Example: Constant arrival {30} in Minutes with a Constant first-one-at {0}
                    ' in Seconds gives "create con 30 Minutes foa con 0 Seconds".
                    create = create & str & " " & ConvertUnit2String(ArrivalUnits)

                    ' The first-one-at values are read the same way. Example: a new Load has
                    ' Constant with 0 in Seconds and writes "foa con 0 Seconds".
                    Select Case FirstOneAtDistribution
                        Case AmodDistribution.Exponential, AmodDistribution.Constant
                            str = msAmodDistribution(FirstOneAtDistribution) & _
                               " " & FirstOneAtValues(0)

                        Case AmodDistribution.Uniform, _
                        AmodDistribution.Normal, AmodDistribution.Lognormal, _
                        AmodDistribution.Gamma, AmodDistribution.Weibull

                            str = msAmodDistribution(FirstOneAtDistribution) & _
                               " " & FirstOneAtValues(0) & " " & FirstOneAtValues(1)

                        Case AmodDistribution.Triangular
                            str = msAmodDistribution(FirstOneAtDistribution) & _
                               " " & FirstOneAtValues(0) & " " & FirstOneAtValues(1) & " " & _
                               FirstOneAtValues(2)

                    End Select

                    create = create & " foa " & str & " " & ConvertUnit2String(FirstOneAtUnits)
                    ' Example: FirstProcess "Inbound" with index 2 appends " First Inbound 2".
                    If (FirstProcess <> Nothing) Then
                        create = create & " First " & FirstProcess & " " & miFirstProcessIndex
                    End If

                    ' The Limit clause is written only for a finite limit. Both the default and an
                    ' assignment of -1 store INFINITE, so they omit it.
                    If (GenerationLimit <> INFINITE) Then
                        ' Example: GenerationLimit 100 appends " Limit 100" at the end of the
                        ' create clause.
                        create = create & " Limit " & GenerationLimit
                    End If
                    ' Ends the create line. The vbNewLine appended after it leaves a blank line
                    ' between loads.
                    create = create & vbNewLine

                End If

                ' When no create clause is built, create is still Nothing and joins as empty.
                ' Example: Add("Box") writes "LDTYPE name Box  0 " followed by two line breaks.
                result = result & create & vbNewLine
                Definition = result
            End Get
        End Property

    End Class

    Public Class LoadCollection
        Implements System.Collections.IEnumerable

        Private mcol As Collection

        Sub New()
            mcol = New Collection
        End Sub

        Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            GetEnumerator = mcol.GetEnumerator
        End Function

        ''' <summary>
        ''' Returns the stored Load typed as Object.
        ''' </summary>
        Function Add(ByVal Load As Load) As Object

            Dim Current As Load
            Dim NewName As String

            NewName = Load.Name

            For Each Current In mcol
                If (NewName.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            mcol.Add(Load, NewName)
            ' The returned object is the one stored, so further changes to it reach the file.
            Add = Load
        End Function

        ''' <summary>
        ''' Uses the given scale and color with the default insert point and rotation. The NOCOLOR
        ''' default is written as -1.
        ''' </summary>
        Function Add(ByVal Name As String, _
                     ByVal Scale() As Double, _
                     Optional ByVal Color As AmodColors = AmodColors.NOCOLOR) As Object

            Dim Current As Load
            Dim NewName As String
            Dim NewLoad As Load

            For Each Current In mcol
                If (Name.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            NewLoad = New Load
            NewLoad.Name = Name
            ' Only the scale and color are set. The create inputs keep their New Load values, so
            ' Definition writes a create clause from the zero-filled arrays, such as "create con 0
            ' Seconds foa con 0 Seconds".
            NewLoad.Display.Scale = Scale
            ' With the NOCOLOR default, the template's color line starts "-1 -1".
            NewLoad.Display.color = Color

            mcol.Add(NewLoad, NewName)
            Add = NewLoad
        End Function

        ''' <summary>
        ''' The smallest form: a load with neither a display template nor a create clause.
        ''' </summary>
        Function Add(ByVal Name As String) As Object

            Dim Current As Load
            Dim NewName As String
            Dim NewLoad As Load

            For Each Current In mcol
                If (Name.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            NewLoad = New Load
            NewLoad.Name = Name
            ' Clearing the display here, together with the three create inputs below, is what
            ' reduces Definition to the bare LDTYPE line.
            NewLoad.Display = Nothing
            NewLoad.ArrivalValues = Nothing
            NewLoad.FirstOneAtValues = Nothing
            NewLoad.FirstProcess = Nothing

            mcol.Add(NewLoad, NewName)
            Add = NewLoad
        End Function

        Sub Remove(ByVal Index As Integer)
            If Index > mcol.Count Or Index < 1 Then
                Err.Raise(mINVALID_INDEX)
            Else
                mcol.Remove(Index)
            End If
        End Sub

        Sub Remove(ByVal key As String)
            mcol.Remove(key)
        End Sub

        ''' <summary>
        ''' No Try here, so a bad position raises the Collection's error.
        ''' </summary>
        Default ReadOnly Property Item(ByVal Index As Integer) As Load
            Get
                Item = mcol.Item(Index)
            End Get

        End Property

        Default ReadOnly Property Item(ByVal [object] As Load) As Load
            Get
                Item = mcol.Item([object])
            End Get

        End Property

    End Class

    ''' <summary>
    ''' Written as one COUNT line followed by one "cap index value" line for each override.
    ''' </summary>
    Public Class Counter
        ''' <summary>
        ''' Written after "COUNT name" and used as the collection key.
        ''' </summary>
        Public Name As String
        ''' <summary>
        ''' Unkeyed ItemCapacity entries, one for each unit that has an override.
        ''' </summary>
        Public Capacities As New Collection
        ''' <summary>
        ''' At least 1. It bounds the valid unit indexes for Capacity.
        ''' </summary>
        Private miNumber As Integer = 1
        ''' <summary>
        ''' A new counter writes "cap 2147483647" until a finite default is set.
        ''' </summary>
        Private miDefaultCapacity As Integer = INFINITE

        Public Property DefaultCapacity() As Integer
            Get
                DefaultCapacity = miDefaultCapacity
            End Get
            Set(ByVal Value As Integer)
                If Value >= 0 Then
                    miDefaultCapacity = Value
                ElseIf Value = -1 Then
                    miDefaultCapacity = INFINITE
                Else
                    Err.Raise(mINVALID_VALUE)
                End If
            End Set
        End Property
        ''' <summary>
        ''' This is the default property, so counter(2) = 5 sets the override for unit 2.
        ''' </summary>
        Default Property Capacity(ByVal Index As Integer) As Integer
            Get
                Dim Current As ItemCapacity

                If Index <= miNumber And Index >= 1 Then
                    For Each Current In Capacities
                        If Current.Index = Index Then
                            Return Current.Capacity
                        End If
                    Next
                    ' The index is in range but has no override. The getter does not fall back to
                    ' DefaultCapacity.
                    Err.Raise(mINVALID_NOTDEFINED)
                Else
                    Err.Raise(mINVALID_INDEX)
                End If
            End Get
            Set(ByVal Value As Integer)
                Dim Item As ItemCapacity
                Dim bFound As Boolean

                ' An existing override for the index is updated in place. Otherwise a new entry is
                ' appended.
                If Index <= miNumber And Index >= 1 Then
                    For Each Item In Capacities
                        If Item.Index = Index Then
                            Item.Capacity = Value
                            bFound = True
                            Exit For
                        End If
                    Next
                    If (Not bFound) Then
                        Item = New ItemCapacity
                        Item.Index = Index
                        Item.Capacity = Value
                        Capacities.Add(Item)
                    End If


                Else
                    Err.Raise(mINVALID_INDEX)

                End If
            End Set
        End Property

        ''' <summary>
        ''' Lowering the count also removes every override for a unit above the new count.
        ''' </summary>
        Public Property Number() As Integer
            Get
                Number = miNumber
            End Get
            Set(ByVal Value As Integer)
                Dim i As Integer
                Dim Current As ItemCapacity
                ' Counters need at least one unit, unlike Resource.Number, which accepts 0.
                If Value >= 1 Then
                    ' The new count is stored before pruning, so the loop compares each entry
                    ' against the final value.
                    miNumber = Value
                    For Each Current In Capacities
                        i = i + 1
                        If Current.Index > Value Then
                            Capacities.Remove(i)
                            i = i - 1
                        End If
                    Next
                Else
                    Err.Raise(mINVALID_VALUE)
                End If
            End Set
        End Property

        Public ReadOnly Property Definition() As String
            Get
                Dim result As String

                Dim Current As ItemCapacity

                ' Example: Add("C", 3, 10) followed by Capacity(2) = 4 writes "COUNT name C 3 cap
                ' 10" and then a line indented by two tabs, "cap 2 4".
                result = "COUNT name " & Name & " " & Number & " cap " & DefaultCapacity & vbNewLine

                ' Overrides are written in the order they were added.
                For Each Current In Capacities
                    result = result & vbTab & vbTab & "cap " & Current.Index & " " & _
                    Current.Capacity & vbNewLine

                Next

                Definition = result
            End Get
        End Property

    End Class

    Public Class CounterCollection
        Implements System.Collections.IEnumerable

        Private mcol As Collection

        Sub New()
            mcol = New Collection
        End Sub

        Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            GetEnumerator = mcol.GetEnumerator
        End Function

        ''' <summary>
        ''' Adds a caller-built Counter after the ordinal duplicate-name scan.
        ''' </summary>
        Sub Add(ByVal Counter As Counter)
            Dim Current As Counter
            Dim NewName As String

            NewName = Counter.Name

            For Each Current In mcol
                If (NewName.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            mcol.Add(Counter, NewName)

        End Sub

        ''' <summary>
        ''' Number must be at least 1, and DefaultCapacity -1 means infinite.
        ''' </summary>
        Sub Add(ByVal Name As String, _
                    Optional ByVal Number As Integer = 1, _
                    Optional ByVal DefaultCapacity As Integer = -1)
            Dim Current As Counter
            Dim NewName As String
            Dim newItem As Counter
            NewName = Name

            For Each Current In mcol
                If (Name.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            ' Checked before the Counter is created, so a bad count leaves nothing behind.
            If Number <= 0 Then
                Err.Raise(mINVALID_VALUE)
            End If

            newItem = New Counter
            newItem.Name = Name
            ' The count is already known to be at least 1 here, so this setter cannot raise.
            newItem.Number = Number

            ' A capacity below -1 raises before mcol.Add, so the half-built counter is not stored.
            If DefaultCapacity < -1 Then
                Err.Raise(mINVALID_VALUE)
            ElseIf DefaultCapacity = -1 Then
                newItem.DefaultCapacity = INFINITE
            Else
                newItem.DefaultCapacity = DefaultCapacity
            End If

            ' Keyed by the name passed in.
            mcol.Add(newItem, NewName)

        End Sub

        Sub Remove(ByVal Index As Integer)
            If Index > mcol.Count Or Index < 1 Then
                Err.Raise(mINVALID_INDEX)
            Else
                mcol.Remove(Index)
            End If
        End Sub

        Sub Remove(ByVal key As String)
            mcol.Remove(key)
        End Sub

        ''' <summary>
        ''' No Try here, so a bad position raises the Collection's error.
        ''' </summary>
        Default ReadOnly Property Item(ByVal Index As Integer) As Counter
            Get
                Item = mcol.Item(Index)
            End Get

        End Property

        Default ReadOnly Property Item(ByVal [object] As Counter) As Counter
            Get
                Item = mcol.Item([object])
            End Get

        End Property
    End Class

    ''' <summary>
    ''' Written as one QUEUE line, then capacity overrides, then a stacking picture block for each
    ''' default display.
    ''' </summary>
    Public Class Queue
        ''' <summary>
        ''' Written after "QUEUE name" and used as the collection key.
        ''' </summary>
        Public Name As String
        ''' <summary>
        ''' Unkeyed ItemCapacity entries, each one identified by its unit Index.
        ''' </summary>
        Public Capacities As New Collection
        ''' <summary>
        ''' Unkeyed ItemDisplay entries. Definition writes the Default ones in insertion order.
        ''' </summary>
        Public Displays As New Collection
        ''' <summary>
        ''' Indexes msAmodStacking. The default LoadOriginToTCF writes "Stacking OTT_LDDISP".
        ''' </summary>
        Public Stacking As AmodStacking = AmodStacking.LoadOriginToTCF
        ''' <summary>
        ''' A new queue writes "cap 2147483647" until a finite default is set.
        ''' </summary>
        Private miDefaultCapacity As Integer = INFINITE
        ''' <summary>
        ''' At least 1. A count of 1 makes Definition write both the count and every display index
        ''' as 0.
        ''' </summary>
        Private miNumber As Integer = 1

        Public Property DefaultCapacity() As Integer
            Get
                DefaultCapacity = miDefaultCapacity
            End Get
            Set(ByVal Value As Integer)
                If Value >= 0 Then
                    miDefaultCapacity = Value
                ElseIf Value = -1 Then
                    miDefaultCapacity = INFINITE
                Else
                    Err.Raise(mINVALID_VALUE)
                End If
            End Set
        End Property
        ''' <summary>
        ''' This is the default property, so queue(3) = 10 sets the override for unit 3.
        ''' </summary>
        Default Property Capacity(ByVal Index As Integer) As Integer
            Get
                Dim Current As ItemCapacity

                If Index <= miNumber And Index >= 1 Then
                    For Each Current In Capacities
                        If Current.Index = Index Then
                            Return Current.Capacity
                        End If
                    Next
                    ' The index is in range but has no override. The getter does not fall back to
                    ' DefaultCapacity.
                    Err.Raise(mINVALID_NOTDEFINED)
                Else
                    Err.Raise(mINVALID_INDEX)
                End If
            End Get
            Set(ByVal Value As Integer)
                Dim item As ItemCapacity
                Dim bFound As Boolean

                If Index <= miNumber And Index >= 1 Then
                    For Each item In Capacities
                        If item.Index = Index Then
                            item.Capacity = Value
                            bFound = True
                            Exit For
                        End If
                    Next
                    If (Not bFound) Then
                        item = New ItemCapacity
                        item.Index = Index
                        item.Capacity = Value
                        Capacities.Add(item)
                    End If


                Else
                    Err.Raise(mINVALID_INDEX)

                End If
            End Set
        End Property

        ''' <summary>
        ''' This is not the default property here, unlike in Resource and Label. The getter rejects
        ''' index 0, although SetDisplay can store a display at 0.
        ''' </summary>
        Property Display(ByVal Index As Integer) As ItemDisplay
            Get
                ' Indexes 1..Number are accepted. Anything else raises before the search.
                If Index <= 0 Or Index > miNumber Then
                    Err.Raise(mINVALID_INDEX)
                End If

                Dim Current As ItemDisplay
                Dim bFound As Boolean

                For Each Current In Displays
                    If Current.Index = Index Then
                        Display = Current
                        bFound = True
                        Exit For
                    End If
                Next

                ' No stored display carries this index.
                If (Not bFound) Then
                    Err.Raise(mINVALID_NOTDEFINED)
                End If
            End Get
            Set(ByVal Value As ItemDisplay)
                Dim Item As ItemDisplay
                Dim bFound As Boolean
                Dim i As Integer

                ' The setter takes 1..Number only, so it cannot place a display at index 0 either.
                If Index <= miNumber And Index >= 1 Then
                    For Each Item In Displays
                        i = i + 1
                        If Item.Index = Index Then
                            ' The given display takes the place of the one found.
                            Value.Index = Index
                            ' Inserting after position i and then removing position i swaps Value
                            ' into the old display's place.
                            Displays.Add(Value, , , i)
                            Displays.Remove(i)
                            bFound = True
                            Exit For
                        End If
                    Next
                    ' No match, so Value is retagged with this index and appended.
                    If (Not bFound) Then
                        Item = Value
                        Item.Index = Index
                        Displays.Add(Item)
                    End If


                Else
                    Err.Raise(mINVALID_INDEX)

                End If
            End Set
        End Property

        ''' <summary>
        ''' Nothing arrays get the same defaults as Resource.SetDisplay, but this range check also
        ''' accepts index 0.
        ''' </summary>
        Sub SetDisplay(ByVal Index As Integer, _
                      ByVal InsertPoint() As Double, _
                      ByVal Scale() As Double, _
                      ByVal Rotate() As Double, _
                      Optional ByVal Color As AmodColors = AmodColors.GREEN, _
                      Optional ByVal [Default] As Boolean = True, _
                      Optional ByVal data As Object = Nothing)

            Dim Item As ItemDisplay
            Dim bFound As Boolean

            If Rotate Is Nothing Then
                Rotate = New Double() {0, 0, 0}
            End If

            If InsertPoint Is Nothing Then
                InsertPoint = New Double() {0, 0, 0}
            End If

            If Scale Is Nothing Then
                Scale = New Double() {1, 1, 1}
            End If


            If Index <= miNumber And Index >= 0 Then
                For Each Item In Displays
                    If Item.Index = Index Then
                        bFound = True
                        Exit For
                    End If
                Next

                ' Item is the matching display, or a new one appended with this index, ready to be
                ' filled in below.
                If (Not bFound) Then
                    Item = New ItemDisplay
                    Item.Index = Index
                    Displays.Add(Item)
                End If

                ' The same assignments serve both cases. The data argument is not stored for
                ' queues.
                Item.InsertPoint = InsertPoint
                Item.Rotate = Rotate
                Item.Scale = Scale
                Item.color = Color
                Item.Default = [Default]

            Else
                Err.Raise(mINVALID_INDEX)

            End If

        End Sub

        ''' <summary>
        ''' Lowering the count prunes the capacity overrides and the displays for units above it.
        ''' </summary>
        Public Property Number() As Integer
            Get
                Number = miNumber
            End Get
            Set(ByVal Value As Integer)
                Dim i As Integer
                Dim item As ItemCapacity
                Dim item2 As ItemDisplay
                ' Queues need at least one unit.
                If Value >= 1 Then
                    miNumber = Value
                    i = 0
                    ' The same position-tracking scheme as Resource.Number: i steps back after
                    ' each removal.
                    For Each item In Capacities
                        i = i + 1
                        If item.Index > Value Then
                            Capacities.Remove(i)
                            i = i - 1
                        End If
                    Next
                    ' Reset so that the display loop starts counting positions from 1 again.
                    i = 0
                    ' Displays tagged with an index above the new count are dropped.
                    For Each item2 In Displays
                        i = i + 1
                        If item2.Index > Value Then
                            Displays.Remove(i)
                            i = i - 1
                        End If
                    Next
                Else
                    Err.Raise(mINVALID_VALUE)

                End If
            End Set
        End Property

        Public ReadOnly Property Definition() As String
            Get
                Dim result As String
                ' Holds the count written on the QUEUE line, and later each display's index.
                Dim iValue As Integer

                ' A single queue writes 0 as its count and as its display index. Other counts are
                ' written unchanged. Example: Number 1 writes "QUEUE name Q 0", and Number 4
                ' writes "QUEUE name Q 4".
                If miNumber = 1 Then
                    iValue = 0
                Else
                    iValue = miNumber
                End If
                Dim Current As ItemCapacity
                Dim Current2 As ItemDisplay
                ' Example: Add("Q") writes "QUEUE name Q 0 cap 2147483647".
                result = "QUEUE name " & Name & " " & iValue & " cap " & DefaultCapacity & vbNewLine

                ' Each override is written on its own line indented by two tabs, in the order
                ' added.
                For Each Current In Capacities
                    result = result & vbTab & vbTab & "cap " & Current.Index & " " & _
                    Current.Capacity & vbNewLine

                Next
                ' Displays is created with the object, so this only matters if a caller has
                ' replaced it with Nothing.
                If (Displays Is Nothing) = False Then
                    For Each Current2 In Displays
                        ' Only Default displays are written. The block differs from Resource's in
                        ' its "4 4 0 1 1 none" style line and its "310 1" color section, which
                        ' ends " 0 1 0 none".
                        If Current2.Default Then
                            If miNumber = 1 Then
                                iValue = 0
                            Else
                                iValue = Current2.Index
                            End If

                            ' The stacking keyword comes from msAmodStacking indexed by the
                            ' Stacking enum, so the two must keep the same order.
                            result = result & "dis " & iValue & " Stacking " & _
                                msAmodStacking(Stacking) & _
                                " UserDef picture" & vbNewLine & _
                                "700 53" & vbNewLine & "4 4 0 1 1 none" & vbNewLine & Current2.InsertPoint(0) & _
                                vbTab & Current2.InsertPoint(1) & vbTab & _
                                Current2.InsertPoint(2) & vbNewLine & "0" & vbTab & _
                                Current2.Rotate(0) & vbTab & Current2.Rotate(1) & vbTab & _
                                Current2.Rotate(2) & vbNewLine & vbTab & Current2.Scale(0) & _
                                vbTab & Current2.Scale(1) & vbTab & Current2.Scale(2) & _
                                vbNewLine & "1" & vbNewLine & "310 1" & vbNewLine & _
                                 CInt(Current2.color) & " " & CInt(Current2.color) & _
                                " 0 1 0 none" & vbNewLine & "1 1 1 1 1 0 0" & vbNewLine & _
                                 "end" & vbNewLine

                        End If

                    Next
                End If
                Definition = result
            End Get
        End Property

    End Class

    Public Class QueueCollection
        Implements System.Collections.IEnumerable

        Private mcol As Collection

        Sub New()
            mcol = New Collection
        End Sub

        Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            GetEnumerator = mcol.GetEnumerator
        End Function

        ''' <summary>
        ''' Returns the object that was passed in, after the ordinal duplicate-name scan.
        ''' </summary>
        Function Add(ByVal Queue As Queue) As Queue
            Dim Current As Queue
            Dim NewName As String

            NewName = Queue.Name

            For Each Current In mcol
                If (NewName.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            mcol.Add(Queue, NewName)
            ' The caller's instance is the one stored, so later changes appear in the file.
            Return Queue
        End Function

        ''' <summary>
        ''' Number must be at least 1, and DefaultCapacity -1 means infinite.
        ''' </summary>
        Function Add(ByVal Name As String, _
                      Optional ByVal Number As Integer = 1, _
                      Optional ByVal DefaultCapacity As Integer = -1) As Queue
            Dim Current As Queue
            Dim NewQueue As Queue

            For Each Current In mcol
                If (Name.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            ' Checked before the Queue is created.
            If Number <= 0 Then
                Err.Raise(mINVALID_VALUE)
            End If

            NewQueue = New Queue
            NewQueue.Name = Name
            ' The count is already known to be at least 1 here, so this setter cannot raise.
            NewQueue.Number = Number

            ' A capacity below -1 raises before the queue is stored.
            If DefaultCapacity < -1 Then
                Err.Raise(mINVALID_VALUE)
            ElseIf DefaultCapacity = -1 Then
                NewQueue.DefaultCapacity = INFINITE
            Else
                NewQueue.DefaultCapacity = DefaultCapacity
            End If

            ' Keyed by the name passed in.
            mcol.Add(NewQueue, Name)
            Add = NewQueue
        End Function

        Sub Remove(ByVal Index As Integer)
            If Index > mcol.Count Or Index < 1 Then
                Err.Raise(mINVALID_INDEX)
            Else
                mcol.Remove(Index)
            End If
        End Sub

        Sub Remove(ByVal key As String)
            mcol.Remove(key)
        End Sub

        Default ReadOnly Property Item(ByVal Index As Integer) As Queue
            Get
                Item = mcol.Item(Index)
            End Get

        End Property

        Default ReadOnly Property Item(ByVal [object] As Queue) As Queue
            Get
                Item = mcol.Item([object])
            End Get

        End Property

    End Class

    ''' <summary>
    ''' One LABEL line plus a text picture block for each default display.
    ''' </summary>
    Public Class Label
        ''' <summary>
        ''' Written after "LABEL name". The collection stores labels without keys, so this is not a
        ''' lookup key.
        ''' </summary>
        Public Name As String
        ''' <summary>
        ''' Unkeyed ItemDisplay entries. Each entry's data can override the label Text.
        ''' </summary>
        Public Displays As New Collection
        ''' <summary>
        ''' Written as a number before " 17". The default writes 144.
        ''' </summary>
        Public TextStyle As AmodTextStyle = AmodTextStyle.UnRotateNormal
        ''' <summary>
        ''' At least 1. A count of 1 writes every display as "dis 0".
        ''' </summary>
        Private miNumber As Integer = 1
        ''' <summary>
        ''' Kept within 1..7 by the setter and written after the color pair.
        ''' </summary>
        Private miLineWidth As Integer = 1
        ''' <summary>
        ''' The fallback text for any display whose data is Nothing.
        ''' </summary>
        Private msText As String

        Public Property Number() As Integer
            Get
                Number = miNumber
            End Get
            Set(ByVal Value As Integer)
                Dim i As Integer
                Dim Item As ItemDisplay
                ' Counts below 1 raise. Lowering the count drops the displays above it.
                If Value >= 1 Then
                    miNumber = Value
                    i = 0
                    ' i follows positions as in the other Number setters, stepping back after each
                    ' removal.
                    For Each Item In Displays
                        i = i + 1
                        If Item.Index > Value Then
                            Displays.Remove(i)
                            i = i - 1
                        End If
                    Next

                Else
                    Err.Raise(mINVALID_VALUE)

                End If
            End Set
        End Property
        ''' <summary>
        ''' This is the default property, so label(1) reads the display stored for unit 1.
        ''' </summary>
        Default Property Display(ByVal Index As Integer) As ItemDisplay
            Get

                If Index < 1 Or Index > miNumber Then
                    Err.Raise(mINVALID_INDEX)
                End If

                Dim Current As ItemDisplay
                Dim bFound As Boolean

                For Each Current In Displays
                    If Current.Index = Index Then
                        Display = Current
                        bFound = True
                        Exit For
                    End If
                Next

                If (Not bFound) Then
                    Err.Raise(mINVALID_NOTDEFINED)
                End If
            End Get
            Set(ByVal Value As ItemDisplay)
                Dim Item As ItemDisplay
                Dim bFound As Boolean
                Dim i As Integer

                ' This setter accepts index 0, but the getter and SetDisplay both start at 1.
                If Index <= miNumber And Index >= 0 Then
                    For Each Item In Displays
                        i = i + 1
                        If Item.Index = Index Then
                            ' The given display takes the place of the one found.
                            Value.Index = Index
                            ' Inserting after i and removing i leaves Value in the old display's
                            ' position.
                            Displays.Add(Value, , , i)
                            Displays.Remove(i)
                            bFound = True
                            Exit For
                        End If
                    Next
                    If (Not bFound) Then
                        Item = Value
                        Item.Index = Index
                        Displays.Add(Item)
                    End If
                Else
                    Err.Raise(mINVALID_INDEX)

                End If
            End Set
        End Property

        Public Sub SetDisplay(ByVal Index As Integer, _
                             ByVal InsertPoint() As Double, _
                             ByVal Scale() As Double, _
                             ByVal Rotate() As Double, _
                             Optional ByVal Color As AmodColors = AmodColors.GREEN, _
                             Optional ByVal text As Object = Nothing, _
                             Optional ByVal [Default] As Boolean = True)

            Dim Item As ItemDisplay
            Dim bFound As Boolean

            If Rotate Is Nothing Then
                Rotate = New Double() {0, 0, 0}
            End If

            If InsertPoint Is Nothing Then
                InsertPoint = New Double() {0, 0, 0}
            End If

            If Scale Is Nothing Then
                Scale = New Double() {1, 1, 1}
            End If


            ' The range is 1..Number, so index 0 can only be filled through the Display setter.
            If Index <= miNumber And Index >= 1 Then
                For Each Item In Displays
                    If Item.Index = Index Then
                        bFound = True
                        Exit For
                    End If
                Next

                If (Not bFound) Then
                    Item = New ItemDisplay
                    Item.Index = Index
                    Displays.Add(Item)
                End If

                Item.InsertPoint = InsertPoint
                Item.Rotate = Rotate
                Item.Scale = Scale
                Item.color = Color
                Item.Default = [Default]
                ' The text argument becomes the display's data, which Definition prefers over the
                ' label Text.
                Item.data = text

            Else
                Err.Raise(mINVALID_INDEX)

            End If
        End Sub

        ''' <summary>
        ''' Shared by every display that has no data of its own.
        ''' </summary>
        Public Property Text() As String
            Get
                Text = msText
            End Get
            Set(ByVal Value As String)
                msText = Value
            End Set
        End Property
        ''' <summary>
        ''' The stored value is always in 1..7, whatever was assigned.
        ''' </summary>
        Public Property LineWidth() As Integer
            Get
                LineWidth = miLineWidth
            End Get
            Set(ByVal Value As Integer)
                ' Out-of-range widths are clamped rather than rejected. Example: 0 becomes 1 and 9
                ' becomes 7.
                miLineWidth = Value
                If miLineWidth < 1 Then
                    miLineWidth = 1
                ElseIf miLineWidth > 7 Then
                    miLineWidth = 7
                End If
            End Set
        End Property
        Public ReadOnly Property Definition() As String
            Get
                Dim result As String
                ' Holds the display index written after "dis": 0 when the label has one unit, the
                ' display's own Index otherwise.
                Dim totalqueueunits As Integer
                Dim Current2 As ItemDisplay
                ' The text line for the current display, from its data or from the label Text.
                Dim realValue As String
                ' The LABEL line writes Number unchanged, but a single-label display is written as
                ' "dis 0".
                result = "LABEL name " & Name & " " & Number & vbNewLine

                If (Displays Is Nothing) = False Then
                    For Each Current2 In Displays
                        ' Displays with Default False are skipped entirely.
                        If Current2.Default Then
                            If miNumber = 1 Then
                                totalqueueunits = 0
                            Else
                                totalqueueunits = Current2.Index
                            End If

                            ' Per-display data, set through SetDisplay's text argument, overrides
                            ' the label's Text for that display.
                            If Current2.data Is Nothing Then
                                ' Example: Text "Dock A" with no per-display data writes "Dock A"
                                ' as the text line.
                                realValue = msText
                            Else
                                realValue = Current2.data
                            End If

                            ' Example: a BLUE display with line width 2 and style World writes
                            ' "140 17", then "4 4 0 2 1 Label", then the text and "end".
                            result = result & "dis " & totalqueueunits & _
                                " UserDef picture" & vbNewLine & "700 5" & vbNewLine & _
                                "4 4 0 1 1 none" & vbNewLine & Current2.InsertPoint(0) & _
                                vbTab & Current2.InsertPoint(1) & vbTab & _
                                Current2.InsertPoint(2) & vbNewLine & "0" & vbTab & _
                                Current2.Rotate(0) & vbTab & Current2.Rotate(1) & vbTab & _
                                Current2.Rotate(2) & vbNewLine & vbTab & Current2.Scale(0) & _
                                vbTab & Current2.Scale(1) & vbTab & Current2.Scale(2) & _
                                vbNewLine & "1" & vbNewLine & _
                                CInt(TextStyle) & " 17" & vbNewLine & CInt(Current2.color) & " " & _
                                 CInt(Current2.color) & " 0 " & miLineWidth & " 1 Label" & _
                                vbNewLine & realValue & vbNewLine & "end" & vbNewLine
                        End If

                    Next
                End If

                Definition = result
            End Get
        End Property

    End Class

    Public Class LabelCollection
        Implements System.Collections.IEnumerable

        Private mcol As Collection

        Sub New()
            mcol = New Collection
        End Sub

        Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            GetEnumerator = mcol.GetEnumerator
        End Function

        ''' <summary>
        ''' Checks duplicates with the ordinal Equals scan. There is no key to back it up.
        ''' </summary>
        Function Add(ByVal Label As Label) As Label
            Dim Current As Label
            Dim NewName As String

            NewName = Label.Name

            For Each Current In mcol
                If (NewName.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            ' Labels are stored without a key. Duplicate names are caught only by the loop above,
            ' and the collection cannot be searched by name.
            mcol.Add(Label, Nothing)
            Add = Label
        End Function

        ''' <summary>
        ''' A label with no display and no text. Its definition is just the LABEL line until
        ''' displays are added.
        ''' </summary>
        Function Add(ByVal Name As String, _
                     Optional ByVal Number As Integer = 1) As Label
            Dim Current As Label
            Dim NewLabel As Label

            For Each Current In mcol
                If (Name.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            ' Labels need at least one unit.
            If Number < 1 Then
                Err.Raise(mINVALID_VALUE)
            End If

            NewLabel = New Label
            NewLabel.Name = Name
            ' The count was already checked, so this setter cannot raise.
            NewLabel.Number = Number

            mcol.Add(NewLabel, Nothing)
            Add = NewLabel

        End Function

        ''' <summary>
        ''' Builds a label with one default display at index Number, scale 1 and no rotation.
        ''' </summary>
        Function Add(ByVal Name As String, _
              ByVal Number As Integer, _
              ByVal Text As String, _
              ByVal adInsertPoint() As Double, _
              Optional ByVal Color As AmodColors = AmodColors.BLUE, _
              Optional ByVal TextStyle As AmodTextStyle = AmodTextStyle.World, _
              Optional ByVal LineWidth As Integer = 1) As Label

            Dim Current As Label
            Dim NewLabel As Label

            For Each Current In mcol
                If (Name.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            If Number < 1 Then
                Err.Raise(mINVALID_VALUE)
            End If

            NewLabel = New Label
            NewLabel.Name = Name
            NewLabel.Number = Number
            ' Stored as the fallback text for the one display created below.
            NewLabel.Text = Text
            ' Out-of-range widths are clamped by the setter, not rejected.
            NewLabel.LineWidth = LineWidth
            ' The default World style writes 140 on the style line.
            NewLabel.TextStyle = TextStyle
            ' The display is placed at index Number, the highest valid index. Its text data is
            ' left as Nothing, so Definition falls back to Text. A label with Number 1 is written
            ' as "dis 0".
            NewLabel.SetDisplay(Number, _
                                adInsertPoint, _
                                New Double() {1, 1, 1}, _
                                New Double() {0, 0, 0}, _
                                Color)


            ' Stored without a key, like the other Add overloads.
            mcol.Add(NewLabel, Nothing)
            Add = NewLabel
        End Function

        Sub Remove(ByVal Index As Integer)
            If Index > mcol.Count Or Index < 1 Then
                Err.Raise(mINVALID_INDEX)
            Else
                mcol.Remove(Index)
            End If
        End Sub

        Sub Remove(ByVal key As String)
            mcol.Remove(key)
        End Sub

        Default ReadOnly Property Item(ByVal Index As Integer) As Label
            Get
                ' No Try here, so a bad position raises the Collection's error.
                Item = mcol.Item(Index)
            End Get

        End Property

        Default ReadOnly Property Item(ByVal [object] As Queue) As Label
            Get
                Item = mcol.Item([object])
            End Get

        End Property
    End Class

    ''' <summary>
    ''' The dimension rules and the dimension count written match Variable.
    ''' </summary>
    Public Class Attribute
        ''' <summary>
        ''' Written after "ATT name" and used as the collection key. ORDER lines also write it after
        ''' LDATT.
        ''' </summary>
        Public Name As String
        ''' <summary>
        ''' Selects the type text. Userdefined switches to the UserDefined string.
        ''' </summary>
        Public Type As AmodTypes
        Private miDimension1 As Integer = 1
        Private miDimension2 As Integer = 0
        Private miDimension3 As Integer = 0
        Private miDimension4 As Integer = 0
        ''' <summary>
        ''' Read only when Type is Userdefined.
        ''' </summary>
        Public UserDefined As String

        Public Property Dimension1() As Integer
            Get
                Dimension1 = miDimension1
            End Get
            Set(ByVal value As Integer)
                ' The same rule as Variable.Dimension1: values below 1 raise.
                If (value > 0) Then
                    miDimension1 = value
                Else
                    Err.Raise(mINVALID_VALUE)
                End If
            End Set
        End Property
        Public Property Dimension2() As Integer
            Get
                Dimension2 = miDimension2
            End Get
            Set(ByVal value As Integer)
                ' Zero is always accepted, even while Dimension3 is set, and Definition catches
                ' the shape that results.
                If (value >= 0) Then
                    miDimension2 = value
                Else
                    Err.Raise(mINVALID_VALUE)
                End If
            End Set
        End Property
        Public Property Dimension3() As Integer
            Get
                Dimension3 = miDimension3
            End Get
            Set(ByVal value As Integer)
                ' The same chain rule applies as for Variable. A non-zero Dimension3 needs a
                ' non-zero Dimension2, and a non-zero Dimension4 needs a non-zero Dimension3, so
                ' assign them in order.
                If (value > 0 And miDimension2 > 0) Or value = 0 Then
                    miDimension3 = value
                Else
                    Err.Raise(mINVALID_VALUE)
                End If
            End Set
        End Property
        Public Property Dimension4() As Integer
            Get
                Dimension4 = miDimension4
            End Get
            Set(ByVal value As Integer)
                ' Needs a non-zero Dimension3 when assigned. Zero always passes.
                If (value > 0 And miDimension3 > 0) Or value = 0 Then
                    miDimension4 = value
                Else
                    Err.Raise(mINVALID_VALUE)
                End If
            End Set
        End Property

        Public ReadOnly Property Definition() As String
            Get
                Dim iDimension As Integer = 0
                ' The same write-time recheck as Variable. Clearing Dimension2 after Dimension3
                ' was set raises mINVALID_DIMENSIONS here.
                If miDimension1 <= 0 Then
                    Err.Raise(mINVALID_DIMENSIONS)
                ElseIf miDimension1 <= 0 And miDimension2 > 0 Then
                    Err.Raise(mINVALID_DIMENSIONS)
                ElseIf (miDimension1 <= 0 Or miDimension2 <= 0) And miDimension3 > 0 Then
                    Err.Raise(mINVALID_DIMENSIONS)
                ElseIf (miDimension1 <= 0 Or miDimension2 <= 0 Or miDimension3 <= 0) And _
                  miDimension4 > 0 Then
                    Err.Raise(mINVALID_DIMENSIONS)
                End If

                ' Starts empty here, so the scalar case joins an empty string.
                Dim sDim As String = ""
                If miDimension2 > 0 Then
                    iDimension = 2
                    sDim = " " & miDimension1 & " " & miDimension2
                End If
                If miDimension3 > 0 Then
                    iDimension = 3
                    sDim = " " & miDimension1 & " " & miDimension2 & " " & miDimension3

                End If
                If miDimension4 > 0 Then
                    iDimension = 4
                    sDim = " " & miDimension1 & " " & miDimension2 & " " & miDimension3 & " " & miDimension4
                End If


                ' Example: dimensions 5, 0, 0, 0 write the count 1 followed by " 5".
                If miDimension1 > 1 And (iDimension = 0) Then
                    iDimension = 1
                    sDim = " " & miDimension1
                End If

                ' The attribute chooses its type text by the Type enum. Variable chooses by
                ' whether a user type string is present.
                If Type = AmodTypes.Userdefined Then
                    ' Example: Type Userdefined with UserDefined "Part" and Dimension1 3 writes
                    ' "ATT name A 1 3 type Part".
                    Definition = "ATT name " & Name & " " & iDimension & sDim & " type " & UserDefined & vbNewLine


                Else
                    ' Example: a scalar Integer attribute A writes "ATT name A 0 type Integer".
                    Definition = "ATT name " & Name & " " & iDimension & sDim & " type " & msAmodTypes(Type) & vbNewLine


                End If

            End Get

        End Property
    End Class

    Public Class AttributeCollection
        Implements System.Collections.IEnumerable

        Private mcol As Collection

        Sub New()
            mcol = New Collection
        End Sub

        Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            GetEnumerator = mcol.GetEnumerator
        End Function
        ''' <summary>
        ''' Returns the object that was passed in, after checking that no stored attribute has its
        ''' name.
        ''' </summary>
        Function Add(ByVal Attribute As Attribute) As Attribute
            Dim Current As Attribute
            Dim NewName As String

            NewName = Attribute.Name

            For Each Current In mcol
                If (NewName.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            mcol.Add(Attribute, NewName)
            Add = Attribute
        End Function

        ''' <summary>
        ''' The UserDefined string is used only when Type is Userdefined.
        ''' </summary>
        Function Add(ByVal Name As String, _
                      Optional ByVal Type As AmodTypes = AmodTypes.[Integer], _
                      Optional ByVal Dimension1 As Integer = 1, _
                      Optional ByVal Dimension2 As Integer = 0, _
                      Optional ByVal Dimension3 As Integer = 0, _
                      Optional ByVal Dimension4 As Integer = 0, _
                      Optional ByVal UserDefined As String = Nothing) As Attribute
            Dim Current As Attribute
            Dim NewAttribute As Attribute

            For Each Current In mcol
                If (Name.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            NewAttribute = New Attribute
            NewAttribute.Name = Name
            NewAttribute.Type = Type
            ' The dimensions pass through the setters in order 1 to 4, so a bad value raises
            ' before the attribute is stored.
            NewAttribute.Dimension1 = Dimension1
            NewAttribute.Dimension2 = Dimension2
            NewAttribute.Dimension3 = Dimension3
            NewAttribute.Dimension4 = Dimension4
            ' Stored whatever Type is. Definition reads it only for Userdefined.
            NewAttribute.UserDefined = UserDefined

            ' Keyed by name, which is what the string Item lookup below relies on.
            mcol.Add(NewAttribute, Name)
            Add = NewAttribute
        End Function

        Sub Remove(ByVal Index As Integer)
            If Index > mcol.Count Or Index < 1 Then
                Err.Raise(mINVALID_INDEX)
            Else
                mcol.Remove(Index)
            End If
        End Sub

        Sub Remove(ByVal key As String)
            mcol.Remove(key)
        End Sub

        Default ReadOnly Property Item(ByVal Index As Integer) As Attribute
            Get
                Item = mcol.Item(Index)
            End Get

        End Property

        Default ReadOnly Property Item(ByVal [object] As Attribute) As Attribute
            Get
                Item = mcol.Item([object])
            End Get

        End Property
        ''' <summary>
        ''' Lookup by name. An unknown name raises the Collection's error, unlike ProcessCollection,
        ''' which returns Nothing.
        ''' </summary>
        Default ReadOnly Property Item(ByVal name As String) As Attribute
            Get
                Item = mcol.Item(name)
            End Get

        End Property
    End Class

    Public Class [Function]
        ''' <summary>
        ''' Written after "FUNC name" and used as the collection key.
        ''' </summary>
        Public Name As String
        ''' <summary>
        ''' The return type. It indexes msAmodTypes unless it is Userdefined.
        ''' </summary>
        Public Type As AmodTypes
        ''' <summary>
        ''' Each Function gets its own parameter collection. The insertion order is the PARAM order
        ''' on the FUNC line.
        ''' </summary>
        Public Arguements As New ArguementCollection()
        ''' <summary>
        ''' Written as the return type only when Type is Userdefined.
        ''' </summary>
        Public UserDefinedType As String
        ''' <summary>
        ''' One parameter: a name and either an AmodTypes value or a user type name.
        ''' </summary>
        Public Class Arguement
            Public Name As String
            ''' <summary>
            ''' Userdefined here makes the PARAM clause use UserDefinedType.
            ''' </summary>
            Public Type As AmodTypes
            ''' <summary>
            ''' Read only when the parameter's Type is Userdefined.
            ''' </summary>
            Public UserDefinedType As String
        End Class

        ''' <summary>
        ''' Keyed by parameter name, so two parameters of one function cannot share a name.
        ''' </summary>
        Public Class ArguementCollection
            Implements System.Collections.IEnumerable

            Private mcol As Collection

            Sub New()
                mcol = New Collection
            End Sub

            Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
                GetEnumerator = mcol.GetEnumerator
            End Function
            ''' <summary>
            ''' Adds a caller-built parameter after the ordinal duplicate-name scan.
            ''' </summary>
            Function Add(ByVal Arguement As Arguement) As Arguement
                Dim Current As Arguement
                Dim NewName As String

                NewName = Arguement.Name

                For Each Current In mcol
                    If (NewName.Equals(Current.Name)) Then
                        Err.Raise(mINVALID_NAME)
                    End If
                Next

                mcol.Add(Arguement, NewName)
                Add = Arguement
            End Function

            ''' <summary>
            ''' The default type is Integer. The UserDefinedType string matters only when Type is
            ''' Userdefined.
            ''' </summary>
            Function Add(ByVal Name As String, _
                          Optional ByVal Type As AmodTypes = AmodTypes.[Integer], _
                          Optional ByVal UserDefinedType As String = Nothing) As Arguement
                Dim Current As Arguement
                Dim NewAttribute As Arguement

                For Each Current In mcol
                    If (Name.Equals(Current.Name)) Then
                        Err.Raise(mINVALID_NAME)
                    End If
                Next

                NewAttribute = New Arguement
                NewAttribute.Name = Name
                NewAttribute.Type = Type
                NewAttribute.UserDefinedType = UserDefinedType

                ' Keyed by the parameter name.
                mcol.Add(NewAttribute, Name)
                Add = NewAttribute
            End Function

            Sub Remove(ByVal Index As Integer)
                If Index > mcol.Count Or Index < 1 Then
                    Err.Raise(mINVALID_INDEX)
                Else
                    mcol.Remove(Index)
                End If
            End Sub

            Sub Remove(ByVal key As String)
                mcol.Remove(key)
            End Sub
            Default ReadOnly Property Item(ByVal Index As Integer) As Arguement
                Get
                    Item = mcol.Item(Index)
                End Get

            End Property
            Default ReadOnly Property Item(ByVal [object] As Arguement) As Arguement
                Get
                    Item = mcol.Item([object])
                End Get

            End Property

        End Class
        Public ReadOnly Property Definition() As String
            Get
                Dim Current As Arguement
                ' Starts as Nothing. A function with no parameters adds nothing to the FUNC line.
                Dim sArguements As String
                ' Parameters are appended to the FUNC line in insertion order, each with its own
                ' "PARAM name ... type ..." clause. Example: "FUNC name f type Real PARAM name a
                ' type Integer".
                If (Arguements Is Nothing = False) Then
                    For Each Current In Arguements
                        ' The same Userdefined rule as the return type, applied to each parameter.
                        If Current.Type = AmodTypes.Userdefined Then
                            sArguements = sArguements & " PARAM name " & Current.Name & " type " & _
                                          Current.UserDefinedType
                        Else
                            sArguements = sArguements & " PARAM name " & Current.Name & " type " & _
                                          msAmodTypes(Current.Type)
                        End If
                    Next
                End If

                ' A Userdefined return type writes UserDefinedType. Any other type is looked up in
                ' msAmodTypes.
                If Type = AmodTypes.Userdefined Then
                    ' Example: Type Userdefined with UserDefinedType "LoadList" and no parameters
                    ' writes "FUNC name f type LoadList".
                    Definition = "FUNC name " & Name & " type " & UserDefinedType & sArguements & vbNewLine

                Else

                    ' Example: Type Integer with one Real parameter x writes "FUNC name f type
                    ' Integer PARAM name x type Real".
                    Definition = "FUNC name " & Name & " type " & msAmodTypes(Type) & sArguements & vbNewLine

                End If

            End Get

        End Property


    End Class

    Public Class FunctionCollection
        Implements System.Collections.IEnumerable

        Private mcol As Collection

        Sub New()
            mcol = New Collection
        End Sub

        Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            GetEnumerator = mcol.GetEnumerator
        End Function
        ''' <summary>
        ''' Returns the object that was passed in, after checking that no stored function has its
        ''' name.
        ''' </summary>
        Function Add(ByVal [Function] As [Function]) As [Function]
            Dim Current As [Function]
            Dim NewName As String

            NewName = [Function].Name

            For Each Current In mcol
                If (NewName.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            mcol.Add([Function], NewName)
            Add = [Function]
        End Function

        ''' <summary>
        ''' The return type defaults to Integer. Parameters are added afterwards through the
        ''' returned object's Arguements.
        ''' </summary>
        Function Add(ByVal Name As String, _
                    Optional ByVal Type As AmodTypes = AmodTypes.[Integer], _
                    Optional ByVal UserDefinedType As String = Nothing) As [Function]
            Dim Current As [Function]
            Dim NewName As String
            Dim NewFunction As [Function]
            NewName = Name

            For Each Current In mcol
                If (Name.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            NewFunction = New [Function]
            NewFunction.Name = Name
            NewFunction.Type = Type
            ' Stored whatever Type is. Definition reads it only for Userdefined.
            NewFunction.UserDefinedType = UserDefinedType

            mcol.Add(NewFunction, NewName)
            Add = NewFunction
        End Function

        Sub Remove(ByVal Index As Integer)
            If Index > mcol.Count Or Index < 1 Then
                Err.Raise(mINVALID_INDEX)
            Else
                mcol.Remove(Index)
            End If
        End Sub

        Sub Remove(ByVal key As String)
            mcol.Remove(key)
        End Sub
        ''' <summary>
        ''' No Try here, so a bad position raises the Collection's error.
        ''' </summary>
        Default ReadOnly Property Item(ByVal Index As Integer) As [Function]
            Get
                Item = mcol.Item(Index)
            End Get

        End Property
        Default ReadOnly Property Item(ByVal [object] As [Function]) As [Function]
            Get
                Item = mcol.Item([object])
            End Get

        End Property

    End Class

    Public Class SourceFileCollection
        Implements System.Collections.IEnumerable

        Private mcol As Collection

        Sub New()
            mcol = New Collection
        End Sub

        Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            GetEnumerator = mcol.GetEnumerator
        End Function
        ''' <summary>
        ''' Returns the object that was passed in, after the ordinal duplicate-name scan.
        ''' </summary>
        Function Add(ByVal SourceFile As SourceFile) As SourceFile
            Dim Current As SourceFile
            Dim NewName As String

            NewName = SourceFile.Name

            For Each Current In mcol
                If (NewName.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            mcol.Add(SourceFile, NewName)
            Add = SourceFile
        End Function

        ''' <summary>
        ''' The default extension "m" is the one that lets Definition write the model initialization
        ''' wrapper.
        ''' </summary>
        Function Add(ByVal Name As String, _
                      Optional ByVal Extension As String = "m", _
                      Optional ByVal Code As String = Nothing) As SourceFile
            Dim Current As SourceFile
            Dim NewName As String
            Dim NewSourceFile As SourceFile
            NewName = Name

            For Each Current In mcol
                If (Name.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            NewSourceFile = New SourceFile
            NewSourceFile.Name = Name
            NewSourceFile.Extension = Extension
            ' Code may be Nothing, and Definition joins it as an empty string.
            NewSourceFile.Code = Code

            mcol.Add(NewSourceFile, NewName)
            Add = NewSourceFile
        End Function

        Sub Remove(ByVal Index As Integer)
            If Index > mcol.Count Or Index < 1 Then
                Err.Raise(mINVALID_INDEX)
            Else
                mcol.Remove(Index)
            End If
        End Sub


        Sub Remove(ByVal key As String)
            mcol.Remove(key)
        End Sub
        ''' <summary>
        ''' No Try here, so a bad position raises the Collection's error.
        ''' </summary>
        Default ReadOnly Property Item(ByVal Index As Integer) As SourceFile
            Get
                Item = mcol.Item(Index)
            End Get

        End Property
        Default ReadOnly Property Item(ByVal [object] As SourceFile) As SourceFile
            Get
                Item = mcol.Item([object])
            End Get

        End Property

    End Class

    ''' <summary>
    ''' Defaults: index 0, insert point at the origin, unit scale, no rotation, color BLACK (the
    ''' enum's 0 value), and Default True, so the display is written.
    ''' </summary>
    Public Class ItemDisplay
        ''' <summary>
        ''' Stays 0 until an owner's SetDisplay or Display setter assigns a unit index.
        ''' </summary>
        Public Index As Integer = 0
        ''' <summary>
        ''' Declared with upper bound 2, so it holds three zeros: the origin.
        ''' </summary>
        Public InsertPoint(2) As Double
        ''' <summary>
        ''' Three values, all 1, written in the scale line of a picture block.
        ''' </summary>
        Public Scale() As Double = New Double() {1, 1, 1}
        Public Rotate() As Double = New Double() {0, 0, 0}
        ''' <summary>
        ''' Left unassigned, this is 0, which is BLACK in AmodColors.
        ''' </summary>
        Public color As AmodColors
        ''' <summary>
        ''' Resource, Queue and Label write a display only while this is True.
        ''' </summary>
        Public [Default] As Boolean = True
        ''' <summary>
        ''' Used by Label as its per-display text. The other owners do not store it.
        ''' </summary>
        Public data As Object
    End Class

    ''' <summary>
    ''' One capacity override for one unit index of a Resource, Counter or Queue.
    ''' </summary>
    Private Class ItemCapacity
        ''' <summary>
        ''' The unit number this override applies to, in 1..Number of the owner.
        ''' </summary>
        Public Index As Integer
        ''' <summary>
        ''' Written as given in the "cap index value" line.
        ''' </summary>
        Public Capacity As Integer
    End Class

    Public Class SourceFile
        ''' <summary>
        ''' Written before the dot in "name Name.Extension".
        ''' </summary>
        Public Name As String
        ''' <summary>
        ''' "m" selects the model-initialization form of Definition. Any other value writes only the
        ''' header and the code.
        ''' </summary>
        Public Extension As String
        ''' <summary>
        ''' The body written after the header. AddBefore and AddAfter edit it in place.
        ''' </summary>
        Public Code As String
        ''' <summary>
        ''' Applies only when Extension is "m". When False, the initialization text is not written.
        ''' </summary>
        Public ModelInitialization As Boolean = True
        ''' <summary>
        ''' Starts as Nothing. AddAfterModelInitial appends lines, and &amp; treats the Nothing as
        ''' empty.
        ''' </summary>
        Private msModelInitialization As String

        ''' <summary>
        ''' Prepends the text followed by a line break, so repeated calls stack in reverse order of
        ''' calling.
        ''' </summary>
        Public Sub AddBefore(ByVal CodeAdd As String)
            Code = CodeAdd & vbNewLine & Code
        End Sub

        ''' <summary>
        ''' Appends the text plus a line break after the existing Code with no separator before it,
        ''' so Code should already end in a line break.
        ''' </summary>
        Public Sub AddAfter(ByVal CodeAdd As String)
            Code = Code & CodeAdd & vbNewLine
        End Sub

        ''' <summary>
        ''' Accumulates lines for the body of the model initialization function. Definition wraps
        ''' them and adds "return true".
        ''' </summary>
        Public Sub AddAfterModelInitial(ByVal CodeAdd As String)
            msModelInitialization = msModelInitialization & CodeAdd & vbNewLine

        End Sub

        ''' <summary>
        ''' Applies an ordinal, case-sensitive replace to both the code and the initialization text.
        ''' A part that holds Nothing is skipped.
        ''' </summary>
        Public Sub SearchAndReplace(ByVal Search As String, ByVal Replace As String)
            ' Skipped while Code is Nothing, because Replace is an instance method.
            If (Code <> Nothing) Then
                Code = Code.Replace(Search, Replace)

            End If

            ' The initialization text is treated the same way, so both parts stay in step after a
            ' rename.
            If (msModelInitialization <> Nothing) Then
                msModelInitialization = msModelInitialization.Replace(Search, Replace)
            End If

        End Sub

        Public ReadOnly Property Definition() As String
            Get
                ' Only extension "m" can carry the model initialization function, and only while
                ' ModelInitialization is True. Text gathered by AddAfterModelInitial is written
                ' nowhere in any other case.
                If (Extension = "m") Then
                    ' Example: Name "logic" with one AddAfterModelInitial("x = 1") writes
                    ' "SFileBegin", a tab-indented "name logic.m", the begin line, "x = 1", a
                    ' blank line, a tab-indented "return true", "end", the code and "#@!".
                    If ModelInitialization Then
                        Definition = "SFileBegin" & vbNewLine & vbTab & "name " & Name & "." & _
                Extension & vbNewLine & "begin model initialization function " & vbNewLine _
                    & msModelInitialization & vbNewLine & vbTab & "return true" & vbNewLine & "end" _
                    & vbNewLine & Code & vbNewLine & "#@!" & vbNewLine
                    Else
                        ' Extension "m" with ModelInitialization False writes the header, a blank
                        ' line, the code and "#@!".
                        Definition = "SFileBegin" & vbNewLine & vbTab & "name " & Name & "." & _
                 Extension & vbNewLine & vbNewLine _
                     & Code & vbNewLine & "#@!" & vbNewLine
                    End If

                Else
                    ' Other extensions use the same frame: header, blank line, code, then "#@!".
                    Definition = "SFileBegin" & vbNewLine & vbTab & "name " & Name & "." & _
                Extension & vbNewLine & vbNewLine & Code & vbNewLine & "#@!" & vbNewLine
                End If

            End Get
        End Property

    End Class

    ''' <summary>
    ''' One SSET line with a single_state entry for each state.
    ''' </summary>
    Public Class StateSet
        ''' <summary>
        ''' Written after "SSET name", and by each state monitor after "SSET".
        ''' </summary>
        Public Name As String
        ''' <summary>
        ''' Each StateSet owns its own collection. Insertion order is the order of the single_state
        ''' entries.
        ''' </summary>
        Public States As New StateCollection()

        Public ReadOnly Property Definition() As String
            Get
                ' Stays Nothing if a caller replaces States with Nothing, so Definition then gives
                ' no text.
                Dim result As String
                Dim Current As State
                ' States is created with the object, so this test matters only after an outside
                ' assignment.
                If States Is Nothing = False Then
                    ' The first state line continues the SSET line after a tab rather than
                    ' starting a new line. Example: "SSET name S" then a tab then "single_state
                    ' Busy state_def 1 color 1". state_def is the AmodState number and color is
                    ' the AmodColors number.
                    result = "SSET name " & Name
                    For Each Current In States
                        result = result & vbTab & "single_state " & Current.Name & _
                            " state_def " & CInt(Current.DefaultState) & " color " & _
                              CInt(Current.Color) & vbNewLine
                    Next
                End If

                Definition = result
            End Get
        End Property

        ''' <summary>
        ''' One named state, with the color and definition numbers written in its single_state
        ''' entry.
        ''' </summary>
        Public Class State
            ''' <summary>
            ''' Written after "single_state" and used as the key in StateCollection.
            ''' </summary>
            Public Name As String
            ''' <summary>
            ''' Written as its number. NOCOLOR appears as -1.
            ''' </summary>
            Public Color As AmodColors
            ''' <summary>
            ''' Written as its number after state_def. Example: Idle writes 3.
            ''' </summary>
            Public DefaultState As AmodState

        End Class

        ''' <summary>
        ''' Keyed by state name, so one set cannot hold two states with the same name.
        ''' </summary>
        Public Class StateCollection
            Implements System.Collections.IEnumerable

            Private mcol As Collection

            Sub New()
                mcol = New Collection
            End Sub

            Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
                GetEnumerator = mcol.GetEnumerator
            End Function
            ''' <summary>
            ''' Returns the object that was passed in, after the ordinal duplicate-name scan.
            ''' </summary>
            Function Add(ByVal State As State) As State
                Dim Current As State
                Dim NewName As String

                NewName = State.Name

                For Each Current In mcol
                    If (NewName.Equals(Current.Name)) Then
                        Err.Raise(mINVALID_NAME)
                    End If
                Next

                mcol.Add(State, NewName)
                Add = State
            End Function

            ''' <summary>
            ''' With the defaults, the entry reads "state_def 0 color -1".
            ''' </summary>
            Function Add(ByVal Name As String, _
                            Optional ByVal Color As AmodColors = AmodColors.NOCOLOR, _
                            Optional ByVal DefaultState As AmodState = AmodState.UserDefined) As State
                Dim Current As State
                Dim NewState As State

                For Each Current In mcol
                    If (Name.Equals(Current.Name)) Then
                        Err.Raise(mINVALID_NAME)
                    End If
                Next

                NewState = New State
                NewState.Name = Name
                NewState.Color = Color
                NewState.DefaultState = DefaultState

                ' Keyed by the state name.
                mcol.Add(NewState, Name)
                Add = NewState
            End Function

            Sub Remove(ByVal Index As Integer)
                If Index > mcol.Count Or Index < 1 Then
                    Err.Raise(mINVALID_INDEX)
                Else
                    mcol.Remove(Index)
                End If
            End Sub

            Sub Remove(ByVal key As String)
                mcol.Remove(key)
            End Sub

            Default ReadOnly Property Item(ByVal Index As Integer) As State
                Get
                    Item = mcol.Item(Index)
                End Get

            End Property

            Default ReadOnly Property Item(ByVal [object] As State) As State
                Get
                    Item = mcol.Item([object])
                End Get

            End Property

        End Class

    End Class


    ''' <summary>
    ''' Keyed by state set name. Insertion order is the order of the SSET lines.
    ''' </summary>
    Public Class StateSetCollection
        Implements System.Collections.IEnumerable

        Private mcol As Collection
        Sub New()
            mcol = New Collection
        End Sub

        Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            GetEnumerator = mcol.GetEnumerator
        End Function

        ''' <summary>
        ''' Returns the object that was passed in, after the ordinal duplicate-name scan.
        ''' </summary>
        Function Add(ByVal StateSet As StateSet) As StateSet
            Dim Current As StateSet
            Dim NewName As String
            NewName = StateSet.Name

            For Each Current In mcol
                If (NewName.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            mcol.Add(StateSet, NewName)
            Add = StateSet
        End Function

        ''' <summary>
        ''' Creates an empty set. States are added afterwards through the returned object's States.
        ''' </summary>
        Function Add(ByVal Name As String) As StateSet
            Dim Current As StateSet
            Dim NewName As String
            Dim NewStateSet As StateSet
            NewName = Name

            For Each Current In mcol
                If (Name.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            NewStateSet = New StateSet
            ' The name is stored without running ValidateName.
            NewStateSet.Name = Name

            mcol.Add(NewStateSet, NewName)
            Add = NewStateSet
        End Function

        Sub Remove(ByVal Index As Integer)
            If Index > mcol.Count Or Index < 1 Then
                Err.Raise(mINVALID_INDEX)
            Else
                mcol.Remove(Index)
            End If
        End Sub

        Sub Remove(ByVal key As String)
            mcol.Remove(key)
        End Sub

        ''' <summary>
        ''' No Try here, so a bad position raises the Collection's error.
        ''' </summary>
        Default ReadOnly Property Item(ByVal Index As Integer) As StateSet
            Get
                Item = mcol.Item(Index)
            End Get

        End Property

        Default ReadOnly Property Item(ByVal [object] As StateSet) As StateSet
            Get
                Item = mcol.Item([object])
            End Get

        End Property

    End Class

    Public Class StateMonitor
        ''' <summary>
        ''' Nothing selects the resource-derived form in Definition. A name selects the form with a
        ''' Number and no RSRC clause.
        ''' </summary>
        Public Name As String
        ''' <summary>
        ''' Read only when Name is Nothing, for both the generated name and the RSRC clause.
        ''' </summary>
        Public Resource As Resource
        ''' <summary>
        ''' Both Definition branches read StateSet.Name, so this must be set for any monitor.
        ''' </summary>
        Public StateSet As StateSet
        ''' <summary>
        ''' Written only for named monitors. Unnamed ones always write 0.
        ''' </summary>
        Public Number As Integer
        Public ReadOnly Property Definition() As String
            Get
                Dim result As String

                ' A named monitor writes its own Number and leaves Resource out. An unnamed
                ' monitor is named "SM_" plus the resource name, with count 0 and an RSRC clause,
                ' so it needs Resource set. Example: resource Drill and set S give "SMON name
                ' SM_Drill 0 SSET S RSRC Drill".
                If Name <> Nothing Then
                    ' Example: Name "SM1", Number 2 and state set S write "SMON name SM1 2 SSET
                    ' S".
                    result = "SMON name " & Name & " " & Number & _
                     " SSET " & Me.StateSet.Name & vbNewLine
                Else
                    ' The Resource is needed here both for the name and for the RSRC clause.
                    result = "SMON name " & "SM_" & Me.Resource.Name & " 0" & _
                     " SSET " & Me.StateSet.Name & " RSRC " & Me.Resource.Name & vbNewLine
                End If


                Definition = result
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Named monitors are keyed. Unnamed monitors are stored without a key and are reached only by
    ''' position or by enumeration.
    ''' </summary>
    Public Class StateMonitorCollection
        Implements System.Collections.IEnumerable

        Private mcol As Collection
        Sub New()
            mcol = New Collection
        End Sub

        Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            GetEnumerator = mcol.GetEnumerator
        End Function
        Function Add(ByVal StateMonitor As StateMonitor) As StateMonitor
            Dim Current As StateMonitor
            Dim NewName As String
            NewName = StateMonitor.Name

            For Each Current In mcol
                If (NewName.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            mcol.Add(StateMonitor, NewName)
            Add = StateMonitor
        End Function

        ''' <summary>
        ''' StateSet comes first because it is the only input both Definition forms need.
        ''' </summary>
        Function Add(ByVal StateSet As StateSet, _
                    Optional ByVal Name As String = Nothing, _
                    Optional ByVal Resource As Resource = Nothing, _
                    Optional ByVal Number As Integer = 1) As StateMonitor
            Dim Current As StateMonitor
            Dim NewStateMonitor As StateMonitor


            For Each Current In mcol
                ' Only named monitors are checked for duplicates. Several unnamed monitors can
                ' coexist because Collection.Add with a key of Nothing stores them without a key.
                If (Name IsNot Nothing AndAlso Name.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            NewStateMonitor = New StateMonitor


            ' Nothing is stored as given, which selects the unnamed form later.
            NewStateMonitor.Name = Name
            NewStateMonitor.StateSet = StateSet
            NewStateMonitor.Resource = Resource
            NewStateMonitor.Number = Number

            ' A Nothing name means the Collection stores the monitor without a key.
            mcol.Add(NewStateMonitor, Name)
            Add = NewStateMonitor
        End Function

        Sub Remove(ByVal Index As Integer)
            If Index > mcol.Count Or Index < 1 Then
                Err.Raise(mINVALID_INDEX)
            Else
                mcol.Remove(Index)
            End If
        End Sub

        Sub Remove(ByVal key As String)
            mcol.Remove(key)
        End Sub

        ''' <summary>
        ''' A bad position gives Nothing here instead of raising.
        ''' </summary>
        Default ReadOnly Property Item(ByVal Index As Integer) As StateMonitor
            Get
                Try
                    Item = mcol.Item(Index)
                Catch
                    Item = Nothing
                End Try
            End Get

        End Property

        Default ReadOnly Property Item(ByVal key As String) As StateMonitor
            Get
                Try
                    Item = mcol.Item(key)
                Catch
                    Item = Nothing
                End Try

            End Get

        End Property

        Default ReadOnly Property Item(ByVal [object] As StateMonitor) As StateMonitor
            Get
                Try
                    Item = mcol.Item([object])
                Catch
                    Item = Nothing

                End Try

            End Get
        End Property
    End Class

    ''' <summary>
    ''' Defaults: 1 table, 1 bin, width 1, first bin starting at 1.
    ''' </summary>
    Public Class Table
        ''' <summary>
        ''' Written after "TABLE name" and used as the collection key.
        ''' </summary>
        Public Name As String
        ''' <summary>
        ''' At least 1, and written unchanged after the name.
        ''' </summary>
        Private miNumber As Integer = 1
        ''' <summary>
        ''' At least 1, and written after "bins".
        ''' </summary>
        Private miNumberOfBins As Integer = 1
        ''' <summary>
        ''' Zero or more, and written last on the TABLE line.
        ''' </summary>
        Private miBinWidth As Double = 1
        ''' <summary>
        ''' Zero or more, and written before the bin width.
        ''' </summary>
        Private miStartOfFirstBin As Double = 1

        Public Property NumberOfBins() As Integer
            Get
                NumberOfBins = miNumberOfBins
            End Get
            Set(ByVal Value As Integer)
                ' At least one bin is required. The width and the start may be 0.
                If Value >= 1 Then
                    miNumberOfBins = Value
                Else
                    Err.Raise(mINVALID_VALUE)
                End If
            End Set
        End Property
        ''' <summary>
        ''' Negative widths raise. Zero is accepted.
        ''' </summary>
        Public Property BinWidth() As Double
            Get
                BinWidth = miBinWidth
            End Get
            Set(ByVal Value As Double)
                If Value >= 0 Then
                    miBinWidth = Value
                Else
                    Err.Raise(mINVALID_VALUE)
                End If
            End Set
        End Property
        ''' <summary>
        ''' Negative starts raise. Zero is accepted.
        ''' </summary>
        Public Property StartOfFirstBin() As Double
            Get
                StartOfFirstBin = miStartOfFirstBin
            End Get
            Set(ByVal Value As Double)
                If Value >= 0 Then
                    miStartOfFirstBin = Value
                Else
                    Err.Raise(mINVALID_VALUE)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Values below 1 raise mINVALID_VALUE.
        ''' </summary>
        Public Property Number() As Integer
            Get
                Number = miNumber
            End Get
            Set(ByVal Value As Integer)
                If Value >= 1 Then
                    miNumber = Value
                Else
                    Err.Raise(mINVALID_VALUE)
                End If
            End Set
        End Property

        Public ReadOnly Property Definition() As String
            Get
                Dim result As String

                ' The field order is count, bins, start of the first bin, then bin width. Example:
                ' 10 bins starting at 0 with width 5 write "TABLE name T 1 bins 10 0 5".
                result = "TABLE name " & Name & " " & Number & " bins " & NumberOfBins & _
                 " " & StartOfFirstBin & " " & BinWidth & vbNewLine

                Definition = result
            End Get
        End Property
    End Class

    Public Class TableCollection
        Implements System.Collections.IEnumerable

        Private mcol As Collection

        Sub New()
            mcol = New Collection
        End Sub

        Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            GetEnumerator = mcol.GetEnumerator
        End Function
        ''' <summary>
        ''' Returns the stored Table typed as Object.
        ''' </summary>
        Function Add(ByVal Table As Table) As Object
            Dim Current As Table
            Dim NewName As String

            NewName = Table.Name

            For Each Current In mcol
                If (NewName.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            mcol.Add(Table, NewName)
            Add = Table
        End Function

        ''' <summary>
        ''' BinWidth and StartOfFirstBin are Integer here, so this overload passes only whole
        ''' numbers into the Double properties.
        ''' </summary>
        Function Add(ByVal Name As String, _
                        Optional ByVal Number As Integer = 1, _
                        Optional ByVal NumberOfBins As Integer = 1, _
                        Optional ByVal BinWidth As Integer = 1, _
                        Optional ByVal StartOfFirstBin As Integer = 1) As Object
            Dim Current As Table
            Dim NewName As String
            Dim NewTable As Table
            NewName = Name

            For Each Current In mcol
                If (Name.Equals(Current.Name)) Then
                    Err.Raise(mINVALID_NAME)
                End If
            Next

            ' Checked before the Table is created, so a bad count leaves nothing behind.
            If Number <= 0 Then
                Err.Raise(mINVALID_VALUE)
            End If

            NewTable = New Table
            NewTable.Name = Name
            NewTable.Number = Number
            ' The bin count goes through its setter, so a value below 1 raises here, before
            ' mcol.Add, and the table is not stored.
            NewTable.NumberOfBins = NumberOfBins
            ' The Integer argument widens to Double, and a negative value still raises in the
            ' setter.
            NewTable.BinWidth = BinWidth
            NewTable.StartOfFirstBin = StartOfFirstBin

            ' Stored only after all four setters have accepted their values.
            mcol.Add(NewTable, NewName)
            Add = NewTable
        End Function

        Sub Remove(ByVal Index As Integer)
            If Index > mcol.Count Or Index < 1 Then
                Err.Raise(mINVALID_INDEX)
            Else
                mcol.Remove(Index)
            End If
        End Sub

        Sub Remove(ByVal key As String)
            mcol.Remove(key)
        End Sub

        Default ReadOnly Property Item(ByVal Index As Integer) As Table
            Get
                Item = mcol.Item(Index)
            End Get

        End Property

        Default ReadOnly Property Item(ByVal [object] As Table) As Table
            Get
                Item = mcol.Item([object])
            End Get

        End Property
    End Class


#End Region

    ''' <summary>
    ''' A name is valid when it starts with a letter, has at most 24 characters, and continues only
    ''' with letters, digits or underscores. Example: "Line_2" passes, while "2Line" and any
    ''' 25-character name fail. Char.IsLetter also accepts non-ASCII letters.
    ''' </summary>
    Public Shared Function ValidateName(ByVal vsName As String) As Boolean
        Dim vcLetter As Char
        Dim viLength As Integer
        Dim viCount As Integer

        ' Starts as True and can only be turned False below.
        ValidateName = True

        ' The first character is read before any length check, so the name needs at least one
        ' character.
        vcLetter = vsName.Substring(0, 1)

        If (Not Char.IsLetter(vcLetter)) Then
            ValidateName = False
            Return ValidateName
        End If

        ' The length is checked after the first letter, so a name that starts with a digit fails
        ' before its length matters.
        viLength = vsName.Length()

        If viLength > 24 Then
            ValidateName = False
            Return ValidateName
        End If

        ' Index 0 was already checked as a letter. A one-character name runs no iterations and
        ' stays valid.
        For viCount = 1 To viLength - 1
            ' Each later character is read one at a time and checked against letters, digits and
            ' the underscore.
            vcLetter = vsName.Substring(viCount, 1)

            ' The loop keeps running after a bad character, but the result stays False once set.
            If (Not (Char.IsLetterOrDigit(vcLetter) Or vcLetter.Equals("_"c))) Then
                ValidateName = False
            End If

        Next

    End Function

End Class
