' Holds one Gantt color scheme and keeps it in step with an XML file and with the modes that the
' loaded Gantt containers actually use. A scheme has ten fixed chart colors and, for each display
' mode, four continuous range colors plus a table of named discrete colors. Construction hands the
' real setup to a thread-pool worker, which either reads the file over built-in defaults or writes
' the defaults out, and then registers the finished scheme with the main form. The shared Validate
' and DeleteUnusedEntries methods add random colors for new discrete entries and drop colors for
' vanished modes or entries, raising DynamicChangeOccurred whenever they change anything.
' CreateContinuousColor turns a numeric value into a color by blending between the mode's Min,
' Low, High and Max colors, and WriteColorScheme and ReadColorScheme share one XML layout.
Imports ZalvaNexAP.Applications.Gantt
Imports ZalvaNexAP.Applications.Common

Imports System.Xml
Imports System.IO
Imports System.Threading

Public Class APColorScheme
    Inherits ColorScheme

    ''' <summary>
    ''' Chart colors by slot, following the attribute names used in the file: 0 GanttBack, 1
    ''' PanelsBack, 2 EntityText, 3 MinorGrid, 4 MajorGrid, 5 UserGrid, 6 SnapGrid, 7 DynamicGrid, 8
    ''' SeparatorBar, 9 StartDueMarkers. The array has 11 slots (0 to 10). CopyAllColors copies all
    ''' 11, while defaults, reading and writing cover 0 to 9.
    ''' </summary>
    Private myGanttColors(10) As Color

    ''' <summary>
    ''' Maps a mode name to its APGanttModeColors; names are unique keys, so AddGanttModeColors
    ''' replaces an entry rather than duplicating it.
    ''' </summary>
    Private myModeColorTable As New Hashtable()

    ''' <summary>
    ''' Raised by the validation and clean-up methods whenever they add or remove colors; nothing in
    ''' this class sets it back to False, so clearing it is up to callers.
    ''' </summary>
    Private myDynamicChangeFlag As Boolean = False

    ''' <summary>
    ''' Decided once in the constructor and read by InitColorScheme on the worker thread to choose
    ''' between reading and writing the file.
    ''' </summary>
    Private InitFromFile As Boolean = False

    ''' <summary>
    ''' Returns before any color is set: the base constructor receives the file name, global flag
    ''' and index, and the filling happens later on a thread-pool thread. Code that needs the colors
    ''' has to rely on the main form's AddColorScheme call, which marks the end of that setup.
    ''' </summary>
    Public Sub New(ByVal theMainForm As APGanttMain, _
                    ByVal theFileName As String, _
                    ByVal ReadFromFile As Boolean, _
                    Optional ByVal IsGlobal As Boolean = True, _
                    Optional ByVal theIndex As Integer = 0)

        MyBase.New(theFileName, IsGlobal, theIndex)

        ' The file is read only when it exists and reading was requested; in every other case the
        ' defaults are generated and written to theFileName.
        If File.Exists(theFileName) = True AndAlso ReadFromFile = True Then
            InitFromFile = True
        Else
            InitFromFile = False
        End If

        ' The main form is passed as the work item's state so that InitColorScheme can hand the
        ' finished scheme back to it.
        ThreadPool.QueueUserWorkItem(AddressOf InitColorScheme, theMainForm)
    End Sub

    ''' <summary>
    ''' The base copy handles the inherited part; CopyAllColors then copies the chart colors and
    ''' rebuilds the mode table from new APGanttModeColors objects constructed from the source's.
    ''' </summary>
    Public Sub New(ByVal theColorScheme As APColorScheme)
        MyBase.New(theColorScheme)
        CopyAllColors(theColorScheme)
    End Sub

    ' Property Access to flag
    Public Property DynamicChangeOccurred() As Boolean
        Get
            Return myDynamicChangeFlag
        End Get
        Set(ByVal Value As Boolean)
            myDynamicChangeFlag = Value
        End Set
    End Property

    ''' <summary>
    ''' Shortcut to the discrete table of the mode named "State". If that mode is absent, the cast
    ''' yields Nothing and reading ColorTable throws a NullReferenceException. That can happen, for
    ''' example, right after SetDefaultStateColors has run for a scheme name other than the two
    ''' built-in ones.
    ''' </summary>
    Public ReadOnly Property StateColorTable() As Hashtable
        Get
            Return CType(myModeColorTable.Item("State"), APGanttModeColors).ColorTable
        End Get
    End Property

    ' Property Access to Colors of different Modes
    Public ReadOnly Property AllGanttModeColors() As Hashtable
        Get
            Return myModeColorTable
        End Get
    End Property

    ''' <summary>
    ''' Returns the array field itself, so callers that write into it change this scheme directly.
    ''' </summary>
    Public ReadOnly Property GanttColors() As Color()
        Get
            Return myGanttColors
        End Get
    End Property

    Public Property GanttBackColor() As Color
        Get
            Return myGanttColors(0)
        End Get
        Set(ByVal Value As Color)
            myGanttColors(0) = Value
        End Set
    End Property

    ' Manage ModeColors
    Public Sub AddGanttModeColors(ByVal theModeColors As APGanttModeColors)
        ' Replacing discards the old entry's discrete colors along with it, so a mode name
        ' appearing twice in the file ends up with the later definition.
        If myModeColorTable.Contains(theModeColors.Name) = False Then
            myModeColorTable.Add(theModeColors.Name, theModeColors)
        Else
            myModeColorTable.Remove(theModeColors.Name)
            myModeColorTable.Add(theModeColors.Name, theModeColors)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing for an unknown name, because Hashtable.Item yields Nothing for a missing
    ''' key; ValidateColorScheme uses this to detect modes that still need colors.
    ''' </summary>
    Public Function GetGanttModeColors(ByVal theGanttModeName As String) As APGanttModeColors
        Return CType(myModeColorTable.Item(theGanttModeName), APGanttModeColors)
    End Function


    ' Create a new random Color
    Public Shared Function CreateRandomColor() As Color
        ' Rnd() lies in [0, 1), so Rnd() * 256 lies in [0, 256), and Int truncates it to 0..255.
        ' Alpha is fixed at 255, so the result is always opaque.
        Return Color.FromArgb(255, _
                    CInt(Int(Rnd() * 256)), _
                    CInt(Int(Rnd() * 256)), _
                    CInt(Int(Rnd() * 256)))
    End Function

    ''' <summary>
    ''' Maps a value of a continuous mode onto a color. The thresholds Min, Low, High and Max split
    ''' the range into three bands, and inside a band each RGB channel is interpolated linearly
    ''' between the band's two end colors.
    ''' </summary>
    Public Shared Function CreateContinuousColor(ByVal theMode As APGanttMode, _
                                                ByVal theModeColors As APGanttModeColors, _
                                                ByVal theValue As Double) As Color
        Dim aBeta As Double
        Dim aDiff, aDiffAlpha As Double
        Dim aDiffR, aDiffG, aDiffB As Double
        Dim Color1, Color2 As Color
        Dim aB, aG, aR As Integer

        ' Exact hits on Low or High are checked first and win over the Min and Max checks; values
        ' at or beyond Min or Max are clamped to the end colors.
        If theValue = theMode.Low Then Return theModeColors.LowColor
        If theValue = theMode.High Then Return theModeColors.HighColor
        If theValue <= theMode.Min Then Return theModeColors.MinColor
        If theValue >= theMode.Max Then Return theModeColors.MaxColor

        ' setup the Colors depending on the interval in which the value resides
        If theValue < theMode.Low Then
            aBeta = theMode.Low - theMode.Min
            aDiffAlpha = theMode.Low - theValue
            Color1 = theModeColors.MinColor
            Color2 = theModeColors.LowColor
        ElseIf theValue > theMode.High Then
            aBeta = theMode.Max - theMode.High
            aDiffAlpha = theMode.Max - theValue
            Color1 = theModeColors.HighColor
            Color2 = theModeColors.MaxColor
        Else
            aBeta = theMode.High - theMode.Low
            aDiffAlpha = theMode.High - theValue
            Color1 = theModeColors.LowColor
            Color2 = theModeColors.HighColor
        End If

        ' now Create a Color, depending
        ' on the relation beta to alpha
        aDiff = (aBeta - aDiffAlpha) / (aBeta)
        ' aDiff is the fraction of the band already covered, running from 0 at the band's lower
        ' threshold towards 1 at its upper one. Example: Low 10, High 20 and value 15 give aBeta
        ' 10, aDiffAlpha 5 and aDiff 0.5; with LowColor red 0 and HighColor red 200, red becomes 0
        ' + 200 * 0.5 = 100. The channels are widened to Integer before subtracting, so a
        ' difference can be negative when the upper color is darker.
        aDiffR = CInt(Color2.R) - CInt(Color1.R)
        aDiffG = CInt(Color2.G) - CInt(Color1.G)
        aDiffB = CInt(Color2.B) - CInt(Color1.B)
        ' CInt rounds to the nearest integer, using banker's rounding on .5. Because aDiff stays
        ' between 0 and 1, each channel stays between the two end values and therefore within
        ' 0..255.
        aR = CInt(Color1.R + aDiffR * aDiff)
        aG = CInt(Color1.G + aDiffG * aDiff)
        aB = CInt(Color1.B + aDiffB * aDiff)

        Return Color.FromArgb(255, aR, aG, aB)
    End Function

    ''' <summary>
    ''' Runs on the thread-pool thread queued by the constructor. Default chart colors are set
    ''' first, so they still have values if loading the file fails. Without a file, default chart
    ''' and State colors are created and saved, which produces the file for later runs.
    ''' </summary>
    Public Sub InitColorScheme(ByVal state As Object)
        Dim aMainForm As APGanttMain = CType(state, APGanttMain)

        Try
            If InitFromFile = True Then
                SetDefaultGanttColors()
                ReadColorScheme()
            Else
                SetDefaultGanttColors()
                SetDefaultStateColors()
                WriteColorScheme()
            End If
        Catch Ex As Exception
            ' ignore this exception since to set the default colors
            ' does no fail, beside when the user denies to write or read
            ' it
        End Try

        ' Reached even after an exception, so the main form receives the scheme in every case,
        ' possibly holding defaults only.
        aMainForm.AddColorScheme(Me)
    End Sub

    ''' <summary>
    ''' Overwrites this scheme's chart colors and mode table with those of FromColorScheme. The
    ''' existing mode entries are dropped rather than merged; UpdateModeEntries is the merging
    ''' counterpart.
    ''' </summary>
    Public Sub CopyAllColors(ByVal FromColorScheme As APColorScheme)
        Dim i As Integer
        Dim aModeColors As APGanttModeColors
        For i = 0 To 10
           myGanttColors(i) = FromColorScheme.GanttColors(i)
        Next
        myModeColorTable.Clear()
        For Each aModeColors In FromColorScheme.myModeColorTable.Values
            AddGanttModeColors(New APGanttModeColors(aModeColors))
        Next
    End Sub

    ''' <summary>
    ''' Merges FromColorScheme into this scheme without overwriting anything. Modes missing here are
    ''' added as new copies, and existing modes gain only the discrete names they lack. Example: if
    ''' this scheme has State with IDLESTATE blue, and the source has IDLESTATE white and DOWNSTATE
    ''' red, IDLESTATE stays blue and DOWNSTATE red is added. Continuous colors of existing modes
    ''' are left untouched.
    ''' </summary>
    Public Sub UpdateModeEntries(ByVal FromColorScheme As APColorScheme)
        Dim aModeColors1, aModeColors2 As APGanttModeColors
        Dim s As String
        Dim nc As Hashtable

        ' A Nothing source leaves the scheme unchanged.
        If IsNothing(FromColorScheme) = True Then Exit Sub

        For Each aModeColors1 In FromColorScheme.myModeColorTable.Values
            aModeColors2 = CType(myModeColorTable(aModeColors1.Name), APGanttModeColors)
            If IsNothing(aModeColors2) = True Then
                AddGanttModeColors(New APGanttModeColors(aModeColors1))
            Else
                If aModeColors1.ColorTable.Keys.Count > 0 Then
                   nc = aModeColors2.ColorTable
                    For Each s In aModeColors1.ColorTable.Keys
                        If nc.ContainsKey(s) = False Then
                            nc.Add(s, New APDiscreteColor(CType(aModeColors1.ColorTable.Item(s), APDiscreteColor)))
                        End If
                    Next s
                End If
            End If
        Next aModeColors1

    End Sub

    ''' <summary>
    ''' Removes whole modes by name; names not present are ignored, because Hashtable.Remove does
    ''' nothing for a missing key.
    ''' </summary>
    Public Sub DeleteModes(ByVal theModes As ArrayList)
        Dim aModeName As String

        For Each aModeName In theModes
            myModeColorTable.Remove(aModeName)
        Next aModeName
    End Sub

    ''' <summary>
    ''' Removes the given discrete names from one mode and drops the mode itself once its table is
    ''' empty. This includes a table that was already empty before the call, such as a mode with
    ''' only continuous colors. An unknown mode name does nothing.
    ''' </summary>
    Public Sub DeleteModeEntries(ByVal theModeName As String, ByVal theModeEntries As ArrayList)
        Dim aDiscreteColor As String
        Dim aModeColors As APGanttModeColors

        aModeColors = CType(myModeColorTable.Item(theModeName), APGanttModeColors)
        If IsNothing(aModeColors) = False Then
            For Each aDiscreteColor In theModeEntries
                aModeColors.ColorTable.Remove(aDiscreteColor)
            Next
            If aModeColors.ColorTable.Keys.Count = 0 Then myModeColorTable.Remove(aModeColors.Name)
        End If

    End Sub

    ''' <summary>
    ''' Single-entry form of DeleteModeEntries, with the same rule of dropping a mode whose table
    ''' becomes empty.
    ''' </summary>
    Public Sub DeleteModeEntry(ByVal theModeName As String, ByVal theEntry As String)
        Dim aModeColors As APGanttModeColors

        aModeColors = CType(myModeColorTable.Item(theModeName), APGanttModeColors)
        If IsNothing(aModeColors) = False Then
            aModeColors.ColorTable.Remove(theEntry)
            If aModeColors.ColorTable.Keys.Count = 0 Then myModeColorTable.Remove(aModeColors.Name)
        End If
    End Sub

    ''' <summary>
    ''' A missing attribute makes Attributes(theAttName) return Nothing, and the resulting exception
    ''' becomes theDefault, as does any unparsable value. The root XmlElement resolves to this
    ''' overload; mode and discrete nodes use the XmlNode one.
    ''' </summary>
    Private Function GetColorAttribute(ByVal theNode As XmlElement, ByVal theAttName As String, ByVal theDefault As Color) As Color
        Try
            Return GetColorFromString(theNode.Attributes(theAttName).Value, theDefault)
        Catch Ex As Exception
            ' ignore exception, but execute default
            ' outside the try - catch block 
        End Try
        Return theDefault
    End Function

    Private Function GetColorAttribute(ByVal theNode As XmlNode, ByVal theAttName As String, ByVal theDefault As Color) As Color
        Try
            Return GetColorFromString(theNode.Attributes(theAttName).Value, theDefault)
        Catch Ex As Exception
            ' ignore exception, but execute default
            ' outside the try - catch block 
        End Try
        Return theDefault
    End Function

    ''' <summary>
    ''' Accepts two forms. With a "|", the string is split with KeyWord.COLOR_DELIMS, and the first
    ''' three parts are read as red, green and blue, each clamped to 0..255, so a part of 300
    ''' becomes 255 and -5 becomes 0. Without a "|", the string is taken as a signed ARGB integer,
    ''' the form WriteColorScheme produces with ToArgb; "-1", for example, is opaque white. Fewer
    ''' than three parts, non-numeric text or Nothing yields theDefault.
    ''' </summary>
    Private Function GetColorFromString(ByVal theString As String, ByVal theDefault As Color) As Color
        Dim aRed, aBlue, aGreen As Integer
        Dim stringArray() As String

        Try
            If theString.Contains("|") Then
                stringArray = theString.Split(KeyWord.COLOR_DELIMS)
                If stringArray.Length > 2 Then
                    aRed = CType(stringArray(0), Integer)
                    If aRed < 0 Then aRed = 0
                    If aRed > 255 Then aRed = 255
                    aGreen = CType(stringArray(1), Integer)
                    If aGreen < 0 Then aGreen = 0
                    If aGreen > 255 Then aGreen = 255
                    aBlue = CType(stringArray(2), Integer)
                    If aBlue < 0 Then aBlue = 0
                    If aBlue > 255 Then aBlue = 255
                    Return Color.FromArgb(255, aRed, aGreen, aBlue)
                End If
            Else
                Return Color.FromArgb(CType(theString, Integer))
            End If
        Catch Ex As Exception
            ' do nothing
        End Try
        Return theDefault
    End Function


    ''' <summary>
    ''' Returns the attribute's text. It returns theDefault when the node lacks that attribute or
    ''' has no attribute collection at all, as with comment or text nodes, since either case throws
    ''' inside the Try.
    ''' </summary>
    Private Function GetStringAttribute(ByVal theNode As XmlNode, _
                                    ByVal theAttName As String, _
                                    Optional ByVal theDefault As String = "") As String
        Try
            GetStringAttribute = theNode.Attributes(theAttName).Value
        Catch Ex As Exception
            ' ignore exception, return the default
            Return theDefault
        End Try
    End Function

    ''' <summary>
    ''' Validates every scheme against a single Gantt container; the ValidateColorScheme overload
    ''' below does the reverse, one scheme against every container.
    ''' </summary>
    Public Shared Sub ValidateAllColorSchemes(ByVal allColorSchemes As Hashtable, _
                               ByVal theGC As APGanttContainer)
        Dim aColorScheme As APColorScheme
        For Each aColorScheme In allColorSchemes.Values
            ValidateColorScheme(aColorScheme, theGC)
        Next
    End Sub

    Public Shared Sub ValidateColorScheme(ByVal theColorScheme As APColorScheme, ByVal allGC As Hashtable)
        Dim aGC As APGanttContainer
        For Each aGC In allGC.Values
            ValidateColorScheme(theColorScheme, aGC)
        Next
    End Sub

    ''' <summary>
    ''' Ensures theColorScheme has colors for every mode of theGC. A missing mode gets a fresh
    ''' APGanttModeColors, and in discrete modes each entry without a color gets a random one.
    ''' Existing colors are never changed, and DynamicChangeOccurred is raised only when something
    ''' was added.
    ''' </summary>
    Public Shared Sub ValidateColorScheme(ByVal theColorScheme As APColorScheme, _
                                ByVal theGC As APGanttContainer)
        Dim aMode As String
        Dim aInitialMode As APGanttMode
        Dim aModeColors As APGanttModeColors
        Dim aColorTable As Hashtable

        ' Locks on the scheme object so this work does not interleave with DeleteUnusedEntries,
        ' which locks the same object while enumerating and editing the mode table.
        SyncLock theColorScheme
            ' loop thru all modes
            For Each aInitialMode In theGC.Modes.Values
                aModeColors = theColorScheme.GetGanttModeColors(aInitialMode.Name)
                If IsNothing(aModeColors) = True Then ' no color exists?
                    ' Create entry in aModeColors
                    aModeColors = New APGanttModeColors(aInitialMode.Name)
                    theColorScheme.AddGanttModeColors(aModeColors)
                    theColorScheme.DynamicChangeOccurred = True
                End If

                ' only discrete modes can generate new entries
                If aInitialMode.IsDiscrete Then
                    ' if this continues, then the mode IS Discrete
                    aColorTable = aModeColors.ColorTable
                    ' The values of ModeEntries serve as the entry names that key the color table.
                    For Each aMode In aInitialMode.ModeEntries.Values
                        ' if the Color is not in the list
                        If aColorTable.ContainsKey(aMode) = False Then
                            ' New entries get an arbitrary color from CreateRandomColor, so a
                            ' newly seen entry's color differs between runs unless the scheme is
                            ' written out and read back.
                            aColorTable.Add(aMode, New APDiscreteColor(aMode, CreateRandomColor()))
                            theColorScheme.DynamicChangeOccurred = True
                        End If
                    Next
                End If
            Next
        End SyncLock
    End Sub

    ' ################ Delete Unused Entries #########################################
    Public Shared Sub DeleteUnusedEntries(ByVal allColorSchemes As Hashtable, _
                                  ByVal allGC As Hashtable)
        Dim aColorScheme As APColorScheme
        For Each aColorScheme In allColorSchemes.Values
            DeleteUnusedEntries(aColorScheme, allGC)
        Next
    End Sub

    ''' <summary>
    ''' Removes colors that nothing uses any more. Modes not found in any container of allGC are
    ''' dropped whole, and surviving modes lose the discrete entries unknown to all containers.
    ''' Removals are first collected in lists and applied after each enumeration, because changing a
    ''' Hashtable while For Each walks it throws an InvalidOperationException.
    ''' </summary>
    Public Shared Sub DeleteUnusedEntries(ByVal theColorScheme As APColorScheme, _
                                  ByVal allGC As Hashtable)
        Dim aModeEntry As String
        Dim aModeColors As APGanttModeColors
        Dim ColorsToBeDeleted As ArrayList
        Dim aModeEntryList As ArrayList

        If IsNothing(theColorScheme) = False Then
            SyncLock theColorScheme
                ColorsToBeDeleted = New ArrayList()
                aModeEntryList = New ArrayList()
                For Each aModeColors In theColorScheme.myModeColorTable.Values
                    ' Called with Nothing for the mode-level test, and with the entry name for the
                    ' per-entry test below.
                    If APGanttContainer.EntryExists(allGC, aModeColors.Name, Nothing) = False Then
                        ColorsToBeDeleted.Add(aModeColors)
                    Else
                        For Each aModeEntry In aModeColors.ColorTable.Keys
                            If APGanttContainer.EntryExists(allGC, aModeColors.Name, aModeEntry) = False Then
                                aModeEntryList.Add(aModeEntry)
                            End If
                        Next ' aModeEntry
                        ' we deleted entries in that aModeColors list
                        If aModeEntryList.Count > 0 Then
                            For Each aModeEntry In aModeEntryList
                                aModeColors.ColorTable.Remove(aModeEntry)
                            Next ' aModeEntry
                            theColorScheme.DynamicChangeOccurred = True
                            ' The list is shared across modes, so it is emptied after each one;
                            ' otherwise names collected for one mode would also be removed from
                            ' the next.
                            aModeEntryList.Clear()
                        End If
                    End If
                Next ' aModeColors

                If ColorsToBeDeleted.Count > 0 Then
                    For Each aModeColors In ColorsToBeDeleted
                        theColorScheme.myModeColorTable.Remove(aModeColors.Name)
                    Next ' aModeColors
                    theColorScheme.DynamicChangeOccurred = True
                    ColorsToBeDeleted.Clear()
                End If

            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' Fills slots 0 to 9 with built-in colors. Only the "APDT Default" scheme gets white
    ''' backgrounds; other schemes use the system control colors.
    ''' </summary>
    Private Sub SetDefaultGanttColors()
        If Name = "APDT Default" Then
            myGanttColors(0) = Color.White
            myGanttColors(1) = Color.White
        Else
            myGanttColors(0) = Control.DefaultBackColor
            myGanttColors(1) = Control.DefaultBackColor
        End If
        myGanttColors(2) = Control.DefaultForeColor
        myGanttColors(3) = Color.LightGreen
        myGanttColors(4) = Color.DarkGreen
        myGanttColors(5) = Color.Orange
        myGanttColors(6) = Color.Black
        myGanttColors(7) = Color.Red
        myGanttColors(8) = Color.Black

        myGanttColors(9) = Color.Red

    End Sub

    ''' <summary>
    ''' Builds the State mode's discrete colors for the two built-in scheme names. For any other
    ''' name, the whole mode table is cleared, which also removes the State mode just added. Such a
    ''' scheme therefore starts with no modes until validation adds them.
    ''' </summary>
    Private Sub SetDefaultStateColors()
        Dim aStickyColors As New APGanttModeColors("State")
        Me.AddGanttModeColors(aStickyColors)     ' make sure state mode has default colors
        With aStickyColors.ColorTable
            If Name = "APDT Default" Then
                .Add("UNUSABLESTATE", New APDiscreteColor("UNUSABLESTATE", Color.Red))
                .Add("OFFSHIFTSTATE", New APDiscreteColor("OFFSHIFTSTATE", Color.Red))
                .Add("DOWNSTATE", New APDiscreteColor("DOWNSTATE", Color.Blue))
                .Add("EXCEPTIONSTATE", New APDiscreteColor("EXCEPTIONSTATE", Color.Brown))
                .Add("PROCSTATE", New APDiscreteColor("PROCSTATE", Color.Magenta))
                .Add("SETUPSTATE", New APDiscreteColor("SETUPSTATE", Color.Cyan))
                .Add("UNSETUPSTATE", New APDiscreteColor("UNSETUPSTATE", Color.LightBlue))
                .Add("IDLESTATE", New APDiscreteColor("IDLESTATE", Color.White))
                .Add("PMSTATE", New APDiscreteColor("PMSTATE", Color.Yellow))
                .Add("TRANSTATE", New APDiscreteColor("TRANSTATE", Color.Orange))
                .Add("WTOPERSTATE", New APDiscreteColor("WTOPERSTATE", Color.Green))
                .Add("WTGENRESSTATE", New APDiscreteColor("WTGENRESSTATE", Color.LightGreen))
                .Add("WTSTNSTATE", New APDiscreteColor("WTSTNSTATE", Color.WhiteSmoke))
                .Add("WTPROCSTATE", New APDiscreteColor("WTPROCSTATE", Color.LightYellow))
                .Add("WTCOMPSTATE", New APDiscreteColor("WTCOMPSTATE", Color.Purple))
                .Add("WTTRANSTATE", New APDiscreteColor("WTTRANSTATE", Color.Orange))
                .Add("WTOTHERSTATE", New APDiscreteColor("WTOTHERSTATE", Color.LightGray))
                .Add("BLOCKEDSTATE", New APDiscreteColor("BLOCKEDSTATE", Color.Red))
            ElseIf Name = "SimGanttViewer Default" Then
                .Add("UNUSABLESTATE", New APDiscreteColor("UNUSABLESTATE", Color.FromArgb(255, 0, 0, 0)))
                .Add("OFFSHIFTSTATE", New APDiscreteColor("OFFSHIFTSTATE", Color.FromArgb(255, 255, 0, 255)))
                .Add("DOWNSTATE", New APDiscreteColor("DOWNSTATE", Color.FromArgb(255, 255, 0, 0)))
                .Add("EXCEPTIONSTATE", New APDiscreteColor("EXCEPTIONSTATE", Color.FromArgb(255, 255, 155, 255)))
                .Add("PROCSTATE", New APDiscreteColor("PROCSTATE", Color.FromArgb(255, 65, 140, 15)))
                .Add("SETUPSTATE", New APDiscreteColor("SETUPSTATE", Color.FromArgb(255, 0, 0, 255)))
                .Add("UNSETUPSTATE", New APDiscreteColor("UNSETUPSTATE", Color.FromArgb(255, 117, 117, 255)))
                .Add("IDLESTATE", New APDiscreteColor("IDLESTATE", Color.FromArgb(255, 255, 255, 255)))
                .Add("PMSTATE", New APDiscreteColor("PMSTATE", Color.FromArgb(255, 255, 255, 0)))
                .Add("TRANSTATE", New APDiscreteColor("TRANSTATE", Color.FromArgb(255, 255, 170, 0)))
                .Add("WTOPERSTATE", New APDiscreteColor("WTOPERSTATE", Color.FromArgb(255, 135, 135, 135)))
                .Add("WTGENRESSTATE", New APDiscreteColor("WTGENRESSTATE", Color.FromArgb(255, 95, 95, 95)))
                .Add("WTSTNSTATE", New APDiscreteColor("WTSTNSTATE", Color.FromArgb(255, 175, 175, 175)))
                .Add("WTPROCSTATE", New APDiscreteColor("WTPROCSTATE", Color.FromArgb(255, 90, 194, 20)))
                .Add("WTCOMPSTATE", New APDiscreteColor("WTCOMPSTATE", Color.FromArgb(255, 134, 103, 57)))
                .Add("WTTRANSTATE", New APDiscreteColor("WTTRANSTATE", Color.FromArgb(255, 255, 200, 85)))
                .Add("WTOTHERSTATE", New APDiscreteColor("WTOTHERSTATE", Color.FromArgb(255, 215, 215, 215)))
                .Add("BLOCKEDSTATE", New APDiscreteColor("BLOCKEDSTATE", Color.FromArgb(255, 255, 128, 128)))
            Else
                myModeColorTable.Clear()
            End If
        End With
    End Sub

    ' ############################ Read from / write to XmlFile ################################################
    Public Shared Sub WriteColorSchemes(ByVal state As Object)
        Dim aScheme As APColorScheme
        Dim theList As ArrayList = CType(state, ArrayList)
        For Each aScheme In theList
            If IsNothing(aScheme) = False Then
                aScheme.WriteColorScheme()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Saves the scheme in the layout ReadColorScheme expects. A ColorScheme root carries the ten
    ''' chart colors, each Mode element carries its four continuous colors, and each discrete entry
    ''' becomes a DiscreteColor child. Every color is written as its signed ARGB integer. A scheme
    ''' with an empty FileName writes nothing.
    ''' </summary>
    Public Sub WriteColorScheme()
        Dim aColor As Color

        Dim ncoll As Hashtable
        Dim aXmlWriter As XmlTextWriter = Nothing
        Dim acolorname As String
        Dim Ex As Exception
        Try
            If FileName <> String.Empty Then
                ' XmlTextWriter creates or overwrites the file; passing Nothing as the encoding
                ' gives UTF-8 output.
                aXmlWriter = New XmlTextWriter(FileName, Nothing)
                With aXmlWriter
                    .Indentation = 4
                    .IndentChar = " "c ' Space
                    .Formatting = Formatting.Indented
                    .WriteStartDocument()
                    .WriteComment("APGanttViewer ColorScheme")
                    .WriteStartElement("ColorScheme")
                    .WriteAttributeString("GanttBack", myGanttColors(0).ToArgb.ToString)
                    .WriteAttributeString("PanelsBack", myGanttColors(1).ToArgb.ToString)
                    .WriteAttributeString("EntityText", myGanttColors(2).ToArgb.ToString)
                    .WriteAttributeString("MinorGrid", myGanttColors(3).ToArgb.ToString)
                    .WriteAttributeString("MajorGrid", myGanttColors(4).ToArgb.ToString)
                    .WriteAttributeString("UserGrid", myGanttColors(5).ToArgb.ToString)
                    .WriteAttributeString("SnapGrid", myGanttColors(6).ToArgb.ToString)
                    .WriteAttributeString("DynamicGrid", myGanttColors(7).ToArgb.ToString)
                    .WriteAttributeString("SeparatorBar", myGanttColors(8).ToArgb.ToString)
                    .WriteAttributeString("StartDueMarkers", myGanttColors(9).ToArgb.ToString)
                    Dim theModeColors As APGanttModeColors
                    For Each theModeColors In AllGanttModeColors.Values
                        .WriteStartElement("Mode")
                        .WriteAttributeString("ModeName", theModeColors.Name)
                        .WriteAttributeString("MinColor", theModeColors.MinColor.ToArgb.ToString)
                        .WriteAttributeString("LowColor", theModeColors.LowColor.ToArgb.ToString)
                        .WriteAttributeString("HighColor", theModeColors.HighColor.ToArgb.ToString)
                        .WriteAttributeString("MaxColor", theModeColors.MaxColor.ToArgb.ToString)
                        ncoll = theModeColors.ColorTable
                        For Each acolorname In ncoll.Keys
                            aColor = CType(ncoll(acolorname), APDiscreteColor).Color
                            .WriteStartElement("DiscreteColor")
                            .WriteAttributeString("Name", acolorname)
                            .WriteAttributeString("Color", aColor.ToArgb.ToString)
                            .WriteEndElement() ' color
                        Next
                        .WriteEndElement() ' mode
                    Next
                    .WriteEndElement() ' colorscheme
                    .WriteEndDocument()
                End With
            End If
        Catch Ex
            ' Failures are shown to the user rather than passed on, so callers such as
            ' InitColorScheme never receive them.
            MsgBox(APMessages.CantWriteFile(Me.FileName) + vbCrLf + Ex.Message, _
                     MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, _
                     "Applied SimGanttViewer")
        Finally
            ' Guarded separately because aXmlWriter is still Nothing when FileName was empty or
            ' the writer could not be created.
            Try
                aXmlWriter.Flush()
                aXmlWriter.Close()
            Catch CloseEx As Exception
                ' do nothing here
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Loads the file into an XmlDocument and overwrites slots 0 to 9, each falling back to its own
    ''' default when its attribute is missing or unreadable. Each root child with a ModeName becomes
    ''' a new APGanttModeColors, replacing any mode of that name. Continuous colors default to red,
    ''' orange, yellow and green, and an unreadable discrete color gets a random one. Structural
    ''' oddities are counted and reported in one warning at the end instead of stopping the read.
    ''' </summary>
    Private Sub ReadColorScheme()
        Dim aName As String
        Dim aColor As Color

        Dim aColorNode, aChildNode As XmlNode
        Dim aXmlDocument As XmlDocument
        Dim aModeColors As APGanttModeColors
        Dim aModeName As String
        Dim aRoot As XmlElement
        Dim aErrorCount As Integer
        Dim Ex As Exception

        Try
            ' load the Xml - Document
            aXmlDocument = New XmlDocument()
            aErrorCount = 0
            aXmlDocument.Load(FileName)
            aRoot = aXmlDocument.DocumentElement
            myGanttColors(0) = GetColorAttribute(aRoot, "GanttBack", Control.DefaultBackColor)
            myGanttColors(1) = GetColorAttribute(aRoot, "PanelsBack", Control.DefaultBackColor)
            myGanttColors(2) = GetColorAttribute(aRoot, "EntityText", Control.DefaultForeColor)
            myGanttColors(3) = GetColorAttribute(aRoot, "MinorGrid", Color.LightGreen)
            myGanttColors(4) = GetColorAttribute(aRoot, "MajorGrid", Color.DarkGreen)
            myGanttColors(5) = GetColorAttribute(aRoot, "UserGrid", Color.Orange)
            myGanttColors(6) = GetColorAttribute(aRoot, "SnapGrid", Color.Black)
            myGanttColors(7) = GetColorAttribute(aRoot, "DynamicGrid", Color.Red)
            myGanttColors(8) = GetColorAttribute(aRoot, "SeparatorBar", Color.Black)
            myGanttColors(9) = GetColorAttribute(aRoot, "StartDueMarkers", Color.Red)

            ' Root children without a ModeName attribute, such as comments or unrelated elements,
            ' are skipped and counted as errors.
            For Each aColorNode In aRoot.ChildNodes
                aModeName = GetStringAttribute(aColorNode, "ModeName", "")
                If aModeName <> String.Empty Then
                    aModeColors = New APGanttModeColors(aModeName)
                    Me.AddGanttModeColors(aModeColors)
                    aModeColors.MinColor = GetColorAttribute(aColorNode, "MinColor", Color.Red)
                    aModeColors.LowColor = GetColorAttribute(aColorNode, "LowColor", Color.Orange)
                    aModeColors.HighColor = GetColorAttribute(aColorNode, "HighColor", Color.Yellow)
                    aModeColors.MaxColor = GetColorAttribute(aColorNode, "MaxColor", Color.Green)

                    If aColorNode.HasChildNodes Then
                        For Each aChildNode In aColorNode.ChildNodes
                            aName = GetStringAttribute(aChildNode, "Name", "")
                            If aName <> "" Then
                                aColor = GetColorAttribute(aChildNode, "Color", CreateRandomColor())
                                ' A discrete name repeated inside one mode makes Hashtable.Add
                                ' throw. That ends the whole read in the Catch below, keeping only
                                ' what was applied before it.
                                aModeColors.ColorTable.Add(aName, New APDiscreteColor(aName, aColor))
                                ' The entry is still used when its node has children of its own,
                                ' but that extra content is ignored and counted as an error.
                                If aChildNode.HasChildNodes Then
                                    aErrorCount = aErrorCount + 1
                                End If
                            Else
                                aErrorCount = aErrorCount + 1
                            End If
                        Next
                    End If
                Else
                    aErrorCount = aErrorCount + 1
                End If
            Next
            ' One summary message covers every counted problem, and the colors read so far are
            ' kept.
            If aErrorCount > 0 Then
                MsgBox(APMessages.ErrorDuringRead(FileName), _
                               MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, _
                                "Applied SimGanttViewer")
            End If
        Catch Ex
            ' A failed load or parse reports the file name and the exception text. Colors keep
            ' whatever values were assigned before the failure, which are the defaults when
            ' loading itself failed during InitColorScheme.
            MsgBox(APMessages.CantReadFile(Me.FileName) + vbCrLf + Ex.Message, _
                        MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, _
                        "Applied SimGanttViewer")
        End Try
    End Sub

End Class
