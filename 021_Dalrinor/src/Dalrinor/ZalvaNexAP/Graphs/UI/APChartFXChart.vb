' Wraps a ChartFX chart as an IChart that hides the gallery types it does not support, keeps a
' dirty flag, and holds a date view made of a start, a run length and a clock time. Toolbar, menu
' bar and context-menu visibility all pass through a read-only flag; the itsSettings hashtable
' holds the visibility saved before going read-only, the chart type captured before a gallery
' command, and the cached axis wrappers. A gallery change picked from the UI goes through
' OnInternalCommand, which records the old type, suppresses painting and queues a thread-pool
' item. That item marshals back to the UI thread, raises ChartTypeChanged if the type really
' changed, and then restores painting. Programmatic changes through ChartType or Gallery raise the
' same events directly.
Option Explicit On 
Option Strict On

#Region " Namespaces "
Imports SysaVo.ChartFX
Imports System.Windows.Forms
Imports System.Threading
Imports System.IO
#End Region

#Region "APChartFXChart class"

Namespace Dalrinor.ZalvaNexAP.Graphs.UI

    <System.ComponentModel.DesignTimeVisible(True), System.ComponentModel.ToolboxItem(True), System.ComponentModel.Description("ZalvaNex AP Chart.")> _
    Public Class APChartFXChart
        Inherits Chart
        Implements IChart

#Region " Class Data "

#Region " Enumerations "

        ''' <summary>
        ''' Sorts galleries by whether they have axes, for HasAxis and OnChartTypeChanged;
        ''' GetGalleryType returns NoCombination for any gallery not in its two lists.
        ''' </summary>
        Private Enum GalleryType
            HasAxis
            NoAxis
            NoCombination
        End Enum

        ''' <summary>
        ''' Keys into itsSettings: the first three hold saved Booleans, ChartType holds the type
        ''' captured before a gallery command, and AxisX and AxisY hold cached IAxis wrappers.
        ''' </summary>
        Private Enum Keys
            ToolBar
            MenuBar
            ContextMenus
            ChartType
            AxisX
            AxisY
        End Enum

#End Region

        '
        ' Class Data
        '----------------------------------------------------------------------------

        Dim itsReadOnlyFlag As Boolean
        ''' <summary>
        ''' Holds mixed value types under Keys entries, so each read casts to the type that was
        ''' stored for that key.
        ''' </summary>
        Dim itsSettings As Hashtable

        ''' <summary>
        ''' Date-view state; it is changed only inside SetDateView, so the run length stays positive
        ''' once it has been set.
        ''' </summary>
        Dim itsStartDate As DateTime
        Dim itsRunLength As Double
        Dim itsClockTime As Double

        '
        ' End Class Data
        '----------------------------------------------------------------------------
#End Region

