' Shows two directories side by side as rows of file names, pairing each left entry with the right
' entry at the same index and colouring each row by how the two files relate. Each path edit
' classifies that directory's compare type, updates the status message and the tab text, and
' clears any shown result. When both paths are distinct directories of the same defined type,
' DoDirectoryCompare fills MyFileInfos with two equally long row lists, and DrawDirectoryCompare
' paints them into one bitmap per side starting at MyDrawIndex. The scroll bar, arrow and page
' keys and the mouse wheel all move MyDrawIndex and redraw, and a click raises
' CreateOrActivateFileCompare for the pair on that row.
Imports System.IO
Imports ZalvaNexAP.Applications.KeyStuff
Imports ZalvaNexAP.Applications.Compare.Forms
Imports ZalvaNexAP.Applications.Common

Namespace ZalvaNexAP.Applications.Compare.Controls
''' <summary>
''' Two-element arrays below are indexed by Side, with index 0 holding the left path's data and 1
''' the right, matching how DoDirectoryCompare fills them.
''' </summary>
Public Class ACDirCompare
    Inherits System.Windows.Forms.UserControl
    'drawing index means index of first file to draw
    'file names that are the same except for the last 2 characters are grouped
    'by dual color families is one color says all match, pink says doesn't

    Private MyOwner As System.Windows.Forms.Form = Nothing
    ''' <summary>
    ''' Stays Nothing in the preview constructor, so every use of it sits behind a MyPreviewOnlyFlag
    ''' or IsNothing check.
    ''' </summary>
    Private MyTabPage As ACTabPage = Nothing
    ''' <summary>
    ''' Each side stays UnDefined until its path is an existing directory that ComparePathChanged
    ''' has classified; a compare is allowed only when both entries are equal and defined.
    ''' </summary>
    Private MyCompareType(1) As CompareType
    Private MyStatusMessage As String = String.Empty
    Private MyPreviewOnlyFlag As Boolean = False

    ''' <summary>
    ''' After DoDirectoryCompare both lists have the same Count, because blank ACFileInfo rows pad
    ''' mismatched entries, so one index selects a row on both sides.
    ''' </summary>
    Private MyFileInfos() As ArrayList = {New ArrayList, New ArrayList}
    ''' <summary>
    ''' Set from the scroll bar, the keys or the wheel, and reset to 0 by ClearAll.
    ''' </summary>
    Private MyDrawIndex As Integer = 0
    ''' <summary>
    ''' Widest row text per side, including the 8 pixel left margin used when drawing.
    ''' </summary>
    Private MyMaxWidth() As Integer = {0, 0}
    ''' <summary>
    ''' Row height shared by both columns; 0 means not yet measured, which triggers MeasureFileInfos
    ''' on the next draw and makes MouseUp ignore clicks.
    ''' </summary>
    Private MyMaxHeight As Integer = 0
    Private MyMouseDownPoint As Point = Nothing
    ''' <summary>
    ''' Starts True so the first draw with rows sizes the scroll bar; Resize and ClearAll set it
    ''' again.
    ''' </summary>
    Private MyInitScrollFlag As Boolean = True
    ''' <summary>
    ''' True only while the mouse is over a file-name picture box; KeyDown and MouseWheel do nothing
    ''' otherwise.
    ''' </summary>
    Private MyScrollWheelOKFlag As Boolean = False
    ''' <summary>
    ''' Rebuilt on every draw at the picture box's current size.
    ''' </summary>
    Private MyImage() As Bitmap = {Nothing, Nothing}
    ''' <summary>
    ''' True while the last draw had rows, so a path edit knows it must wipe the shown result.
    ''' </summary>
    Private MyShowingCompareFlag As Boolean = False
    Private MyColorScheme As ACColorScheme = Nothing

    ''' <summary>
    ''' Both rows are passed ByRef, so a handler can replace the row objects stored in MyFileInfos.
    ''' </summary>
    Public Delegate Sub CreateOrActivateFileCompareDelegate(ByRef LFI As ACFileInfo, ByRef RFI As ACFileInfo)
    Public Event CreateOrActivateFileCompare As CreateOrActivateFileCompareDelegate

    Public Sub New(ByVal theTabPage As ACTabPage, ByVal theCS As ACColorScheme)
        'Open a Directory Compare tab sheet
        'the tab page will contain this control
        Me.MyColorScheme = theCS
        Me.InitializeComponent()
        Me.MyTabPage = theTabPage
        Me.MyCompareType(0) = CompareType.UnDefined
        Me.MyCompareType(1) = CompareType.UnDefined
        ' These are shared events, so the subscription outlives the control until
        ' RemoveEventHandlers is called; the preview constructor does not subscribe.
        AddHandler ACColorScheme.ColorSchemeChanged, AddressOf Me.ColorSchemeChanged_Handler
        AddHandler ACColorScheme.ColorSchemeClosing, AddressOf Me.ColorSchemeClosing_Handler
        ' MouseDown is wired here by hand, while MouseUp is wired through Handles.
        AddHandler picLFileNames.MouseDown, AddressOf pnlFileNames_MouseDown
        AddHandler picRFileNames.MouseDown, AddressOf pnlFileNames_MouseDown
    End Sub
    Public Sub New(ByVal theCS As ACColorScheme)
        'the preview directory compare user control is on the directory options form
        'so it is really just a panel on another form

        Me.MyColorScheme = theCS
        Me.InitializeComponent()

        Me.MyPreviewOnlyFlag = True
        Me.pathLDir.PreviewOnly = True
        Me.pathRDir.PreviewOnly = True
        ' Pulls left and right sample rows in pairs until the left source returns Nothing; the
        ' right entry of the last pair is still added, so both lists grow together.
        Dim fi(1) As ACFileInfo
        fi(0) = Nothing
        fi(1) = Nothing
        While True
            fi(0) = PreviewData.DirectoryPreviewData(Side.L)
            fi(1) = PreviewData.DirectoryPreviewData(Side.R)
            If IsNothing(fi(0)) Then Exit While
            Me.MyFileInfos(0).Add(fi(0))
            Me.MyFileInfos(1).Add(fi(1))
        End While
        ' PreviewOnly is already set, so these text changes return early from pathDir_TextChanged
        ' and no directory lookup runs.
        Me.pathLDir.Text = "Left Path - SAMPLE DISPLAY"
        Me.pathRDir.Text = "Right Path - SAMPLE DISPLAY"
        AddHandler picLFileNames.MouseDown, AddressOf pnlFileNames_MouseDown
        AddHandler picRFileNames.MouseDown, AddressOf pnlFileNames_MouseDown
    End Sub

    Public Property ColorScheme() As ACColorScheme
        Get
            Return MyColorScheme
        End Get
        Set(ByVal Value As ACColorScheme)
            ' Redraws only when a different scheme object is assigned.
            If Not Value Is MyColorScheme Then
                MyColorScheme = Value
                Me.DrawDirectoryCompare()
            End If
        End Set
    End Property

    Public Property Owner() As System.Windows.Forms.Form
        Get
            Return Me.MyOwner
        End Get
        Set(ByVal Value As System.Windows.Forms.Form)
            Me.MyOwner = Value
        End Set
    End Property

    ''' <summary>
    ''' Also writes StatusMessage as a side effect when the paths are equal or of different types;
    ''' an empty path, or two UnDefined types, returns False without changing the message.
    ''' </summary>
    Public ReadOnly Property OKToCompare() As Boolean
        Get
            Dim dirs(1) As String
            ' Lower-casing makes paths that differ only in letter case count as the same
            ' directory.
            dirs(0) = Me.pathLDir.Text.ToLower
            dirs(1) = Me.pathRDir.Text.ToLower
            If dirs(0) <> String.Empty AndAlso dirs(1) <> String.Empty Then
                'the directory compare requires that the selected directories really are directories
                'and that they are different
                Dim i As Integer
                For i = 0 To 1
                    ' Trailing separators are trimmed so that "c:\data\" and "C:\data" compare as
                    ' equal.
                    If dirs(i).EndsWith(Path.DirectorySeparatorChar) OrElse dirs(i).EndsWith(Path.AltDirectorySeparatorChar) Then
                        dirs(i) = dirs(i).TrimEnd(APConstants.PathSeparatorChars)
                    End If
                Next
                If dirs(0) <> dirs(1) Then
                    If Me.MyCompareType(0) = Me.MyCompareType(1) Then
                        If Me.MyCompareType(0) <> CompareType.UnDefined Then
                            Return True
                        End If
                    Else
                        Me.StatusMessage = APMessages.DirsNotSameType(MyCompareType(0), Me.MyCompareType(1))
                    End If
                Else
                    Me.StatusMessage = "The selected directories are the same, nothing to compare."
                End If
            End If
            Return False
        End Get
    End Property

    Public Property StatusMessage() As String
        Get
            Return Me.MyStatusMessage
        End Get
        Set(ByVal Value As String)
            Me.MyStatusMessage = Value
        End Set
    End Property

    ''' <summary>
    ''' Splits the width into two equal columns with a 70 pixel allowance: for a width of 470,
    ''' newWidth is 200, each column is 224 wide, the scroll bar sits at x 226 and the right column
    ''' starts at 244 and ends at 468.
    ''' </summary>
    Private Sub ACDirCompare_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If Me.Width < 80 OrElse Me.Height < 1 Then Exit Sub
        Dim W As Integer = Me.Width
        Dim H As Integer = Me.Height

        ' A new height changes how many rows fit, so the scroll range must be recomputed on the
        ' next draw.
        Me.InitScroll = True

        Dim newWidth As Integer = CInt((Me.Width - 70) / 2)
        Me.pathLDir.Width = newWidth + 24
        Me.pathRDir.Width = newWidth + 24
        Me.picLFileNames.Width = newWidth + 24
        Me.picRFileNames.Width = newWidth + 24
        Me.HScrollBarLeft.Width = newWidth + 24
        Me.HScrollBarRight.Width = newWidth + 24

        Me.pathLDir.Location = New Point(0, Me.pathLDir.Location.Y)
        Me.pathRDir.Location = New Point(newWidth + 44, Me.pathRDir.Location.Y)
        Me.picLFileNames.Location = New Point(0, Me.picLFileNames.Location.Y)
        Me.picRFileNames.Location = New Point(newWidth + 44, Me.picRFileNames.Location.Y)
        Me.VScrollBar1.Location = New Point(newWidth + 26, Me.VScrollBar1.Location.Y)
        Me.HScrollBarLeft.Location = New Point(0, Me.HScrollBarLeft.Location.Y)
        Me.HScrollBarRight.Location = New Point(newWidth + 44, Me.HScrollBarRight.Location.Y)

        Me.DrawDirectoryCompare()
    End Sub

    Public Sub SetInitialDirectories(ByVal LDir As String, ByVal RDir As String)
        Me.pathLDir.Text = LDir
        Me.pathRDir.Text = RDir
    End Sub

    ''' <summary>
    ''' Order matters: stale results are cleared first, then the path is classified, and only then
    ''' are the tab text and tab status refreshed from the new state.
    ''' </summary>
    Private Sub pathDir_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pathLDir.TextChanged, pathRDir.TextChanged
        If MyPreviewOnlyFlag Then Exit Sub
        ' The Side chosen here also indexes MyCompareType in the lines below.
        Dim Which As Side = IIf(sender Is pathLDir, Side.L, Side.R)
        Dim thePath As String
        If Which = Side.L Then
            Me.ToolTip1.SetToolTip(Me.pathLDir, Me.pathLDir.Text)
            thePath = Me.pathLDir.Text
        Else
            Me.ToolTip1.SetToolTip(Me.pathRDir, Me.pathRDir.Text)
            thePath = Me.pathRDir.Text
        End If
        If MyShowingCompareFlag Then
            Me.ClearAll()
            Me.DrawDirectoryCompare()
        End If
        Me.StatusMessage = String.Empty
        If System.IO.Directory.Exists(thePath) Then
            Me.ComparePathChanged(thePath, Which)
        Else
            ' No message is set when both boxes are empty, so a fresh tab stays quiet.
            If Me.pathLDir.Text <> String.Empty OrElse Me.pathRDir.Text <> String.Empty Then
                Me.StatusMessage = "The selected path does not exist."
            End If
            Me.MyCompareType(Which) = CompareType.UnDefined
        End If
        Me.SetTabText()
        Me.MyTabPage.RaiseACTabStatusChangedEvent(False)
    End Sub

    ''' <summary>
    ''' Stores the compare type for one side and shows any error from classifying it.
    ''' </summary>
    Private Sub ComparePathChanged(ByVal thePath As String, ByVal Which As Side)
        'given a directory, if it exists figure out whether it is an OPTIONS or a DATA directory
        Dim fName As String = thePath
        Dim f As ACPathCompareInfo
        Dim pd As String = Nothing
        Try
            f = ACEnvironment.GetPathCompareInformation(fName, pd)
        Catch ex As UnauthorizedAccessException
            f = New ACPathCompareInfo(fName)
            f.ErrorMsg = ex.Message
        End Try
        Me.MyCompareType(Which) = f.Type
        Me.StatusMessage = f.ErrorMsg
        f = Nothing
        ' Runs last because OKToCompare can replace the error text with its own message; when a
        ' compare is possible, the status is cleared.
        If Me.OKToCompare() Then Me.StatusMessage = String.Empty
    End Sub

    Private Sub LogHistory()
        'put the outer level directories as entered into the history list
        'this even if the user selects a subdirectory under the outer level directory
        Me.pathLDir.LogHistory()
        Me.pathRDir.LogHistory()
    End Sub

    ''' <summary>
    ''' Expects both paths to be existing directories, since Directory.GetFiles throws otherwise;
    ''' pathRDir_RequestCompare checks OKToCompare before calling it.
    ''' </summary>
    Public Sub DoDirectoryCompare()
        Me.ClearAll()
        ACPathBox.HidePopup()
        If Not MyPreviewOnlyFlag Then LogHistory()
        Dim fName As String
        Dim i As Integer
        Dim fileOptionsList(1) As ACOptionsDef
        ' Each directory is read against its own options file, located through that directory's
        ' compare-info file name.
        fileOptionsList(0) = ACEnvironment.GetOptionsFile(ACEnvironment.GetCompareInfoFileName(Me.pathLDir.Text))
        fileOptionsList(1) = ACEnvironment.GetOptionsFile(ACEnvironment.GetCompareInfoFileName(Me.pathRDir.Text))

        Dim filesInDir(1)() As String  'array of arrays that contain file names in 2 directories

        filesInDir(0) = System.IO.Directory.GetFiles(Me.pathLDir.Text)
        filesInDir(1) = System.IO.Directory.GetFiles(Me.pathRDir.Text)

        Dim validFiles(1) As ArrayList 'array of arrays that contain file names that will be compared

        For i = 0 To 1
            validFiles(i) = fileOptionsList(i).GetAllKeys(Me.MyCompareType(i))  'gets arraylists containing
            'an alphabetical list of file names that are in the options files and match the compare type

            'add files that are not in the options files, filtering out .gz files
            For Each theFile As String In filesInDir(i)
                fName = Path.GetFileName(theFile)
                ' A .gz file never becomes a row itself; its name without the suffix is looked up,
                ' and it is unzipped only when that name has a recognised file type.
                If fName.ToLower.EndsWith(".gz") Then
                    fName = fName.Substring(0, fName.Length - ".gz".Length)
                    If fileOptionsList(i).GetFileType(fName) <> "NOT_A_STANDARD_AP_FILETYPE" Then
                        ACEnvironment.UnzipIt(theFile)
                    End If
                ElseIf Not fileOptionsList(i).FileInOptions(fName, Me.MyCompareType(i)) Then
                    validFiles(i).Add(fName)
                End If
            Next
            ' Sorting again after the appends puts both lists back in alphabetical order before
            ' they are paired.
            validFiles(i).Sort()
        Next

        'go thru both files to be compared and create ACFileInfo arrays of matches, orphans, etc
        Dim compareDisplay As New ACOrderedDualList(validFiles(0), validFiles(1), True)
        ' Slot 2 holds a blank placeholder row used only in the split case below.
        Dim fileArray(2) As ACFileInfo
        For i = 0 To compareDisplay.Count - 1
            fileArray(0) = New ACFileInfo(CStr(compareDisplay.GetEntry(Side.L, i)), Me.pathLDir.Text, fileOptionsList(0).GetFileType(CStr(compareDisplay.GetEntry(Side.L, i)), Me.MyCompareType(0)))
            fileArray(1) = New ACFileInfo(CStr(compareDisplay.GetEntry(Side.R, i)), Me.pathRDir.Text, fileOptionsList(1).GetFileType(CStr(compareDisplay.GetEntry(Side.R, i)), Me.MyCompareType(1)))
            ' With name x of type A on the left and type B on the right, the left column gets rows
            ' x and blank and the right gets blank and x, so neither file faces the other and both
            ' lists still grow by two.
            If fileArray(0).FileName = fileArray(1).FileName AndAlso (fileArray(0).FileType <> fileArray(1).FileType) Then
                'file names are same but different file types - add blank line under smaller name line
                ' - if either file type NOTAStndrdAPFtype, don't SetFileInfoColorFlags - gives user option to display, ignore, etc
                fileArray(2) = New ACFileInfo
                SetFileInfoColorFlags(fileArray(0), fileArray(2))
                Me.MyFileInfos(0).Add(fileArray(0))
                Me.MyFileInfos(0).Add(fileArray(2))
                ' A new blank object is needed because SetFileInfoColorFlags changes the row it is
                ' given, and each list position must own its own row.
                fileArray(2) = New ACFileInfo
                SetFileInfoColorFlags(fileArray(2), fileArray(1))
                Me.MyFileInfos(1).Add(fileArray(2))
                Me.MyFileInfos(1).Add(fileArray(1))
            Else
                SetFileInfoColorFlags(fileArray(0), fileArray(1))
                Me.MyFileInfos(0).Add(fileArray(0))
                Me.MyFileInfos(1).Add(fileArray(1))
            End If
        Next
        Me.DrawDirectoryCompare()
    End Sub

    Private Property InitScroll() As Boolean
        'if this flag is true then in order to draw the screen the VScroll value needs
        'to be initialized
        Get
            Return MyInitScrollFlag
        End Get
        Set(ByVal Value As Boolean)
            MyInitScrollFlag = Value
        End Set
    End Property

    Private Property ScrollWheelOK() As Boolean
        Get
            Return MyScrollWheelOKFlag
        End Get
        Set(ByVal Value As Boolean)
            MyScrollWheelOKFlag = Value
        End Set
    End Property

    ''' <summary>
    ''' Both columns are drawn before the scroll bar is set because InitVScroll needs MyMaxHeight,
    ''' which the first draw measures.
    ''' </summary>
    Private Sub DrawDirectoryCompare()
        DrawDirectoryCompare(Side.L)
        DrawDirectoryCompare(Side.R)
        If Me.InitScroll Then Me.InitVScroll()
    End Sub

    ''' <summary>
    ''' Paints one column from MyDrawIndex down until the picture box is full; a zero-sized box is
    ''' skipped.
    ''' </summary>
    Private Sub DrawDirectoryCompare(ByVal Which As Side)
        ' IIf returns Object, which is converted to PictureBox on assignment.
        Dim pb As System.Windows.Forms.PictureBox = IIf(Which = Side.L, Me.picLFileNames, Me.picRFileNames)
        'draws either the left or right column of the directory compare display
        If pb.Width < 1 OrElse pb.Height < 1 Then Exit Sub

        MyImage(Which) = New Bitmap(pb.Width, pb.Height)
        Dim g As Graphics = Graphics.FromImage(MyImage(Which))
        Dim FIArray As ArrayList = MyFileInfos(Which)
        g.Clear(MyColorScheme.GetBrushColor(ACColorScheme.BrushIndex.DirectoryBackColor))
        MyMaxWidth(Which) = 0
        If FIArray.Count > 0 Then
            MyShowingCompareFlag = True
            Dim i As Integer
            Dim FI As ACFileInfo

            ' Each row fills a band from yPt - 2 that is MyMaxHeight tall and places its text 2
            ' pixels lower; with a height of 18, bands start at 0, 18, 36 and text at 2, 20, 38.
            Dim yPt As Integer = 2
            ' Measuring covers both sides at once, so the left draw sets the height the right draw
            ' also uses.
            If MyMaxHeight = 0 Then
                'the max height is reset to zero when we clearall
                MeasureFileInfos(g)
            End If
            For i = MyDrawIndex To FIArray.Count - 1
                FI = CType(FIArray(i), ACFileInfo)
                g.FillRectangle(FI.BackColorBrush(Me.MyColorScheme, Which), 0, yPt - 2, pb.Width, MyMaxHeight)
                g.DrawString(FI.ToString, APConstants.DEFAULT_FONT, FI.ForeColorBrush(Me.MyColorScheme, Which), 8.0F, CSng(yPt))
                yPt = yPt + MyMaxHeight
                ' The row that crosses the bottom edge is still drawn, so a partial last row
                ' shows.
                If yPt > pb.Height Then Exit For
            Next
        Else
            MyShowingCompareFlag = False
        End If

        ' The new bitmap goes to the picture box through ReplaceImage; only the Graphics made over
        ' it is disposed here.
        ACEnvironment.ReplaceImage(pb, MyImage(Which))
        g.Dispose()
    End Sub

    ''' <summary>
    ''' The 8 pixels added to the width match the text's x offset, and the 2 added to the height
    ''' match the band starting 2 above the text; a string measuring 57.3 by 13.6 gives 66 by 16.
    ''' </summary>
    Private Sub MeasureFileInfos(ByVal g As Graphics)
        'determine the max string length of the strings for all the files
        Dim sideIndex, aWidth, aHeight As Integer
        Dim FI As ACFileInfo
        For sideIndex = 0 To 1
            For Each FI In MyFileInfos(sideIndex)
                With g.MeasureString(FI.ToString, APConstants.DEFAULT_FONT)
                    aWidth = CInt(Math.Ceiling(.Width) + 8)
                    aHeight = CInt(Math.Ceiling(.Height) + 2)
                End With
                If aWidth > MyMaxWidth(sideIndex) Then MyMaxWidth(sideIndex) = aWidth
                If aHeight > MyMaxHeight Then MyMaxHeight = aHeight
            Next
        Next
    End Sub

    ''' <summary>
    ''' Only when both files exist with the same type are they compared to each other; a
    ''' non-standard type marks both as not comparable.
    ''' </summary>
    Private Sub SetFileInfoColorFlags(ByVal LFI As ACFileInfo, ByVal RFI As ACFileInfo)
        If LFI.FileExists AndAlso RFI.FileExists AndAlso LFI.FileType = RFI.FileType Then
            If LFI.FileType = "NOT_A_STANDARD_AP_FILETYPE" Then
                LFI.OKToCompare = False
                RFI.OKToCompare = False
            Else
                LFI.OKToCompare = True
                RFI.OKToCompare = True
                APDataFileReader.QuickCompare(LFI, RFI)
            End If
            Exit Sub
        End If
        ' Otherwise each existing file of a standard type is marked comparable on its own; these
        ' lines never set the flag to False.
        If LFI.FileExists AndAlso LFI.FileType <> "NOT_A_STANDARD_AP_FILETYPE" Then LFI.OKToCompare = True
        If RFI.FileExists AndAlso RFI.FileType <> "NOT_A_STANDARD_AP_FILETYPE" Then RFI.OKToCompare = True
    End Sub

    ''' <summary>
    ''' Resetting the height and scroll flag makes the next draw remeasure and size the scroll bar
    ''' again; the scroll bar's own value is left as it is.
    ''' </summary>
    Private Sub ClearAll()
        MyFileInfos(0).Clear()
        MyFileInfos(1).Clear()
        Me.InitScroll = True
        MyMaxHeight = 0
        MyDrawIndex = 0
    End Sub

    ''' <summary>
    ''' With both paths existing, "C:\data\run1\" and "D:\data\run1" give the tab "run1", because
    ''' the last folder names match ignoring case, and a tooltip of both shortened paths joined by "
    ''' / "; when only one path exists, its last folder name is used.
    ''' </summary>
    Private Sub SetTabText()
        If MyPreviewOnlyFlag Then Exit Sub
        Dim aTabText As String
        Dim aTabToolTipText As String

        If Me.pathLDir.Text = String.Empty AndAlso Me.pathRDir.Text = String.Empty Then
            aTabText = "New Directory Compare"
            aTabToolTipText = aTabText
        Else
            Dim exist(1) As Boolean
            exist(0) = System.IO.Directory.Exists(Me.pathLDir.Text)
            exist(1) = System.IO.Directory.Exists(Me.pathRDir.Text)
            If Not exist(0) AndAlso Not exist(1) Then
                aTabText = "Directory Compare"
                aTabToolTipText = aTabText
            Else
                Dim ldir As String = Me.pathLDir.Text
                Dim rdir As String = Me.pathRDir.Text
                ' Only one trailing separator is dropped, so that GetFileName returns the last
                ' folder name instead of an empty string.
                If ldir.EndsWith(Path.DirectorySeparatorChar) OrElse ldir.EndsWith(Path.AltDirectorySeparatorChar) Then
                    ldir = ldir.Substring(0, ldir.Length - 1)
                End If
                If rdir.EndsWith(Path.DirectorySeparatorChar) OrElse rdir.EndsWith(Path.AltDirectorySeparatorChar) Then
                    rdir = rdir.Substring(0, rdir.Length - 1)
                End If
                ' A path GetFileName cannot parse gives an empty name; when that leaves the tab
                ' text empty, the fallback below uses "Directory Compare".
                Try
                    ldir = System.IO.Path.GetFileName(ldir)
                Catch ex As Exception
                    ldir = String.Empty
                End Try
                Try
                    rdir = System.IO.Path.GetFileName(rdir)
                Catch ex As Exception
                    rdir = String.Empty
                End Try
                If Not exist(0) Then
                    aTabText = rdir
                    aTabToolTipText = ACEnvironment.ShorterPathName(Me.pathRDir.Text)
                ElseIf Not exist(1) Then
                    aTabText = ldir
                    aTabToolTipText = ACEnvironment.ShorterPathName(Me.pathLDir.Text)
                Else
                    aTabToolTipText = ACEnvironment.ShorterPathName(Me.pathLDir.Text) & " / " & ACEnvironment.ShorterPathName(Me.pathRDir.Text)
                    If ldir.ToLower = rdir.ToLower Then
                        aTabText = ldir
                    Else
                        aTabText = ldir & " / " & rdir
                    End If
                End If
            End If
        End If
        If aTabText = String.Empty Then
            aTabText = "Directory Compare"
        End If
        Me.MyTabPage.Text = aTabText
        Me.MyTabPage.ToolTipText = aTabToolTipText
        ' Built from lower-cased paths, so the same pair of directories gives the same alias
        ' whatever the letter case.
        Me.MyTabPage.Alias = pathLDir.Text.ToLower & "_Dir_" & pathRDir.Text.ToLower
    End Sub

    ''' <summary>
    ''' The preview control has no tab page, so it reports a fixed alias.
    ''' </summary>
    Private ReadOnly Property [Alias]() As String
        Get
            If Not IsNothing(MyTabPage) Then
                Return Me.MyTabPage.Alias
            Else
                Return "Directory Preview"
            End If
        End Get
    End Property

    Public Sub Browse(ByVal Which As Side)
        If Which = Side.L Then
            Me.pathLDir.Browse()
        Else
            Me.pathRDir.Browse()
        End If
    End Sub

    ''' <summary>
    ''' Notices from other schemes are ignored, and only a directory colour change needs a redraw.
    ''' </summary>
    Public Sub ColorSchemeChanged_Handler(ByVal theCS As ACColorScheme, ByVal FileColorChanged As Boolean, ByVal NumColorChanged As Boolean, ByVal DirColorChanged As Boolean)
        If Not theCS Is MyColorScheme Then Exit Sub
        If DirColorChanged Then Me.DrawDirectoryCompare()
    End Sub

    Public Sub ColorSchemeClosing_Handler(ByVal theClosingCS As ACColorScheme, ByVal theReplacementCS As ACColorScheme)
        If MyColorScheme Is theClosingCS Then
            ' Assigning through the property also redraws with the replacement scheme.
            Me.ColorScheme = theReplacementCS
        End If
    End Sub

    ''' <summary>
    ''' Needed before the control is discarded, since the shared events keep a reference to this
    ''' instance and would go on calling it.
    ''' </summary>
    Public Sub RemoveEventHandlers()
        RemoveHandler ACColorScheme.ColorSchemeChanged, AddressOf Me.ColorSchemeChanged_Handler
        RemoveHandler ACColorScheme.ColorSchemeClosing, AddressOf Me.ColorSchemeClosing_Handler
    End Sub

    Private Sub HScrollBar_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBarLeft.Scroll, HScrollBarRight.Scroll
        Me.DrawDirectoryCompare(Side.L)
    End Sub

    Private Sub VScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar1.Scroll
        ' An unchanged value needs no redraw; otherwise the new value becomes the first row to
        ' draw.
        If e.NewValue = VScrollBar1.Value Then Exit Sub
        MyDrawIndex = e.NewValue
        Me.DrawDirectoryCompare()
    End Sub

    ''' <summary>
    ''' Keeps the point pressed, which MouseUp turns into the row to compare.
    ''' </summary>
    Private Sub pnlFileNames_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MyMouseDownPoint = e.Location
    End Sub

    ''' <summary>
    ''' The row comes from the MouseDown point: with a row height of 18, Y 40 and draw index 10, 40
    ''' \ 18 = 2, giving row 12; a click in either column raises the same pair.
    ''' </summary>
    Private Sub pnlFileNames_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picLFileNames.MouseUp, picRFileNames.MouseUp
        If MyPreviewOnlyFlag OrElse MyFileInfos(0).Count = 0 OrElse MyMaxHeight = 0 OrElse IsNothing(MyMouseDownPoint) Then Exit Sub
        Dim line As Integer = MyMouseDownPoint.Y \ MyMaxHeight + MyDrawIndex
        If line < MyFileInfos(0).Count Then
            RaiseEvent CreateOrActivateFileCompare(MyFileInfos(0).Item(line), MyFileInfos(1).Item(line))
        End If
        ' Cleared so a later MouseUp without its own MouseDown does not reuse an old point.
        MyMouseDownPoint = Nothing
    End Sub

    ''' <summary>
    ''' Counts whole rows only: a height of 200 with 18 pixel rows gives 11.
    ''' </summary>
    Private Function DisplayCount() As Integer
        Return Me.picLFileNames.Height \ MyMaxHeight
    End Function

    ''' <summary>
    ''' The bar's reachable top value is Maximum - LargeChange + 1, so Maximum is set to rows - 1
    ''' and LargeChange to a page: for 50 rows and 11 per page, MaxSB becomes 39 + 10 = 49, and the
    ''' last page starts at row 39.
    ''' </summary>
    Private Sub InitVScroll()
        If MyFileInfos(0).Count = 0 Then Exit Sub
        ' The flag is cleared even when the bar is hidden, since the range has been worked out.
        Me.InitScroll = False
        Dim MaxSB As Integer = MyFileInfos(0).Count - Me.DisplayCount()
        ' When every row fits, the hidden bar also turns off keys and the wheel, which both check
        ' Visible.
        If MaxSB < 1 Then
            VScrollBar1.Visible = False
            Exit Sub
        End If

        ' At least 1, so LargeChange stays valid when no full row fits.
        Dim DC As Integer = CInt(IIf(Me.DisplayCount > 0, Me.DisplayCount, 1))
        MaxSB = MaxSB + (DC - 1)
        With Me.VScrollBar1
            .LargeChange = DC
            If Not .Visible Then .Visible = True
            ' The order keeps Value inside the range during the update: a growing range is raised
            ' before Value moves, and a shrinking one after.
            If MaxSB > .Maximum Then
                .Maximum = MaxSB
                .Value = MyDrawIndex
            Else
                .Value = MyDrawIndex
                .Maximum = MaxSB
            End If
        End With
    End Sub

    ''' <summary>
    ''' Scrolling input is taken only while the owner form is active and rows are shown.
    ''' </summary>
    Private Sub pnlFileNames_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picLFileNames.MouseEnter, picRFileNames.MouseEnter
        If Not IsNothing(Form.ActiveForm) AndAlso Me.Owner Is Form.ActiveForm AndAlso MyFileInfos(0).Count > 0 Then
            ' Focusing the picture box triggers the GotFocus handler, which hands focus to this
            ' control so its KeyDown receives the keys.
            If sender Is Me.picLFileNames Then Me.picLFileNames.Focus() Else Me.picRFileNames.Focus()
            Me.ScrollWheelOK = True
            'enables the mouse wheel and the keys pageup, pagedown, arrow up and arrow down to scroll the compare table
        End If
    End Sub

    Private Sub pnlFileNames_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles picLFileNames.GotFocus, picRFileNames.GotFocus
        Me.Focus()
    End Sub

    Private Sub pnlFileNames_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picLFileNames.MouseLeave, picRFileNames.MouseLeave
        'disables mouse shortcut keys for scrolling verticalbar
        Me.ScrollWheelOK = False
    End Sub

    'seems whenever a control with the focus gets a keydown event it sends it up to its owner
    'if the previewdirectory control has the focus (not just the mouse on it) when a key is pressed
    'need to set keypreview property = false to make it work
    Private Sub ACDirCompare_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Clamps the new value to the same range InitVScroll allows; with Maximum 49 and
        ' LargeChange 11, PageDown from 35 gives 46, which is cut back to 39.
        If Not Me.VScrollBar1.Visible OrElse Not Me.ScrollWheelOK Then Exit Sub
        Dim g As Integer = 0
        Dim newIndex As Integer = 0
        Select Case e.KeyCode
            Case Keys.PageDown
                g = Me.DisplayCount
                e.Handled = True
            Case Keys.PageUp
                g = -Me.DisplayCount()
                e.Handled = True
            Case Keys.Down  'down arrow
                g = 1
                e.Handled = True
            Case Keys.Up    'up arrow
                g = -1
                e.Handled = True
        End Select
        ' Keys other than these four are left unhandled and pass on.
        If g = 0 Then Exit Sub
        newIndex = Me.VScrollBar1.Value + g
        If newIndex < Me.VScrollBar1.Minimum Then
            newIndex = Me.VScrollBar1.Minimum
        ElseIf newIndex > Me.VScrollBar1.Maximum - (Me.VScrollBar1.LargeChange - 1) Then
            newIndex = Me.VScrollBar1.Maximum - (Me.VScrollBar1.LargeChange - 1)
        End If
        Me.VScrollBar1.Value = newIndex
        MyDrawIndex = newIndex
        Me.DrawDirectoryCompare()
    End Sub

    ''' <summary>
    ''' Each wheel event moves exactly one row whatever the size of Delta, within the same bounds as
    ''' the keys.
    ''' </summary>
    Private Sub ACDirCompare_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel
        If Not Me.ScrollWheelOK Then Exit Sub
        If Not Me.VScrollBar1.Visible Then Exit Sub
        If e.Delta > 0 AndAlso Me.VScrollBar1.Value > Me.VScrollBar1.Minimum Then
            Me.VScrollBar1.Value -= 1
        ElseIf e.Delta < 0 AndAlso Me.VScrollBar1.Value < Me.VScrollBar1.Maximum - (Me.VScrollBar1.LargeChange - 1) Then
            Me.VScrollBar1.Value += 1
        Else
            Exit Sub
        End If
        MyDrawIndex = Me.VScrollBar1.Value
        Me.DrawDirectoryCompare()
    End Sub

    ''' <summary>
    ''' Raised by either path box, so Enter in the left or the right box starts the compare.
    ''' </summary>
    Private Sub pathRDir_RequestCompare() Handles pathLDir.RequestCompare, pathRDir.RequestCompare
        'if user presses enter in path combo box
        If Me.OKToCompare Then Me.DoDirectoryCompare()
    End Sub

End Class
End Namespace
