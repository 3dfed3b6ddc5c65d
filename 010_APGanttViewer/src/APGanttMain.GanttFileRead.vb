' Loads a Gantt run from tab-separated text files into an APGanttContainer on a thread-pool
' worker, then hands the filled container to the form. OpenGanttFile picks the file, disables
' controls through PrepForGanttFileRead and queues ReadGanttFile. ReadGanttFile takes either the
' .gvr path (entities from .gve, modes from .gvm, then node records) or the .gnt path. Bad lines
' go to the container's ReportReadError and reading goes on, while whole-file failures surface as
' NotSupportedException and are shown in a message box. The color scheme methods keep the shared
' scheme table and combo box in step and raise ColorSchemeChanged.
Option Strict On
Option Explicit On
Option Compare Binary
Imports System.IO
Imports ZalvaNexAP.Applications.Common
Imports ZalvaNexAP.Applications.Gantt
Imports System.Threading

Partial Public Class APGanttMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Member Variables "
    'Forms the list of gantts to display on multiple screen objects

#End Region

#Region " Event Declarations "

#End Region

    ''' <summary>
    ''' Builds one "State" mode from the .apc file that sits beside theGC.FileName. A tab-split line
    ''' with at least two fields whose second field is not numeric becomes a state named by its
    ''' first field. For example, "Idle&lt;TAB&gt;5" is skipped, and a following "Busy&lt;TAB&gt;x"
    ''' becomes key 1.
    ''' </summary>
    Private Sub ProcessTheAPCFile(ByRef theGC As APGanttContainer)
        'Processes "theGC.FileName" as an applied performance state change file.
        Dim myFileName As String
        Dim myRecord() As String
        Dim myStateKey As Long
        Dim myFR As StreamReader
        Dim myStateIndex As Integer = 0
        Dim myAPCMode As APGanttMode
        Dim myReadRecord As String

        ' Only the extension is swapped, so "run.gvr" is looked for as "run.apc" in the same
        ' folder.
        myFileName = Path.ChangeExtension(theGC.FileName, ".apc")
        If File.Exists(myFileName) = False Then
            Throw New NotSupportedException(APMessages.FileDoesNotExist(myFileName))
        End If
        Try
            myFR = New StreamReader(myFileName, True)
        Catch ex As Exception
            Throw New NotSupportedException(APMessages.CantOpenFile(myFileName) + ControlChars.NewLine + ex.Message)
        End Try
        ' Built with the flag True and all four limits at zero, the same form the .gvm reader uses
        ' for a <MODE> line that carries only a name.
        myAPCMode = New APGanttMode("State", theGC, True, 0.0R, 0.0R, 0.0R, 0.0R)
        AddModeToComboBox(myAPCMode.Name)
        Try
            myReadRecord = myFR.ReadLine
            While Not myReadRecord Is Nothing
                Try
                    myRecord = Split(myReadRecord, vbTab)
                    If myRecord.Length > 1 AndAlso IsNumeric(myRecord(1)) = False Then
                        'Then process the state
                        myStateIndex += 1
                        ' The key is the 1-based position among accepted state lines, not a number
                        ' taken from the file, so skipped lines leave no gaps.
                        myStateKey = myStateIndex
                        myAPCMode.AddEntry(myStateKey, myRecord(0))
                    End If
                Catch ex As Exception
                    ' A bad line is reported and the loop moves on to the next line, so one
                    ' malformed state does not stop the file.
                    theGC.ReportReadError(myReadRecord, ".apc", ex.Message)
                End Try
                myReadRecord = myFR.ReadLine
            End While
        Catch ex As Exception
            ' Only failures outside the per-line handler reach here, such as ReadLine itself
            ' throwing.
            Throw New NotSupportedException(APMessages.ErrorDuringRead(myFileName) + ControlChars.NewLine + ex.Message)
        Finally
            Try
                ' Close errors are swallowed so they cannot replace an exception already being
                ' thrown from the read.
                myFR.Close()
            Catch ex As Exception
            End Try
        End Try
        ' A file that opened and read cleanly but produced no states is still treated as a failed
        ' read.
        If myAPCMode.ModeEntries.Values.Count <= 0 Then
            Throw New NotSupportedException(APMessages.NoAPCStatesFound(myFileName))
        End If
    End Sub


    ''' <summary>
    ''' Switches CurReadType when theLine is one of the four section markers and returns True so the
    ''' line is not treated as data. Any other text returns False and leaves the state unchanged.
    ''' "~END_HEADER" also marks the header as done, moves to GLE reading, fills the entity lists
    ''' and re-enables the tabs.
    ''' </summary>
    Private Function SectionHeader(ByVal theLine As String, ByVal theGC As APGanttContainer) As Boolean
        Select Case theLine
            Case "~STATION"
                CurReadType = ReadType.ReadStation
                Return True
            Case "~OPER"
                CurReadType = ReadType.ReadOperation
                Return True
            Case "~GENRES"
                CurReadType = ReadType.ReadGenericResource
                Return True
            Case "~END_HEADER"
                foundEndHeader = True
                CurReadType = ReadType.ReadGLE
                PopulateEntityLists(theGC)
                SetTabControlEnabled(True)
                Return True
            Case Else
                Return False
        End Select
    End Function


