''' <summary>
''' A form that shows a color key for a file comparison or a directory comparison by filling six
''' paired labels with back and fore colors from one color scheme. RefreshLegend is the single entry
''' point: it picks ShowFileCompare, ShowDirectoryCompare or ShowNothing, and each of these records
''' its mode in MyLegendType so a later RefreshOnly call can repaint the same mode with fresh
''' colors. The constructor subscribes to three shared events that all lead back to RefreshLegend.
''' RemoveEventHandlers detaches the same three, but nothing in the class calls it, so the owner has
''' to. The window position is kept in a shared field, so it carries over from one instance to the
''' next.
''' </summary>
Public Class ACLegend

#Region "Member Variables"

    Public Enum LegendType
        FileCompare
        DirectoryCompare
        ShowNothing
        RefreshOnly
    End Enum

    ''' <summary>
    ''' Starts as ShowNothing and only ever holds one of the three real modes, never RefreshOnly,
    ''' because RefreshOnly reads it to decide what to redraw.
    ''' </summary>
    Private MyLegendType As LegendType = LegendType.ShowNothing
    Private MyColorScheme As ZalvaNexAP.Applications.Compare.ACColorScheme = Nothing
    Private Const MyFixedWidth As Integer = 238
    ''' <summary>
    ''' Index 0 is the compact height used whenever the numeric gradient is hidden. Index 1 adds 100
    ''' pixels (244 against 144) to make room for lblNumGrad and picCanvas.
    ''' </summary>
    Private ReadOnly MyFixedHeights() As Integer = {144, 244}
    ''' <summary>
    ''' Shared, so the position outlives the form instance. Point.Empty means nothing has been saved
    ''' yet, and Load then leaves the default placement.
    ''' </summary>
    Private Shared MyLastLocation As Point = Point.Empty

#End Region

