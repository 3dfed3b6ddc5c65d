' Hosts a compare of two files inside a tab page, with a combined view and a side-by-side view
' drawn from the same ACTable, each with its own canvas, difference preview, scroll bars and
' previous/next-change buttons. Editing any of the four path boxes copies the name to its twin,
' works out the file's type, and starts a recompare on a background thread held by the tab page.
' That thread hands back through ThreadFinished, which resets the tab text and redraws on the UI
' thread. Drawing is lazy: four dirty flags mark which canvas or preview is stale, and
' DrawCompareTable repaints only those. Scrolling, keys, the mouse wheel, resizes and option or
' colour-scheme changes all update the shared start point and the dirty flags before a draw.
Imports SimAppsSharedDefs

Namespace ZalvaNexAP.Applications.Compare.Controls
    Public Class ACFileCompare

#Region " Member variables"
        ''' <summary>
        ''' Form whose window state decides whether resize handlers lay anything out, and which must
        ''' be the active form before a canvas takes focus on mouse enter.
        ''' </summary>
        Private MyOwner As System.Windows.Forms.Form
        Private MyCompareTable As ACTable
        Private MyTabPage As ACTabPage

        ''' <summary>
        ''' Four stale flags, read and written through the CombinedViewDirty, CombinedPreviewDirty,
        ''' SxSViewDirty and SxSPreviewDirty properties at indices 0 to 3.
        ''' </summary>
        Private MyDirtyFlags() As Boolean
        ''' <summary>
        ''' File type per side, indexed by Side.L and Side.R. It stays empty until
        ''' ValidateFileNameChange runs for that side, and the NOT_A_STANDARD_AP_FILETYPE string
        ''' marks a type that could not be found.
        ''' </summary>
        Private MyFileTypes() As String
        ''' <summary>
        ''' Set for a side when the options lookup gave no type, so the type came from the other
        ''' side or from the user. UpdateUserSelectedFileType asks again only for flagged sides.
        ''' </summary>
        Private MyUserSetFileTypeFlag() As Boolean
        ''' <summary>
        ''' When True, path box edits are ignored, the tab text is left alone, numeric thresholds
        ''' are forced on, and view toggles do not redraw.
        ''' </summary>
        Private MyPreviewOnlyFlag As Boolean
        Private MyUseNumericThresholdsFlag As Boolean
        ''' <summary>
        ''' X is the first scrolled column and Y the first visible row. Both views and all three
        ''' sets of scroll bars share this one position.
        ''' </summary>
        Private MyStartPoint As Point
        ''' <summary>
        ''' Passed to the table with each draw, and read by InitHScroll, which hides every
        ''' horizontal bar when the two counts add up to zero.
        ''' </summary>
        Private RemainingLeftColumns As Integer
        Private RemainingRightColumns As Integer
        ''' <summary>
        ''' Share of the usable width given to the left panel in side-by-side view. It is recorded
        ''' when the splitter moves and reapplied on resize, so the split keeps its proportion.
        ''' </summary>
        Private SxSLPanelPercent As Single

        ''' <summary>
        ''' Local fallback message. The StatusMessage getter returns it only when the table has no
        ''' message of its own.
        ''' </summary>
        Private MyStatusMessage As String
        Private Initialized As Boolean
        ''' <summary>
        ''' Normalized state currently shown by the indicator images. DrawCompareTable compares it
        ''' with the table so the images and tooltips change only when the state flips.
        ''' </summary>
        Private MyNormalizedViewFlag As Boolean
        Private MyCombinedActiveFlag As Boolean
        Private MySingleHeaderFlag As Boolean
        Private MyScrollWheelOKFlag As Boolean
        Private MyWaitForBothFileNamesFlag As Boolean
        ''' <summary>
        ''' True while a table with entries is on screen. DisplayNothing clears images and scroll
        ''' bars only on the change from True to False, and mouse enter does nothing while it is
        ''' False.
        ''' </summary>
        Private MyDisplayingCompareFlag As Boolean
        ''' <summary>
        ''' File names are copied here on the UI thread before the recompare thread starts, and the
        ''' worker reads these copies instead of the path boxes.
        ''' </summary>
        Private MyThreadLeftFileName As String
        Private MyThreadRightFileName As String

        ''' <summary>
        ''' Set whenever the visible region, the range type or the compare result changes.
        ''' DrawCompareTable raises OverviewChanged once for it and then clears it.
        ''' </summary>
        Private MyOverviewChangedFlag As Boolean
        Private MyColorScheme As ACColorScheme

        ''' <summary>
        ''' A file compare on a tab page, showing the given table (Nothing for a new compare). The path
        ''' boxes take the table's file names without starting a compare of their own.
        ''' </summary>
        Public Sub New(ByVal theCS As ACColorScheme, ByVal theTable As ACTable, ByVal theTabPage As ACTabPage, ByVal thePreviewOnlyFlag As Boolean)
            MyColorScheme = theCS
            MyCompareTable = theTable
            MyTabPage = theTabPage
            ' Every view and preview starts stale, so the first draw paints all of them.
            MyDirtyFlags = New Boolean() {True, True, True, True}
            MyFileTypes = New String() {String.Empty, String.Empty}
            MyUserSetFileTypeFlag = New Boolean() {False, False}
            ' A new compare opens in the view the options name for new file compares.
            MyCombinedActiveFlag = ACEnvironment.GlobalOptions.CombinedFiles
            MySingleHeaderFlag = ACEnvironment.GlobalOptions.SingleHeader
            ' The side-by-side split starts at half of the usable width.
            SxSLPanelPercent = 0.5
            InitializeComponent()
            ' Both views fill the control; RefreshDisplay shows one of them.
            CombinedPanel.Dock = DockStyle.Fill
            SxSPanel.Dock = DockStyle.Fill
            ' Runs after InitializeComponent, because the arrow bitmaps are sized from cmdNextC.
            SetUpDownArrowsForPrevNextButtons()
            ' pathFile_TextChanged returns at once while this is True, so filling the boxes here
            ' does not validate or recompare. The caller's value is restored right after.
            MyPreviewOnlyFlag = True
            If Not IsNothing(theTable) Then
                pathLFileC.Text = theTable.LeftFileName
                pathRFileC.Text = theTable.RightFileName
                pathLFileS.Text = theTable.LeftFileName
                pathRFileS.Text = theTable.RightFileName
            End If
            MyPreviewOnlyFlag = thePreviewOnlyFlag
            ' These are shared events and hold a reference to this instance, so RemoveHandlers
            ' must run when the control is dropped for it to stop receiving option and scheme
            ' changes.
            AddHandler ACEnvironment.GlobalOptions.APOptionsChanged, AddressOf GlobalOptionsChanged_Handler
            AddHandler ACColorScheme.ColorSchemeChanged, AddressOf ColorSchemeChanged_Handler
            AddHandler ACColorScheme.ColorSchemeClosing, AddressOf ColorSchemeClosing_Handler
            Initialized = True
        End Sub

        Private Shared MyDownDoubleArrow As System.Drawing.Bitmap = Nothing
        Private Shared MyUpDoubleArrow As System.Drawing.Bitmap = Nothing
        ''' <summary>
        ''' The two arrow bitmaps are shared fields. The Static flag belongs to a non-shared method,
        ''' so VB keeps it per instance: each new control draws fresh bitmaps into the shared fields
        ''' once, sized from its own cmdNextC and using its own colours, then assigns them to all
        ''' six buttons.
        ''' </summary>
        Private Sub SetUpDownArrowsForPrevNextButtons()
            '-------------------------------------------------------
            ' Thur 01/22/2004
            '  -> Added routine to consolidate code
            '-------------------------------------------------------
            Static MyLocalInit As Boolean = False

            If MyLocalInit = False Then
                MyLocalInit = True

                MyDownDoubleArrow = New Drawing.Bitmap(cmdNextC.Width, cmdNextC.Height)
                ACEnvironment.DrawArrow(MyDownDoubleArrow, New Point(5, 4), Me.BackColor, Me.ForeColor, True, True)

                MyUpDoubleArrow = New Drawing.Bitmap(cmdNextC.Width, cmdNextC.Height)
                ACEnvironment.DrawArrow(MyUpDoubleArrow, New Point(5, 6), Me.BackColor, Me.ForeColor, False, True)
            End If

            cmdNextC.BackgroundImage = MyDownDoubleArrow
            cmdNextLS.BackgroundImage = MyDownDoubleArrow
            cmdNextRS.BackgroundImage = MyDownDoubleArrow

            cmdPrevC.BackgroundImage = MyUpDoubleArrow
            cmdPrevLS.BackgroundImage = MyUpDoubleArrow
            cmdPrevRS.BackgroundImage = MyUpDoubleArrow
        End Sub

        ''' <summary>
        ''' Records whether a compare is on screen. DrawCompareTable sets it and DisplayNothing
        ''' clears it.
        ''' </summary>
        Private Property DisplayingCompare() As Boolean
            '-------------------------------------------------------
            ' Wed 01/14/2004
            '   -> Added Property
            '-------------------------------------------------------
            Get
                Return MyDisplayingCompareFlag
            End Get
            Set(ByVal DispCompare As Boolean)
                MyDisplayingCompareFlag = DispCompare
            End Set
        End Property

        Private ReadOnly Property [Alias]() As String
            Get
                '-------------------------------------------------------
                ' Sun 01/25/2004 - Added Property
                '-------------------------------------------------------
                If Not IsNothing(MyTabPage) Then
                    Return MyTabPage.Alias
                End If
                Return "File Preview"
            End Get
        End Property

        ''' <summary>
        ''' Parameters are ByRef, so a handler of CreateACFileDisplay may replace the table or tab
        ''' page that the caller holds.
        ''' </summary>
        Public Delegate Sub CreateACFileDisplayDelegate(ByRef theACTable As ACTable, ByRef theTabPage As ACTabPage)
        Public Shared Event CreateACFileDisplay As CreateACFileDisplayDelegate
        ''' <summary>
        ''' Shared, so any code can ask whichever host has subscribed to create a file display,
        ''' without holding an instance.
        ''' </summary>
        Public Shared Sub RaiseCreateACFileDisplayEvent(ByRef theACTable As ACTable, ByRef theTabPage As ACTabPage)
            '-------------------------------------------------------
            ' Thur 01/22/2004 - Added routine to consolidate code
            '-------------------------------------------------------
            RaiseEvent CreateACFileDisplay(theACTable, theTabPage)
        End Sub