#Region " Gantt File Read Methods "

    ''' <summary>
    ''' Order matters: entities first, then modes, because ProcessGVRLine checks each mode name and
    ''' value through aGC.ValidModeAndValue while building nodes.
    ''' </summary>
    Private Sub ProcessTheGVRFile(ByRef theGC As APGanttContainer)
        'Processes "theGC.FileName" as an ZalvaNex AP Gantt data file.

        ProcessTheGVEFile(theGC)      'Entities- must read these first
        ProcessTheGVMFile(theGC)      'Modes - must read next

        Dim myFR As StreamReader
        Dim myLine As String

        Try
            myFR = New StreamReader(theGC.FileName, True)
        Catch ex As Exception
            Throw New NotSupportedException(APMessages.CantOpenFile(theGC.ToString) + ControlChars.NewLine + ex.Message)
        End Try

        Try
            myLine = myFR.ReadLine
            ' An optional header "<SIMSTART><TAB>start<TAB><SIMEND><TAB>end" must be exactly four
            ' fields. Without it, the file is accepted only if SimStart and SimEnd were already
            ' set, for example by a <SIMSTART> line in the .gvm file. In that case the first line
            ' is read as an ordinary record.
            Dim myRecord() As String = Split(myLine, vbTab)
            'Read the first line to get SimStart and SimEnd
            If myRecord.Length = 4 AndAlso myRecord(0) = "<SIMSTART>" AndAlso myRecord(2) = "<SIMEND>" Then
                theGC.SimStart = DateTime.Parse(myRecord(1), APConstants.APDateFormat)
                theGC.SimEnd = DateTime.Parse(myRecord(3), APConstants.APDateFormat)
            ElseIf Not theGC.SimStartEndInitialized Then
                Throw New NotSupportedException(APMessages.InvalidGanttFile(theGC.FileName.ToString)) 'Not a valid GVR file
            Else
                'there are no sim start and end values, so go ahead and read the first line as a record.
                ProcessGVRLine(myLine, theGC)
            End If

        Catch ex As NotSupportedException
            Try
                ' The encoding is read before closing, since CurrentEncoding reflects what the
                ' reader detected from the file's byte order mark.
                theGC.EncodingFormat = myFR.CurrentEncoding
                myFR.Close()
            Catch ex2 As Exception
            End Try
            ' NotSupportedException already carries a user-facing message, so it is passed up
            ' unchanged, while any other exception is wrapped below.
            Throw ex

        Catch ex As Exception
            Try
                theGC.EncodingFormat = myFR.CurrentEncoding
                myFR.Close()
            Catch ex2 As Exception
            End Try
            Throw New NotSupportedException(APMessages.ErrorDuringRead(theGC.FileName) + ControlChars.NewLine + ex.Message)
        End Try
        'now process all the records
        Try
            ' ProcessGVRLine catches and reports its own errors, so this handler mostly covers
            ' failures of ReadLine.
            myLine = myFR.ReadLine
            While Not myLine Is Nothing
                ProcessGVRLine(myLine, theGC)
                myLine = myFR.ReadLine
            End While
        Catch ex As Exception
            Throw New NotSupportedException(APMessages.ErrorDuringRead(theGC.FileName) + """." + ControlChars.NewLine + ex.Message)
        Finally
            Try
                theGC.EncodingFormat = myFR.CurrentEncoding
                myFR.Close()
            Catch ex2 As Exception
            End Try
            ' Cleared in Finally so the next file read starts with the header flag off, whether or
            ' not this read succeeded.
            foundEndHeader = False
        End Try
        ' Reached only when no exception escaped, so a failed read leaves the status text to
        ' ReadGanttFile's error path.
        UpdateMainStatusBar("Ready")
    End Sub

    ''' <summary>
    ''' A node line is entityID, start, end, then "&lt;name&gt;" and value pairs, then an optional
    ''' "&lt;REL&gt;" with related entities, then an optional "&lt;USER&gt;" with one message. For
    ''' example, "7 0 10 &lt;Util&gt; 3 &lt;USER&gt; hi" (tab-separated) gives entity 7 spanning 0
    ''' to 10 with Util=3 and message "hi". Any failure is reported and the node is not added.
    ''' </summary>
    Private Sub ProcessGVRLine(ByRef theLine As String, ByRef aGC As APGanttContainer)
        Dim myRecord() As String
        Dim myRecordLastIndex As Integer
        Dim myRecordIndex As Integer
        Dim myReadType As ReadType
        Dim myEntityID As Long
        Dim myScratchNode As APGanttNode = Nothing

        Try
            myRecord = Split(theLine, vbTab)
            myRecordLastIndex = myRecord.Length - 1
            myReadType = ReadType.ReadGLE
            'First try to store the record as a node
            If myRecordLastIndex > 3 Then
                myEntityID = CLng(myRecord(0))
                ' Val reads only the leading numeric part, so "120abc" yields 120 instead of
                ' throwing, while the entity ID goes through CLng and must convert fully.
                Dim myStart As Long = CLng(Val(myRecord(1)))
                Dim myEnd As Long = CLng(Val(myRecord(2)))
                ' Zero-length events are dropped silently, without a read error.
                If myStart = myEnd Then Exit Sub
                If myStart > myEnd Then Throw New NotSupportedException("Event start is greater than event end.")
                myScratchNode = New APGanttNode(aGC, myEntityID, myStart, myEnd)
                myReadType = ReadType.ReadMode
                For myRecordIndex = 3 To myRecordLastIndex     ' Now that we know it's a node, this line will process it.
                    Select Case myReadType
                        Case ReadType.ReadMode
                            If myRecord(myRecordIndex) = "<REL>" Then
                                myReadType = ReadType.ReadRel
                            ElseIf myRecord(myRecordIndex) = "<USER>" Then
                                myReadType = ReadType.ReadUserMessage
                            Else
                                ' The first and last characters are stripped, so "<Util>" becomes
                                ' "Util". If that token is the last field, reading the value runs
                                ' past the array, and the whole line is reported instead of added.
                                Dim myModeName As String = myRecord(myRecordIndex).Substring(1, myRecord(myRecordIndex).Length - 2)
                                myRecordIndex += 1
                                Dim myModeValue As String = myRecord(myRecordIndex)
                                ' A pair that fails validation is skipped, but the node is still
                                ' kept with its other modes.
                                If aGC.ValidModeAndValue(myModeName, myModeValue, theLine) Then
                                    myScratchNode.AddMode(myModeName, myModeValue)
                                End If
                            End If
                        Case ReadType.ReadRel
                            If myRecord(myRecordIndex) = "<USER>" Then
                                myReadType = ReadType.ReadUserMessage
                            Else
                                myScratchNode.AddRelatedEntity(myRecord(myRecordIndex))
                            End If
                        Case ReadType.ReadUserMessage
                            ' Only one message field is allowed, because returning to ReadGLE
                            ' makes any further field hit the "Invalid Record Format" case.
                            myReadType = ReadType.ReadGLE
                            myScratchNode.UserMsg = myRecord(myRecordIndex)
                        Case ReadType.ReadGLE
                            Throw New NotSupportedException("Invalid Record Format")
                    End Select
                Next
                ' The node is added only after every field was consumed without error.
                aGC.AddNode(DirectCast(myScratchNode, APNode))
            Else
                ' Lines with four or fewer fields are errors unless blank, so empty lines are
                ' skipped quietly.
                If Not IsNothing(theLine) AndAlso theLine <> String.Empty Then Throw New NotSupportedException("Invalid Record Format")
            End If
        Catch ex As Exception
            Try
                ' Errors while reporting are swallowed so one line cannot stop the read loop in
                ' the caller.
                aGC.ReportReadError(theLine, ".gvr", ex.Message)
            Catch ex2 As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Reads the .gve entity list: type, name, row, start, end per tab-separated line. Empty fields
    ''' keep their defaults (row 0, start and end -1), and fields past the fifth are ignored. A line
    ''' is rejected when the name is empty or any numeric field fails CLng. The message kept is from
    ''' the last failing field.
    ''' </summary>
    Private Sub ProcessTheGVEFile(ByRef theGC As APGanttContainer)
        Dim myFileName As String
        Dim myRecord() As String
        Dim myIndex As Integer
        Dim myFR As StreamReader
        Dim myReadRecord As String
        Dim myInvalidData As Boolean
        Dim myInvalidDataMessage As String
        Dim myEntityType As String
        Dim myEntityName As String
        Dim myLastEntityType As String = String.Empty
        Dim myRowNumber As Long
        Dim myStartDateTime As Long
        Dim myEndDateTime As Long
        Dim myScratchEntity As APEntity

        myFileName = Path.ChangeExtension(theGC.FileName, ".gve")
        If File.Exists(myFileName) = False Then
            Throw New NotSupportedException(APMessages.FileDoesNotExist(myFileName))
        End If

        myInvalidDataMessage = String.Empty
        Try
            myFR = New StreamReader(myFileName, True)
        Catch ex As Exception
            Throw New NotSupportedException(APMessages.CantOpenFile(myFileName) + ControlChars.NewLine + ex.Message)
        End Try
        Try
            myReadRecord = myFR.ReadLine
            While Not (myReadRecord Is Nothing)
                Try
                    myRecord = Split(myReadRecord, vbTab)
                    myInvalidData = False
                    myEntityName = String.Empty
                    myEntityType = String.Empty
                    myRowNumber = 0L
                    ' -1 marks a start or end that the line did not supply.
                    myStartDateTime = -1L
                    myEndDateTime = -1L
                    For myIndex = 0 To myRecord.Length - 1
                        If myRecord(myIndex).Length > 0 Then
                            Select Case myIndex
                                Case 0
                                    myEntityType = myRecord(myIndex)
                                    If myEntityType <> myLastEntityType Then
                                        myLastEntityType = myEntityType
                                    End If
                                Case 1
                                    myEntityName = myRecord(myIndex)
                                Case 2
                                    Try
                                        myRowNumber = CLng(myRecord(myIndex))
                                    Catch ex As Exception
                                        myInvalidData = True
                                        myInvalidDataMessage = ex.Message
                                    End Try
                                Case 3
                                    Try
                                        myStartDateTime = CLng(myRecord(myIndex))
                                    Catch ex As Exception
                                        myInvalidData = True
                                        myInvalidDataMessage = ex.Message
                                    End Try
                                Case 4
                                    Try
                                        myEndDateTime = CLng(myRecord(myIndex))
                                    Catch ex As Exception
                                        myInvalidData = True
                                        myInvalidDataMessage = ex.Message
                                    End Try
                            End Select
                        End If
                    Next
                    ' The name check runs only when the numbers were valid, so a conversion
                    ' message is never overwritten by this one.
                    If myInvalidData = False AndAlso myEntityName = String.Empty Then
                        myInvalidData = True
                        myInvalidDataMessage = "The Entity Name is a null string."
                    End If
                    If myInvalidData = False Then
                        myScratchEntity = New APEntity(myEntityType, myEntityName, myRowNumber, myStartDateTime, myEndDateTime, theGC)
                        ' Entities are stored under their own Type, which groups them for
                        ' PopulateEntityLists.
                        theGC.AddEntity(myScratchEntity.Type, myScratchEntity)
                    Else
                        theGC.ReportReadError(myReadRecord, ".gve", myInvalidDataMessage)
                    End If
                Catch ex As Exception
                    theGC.ReportReadError(myReadRecord, ".gve", ex.Message)
                End Try
                myReadRecord = myFR.ReadLine
            End While
        Catch ex As Exception
            Throw New NotSupportedException(APMessages.ErrorDuringRead(myFileName) + ControlChars.NewLine + ex.Message)
        Finally
            Try
                myFR.Close()
                ' The lists are filled even when the read failed. They share the Try with Close,
                ' so a Close error skips them.
                PopulateEntityLists(theGC)
            Catch ex As Exception
            End Try
        End Try
        ' At least one entity type must have loaded, or the .gvr read stops before modes and
        ' records are touched.
        If theGC.EntityTypes.Values.Count <= 0 Then
            Throw New NotSupportedException(APMessages.NoGanttEntitiesFound(myFileName))
        End If
        SetTabControlEnabled(True)
    End Sub

    ''' <summary>
    ''' Reads the .gvm file line by line, tab-separated. The line kinds are: a &lt;SIMSTART&gt;
    ''' header; &lt;SNAP&gt; grid lines; &lt;MODE&gt; definitions; three-field "mode, value, time"
    ''' entries that attach to a mode. Other non-empty lines are reported. A &lt;MODE&gt; line with
    ''' only a name makes a mode with the flag True and zero limits. A longer one reads name, min,
    ''' high, low and max in that column order.
    ''' </summary>
    Private Sub ProcessTheGVMFile(ByRef theGC As APGanttContainer)
        'Processes a given gantt model as and ZalvaNex AP mode data file.
        Dim myFileName As String
        Dim myRecord() As String
        Dim myIndex As Integer
        Dim myFR As StreamReader
        Dim myReadRecord As String
        Dim myInvalidData As Boolean
        Dim myInvalidDataMessage As String
        Dim myModeName As String
        Dim myTimeValue As Long
        Dim myCurMode As APGanttMode = Nothing
        Dim myMinimumValue As Double
        Dim myLowValue As Double
        Dim myHighValue As Double
        Dim myMaximumValue As Double

        myFileName = Path.ChangeExtension(theGC.FileName, ".gvm")
        If File.Exists(myFileName) = False Then
            Throw New NotSupportedException(APMessages.FileDoesNotExist(myFileName))
        End If
        myInvalidDataMessage = String.Empty
        Try
            myFR = New StreamReader(myFileName, True)
        Catch ex As Exception
            Throw New NotSupportedException(APMessages.CantOpenFile(myFileName) + ControlChars.NewLine + ex.Message)
        End Try
        Try
            myReadRecord = myFR.ReadLine
            While myReadRecord IsNot Nothing
                Try
                    myRecord = Split(myReadRecord, vbTab)
                    ' Unlike the .gvr header, more than four fields are accepted here, and the
                    ' extra ones are ignored.
                    If myRecord(0) = "<SIMSTART>" Then
                        If myRecord.Length > 3 AndAlso myRecord(2) = "<SIMEND>" Then
                            theGC.SimStart = DateTime.Parse(myRecord(1), APConstants.APDateFormat)
                            theGC.SimEnd = DateTime.Parse(myRecord(3), APConstants.APDateFormat)
                        Else
                            theGC.ReportReadError(myReadRecord, ".gvm", "Invalid SIMSTART and SINEND definition.")
                        End If
                    ElseIf myRecord(0) = "<SNAP>" Then
                        If myRecord.Length > 1 Then
                            theGC.AddSnapGridLine(DateTime.Parse(myRecord(1), APConstants.APDateFormat))
                        Else
                            theGC.ReportReadError(myReadRecord, ".gvm", "Snap Grid Line entry is missing a valid date and time.")
                        End If
                    ElseIf myRecord(0) = "<MODE>" Then
                        If myRecord.Length = 2 Then
                            If myRecord(1).Length > 0 Then
                                myCurMode = New APGanttMode(myRecord(1), theGC, True, 0.0R, 0.0R, 0.0R, 0.0R)
                                AddModeToComboBox(myCurMode.Name)
                            Else
                                theGC.ReportReadError(myReadRecord, ".gvm", "Invalid Gantt Mode Name")
                            End If
                        Else
                            ' Reset for each <MODE> line because these variables live outside the
                            ' loop and would otherwise carry over from an earlier line.
                            myInvalidData = False
                            myModeName = String.Empty
                            myMinimumValue = 0.0R
                            myLowValue = 0.0R
                            myHighValue = 0.0R
                            myMaximumValue = 0.0R
                            For myIndex = 1 To myRecord.Length - 1
                                If myRecord(myIndex).Length > 0 Then
                                    Select Case myIndex
                                        Case 1
                                            myModeName = myRecord(myIndex)
                                        Case 2
                                            Try
                                                myMinimumValue = CDbl(myRecord(myIndex))
                                            Catch ex As Exception
                                                myInvalidData = True
                                                myInvalidDataMessage = ex.Message
                                            End Try
                                        Case 3
                                            Try
                                                myHighValue = CDbl(myRecord(myIndex))
                                            Catch ex As Exception
                                                myInvalidData = True
                                                myInvalidDataMessage = ex.Message
                                            End Try
                                        Case 4
                                            Try
                                                myLowValue = CDbl(myRecord(myIndex))
                                            Catch ex As Exception
                                                myInvalidData = True
                                                myInvalidDataMessage = ex.Message
                                            End Try
                                        Case 5
                                            Try
                                                myMaximumValue = CDbl(myRecord(myIndex))
                                            Catch ex As Exception
                                                myInvalidData = True
                                                myInvalidDataMessage = ex.Message
                                            End Try
                                    End Select
                                End If
                            Next
                            ' The values must satisfy min <= high < low <= max. For example,
                            ' "<MODE> Temp 0 10 20 30" passes (0<=10, 10<20, 20<=30), while
                            ' swapping 10 and 20 is rejected.
                            If myInvalidData = False AndAlso (myMinimumValue > myHighValue OrElse myHighValue >= myLowValue OrElse myLowValue > myMaximumValue) Then
                                myInvalidData = True
                                myInvalidDataMessage = "Invalid values defined for Min, Low, High, and Max"
                            End If
                            If myInvalidData = False Then
                                ' Arguments go in the same min, high, low, max order as the file
                                ' columns.
                                myCurMode = New APGanttMode(myModeName, theGC, False, myMinimumValue, myHighValue, myLowValue, myMaximumValue)
                                AddModeToComboBox(myCurMode.Name)
                            Else
                                theGC.ReportReadError(myReadRecord, ".gvm", myInvalidDataMessage)
                            End If
                        End If
                    ElseIf myRecord.Length = 3 Then
                        ' The last mode is reused while consecutive entries name it, and GetMode
                        ' is called only when the name changes.
                        If IsNothing(myCurMode) OrElse myCurMode.Name <> myRecord(0) Then
                            myCurMode = theGC.GetMode(myRecord(0))
                        End If
                        If Not IsNothing(myCurMode) Then
                            Try
                                myTimeValue = CLng(myRecord(2))
                                ' The third field is the time key and the second is the stored
                                ' value, so the field order here differs from the call.
                                myCurMode.AddEntry(myTimeValue, myRecord(1))
                            Catch ex As Exception
                                theGC.ReportReadError(myReadRecord, ".gvm", ex.Message)
                            End Try
                        Else
                            theGC.ReportReadError(myReadRecord, ".gvm", APMessages.GanttModeUndefined(myRecord(0)))
                        End If
                    ElseIf Not IsNothing(myReadRecord) AndAlso myReadRecord <> String.Empty Then
                        theGC.ReportReadError(myReadRecord, ".gvm", "Invalid Record Format")
                    End If
                Catch InnerEx As Exception
                    theGC.ReportReadError(myReadRecord, ".gvm", InnerEx.Message)
                End Try
                myReadRecord = myFR.ReadLine
            End While
        Catch ex As Exception
            Throw New NotSupportedException(APMessages.ErrorDuringRead(myFileName) + ControlChars.NewLine + ex.Message)
        Finally
            Try
                myFR.Close()
            Catch ex As Exception
            End Try
        End Try
        ' The file must yield at least one mode, whether it came from a <MODE> line or was already
        ' in the container.
        If theGC.Modes.Values.Count <= 0 Then
            Throw New NotSupportedException(APMessages.NoGanttModesFound(myFileName))
        End If
    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread, with state being the container made by PrepForGanttFileRead.
    ''' The post-read steps (closing the error file, validating and sorting nodes) share the same
    ''' Try, so a failure there is also shown as a read error and the container is not added.
    ''' </summary>
    Private Sub ReadGanttFile(ByVal state As Object)
        Dim myGanttContainer As APGanttContainer
        Dim theFileName As String

        Thread.Sleep(100)
        myGanttContainer = DirectCast(state, APGanttContainer)
        theFileName = myGanttContainer.FileName
        UpdateMainStatusBar(APMessages.ReadingFile(myGanttContainer.FileName))
        Try
            ' IsAP81Format selects the .gvr, .gve and .gvm set; anything else is read through
            ' ProcessTheGNTFile.
            If myGanttContainer.IsAP81Format Then
                ProcessTheGVRFile(myGanttContainer)
            Else
                ProcessTheGNTFile(myGanttContainer)
            End If
            myGanttContainer.CloseErrorFile(True)
            myGanttContainer.ValidGanttContainer()
            myGanttContainer.SortNodeLists()

        Catch ex As Exception
            ' NotSupportedException messages are written for the user and shown as they are, while
            ' any other exception gets a generic message naming the file.
            If TypeOf ex Is NotSupportedException Then
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Applied SimGanttViewer")
            Else
                MsgBox(APMessages.CriticalGanttError(theFileName), MsgBoxStyle.Critical, "Applied SimGanttViewer")
            End If
            Try
                ' CloseErrorFile is passed False on failure and True on success.
                myGanttContainer.CloseErrorFile(False)
            Catch ex2 As Exception
            End Try
            SetControlsEnabledForFailedRead(myGanttContainer)
            Exit Sub
        End Try

        ' A container can name its own color scheme file, which is opened before the container is
        ' added to the form.
        If myGanttContainer.GanttSpecificColorSchemeFileName <> String.Empty Then
            OpenColorScheme(myGanttContainer.GanttSpecificColorSchemeFileName, True, False, myGanttContainer.Index)
        End If
        Thread.Sleep(0)
        AddGanttContainer(myGanttContainer)
    End Sub

    ''' <summary>
    ''' With no file name, asks for one, starting in the last model folder or else the default one.
    ''' Cancelling leaves the name empty and nothing happens.
    ''' </summary>
    Private Sub OpenGanttFile(Optional ByVal theFileName As String = "")
        If theFileName = String.Empty Then
            Dim myDialog As New OpenFileDialog()
            myDialog.Title = "Open Gantt File"
            If APGanttEnvironment.LastModelDirectory <> String.Empty Then
                myDialog.InitialDirectory = APGanttEnvironment.LastModelDirectory
            ElseIf APGanttEnvironment.DefaultModelDirectory <> String.Empty Then
                myDialog.InitialDirectory = APGanttEnvironment.DefaultModelDirectory
            End If

            myDialog.Filter = "Gantt Files (*.gvr; *.gnt)|*.gvr; *.gnt"

            If myDialog.ShowDialog() = DialogResult.OK Then
                theFileName = myDialog.FileName
            End If
        End If
        If theFileName <> String.Empty Then
            ' A file already loaded is not read again: its existing container from myRunList,
            ' keyed by file name, is selected in cboRuns.
            If GanttContainerExistsForFile(theFileName) Then
                cboRuns.SelectedItem = DirectCast(myRunList.Item(theFileName), APGanttContainer)
            Else
                ' PrepForGanttFileRead runs on the calling thread while the argument is evaluated,
                ' so controls are disabled before the worker starts reading.
                ThreadPool.QueueUserWorkItem(AddressOf ReadGanttFile, PrepForGanttFileRead(theFileName))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Disables the file, date/time and tab controls and clears the tab pages before the container
    ''' exists. The tabs come back after entities load, or through SetControlsEnabledForFailedRead
    ''' on failure.
    ''' </summary>
    Private Function PrepForGanttFileRead(ByVal theFileName As String) As APGanttContainer
        SetFileControlsEnabled(False)
        SetDateTimeControlsEnabled(False)
        SetTabControlEnabled(False)
        ClearAllTabPages(False)
        Return New APGanttContainer(theFileName, AssignRunIndex)
    End Function

#End Region

#Region " Color Scheme Related Methods "

    Public Sub ShowColorSchemeEditor(Optional ByVal theCS As APColorScheme = Nothing)
        ' With no argument, the scheme selected in cboColorScheme is edited.
        If IsNothing(theCS) Then theCS = DirectCast(cboColorScheme.SelectedItem, APColorScheme)
        ' The editor is kept in myColorSchemeEditor while shown modally, and
        ' ResetColorSchemeEditorToNothing clears that reference.
        myColorSchemeEditor = New APColorSchemeEditor(Me, theCS)
        myColorSchemeEditor.ShowDialog()
    End Sub

    Public Sub ResetColorSchemeEditorToNothing()
        myColorSchemeEditor = Nothing
    End Sub

    ''' <summary>
    ''' Validates the scheme against the loaded runs, then looks it up by ID in m_AllColorSchemes. A
    ''' known ID has its colors copied into the stored instance, so existing references to it see
    ''' the change. An unknown ID is marked static and added to the table and combo box. Either way
    ''' ColorSchemeChanged is raised with the instance now held in the table.
    ''' </summary>
    Public Sub UpdateColorScheme(ByVal theColorScheme As APColorScheme)
        Dim myColorScheme As APColorScheme
        APColorScheme.ValidateColorScheme(theColorScheme, myRunList)
        myColorScheme = DirectCast(m_AllColorSchemes.Item(theColorScheme.ID), APColorScheme)
        If Not IsNothing(myColorScheme) Then
            myColorScheme.CopyAllColors(theColorScheme)
            RaiseEvent ColorSchemeChanged(myColorScheme)
        Else
            theColorScheme.IsStaticColorScheme = True
            m_AllColorSchemes.Add(theColorScheme.ID, theColorScheme)
            cboColorScheme.Items.Add(theColorScheme)
            EnableDisableCloseColorSchemeControls()
            RaiseEvent ColorSchemeChanged(theColorScheme)
        End If
    End Sub

#End Region

End Class
