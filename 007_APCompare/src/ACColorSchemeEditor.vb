' Edits one ACColorScheme at a time on a form with three tabs: file compare colours, numeric
' thresholds and directory compare colours, each with a live preview control. Colour buttons write
' straight into the scheme through SetBrushColor or SetPenColor and raise one of three dirty flags
' in MyChangedFlags. RefreshSampleDisplay then passes only the flagged kind of change to the
' preview on the visible tab and clears the flags. Numeric thresholds are edited in a sorted list
' beside a gradient canvas that maps a mouse x to a percent and back, and every add, change,
' remove or restore is pushed on a stack for undo. Apply, Cancel, closing and switching schemes
' all go through the scheme's own ApplyColorChanges, RestorePreviousColors and ResetChanged, with
' a yes/no prompt when the scheme reports unsaved changes.
Imports ZalvaNexAP.Applications.Compare
Imports ZalvaNexAP.Applications.Compare.Controls

Public Class ACColorSchemeEditor
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The colour dialog is created once in the constructor and reused by every colour button, so
    ''' each time it opens it starts from the last colour chosen.
    ''' </summary>
    Private MyColorDialog As ColorDialog
    Private MyFontDialog As FontDialog
    ''' <summary>
    ''' Preview controls: one file compare view on each of the first two tabs, each over its own
    ''' shared ACTable, and a directory view on the third. All three are repointed at MyColorScheme
    ''' whenever another scheme is selected.
    ''' </summary>
    Private MyStnDisplay As ACFileCompare
    Private MyRepDisplay As ACFileCompare
    Private MyDirDisplay As ACDirCompare

    ''' <summary>
    ''' Stays False until InitializeView has set the starting state. Handlers that can fire while
    ''' the constructor is still filling controls check it, so they do not drive the previews too
    ''' early.
    ''' </summary>
    Private Initialized As Boolean  ' Flag to indicate the display has been intialized
    ''' <summary>
    ''' Three dirty bits, indexed by the slot constants below and reached through FileColorChange,
    ''' FileViewChange and DirColorChange. They tell RefreshSampleDisplay what kind of preview
    ''' update is needed, and they are cleared at the end of every refresh.
    ''' </summary>
    Private MyChangedFlags() As Boolean
    ''' <summary>
    ''' Colours being edited for the selected threshold. They wait here and are only written into a
    ''' NumericThreshold by Add or Change, so picking them alone leaves the scheme untouched.
    ''' </summary>
    Private MyLTColor As Color ' Less than of equal threshold
    Private MyGTColor As Color ' Greater than threshold
    Private MyCancelRestoreNumericThresholds As ArrayList 'Holds the saved numeric thresholds
    ''' <summary>
    ''' Undo stack of NumericThresholdChangeLogEntry objects, newest on top. It is cleared on
    ''' OK/Apply and when another scheme is chosen, and a restore cuts it back to a single entry.
    ''' </summary>
    Private MyNumericThresholdChangeLog As Stack
    ''' <summary>
    ''' Position of the last mouse press on the gradient canvas, kept because the Click event that
    ''' follows carries no coordinates.
    ''' </summary>
    Private MyMouseDownPt As Point
    Private MyColorScheme As ACColorScheme
    Private MyMainForm As ACMainForm

    ''' <summary>
    ''' These are shared by every editor instance, so the sample tables are built once per process
    ''' and each new editor only wraps them in fresh ACFileCompare controls.
    ''' </summary>
    Private Shared StnPreviewTable As New ACTable(True)
    Private Shared RepPreviewTable As New ACTable(False)

    ' Slots of MyChangedFlags
    Private Const AOFileColorOptionChanged As Integer = 0
    Private Const AOViewOptionChanged As Integer = 1
    Private Const AODirColorOptionChanged As Integer = 2

    ''' <summary>
    ''' Edits theCS with station, report and directory previews on the three tabs; theMainForm
    ''' creates, opens, closes and renames the schemes.
    ''' </summary>
    Public Sub New(ByVal theMainForm As ACMainForm, ByVal theCS As ACColorScheme)
        ' InitializeComponent must run first because every later step touches designer controls.
        ' ReInitializeNumericThresholds fills the threshold list while Initialized is still False,
        ' so its refresh is skipped. InitializeView then sets the flag and drives the first real
        ' preview update.
        MyBase.New()
        InitializeComponent()
        MyMainForm = theMainForm
        MyColorScheme = theCS
        MyColorDialog = New ColorDialog
        MyFontDialog = New FontDialog
        MyChangedFlags = New Boolean() {False, False, False}
        MyNumericThresholdChangeLog = New Stack
        MyStnDisplay = CreatePreview(StnPreviewTable, pnlStnFilePreview)
        MyRepDisplay = CreatePreview(RepPreviewTable, pnlRepFilePreview)
        MyDirDisplay = New ACDirCompare(MyColorScheme)
        MyDirDisplay.Dock = DockStyle.Fill
        pnlDirPreview.Controls.Add(MyDirDisplay)
        Me.Text = MyColorScheme.FileName
        ReInitializeNumericThresholds()
        InitializeView()
        ' The list is filled last, after Initialized is True. Selecting theCS raises
        ' SelectedValueChanged, which returns at once because the chosen item is already
        ' MyColorScheme.
        PopulateColorSchemeDropList(MyColorScheme)
    End Sub

    ''' <summary>
    ''' Wraps a shared table in a docked ACFileCompare that is bound to the current scheme and owned
    ''' by this form, and places it in the given panel.
    ''' </summary>
    Private Function CreatePreview(ByVal theTable As ACTable, ByVal thePanel As Panel) As ACFileCompare
        Dim aFC As New ACFileCompare(MyColorScheme, theTable, Nothing, True)
        aFC.Owner = Me
        aFC.Dock = DockStyle.Fill
        thePanel.Controls.Add(aFC)
        Return aFC
    End Function

#End Region

#Region " Menu Handlers "

    ''' <summary>
    ''' The main form does the creating. A Nothing result leaves the list alone; otherwise the list
    ''' is rebuilt with the new scheme selected, and that selection change switches the editor to it
    ''' through cboColorScheme_SelectedValueChanged.
    ''' </summary>
    Private Sub mnuNew_Click(sender As System.Object, e As System.EventArgs) Handles mnuNew.Click
        Dim aCS As ACColorScheme
        aCS = MyMainForm.CreateNewColorScheme()
        If Not IsNothing(aCS) Then PopulateColorSchemeDropList(aCS)
    End Sub

    ''' <summary>
    ''' Same path as New, with the main form opening an existing scheme instead.
    ''' </summary>
    Private Sub mnuOpen_Click(sender As System.Object, e As System.EventArgs) Handles mnuOpen.Click
        Dim aCS As ACColorScheme
        aCS = MyMainForm.OpenColorScheme()
        If Not IsNothing(aCS) Then PopulateColorSchemeDropList(aCS)
    End Sub

    ''' <summary>
    ''' After the main form closes the scheme, the list is rebuilt with no preferred item. If the
    ''' closed scheme is no longer among AllColorSchemes, the old selection cannot be restored and
    ''' index 0 is chosen, and that selection change moves the editor to the first scheme.
    ''' </summary>
    Private Sub mnuClose_Click(sender As Object, e As System.EventArgs) Handles mnuCloseColorScheme.Click
        MyMainForm.CloseColorScheme(MyColorScheme)
        PopulateColorSchemeDropList()
    End Sub

    Private Sub mnuSave_Click(sender As Object, e As System.EventArgs) Handles mnuSave.Click
        ' Save behaves exactly like Apply. Passing Nothing works because the handler never reads
        ' its arguments.
        cmdOK_Apply_Click(Nothing, Nothing)
    End Sub

    Private Sub mnuSaveAs_Click(sender As Object, e As System.EventArgs) Handles mnuSaveAs.Click
        ' Only on a successful rename is the list rebuilt, with this scheme still selected, and
        ' Apply turned off.
        If MyMainForm.RenameColorScheme(MyColorScheme) Then
            PopulateColorSchemeDropList(MyColorScheme)
            cmdApply.Enabled = False

        End If
    End Sub

    Private Sub mnuExit_Click(sender As Object, e As System.EventArgs) Handles mnuExit.Click
        ' Settles unsaved changes before closing. The Closing handler then runs the same check
        ' again.
        ApplyOrCancelColorSchemeChanges()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from ACEnvironment.AllColorSchemes and selects, in order of preference,
    ''' theCS, the item selected before the rebuild, or index 0. Example: with schemes A, B and C
    ''' loaded and B selected, a call with no argument keeps B, and a call with C selects C. A
    ''' change of selected item may switch the scheme being edited.
    ''' </summary>
    Public Sub PopulateColorSchemeDropList(Optional ByVal theCS As ACColorScheme = Nothing)
        Dim aCS As ACColorScheme
        Dim oldCS As ACColorScheme = Nothing

        With cboColorScheme
            ' Captured before Clear, which empties the selection.
            If .Items.Count > 0 Then oldCS = CType(.SelectedItem, ACColorScheme)

            .BeginUpdate()
            .Items.Clear()
            For Each aCS In ACEnvironment.AllColorSchemes.Values
                .Items.Add(aCS)
            Next aCS

            If Not IsNothing(theCS) Then
                .SelectedItem = theCS
            ElseIf Not IsNothing(oldCS) Then
                .SelectedItem = oldCS
            End If

            ' Covers both a preferred item that is not in the list and no preference at all.
            If .SelectedIndex < 0 Then .SelectedIndex = 0
            .EndUpdate()
        End With

        ' Closing is allowed only while more than one scheme is loaded, so this menu cannot close
        ' the last one.
        mnuCloseColorScheme.Enabled = (ACEnvironment.AllColorSchemes.Keys.Count > 1)
    End Sub


    ' Enables Apply when the color scheme has unapplied changes
    Private Sub EnableDisableApply()
        ' Reads the scheme's own change flags, not MyChangedFlags, which are only preview refresh
        ' hints and are reset on every refresh.
        cmdApply.Enabled = (MyColorScheme.FileColorChanged OrElse MyColorScheme.NumColorChanged OrElse MyColorScheme.DirColorChanged)
    End Sub