#Region " Events "
        '
        ' Events
        '----------------------------------------------------------------------------
        Public Event DirtyChanged As EventHandler Implements IChart.DirtyChanged
        ''' <summary>
        ''' Raised by the ChartType setter and also, after a UI gallery command, by
        ''' OnCheckForChartTypeChange on the UI thread.
        ''' </summary>
        Public Event ChartTypeChanged As ChartTypeChangedEventHandler Implements IChart.ChartTypeChanged
        Public Event SupportXValuesChanged As EventHandler Implements IChart.SupportXValuesChanged
        Public Event HasAxisChanged As EventHandler Implements IChart.HasAxisChanged
        Public Event DateViewChanged As EventHandler Implements IChart.DateViewChanged
        ''' <summary>
        ''' Not part of IChart; raised only when the effective toolbar visibility actually flips.
        ''' </summary>
        Public Event ToolBarChanged As EventHandler
        '
        ' End Events
        '----------------------------------------------------------------------------

#End Region

#Region " Class Initialization "

        '
        ' Class Initialization
        '----------------------------------------------------------------------------

        Public Sub New()
            MyBase.New()
            InitializeComponent()
            ' Must exist before InitializeChart, which writes the initial visibility flags into
            ' it.
            itsSettings = New Hashtable
            InitializeChart()
            ' A positive run length first, so that Start and ClockTime can be set.
            SetDefaultDateRange()
        End Sub

        ''' <summary>
        ''' Renames two commands, strips the unsupported galleries, reshapes the toolbar and the
        ''' File menu, then seeds the saved visibility flags.
        ''' </summary>
        Private Sub InitializeChart()

            '
            ' Set-up the Command object.
            '--------------------------------
            Commands().Item(CInt(CommandID.DataPalette)).Text = "Palette"
            Commands().Item(CInt(CommandID.Properties)).Text = "Properties"
            ' EndCommand Object
            '
            '----------------------------------------

            '
            ' Set-up the Gallery Commands.
            '--------------------------------
            RemoveNonSupportedGalleryCommands()
            ' EndGallery Commands.
            '
            '----------------------------------------

            '
            ' Set-up the ToolBar Object
            '-----------------------------------
            ToolBarObj.RemoveAt(0, 1)
            ' Each RemoveAt runs against the toolbar as the previous call left it, so changing the
            ' order changes which items go.
            ToolBarObj.RemoveAt(5, 1)
            ToolBarObj.RemoveAt(14, 1)
            ' Sub-command slots are positional: after the inserts, slot 3's ID is copied into slot
            ' 5 and slot 6 gets the palette command, and only then is slot 1 removed, which shifts
            ' the later slots.
            With Commands(29477)
                .InsertSubCommands(1, 5)
                .SubCommandID(5) = .SubCommandID(3) 'Stacked
                .InsertSubCommands(1, 6)
                .SubCommandID(6) = CommandID.DataPalette
                .RemoveSubCommand(1)
            End With
            ' EndToolbarObj
            '
            '----------------------------------------

            '
            '	Set-up the menu object.
            '-------------------------------------------------------
            MenuBarObj.Commands(CInt(CommandID.File)).RemoveSubCommand(7)

            '
            '	Generic Chart
            '	Initialization
            '--------------------------------------------------------
            MyBase.ToolBar = True
            ' The settings hold booleans from the start so GetPSBoolean always finds one; turning
            ' ReadOnly on overwrites them with the current visibility.
            With itsSettings : .Item(Keys.ToolBar) = True
                .Item(Keys.MenuBar) = False
                .Item(Keys.ContextMenus) = True
            End With
            ' Deserialize puts this gap back when an import leaves it at 0.
            RightGap = 50

        End Sub

        ''' <summary>
        ''' Runs at construction and again after Import, so a loaded chart also lacks these five
        ''' galleries; the Gallery setter rejects the same five.
        ''' </summary>
        Private Sub RemoveNonSupportedGalleryCommands()
            'Remove the Gallery subcmds not supported.
            With Commands(CommandID.Gallery)
                For Each uCmd As CommandID In _
                New CommandID() { _
                CommandID.HiLowClose, CommandID.OpenHiLowClose, _
                CommandID.Contour, CommandID.Candlestick, _
                CommandID.Bubble}
                    ' A negative index means the gallery menu has no entry for this command, so
                    ' only the command itself is disabled.
                    Dim index As Integer = .FindSubCommandID(CInt(uCmd))
                    If index >= 0 Then .RemoveSubCommand(index)
                    ' Disabled even when no menu entry was found, so a toolbar button or menu
                    ' bound to the command stays inert.
                    Commands(CInt(uCmd)).Enabled = False
                Next uCmd
            End With
        End Sub

        ''' <summary>
        ''' Called after every chart type change and after Deserialize, so a pie always gets this
        ''' minimum percentage again, whether it was picked or loaded.
        ''' </summary>
        Private Sub AdjustSettingAccordingToChartType()
            If TypeOf (GalleryObj) Is SysaVo.ChartFX.GalleryObj.Pie Then
                With CType(GalleryObj, SysaVo.ChartFX.GalleryObj.Pie)
                    .MinPercentage = 15
                End With
            End If
        End Sub

        '
        ' End Class Initialization
        '----------------------------------------------------------------------------

#End Region

#Region " Properties "

        '
        ' Public Properties
        '--------------------------------------------------------------------

        <System.ComponentModel.Description("Indicates whether the control can respond to user interaction.")> _
        Public Property ControlsEnabled() As Boolean
            Get
                ' The getter reads only the Gallery command, while the setter writes every command
                ' on the toolbar.
                Return Commands(CInt(CommandID.Gallery)).Enabled
            End Get

            Set(ByVal Value As Boolean)
                ' Each toolbar item yields a command ID, which is then looked up in the toolbar's
                ' command collection to reach its Enabled flag.
                Dim command As Integer

                For controlIndex As Integer = 0 To ToolBarObj.Length - 1
                    command = ToolBarObj.Item(controlIndex)
                    ToolBarObj.Commands(command).Enabled = Value
                Next
                ' The ContextMenus setter also requires ControlsEnabled, so passing True takes
                ' effect only if the Gallery command ended up enabled.
                ContextMenus = Value
            End Set
        End Property

        <System.ComponentModel.Description("Controls whether the menubar is shown.")> _
        Public Shadows Property MenuBar() As Boolean
            Get
                Return MyBase.MenuBar
            End Get

            Set(ByVal Value As Boolean)
                ' A request to show the menu bar is ignored while read-only and is not remembered;
                ' ReadOnly restores it from itsSettings instead.
                MyBase.MenuBar = Value AndAlso Not itsReadOnlyFlag
            End Set
        End Property

        <System.ComponentModel.Description("Controls whether the toolbar is shown.")> _
        Public Shadows Property ToolBar() As Boolean
            Get
                Return MyBase.ToolBar
            End Get

            Set(ByVal Value As Boolean)
                ' The event compares the effective state before and after, so asking to show the
                ' toolbar while read-only with it already hidden raises nothing.
                Dim oldState As Boolean = MyBase.ToolBar
                MyBase.ToolBar = Value AndAlso Not itsReadOnlyFlag
                If oldState <> ToolBar Then
                    OnToolBarChanged(EventArgs.Empty)
                End If
            End Set
        End Property

        <System.ComponentModel.Description("Controls whether context menus are provided to use.")> _
        Public Shadows Property ContextMenus() As Boolean
            Get
                Return MyBase.ContextMenus
            End Get

            Set(ByVal Value As Boolean)
                ' Context menus stay off while read-only or while ControlsEnabled is False,
                ' whatever value is passed.
                MyBase.ContextMenus = Value AndAlso Not itsReadOnlyFlag AndAlso ControlsEnabled
            End Set
        End Property

        <System.ComponentModel.Description("Controls whether chart details can be changed through the interface.")> _
        Public Property [ReadOnly]() As Boolean
            Get
                Return itsReadOnlyFlag
            End Get

            Set(ByVal Value As Boolean)
                ' Example: with the toolbar shown and the menu hidden, setting True saves True and
                ' False, then hides all three; setting False later reads those saved values back
                ' and shows only the toolbar.
                If itsReadOnlyFlag <> Value Then
                    itsReadOnlyFlag = Value
                    If itsReadOnlyFlag Then
                        With itsSettings
                            .Item(Keys.ToolBar) = ToolBar
                            .Item(Keys.MenuBar) = MenuBar
                            .Item(Keys.ContextMenus) = ContextMenus
                        End With
                    End If

                    ' On entry to read-only, AndAlso short-circuits, so the stale saved values are
                    ' never read before the snapshot above replaces them.
                    ToolBar = Not itsReadOnlyFlag AndAlso GetPSBoolean(Keys.ToolBar)
                    MenuBar = Not itsReadOnlyFlag AndAlso GetPSBoolean(Keys.MenuBar)
                    ContextMenus = Not itsReadOnlyFlag AndAlso GetPSBoolean(Keys.ContextMenus)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Follows the current gallery through the shared overload below.
        ''' </summary>
        Public ReadOnly Property SupportXValues() As Boolean Implements IChart.SupportXValues
            Get
                Return SupportXValues(Gallery)
            End Get
        End Property

        ''' <summary>
        ''' NoCombination galleries such as Surface count as having an axis, because only NoAxis
        ''' returns False.
        ''' </summary>
        Public ReadOnly Property HasAxis() As Boolean Implements IChart.HasAxis
            Get
                Return GetGalleryType(Gallery) <> GalleryType.NoAxis
            End Get
        End Property

        ''' <summary>
        ''' Lists the galleries that accept X values; every other gallery falls through to False.
        ''' </summary>
        Public Shared ReadOnly Property SupportXValues(ByVal type As Gallery) As Boolean
            Get
                Select Case type
                    Case Gallery.Area : Return True
                    Case Gallery.Contour : Return True
                    Case Gallery.Curve : Return True
                    Case Gallery.CurveArea : Return True
                    Case Gallery.Lines : Return True
                    Case Gallery.Scatter : Return True
                    Case Gallery.Step : Return True
                    Case Gallery.Surface : Return True
                End Select

                Return False
            End Get
        End Property

        ''' <summary>
        ''' Converts by enum member name first; a ChartType with no same-named Gallery member makes
        ''' Enum.Parse throw.
        ''' </summary>
        Public Shared ReadOnly Property SupportXValues(ByVal type As ChartType) As Boolean
            Get
                Return SupportXValues(ChartTypeToGallery(type))
            End Get
        End Property

        ''' <summary>
        ''' Created on first access and cached in itsSettings, so callers always get the same
        ''' wrapper, which reads the chart's X axis live on each use.
        ''' </summary>
        Public ReadOnly Property AxisX() As IAxis _
        Implements IChart.AxisX
            Get
                If itsSettings.Contains(Keys.AxisX) Then
                    Return CType(itsSettings.Item(Keys.AxisX), IAxis)
                Else
                    Dim axis As IAxis = New ChartFXAxis(Me, True)
                    itsSettings.Item(Keys.AxisX) = axis
                    Return CType(itsSettings(Keys.AxisX), IAxis)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Same lazy caching as AxisX, for the Y axis.
        ''' </summary>
        Public ReadOnly Property AxisY() As IAxis _
        Implements IChart.AxisY
            Get
                If itsSettings.Contains(Keys.AxisY) Then
                    Return CType(itsSettings.Item(Keys.AxisY), IAxis)
                Else
                    Dim axis As IAxis = New ChartFXAxis(Me, False)
                    itsSettings.Item(Keys.AxisY) = axis
                    Return CType(itsSettings(Keys.AxisY), IAxis)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Derived from the base Gallery by name on each read, so no separate chart-type state can
        ''' drift.
        ''' </summary>
        Public Property ChartType() As ChartType _
        Implements IChart.ChartType
            Get
                Return GalleryToChartType(Gallery)
            End Get

            Set(ByVal Value As ChartType)
                Dim oldValue As ChartType = Me.ChartType
                If Value <> oldValue Then
                    ' Writes MyBase.Gallery directly, skipping the rejection check in the shadowed
                    ' Gallery setter, so a ChartType naming one of the five removed galleries is
                    ' applied.
                    MyBase.Gallery = ChartTypeToGallery(Value)
                    ' Dirty is set before the event, so ChartTypeChanged handlers already see the
                    ' chart as dirty.
                    Dirty = True
                    OnChartTypeChanged(New ChartTypeChangedEventArgs(oldValue, Value))
                End If
            End Set
        End Property

        Public Shadows Property Gallery() As Gallery
            Get
                Return MyBase.Gallery
            End Get
            Set(ByVal Value As Gallery)
                ' Rejects the same five galleries that RemoveNonSupportedGalleryCommands takes out
                ' of the UI.
                If Value = Gallery.HiLowClose _
                OrElse Value = Gallery.OpenHiLowClose _
                OrElse Value = Gallery.Contour _
                OrElse Value = Gallery.Candlestick _
                OrElse Value = Gallery.Bubble Then
                    Throw New ArgumentException("The chart's gallery cannot be HiLowClose, OpenHiLowClose, Contour, Bubble, or Candlestick.")
                End If

                ' Routed through ChartType so setting Gallery in code raises the same dirty and
                ' change events as setting ChartType.
                Me.ChartType = GalleryToChartType(Value)
            End Set
        End Property

        Public Property Title() As String Implements IChart.Title
            Get
                ' Reads and writes only the first title entry.
                Return Titles()(0).Text
            End Get

            Set(ByVal Value As String)
                ' Dirty only on an actual change, so assigning the same text raises no
                ' DirtyChanged.
                If Titles()(0).Text <> Value Then
                    Titles()(0).Text = Value
                    Dirty = True
                End If
            End Set
        End Property

        Public ReadOnly Property ValueLabels() As System.Collections.IList Implements IChart.ValueLabels
            Get
                ' The X-axis labels reached through the cached ChartFXAxis wrapper.
                Return AxisX.Labels
            End Get
        End Property

        Public ReadOnly Property SeriesLabels() As System.Collections.IList Implements IChart.SeriesLabels
            Get
                Return SerLeg
            End Get
        End Property

        Public Property DataSource() As Object Implements IChart.DataSource
            Get
                Return Me.DataSourceSettings.DataSource
            End Get
            Set(ByVal Value As Object)
                Me.DataSourceSettings.DataSource = Value
            End Set
        End Property

        ''' <summary>
        ''' This and the following shadowed flags set Dirty only when the value really changes, so
        ''' redundant assignments stay silent.
        ''' </summary>
        Public Shadows Property Chart3D() As Boolean
            Get
                Return MyBase.Chart3D
            End Get
            Set(ByVal Value As Boolean)
                If Value <> MyBase.Chart3D Then
                    MyBase.Chart3D = Value
                    Dirty = True
                End If
            End Set
        End Property

        Public Shadows Property SerLegBox() As Boolean
            Get
                Return MyBase.SerLegBox
            End Get
            Set(ByVal Value As Boolean)
                If Value <> MyBase.SerLegBox Then
                    MyBase.SerLegBox = Value
                    Dirty = True
                End If
            End Set
        End Property

        Public Shadows Property LegendBox() As Boolean
            Get
                Return MyBase.LegendBox
            End Get
            Set(ByVal Value As Boolean)
                If Value <> MyBase.LegendBox Then
                    MyBase.LegendBox = Value
                    Dirty = True
                End If
            End Set
        End Property

        Public Shadows Property Cluster() As Boolean
            Get
                Return MyBase.Cluster
            End Get
            Set(ByVal Value As Boolean)
                If Value <> MyBase.Cluster Then
                    MyBase.Cluster = Value
                    Dirty = True
                End If
            End Set
        End Property

        Public Shadows Property PointLabels() As Boolean
            Get
                Return MyBase.PointLabels
            End Get
            Set(ByVal Value As Boolean)
                If Value <> MyBase.PointLabels Then
                    MyBase.PointLabels = Value
                    Dirty = True
                End If
            End Set
        End Property

        Public Shadows Property SmoothFlags() As SmoothFlags
            Get
                Return MyBase.SmoothFlags
            End Get
            Set(ByVal Value As SmoothFlags)
                If Value <> MyBase.SmoothFlags Then
                    MyBase.SmoothFlags = Value
                    Dirty = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' DirtyChanged fires here only on a real transition; OnChangedByUser raises it without
        ''' changing the flag.
        ''' </summary>
        Public Shadows Property Dirty() As Boolean Implements IChart.Dirty
            Get
                Return MyBase.Dirty
            End Get
            Set(ByVal Value As Boolean)
                If MyBase.Dirty <> Value Then
                    MyBase.Dirty = Value
                    OnDirtyChanged(EventArgs.Empty)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Each date-view setter passes the other two current values to SetDateView, so validation
        ''' and DateViewChanged are handled in one place.
        ''' </summary>
        Public Property Start() As DateTime Implements IChart.Start
            Get
                Return itsStartDate
            End Get
            Set(ByVal Value As DateTime)
                SetDateView(Value, itsRunLength, itsClockTime)
            End Set
        End Property

        Public Property RunLength() As Double Implements IChart.RunLength
            Get
                Return itsRunLength
            End Get
            Set(ByVal Value As Double)
                ' A value of 0 or below throws from SetDateView and leaves all three fields
                ' unchanged.
                SetDateView(itsStartDate, Value, itsClockTime)
            End Set
        End Property

        Public Property ClockTime() As Double Implements IChart.ClockTime
            Get
                Return itsClockTime
            End Get
            Set(ByVal Value As Double)
                SetDateView(itsStartDate, itsRunLength, Value)
            End Set
        End Property

        '
        ' End Public Properties
        '--------------------------------------------------------------------