#Region "Constructor"

    ''' <summary>
    ''' The scheme must be stored before RefreshLegend runs, because the file and directory modes
    ''' read every color from it. The default ShowNothing reads no scheme colors. The handlers are
    ''' added only after the first draw.
    ''' </summary>
    Public Sub New(ByVal theColorScheme As ZalvaNexAP.Applications.Compare.ACColorScheme, Optional ByVal Type As LegendType = LegendType.ShowNothing)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ' set initial data:
        MyColorScheme = theColorScheme
        RefreshLegend(Type)

        ' set up handlers:
        ' Handler to be notified when a change is needed to the global options that may impact widgets on the form.
        AddHandler ZalvaNexAP.Applications.Compare.ACEnvironment.GlobalOptions.APOptionsChanged, AddressOf GlobalOptionsChanged_Handler
        AddHandler ZalvaNexAP.Applications.Compare.ACColorScheme.ColorSchemeChanged, AddressOf ColorSchemeChanged_Handler
        AddHandler ZalvaNexAP.Applications.Compare.ACColorScheme.ColorSchemeClosing, AddressOf ColorSchemeClosing_Handler
    End Sub

#End Region

#Region "UI Event Handlers"

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

#End Region

    Public Property ColorScheme() As ZalvaNexAP.Applications.Compare.ACColorScheme
        Get
            Return MyColorScheme
        End Get
        Set(ByVal Value As ZalvaNexAP.Applications.Compare.ACColorScheme)
            ' Assigning the same instance again skips the repaint. A new scheme repaints in the
            ' current mode through RefreshOnly rather than changing the mode.
            If Value Is MyColorScheme Then Exit Property
            MyColorScheme = Value
            RefreshLegend(LegendType.RefreshOnly)
        End Set
    End Property

    ''' <summary>
    ''' RefreshOnly redraws whichever mode is current. If the current mode is ShowNothing, the inner
    ''' Select matches nothing and the labels are left as they are. Case Else sends ShowNothing, and
    ''' any other value, to the blank layout.
    ''' </summary>
    Public Sub RefreshLegend(ByVal Type As LegendType)
        Select Case Type
            Case LegendType.RefreshOnly
                Select Case MyLegendType
                    Case LegendType.FileCompare
                        ShowFileCompare()
                    Case LegendType.DirectoryCompare
                        ShowDirectoryCompare()
                End Select
            Case LegendType.FileCompare
                ShowFileCompare()
            Case LegendType.DirectoryCompare
                ShowDirectoryCompare()
            Case Else
                ShowNothing()
        End Select
    End Sub

    Private Sub ShowFileCompare()
        MyLegendType = LegendType.FileCompare
        With MyColorScheme
            lblLeft1.BackColor = .GetBrushColor(ZalvaNexAP.Applications.Compare.ACColorScheme.BrushIndex.LeftUnchangedBrush)
            lblLeft1.ForeColor = .GetBrushColor(ZalvaNexAP.Applications.Compare.ACColorScheme.BrushIndex.LeftUnchangedTextBrush)
            lblLeft1.Text = "Left Unchanged"

            lblRight1.BackColor = .GetBrushColor(ZalvaNexAP.Applications.Compare.ACColorScheme.BrushIndex.RightUnchangedBrush)
            lblRight1.ForeColor = .GetBrushColor(ZalvaNexAP.Applications.Compare.ACColorScheme.BrushIndex.RightUnchangedTextBrush)
            lblRight1.Text = "Right Unchanged"

            lblLeft2.BackColor = .GetBrushColor(ZalvaNexAP.Applications.Compare.ACColorScheme.BrushIndex.LeftChangedBrush)
            lblLeft2.ForeColor = .GetBrushColor(ZalvaNexAP.Applications.Compare.ACColorScheme.BrushIndex.LeftChangedTextBrush)
            lblLeft2.Text = "Left Changed"

            lblRight2.BackColor = .GetBrushColor(ZalvaNexAP.Applications.Compare.ACColorScheme.BrushIndex.RightChangedBrush)
            lblRight2.ForeColor = .GetBrushColor(ZalvaNexAP.Applications.Compare.ACColorScheme.BrushIndex.RightChangedTextBrush)
            lblRight2.Text = "Right Changed"

            lblLeft3.BackColor = .GetBrushColor(ZalvaNexAP.Applications.Compare.ACColorScheme.BrushIndex.LeftMissingBrush)
            ' The missing-file brushes are not paired with text brushes here. The fore color is
            ' instead derived from the back color that was just assigned, so it must be set after
            ' BackColor.
            lblLeft3.ForeColor = ZalvaNexAP.Applications.Compare.ACColorScheme.GenerateForeColor(lblLeft3.BackColor)
            lblLeft3.Text = "Left Doesn't Exist"

            lblRight3.BackColor = .GetBrushColor(ZalvaNexAP.Applications.Compare.ACColorScheme.BrushIndex.RightMissingBrush)
            lblRight3.ForeColor = ZalvaNexAP.Applications.Compare.ACColorScheme.GenerateForeColor(lblRight3.BackColor)
            lblRight3.Text = "Right Doesn't Exist"

            ' The numeric option is read fresh on every refresh. Turning it on or off in the
            ' global options therefore shows or hides the gradient and resizes the form on the
            ' next GlobalOptionsChanged_Handler call. Only the file mode can ever show it.
            If ZalvaNexAP.Applications.Compare.ACEnvironment.GlobalOptions.UseNumericThresholds Then
                ZalvaNexAP.Applications.Compare.ACEnvironment.DrawNumericThresholdGradient(Me.picCanvas, MyColorScheme.NumericThresholds)
                lblNumGrad.Visible = True
                picCanvas.Visible = True
                Me.Size = New System.Drawing.Size(MyFixedWidth, MyFixedHeights(1))
            Else
                lblNumGrad.Visible = False
                picCanvas.Visible = False
                Me.Size = New System.Drawing.Size(MyFixedWidth, MyFixedHeights(0))
            End If
        End With

    End Sub

    Private Sub ShowDirectoryCompare()
        MyLegendType = LegendType.DirectoryCompare

        ' set the labels with the appropriate colors for a Directory compare
        With MyColorScheme
            lblLeft1.BackColor = .GetBrushColor(ZalvaNexAP.Applications.Compare.ACColorScheme.BrushIndex.LeftDirDifferentBrush)
            lblLeft1.ForeColor = .GetBrushColor(ZalvaNexAP.Applications.Compare.ACColorScheme.BrushIndex.LeftDirDifferentTextBrush)
            lblLeft1.Text = "Left Different"

            lblRight1.BackColor = .GetBrushColor(ZalvaNexAP.Applications.Compare.ACColorScheme.BrushIndex.RightDirDifferentBrush)
            lblRight1.ForeColor = .GetBrushColor(ZalvaNexAP.Applications.Compare.ACColorScheme.BrushIndex.RightDirDifferentTextBrush)
            lblRight1.Text = "Right Different"

            lblLeft2.BackColor = .GetBrushColor(ZalvaNexAP.Applications.Compare.ACColorScheme.BrushIndex.LeftUnProcessedBrush)
            lblLeft2.ForeColor = .GetBrushColor(ZalvaNexAP.Applications.Compare.ACColorScheme.BrushIndex.LeftUnProcessedTextBrush)
            lblLeft2.Text = "Can't Be Compared"

            lblRight2.BackColor = .GetBrushColor(ZalvaNexAP.Applications.Compare.ACColorScheme.BrushIndex.RightUnProcessedBrush)
            lblRight2.ForeColor = .GetBrushColor(ZalvaNexAP.Applications.Compare.ACColorScheme.BrushIndex.RightUnProcessedTextBrush)
            lblRight2.Text = "File Doesn't Exist"

            lblLeft3.BackColor = .GetBrushColor(ZalvaNexAP.Applications.Compare.ACColorScheme.BrushIndex.LeftDirIdenticalBrush)
            lblLeft3.ForeColor = .GetBrushColor(ZalvaNexAP.Applications.Compare.ACColorScheme.BrushIndex.LeftDirIdenticalTextBrush)
            lblLeft3.Text = "Files Identical"

            lblRight3.BackColor = .GetBrushColor(ZalvaNexAP.Applications.Compare.ACColorScheme.BrushIndex.RightNoComparisonBrush)
            lblRight3.ForeColor = .GetBrushColor(ZalvaNexAP.Applications.Compare.ACColorScheme.BrushIndex.RightNoComparisonTextBrush)
            lblRight3.Text = "Can't Read File"

            lblNumGrad.Visible = False
            picCanvas.Visible = False
            ' The directory mode never shows the gradient, so it always uses the compact height.
            Me.Size = New System.Drawing.Size(MyFixedWidth, MyFixedHeights(0))
        End With
    End Sub

    Private Sub ShowNothing()
        MyLegendType = LegendType.ShowNothing

        ' Blank labels take the form's own colors so they blend into the background. MyColorScheme
        ' is not touched here, so this mode works even when no scheme was given.
        lblLeft1.BackColor = BackColor
        lblLeft1.ForeColor = ForeColor
        lblLeft1.Text = ""

        lblRight1.BackColor = BackColor
        lblRight1.ForeColor = ForeColor
        lblRight1.Text = ""

        lblLeft2.BackColor = BackColor
        lblLeft2.ForeColor = ForeColor
        lblLeft2.Text = ""

        lblRight2.BackColor = BackColor
        lblRight2.ForeColor = ForeColor
        lblRight2.Text = ""

        lblLeft3.BackColor = BackColor
        lblLeft3.ForeColor = ForeColor
        lblLeft3.Text = ""

        lblRight3.BackColor = BackColor
        lblRight3.ForeColor = ForeColor
        lblRight3.Text = ""

        lblNumGrad.Visible = False
        picCanvas.Visible = False
        Me.Size = New System.Drawing.Size(MyFixedWidth, MyFixedHeights(0))
    End Sub