#End Region
#Region " File Preview Special Properties"
        ''' <summary>
        ''' Raised from DrawCompareTable after a draw that followed a scroll, a range-type change or
        ''' a finished compare.
        ''' </summary>
        Public Delegate Sub OverviewChangedDelegate()
        Public Event OverviewChanged As OverviewChangedDelegate

        Public Property ColorScheme() As ACColorScheme
            Get
                Return MyColorScheme
            End Get
            Set(ByVal NewScheme As ACColorScheme)
                ' Assigning the scheme already in use does nothing. A new scheme makes all four
                ' surfaces stale and redraws at once, and ColorSchemeClosing_Handler relies on
                ' this to swap in a replacement.
                If Not NewScheme Is MyColorScheme Then
                    MyColorScheme = NewScheme
                    AllDirty(True)
                    RefreshDisplay()
                End If
            End Set
        End Property

        ''' <summary>
        ''' False when no table exists yet. The same holds for NormalizedCompare below.
        ''' </summary>
        Public ReadOnly Property OKToToggleNormalized() As Boolean
            Get
                Return Not IsNothing(CompareTable) AndAlso CompareTable.OKToToggleNormalized
            End Get
        End Property

        Public ReadOnly Property NormalizedCompare() As Boolean
            Get
                Return Not IsNothing(CompareTable) AndAlso CompareTable.NormalizedCompare
            End Get
        End Property

        ''' <summary>
        ''' True when either side's type came from the other side or from the user instead of from
        ''' the options lookup.
        ''' </summary>
        Public ReadOnly Property UserSetFileType() As Boolean
            '-------------------------------------------------------
            ' Thur 01/08/2004
            ' - Get Only, used by App
            '-------------------------------------------------------
            Get
                If MyUserSetFileTypeFlag(Side.L) OrElse _
                  MyUserSetFileTypeFlag(Side.R) Then
                    Return True
                End If
                Return False
            End Get
        End Property

        Private Property WaitingForBothFileNames() As Boolean
            Get
                '-------------------------------------------------------
                ' Thur 01/08/2004
                '-------------------------------------------------------
                Return MyWaitForBothFileNamesFlag
            End Get
            Set(ByVal NewWaitFlag As Boolean)
                '-------------------------------------------------------
                ' Thur 01/08/2004
                '-------------------------------------------------------
                MyWaitForBothFileNamesFlag = NewWaitFlag
            End Set
        End Property

        ''' <summary>
        ''' True only when both names are non-empty, differ ignoring case, and have the same type
        ''' that is not the NOT_A_STANDARD_AP_FILETYPE marker. Reading it has side effects: it
        ''' clears the waiting flag and may set StatusMessage. For example, two different files both
        ''' of unknown type return False with no new message, and a missing name returns False
        ''' silently.
        ''' </summary>
        Public ReadOnly Property OKToCompare() As Boolean
            Get
                '-------------------------------------------------------
                ' Mon 07/14/2003
                '   - allow only one file name and get it checked out
                '-------------------------------------------------------
                Dim LeftFileName As String
                Dim RightFileName As String
                LeftFileName = GetFileName(Side.L)
                RightFileName = GetFileName(Side.R)

                If LeftFileName <> String.Empty AndAlso _
                      RightFileName <> String.Empty Then
                    WaitingForBothFileNames = False

                    If LeftFileName.ToLower <> RightFileName.ToLower Then
                        If GetFileType(Side.L) = GetFileType(Side.R) AndAlso _
                              GetFileType(Side.L) <> "NOT_A_STANDARD_AP_FILETYPE" Then
                            Return True
                        ElseIf GetFileType(Side.L) <> GetFileType(Side.R) Then
                            ' A type mismatch message is written only if no message is already
                            ' showing, so a validation message such as a missing file is kept.
                            If StatusMessage = String.Empty Then
                                StatusMessage = "The selected files are not the same type."
                            End If
                        End If
                    Else
                        ' A same-file message always overwrites, whatever message was showing
                        ' before.
                        StatusMessage = "The selected files are the same, nothing to compare."
                    End If
                End If
                Return False
            End Get
        End Property

        ''' <summary>
        ''' True only while the pointer is over a canvas whose owner is the active form. Page, arrow
        ''' and wheel input is ignored otherwise.
        ''' </summary>
        Private Property ScrollWheelOK() As Boolean
            Get
                Return MyScrollWheelOKFlag
            End Get
            Set(ByVal OK As Boolean)
                MyScrollWheelOKFlag = OK
            End Set
        End Property

        ''' <summary>
        ''' The table's message takes precedence. The setter writes only the local copy, so a
        ''' non-empty table message hides whatever is set here.
        ''' </summary>
        Public Property StatusMessage() As String
            Get
                Dim ReturnString As String = String.Empty

                If Not IsNothing(MyCompareTable) Then
                    ReturnString = MyCompareTable.StatusMessage
                End If
                If ReturnString = String.Empty Then
                    ReturnString = MyStatusMessage
                End If
                Return ReturnString
            End Get
            Set(ByVal NewMessage As String)
                MyStatusMessage = NewMessage
            End Set
        End Property

        Public ReadOnly Property ReadException() As String
            Get
                If Not IsNothing(MyCompareTable) Then
                    Return MyCompareTable.ReadException
                End If
                Return String.Empty
            End Get
        End Property

        ''' <summary>
        ''' Marks both canvases and both previews stale. Nothing is drawn until DrawCompareTable
        ''' runs.
        ''' </summary>
        Public Sub AllDirty(ByVal theFlag As Boolean)
            CombinedViewDirty = theFlag
            CombinedPreviewDirty = theFlag
            SxSViewDirty = theFlag
            SxSPreviewDirty = theFlag
        End Sub

        Public ReadOnly Property TabPage() As ACTabPage
            Get
                Return MyTabPage
            End Get
        End Property

        ''' <summary>
        ''' Switching view marks only the newly shown view's canvas stale. Its preview keeps its
        ''' last state, and in preview mode the redraw is left to the caller.
        ''' </summary>
        Public Property CombinedActive() As Boolean
            Get
                Return MyCombinedActiveFlag
            End Get
            Set(ByVal IsActive As Boolean)
                If MyCombinedActiveFlag <> IsActive Then
                    MyCombinedActiveFlag = IsActive
                    If IsActive Then
                        CombinedViewDirty = True
                    Else
                        SxSViewDirty = True
                    End If
                    If Not PreviewOnly Then
                        RefreshDisplay()
                    End If
                End If
            End Set
        End Property

        Public ReadOnly Property PreviewOnly() As Boolean
            Get
                Return MyPreviewOnlyFlag
            End Get
        End Property

        ''' <summary>
        ''' Preview mode always draws with thresholds, whatever the global option says.
        ''' </summary>
        Public ReadOnly Property UseNumericThresholds() As Boolean
            Get
                Return PreviewOnly OrElse ACEnvironment.GlobalOptions.UseNumericThresholds
            End Get
        End Property

        ''' <summary>
        ''' Only the combined view draws a single header, because the side-by-side draws pass False.
        ''' A change therefore redraws at once only when the combined view is showing.
        ''' </summary>
        Public Property SingleHeader() As Boolean
            Get
                Return MySingleHeaderFlag
            End Get
            Set(ByVal NewSetting As Boolean)
                If MySingleHeaderFlag <> NewSetting Then
                    MySingleHeaderFlag = NewSetting
                    CombinedViewDirty = True
                    If CombinedActive Then
                        If Not PreviewOnly Then
                            RefreshDisplay()
                        End If
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Index 0 of MyDirtyFlags. The next three properties use indices 1 to 3.
        ''' </summary>
        Private Property CombinedViewDirty() As Boolean
            Get
                Return MyDirtyFlags(0)
            End Get
            Set(ByVal Dirty As Boolean)
                MyDirtyFlags(0) = Dirty
            End Set
        End Property
        Private Property CombinedPreviewDirty() As Boolean
            Get
                Return MyDirtyFlags(1)
            End Get
            Set(ByVal Dirty As Boolean)
                MyDirtyFlags(1) = Dirty
            End Set
        End Property

        Private Property SxSViewDirty() As Boolean
            Get
                Return MyDirtyFlags(2)
            End Get
            Set(ByVal Dirty As Boolean)
                MyDirtyFlags(2) = Dirty
            End Set
        End Property

        Private Property SxSPreviewDirty() As Boolean
            Get
                Return MyDirtyFlags(3)
            End Get
            Set(ByVal Dirty As Boolean)
                MyDirtyFlags(3) = Dirty
            End Set
        End Property

        ''' <summary>
        ''' Opens the browse popup on the box in the view that is showing. The text-changed handler
        ''' then copies the chosen name to the hidden twin.
        ''' </summary>
        Public Sub Browse(ByVal Which As Side)
            If Which = Side.L Then
                If CombinedActive Then
                    pathLFileC.Browse()
                Else
                    pathLFileS.Browse()
                End If
            Else
                If CombinedActive Then
                    pathRFileC.Browse()
                Else
                    pathRFileS.Browse()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Detaches the three shared-event handlers added in the constructor.
        ''' </summary>
        Public Sub RemoveHandlers()
            RemoveHandler ACEnvironment.GlobalOptions.APOptionsChanged, AddressOf GlobalOptionsChanged_Handler
            RemoveHandler ACColorScheme.ColorSchemeChanged, AddressOf ColorSchemeChanged_Handler
            RemoveHandler ACColorScheme.ColorSchemeClosing, AddressOf ColorSchemeClosing_Handler
        End Sub

        Public Sub GlobalOptionsChanged_Handler(ByVal FontChanged As Boolean, ByVal FileViewChanged As Boolean)
            If FontChanged Or FileViewChanged Then
                ' A font change re-measures the table before the redraw, while a file-view change
                ' only repaints.
                If FontChanged AndAlso Not IsNothing(CompareTable) Then
                    CompareTable.MeasureDataTable()
                End If
                AllDirty(True)
                RefreshDisplay()
            End If
        End Sub

        Public Sub ColorSchemeChanged_Handler(ByVal theCS As ACColorScheme, ByVal FileColorChanged As Boolean, ByVal NumColorChanged As Boolean, ByVal DirColorChanged As Boolean)
            ' Only the scheme this control uses matters. Directory colour changes are ignored
            ' because nothing here draws directories.
            If theCS Is MyColorScheme Then
                If FileColorChanged OrElse NumColorChanged Then
                    AllDirty(True)
                    RefreshDisplay()
                End If
            End If
        End Sub

        Public Sub ColorSchemeClosing_Handler(ByVal theClosingCS As ACColorScheme, ByVal theReplacementCS As ACColorScheme)
            If MyColorScheme Is theClosingCS Then
                ColorScheme = theReplacementCS
            End If
        End Sub

        ''' <summary>
        ''' Shows one of the two docked panels, then draws. Only surfaces already marked stale are
        ''' repainted, so callers set dirty flags first.
        ''' </summary>
        Private Sub RefreshDisplay()
            If CombinedActive Then
                SxSPanel.Visible = False
                CombinedPanel.Visible = True
            Else
                CombinedPanel.Visible = False
                SxSPanel.Visible = True
            End If
            DrawCompareTable()
        End Sub
#End Region
#Region " Set/Get methods for members"
        Public Property Owner() As System.Windows.Forms.Form
            '-------------------------------------------------------
            ' Sun 02/01/2004
            '   - Added Get
            '-------------------------------------------------------
            Get
                Return MyOwner
            End Get
            Set(ByVal Value As System.Windows.Forms.Form)
                MyOwner = Value
            End Set
        End Property
        ''' <summary>
        ''' With no owner set, the control reports Minimized, so the resize handlers skip all layout
        ''' and drawing.
        ''' </summary>
        Private ReadOnly Property WindowState() As FormWindowState
            '-------------------------------------------------------
            ' Sat 01/31/2004
            '   - Added Routine to return the owners window state
            '-------------------------------------------------------
            Get
                If Owner Is Nothing Then
                    Return FormWindowState.Minimized
                End If
                Return Owner.WindowState
            End Get
        End Property

        Public Sub SetFileType(ByVal theFiletype As String, ByVal Which As Side)
            MyFileTypes(Which) = theFiletype
        End Sub

        ''' <summary>
        ''' Returns the left type unless it is empty or the marker, and then returns the right type
        ''' instead. For example, left empty and right "X" gives "X", and both set to the marker
        ''' gives the marker.
        ''' </summary>
        Public Function GetFileType() As String
            '-------------------------------------------------------
            ' Sun 01/25/2004
            ' - Added function to return the FileType of either file
            '-------------------------------------------------------
            Dim FileType As String = MyFileTypes(Side.L)

            If FileType = String.Empty OrElse _
                FileType = "NOT_A_STANDARD_AP_FILETYPE" Then
                FileType = MyFileTypes(Side.R)
            End If
            Return FileType
        End Function

        Public Function GetFileType(ByVal Which As Side) As String
            '-------------------------------------------------------
            ' Sun 01/25/2004
            ' - Added purposefully duplicate function to clearly
            '   identify which FileType the user is after
            '-------------------------------------------------------
            Return MyFileTypes(Which)
        End Function

        ''' <summary>
        ''' Reads only the combined view's boxes. This works because the text-changed handler keeps
        ''' each side-by-side box equal to its combined twin.
        ''' </summary>
        Public Function GetFileName(ByVal Which As Side) As String
            '-------------------------------------------------------
            ' Sun 01/25/2004
            ' - Added function to return the FileName of either file
            '-------------------------------------------------------
            Return CType(IIf(Which = Side.L, pathLFileC.Text, pathRFileC.Text), String)
        End Function

        Public Property CompareTable() As ACTable
            '-------------------------------------------------------
            ' Sun 01/11/2004
            '-------------------------------------------------------
            Get
                Return MyCompareTable
            End Get
            Set(ByVal NewTable As ACTable)
                MyCompareTable = NewTable
            End Set
        End Property
