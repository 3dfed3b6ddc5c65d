Option Strict On
Option Explicit On 

#Region "Imported Namespaces"
Imports System.ComponentModel
Imports System.Threading
Imports System.Drawing.Printing
Imports SimGUISharedDefs

Imports ZalvaNexAP.Applications.Gantt
Imports ZalvaNexAP.Applications.Common
Imports ZalvaNexAP.Data
#End Region

Partial Public Class APGanttView
    Inherits System.Windows.Forms.Form

#Region "Public Properties"
    ''' <summary>
    ''' This returns the view's own list. Callers that change it change this view's containers.
    ''' </summary>
    Public ReadOnly Property GanttContainerList() As ArrayList
        Get
            Return myGCList
        End Get
    End Property

    Public Property ColorScheme() As APColorScheme
        Get
            Return myColorScheme
        End Get
        Set(ByVal Value As APColorScheme)
            myColorScheme = Value
        End Set
    End Property

    Private Property UpdateRequiredForDateChange() As Boolean
        Get
            Return myUpdateRequiredForDateChangeFlag
        End Get
        Set(ByVal Value As Boolean)
            myUpdateRequiredForDateChangeFlag = Value
        End Set
    End Property

    Public ReadOnly Property GanttEnvironment() As APGanttEnvironment
        Get
            Return myGanttEnvironment
        End Get
    End Property

    ''' <summary>
    ''' Like the other Changed flags, this is set before a Draw call to ask for that part to be
    ''' rebuilt.
    ''' </summary>
    Public Property EntityColorChanged() As Boolean
        Get
            Return myEntityColorChangedFlag
        End Get
        Set(ByVal Value As Boolean)
            myEntityColorChangedFlag = Value
        End Set
    End Property

    Public Property EntityViewChanged() As Boolean
        Get
            Return myEntityViewChangedFlag
        End Get
        Set(ByVal Value As Boolean)
            myEntityViewChangedFlag = Value
        End Set
    End Property

    Public Property GanttGridChanged() As Boolean
        Get
            Return myGanttGridChangedFlag
        End Get
        Set(ByVal Value As Boolean)
            myGanttGridChangedFlag = Value
        End Set
    End Property

    Public Property GanttViewChanged() As Boolean
        Get
            Return myGanttViewChangedFlag
        End Get
        Set(ByVal Value As Boolean)
            myGanttViewChangedFlag = Value
        End Set
    End Property

    Public Property GanttColorChanged() As Boolean
        Get
            Return myGanttColorChangedFlag
        End Get
        Set(ByVal Value As Boolean)
            myGanttColorChangedFlag = Value
        End Set
    End Property

    ''' <summary>
    ''' DisplayCount is the number of entity rows that fit in the Gantt picture, as computed by
    ''' CalculateRecordCount.
    ''' </summary>
    Public Property DisplayCount() As Integer
        Get
            Return myDisplayCount
        End Get
        Set(ByVal Value As Integer)
            myDisplayCount = Value
        End Set
    End Property

#End Region

#Region "Event Handlers"

    Public Sub ColorSchemeChangedHandler(ByVal theColorScheme As APColorScheme)
        'see if I care about this color scheme change or not
        If myColorScheme Is theColorScheme Then
            'we have a color scheme change, refresh local settings
            UpdateForColorSchemeChange()

            'update color legend
            If Not IsNothing(myColorLegend) Then
                myColorLegend.UpdateLegendColors(True)
            End If
        Else
            'one of the other defined color schemes changed
            'see if we need to add it to the combobox
            If Not cboColorScheme.Items.Contains(theColorScheme) Then
                cboColorScheme.Items.Add(theColorScheme)
            End If
        End If
    End Sub

    Public Sub ColorSchemeClosedHandler(ByVal theColorScheme As APColorScheme)
        'receives notification when a color scheme is closed
        cboColorScheme.Items.Remove(theColorScheme)

        ' When this view's own scheme closes, the first global scheme in the combobox is selected.
        ' That selection raises SelectedIndexChanged, which applies it. If no global scheme
        ' exists, myColorScheme keeps the closed scheme.
        If myColorScheme Is theColorScheme Then
            'need to change the color scheme for this window
            Dim myCS As APColorScheme
            For Each myCS In cboColorScheme.Items
                If myCS.IsGlobalColorScheme Then
                    cboColorScheme.SelectedItem = myCS
                    Exit For
                End If
            Next
        End If
    End Sub

    Public Sub ModeHiLoChangedHandler(ByVal theGC As APGanttContainer, ByVal theMode As APGanttMode)
        Dim myGC As APGanttContainer

        ' The mode is matched by name against the combobox text. The chart is redrawn only if the
        ' changed container belongs to this view.
        If theMode.Name = cboMode.Text Then
            For Each myGC In myGCList
                If myGC Is theGC Then
                    GanttColorChanged = True
                    DrawGanttImage()

                    'update color legend
                    If Not IsNothing(myColorLegend) Then
                        myColorLegend.UpdateLegendValues()
                    End If
                    Exit For
                End If
            Next
        End If
    End Sub
    Private Sub GanttPanel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles picGantt.MouseEnter
        'this still won't give focus to this form
        '.Focus doesn't seem to be working...
        If Not IsNothing(Form.ActiveForm) Then
            ' Focus is taken only when this form is already the active one, so hovering here does
            ' not take focus from other windows.
            If Me Is Form.ActiveForm Then
                Me.picGantt.Focus()
            End If
        End If
    End Sub

    Private Sub GanttPanel_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
            Handles picGantt.MouseWheel
        ' Each wheel event moves exactly one entity row, whatever the size of Delta.
        If Not Me.VScrollGantt.Visible Then Return

        'scroll the Gantt Panel AND the Entity Panel
        If e.Delta > 0 Then
            'scroll up
            If Me.VScrollGantt.Value > Me.VScrollGantt.Minimum Then
                Me.VScrollGantt.Value -= 1
            End If
        ElseIf e.Delta < 0 Then
            'scroll down
            If Me.VScrollGantt.Value < (Me.VScrollGantt.Maximum - _
                    (Me.VScrollGantt.LargeChange - 1)) Then
                Me.VScrollGantt.Value += 1
            End If
        End If
        Me.UpdateGanttViewForScroll()
    End Sub

    Private Sub UpdateGanttViewForScroll()
        ' myEntityDrawIndex is the first entity row drawn. Both panels are redrawn only when it
        ' actually changes, so the entity names and bars stay on the same rows.
        If Me.myEntityDrawIndex <> Me.VScrollGantt.Value Then
            Me.myEntityDrawIndex = Me.VScrollGantt.Value
            Me.GanttViewChanged = True
            Me.EntityViewChanged = True
            DrawEntityImage()
            Me.DrawGanttImage()
        End If
    End Sub

    Private Sub ScrollGanttPanel(ByVal theKey As Keys)
        'used for keyDown events, handles the ability to use
        'keyboard to Page Up, Page Down, Up, Down...

        'scroll the Gantt Panel AND the Entity Panel
        Dim myScrollCount As Integer = 0
        Dim myNewValue As Integer = 0

        If Not Me.VScrollGantt.Visible Then Return
        ' Keyboard scrolling only acts while the Gantt picture holds focus.
        If Not Me.picGantt.ContainsFocus Then Return

        ' Page keys move by one screenful of rows. For example, with value 5, DisplayCount 20,
        ' Maximum 40 and LargeChange 20, PageDown gives 25, which is clamped to 21.
        If theKey = Windows.Forms.Keys.PageDown Then
            myScrollCount = Me.DisplayCount
        ElseIf theKey = Windows.Forms.Keys.PageUp Then
            myScrollCount = Me.DisplayCount * -1
        ElseIf theKey = Windows.Forms.Keys.Down Then
            myScrollCount = 1
        ElseIf theKey = Windows.Forms.Keys.Up Then
            myScrollCount = -1
        Else
            'show no intent on doing any scroll
        End If

        If myScrollCount <> 0 Then
            'we have some scrollcount, figure out where to put the scroll bar
            myNewValue = Me.VScrollGantt.Value + myScrollCount
            If myNewValue < Me.VScrollGantt.Minimum Then
                myNewValue = Me.VScrollGantt.Minimum
            ElseIf myNewValue > (Me.VScrollGantt.Maximum - _
                        (Me.VScrollGantt.LargeChange - 1)) Then
                myNewValue = (Me.VScrollGantt.Maximum - _
                            (Me.VScrollGantt.LargeChange - 1))
            End If

            'set the new value so that we can detect that things changed
            'in UpdateGanttViewForScroll() which will handle the
            'actual drawing of the new things...
            Me.VScrollGantt.Value = myNewValue
            Me.UpdateGanttViewForScroll()
        End If
    End Sub

    Private Sub GanttPanel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
            Handles picGantt.MouseUp
        'performed on mouse up in gantt control, used for detecting a 
        'selection operation in the gantt chart control

        'reset the selected rectangle
        Me.mySelRect = Nothing

        ' DoubleClick fires before the second MouseUp. Skipping that MouseUp keeps the selection
        ' the double click just acted on.
        If Me.myDblClickIgnoreUpFlag Then
            'double click event triggered, don't need to do other stuff here
            Me.myDblClickIgnoreUpFlag = False
            Return
        End If

        If IsNothing(Me.myGanttStartPoint) Then
            'don't have a start point, never had a mouse down
            Return
        End If

        Dim myGN As APGanttNode
        Dim myGR As APGanttRectangle
        Dim myYHeight, myXWidth, myYStart, myXStart As Integer
        Dim myEndDate, myStartDate As DateTime
        Dim myXStartMin, myXStartMax, myXEndMin As Integer
        Dim myRectToCheck As Rectangle

        ' The modifier flags are copied, then cleared. After this mouse up, each one reads False
        ' until a new KeyDown sets it again.
        Dim myNoControlKey As Boolean = Me.myControlKey
        Dim myNoShiftKey As Boolean = Me.myShiftKey
        Dim myNoAltKey As Boolean = Me.myAltKey

        Me.myControlKey = False
        Me.myShiftKey = False
        Me.myAltKey = False

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The flag called myNoControlKey holds whether Control was down. With it set, a
            ' horizontal drag zooms to the dragged time span instead of selecting. A drag that
            ' ends at the starting X clears the start point and does nothing.
            If myNoControlKey Then
                'mouse up during a "Zoom" type operation
                If e.X > Me.myGanttStartPoint.X Then
                    myXStartMin = Me.myGanttStartPoint.X
                    myXStartMax = e.X
                ElseIf e.X < Me.myGanttStartPoint.X Then
                    myXStartMin = e.X
                    myXStartMax = Me.myGanttStartPoint.X
                Else
                    Me.myGanttStartPoint = New Point
                    Return
                End If

                'figure out start date
                myXEndMin = CType((myXStartMin - Me.myGanttEnvironment.GanttMargins(GrphItem.LEFT)) * _
                        Me.mySecondsPerPixel, Integer)
                myStartDate = Me.myGanttStart.AddSeconds(myXEndMin)

                'figure out end date
                myXEndMin = CType((myXStartMax - Me.myGanttEnvironment.GanttMargins(GrphItem.LEFT)) * _
                        Me.mySecondsPerPixel, Integer)
                myEndDate = Me.myGanttStart.AddSeconds(myXEndMin)

                Me.ZoomGanttPanelByDate(myStartDate, myEndDate, False)

                Return
            End If

            'figure out where to draw the rectangle
            If Me.myGanttStartPoint.X > e.X Then
                myXStart = e.X
                myXWidth = Me.myGanttStartPoint.X - e.X
            Else
                myXStart = Me.myGanttStartPoint.X
                myXWidth = e.X - Me.myGanttStartPoint.X
            End If

            If Me.myGanttStartPoint.Y > e.Y Then
                myYStart = e.Y
                myYHeight = Me.myGanttStartPoint.Y - e.Y
            Else
                myYStart = Me.myGanttStartPoint.Y
                myYHeight = e.Y - Me.myGanttStartPoint.Y
            End If

            '1st if we need to reset previously selected nodes
            If Not myNoShiftKey Then
                For Each myGN In Me.mySelectedGanttNodes
                    myGN.NodeUnSelect(Me)
                Next
                Me.mySelectedGanttNodes.Clear()
            End If

            ' A zero-size drag counts as a click. Every visible rectangle under the point is
            ' selected, so overlapping nodes are all picked.
            If myXWidth = 0 And myYHeight = 0 Then
                'user just clicked, select node were rect contains
                For Each myGR In Me.myVisibleRectangles
                    If myGR.Rect.Contains(Me.myGanttStartPoint) Then
                        ' A node already selected for this view is skipped, so
                        ' mySelectedGanttNodes holds each node only once.
                        If myGR.GanttNode.NodeSelected(Me) Then
                            'mais oui, maybe multiple gantt nodes at same location
                            Continue For
                        Else
                            'no, Gantt node is not selected, be sure to select it
                            myGR.GanttNode.NodeSelect(Me)
                            Me.mySelectedGanttNodes.Add(myGR.GanttNode)
                        End If
                    End If
                Next

            Else
                'see if a rectangle is drawn
                myRectToCheck = New Rectangle(myXStart, myYStart, myXWidth, myYHeight)

                'find nodes which are within selrect
                For Each myGR In Me.myVisibleRectangles
                    ' Any partial overlap with the dragged box selects the node. The node does not
                    ' have to lie fully inside it.
                    If myGR.Rect.IntersectsWith(myRectToCheck) Then
                        If myGR.GanttNode.NodeSelected(Me) Then
                            'mais oui, maybe the same gantt node is found under multiple entities
                            Continue For
                        Else
                            'no, Gantt node is not selected, be sure to select it
                            myGR.GanttNode.NodeSelect(Me)
                            Me.mySelectedGanttNodes.Add(myGR.GanttNode)
                        End If
                    End If
                Next

            End If

            'reset menu items based on selection
            Me.SetViewMenuItemsEnabled(Me.mySelectedGanttNodes.Count > 0)

            ' The details form opens only when the flag called myNoAltKey was set at mouse up.
            If myNoAltKey Then
                Me.ShowDetailsForm()
            End If

            ' The colour flag must be set before drawing so that the new selection state is
            ' painted.
            Me.GanttColorChanged = True
            Me.DrawGanttImage()
        End If
    End Sub

    Private Sub picEntity_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
            Handles picEntity.MouseMove
        'performed when mouse is over an entity name in the entity panel control

        Dim myMousePos As Point = Me.picEntity.PointToClient(Control.MousePosition)
        Dim myMouseLocation As New PointF(CType(myMousePos.X, Single), CType(myMousePos.Y, Single))
        Dim myRecF As RectangleF
        Dim myEntName As String

        'show the entity name under the mouse as a tooltip
        For Each myRecF In Me.myEntityNameRectangles.Keys

            ' The first rectangle containing the mouse wins. The tooltip is set only when its text
            ' differs.
            If myRecF.Contains(myMouseLocation) Then
                myEntName = CType(Me.myEntityNameRectangles.Item(myRecF), String)
                If Me.ToolTip1.GetToolTip(Me.picEntity) <> myEntName Then
                    Me.ToolTip1.SetToolTip(Me.picEntity, myEntName)
                End If
                Return
            End If
        Next
    End Sub

    Private Sub picEntity_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles picEntity.MouseLeave
        'performed when mouse leaves entity panel control

        'reset status bar though
        Me.UpdateStatusBar("")
        Me.ToolTip1.SetToolTip(Me.picEntity, "")
    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles TrackBar1.Scroll
        'user has resized via track bar

        If Me.TrackBar1.Value = Me.myTrackPrevValue Then Return
        ' The step passed on is the change in ticks divided by 20. Moving from tick 2 to tick 6
        ' passes 0.2, and moving back passes -0.2.
        Dim myValue As Double = CType(Me.TrackBar1.Value - Me.myTrackPrevValue, Double) / 20
        Me.ZoomGanttPanelByPercent(myValue)

        ' The previous value is stored after zooming so that the next scroll is measured from this
        ' position.
        Me.myTrackPrevValue = Me.TrackBar1.Value
    End Sub

    Private Sub APGanttView_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim myDrawThread As Thread
        'sets the initial gantt view up when called initially

        'Set some initial values for the environment
        Me.myGanttEnvironment.WinOverPanelHeight = Me.Height - Me.picGantt.Height

        'sets up initial size and width of form and panels
        Me.Size = APGanttConfig.DefaultGanttViewSize
        Me.picEntity.Width = Me.SetInitialEntityWidth()

        'Get the display count
        Me.DisplayCount = Me.myGanttEnvironment.CalculateRecordCount( _
                Me.picGantt.Height, Me.myGanttEnvironment.GanttMargins(0), _
                Me.myGanttEnvironment.GanttMargins(1))

        'do the actual drawing
        Me.UpdateStatusBar("Processing Gantt Data, Please Wait...")

        'Hilite related, if any
        If mySelectedGanttNodes.Count > 0 Then
            Me.HiLiteRelatedEntities()
        End If

        'draw the gantt chart based on current data in separate thread
        myDrawThread = New Thread(AddressOf Me.DrawGanttImageThread)
        myDrawThread.Name = "Draw Gantt Thread"
        myDrawThread.Start()

        ' This is set only after the draw thread starts. Until then, the resize and combobox
        ' handlers ignore their events.
        Me.myInitializedFlag = True
    End Sub


    Private Sub APGanttView_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        'performed when form resizes
        If Not Me.myInitializedFlag Then
            'we haven't completed an initialization
            Return
        End If

        ' Minimized and maximized sizes are never saved as the default size.
        If Me.WindowState = FormWindowState.Minimized Then Return
        If Me.WindowState = FormWindowState.Maximized Then Return

        'save the existing window size for future default
        'purposes as necessary
        APGanttConfig.DefaultGanttViewSize = Me.Size
    End Sub

    Private Sub tbGanttMain_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) _
            Handles tbGanttMain.ButtonClick

        If e.Button Is Me.cmdPrint Then
            'printing
            Me.PrintGanttChart()

        ElseIf e.Button Is Me.cmdGrid Then
            Me.ShowAPGanttOptionsDialog("tabGrid")

        ElseIf e.Button Is Me.cmdSize Then
            Me.ShowAPGanttOptionsDialog("tabSize")

        ElseIf e.Button Is Me.cmdLegend Then
            Me.ShowColorLegend()

        End If

    End Sub
    Private Sub dtpGanttStartEnd_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles dtpGanttStart.ValueChanged, dtpGanttEnd.ValueChanged
        'handles date/time value changes
        If Not Me.UpdateRequiredForDateChange Then
            'don't update
            Return
        End If

        'update the view...
        Me.ZoomGanttPanelByDate(dtpGanttStart.Value, dtpGanttEnd.Value, True)

    End Sub
    Private Sub picEntityAndGantt_Resize(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles picEntity.Resize, picGantt.Resize

        Dim myPB As PictureBox = CType(sender, PictureBox)

        If Me.WindowState = FormWindowState.Minimized Then Return
        If IsNothing(myPB.BackgroundImage) Then Return
        ' Nothing is redrawn when the picture already matches the size of its background image.
        If myPB.BackgroundImage.Height = myPB.Height AndAlso _
                myPB.BackgroundImage.Width = myPB.Width Then Return

        'compare the number of entities to be displayed with the total number
        'of entities loaded so that the draw index stays within the list

        If myPB Is Me.picEntity Then
            ' This pulls the draw index back so the last page is full. For example, with 30
            ' entities, DisplayCount 12 and index 25, the index becomes 18. With fewer entities
            ' than DisplayCount it becomes 0.
            If (myEntityDrawIndex > 0) Then

                If ((myEntityDrawIndex + DisplayCount) > myEntityLists.Count) Then

                    myEntityDrawIndex = myEntityLists.Count - DisplayCount
                    If (myEntityDrawIndex < 0) Then
                        myEntityDrawIndex = 0

                    End If
                End If
            End If

            'always on width change of entity panel
            Me.EntityViewChanged = True
            Me.DrawEntityImage()
        Else

            'the gantt pic was resized, size change is only an issue
            'for changes to the height
            If myGanttImage.Height <> picGantt.Height Then
                Me.DisplayCount = Me.myGanttEnvironment.CalculateRecordCount( _
                        Me.picGantt.Height, Me.myGanttEnvironment.GanttMargins(GrphItem.TOP), _
                        Me.myGanttEnvironment.GanttMargins(GrphItem.BOTTOM))

                'check the available space to draw the gantt chart
                'to guarantee all the elements can be drawn

                If myEntityDrawIndex > 0 Then

                    If (myEntityDrawIndex + DisplayCount) > myEntityLists.Count Then

                        myEntityDrawIndex = myEntityLists.Count - DisplayCount

                        If myEntityDrawIndex < 0 Then
                            myEntityDrawIndex = 0
                        End If

                    End If
                End If

                'resizing will affect the entity panel records displayed if
                'the height changed
                Me.EntityViewChanged = True
                Me.DrawEntityImage()

            End If

            Me.GanttViewChanged = True
            Me.DrawGanttImage()

        End If

    End Sub

    Private Sub APGanttView_KeyDown(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.KeyEventArgs)
        'mimic simdialog processing on key down
        If e.KeyCode = Keys.ControlKey Then
            Me.myControlKey = True

        ElseIf e.KeyCode = Keys.Menu Then
            ' Keys.Menu is the Alt key.
            Me.myAltKey = True

        ElseIf e.KeyCode = Keys.ShiftKey Then
            Me.myShiftKey = True

        Else
            'show ability to respond to page up, page down, up, and down arrow
            'key presses
            Me.ScrollGanttPanel(e.KeyCode)

        End If
    End Sub

    Private Sub APGanttView_KeyUp(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.KeyEventArgs)
        'mimic simdialog processing on key up
        If e.KeyCode = Keys.ControlKey Then
            Me.myControlKey = False

        ElseIf e.KeyCode = Keys.Menu Then
            Me.myAltKey = False

        ElseIf e.KeyCode = Keys.ShiftKey Then
            Me.myShiftKey = False

        End If
    End Sub

    Private Sub picGantt_Paint(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.PaintEventArgs) Handles picGantt.Paint
        'here we will paint selection rectangle.
        Dim myGrayPen As Pen

        If Me.mySelRect.Size.Height > 0 OrElse _
                Me.mySelRect.Size.Width > 0 Then
            ' A selection box with zero width or height is drawn as a line, because a drag can be
            ' purely horizontal or vertical.
            If Me.mySelRect.Height = 0 OrElse _
                    Me.mySelRect.Width = 0 Then
                e.Graphics.DrawLine(Pens.Black, Me.mySelRect.X, Me.mySelRect.Y, _
                        Me.mySelRect.X + Me.mySelRect.Width, _
                        Me.mySelRect.Y + Me.mySelRect.Height)
            Else
                e.Graphics.DrawRectangle(Pens.Black, Me.mySelRect)
            End If
        ElseIf Me.myGanttEnvironment.UseDynamicGridLine AndAlso _
                Me.myDynamicLine(GrphItem.TOP).X > 0 AndAlso _
                Me.myDynamicLine(GrphItem.TOP).Y > 0 Then
            'draw dynamic grid line
            myGrayPen = New Pen(Me.ColorScheme.GanttColors(Enums.GanttColorSchemeColors.GanttClr))
            If Me.myDynamicLine(GrphItem.TOP).X >= Me.myGanttEnvironment.GanttMargins(GrphItem.LEFT) Then
                e.Graphics.DrawLine(myGrayPen, Me.myDynamicLine(GrphItem.TOP), Me.myDynamicLine(GrphItem.BOTTOM))
                ' The status bar shows the time span covered by the pixel column under the line.
                ' For example, with X of 110, a margin of 50 and 30 s per pixel, it shows start +
                ' 1800 s to start + 1830 s.
                Me.UpdateStatusBar("Dynamic Grid Line: " & Me.myGanttStart.AddSeconds( _
                        (Me.myDynamicLine(GrphItem.TOP).X - Me.myGanttEnvironment.GanttMargins(GrphItem.LEFT)) * _
                        Me.mySecondsPerPixel).ToString(APConstants.APDateFormat) & " - " & _
                        Me.myGanttStart.AddSeconds((Me.myDynamicLine(GrphItem.TOP).X - _
                        Me.myGanttEnvironment.GanttMargins(GrphItem.LEFT)) * _
                        Me.mySecondsPerPixel + Me.mySecondsPerPixel).ToString(APConstants.APDateFormat))
            Else
                ' Left of the margin, the span of the first pixel column is shown.
                Me.UpdateStatusBar("Dynamic Grid Line: " & Me.myGanttStart.ToString(APConstants.APDateFormat) & " - " & _
                        Me.myGanttStart.AddSeconds(Me.mySecondsPerPixel).ToString(APConstants.APDateFormat))
            End If

            ' A new pen is created on each paint and disposed here, so no pen outlives the paint
            ' call.
            myGrayPen.Dispose()
        End If
    End Sub

    Private Sub APGanttView_Closing(ByVal sender As Object, _
        ByVal e As System.ComponentModel.CancelEventArgs)
        'Performs any closing functions before shutting down form
        Dim myGN As APGanttNode

        If Not IsNothing(Me.myColorLegend) Then
            'close any open windows
            Me.myColorLegend.Close()

        End If

        If Not IsNothing(Me.myDetailsForm) Then
            Me.myDetailsForm.Close()
        End If

        'reset transient selection properties on nodes
        For Each myGN In Me.mySelectedGanttNodes
            myGN.NodeUnSelect(Me)
        Next

        'remove handlers for global events
        RemoveHandler myMainForm.ColorSchemeChanged, AddressOf Me.ColorSchemeChangedHandler
        RemoveHandler myMainForm.ColorSchemeClosed, AddressOf Me.ColorSchemeClosedHandler
        RemoveHandler myMainForm.ModeHiLoChanged, AddressOf Me.ModeHiLoChangedHandler

        'remove me from the main form
        Me.myMainForm.RemoveGanttView(Me)
    End Sub


    Private Sub mnuExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuExport.Click
        'export the gantt chart to a different format
        Try
            Dim myFD As New SaveFileDialog
            Dim myFileName As String

            'initialize and perform save
            myFD.Title = "Export To"
            myFD.Filter = "Bitmap (*.bmp)|*.bmp|GIF (*.gif)|*.gif|JPEG (*.jpg)|*.jpg"
            myFD.FilterIndex = 1

            'on cancel (dr = DialogResult.Cancel) nothing to do
            If myFD.ShowDialog = DialogResult.OK Then
                'could be cancel as well, we only do below if ok pressed...
                myFileName = myFD.FileName

                ' A missing or different extension gets the chosen one added. The comparison is
                ' case-insensitive, so ".JPG" is kept as it is.
                Select Case myFD.FilterIndex
                    Case 1
                        'bitmap
                        'check file name extension first
                        If Not System.IO.Path.GetExtension(myFileName).ToLower = ".bmp" Then
                            myFileName &= ".bmp"
                        End If
                        Me.GenerateImageForOutput.Save(myFileName, Drawing.Imaging.ImageFormat.Bmp)

                    Case 2
                        'gif
                        'check file name extension first
                        If Not System.IO.Path.GetExtension(myFileName).ToLower = ".gif" Then
                            myFileName &= ".gif"
                        End If
                        Me.GenerateImageForOutput.Save(myFileName, Drawing.Imaging.ImageFormat.Gif)

                    Case 3
                        'jpg
                        'check file name extension first
                        If Not System.IO.Path.GetExtension(myFileName).ToLower = ".jpg" Then
                            myFileName &= ".jpg"
                        End If
                        Me.GenerateImageForOutput.Save(myFileName, Drawing.Imaging.ImageFormat.Jpeg)

                    Case Else
                        ' This exception is caught below and shown in the same error message box.
                        Throw New NotSupportedException("Unknown image format for """ & myFD.FileName & """.")

                End Select

            End If

        Catch myEx As Exception
            MsgBox("Error Occurred While Exporting Gantt Chart" & ControlChars.NewLine & _
                    myEx.Message, MsgBoxStyle.Critical, "Fabrikam SimGanttViewer")
        End Try
    End Sub

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuExit.Click
        'self explanatory
        Me.Close()
    End Sub


    Private Sub mnuLegend_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuLegend.Click
        Me.ShowColorLegend()
    End Sub

    Private Sub mnuOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuOptions.Click
        'Show the options dialog
        Me.ShowAPGanttOptionsDialog("")
    End Sub

    Private Sub AddUserGridLine_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuLeft.Click, mnuRight.Click, mnuBoth.Click, _
        mnuLeft1.Click, mnuRight1.Click, mnuBoth1.Click
        'handles addition of a user grid line on the view/entity/both side(s)

        Dim myLeft As Boolean = False
        Dim myRight As Boolean = False
        Dim myGanttNodeStart, myGanttNodeEnd As Long

        Dim myMI As MenuItem = CType(sender, MenuItem)

        ' Each side comes from two menus, with and without the 1 suffix. Any other sender adds
        ' lines on both sides.
        If myMI Is mnuLeft OrElse myMI Is mnuLeft1 Then
            myLeft = True
        ElseIf myMI Is mnuRight OrElse myMI Is mnuRight1 Then
            myRight = True
        Else
            myLeft = True : myRight = True
        End If

        'get the start and end date/times
        Me.GetStartEndForSelectedNodes(myGanttNodeStart, myGanttNodeEnd)

        'initiate each of the 3 cases based on the item chosen (l,r,b)
        If myLeft AndAlso Me.myGanttEnvironment.AddUserGridLine(Me.myGanttSimStart.AddSeconds(myGanttNodeStart)) Then
            'need to redraw images
            Me.GanttGridChanged = True
        End If

        If myRight AndAlso Me.myGanttEnvironment.AddUserGridLine(Me.myGanttSimStart.AddSeconds(myGanttNodeEnd)) Then
            'need to redraw images
            Me.GanttGridChanged = True
        End If

        If Me.GanttGridChanged Then
            Me.DrawGanttImage()
        End If
    End Sub

    Private Sub mnuScale_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuScale.Click, mnuScale1.Click
        'handles the scale to selected nodes click event
        Dim myStart, myEnd As Long

        'get the start and end date/times
        Me.GetStartEndForSelectedNodes(myStart, myEnd)
        ' This scales from the earliest selected node start to the latest selected node end.
        Me.ZoomGanttPanelByDate(Me.myGanttSimStart.AddSeconds(myStart), Me.myGanttSimStart.AddSeconds(myEnd), False)

        'scale event handled in scale with lowest gantt node start time....
        '...to highest gantt node end time

    End Sub

    Private Sub mnuDetails_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuDetails.Click, mnuDetails1.Click
        Me.ShowDetailsForm()
    End Sub

    Private Sub picGantt_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles picGantt.DoubleClick
        'handles the .DoubleClick event to show gantt details

        'set flag to indicate that following mouse_up event can be ignored
        Me.myDblClickIgnoreUpFlag = True
        Me.ShowDetailsForm()
    End Sub

    Private Sub mnuGanttRelated_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuGanttRelated.Click, mnuGanttRelated1.Click
        'create a new view based on related entities for selected nodes
        Dim myEnt As APEntity
        Dim myGV As APGanttView
        Dim myEntList As New ArrayList
        Dim myUID As Long
        Dim myGN As APGanttNode

        For Each myGN In Me.mySelectedGanttNodes
            ' Only nodes with a positive ID add entities. Contains keeps each entity once, even
            ' when it is shared by several nodes or related lists.
            If myGN.NodeSelected(Me) AndAlso myGN.ID > 0 Then
                'get main entity
                myEnt = myGN.GanttContainer.GetEntity(myGN.ID)
                If Not IsNothing(myEnt) AndAlso Not myEntList.Contains(myEnt) Then
                    myEntList.Add(myEnt)
                End If

                'get related entities
                For Each myUID In myGN.RelatedEntities
                    myEnt = myGN.GanttContainer.GetEntity(myUID)
                    If Not IsNothing(myEnt) AndAlso Not myEntList.Contains(myEnt) Then
                        myEntList.Add(myEnt)
                    End If
                Next
            End If
        Next

        If myEntList.Count > 0 Then
            ' The new view gets this view's date range, mode, colour scheme and selection.
            myGV = New APGanttView(Me.myMainForm, myEntList, Me.dtpGanttStart.Value, _
                    Me.dtpGanttEnd.Value, Me.cboMode.Text, Me.myColorScheme, Me.mySelectedGanttNodes)
            myGV.Show()
        ElseIf Me.mySelectedGanttNodes.Count > 0 Then
            MsgBox(APMessages.NoRelatedEntities, MsgBoxStyle.Information, "Fabrikam SimGanttViewer")
        End If

        Me.ResetKeyDownFlags()
    End Sub

    Private Sub mnuHiLiteRelated_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuHiLiteRelated.Click, mnuHiLiteRelated1.Click
        'hilite related entities on level below
        Me.HiLiteRelatedEntities()
        Me.GanttColorChanged = True
        Me.DrawGanttImage()
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles entMnuDelete.Click
        'delete from the list, then re-draw
        Dim myDeletedFlag As Boolean = False
        If Not IsNothing(Me.myEntityStartPointRecf) Then
            ' The entity is found by the name stored for the rectangle under the start point. The
            ' redraw runs only when Remove reports that it removed something.
            myDeletedFlag = Me.myEntityLists.Remove(CType(Me.myEntityNameRectangles(Me.myEntityStartPointRecf), String))

            If myDeletedFlag Then
                Me.CheckEntityListCount()
                Me.GanttViewChanged = True
                Me.EntityViewChanged = True

                DrawEntityImage()
                DrawGanttImage()
            End If
        End If
    End Sub

    Private Sub entMnuLockUnlock_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles entMnuLockUnlock.Click
        'lock unlock entities
        Dim myLockFlag As Boolean = False
        If Not IsNothing(Me.myEntityStartPointRecf) Then
            Dim myMI As MenuItem = CType(sender, MenuItem)
            ' Lock or unlock is chosen by the menu text, so the text must read exactly "&Lock" for
            ' locking.
            If myMI.Text = "&Lock" Then
                myLockFlag = Me.myEntityLists.Lock(CType(Me.myEntityNameRectangles(Me.myEntityStartPointRecf), String))
            Else
                myLockFlag = Me.myEntityLists.Unlock(CType(Me.myEntityNameRectangles(Me.myEntityStartPointRecf), String))
            End If

            If myLockFlag Then
                Me.GanttViewChanged = True
                Me.EntityViewChanged = True
                Me.DrawEntityImage()
                Me.DrawGanttImage()
            End If

        End If
    End Sub

    Private Sub mnuReorder_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles entMnuReorder.Click
        'allows user to reorder the list of displayed entities

        Dim myReorderDlg As New APReorderGantt(Me.myEntityLists)

        myReorderDlg.Location = Me.picGantt.PointToScreen(New Point(0, 0))

        If myReorderDlg.ShowDialog = DialogResult.OK Then
            'retrieve reordered list and use it
            myEntityLists = myReorderDlg.GetEntityList

            'move to top after reordering
            Me.myEntityDrawIndex = 0

            Me.GanttViewChanged = True
            Me.EntityViewChanged = True

            Me.DrawEntityImage()
            Me.DrawGanttImage()
        End If
        myReorderDlg.Dispose()
    End Sub

    Private Sub cboMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles cboMode.SelectedIndexChanged
        'handles selection change in mode
        If Me.myInitializedFlag Then
            Me.myCurrentMode = Me.cboMode.Text

            Me.GanttViewChanged = True
            Me.DrawGanttImage()

            'update color legend if its visible
            If Not IsNothing(Me.myColorLegend) Then
                Me.myColorLegend.UpdateLegendColors(True)
            End If
        End If
    End Sub

    Private Sub cboColorScheme_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles cboColorScheme.SelectedIndexChanged
        'handles selection change of the color scheme combobox
        If Me.myInitializedFlag Then
            'they are actually wanting to change the selected color scheme
            Me.myColorScheme = CType(cboColorScheme.SelectedItem, APColorScheme)

            Me.UpdateForColorSchemeChange()

            'update color legend if its visible
            If Not IsNothing(Me.myColorLegend) Then
                Me.myColorLegend.UpdateLegendColors(True)
            End If

        End If
    End Sub

    Private Sub mnuColorEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuColorEdit.Click
        'show the color scheme editor
        Me.myMainForm.ShowColorSchemeEditor(CType(Me.cboColorScheme.SelectedItem, APColorScheme))
    End Sub

    Private Sub mnuHiLo_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuHiLo.Click
        'allows user to edit hi/low values
        Me.myMainForm.ShowHiLoEditor()
    End Sub

    Private Sub picEntity_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles picEntity.MouseEnter
        'this still won't give focus to this form
        '.Focus doesn't seem to be working...
        If Not IsNothing(Form.ActiveForm) Then
            If Me Is Form.ActiveForm Then
                Me.picEntity.Focus()
            End If
        End If
    End Sub


    Private Sub cmdScaleMin_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles cmdScaleMin.Click
        'when user clicks on "scale min" button, reset to minimum 
        'zoom (which is the total sim period)
        If (Me.myGanttStart <> Me.myGanttSimStart) OrElse (Me.myGanttEnd <> Me.myGanttSimEnd) Then
            Me.TrackBar1.Value = Me.TrackBar1.Minimum
            Me.myTrackPrevValue = Me.TrackBar1.Value
            Me.ZoomGanttPanelByDate(Me.myGanttSimStart, Me.myGanttSimEnd, False)
        End If
    End Sub

    Private Sub APGanttView_Activated(ByVal sender As Object, ByVal e As System.EventArgs)
        'notifies main form that this is the active window.
        Me.myMainForm.GanttViewWindowActivated(Me)
    End Sub

    Private Sub cmdResetStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles cmdResetStart.Click
        ' Setting the picker raises ValueChanged, which zooms only if UpdateRequiredForDateChange
        ' is set. The same applies to the end picker.
        Me.dtpGanttStart.Value = Me.myGanttSimStart
    End Sub

    Private Sub cmdResetEnd_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles cmdResetEnd.Click
        Me.dtpGanttEnd.Value = Me.myGanttSimEnd
    End Sub

    Private Sub picEntityMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles picEntityMenu.Popup
        ' Reordering is offered only when there are at least two entities.
        Me.entMnuReorder.Enabled = (Me.myEntityLists.Count > 1)
    End Sub
#End Region


End Class