#End Region

#Region " Methods "

        '
        ' Public Methods
        '--------------------------------------------------------------------

        Public Shadows Sub BeginUpdate() Implements IChart.BeginUpdate
            MyBase.BeginUpdate()
        End Sub

        Public Shadows Sub EndUpdate() Implements IChart.EndUpdate
            MyBase.EndUpdate()
            ' Refreshes after ending the update, so batched changes are drawn right away.
            MyBase.Refresh()
        End Sub

        Public Sub Serialize(ByVal stream As Stream) Implements IChart.Serialize
            ' The mask is set before Export so that it applies to this export; Deserialize imports
            ' with the same format value.
            FileMask = CType(28287, FileMask)
            Export(CType(0, FileFormat), stream)

        End Sub

        Public Sub Deserialize(ByVal stream As Stream) Implements IChart.Deserialize
            ' The current visibility is captured before Import and re-applied afterwards through
            ' the shadowed setters, so the loaded data cannot override it and read-only still
            ' applies.
            Dim showMenu As Boolean = MenuBar
            Dim showToolbar As Boolean = ToolBar
            Dim showContext As Boolean = ContextMenus

            Import(CType(0, FileFormat), stream)
            RemoveNonSupportedGalleryCommands()
            ' A loaded chart with no right gap gets the same 50 that InitializeChart sets.
            If RightGap = 0 Then : RightGap = 50 : End If

            ToolBar = showToolbar
            MenuBar = showMenu
            ContextMenus = showContext
            AdjustSettingAccordingToChartType()

        End Sub

        Public Sub SetDateRange(ByVal start As DateTime, ByVal runLength As Double) Implements IChart.SetDateRange
            ' Keeps the current clock time, unlike calling SetDateView with its default of -1.
            SetDateView(start, runLength, itsClockTime)
        End Sub

        Public Sub SetDefaultDateRange() Implements IChart.SetDefaultDateRange
            ' Example: during any year this gives 1 January of that year, with run length 7 and
            ' clock time unchanged, which is 0 at construction.
            Dim firstOfTheYear As New DateTime(DateTime.Today.Year, 1, 1)
            SetDateRange(firstOfTheYear, 7)
        End Sub

        Public Sub SetDateView(ByVal start As DateTime, ByVal runLength As Double, Optional ByVal clockTime As Double = -1)
            ' Validation and the event happen only when some value differs, so repeating the
            ' current view is a no-op even when it would not pass the check.
            If itsStartDate <> start OrElse itsRunLength <> runLength OrElse _
            itsClockTime <> clockTime Then
                ' The check comes before any assignment, so a rejected call leaves the previous
                ' view whole.
                If runLength <= 0 Then Throw New ArgumentException("Run lengths must be greater than 0.")

                itsStartDate = start
                itsRunLength = runLength
                itsClockTime = clockTime

                OnDateViewChanged(EventArgs.Empty)
            End If
        End Sub

        '
        ' End Public Methods
        '--------------------------------------------------------------------