#Region "Cleanup"
    ''' <summary>
    ''' RemoveHandler works only with the same AddressOf targets used in the constructor. Until this
    ''' runs, the shared events keep calling this instance's handlers.
    ''' </summary>
    Public Sub RemoveEventHandlers()
        ' remove any handlers we've added
        RemoveHandler ZalvaNexAP.Applications.Compare.ACEnvironment.GlobalOptions.APOptionsChanged, AddressOf GlobalOptionsChanged_Handler
        RemoveHandler ZalvaNexAP.Applications.Compare.ACColorScheme.ColorSchemeChanged, AddressOf ColorSchemeChanged_Handler
        RemoveHandler ZalvaNexAP.Applications.Compare.ACColorScheme.ColorSchemeClosing, AddressOf ColorSchemeClosing_Handler
    End Sub
#End Region

#Region "Shared Event Handlers"
    ''' <summary>
    ''' Both flags are ignored, so any option change redraws the current mode. In the blank mode,
    ''' that redraw changes nothing.
    ''' </summary>
    Public Sub GlobalOptionsChanged_Handler(ByVal FontChanged As Boolean, ByVal FileViewChanged As Boolean)
        ' if the user changed our fonts, we need to redraw
        RefreshLegend(LegendType.RefreshOnly)
    End Sub

    ''' <summary>
    ''' The test compares references, so a change to another scheme with identical colors is
    ''' ignored. The three flags are not consulted: any change to our scheme repaints the whole
    ''' current mode.
    ''' </summary>
    Public Sub ColorSchemeChanged_Handler(ByVal theCS As ZalvaNexAP.Applications.Compare.ACColorScheme, ByVal FileColorChanged As Boolean, ByVal NumColorChanged As Boolean, ByVal DirColorChanged As Boolean)
        ' we only care if the changed color scheme is the one we're using
        If theCS Is MyColorScheme Then
            RefreshLegend(LegendType.RefreshOnly)
        End If
    End Sub

    ''' <summary>
    ''' The replacement is assigned through the ColorScheme property rather than the field, so the
    ''' setter repaints the labels in the current mode with the replacement's colors.
    ''' </summary>
    Public Sub ColorSchemeClosing_Handler(ByVal theClosingCS As ZalvaNexAP.Applications.Compare.ACColorScheme, ByVal theReplacementCS As ZalvaNexAP.Applications.Compare.ACColorScheme)
        ' check to see if this colorscheme is the one we're using
        If MyColorScheme Is theClosingCS Then
            ' the colorscheme we're using has been closed, so change our color scheme to the replacement
            ColorScheme = theReplacementCS
        End If
    End Sub

#End Region

    Private Sub ACLegend_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Restores the spot saved by the last instance that closed in the normal window state.
        If Not MyLastLocation.IsEmpty Then Me.DesktopLocation = MyLastLocation
    End Sub

    ''' <summary>
    ''' The position is saved only in the normal window state, so a minimized or maximized position
    ''' is never reused on the next load.
    ''' </summary>
    Private Sub ACLegend_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' save the position of the window for restore when it next loads.
        If Me.WindowState = FormWindowState.Normal Then MyLastLocation = Me.DesktopLocation
    End Sub

End Class