#End Region
#Region " private functions which might be called as public "

        ''' <summary>
        ''' Drops the table's current result, closes any open path popup, and then runs the usual
        ''' recompare path.
        ''' </summary>
        Public Sub UserRecompareRequest()
            '-----------------------------------------------------------------
            ' Mon 01/19/2004 - Added
            '-----------------------------------------------------------------
            If Not IsNothing(MyCompareTable) Then
                MyCompareTable.ResetCompareTable()
            End If

            ACPathBox.HidePopup()
            StartFileRecompare()
        End Sub

        Public Sub SetNumericRangeType(ByVal Which As NumericRangeType)
            ' Does nothing without a table or when the type is unchanged. Only the views are
            ' marked stale, since the difference previews do not change with the range type.
            If Not IsNothing(MyCompareTable) AndAlso MyCompareTable.NumericRangeType <> Which Then
                MyCompareTable.NumericRangeType = Which
                CombinedViewDirty = True
                SxSViewDirty = True
                MyOverviewChangedFlag = True
                DrawCompareTable()
            End If
        End Sub

        ''' <summary>
        ''' Stops a compare thread still running for this tab, returns the tab page to this control,
        ''' then either recompares or only refreshes, depending on OKToCompare. Exceptions while
        ''' stopping the thread are swallowed so the recompare still runs.
        ''' </summary>
        Private Sub StartFileRecompare()
            '-----------------------------------------------------------------
            ' Mon 01/19/2004 - Added
            '-----------------------------------------------------------------
            Try
                Dim theThread As System.Threading.Thread = MyTabPage.Thread
                If Not IsNothing(theThread) Then
                    theThread.IsBackground = True
                    ' Abort raises ThreadAbortException in the worker, and the worker's catch
                    ' blocks skip ThreadFinished for it, so the cleanup on the next two lines is
                    ' done here.
                    theThread.Abort()

                    MyTabPage.Thread = Nothing
                    MyTabPage.ShowFileCompareControl()
                End If
            Catch ex As System.Exception
            End Try

            ' if abort the thread, and then set it to nothing
            If OKToCompare Then
                ' File history is logged only for pairs that pass OKToCompare.
                LogHistory()
                RecompareForFileChange()
            Else
                ResetAndRefreshDisplay()
            End If
        End Sub

        Private Delegate Sub DrawCompareTableDelegate()
        ''' <summary>
        ''' Safe to call from any thread. Off the UI thread it queues itself with BeginInvoke and
        ''' returns before anything is drawn. On the UI thread it draws the stale parts of the view
        ''' that is showing, or clears everything when there is no table or it has no entries.
        ''' </summary>
        Public Sub DrawCompareTable()
            '-------------------------------------------------------
            ' Mon 01/12/2004
            '   - handle invokation safely
            '   - draw overview if active and dirty
            '-------------------------------------------------------
            If Me.InvokeRequired Then
                ' Static here is per instance, so each control creates its delegate once and
                ' reuses it.
                Static MyDrawCompareTableDelegate As _
                  New DrawCompareTableDelegate(AddressOf DrawCompareTable)
                Me.BeginInvoke(MyDrawCompareTableDelegate)
                Exit Sub
            End If

            If Not IsNothing(CompareTable) AndAlso CompareTable.HasEntries Then
                DisplayingCompare = True
                ' The indicator images are updated only when the table's normalized state differs
                ' from what is shown.
                If MyNormalizedViewFlag <> CompareTable.NormalizedCompare Then
                    UpdateNormalizedView()
                End If
                If CombinedActive Then
                    If CombinedViewDirty Then
                        ' Draws the combined canvas from the shared start point, passing the
                        ' remaining-column counts, the single-header setting and the threshold
                        ' setting.
                        CompareTable.DrawCompareTable(CombinedCanvas, ColorScheme, ACDrawing.Combined, MyStartPoint, RemainingLeftColumns, RemainingRightColumns, SingleHeader, UseNumericThresholds)
                        ' Scroll ranges are rebuilt after every repaint of a view, from the
                        ' current column and row counts and the remaining-column values.
                        InitHScroll()
                        InitVScroll()
                        CombinedViewDirty = False
                    End If
                    If CombinedPreviewDirty Then
                        CompareTable.DrawDifferencePreview(DiffPreviewC, ColorScheme)
                        CombinedPreviewDirty = False
                    End If
                Else
                    If SxSViewDirty Then
                        ' Holds one column count per side. ReDim(2) makes three slots, of which 0
                        ' and 1 are filled by the two draws below.
                        Dim ColumnsDisplayed() As Integer
                        ReDim ColumnsDisplayed(2)

                        CompareTable.DrawCompareTable(SxSLCanvas, ColorScheme, ACDrawing.LeftSide, MyStartPoint, RemainingLeftColumns, ColumnsDisplayed(0), False, UseNumericThresholds)
                        CompareTable.DrawCompareTable(SxSRCanvas, ColorScheme, ACDrawing.RightSide, MyStartPoint, RemainingLeftColumns, ColumnsDisplayed(1), False, UseNumericThresholds)
                        ' Takes the larger of the two sides' counts. For example, 3 on the left
                        ' and 5 on the right gives 5, and InitHScroll then adds this to
                        ' RemainingLeftColumns.
                        RemainingRightColumns = CType(IIf(ColumnsDisplayed(0) > ColumnsDisplayed(1), ColumnsDisplayed(0), ColumnsDisplayed(1)), Integer)

                        InitHScroll()
                        InitVScroll()
                        SxSViewDirty = False
                    End If
                    ' Each side has its own preview control, and both are drawn from the same
                    ' table.
                    If SxSPreviewDirty Then
                        CompareTable.DrawDifferencePreview(DiffPreviewLS, ColorScheme)
                        CompareTable.DrawDifferencePreview(DiffPreviewRS, ColorScheme)
                        SxSPreviewDirty = False
                    End If
                End If

                If MyOverviewChangedFlag Then
                    '-------------------------------------------------------
                    ' Fri 02/06/2004
                    '   - added message that overview has changed to update
                    '     thumbnail of file compare tabs
                    '-------------------------------------------------------
                    MyOverviewChangedFlag = False
                    ' Raised after the drawing above, so handlers see the updated canvases.
                    RaiseEvent OverviewChanged()
                End If
            Else
                ' Reached when there is no table or it has no entries.
                DisplayNothing()
            End If
        End Sub

        ''' <summary>
        ''' Copies the table's normalized state and sets the matching image and tooltip on the
        ''' indicators of all three panes.
        ''' </summary>
        Private Sub UpdateNormalizedView()
            '-------------------------------------------------------
            ' Wed 01/21/2004
            '   - keeps track of overview status
            '   - handles drawing instructions for preview pane
            '-------------------------------------------------------
            MyNormalizedViewFlag = CompareTable.NormalizedCompare
            If MyNormalizedViewFlag Then
                picViewC.Image = ACEnvironment.NormalizedImage
                picViewSL.Image = ACEnvironment.NormalizedImage
                picViewSR.Image = ACEnvironment.NormalizedImage

                ToolTip1.SetToolTip(picViewC, "Viewing Normalized Compare")
                ToolTip1.SetToolTip(picViewSL, "Viewing Normalized Compare")
                ToolTip1.SetToolTip(picViewSR, "Viewing Normalized Compare")
            Else
                picViewC.Image = ACEnvironment.NonNormalizedImage
                picViewSL.Image = ACEnvironment.NonNormalizedImage
                picViewSR.Image = ACEnvironment.NonNormalizedImage

                ToolTip1.SetToolTip(picViewC, "Viewing Non-Normalized Compare")
                ToolTip1.SetToolTip(picViewSL, "Viewing Non-Normalized Compare")
                ToolTip1.SetToolTip(picViewSR, "Viewing Non-Normalized Compare")
            End If
        End Sub

        Private Sub DisplayNothing()
            '------------------------------------------------------
            ' Wed 01/14/2004
            '------------------------------------------------------
            CombinedCanvas.BackColor = MyColorScheme.GetBrushColor(ACColorScheme.BrushIndex.PanelBackColor)
            ' The panel colour is applied on every call, so a scheme change shows even on an empty
            ' control.
            SxSLCanvas.BackColor = MyColorScheme.GetBrushColor(ACColorScheme.BrushIndex.PanelBackColor)
            SxSRCanvas.BackColor = MyColorScheme.GetBrushColor(ACColorScheme.BrushIndex.PanelBackColor)

            ' Images, scroll bars and buttons are cleared only on the change from showing a
            ' compare, so repeated calls with nothing to show cost little.
            If DisplayingCompare Then
                ACEnvironment.ReplaceImage(CombinedCanvas, Nothing)
                ACEnvironment.ReplaceImage(DiffPreviewC, Nothing)
                ACEnvironment.ReplaceImage(SxSLCanvas, Nothing)
                ACEnvironment.ReplaceImage(SxSRCanvas, Nothing)
                ACEnvironment.ReplaceImage(DiffPreviewLS, Nothing)
                ACEnvironment.ReplaceImage(DiffPreviewRS, Nothing)

                HScrollBarC.Visible = False
                HScrollBarLS.Visible = False
                HScrollBarRS.Visible = False
                VScrollBarC.Enabled = False
                VScrollBarLS.Enabled = False
                VScrollBarRS.Enabled = False

                SetPrevNextEnabled(False)

                DisplayingCompare = False
            End If
        End Sub

        ''' <summary>
        ''' Column range for all three horizontal bars. For example, 10 columns with 2 left and 1
        ''' right remaining give LargeChange 7 and Maximum 9. With a locked key column and
        ''' LargeChange above 1, these become 6 and 8. A sum of zero hides every bar instead.
        ''' </summary>
        Private Sub InitHScroll()
            Dim CurrentScroll As ScrollBar

            Dim ScrollBars() As ScrollBar = _
                {HScrollBarC, HScrollBarLS, HScrollBarRS}

            If RemainingLeftColumns + RemainingRightColumns = 0 Then
                For Each CurrentScroll In ScrollBars
                    CurrentScroll.Visible = False
                Next
                Exit Sub
            End If

            Dim LargeChange As Integer = CompareTable.Columns.Count - (RemainingLeftColumns + RemainingRightColumns)
            Dim Maximum As Integer = CompareTable.Columns.Count - 1

            If ACEnvironment.GlobalOptions.LockedKeyColumn AndAlso LargeChange > 1 Then
                LargeChange -= 1
                Maximum -= 1
            End If

            For Each CurrentScroll In ScrollBars
                With CurrentScroll
                    .LargeChange = LargeChange
                    If Not .Visible Then
                        .Visible = True
                    End If

                    ' Raising Maximum before moving Value, or moving Value before lowering
                    ' Maximum, keeps Value inside the bar's current range at each assignment.
                    ' ScrollBar throws when Value is set outside that range.
                    If Maximum > .Maximum Then
                        .Maximum = Maximum
                        .Value = MyStartPoint.X
                    Else
                        .Value = MyStartPoint.X
                        .Maximum = Maximum
                    End If

                End With
            Next
        End Sub

        Private Sub SetPrevNextEnabled(ByVal EnabledFlag As Boolean)
            '-------------------------------------------------------
            ' Sun 01/11/2004
            '-------------------------------------------------------
            cmdPrevC.Enabled = EnabledFlag
            cmdPrevLS.Enabled = EnabledFlag
            cmdPrevRS.Enabled = EnabledFlag
            cmdNextC.Enabled = EnabledFlag
            cmdNextLS.Enabled = EnabledFlag
            cmdNextRS.Enabled = EnabledFlag
        End Sub

        ''' <summary>
        ''' Row range for all three vertical bars. Needs a table with a non-zero RowHeight, because
        ''' DisplayCount divides by it.
        ''' </summary>
        Private Sub InitVScroll()
            Dim CurrentScroll As ScrollBar
            Dim LargeChange As Integer
            Dim Maximum As Integer = CompareTable.Rows.Count - DisplayCount()

            Dim ScrollBars() As ScrollBar = _
                    {VScrollBarC, VScrollBarLS, VScrollBarRS}

            ' Less than one row is hidden, so every row fits: the bars and the previous/next
            ' buttons are disabled.
            If Maximum < 1 Then
                SetPrevNextEnabled(False)

                For Each CurrentScroll In ScrollBars
                    CurrentScroll.Enabled = False
                Next
                Exit Sub
            End If

            SetPrevNextEnabled(True)
            LargeChange = CType(IIf(DisplayCount() > 0, DisplayCount, 1), Integer)
            ' A bar can reach at most Maximum minus LargeChange plus one. For example, 100 rows
            ' with 30 shown give Maximum 70 + 29 = 99, so the top row can reach 70, which leaves
            ' the last page full.
            Maximum += (LargeChange - 1)

            For Each CurrentScroll In ScrollBars
                With CurrentScroll
                    .LargeChange = LargeChange
                    If Not .Enabled Then
                        .Enabled = True
                    End If
                    ' Same ordering of Maximum and Value as in InitHScroll, for the same reason.
                    If Maximum > .Maximum Then
                        .Maximum = Maximum
                        .Value = MyStartPoint.Y
                    Else
                        .Value = MyStartPoint.Y
                        .Maximum = Maximum
                    End If

                End With
            Next
        End Sub

        ''' <summary>
        ''' Visible rows minus one, measured on the combined canvas or on the left side-by-side
        ''' canvas. Integer division binds before the subtraction, so a 400-pixel canvas with
        ''' 16-pixel rows gives 25 - 1 = 24.
        ''' </summary>
        Public Function DisplayCount() As Integer
            If CombinedActive Then
                Return CombinedCanvas.DisplayRectangle.Height \ CompareTable.RowHeight - 1
            Else
                Return SxSLCanvas.DisplayRectangle.Height \ CompareTable.RowHeight - 1
            End If
        End Function
        Public ReadOnly Property StartRow() As Integer
            Get
                Return MyStartPoint.Y
            End Get
        End Property

        Public ReadOnly Property StartCol() As Integer
            Get
                Return MyStartPoint.X
            End Get
        End Property

        ''' <summary>
        ''' Side.L returns the left count. Any other side returns the right count.
        ''' </summary>
        Public Function RemainingColumns(ByVal Which As Side) As Integer
            '-------------------------------------------------------
            ' Sun 01/25/2004
            '   - added support to return remaining columns
            '-------------------------------------------------------
            If Which = Side.L Then
                Return RemainingLeftColumns
            Else
                Return RemainingRightColumns
            End If
        End Function
#End Region
#Region " event handlers"
        ''' <summary>
        ''' Shared by all four path boxes. It copies the new name to the box for the same side in
        ''' the other view, validates it, and starts a recompare. Validation comes first so that
        ''' OKToCompare sees the new type.
        ''' </summary>
        Private Sub pathFile_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pathLFileC.TextChanged, pathRFileC.TextChanged, pathLFileS.TextChanged, pathRFileS.TextChanged
            '-------------------------------------------------------
            ' Thur 01/08/2004
            ' - rewrote to call ValidateFileNameChange
            '-------------------------------------------------------
            If PreviewOnly = True Then Return

            ' Raised with True before any work, and ResetAndRefreshDisplay raises it with False
            ' once the display is rebuilt.
            MyTabPage.RaiseACTabStatusChangedEvent(True)

            Dim NewFileName As String
            Dim TextBoxSide As Side

            ' Copying to the twin keeps both views showing the same pair, which GetFileName relies
            ' on.
            If sender Is pathLFileC Then
                NewFileName = pathLFileC.Text
                pathLFileS.Text = NewFileName
                TextBoxSide = Side.L
            ElseIf sender Is pathLFileS Then
                NewFileName = pathLFileS.Text
                pathLFileC.Text = NewFileName
                TextBoxSide = Side.L
            ElseIf sender Is pathRFileC Then
                NewFileName = pathRFileC.Text
                pathRFileS.Text = NewFileName
                TextBoxSide = Side.R
            Else
                NewFileName = pathRFileS.Text
                pathRFileC.Text = NewFileName
                TextBoxSide = Side.R
            End If

            ValidateFileNameChange(NewFileName, TextBoxSide)

            StartFileRecompare()
        End Sub

        ''' <summary>
        ''' Skips values that already match the combined bar or the start point, so moving the other
        ''' bars inside SetVerticalScroll does not trigger a second redraw.
        ''' </summary>
        Private Sub VScrollBar_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBarC.Scroll, VScrollBarLS.Scroll, VScrollBarRS.Scroll
            '-------------------------------------------------------
            ' Sat 01/10/2004
            '   - change set routine to set other scroll bars
            '   - prevent recursive redraw
            '-------------------------------------------------------
            If e.NewValue <> VScrollBarC.Value AndAlso _
               e.NewValue <> MyStartPoint.Y Then
                SetVerticalScroll(e.NewValue)
                DrawCompareTable()
            End If
        End Sub

        ''' <summary>
        ''' Limits the value to Minimum through Maximum minus LargeChange plus one. For example,
        ''' with Maximum 99 and LargeChange 30, a request for 85 becomes 70. Only a real change
        ''' moves all three bars and the start row and marks both views stale. The caller draws.
        ''' </summary>
        Private Sub SetVerticalScroll(ByVal NewValue As Integer)
            '-------------------------------------------------------
            ' Sat 01/10/2004 - adding support for recomparison
            '                  of files
            '-------------------------------------------------------
            If NewValue < VScrollBarC.Minimum Then
                NewValue = VScrollBarC.Minimum
            ElseIf NewValue > (VScrollBarC.Maximum - (VScrollBarC.LargeChange - 1)) Then
                NewValue = (VScrollBarC.Maximum - (VScrollBarC.LargeChange - 1))
            End If

            If VScrollBarC.Value <> NewValue Then
                VScrollBarC.Value = NewValue
                VScrollBarLS.Value = NewValue
                VScrollBarRS.Value = NewValue
                MyStartPoint.Y = NewValue

                CombinedViewDirty = True
                SxSViewDirty = True
                MyOverviewChangedFlag = True
            End If
        End Sub

        ''' <summary>
        ''' Same guard as VScrollBar_Scroll, for the horizontal bars.
        ''' </summary>
        Private Sub HScrollBar_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBarC.Scroll, HScrollBarLS.Scroll, HScrollBarRS.Scroll
            '-------------------------------------------------------
            ' Sat 01/10/2004
            '   - change set routine to set other scroll bars
            '   - prevent recursive redraw
            '-------------------------------------------------------
            If e.NewValue <> HScrollBarC.Value AndAlso _
               e.NewValue <> MyStartPoint.X Then
                SetHorizontalScroll(e.NewValue)
                DrawCompareTable()
            End If
        End Sub

        ''' <summary>
        ''' Same limits as SetVerticalScroll, but it writes all three bars and marks the views stale
        ''' even when the value does not change.
        ''' </summary>
        Private Sub SetHorizontalScroll(ByVal NewValue As Integer)
            '-------------------------------------------------------
            ' Sat 01/10/2004 - adding support for recomparison
            '                  of files
            '-------------------------------------------------------
            If NewValue < HScrollBarC.Minimum Then
                NewValue = HScrollBarC.Minimum
            ElseIf NewValue > (HScrollBarC.Maximum - (HScrollBarC.LargeChange - 1)) Then
                NewValue = (HScrollBarC.Maximum - (HScrollBarC.LargeChange - 1))
            End If

            HScrollBarC.Value = NewValue
            HScrollBarLS.Value = NewValue
            HScrollBarRS.Value = NewValue
            MyStartPoint.X = NewValue

            CombinedViewDirty = True
            SxSViewDirty = True
            MyOverviewChangedFlag = True
        End Sub

        ''' <summary>
        ''' Also lays out the two combined path boxes. For example, a panel width of 856 gives
        ''' theWidth 400, boxes 424 wide, and the right box at x = 432. The canvas is redrawn only
        ''' when its bitmap no longer matches its size.
        ''' </summary>
        Private Sub CombinedCanvas_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles CombinedCanvas.Resize
            '-------------------------------------------------------
            ' Sat 01/31/2004 - added check for minimized window state
            '-------------------------------------------------------
            If Not CombinedActive Then Exit Sub
            If WindowState = FormWindowState.Minimized Then Exit Sub

            ' The division gives a Double, and CType rounds it to the nearest integer, with halves
            ' going to the even value.
            Dim theWidth As Integer = CType((CombinedPanel.Width - 56) / 2, Integer)
            pathLFileC.Width = theWidth + 24
            pathRFileC.Width = theWidth + 24
            pathLFileC.Location = New Point(0, 0)
            pathRFileC.Location = New Point(theWidth + 32, 0)

            ' With no bitmap yet there is nothing to redraw, and the first draw comes from the
            ' normal compare path.
            If IsNothing(CombinedCanvas.BackgroundImage) Then Exit Sub
            If CombinedCanvas.BackgroundImage.Height = CombinedCanvas.Height AndAlso _
               CombinedCanvas.BackgroundImage.Width = CombinedCanvas.Width Then
                Exit Sub
            End If
            ' When growing the canvas leaves blank rows at the bottom, the start row is pulled
            ' back. For example, 100 rows, a display count of 30 and a start of 80 give 70, and a
            ' result below zero becomes 0.
            If MyStartPoint.Y > 0 AndAlso _
                  (MyStartPoint.Y + DisplayCount) > CompareTable.Rows.Count Then
                MyStartPoint.Y = CompareTable.Rows.Count - DisplayCount
                If MyStartPoint.Y < 0 Then MyStartPoint.Y = 0
            End If
            CombinedViewDirty = True
            CombinedPreviewDirty = True
            DrawCompareTable()
        End Sub

        ''' <summary>
        ''' Side-by-side counterpart of CombinedCanvas_Resize. It does nothing until both canvases
        ''' have bitmaps, and redraws unless both bitmaps already match their canvas sizes.
        ''' </summary>
        Private Sub SxSCanvas_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles SxSLCanvas.Resize, SxSRCanvas.Resize
            '-------------------------------------------------------
            ' Sat 01/31/2004 - added check for minimized window state
            '-------------------------------------------------------
            If CombinedActive Then Exit Sub
            If WindowState = FormWindowState.Minimized Then Exit Sub
            If Not IsNothing(SxSLCanvas.BackgroundImage) Then
                If Not IsNothing(SxSRCanvas.BackgroundImage) Then
                    If SxSLCanvas.BackgroundImage.Height = SxSLCanvas.Height AndAlso _
                      SxSLCanvas.BackgroundImage.Width = SxSLCanvas.Width AndAlso _
                      SxSRCanvas.BackgroundImage.Height = SxSRCanvas.Height AndAlso _
                      SxSRCanvas.BackgroundImage.Width = SxSRCanvas.Width Then
                        Exit Sub
                    End If
                    If MyStartPoint.Y > 0 AndAlso _
                    (MyStartPoint.Y + DisplayCount) > CompareTable.Rows.Count Then
                        MyStartPoint.Y = CompareTable.Rows.Count - DisplayCount
                        If MyStartPoint.Y < 0 Then MyStartPoint.Y = 0
                    End If
                    SxSViewDirty = True
                    SxSPreviewDirty = True
                    DrawCompareTable()
                End If
            End If
        End Sub

        Private Sub SideXSideCompare_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles SxSPanel.Resize
            '-------------------------------------------------------
            ' Sat 01/31/2004 - added check for minimized window state
            '-------------------------------------------------------
            If CombinedActive Then Exit Sub
            If WindowState = FormWindowState.Minimized Then Exit Sub
            ' Reapplies the stored proportion to the width left after subtracting 8, so the
            ' splitter keeps its relative position.
            LPanel.Width = CType((Me.Width - 8) * SxSLPanelPercent, Integer)
        End Sub


        Private Sub Splitter1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoved
            ' Records the left panel's share of the same width that SideXSideCompare_Resize uses.
            SxSLPanelPercent = LPanel.Width / (Me.Width - 8)
        End Sub

        ''' <summary>
        ''' The table returns -1 when there is no changed row before the current top row, and then
        ''' nothing is scrolled or redrawn.
        ''' </summary>
        Private Sub cmdPrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrevC.Click, cmdPrevLS.Click, cmdPrevRS.Click
            '-------------------------------------------------------
            ' Sun 01/18/2004 - no sense redrawing if no change so..
            '-------------------------------------------------------
            Dim NewTopRow As Integer = CompareTable.PrevChangedRow(MyStartPoint.Y)
            If NewTopRow > -1 Then
                SetVerticalScroll(NewTopRow)
                DrawCompareTable()
            End If
        End Sub

        ''' <summary>
        ''' Same as cmdPrev_Click, but it moves to the next changed row after the current top row.
        ''' </summary>
        Private Sub cmdNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNextC.Click, cmdNextLS.Click, cmdNextRS.Click
            '-------------------------------------------------------
            ' Sun 01/18/2004 - no sense redrawing if no change so..
            '-------------------------------------------------------
            Dim NewTopRow As Integer = CompareTable.NextChangedRow(MyStartPoint.Y)
            If NewTopRow > -1 Then
                SetVerticalScroll(NewTopRow)
                DrawCompareTable()
            End If
        End Sub