#End Region

#Region " Protected Methods "

        '
        ' Protected Methods
        '--------------------------------------------------------------------

        Protected Overrides Sub OnInternalCommand(ByVal e As CommandUIEventArgs)
            ' Captures the type before MyBase applies the command, blocks painting, and defers the
            ' comparison to a work item, because the base call below is what performs the gallery
            ' change.
            If IsGalleryCommand(e.ID) Then
                itsSettings.Item(Keys.ChartType) = ChartType
                Cursor = Cursors.WaitCursor
                AddHandler PrePaint, AddressOf OnKillPaintLoop
                ' On the pool thread InvokeRequired is True, so the callback re-enters through
                ' Invoke and does its comparison on the UI thread.
                ThreadPool.QueueUserWorkItem(New WaitCallback(AddressOf OnCheckForChartTypeChange))
            End If

            MyBase.OnInternalCommand(e)

        End Sub

        Protected Overrides Sub OnChangedByUser(ByVal e As ChangedByUserEventArgs)
            MyBase.OnChangedByUser(e)
            ' Every user change reports DirtyChanged, passing the user-change arguments as the
            ' event data, even if Dirty was already True.
            OnDirtyChanged(e)
        End Sub

        Protected Overrides Sub OnPrePaint(ByVal e As WHEventArgs)
            ' Example: Gallery is disabled but some toolbar command is still enabled; this paint
            ' is cancelled, the setter disables every command, and Refresh repaints. On that pass
            ' everything is disabled, so painting goes to the base.
            If ControlsEnabled = False AndAlso AreAllControlsDisabled() = False Then
                e.Handled = True
                ControlsEnabled = False
                Refresh()
            Else
                MyBase.OnPrePaint(e)
            End If
        End Sub

        Protected Sub OnDirtyChanged(ByVal e As EventArgs)
            RaiseEvent DirtyChanged(Me, e)
        End Sub

        ''' <summary>
        ''' Adjusts type-dependent settings before raising, so handlers see the adjusted chart; the
        ''' follow-on events fire only when their derived values differ.
        ''' </summary>
        Protected Sub OnChartTypeChanged(ByVal e As ChartTypeChangedEventArgs)
            AdjustSettingAccordingToChartType()
            RaiseEvent ChartTypeChanged(Me, e)
            If SupportXValues(e.OriginalValue) <> SupportXValues(e.NewValue) Then OnSupportXValuesChanged(EventArgs.Empty)
            Dim orig As GalleryType = GetGalleryType(e.OriginalValue)
            Dim type As GalleryType = GetGalleryType(e.NewValue)
            ' Example: Bar to Surface is HasAxis to NoCombination and raises nothing, while Bar to
            ' Pie crosses NoAxis and raises HasAxisChanged.
            If orig <> type AndAlso _
            (orig = GalleryType.NoAxis OrElse type = GalleryType.NoAxis) Then

                OnHasAxisChanged(EventArgs.Empty)
            End If
        End Sub

        Protected Sub OnSupportXValuesChanged(ByVal e As EventArgs)
            RaiseEvent SupportXValuesChanged(Me, e)
        End Sub

        Protected Sub OnHasAxisChanged(ByVal e As EventArgs)
            RaiseEvent HasAxisChanged(Me, e)
        End Sub

        Protected Sub OnDateViewChanged(ByVal e As EventArgs)
            RaiseEvent DateViewChanged(Me, e)
        End Sub

        Protected Overridable Sub OnToolBarChanged(ByVal e As EventArgs)
            RaiseEvent ToolBarChanged(Me, e)
        End Sub

        '
        ' End Protected Methods
        '--------------------------------------------------------------------