#End Region

#Region " Form and Component Handlers "

    ''' <summary>
    ''' Copies the scheme colours to the labels and swatches, then sets the toolbar from
    ''' ACEnvironment.GlobalOptions. Each layout pair and each range pair is set as opposites, so
    ''' exactly one button of each pair is pushed.
    ''' </summary>
    Private Sub InitializeView()
        SetDialogColors()
        cmdCombined1.Pushed = ACEnvironment.GlobalOptions.CombinedFiles
        cmdSideXSide1.Pushed = Not cmdCombined1.Pushed
        chkSingleHeader1.Checked = ACEnvironment.GlobalOptions.SingleHeader
        cmdNormalDiff1.Pushed = ACEnvironment.GlobalOptions.DefaultNumericRangeType = NumericRangeType.Standard
        cmdAmplifiedDiff1.Pushed = Not cmdNormalDiff1.Pushed
        ' Set only once the controls hold their starting state, so the refresh below is the first
        ' one that reaches the previews.
        Me.Initialized = True
        RefreshSampleDisplay()

    End Sub

    ''' <summary>
    ''' Named views onto the MyChangedFlags slots, used so callers never index the array directly.
    ''' </summary>
    Private Property FileColorChange() As Boolean
        Get
            Return MyChangedFlags(AOFileColorOptionChanged)
        End Get
        Set(ByVal Value As Boolean)
            MyChangedFlags(AOFileColorOptionChanged) = Value
        End Set
    End Property

    Private Property FileViewChange() As Boolean
        Get
            Return MyChangedFlags(AOViewOptionChanged)
        End Get
        Set(ByVal Value As Boolean)
            MyChangedFlags(AOViewOptionChanged) = Value
        End Set
    End Property


    Private Property DirColorChange() As Boolean
        Get
            Return MyChangedFlags(AODirColorOptionChanged)
        End Get
        Set(ByVal Value As Boolean)
            MyChangedFlags(AODirColorOptionChanged) = Value
        End Set
    End Property

    ''' <summary>
    ''' Marks every kind of refresh dirty. Tab switches and restores call it so the next refresh
    ''' redraws the visible preview in full.
    ''' </summary>
    Public Sub AllDirty(ByVal theFlag As Boolean)
        FileColorChange = theFlag
        FileViewChange = theFlag
        DirColorChange = theFlag
    End Sub

    ' Updates the sample displays as the colors are changed
    Private Sub RefreshSampleDisplay()
        If Not Initialized Then Exit Sub

        ' Only the preview on the visible tab is updated. The others catch up when their tab is
        ' opened, because the tab change calls AllDirty(True) first. A view change (layout or
        ' header) takes precedence and goes through GlobalOptionsChanged_Handler; otherwise
        ' ColorSchemeChanged_Handler receives the file flag twice plus the directory flag.
        Select Case Me.TabControl1.SelectedIndex
            Case 0 ' File Compare tab
                If FileViewChange Then
                    MyStnDisplay.GlobalOptionsChanged_Handler(False, FileViewChange)
                Else
                    MyStnDisplay.ColorSchemeChanged_Handler(MyStnDisplay.ColorScheme, FileColorChange, FileColorChange, DirColorChange)
                End If

            Case 1 ' Numeric Thresholds tab
                ' Draw the color gradient
                ACEnvironment.DrawNumericThresholdGradient(Me.picCanvas, MyColorScheme.NumericThresholds)
                If FileViewChange Then
                    MyRepDisplay.GlobalOptionsChanged_Handler(False, FileViewChange)
                Else
                    MyRepDisplay.ColorSchemeChanged_Handler(MyRepDisplay.ColorScheme, FileColorChange, FileColorChange, DirColorChange)
                End If
            Case 2 ' Directory Compare tab
                ' The directory preview is told only about directory colour changes. File colour
                ' and view changes do not reach it here.
                If DirColorChange Then
                    MyDirDisplay.ColorSchemeChanged_Handler(MyDirDisplay.ColorScheme, FileColorChange, FileColorChange, DirColorChange)
                End If
        End Select
        ' Flags are cleared only after the preview has consumed them. A refresh with nothing new
        ' therefore still sends the colour handler call on the file tabs, with every flag False.
        EnableDisableApply()
        FileColorChange = False
        DirColorChange = False
        FileViewChange = False
    End Sub
    ''' <summary>
    ''' Reads every colour from the scheme into its sample label and swatch button. The grid line
    ''' and difference preview colours come from pens and are shown as label back colours. Entries
    ''' that have only a back colour get a fore colour computed by GenerateForeColor from that back
    ''' colour. Run this after any restore or scheme switch, because the labels are not bound to the
    ''' scheme.
    ''' </summary>
    Private Sub SetDialogColors()
        With MyColorScheme
            ' Copy all the colors to the dialog

            ' Single Header Colors
            lblMColumn.BackColor = .GetBrushColor(ACColorScheme.BrushIndex.SingleHeaderBack)
            lblMColumn.ForeColor = .GetBrushColor(ACColorScheme.BrushIndex.SingleHeaderFore)
            SetButtonColor(cmdMColBack, lblMColumn.BackColor)
            SetButtonColor(cmdMColFore, lblMColumn.ForeColor)

            ' Left Header Colors
            lblLColumn.BackColor = .GetBrushColor(ACColorScheme.BrushIndex.Header1Back)
            lblLColumn.ForeColor = .GetBrushColor(ACColorScheme.BrushIndex.Header1Fore)
            SetButtonColor(cmdLColBack, lblLColumn.BackColor)
            SetButtonColor(cmdLColFore, lblLColumn.ForeColor)

            ' Right Header Colors
            lblRColumn.BackColor = .GetBrushColor(ACColorScheme.BrushIndex.Header2Back)
            lblRColumn.ForeColor = .GetBrushColor(ACColorScheme.BrushIndex.Header2Fore)
            SetButtonColor(cmdRColBack, lblRColumn.BackColor)
            SetButtonColor(cmdRColFore, lblRColumn.ForeColor)

            ' Left Only Header Colors
            lblLOnly.BackColor = .GetBrushColor(ACColorScheme.BrushIndex.Header1OnlyBack)
            lblLOnly.ForeColor = .GetBrushColor(ACColorScheme.BrushIndex.Header1OnlyFore)
            SetButtonColor(cmdLOnlyColBack, lblLOnly.BackColor)
            SetButtonColor(cmdLOnlyColFore, lblLOnly.ForeColor)

            ' Right Only Header Colors
            lblROnly.BackColor = .GetBrushColor(ACColorScheme.BrushIndex.Header2OnlyBack)
            lblROnly.ForeColor = .GetBrushColor(ACColorScheme.BrushIndex.Header2OnlyFore)
            SetButtonColor(cmdROnlyColBack, lblROnly.BackColor)
            SetButtonColor(cmdROnlyColFore, lblROnly.ForeColor)

            ' Stn Unchanged Colors
            lblLUnchanged.BackColor = .GetBrushColor(ACColorScheme.BrushIndex.Stn1UnchangedBack)
            lblLUnchanged.ForeColor = .GetBrushColor(ACColorScheme.BrushIndex.Stn1UnchangedFore)
            SetButtonColor(cmdLUnchangedBack, lblLUnchanged.BackColor)
            SetButtonColor(cmdLUnchangedFore, lblLUnchanged.ForeColor)

            ' Stn2 Unchanged Colors
            lblRUnchanged.BackColor = .GetBrushColor(ACColorScheme.BrushIndex.Stn2UnchangedBack)
            lblRUnchanged.ForeColor = .GetBrushColor(ACColorScheme.BrushIndex.Stn2UnchangedFore)
            SetButtonColor(cmdRUnchangedBack, lblRUnchanged.BackColor)
            SetButtonColor(cmdRUnchangedFore, lblRUnchanged.ForeColor)

            ' Stn1 Changed Colors
            lblLChanged.BackColor = .GetBrushColor(ACColorScheme.BrushIndex.Stn1ChangedBack)
            lblLChanged.ForeColor = .GetBrushColor(ACColorScheme.BrushIndex.Stn1ChangedFore)
            SetButtonColor(cmdLChangedBack, lblLChanged.BackColor)
            SetButtonColor(cmdLChangedFore, lblLChanged.ForeColor)

            ' Stn2 Changed Colors 
            lblRChanged.BackColor = .GetBrushColor(ACColorScheme.BrushIndex.Stn2ChangedBack)
            lblRChanged.ForeColor = .GetBrushColor(ACColorScheme.BrushIndex.Stn2ChangedFore)
            SetButtonColor(cmdRChangedBack, lblRChanged.BackColor)
            SetButtonColor(cmdRChangedFore, lblRChanged.ForeColor)

            ' Stn1 Not Exist
            lblNoLeft.BackColor = .GetBrushColor(ACColorScheme.BrushIndex.Stn1NotExistBack)
            lblNoLeft.ForeColor = ACColorScheme.GenerateForeColor(lblNoLeft.BackColor)
            SetButtonColor(cmdLNoExistBack, lblNoLeft.BackColor)

            ' Stn2 Not Exist
            lblNoRight.BackColor = .GetBrushColor(ACColorScheme.BrushIndex.Stn2NotExistBack)
            lblNoRight.ForeColor = ACColorScheme.GenerateForeColor(lblNoRight.BackColor)
            SetButtonColor(cmdRNoExistBack, lblNoRight.BackColor)

            ' Canvas
            lblCanvas.BackColor = .GetBrushColor(ACColorScheme.BrushIndex.FileCanvasBack)
            lblCanvas.ForeColor = ACColorScheme.GenerateForeColor(lblCanvas.BackColor)
            SetButtonColor(cmdCanvasBack, lblCanvas.BackColor)

            ' Grid Lines
            lblGridLines.BackColor = .GetPenColor(ACColorScheme.PenIndex.CellLines)
            lblGridLines.ForeColor = ACColorScheme.GenerateForeColor(lblGridLines.BackColor)
            SetButtonColor(cmdGridLine, lblGridLines.BackColor)

            ' Diff Preview Box
            lblDiffPreview.BackColor = .GetPenColor(ACColorScheme.PenIndex.DifferencePreview)
            lblDiffPreview.ForeColor = ACColorScheme.GenerateForeColor(lblDiffPreview.BackColor)
            SetButtonColor(cmdDiffPreview, lblDiffPreview.BackColor)

            ' Directory Files Same
            lblFileSame.BackColor = .GetBrushColor(ACColorScheme.BrushIndex.FilesSameBack)
            lblFileSame.ForeColor = .GetBrushColor(ACColorScheme.BrushIndex.FilesSameFore)
            SetButtonColor(cmdFileSameBack, lblFileSame.BackColor)
            SetButtonColor(cmdFileSameFore, lblFileSame.ForeColor)

            ' Directory Left 
            lblFileDiffL.BackColor = .GetBrushColor(ACColorScheme.BrushIndex.Stn1DiffBack)
            lblFileDiffL.ForeColor = .GetBrushColor(ACColorScheme.BrushIndex.Stn1DiffFore)
            SetButtonColor(cmdDiffLBack, lblFileDiffL.BackColor)
            SetButtonColor(cmdDiffLFore, lblFileDiffL.ForeColor)

            ' Directory Right
            lblFileDiffR.BackColor = .GetBrushColor(ACColorScheme.BrushIndex.Stn2DiffBack)
            lblFileDiffR.ForeColor = .GetBrushColor(ACColorScheme.BrushIndex.Stn2DiffFore)
            SetButtonColor(cmdDiffRBack, lblFileDiffR.BackColor)
            SetButtonColor(cmdDiffRFore, lblFileDiffR.ForeColor)

            ' Directory Cant Compare
            lblCantDiff.BackColor = .GetBrushColor(ACColorScheme.BrushIndex.CantCompareBack)
            lblCantDiff.ForeColor = .GetBrushColor(ACColorScheme.BrushIndex.CantCompareFore)
            SetButtonColor(cmdCantBack, lblCantDiff.BackColor)
            SetButtonColor(cmdCantFore, lblCantDiff.ForeColor)

            ' Directory File Doesn't Exists
            lblFileNotExist.BackColor = .GetBrushColor(ACColorScheme.BrushIndex.ADFileNotExistBack)
            lblFileNotExist.ForeColor = .GetBrushColor(ACColorScheme.BrushIndex.ADFileNotExistFore)
            SetButtonColor(cmdNoFileBack, lblFileNotExist.BackColor)
            SetButtonColor(cmdNoFileFore, lblFileNotExist.ForeColor)

            ' Directory File File Read Error
            lblReadError.BackColor = .GetBrushColor(ACColorScheme.BrushIndex.FileReadErrorBack)
            lblReadError.ForeColor = .GetBrushColor(ACColorScheme.BrushIndex.FileReadErrorFore)
            SetButtonColor(cmdReadErrorBack, lblReadError.BackColor)
            SetButtonColor(cmdReadErrorFore, lblReadError.ForeColor)

            ' Directory Canvas Back
            lblDirectoryBack.BackColor = .GetBrushColor(ACColorScheme.BrushIndex.DirectoryCanvasBack)
            lblDirectoryBack.ForeColor = ACColorScheme.GenerateForeColor(lblDirectoryBack.BackColor)
            SetButtonColor(cmdDirCanvasBack, lblDirectoryBack.BackColor)
        End With 'MyColorScheme
    End Sub

    ''' <summary>
    ''' Draws the swatch into a new bitmap the size of the button's client area: first the button's
    ''' own back colour, then a filled rectangle with a black outline, inset 5 px from the top left
    ''' and 12 px narrower and shorter. For a 75x23 button that gives a 63x11 swatch at (5,5). The
    ''' previous background bitmap is disposed before being replaced, and the new one is left alive
    ''' because the button now shows it.
    ''' </summary>
    Private Sub SetButtonColor(ByVal theButton As Button, ByVal theColor As System.Drawing.Color)
        Dim MyBitmap As Bitmap = New Bitmap(theButton.ClientRectangle.Width, theButton.ClientRectangle.Height)
        Dim g As Graphics = Graphics.FromImage(MyBitmap)
        Dim SolidBrush As SolidBrush
        g.Clear(theButton.BackColor)
        SolidBrush = New SolidBrush(theColor)
        theButton.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        g.FillRectangle(SolidBrush, 5, 5, MyBitmap.Width - 12, MyBitmap.Height - 12)
        g.DrawRectangle(Pens.Black, 5, 5, MyBitmap.Width - 12, MyBitmap.Height - 12)
        DisposeButtonImage(theButton)
        theButton.BackgroundImage = MyBitmap
        SolidBrush.Dispose()
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Shared by every colour button, with Select Case True picking the branch whose button is the
    ''' sender. Each branch writes the colour into the scheme, sets FileColorChange or
    ''' DirColorChange so the matching preview is refreshed, and mirrors the colour on the sample
    ''' label. Cancelling the dialog changes nothing.
    ''' </summary>
    Private Sub ColorButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles cmdReadErrorFore.Click, cmdReadErrorBack.Click, cmdNoFileFore.Click, _
            cmdNoFileBack.Click, cmdCanvasBack.Click, cmdLColFore.Click, cmdRColFore.Click, _
            cmdRColBack.Click, cmdLColBack.Click, cmdMColFore.Click, cmdMColBack.Click, _
            cmdLOnlyColFore.Click, cmdLOnlyColBack.Click, cmdDirCanvasBack.Click, _
            cmdDiffRFore.Click, cmdDiffRBack.Click, cmdDiffPreview.Click, cmdDiffLFore.Click, _
            cmdDiffLBack.Click, cmdCantFore.Click, cmdCantBack.Click, cmdFileSameFore.Click, _
            cmdFileSameBack.Click, cmdRUnchangedFore.Click, cmdRUnchangedBack.Click, _
            cmdRNoExistBack.Click, cmdRChangedFore.Click, cmdRChangedBack.Click, _
            cmdLUnchangedFore.Click, cmdLUnchangedBack.Click, cmdLNoExistBack.Click, _
            cmdLChangedFore.Click, cmdLChangedBack.Click, cmdGridLine.Click, _
            cmdROnlyColFore.Click, cmdROnlyColBack.Click, cmdLTColor.Click, cmdGTColor.Click


        Dim aColor As Color
        If MyColorDialog.ShowDialog = DialogResult.OK Then
            aColor = MyColorDialog.Color
            ' The swatch is repainted before a branch is chosen, so even a button without a branch
            ' shows the picked colour.
            SetButtonColor(CType(sender, Button), aColor)

            With MyColorScheme
                Select Case True
                    ' File Colors
                    Case sender Is cmdGridLine
                        ' Grid line and difference preview colours are pens and are set with
                        ' SetPenColor; every other entry is a brush.
                        .SetPenColor(ACColorScheme.PenIndex.CellLines, aColor)
                        FileColorChange = True
                        lblGridLines.BackColor = aColor
                        lblGridLines.ForeColor = ACColorScheme.GenerateForeColor(aColor)

                    Case sender Is cmdMColFore
                        .SetBrushColor(ACColorScheme.BrushIndex.SingleHeaderFore, aColor)
                        FileColorChange = True
                        lblMColumn.ForeColor = aColor

                    Case sender Is cmdMColBack
                        .SetBrushColor(ACColorScheme.BrushIndex.SingleHeaderBack, aColor)
                        FileColorChange = True
                        lblMColumn.BackColor = aColor

                    Case sender Is cmdLUnchangedBack
                        .SetBrushColor(ACColorScheme.BrushIndex.Stn1UnchangedBack, aColor)
                        FileColorChange = True
                        lblLUnchanged.BackColor = aColor

                    Case sender Is cmdRUnchangedBack
                        .SetBrushColor(ACColorScheme.BrushIndex.Stn2UnchangedBack, aColor)
                        FileColorChange = True
                        lblRUnchanged.BackColor = aColor

                    Case sender Is cmdLUnchangedFore
                        .SetBrushColor(ACColorScheme.BrushIndex.Stn1UnchangedFore, aColor)
                        FileColorChange = True
                        lblLUnchanged.ForeColor = aColor

                    Case sender Is cmdRUnchangedFore
                        .SetBrushColor(ACColorScheme.BrushIndex.Stn2UnchangedFore, aColor)
                        FileColorChange = True
                        lblRUnchanged.ForeColor = aColor

                    Case sender Is cmdLChangedBack
                        .SetBrushColor(ACColorScheme.BrushIndex.Stn1ChangedBack, aColor)
                        FileColorChange = True
                        lblLChanged.BackColor = aColor

                    Case sender Is cmdRChangedBack
                        .SetBrushColor(ACColorScheme.BrushIndex.Stn2ChangedBack, aColor)
                        FileColorChange = True
                        lblRChanged.BackColor = aColor

                    Case sender Is cmdLChangedFore
                        .SetBrushColor(ACColorScheme.BrushIndex.Stn1ChangedFore, aColor)
                        FileColorChange = True
                        lblLChanged.ForeColor = aColor

                    Case sender Is cmdRChangedFore
                        .SetBrushColor(ACColorScheme.BrushIndex.Stn2ChangedFore, aColor)
                        FileColorChange = True
                        lblRChanged.ForeColor = aColor

                    Case sender Is cmdLOnlyColBack
                        .SetBrushColor(ACColorScheme.BrushIndex.Header1OnlyBack, aColor)
                        FileColorChange = True
                        lblLOnly.BackColor = aColor

                    Case sender Is cmdROnlyColBack
                        .SetBrushColor(ACColorScheme.BrushIndex.Header2OnlyBack, aColor)
                        FileColorChange = True
                        lblROnly.BackColor = aColor

                    Case sender Is cmdLOnlyColFore
                        .SetBrushColor(ACColorScheme.BrushIndex.Header1OnlyFore, aColor)
                        FileColorChange = True
                        lblLOnly.ForeColor = aColor

                    Case sender Is cmdROnlyColFore
                        .SetBrushColor(ACColorScheme.BrushIndex.Header2OnlyFore, aColor)
                        FileColorChange = True
                        lblROnly.ForeColor = aColor

                    Case sender Is cmdLNoExistBack
                        .SetBrushColor(ACColorScheme.BrushIndex.Stn1NotExistBack, aColor)
                        FileColorChange = True
                        lblNoLeft.BackColor = aColor
                        ' For back-only entries the label's text colour is recomputed from the new
                        ' back colour, the same way SetDialogColors does it.
                        lblNoLeft.ForeColor = ACColorScheme.GenerateForeColor(aColor)

                    Case sender Is cmdRNoExistBack
                        .SetBrushColor(ACColorScheme.BrushIndex.Stn2NotExistBack, aColor)
                        FileColorChange = True
                        lblNoRight.BackColor = aColor
                        lblNoRight.ForeColor = ACColorScheme.GenerateForeColor(aColor)

                    Case sender Is cmdRColBack
                        .SetBrushColor(ACColorScheme.BrushIndex.Header2Back, aColor)
                        FileColorChange = True
                        lblRColumn.BackColor = aColor

                    Case sender Is cmdRColFore
                        .SetBrushColor(ACColorScheme.BrushIndex.Header2Fore, aColor)
                        FileColorChange = True
                        lblRColumn.ForeColor = aColor

                    Case sender Is cmdLColBack
                        .SetBrushColor(ACColorScheme.BrushIndex.Header1Back, aColor)
                        FileColorChange = True
                        lblLColumn.BackColor = aColor

                    Case sender Is cmdLColFore
                        .SetBrushColor(ACColorScheme.BrushIndex.Header1Fore, aColor)
                        FileColorChange = True
                        lblLColumn.ForeColor = aColor

                    Case sender Is cmdCanvasBack
                        .SetBrushColor(ACColorScheme.BrushIndex.FileCanvasBack, aColor)
                        FileColorChange = True
                        lblCanvas.BackColor = aColor
                        lblCanvas.ForeColor = ACColorScheme.GenerateForeColor(aColor)

                    Case sender Is cmdDiffPreview
                        .SetPenColor(ACColorScheme.PenIndex.DifferencePreview, aColor)
                        FileColorChange = True
                        lblDiffPreview.BackColor = aColor
                        lblDiffPreview.ForeColor = ACColorScheme.GenerateForeColor(aColor)


                        ' Directory Colors
                    Case sender Is cmdFileSameBack
                        .SetBrushColor(ACColorScheme.BrushIndex.FilesSameBack, aColor)
                        DirColorChange = True
                        lblFileSame.BackColor = aColor

                    Case sender Is cmdFileSameFore
                        .SetBrushColor(ACColorScheme.BrushIndex.FilesSameFore, aColor)
                        DirColorChange = True
                        lblFileSame.ForeColor = aColor

                    Case sender Is cmdDiffLBack
                        .SetBrushColor(ACColorScheme.BrushIndex.Stn1DiffBack, aColor)
                        DirColorChange = True
                        lblFileDiffL.BackColor = aColor

                    Case sender Is cmdDiffLFore
                        .SetBrushColor(ACColorScheme.BrushIndex.Stn1DiffFore, aColor)
                        DirColorChange = True
                        lblFileDiffL.ForeColor = aColor

                    Case sender Is cmdDiffRBack
                        .SetBrushColor(ACColorScheme.BrushIndex.Stn2DiffBack, aColor)
                        DirColorChange = True
                        lblFileDiffR.BackColor = aColor

                    Case sender Is cmdDiffRFore
                        .SetBrushColor(ACColorScheme.BrushIndex.Stn2DiffFore, aColor)
                        DirColorChange = True
                        lblFileDiffR.ForeColor = aColor

                    Case sender Is cmdCantBack
                        .SetBrushColor(ACColorScheme.BrushIndex.CantCompareBack, aColor)
                        DirColorChange = True
                        lblCantDiff.BackColor = aColor

                    Case sender Is cmdCantFore
                        .SetBrushColor(ACColorScheme.BrushIndex.CantCompareFore, aColor)
                        DirColorChange = True
                        lblCantDiff.ForeColor = aColor

                    Case sender Is cmdNoFileBack
                        .SetBrushColor(ACColorScheme.BrushIndex.ADFileNotExistBack, aColor)
                        DirColorChange = True
                        lblFileNotExist.BackColor = aColor

                    Case sender Is cmdNoFileFore
                        .SetBrushColor(ACColorScheme.BrushIndex.ADFileNotExistFore, aColor)
                        DirColorChange = True
                        lblFileNotExist.ForeColor = aColor

                    Case sender Is cmdReadErrorBack
                        .SetBrushColor(ACColorScheme.BrushIndex.FileReadErrorBack, aColor)
                        DirColorChange = True
                        lblReadError.BackColor = aColor

                    Case sender Is cmdReadErrorFore
                        .SetBrushColor(ACColorScheme.BrushIndex.FileReadErrorFore, aColor)
                        DirColorChange = True
                        lblReadError.ForeColor = aColor

                    Case sender Is cmdDirCanvasBack
                        .SetBrushColor(ACColorScheme.BrushIndex.DirectoryCanvasBack, aColor)
                        DirColorChange = True
                        lblDirectoryBack.BackColor = aColor
                        lblDirectoryBack.ForeColor = ACColorScheme.GenerateForeColor(aColor)

                    ' Threshold colours are not written to the scheme here. They wait in
                    ' MyLTColor/MyGTColor for Add or Change, so the method returns before
                    ' RefreshSampleDisplay. SetThresholdButtonsEnabled then decides whether Change
                    ' becomes available now that the pending definition may differ.
                    Case sender Is cmdLTColor
                        MyLTColor = aColor
                        cmdLTColor.ForeColor = ACColorScheme.GenerateForeColor(aColor)
                        SetThresholdButtonsEnabled()
                        Exit Sub

                    Case sender Is cmdGTColor
                        MyGTColor = aColor
                        cmdGTColor.ForeColor = ACColorScheme.GenerateForeColor(aColor)
                        SetThresholdButtonsEnabled()
                        Exit Sub

                    ' Reached by a button that is listed in Handles but has no branch. It leaves
                    ' before the preview refresh.
                    Case Else
                        ' We got a button, but it wasn't handled!
                        MsgBox("Not Handled for " & CType(sender, Button).Name)
                        Exit Sub
                End Select
            End With
            ' Runs only after a scheme colour was written, with the dirty flag already set by the
            ' branch above.
            RefreshSampleDisplay()
        End If
    End Sub

    ''' <summary>
    ''' Hands each top-level control of the form to the recursive DisposeAllButtonImages.
    ''' </summary>
    Private Sub DisposeAllButtomImages()
        Dim aControl As Control
        For Each aControl In Me.Controls
            DisposeAllButtonImages(aControl)
        Next aControl
    End Sub


    ' Finds all the buttons on the form and frees the images
    Private Sub DisposeAllButtonImages(ByVal theControl As Control)
        Dim aControl As Control
        ' Recursion stops at buttons. Any other control is searched through its children, so
        ' buttons inside panels and tab pages are reached too.
        If TypeOf theControl Is Button Then
            DisposeButtonImage(CType(theControl, Button))
        Else
            For Each aControl In theControl.Controls
                DisposeAllButtonImages(aControl)
            Next aControl
        End If
    End Sub

    ''' <summary>
    ''' The reference is cleared before the bitmap is disposed, so the button never holds a disposed
    ''' image. The cast requires the background image to be a Bitmap, which holds for images set by
    ''' SetButtonColor.
    ''' </summary>
    Private Sub DisposeButtonImage(ByRef theButton As Button)
        Dim aBitmap As Bitmap
        If Not IsNothing(theButton.BackgroundImage) Then
            aBitmap = CType(theButton.BackgroundImage, Bitmap)
            theButton.BackgroundImage = Nothing
            aBitmap.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Commits through the scheme's ApplyColorChanges and drops the threshold undo history, so a
    ''' change can no longer be undone once it is applied. Save also calls this, with Nothing
    ''' arguments.
    ''' </summary>
    Private Sub cmdOK_Apply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click, cmdApply.Click
        MyNumericThresholdChangeLog.Clear()
        SetUndoEnabled()
        MyColorScheme.ApplyColorChanges(False)
        cmdApply.Enabled = False
    End Sub

    ''' <summary>
    ''' Runs after the constructor's refresh. The flags were cleared then, so on the file tab this
    ''' pass sends a colour update with every flag False.
    ''' </summary>
    Private Sub ACOptionsDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RefreshSampleDisplay()
    End Sub


    ''' <summary>
    ''' Restores only the visible tab's group and marks that group changed on the scheme, so Apply
    ''' turns on. Every label and swatch is then reloaded, and all preview flags are marked dirty so
    ''' the visible preview redraws in full. The numeric tab goes through RestoreNumericThresholds
    ''' so the restore is logged for undo.
    ''' </summary>
    Private Sub cmdRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRestore.Click
        Select Case Me.TabControl1.SelectedIndex
            Case 0 ' File Compare tab
                MyColorScheme.RestorePreviousColors(ACColorScheme.ColorOptions.File, True)
                MyColorScheme.FileColorChanged = True
            Case 1 ' Numeric Thresholds tab
                RestoreNumericThresholds(False)
                MyColorScheme.NumColorChanged = True
            Case 2 ' Directory Compare tab
                MyColorScheme.RestorePreviousColors(ACColorScheme.ColorOptions.Directory, True)
                MyColorScheme.DirColorChanged = True
        End Select

        EnableDisableApply()
        SetDialogColors()
        AllDirty(True)
        RefreshSampleDisplay()
    End Sub

    ''' <summary>
    ''' The restore tooltip follows the tab. Entering the numeric tab reloads the threshold list
    ''' with its first entry selected. Every tab switch marks all flags dirty, because the preview
    ''' that becomes visible missed the updates made while its tab was hidden.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Select Case Me.TabControl1.SelectedIndex
            Case 0 ' File Compare tab
                ToolTip1.SetToolTip(Me.cmdRestore, "Restore File Compare Colors to the original default values")
            Case 1 ' Numeric Thresholds tab
                ToolTip1.SetToolTip(Me.cmdRestore, "Restore the Numeric Thresholds to the original default values")
                ReInitializeNumericThresholds()
            Case 2 ' Directory Compare tab
                ToolTip1.SetToolTip(Me.cmdRestore, "Restore Directory Compare Colors to the original default values")
        End Select
        AllDirty(True)
        RefreshSampleDisplay()

    End Sub

    ''' <summary>
    ''' Rebuilds the list and selects the first threshold, which loads its values into the editing
    ''' controls. The scheme must hold at least one threshold, since index 0 is read.
    ''' </summary>
    Private Sub ReInitializeNumericThresholds()
        UpdateThresholdList(CType(MyColorScheme.NumericThresholds(0), NumericThreshold))
        SetUndoEnabled()

    End Sub

#End Region

#Region " Numeric Threshold Code "

    Private Sub lstNumTolThresholds_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) _
            Handles lstThresholds.SelectedIndexChanged

        ' SelectedIndex is -1 while the list is cleared or nothing is chosen; in that case the
        ' editing controls keep their current values.
        If lstThresholds.SelectedIndex >= 0 Then
            UpdateControlsForNumericThreshold(CType(lstThresholds.SelectedItem, NumericThreshold))
        End If
    End Sub


    ''' <summary>
    ''' Loads one threshold into the editing controls. Setting chkContinuous and numPercent raises
    ''' their change events, which already call SetThresholdButtonsEnabled. The final call runs with
    ''' every control updated, and it also covers the case where neither value changed and so no
    ''' event fired.
    ''' </summary>
    Private Sub UpdateControlsForNumericThreshold(aNT As NumericThreshold)
        MyLTColor = aNT.LTColor
        MyGTColor = aNT.GTColor
        SetButtonColor(cmdLTColor, MyLTColor)
        SetButtonColor(cmdGTColor, MyGTColor)
        cmdLTColor.ForeColor = ACColorScheme.GenerateForeColor(MyLTColor)
        cmdGTColor.ForeColor = ACColorScheme.GenerateForeColor(MyGTColor)
        chkContinuous.Checked = aNT.Continuous
        numPercent.Value = aNT.Percent
        SetThresholdButtonsEnabled()
    End Sub

    ''' <summary>
    ''' A continuous threshold uses a single colour, so the GT button is hidden and the LT button
    ''' relabelled. MyGTColor is kept either way.
    ''' </summary>
    Private Sub chkContinuous_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles chkContinuous.CheckedChanged
        If (chkContinuous.Checked) Then
            cmdGTColor.Visible = False
            cmdLTColor.Text = "Color"
        Else
            cmdGTColor.Visible = True
            cmdLTColor.Text = "<= Color"
        End If
        SetThresholdButtonsEnabled()
    End Sub

    ''' <summary>
    ''' Add, Change, Remove and Undo also call this directly, to update the buttons and the arrow
    ''' after the list changes even when the percent itself did not.
    ''' </summary>
    Private Sub numPercent_ValueChanged(sender As System.Object, e As System.EventArgs) _
    Handles numPercent.ValueChanged
        If Not Initialized Then Exit Sub  'Don't do this while initializing the form

        SetThresholdButtonsEnabled()
        ' Invalidate makes picCanvas_Paint redraw the arrow at the new percent.
        If Initialized Then picCanvas.Invalidate()
    End Sub

    ''' <summary>
    ''' Sets Add, Change and Remove from the percent in numPercent. If no threshold has that
    ''' percent, Add is offered for it and Change/Remove act on the list selection. If one does, Add
    ''' is off, Change is offered only when the pending definition differs, and Remove targets that
    ''' threshold. Remove needs more than two thresholds, so this button never takes the list below
    ''' two. Example: with thresholds 0, 25 and 100, 25 selected and 30 typed, the buttons show Add
    ''' 30%, Change 25% and Remove 25%.
    ''' </summary>
    Private Sub SetThresholdButtonsEnabled()
        Dim curNT As NumericThreshold = GetNumericThreshold(CType(numPercent.Value, Integer), False)
        If IsNothing(curNT) Then
            cmdAdd.Text = "Add  " & numPercent.Value.ToString() + "%"
            cmdAdd.Enabled = True
            curNT = GetSelectedThreshold()
            If IsNothing(curNT) Then
                cmdUpdate.Text = "Change"
                cmdUpdate.Enabled = False
                cmdRemove.Text = "Remove"
                cmdRemove.Enabled = False
            Else
                cmdUpdate.Text = "Change  " & curNT.Percent.ToString + "%"
                cmdUpdate.Enabled = True
                If lstThresholds.Items.Count > 2 Then
                    cmdRemove.Text = "Remove  " & curNT.Percent.ToString + "%"
                    cmdRemove.Enabled = True
                Else
                    cmdRemove.Text = "Remove"
                    cmdRemove.Enabled = False
                End If
            End If
        Else
            cmdAdd.Text = "Add"
            cmdAdd.Enabled = False
            If HasDifferentDefinition(curNT) Then
                cmdUpdate.Text = "Change  " & curNT.Percent.ToString + "%"
                cmdUpdate.Enabled = True
            Else
                cmdUpdate.Text = "Change"
                cmdUpdate.Enabled = False
            End If
            If lstThresholds.Items.Count > 2 Then
                cmdRemove.Text = "Remove  " & curNT.Percent.ToString + "%"
                cmdRemove.Enabled = True
            Else
                cmdRemove.Text = "Remove"
                cmdRemove.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Compares the editing controls with aNT field by field. Colours are compared through ToArgb,
    ''' so a named colour and the same value built from ARGB count as equal, which Color's own
    ''' equality would not. When called from SetThresholdButtonsEnabled the percent always matches,
    ''' because the threshold was found by that percent.
    ''' </summary>
    Private Function HasDifferentDefinition(aNT As NumericThreshold) As Boolean
        ' See is the selected NT has a different definition than specified on the right.

        If chkContinuous.Checked = aNT.Continuous Then
            If MyLTColor.ToArgb = aNT.LTColor.ToArgb Then
                If MyGTColor.ToArgb = aNT.GTColor.ToArgb Then
                    If numPercent.Value = aNT.Percent Then
                        Return False
                    End If
                End If
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Linear search for an exact percent. Canvas clicks use it to decide between selecting an
    ''' existing threshold and proposing a new one.
    ''' </summary>
    Private Function ThresholdExists(Value As Integer) As Boolean
        Dim aNT As NumericThreshold
        For Each aNT In MyColorScheme.NumericThresholds
            If aNT.Percent = Value Then Return True
        Next
        Return False
    End Function

    Private Function GetSelectedThreshold() As NumericThreshold
        Dim aThreshold As NumericThreshold = Nothing
        If lstThresholds.SelectedIndex >= 0 Then
            aThreshold = CType(lstThresholds.SelectedItem, NumericThreshold)
        End If
        Return aThreshold
    End Function

    ''' <summary>
    ''' Returns the first threshold whose percent equals Value. If none matches and IncludeSelection
    ''' is True, it returns the selected list item instead, which lets Change and Remove act on the
    ''' selected threshold when the typed percent matches none. It returns Nothing when nothing
    ''' matches and nothing is selected.
    ''' </summary>
    Private Function GetNumericThreshold(Value As Integer, Optional IncludeSelection As Boolean = True) As NumericThreshold
        Dim aNT As NumericThreshold
        For Each aNT In MyColorScheme.NumericThresholds
            If aNT.Percent = Value Then
                Return aNT
            End If
        Next
        If IncludeSelection Then
            Return GetSelectedThreshold()
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The selection is cleared first so that choosing the item already selected still raises
    ''' SelectedIndexChanged and reloads its values into the controls.
    ''' </summary>
    Private Sub SelectNumericThreshold(Value As Integer)
        Dim aNT As NumericThreshold
        For Each aNT In MyColorScheme.NumericThresholds
            If aNT.Percent = Value Then
                lstThresholds.SelectedItem = Nothing
                lstThresholds.SelectedItem = aNT
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Undo is enabled exactly when the stack holds an entry, which also keeps Pop in
    ''' UndoNumericThresholdChange from running on an empty stack.
    ''' </summary>
    Private Sub SetUndoEnabled()
        cmdUndo.Enabled = MyNumericThresholdChangeLog.Count > 0
    End Sub

    ''' <summary>
    ''' Builds the threshold from the pending controls, adds it and logs it. numPercent_ValueChanged
    ''' is called directly because the percent did not change, so no event would update the buttons
    ''' and the arrow.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        ' Create a new NumericThreshold object
        Dim aNT As New NumericThreshold(CType(numPercent.Value, Integer), MyLTColor, MyGTColor, chkContinuous.Checked)
        AddNumericThreshold(aNT, True)
        numPercent_ValueChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Marks the scheme's numeric colours changed, re-sorts the list and rebuilds it with aNT
    ''' selected. LogIt is False when undo re-adds a removed threshold, so the undo itself is not
    ''' recorded.
    ''' </summary>
    Private Sub AddNumericThreshold(aNT As NumericThreshold, LogIt As Boolean)
        MyColorScheme.NumericThresholds.Add(aNT)
        MyColorScheme.NumColorChanged = True
        ' The canvas code treats item 0 and the last item as the two ends of the scale, so the
        ' order must hold after every insert.
        MyColorScheme.NumericThresholds.Sort()      ' Sort the list
        UpdateThresholdList(aNT)
        If LogIt Then AddChangeLogEntry(aNT, NumericThresholdChangeLogEntry.UndoAction.Added)
    End Sub

    Private Sub cmdUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click
        UpdateNumericThreshold(CType(numPercent.Value, Integer))
        numPercent_ValueChanged(sender, e)
    End Sub

    ''' <summary>
    ''' If the typed percent matches no threshold, the selected one is edited and moves to the new
    ''' percent. The log entry is pushed before the edit and gets the new value as its Percent,
    ''' because undo later finds the threshold by that Percent and writes OrginalPercent and the
    ''' stored colours back. Example: with 25 selected and 30 typed, Change logs Percent 30, and
    ''' undo finds 30 and restores it.
    ''' </summary>
    Private Sub UpdateNumericThreshold(ByVal theValue As Integer)
        Dim aNT As NumericThreshold = GetNumericThreshold(theValue, True)
        AddChangeLogEntry(aNT, NumericThresholdChangeLogEntry.UndoAction.Changed, CType(numPercent.Value, Integer))
        aNT.Percent = CType(numPercent.Value, Integer)
        aNT.Continuous = chkContinuous.Checked
        aNT.LTColor = MyLTColor
        aNT.GTColor = MyGTColor
        MyColorScheme.NumColorChanged = True
        MyColorScheme.NumericThresholds.Sort()  ' Sort the list incase the Value changed.
        UpdateThresholdList(aNT)
    End Sub

    ''' <summary>
    ''' Undo of a Change: the lookup uses the entry's Percent, which is the value after the change,
    ''' and then the stored fields are copied back. This step is not logged.
    ''' </summary>
    Private Sub UpdateNumericThreshold(ByVal theNT As NumericThresholdChangeLogEntry)
        Dim aNT As NumericThreshold = GetNumericThreshold(theNT.Percent, True)
        aNT.Percent = theNT.OrginalPercent
        aNT.Continuous = theNT.Continuous
        aNT.LTColor = theNT.LTColor
        aNT.GTColor = theNT.GTColor
        MyColorScheme.NumericThresholds.Sort()  ' Sort the list incase the Value changed.
        UpdateThresholdList(aNT)
    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        RemoveNumericThreshold(CType(numPercent.Value, Integer), True)
        numPercent_ValueChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Removes the threshold at theValue, or the selected one when no percent matches, and rebuilds
    ''' the list with nothing selected. The removed threshold is logged so undo can build a new one
    ''' from the entry.
    ''' </summary>
    Private Sub RemoveNumericThreshold(ByVal theValue As Integer, LogIt As Boolean)
        Dim aNT As NumericThreshold = GetNumericThreshold(theValue, True)
        MyColorScheme.NumericThresholds.Remove(aNT)
        MyColorScheme.NumColorChanged = True
        UpdateThresholdList(Nothing)
        If LogIt Then AddChangeLogEntry(aNT, NumericThresholdChangeLogEntry.UndoAction.Removed)
    End Sub

    ''' <summary>
    ''' After the undo, the buttons and arrow are updated the same way as after Add.
    ''' </summary>
    Private Sub cmdUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUndo.Click
        UndoNumericThresholdChange()
        numPercent_ValueChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Pops the newest entry and applies its inverse: a removal is re-added, an addition is removed
    ''' by its percent, a change is reverted and a restore is rolled back from the saved copies.
    ''' None of these calls logs anything, so undoing only shrinks the stack.
    ''' </summary>
    Private Sub UndoNumericThresholdChange()
        Dim aNT As NumericThresholdChangeLogEntry = CType(MyNumericThresholdChangeLog.Pop(), NumericThresholdChangeLogEntry)
        Select Case aNT.Action
            Case NumericThresholdChangeLogEntry.UndoAction.Removed
                AddNumericThreshold(New NumericThreshold(aNT), False)
            Case NumericThresholdChangeLogEntry.UndoAction.Changed
                UpdateNumericThreshold(aNT)
            Case NumericThresholdChangeLogEntry.UndoAction.Added
                RemoveNumericThreshold(aNT.Percent, False)
            Case NumericThresholdChangeLogEntry.UndoAction.Restored
                RestoreNumericThresholds(True)
        End Select
        SetUndoEnabled()
    End Sub

    ''' <summary>
    ''' A Restored entry wipes the whole stack first and is pushed as an empty entry, so after a
    ''' restore the only step left to undo is the restore itself. For Changed, theNewPercent
    ''' replaces the entry's Percent; when it is omitted it defaults to 0.
    ''' </summary>
    Private Sub AddChangeLogEntry(theNT As NumericThreshold, theAction As NumericThresholdChangeLogEntry.UndoAction, Optional theNewPercent As Integer = Nothing)
        Dim aNTCL As NumericThresholdChangeLogEntry = Nothing
        If theAction = NumericThresholdChangeLogEntry.UndoAction.Restored Then
            MyNumericThresholdChangeLog.Clear()
            aNTCL = New NumericThresholdChangeLogEntry
        Else
            aNTCL = New NumericThresholdChangeLogEntry(theNT, theAction)
            If theAction = NumericThresholdChangeLogEntry.UndoAction.Changed Then
                aNTCL.Percent = theNewPercent
            End If
        End If
        MyNumericThresholdChangeLog.Push(aNTCL)
        SetUndoEnabled()
    End Sub

    ''' <summary>
    ''' Refills the list from the scheme in its sorted order and reselects theNT, which raises
    ''' SelectedIndexChanged and loads that threshold into the editing controls; Nothing leaves
    ''' nothing selected. FileColorChange is set so the visible file preview and the gradient are
    ''' redrawn with the new thresholds.
    ''' </summary>
    Private Sub UpdateThresholdList(theNT As NumericThreshold)
        Dim aNT As NumericThreshold
        lstThresholds.BeginUpdate()
        lstThresholds.Items.Clear()

        For Each aNT In MyColorScheme.NumericThresholds
            lstThresholds.Items.Add(aNT)
        Next aNT

        If Not IsNothing(theNT) Then lstThresholds.SelectedItem = theNT
        lstThresholds.EndUpdate()

        FileColorChange = True
        RefreshSampleDisplay()
    End Sub


    ''' <summary>
    ''' Places the arrow with the same geometry that CalculateValueForMouseDownPoint inverts. Below
    ''' the lowest threshold x is 10, above the highest it is width - 12, and otherwise it is 25
    ''' plus the distance from the lowest percent times scale, where scale is (width - 52) over the
    ''' percent span. Example: width 442, thresholds -100, 0 and 100, Value 50: scale is 390/200 =
    ''' 1.95, the first step adds CInt(100 * 1.95) = 195, the second adds CInt(50 * 1.95) = 98, so x
    ''' = 318.
    ''' </summary>
    Private Sub DrawCurrentValueArrows(ByRef g As Graphics, ByVal Value As Integer)
        ' A canvas with no width or height has nothing to draw on.
        If picCanvas.Width < 1 Then Exit Sub
        If picCanvas.Height < 1 Then Exit Sub

        Dim maxWidth As Integer
        Dim aNT As NumericThreshold
        Dim j As Integer
        Dim Points() As Integer = {10, picCanvas.Height - 30}
        Dim X1 As Integer = 0
        Dim LastNT As NumericThreshold
        Dim scale As Single
        Dim offset As Integer

        LastNT = CType(MyColorScheme.NumericThresholds(0), NumericThreshold)
        aNT = CType(MyColorScheme.NumericThresholds(MyColorScheme.NumericThresholds.Count - 1), NumericThreshold)
        If Value < LastNT.Percent Then
            X1 = 10
        ElseIf Value > aNT.Percent Then
            X1 = picCanvas.Width - 12
        Else
            ' Need to loop through all the possible values.

            X1 = 10
            maxWidth = picCanvas.Width - 42
            scale = CSng((maxWidth - X1) / (aNT.Percent - LastNT.Percent))
            X1 = 25
            ' Adds each whole gap between consecutive thresholds below Value, then the part of the
            ' gap that contains Value. Rounding at each step can drift a pixel away from a single
            ' direct multiplication.
            For j = 1 To MyColorScheme.NumericThresholds.Count - 1
                aNT = CType(MyColorScheme.NumericThresholds(j), NumericThreshold)
                If aNT.Percent < Value Then
                    offset = CInt(CSng(aNT.Percent - LastNT.Percent) * scale)
                    X1 += offset
                Else
                    offset = CInt(CSng(Value - LastNT.Percent) * scale)
                    X1 += offset
                    Exit For
                End If
                LastNT = aNT
            Next
        End If
        ACEnvironment.DrawThesholdArrows(g, X1, Points(0), Points(1), Pens.LightGreen, Brushes.LightGreen)
    End Sub
    ''' <summary>
    ''' With UndoRestore False, the current thresholds are copied as new NumericThreshold objects
    ''' into MyCancelRestoreNumericThresholds, a Restored entry is logged, and the scheme restores
    ''' its numeric thresholds. With True, new objects built from those saved ones replace the
    ''' scheme's list, and the saved list is left in place. Either way the list is reloaded with the
    ''' first threshold selected.
    ''' </summary>
    Private Sub RestoreNumericThresholds(ByVal UndoRestore As Boolean)
        Dim aNT As NumericThreshold
        If UndoRestore Then
            ' Undoing the restore!
            MyColorScheme.NumericThresholds.Clear()
            For Each aNT In MyCancelRestoreNumericThresholds
                MyColorScheme.NumericThresholds.Add(New NumericThreshold(aNT))
            Next aNT
        Else
            MyCancelRestoreNumericThresholds.Clear()
            For Each aNT In MyColorScheme.NumericThresholds
                MyCancelRestoreNumericThresholds.Add(New NumericThreshold(aNT))
            Next aNT
            AddChangeLogEntry(Nothing, NumericThresholdChangeLogEntry.UndoAction.Restored)
            MyColorScheme.RestorePreviousColors(ACColorScheme.ColorOptions.Number, True)
        End If
        ReInitializeNumericThresholds()
    End Sub

    Private Sub picCanvas_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
                       Handles picCanvas.MouseDown

        ' Recorded on press; picCanvas_Click reads it through UpdateForMouseDownPoint.
        MyMouseDownPt.X = e.X
        MyMouseDownPt.Y = e.Y
    End Sub

    Private Sub picCanvas_Click(sender As Object, e As System.EventArgs) Handles picCanvas.Click
        UpdateForMouseDownPoint()
    End Sub

    ''' <summary>
    ''' A click on an existing threshold's percent selects that threshold, which loads its
    ''' definition. Any other percent is proposed as a new continuous threshold whose colour is
    ''' sampled from the canvas under the click, ready for Add. Setting numPercent raises
    ''' ValueChanged, which updates the buttons and moves the arrow.
    ''' </summary>
    Private Sub UpdateForMouseDownPoint()
        Dim Value As Integer
        Value = CalculateValueForMouseDownPoint()

        If ThresholdExists(Value) Then
            SelectNumericThreshold(Value)
        Else
            numPercent.Value = Value
            ' Checking Continuous hides the GT button, so the sampled colour is the only one the
            ' proposed threshold uses.
            chkContinuous.Checked = True
            MyLTColor = GetColorForMouseDownPoint()
            SetButtonColor(cmdLTColor, MyLTColor)
        End If
    End Sub

    ''' <summary>
    ''' Inverse of the arrow placement. Left of x 25 gives -100, right of width - 40 gives 100, and
    ''' otherwise the result is the lowest percent plus (x - 25) / scale, rounded half up. Example:
    ''' width 442 with thresholds -100 to 100 (scale 1.95) and a click at x 318: 293 / 1.95 = 150.3,
    ''' plus 0.5 and floored gives 150, so the result is -100 + 150 = 50. A span under 1 percent
    ''' returns the current numPercent value, which avoids dividing by zero.
    ''' </summary>
    Private Function CalculateValueForMouseDownPoint() As Integer
        Dim Value As Integer = CType(numPercent.Value, Integer)
        Dim scale As Single
        Dim offset As Integer
        If MyMouseDownPt.X < 25 Then
            Value = -100
        ElseIf MyMouseDownPt.X > picCanvas.Width - 40 Then
            Value = 100
        Else
            Dim LastPct As Integer = 10
            Dim maxWidth As Integer = picCanvas.Width - 42
            Dim LastNT As NumericThreshold = CType(MyColorScheme.NumericThresholds(0), NumericThreshold)
            Dim aNT As NumericThreshold = CType(MyColorScheme.NumericThresholds(MyColorScheme.NumericThresholds.Count - 1), NumericThreshold)
            Dim PercentSpan As Integer = aNT.Percent - LastNT.Percent

            If PercentSpan < 1 Then
                Return Value
            End If
            scale = CSng((maxWidth - LastPct) / PercentSpan)
            offset = CInt(Math.Floor((MyMouseDownPt.X - 25) / scale + 0.5))
            Value = LastNT.Percent + offset
        End If
        Return Value
    End Function

    ''' <summary>
    ''' Near the left edge this returns the first threshold's LT colour and near the right edge the
    ''' last threshold's GT colour. Otherwise it reads the pixel at the click's x and half the
    ''' canvas height from the canvas background image, cast to Bitmap.
    ''' </summary>
    Private Function GetColorForMouseDownPoint() As Color
        Dim LTColor As Color = MyLTColor
        Dim L As Integer
        Dim T As Integer
        Dim MyBitmap As Bitmap

        L = MyMouseDownPt.X
        T = picCanvas.Height \ 2
        If MyMouseDownPt.X <= 25 Then
            LTColor = CType(MyColorScheme.NumericThresholds(0), NumericThreshold).LTColor
        ElseIf MyMouseDownPt.X >= picCanvas.Width - 40 Then
            LTColor = CType(MyColorScheme.NumericThresholds(MyColorScheme.NumericThresholds.Count - 1), NumericThreshold).GTColor
        Else
            MyBitmap = CType(picCanvas.BackgroundImage, Bitmap)
            LTColor = MyBitmap.GetPixel(L, T)
        End If
        Return LTColor
    End Function

    ''' <summary>
    ''' The arrow is drawn on every paint, on top of the background image, at numPercent's value, so
    ''' an Invalidate is enough to move it.
    ''' </summary>
    Private Sub picCanvas_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles picCanvas.Paint
        DrawCurrentValueArrows(e.Graphics, CType(numPercent.Value, Integer))
    End Sub