#End Region
#Region " History and Tab Page dressing"
        ''' <summary>
        ''' Logs both names through the combined boxes, which hold the same text as the side-by-side
        ''' ones.
        ''' </summary>
        Private Sub LogHistory()
            '-------------------------------------------------------
            ' Sun 01/11/2004
            '   - make double sure we add to the file history
            '-------------------------------------------------------
            pathLFileC.LogHistory()
            pathRFileC.LogHistory()
        End Sub

        ''' <summary>
        ''' Builds the tab caption from the file names and the tooltip from the full paths. It does
        ''' nothing in preview mode.
        ''' </summary>
        Public Sub SetTabText()
            '-------------------------------------------------------
            ' Thur 01/22/2004
            '   -> handle filenames which aren't really files
            '-------------------------------------------------------
            If PreviewOnly = True Then Exit Sub

            Dim ReturnString As String
            Dim AliasString As String

            ' Create Tab Page Title Information
            ' as in LFileName or RFileName or LFileName / RFileName
            If pathLFileC.Text = String.Empty AndAlso _
               pathRFileC.Text = String.Empty Then
                ReturnString = "New File Compare"
                AliasString = ReturnString
            Else
                ' A two-slot array indexed by Side.L and Side.R.
                Dim bExists(1) As Boolean
                bExists(Side.L) = System.IO.File.Exists(pathLFileC.Text)
                bExists(Side.R) = System.IO.File.Exists(pathRFileC.Text)

                ' When neither path names an existing file, the caption is generic and no path is
                ' shown in the tooltip.
                If (Not bExists(Side.L)) AndAlso _
                   (Not bExists(Side.R)) Then
                    ReturnString = "File Compare"
                    AliasString = ReturnString
                Else
                    Dim LeftFileName As String = System.IO.Path.GetFileName(pathLFileC.Text)
                    Dim RightFileName As String = System.IO.Path.GetFileName(pathRFileC.Text)

                    ' When only one file exists, the caption and tooltip use that file alone.
                    If Not bExists(Side.L) Then
                        ReturnString = RightFileName
                        AliasString = pathRFileC.Text
                    ElseIf Not bExists(Side.R) Then
                        ReturnString = LeftFileName
                        AliasString = pathLFileC.Text
                    Else
                        ' When both files exist and their names match ignoring case, as in two
                        ' folders each holding a.txt, the name is shown once and the tooltip still
                        ' lists both paths.
                        If LeftFileName.ToLower = RightFileName.ToLower Then
                            ReturnString = LeftFileName
                            AliasString = pathLFileC.Text & " / " & pathRFileC.Text
                        Else
                            ReturnString = LeftFileName & " / " & RightFileName
                            AliasString = pathLFileC.Text & " / " & pathRFileC.Text
                        End If
                    End If
                End If
            End If

            ' Fallback in case the name taken from a path is empty.
            If ReturnString = String.Empty Then
                ReturnString = "File Compare"
            End If

            MyTabPage.Text = ReturnString
            MyTabPage.ToolTipText = AliasString
            ' The alias is built from the lowercased paths joined with "_File_" in every case,
            ' including when neither file exists.
            MyTabPage.Alias = pathLFileC.Text.ToLower & "_File_" & pathRFileC.Text.ToLower
        End Sub