#End Region

#Region " Private Methods "

        '
        ' Private Methods
        '--------------------------------------------------------------------

        ' OnKillPaintLoop - Keeps from painting when changing charts.
        ' OnCheckForChartTypeChange - Fires the changed event.
        Private Sub OnKillPaintLoop(ByVal sender As Object, ByVal e As WHEventArgs)
            ' Marks each paint handled while the handler is attached, so the chart is not drawn
            ' midway through a gallery switch.
            e.Handled = True
        End Sub

        ''' <summary>
        ''' Runs first on a pool thread, then again through Invoke on the UI thread; only the
        ''' UI-thread pass reads the chart and itsSettings.
        ''' </summary>
        Private Sub OnCheckForChartTypeChange(ByVal state As Object)
            If Me.InvokeRequired = False Then
                Dim newType As ChartType = Me.ChartType
                ' This is the type that OnInternalCommand stored before the base command ran.
                Dim originalType As ChartType = CType((itsSettings.Item(Keys.ChartType)), ChartType)
                If newType <> originalType Then
                    OnChartTypeChanged(New ChartTypeChangedEventArgs(originalType, newType))
                End If
                ' Painting is restored and the cursor reset even if the type did not change, such
                ' as when the same gallery is picked again.
                RemoveHandler PrePaint, AddressOf OnKillPaintLoop
                MyBase.Refresh()
                Cursor = Cursors.Default
            Else
                Dim callback As New WaitCallback(AddressOf OnCheckForChartTypeChange)
                Invoke(callback, state)
            End If
        End Sub


        '
        ' End Private methods
        '--------------------------------------------------------------------