#End Region

#Region " Sample Display Toolbar Handler "


    ''' <summary>
    ''' The layout buttons act as a radio pair. The range buttons do too, and they also mark file
    ''' colours dirty and switch both file previews' numeric range type. Whatever was clicked, the
    ''' single-header box is usable only in combined layout, both previews get the current layout,
    ''' and FileViewChange routes the refresh through GlobalOptionsChanged_Handler. Only the preview
    ''' controls change here; ACEnvironment.GlobalOptions is read in InitializeView but never
    ''' written in this file.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        If e.Button Is Me.cmdCombined1 Then
            cmdCombined1.Pushed = True
            cmdSideXSide1.Pushed = False
        ElseIf e.Button Is cmdSideXSide1 Then
            cmdCombined1.Pushed = False
            cmdSideXSide1.Pushed = True
        ElseIf e.Button Is cmdNormalDiff1 OrElse e.Button Is cmdAmplifiedDiff1 Then
            Dim IsNormalRange As Boolean = e.Button Is cmdNormalDiff1
            cmdNormalDiff1.Pushed = IsNormalRange
            cmdAmplifiedDiff1.Pushed = Not IsNormalRange
            FileColorChange = True
            MyStnDisplay.SetNumericRangeType(CType(IIf(IsNormalRange, NumericRangeType.Standard, NumericRangeType.Amplified), NumericRangeType))
            MyRepDisplay.SetNumericRangeType(CType(IIf(IsNormalRange, NumericRangeType.Standard, NumericRangeType.Amplified), NumericRangeType))
        End If
        chkSingleHeader1.Enabled = cmdCombined1.Pushed
        MyStnDisplay.CombinedActive = cmdCombined1.Pushed
        MyRepDisplay.CombinedActive = cmdCombined1.Pushed

        FileViewChange = True
        RefreshSampleDisplay()
    End Sub

    ''' <summary>
    ''' Both file previews get the setting at once, but only the visible one is refreshed now. The
    ''' other picks it up when its tab is opened and AllDirty forces a view refresh.
    ''' </summary>
    Private Sub chkSingleHeader1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSingleHeader1.CheckedChanged
        MyStnDisplay.SingleHeader = chkSingleHeader1.Checked
        MyRepDisplay.SingleHeader = chkSingleHeader1.Checked
        FileViewChange = True
        RefreshSampleDisplay()
    End Sub

#End Region

#Region " ColorSchemeEditor Drop Down List Handler "

    ''' <summary>
    ''' Switching schemes first settles the old scheme's unsaved changes through the prompt. It then
    ''' makes the new scheme current, calls its ApplyColorChanges, repoints all three previews, and
    ''' drops the undo history, whose entries refer to the old scheme's thresholds. Reselecting the
    ''' current scheme does nothing.
    ''' </summary>
    Private Sub cboColorScheme_SelectedValueChanged(sender As System.Object, e As System.EventArgs) _
            Handles cboColorScheme.SelectedValueChanged

        If Not Initialized Then Exit Sub
        Dim newCS As ACColorScheme = CType(Me.cboColorScheme.SelectedItem, ACColorScheme)

        If newCS Is MyColorScheme Then Exit Sub

        ApplyOrCancelColorSchemeChanges()

        MyColorScheme = newCS
        MyColorScheme.ApplyColorChanges(False)
        Me.Text = MyColorScheme.FileName
        ' Set the Display Control Color Scheme
        MyStnDisplay.ColorScheme = MyColorScheme
        MyRepDisplay.ColorScheme = MyColorScheme
        MyDirDisplay.ColorScheme = MyColorScheme
        MyNumericThresholdChangeLog.Clear()
        ReInitializeNumericThresholds()
        SetDialogColors()
        RefreshSampleDisplay()
    End Sub

#End Region

#Region " Restore / OK / Cancel / Apply code "

    ''' <summary>
    ''' Reverts all three colour groups and clears the scheme's change flags, without a prompt.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        MyColorScheme.RestorePreviousColors(ACColorScheme.ColorOptions.All, False)
        MyColorScheme.ResetChanged()
    End Sub

    ''' <summary>
    ''' Prompts only when the scheme reports a file, directory or numeric change. Yes commits with
    ''' ApplyColorChanges. No reverts every group, clears the change flags and disables Apply. A
    ''' Nothing scheme is skipped.
    ''' </summary>
    Private Sub ApplyOrCancelColorSchemeChanges()
        If Not IsNothing(MyColorScheme) Then
            If MyColorScheme.FileColorChanged OrElse
                MyColorScheme.DirColorChanged OrElse
                MyColorScheme.NumColorChanged Then

                If MsgBox("Do you want to save the changes to " & MyColorScheme.Name & "?",
                      MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Applied SimCompare") = MsgBoxResult.Yes Then
                    MyColorScheme.ApplyColorChanges(False)
                Else
                    MyColorScheme.RestorePreviousColors(ACColorScheme.ColorOptions.All, False)
                    MyColorScheme.ResetChanged()
                    cmdApply.Enabled = False
                End If
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Every way of closing, including the window's close box, gets the same save-or-discard
    ''' prompt. The close itself is never cancelled here, because e.Cancel is not set.
    ''' </summary>
    Private Sub ACColorSchemeEditor_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ApplyOrCancelColorSchemeChanges()
    End Sub
End Class