#End Region

        ''' <summary>
        ''' Detaches each canvas and preview bitmap before disposing it, so no control is left
        ''' holding a disposed image.
        ''' </summary>
        Private Sub DisposeAllImages()
            '--------------------------------------------------------------------
            ' Thurs 01/08/2004
            '   -> clears and disposes background images.
            '--------------------------------------------------------------------
            Dim theImage As Bitmap = Nothing


            theImage = CType(CombinedCanvas.BackgroundImage, Bitmap)
            CombinedCanvas.BackgroundImage = Nothing
            If Not IsNothing(theImage) Then
                theImage.Dispose()
            End If


            theImage = CType(DiffPreviewC.BackgroundImage, Bitmap)
            DiffPreviewC.BackgroundImage = Nothing
            If Not IsNothing(theImage) Then
                theImage.Dispose()
            End If

            theImage = CType(SxSLCanvas.BackgroundImage, Bitmap)
            SxSLCanvas.BackgroundImage = Nothing
            If Not IsNothing(theImage) Then
                theImage.Dispose()
            End If

            theImage = CType(SxSRCanvas.BackgroundImage, Bitmap)
            SxSRCanvas.BackgroundImage = Nothing
            If Not IsNothing(theImage) Then
                theImage.Dispose()
            End If

            theImage = CType(DiffPreviewLS.BackgroundImage, Bitmap)
            DiffPreviewLS.BackgroundImage = Nothing
            If Not IsNothing(theImage) Then
                theImage.Dispose()
            End If

            theImage = CType(DiffPreviewRS.BackgroundImage, Bitmap)
            DiffPreviewRS.BackgroundImage = Nothing
            If Not IsNothing(theImage) Then
                theImage.Dispose()
            End If
        End Sub

        ''' <summary>
        ''' Meant to run as a tab page thread. Both success and ordinary errors end in
        ''' ThreadFinished, which restores the display. An abort skips it, because
        ''' StartFileRecompare does that cleanup itself after aborting.
        ''' </summary>
        Public Sub ToggleNormalizedViewThread()
            '-------------------------------------------------------
            ' Mon 01/12/2004
            '-------------------------------------------------------
            Try
                If Not IsNothing(MyCompareTable) Then
                    MyCompareTable.ToggleNormalizedView()
                End If
                ThreadFinished()
            Catch ex As Exception
                If Not (TypeOf ex Is System.Threading.ThreadAbortException) Then
                    MsgBox("An error occurred attempting to toggle the compare view." & vbCrLf & ex.Message, _
                           MsgBoxStyle.Critical, "Applied SimCompare")
                    ThreadFinished()
                End If
            End Try
        End Sub

        Private Delegate Sub ThreadFinishedDelegate()
        ''' <summary>
        ''' Marshals to the UI thread with BeginInvoke, then rebuilds the display, returns the tab
        ''' page to this control and clears its thread reference.
        ''' </summary>
        Private Sub ThreadFinished()
            '-------------------------------------------------------
            ' Mon 01/12/2004
            '-------------------------------------------------------
            If Me.InvokeRequired Then
                Static MyThreadFinishedDelegate As _
                  New ThreadFinishedDelegate(AddressOf ThreadFinished)
                Me.BeginInvoke(MyThreadFinishedDelegate)
                Exit Sub
            End If

            SyncLock Me
                ResetAndRefreshDisplay()
                MyTabPage.ShowFileCompareControl()
                MyTabPage.Thread = Nothing
            End SyncLock
        End Sub

        Public Sub ResetAndRefreshDisplay()
            '-------------------------------------------------------
            ' Wed 02/26/2003
            ' - refresh display after updating file names on tab
            '-------------------------------------------------------
            SetTabText()
            ' Closes the status change opened with True in pathFile_TextChanged, after the tab
            ' text is updated and before the redraw.
            MyTabPage.RaiseACTabStatusChangedEvent(False)
            AllDirty(True)
            RefreshDisplay()
        End Sub

        ''' <summary>
        ''' Resets the view to the top-left, clears the table's result for this side, and works out
        ''' the file's type. The type comes from the options file found for the file's directory,
        ''' else from the other side, else from the user. A non-existent file gets the marker type
        ''' and a "File Doesn't Exist" message. Any exception is reported in a message box.
        ''' </summary>
        Public Sub ValidateFileNameChange(ByVal theFileName As String, ByVal Which As Side)
            '----------------------------------------------------------
            ' Thur 01/08/2004
            '   - make sure that the given filename exists
            '   - get file type for passed filename
            '   - update status message with current details
            '----------------------------------------------------------
            Try
                MyStartPoint.X = 0
                MyStartPoint.Y = 0

                If Not IsNothing(MyCompareTable) Then
                    MyCompareTable.ResetCompareTable(theFileName, Which)
                End If

                ' Starts as the marker, so every failed lookup below leaves the same unknown
                ' value.
                Dim FileType As String = "NOT_A_STANDARD_AP_FILETYPE"
                If System.IO.File.Exists(theFileName) Then
                    Dim ExceptionString As String
                    Dim CompareInfoPath As String
                    Dim DirectoryName As String

                    DirectoryName = System.IO.Path.GetDirectoryName(theFileName)
                    CompareInfoPath = ACEnvironment.GetCompareInfoFileName(DirectoryName)
                    ExceptionString = String.Empty

                    If CompareInfoPath = String.Empty Then
                        ExceptionString = "Can't find the path to options.def"
                    ElseIf Not System.IO.File.Exists(CompareInfoPath) Then
                        ExceptionString = "Can't find options.def in the model path."
                    Else
                        ' The file name is turned into an options entry before the lookup.
                        FileType = ACEnvironment.GetOptionsFile(CompareInfoPath).GetFileType(ACEnvironment.ConvertFileNameToOptionsEntry(theFileName))
                        If FileType = "NOT_A_STANDARD_AP_FILETYPE" Then
                            ExceptionString = "Unknown file type, can't find definition in options.def."
                        End If
                    End If

                    If FileType = "NOT_A_STANDARD_AP_FILETYPE" Then
                        ' For example, with the left type unknown and the right already "X", the
                        ' left side takes "X" and is flagged as user-set.
                        MyUserSetFileTypeFlag(Which) = True
                        If Which = Side.L Then
                            FileType = GetFileType(Side.R)
                        Else
                            FileType = GetFileType(Side.L)
                        End If
                        ' Asks the user only when neither lookup gave a type. A cancelled dialog
                        ' leaves the marker in place.
                        If FileType = "NOT_A_STANDARD_AP_FILETYPE" Then
                            ' Unknown file type, then ask user for the file type
                            FileType = AskUserForFileType(theFileName, Which)
                        End If
                    Else
                        MyUserSetFileTypeFlag(Which) = False
                    End If

                    SetFileType(FileType, Which)
                    ' An empty exception string clears any earlier message, so a file that was
                    ' validated cleanly shows no stale warning.
                    StatusMessage = ExceptionString
                Else
                    SetFileType(FileType, Which)
                    StatusMessage = "File Doesn't Exist"
                End If
            Catch ex As Exception
                MsgBox("An error occurred while attempting to validate: " & theFileName & vbCrLf & ex.Message, _
                        MsgBoxStyle.Critical, "Applied SimCompare")
            End Try
        End Sub

        ''' <summary>
        ''' Repeats the name and type checks of OKToCompare. When they pass, it shows progress,
        ''' copies the names and starts the worker thread, then returns at once. When they fail, it
        ''' sets a message and refreshes straight away.
        ''' </summary>
        Public Sub RecompareForFileChange()
            Try
                Dim LeftFileName As String = GetFileName(Side.L)
                Dim RightFileName As String = GetFileName(Side.R)

                If LeftFileName <> String.Empty AndAlso _
                      RightFileName <> String.Empty Then

                    If LeftFileName.ToLower <> RightFileName.ToLower Then
                        If GetFileType(Side.L) = GetFileType(Side.R) Then
                            ' Progress is shown for every type except OPTIONSDEF_FILETYPE, and the
                            ' worker works out the same flag again for itself.
                            Dim BuildProgressDisplay As Boolean = (GetFileType(Side.L) <> "OPTIONSDEF_FILETYPE")

                            StatusMessage = String.Empty
                            If BuildProgressDisplay Then
                                MyTabPage.ShowProgressDisplayControl()
                            End If

                            MyThreadLeftFileName = LeftFileName
                            MyThreadRightFileName = RightFileName
                            ' The thread is stored on the tab page, so StartFileRecompare can find
                            ' it and stop it if the names change again.
                            MyTabPage.Thread = New System.Threading.Thread(AddressOf RecompareForFileChangeThread)
                            MyTabPage.Thread.IsBackground = True
                            MyTabPage.Thread.Start()
                            Return  ' Note it's in a thread...
                        Else
                            StatusMessage = "The selected files are not the same type."
                        End If
                    Else
                        StatusMessage = "The selected files are the same, nothing to compare."
                    End If
                End If

                ' Reached only when no thread was started, for example with one name empty. It
                ' marks the overview changed and shows the empty or message state.
                MyOverviewChangedFlag = True
                ResetAndRefreshDisplay()
                MyTabPage.Thread = Nothing
            Catch ex As Exception
                MsgBox("An error occurred attempting to create the file compare." & vbCrLf & ex.Message, _
                    MsgBoxStyle.Critical, "Applied SimCompare")
            End Try
        End Sub

        ''' <summary>
        ''' Runs off the UI thread. It builds a new table on the first compare, or reuses the
        ''' existing one, then passes through ThreadFinished to redraw on the UI thread.
        ''' </summary>
        Private Sub RecompareForFileChangeThread()
            Try
                Dim BuildProgressDisplay As Boolean = (GetFileType(Side.L) <> "OPTIONSDEF_FILETYPE")
                Dim LeftFileName As String = MyThreadLeftFileName
                Dim RightFileName As String = MyThreadRightFileName

                If IsNothing(MyCompareTable) Then
                    ' A new table takes its normalized setting from the global option for new file
                    ' views and reports progress to the tab page's display.
                    MyCompareTable = New ACTable(LeftFileName, RightFileName, GetFileType(), ACEnvironment.GlobalOptions.NewFileViewNormalized, MyTabPage.ProgressDisplay, BuildProgressDisplay)
                Else
                    MyCompareTable.RecompareForFileChange(GetFileType(), BuildProgressDisplay)
                End If
                If BuildProgressDisplay Then
                    MyTabPage.ProgressDisplay.Finished()
                End If

                ThreadFinished()
            Catch ex As Exception
                ' An abort comes from StartFileRecompare, which cleans up itself, so only other
                ' errors are reported and passed to ThreadFinished.
                If Not (TypeOf ex Is System.Threading.ThreadAbortException) Then
                    MsgBox("An error occurred attempting to create the file compare." & vbCrLf & ex.Message, _
                        MsgBoxStyle.Critical, "Applied SimCompare")
                    ThreadFinished()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Shows the file-type dialog for one file whose type starts as the marker. It returns the
        ''' chosen type, or the marker if the dialog is not confirmed.
        ''' </summary>
        Private Function AskUserForFileType(ByVal theFileName As String, ByVal Which As Side) As String
            Dim DefaultActionString As String = "NOT_A_STANDARD_AP_FILETYPE"
            Dim theFilesTypes(0) As ACFileNameType
            theFilesTypes(0) = New ACFileNameType(theFileName, "NOT_A_STANDARD_AP_FILETYPE")
            Dim TheNamesForm As New Forms.ACAskForFileType(theFilesTypes)

            If TheNamesForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                DefaultActionString = TheNamesForm.FileNameTypes(0).FileType
            End If
            TheNamesForm.Dispose()

            Return DefaultActionString
        End Function

        ''' <summary>
        ''' Passes canvas focus on to this control, so its own KeyDown and MouseWheel handlers
        ''' receive the input.
        ''' </summary>
        Private Sub Canvas_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CombinedCanvas.GotFocus, SxSLCanvas.GotFocus, SxSRCanvas.GotFocus
            Me.Focus()
        End Sub

        Private Sub Canvas_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CombinedCanvas.MouseEnter, SxSLCanvas.MouseEnter, SxSRCanvas.MouseEnter
            '-------------------------------------------------------
            ' Thur 01/22/2004
            '-------------------------------------------------------
            If Not DisplayingCompare Then Exit Sub
            '-------------------------------------------------------
            ' Thur 01/22/2004
            '   -> Make sure that we won't keep calling SetFocus().
            '-------------------------------------------------------
            If Not IsNothing(Form.ActiveForm) AndAlso _
                  (Owner Is Form.ActiveForm) Then
                '-------------------------------------------------------
                ' Sun 01/25/2004
                '   -> This is required to prevent VB6 error where 
                '      focus events fired by SetFocus() can cause a stack overflow.
                '-------------------------------------------------------
                If sender Is CombinedCanvas Then
                    ' Focuses the canvas under the pointer. Its GotFocus handler then moves focus
                    ' to this control.
                    CombinedCanvas.Focus()
                ElseIf sender Is SxSLCanvas Then
                    SxSLCanvas.Focus()
                Else
                    SxSRCanvas.Focus()
                End If
                ' Scrolling by key or wheel is turned on only after focus has been taken.
                ' MouseLeave turns it off again.
                ScrollWheelOK = True
            End If
        End Sub

        Private Sub Canvas_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CombinedCanvas.MouseLeave, SxSLCanvas.MouseLeave, SxSRCanvas.MouseLeave
            '-------------------------------------------------------
            ' Sun 01/18/2004 - hook into keydown/mousewheel event
            '   - no handling requeired for visibility/activation
            '-------------------------------------------------------
            ScrollWheelOK = False
        End Sub

        ''' <summary>
        ''' Page keys move by DisplayCount rows and arrow keys by one row, starting from the
        ''' combined bar. SetVerticalScroll limits the result, and other keys are left unhandled.
        ''' </summary>
        Private Sub ACFileCompare_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
            '-------------------------------------------------------
            ' Sun 01/18/2004
            '   - handle page up and page down key events
            '-------------------------------------------------------
            If Not ScrollWheelOK Then Exit Sub
            If Not VScrollBarC.Enabled Then Exit Sub
            Dim ViewChange As Integer = 0
            Dim NewViewTopRow As Integer = 0

            Select Case e.KeyCode

                Case Keys.PageDown
                    ViewChange = DisplayCount()
                    e.Handled = True
                Case Keys.PageUp
                    ViewChange = DisplayCount() * -1
                    e.Handled = True

                Case Keys.Down
                    ViewChange = 1
                    e.Handled = True
                Case Keys.Up
                    ViewChange = -1
                    e.Handled = True
            End Select

            If ViewChange <> 0 Then
                NewViewTopRow = VScrollBarC.Value + ViewChange
                SetVerticalScroll(NewViewTopRow)
                DrawCompareTable()
            End If
        End Sub

        ''' <summary>
        ''' The standard wheel step of 120 counts as one row, and partial steps round away from
        ''' zero. A delta of 120 moves up one row, 240 moves up two, 60 still moves up one, and -60
        ''' moves down one.
        ''' </summary>
        Private Sub ACDirCompare_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel
            '-------------------------------------------------------
            ' Sun 01/18/2004 - scroll by one line
            '-------------------------------------------------------
            If Not ScrollWheelOK Then Exit Sub
            If Not VScrollBarC.Enabled Then Exit Sub

            Dim NewViewTopRow As Integer

            If e.Delta > 0 Then
                NewViewTopRow = CType(VScrollBarC.Value - Math.Ceiling(e.Delta / 120), Integer)
            ElseIf e.Delta < 0 Then
                NewViewTopRow = CType(VScrollBarC.Value - Math.Floor(e.Delta / 120), Integer)
            Else
                Exit Sub
            End If

            SetVerticalScroll(NewViewTopRow)
            DrawCompareTable()
        End Sub

        ''' <summary>
        ''' Reopens the type dialog for the sides whose type was not found by lookup. It recompares
        ''' only when the user confirms and a type actually changes, and it does nothing when
        ''' neither side is flagged.
        ''' </summary>
        Public Sub UpdateUserSelectedFileType()
            Dim RecompareFlag As Boolean = False
            Dim theFilesTypes() As ACFileNameType
            Dim FileNamesToUseFlag As Side

            ' With both sides flagged, the two-entry array is indexed by Side.L and Side.R, and
            ' the dialog's results are read back at the same indices.
            If MyUserSetFileTypeFlag(Side.L) AndAlso MyUserSetFileTypeFlag(Side.R) Then
                ReDim theFilesTypes(1)
                theFilesTypes(Side.L) = New ACFileNameType(GetFileName(Side.L), GetFileType(Side.L))
                theFilesTypes(Side.R) = New ACFileNameType(GetFileName(Side.R), GetFileType(Side.R))
                FileNamesToUseFlag = Side.Both
            ElseIf MyUserSetFileTypeFlag(Side.L) Then
                ReDim theFilesTypes(0)
                theFilesTypes(0) = New ACFileNameType(GetFileName(Side.L), GetFileType(Side.L))
                FileNamesToUseFlag = Side.L
            ElseIf MyUserSetFileTypeFlag(Side.R) Then
                ReDim theFilesTypes(0)
                theFilesTypes(0) = New ACFileNameType(GetFileName(Side.R), GetFileType(Side.R))
                FileNamesToUseFlag = Side.R
            Else
                Exit Sub
            End If

            Dim TheNamesForm As New Forms.ACAskForFileType(theFilesTypes)

            ' Types are written straight into MyFileTypes. The user-set flags are left as they
            ' are, so the dialog can be opened again.
            If TheNamesForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                '-------------------------------------------------------
                ' Wed 02/11/2004
                '-------------------------------------------------------
                Select Case FileNamesToUseFlag
                    Case Side.Both
                        If GetFileType(Side.L) <> TheNamesForm.FileNameTypes(Side.L).FileType Then
                            MyFileTypes(Side.L) = TheNamesForm.FileNameTypes(Side.L).FileType
                            RecompareFlag = True
                        End If
                        If GetFileType(Side.R) <> TheNamesForm.FileNameTypes(Side.R).FileType Then
                            MyFileTypes(Side.R) = TheNamesForm.FileNameTypes(Side.R).FileType
                            RecompareFlag = True
                        End If
                    Case Side.L
                        If GetFileType(Side.L) <> TheNamesForm.FileNameTypes(0).FileType Then
                            MyFileTypes(Side.L) = TheNamesForm.FileNameTypes(0).FileType
                            RecompareFlag = True
                        End If
                    Case Side.R
                        If GetFileType(Side.R) <> TheNamesForm.FileNameTypes(0).FileType Then
                            MyFileTypes(Side.R) = TheNamesForm.FileNameTypes(0).FileType
                            RecompareFlag = True
                        End If
                End Select

                ' The old result is dropped before recomparing so the new types apply.
                If RecompareFlag Then
                    If Not IsNothing(MyCompareTable) Then
                        MyCompareTable.ResetCompareTable()
                    End If
                    StartFileRecompare()
                End If
            End If
            ' The form is disposed whether or not it was confirmed.
            TheNamesForm.Dispose()
        End Sub

        Public Sub HidePopup()
            '-------------------------------------------------------
            ' Thur 01/29/2004
            '-------------------------------------------------------
            ACPathBox.HidePopup()
        End Sub

        ''' <summary>
        ''' True when there is no table yet. Otherwise the check is left to the table.
        ''' </summary>
        Public Function VerifyLastFileWriteTimes() As Boolean
            Return (IsNothing(MyCompareTable) OrElse _
                MyCompareTable.VerifyLastFileWriteTimes)
        End Function

        ''' <summary>
        ''' Moves only along an axis whose scroll bars are in use, then draws once for both axes.
        ''' </summary>
        Public Sub ScrollToPoint(ByVal thePoint As Point)
            '-------------------------------------------------------
            'Fri 02/20/2004
            '-------------------------------------------------------
            If UsingHScroll Then
                SetHorizontalScroll(thePoint.X)
            End If
            If UsingVScroll Then
                SetVerticalScroll(thePoint.Y)
            End If
            DrawCompareTable()
        End Sub

        ''' <summary>
        ''' Any visible horizontal bar counts, to match InitHScroll, which hides these bars rather
        ''' than disabling them.
        ''' </summary>
        Public ReadOnly Property UsingHScroll() As Boolean
            Get
                If Not (HScrollBarC.Visible Or _
                            HScrollBarLS.Visible Or _
                            HScrollBarRS.Visible) Then Return False

                Return True
            End Get
        End Property

        ''' <summary>
        ''' Any enabled vertical bar counts, to match InitVScroll, which disables these bars rather
        ''' than hiding them.
        ''' </summary>
        Public ReadOnly Property UsingVScroll() As Boolean
            Get
                If Not (VScrollBarC.Enabled Or _
                        VScrollBarLS.Enabled Or _
                        VScrollBarRS.Enabled) Then Return False

                Return True
            End Get
        End Property

        ''' <summary>
        ''' Any of the four path boxes can ask for a compare, which runs only when the current pair
        ''' passes OKToCompare.
        ''' </summary>
        Private Sub pathLFileC_RequestCompare() Handles pathLFileC.RequestCompare, pathRFileC.RequestCompare, pathRFileS.RequestCompare, pathLFileS.RequestCompare
            If OKToCompare Then
                UserRecompareRequest()
            End If
        End Sub
    End Class
End Namespace