#End Region

#Region " Utility Methods "

        '
        ' Utility Methods
        '--------------------------------------------------------------------

        Private Function GetPSBoolean(ByVal key As APChartFXChart.Keys) As Boolean
            ' Casts whatever is stored under the key; only the three visibility keys hold
            ' Booleans.
            Return CType(itsSettings.Item(key), Boolean)
        End Function

        Private Function AsInteger(ByVal cmd As CommandID) As Integer
            Return CType(cmd, Integer)
        End Function

        ''' <summary>
        ''' True when cmd matches any of the twenty listed gallery IDs, including the five that are
        ''' disabled.
        ''' </summary>
        Private Function IsGalleryCommand(ByVal cmd As Integer) As Boolean
            If cmd <> AsInteger(CommandID.Area) _
                AndAlso cmd <> AsInteger(CommandID.Bar) _
                AndAlso cmd <> AsInteger(CommandID.Bubble) _
                AndAlso cmd <> AsInteger(CommandID.Candlestick) _
                AndAlso cmd <> AsInteger(CommandID.Contour) _
                AndAlso cmd <> AsInteger(CommandID.Cube) _
                AndAlso cmd <> AsInteger(CommandID.Curve) _
                AndAlso cmd <> AsInteger(CommandID.CurveArea) _
                AndAlso cmd <> AsInteger(CommandID.Doughnut) _
                AndAlso cmd <> AsInteger(CommandID.Gantt) _
                AndAlso cmd <> AsInteger(CommandID.HiLowClose) _
                AndAlso cmd <> AsInteger(CommandID.Lines) _
                AndAlso cmd <> AsInteger(CommandID.OpenHiLowClose) _
                AndAlso cmd <> AsInteger(CommandID.Pareto) _
                AndAlso cmd <> AsInteger(CommandID.Pie) _
                AndAlso cmd <> AsInteger(CommandID.Pyramid) _
                AndAlso cmd <> AsInteger(CommandID.Radar) _
                AndAlso cmd <> AsInteger(CommandID.Scatter) _
                AndAlso cmd <> AsInteger(CommandID.Step) _
                AndAlso cmd <> AsInteger(CommandID.Surface) _
            Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Galleries in the first list have axes, the four in the second do not, and everything
        ''' else, such as Surface or Gantt, is NoCombination.
        ''' </summary>
        Private Function GetGalleryType(ByVal type As Gallery) As APChartFXChart.GalleryType
            If type = Gallery.Area _
            OrElse type = Gallery.Bar _
            OrElse type = Gallery.Bubble _
            OrElse type = Gallery.Candlestick _
            OrElse type = Gallery.Cube _
            OrElse type = Gallery.Curve _
            OrElse type = Gallery.CurveArea _
            OrElse type = Gallery.HiLowClose _
            OrElse type = Gallery.Lines _
            OrElse type = Gallery.OpenHiLowClose _
            OrElse type = Gallery.Pareto _
            OrElse type = Gallery.Scatter _
            OrElse type = Gallery.Step Then

                Return GalleryType.HasAxis

            ElseIf type = Gallery.Doughnut _
            OrElse type = Gallery.Pie _
            OrElse type = Gallery.Pyramid _
            OrElse type = Gallery.Radar Then

                Return GalleryType.NoAxis
            Else
                Return GalleryType.NoCombination
            End If
        End Function

        ''' <summary>
        ''' Converts by name and then uses the Gallery overload above.
        ''' </summary>
        Private Function GetGalleryType(ByVal type As ChartType) As APChartFXChart.GalleryType
            Return GetGalleryType(ChartTypeToGallery(type))
        End Function

        Private Shared Function GalleryToChartType(ByVal type As Gallery) As ChartType
            ' Relies on ChartType and Gallery sharing member names; a name with no match makes
            ' Enum.Parse throw ArgumentException.
            Return CType([Enum].Parse(GetType(ChartType), type.ToString), ChartType)
        End Function

        Private Shared Function ChartTypeToGallery(ByVal type As ChartType) As Gallery
            Return CType([Enum].Parse(GetType(Gallery), type.ToString), Gallery)
        End Function

        ''' <summary>
        ''' True only when no toolbar command is enabled and context menus are off; the first
        ''' enabled command ends the scan.
        ''' </summary>
        Private Function AreAllControlsDisabled() As Boolean
            Dim retval As Boolean = True

            For loopCounter As Integer = 0 To ToolBarObj.Length - 1
                Dim cmd As Integer = ToolBarObj.Item(loopCounter)
                If ToolBarObj.Commands(cmd).Enabled Then
                    retval = False
                    Exit For
                End If
            Next
            If retval = True Then
                retval = Not ContextMenus
            End If
            Return retval

        End Function

        '
        ' End Utility Methods
        '--------------------------------------------------------------------

#End Region

#Region " Classes "
        ''' <summary>
        ''' Adapts one of the chart's two axes to IAxis; each member goes through the Axis property,
        ''' so it always acts on the chart's current axis object.
        ''' </summary>
        Private Class ChartFXAxis
            Implements IAxis

            Private itsChart As Chart
            Private itsAxisXFlag As Boolean

            Public Sub New(ByVal chart As Chart, ByVal axisX As Boolean)
                itsChart = chart
                itsAxisXFlag = axisX
            End Sub

            Public Property CustomSteps() As System.Collections.ICollection Implements IAxis.CustomSteps
                Get
                    Return Axis.CustomSteps
                End Get
                Set(ByVal Value As System.Collections.ICollection)
                    Axis.CustomSteps = Value
                End Set
            End Property

            Public ReadOnly Property Labels() As System.Collections.IList Implements IAxis.Labels
                Get
                    Return Axis.Label
                End Get
            End Property

            Public Property LabelValue() As Double Implements IAxis.LabelValue
                Get
                    Return Axis.LabelValue
                End Get
                Set(ByVal Value As Double)
                    Axis.LabelValue = Value
                End Set
            End Property

            Public Property Max() As Double Implements IAxis.Max
                Get
                    Return Axis.Max
                End Get
                Set(ByVal Value As Double)
                    Axis.Max = Value
                End Set
            End Property

            Public Property Min() As Double Implements IAxis.Min
                Get
                    Return Axis.Min
                End Get
                Set(ByVal Value As Double)
                    Axis.Min = Value
                End Set
            End Property

            Public Property [Step]() As Double Implements IAxis.Step
                Get
                    Return Axis.Step
                End Get
                Set(ByVal Value As Double)
                    Axis.Step = Value
                End Set
            End Property

            Public Property Title() As String Implements IAxis.Title
                Get
                    Return Axis.Title.Text
                End Get
                Set(ByVal Value As String)
                    Axis.Title.Text = Value
                End Set
            End Property

            Public Property FirstLabel() As Integer Implements IAxis.FirstLabel
                Get
                    Return Axis.FirstLabel
                End Get
                Set(ByVal Value As Integer)
                    Axis.FirstLabel = Value
                End Set
            End Property

            ''' <summary>
            ''' Chooses X or Y from the flag given at construction, reading the chart's axis on
            ''' every call.
            ''' </summary>
            Private ReadOnly Property Axis() As Axis
                Get
                    If itsAxisXFlag Then : Return itsChart.AxisX
                    Else : Return itsChart.AxisY
                    End If
                End Get
            End Property

            ''' <summary>
            ''' Clears the label list that Labels returns, which is the chart axis's own label
            ''' collection.
            ''' </summary>
            Public Sub ClearLabels() Implements IAxis.ClearLabels
                Labels.Clear()
            End Sub

        End Class

#End Region

    End Class 'APChartFXChart

End Namespace

#End Region
