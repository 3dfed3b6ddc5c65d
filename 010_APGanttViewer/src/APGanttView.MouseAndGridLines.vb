Imports ZalvaNexAP.Applications.Common
Imports ZalvaNexAP.Applications.Gantt

Partial Public Class APGanttView
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A view of the given entities from theStart to theEnd in theMode, painted with
    ''' theColorScheme. The nodes of theSelectedNodes (or Nothing) start selected in this view.
    ''' </summary>
    Public Sub New(ByVal theMainForm As APGanttMain, ByVal theEntities As ArrayList, ByVal theStart As Date, ByVal theEnd As Date, _
                   ByVal theMode As String, ByVal theColorScheme As APColorScheme, ByVal theSelectedNodes As ArrayList)
        InitializeComponent()

        myMainForm = theMainForm
        myGanttEnvironment = New APGanttEnvironment(APGanttConfig.GlobalGanttEnvironment)
        myEntityLists = New APGanttViewEntityList
        myGCList = New ArrayList
        myVisibleRectangles = New ArrayList
        myVisibleStartMarkers = New ArrayList
        myVisibleDueMarkers = New ArrayList
        myVisibleGridLines = New ArrayList
        mySelectedGanttNodes = New ArrayList
        myEntityNameRectangles = New Hashtable
        myDynamicLine = New Point(1) {}
        myColorScheme = theColorScheme
        myCurrentMode = theMode
        myPrintGantt = True

        ' The simulation range starts inverted, so the containers widen it to cover them all.
        myGanttSimStart = Date.MaxValue
        myGanttSimEnd = Date.MinValue
        setCurrentEntityLists(theEntities, True)
        myGanttStart = theStart
        myGanttEnd = theEnd
        If myGanttEnvironment.GridStartIsSimStart Then myGanttEnvironment.GridStartDate = myGanttSimStart
        lblStartDate.Text = myGanttSimStart.ToString(APConstants.APDateFormat)
        lblEndDate.Text = myGanttSimEnd.ToString(APConstants.APDateFormat)
        dtpGanttStart.Value = myGanttStart
        dtpGanttEnd.Value = myGanttEnd
        UpdateRequiredForDateChange = True
        myTrackPrevValue = TrackBar1.Value
        InitHGanttScroll()

        For Each aMode As Object In theMainForm.cboMode.Items
            cboMode.Items.Add(aMode)
        Next
        cboMode.SelectedItem = theMode
        For Each aCS As Object In theMainForm.cboColorScheme.Items
            cboColorScheme.Items.Add(aCS)
        Next
        cboColorScheme.SelectedItem = theColorScheme

        If Not IsNothing(theSelectedNodes) Then
            For Each aNode As APGanttNode In theSelectedNodes
                aNode.NodeSelect(Me)
                mySelectedGanttNodes.Add(aNode)
            Next
        End If
        SetViewMenuItemsEnabled(mySelectedGanttNodes.Count > 0)
        GenerateStartAndDueImages()
        GanttViewChanged = True
        EntityViewChanged = True

        AddHandler myMainForm.ColorSchemeChanged, AddressOf Me.ColorSchemeChangedHandler
        AddHandler myMainForm.ColorSchemeClosed, AddressOf Me.ColorSchemeClosedHandler
        AddHandler myMainForm.ModeHiLoChanged, AddressOf Me.ModeHiLoChangedHandler
        AddHandler ZalvaNexAP.Applications.Gantt.ColorScheme.OnColorSchemeIndexChanged, AddressOf OnColorSchemeIndexChanged_Handler
        AddHandler Me.Load, AddressOf APGanttView_Load
        AddHandler Me.Resize, AddressOf APGanttView_Resize
        AddHandler Me.KeyDown, AddressOf APGanttView_KeyDown
        AddHandler Me.KeyUp, AddressOf APGanttView_KeyUp
        AddHandler Me.Closing, AddressOf APGanttView_Closing
        AddHandler Me.Activated, AddressOf APGanttView_Activated
        myMainForm.AddGanttView(Me)
    End Sub

    ''' <summary>
    ''' With the left button down the selection box runs from the press point to the mouse. With
    ''' no button down the mouse position is kept as the next press point, the dynamic grid line
    ''' follows it, and the entity and node under it are shown.
    ''' </summary>
    Private Sub picGantt_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
            Handles picGantt.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            mySelRect = New Rectangle(Math.Min(myGanttStartPoint.X, e.X), Math.Min(myGanttStartPoint.Y, e.Y), _
                    Math.Abs(e.X - myGanttStartPoint.X), Math.Abs(e.Y - myGanttStartPoint.Y))
            picGantt.Invalidate()
            Return
        End If
        If e.Button <> Windows.Forms.MouseButtons.None Then Return
        myGanttStartPoint = e.Location

        Dim myTip As String = String.Empty
        For Each myGR As APGanttRectangle In myVisibleRectangles
            If myGR.Rect.Contains(e.Location) Then
                With myGR.GanttNode
                    myTip = .ToString & ": " & .SimStart.AddSeconds(.StartSeconds).ToString(APConstants.APDateFormat) & _
                            " - " & .SimStart.AddSeconds(.EndSeconds).ToString(APConstants.APDateFormat)
                End With
                Exit For
            End If
        Next
        If ToolTip1.GetToolTip(picGantt) <> myTip Then ToolTip1.SetToolTip(picGantt, myTip)

        If myGanttEnvironment.UseDynamicGridLine Then
            ' Paint draws the line and puts its time in the status bar.
            myDynamicLine(GrphItem.TOP) = New Point(e.X, myGanttEnvironment.GanttMargins(GrphItem.TOP))
            myDynamicLine(GrphItem.BOTTOM) = New Point(e.X, picGantt.Height - myGanttEnvironment.GanttMargins(GrphItem.BOTTOM))
            picGantt.Invalidate()
        Else
            ' The row under the mouse, counted as the draw methods lay the rows out.
            Dim myRow As Integer = (e.Y - myGanttEnvironment.GanttMargins(GrphItem.TOP) - 3) \ _
                    (myGanttEnvironment.GanttRecordHeight + myGanttEnvironment.GanttRecordDistance)
            Dim myRows As ArrayList = myEntityLists.DisplayLists(myEntityDrawIndex, DisplayCount)
            If e.Y >= myGanttEnvironment.GanttMargins(GrphItem.TOP) + 3 AndAlso myRow < myRows.Count Then
                UpdateStatusBar(CType(myRows(myRow), APGanttNodeList).Name & CStr(IIf(myTip = String.Empty, "", "   " & myTip)))
            Else
                UpdateStatusBar("")
            End If
        End If
    End Sub

    Private Sub picGantt_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles picGantt.MouseLeave
        ' The dynamic line and the status bar are cleared; a drag in progress keeps its box.
        myDynamicLine(GrphItem.TOP) = Point.Empty
        myDynamicLine(GrphItem.BOTTOM) = Point.Empty
        ToolTip1.SetToolTip(picGantt, "")
        UpdateStatusBar("")
        picGantt.Invalidate()
    End Sub

    ''' <summary>
    ''' The entity name under the mouse is the one the entity menu deletes, locks or unlocks; the
    ''' menu offers Unlock for a locked entity.
    ''' </summary>
    Private Sub picEntity_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
            Handles picEntity.MouseDown
        myEntityStartPoint = New PointF(e.X, e.Y)
        myEntityStartPointRecf = RectangleF.Empty
        For Each myRecF As RectangleF In myEntityNameRectangles.Keys
            If myRecF.Contains(myEntityStartPoint) Then
                myEntityStartPointRecf = myRecF
                Exit For
            End If
        Next
        Dim myLocked As Boolean = False
        For Each myList As APGanttNodeList In myEntityLists.LockedEntityLists
            If myList.Name = CStr(myEntityNameRectangles(myEntityStartPointRecf)) Then myLocked = True
        Next
        entMnuLockUnlock.Text = CStr(IIf(myLocked, "&Unlock", "&Lock"))
    End Sub

    ''' <summary>
    ''' Grid lines fall at the grid start plus whole steps of the grid spacing; the step is doubled
    ''' until no more than MaxGridLines fit in the view. Lines on midnight are major. Each line is
    ''' labelled with its date and time under the chart where the label fits.
    ''' </summary>
    Private Sub DrawGridLines(ByVal g As Graphics, ByVal theWidth As Integer)
        myVisibleGridLines.Clear()
        Dim myStep As Double = myGanttEnvironment.GridLineDistance
        If myStep <= 0 OrElse mySecondsPerPixel <= 0 OrElse theWidth <= 0 Then Return
        Dim mySpan As Double = myGanttEnd.Subtract(myGanttStart).TotalSeconds
        Do While myGanttEnvironment.MaxGridLines > 0 AndAlso mySpan / myStep > myGanttEnvironment.MaxGridLines
            myStep *= 2
        Loop
        Dim myIndex As Long = CLng(Math.Ceiling(myGanttStart.Subtract(myGanttEnvironment.GridStartDate).TotalSeconds / myStep))
        If myIndex < 0 Then myIndex = 0
        Dim myTop As Integer = myGanttEnvironment.GanttMargins(GrphItem.TOP)
        Dim myBottom As Integer = picGantt.Height - myGanttEnvironment.GanttMargins(GrphItem.BOTTOM)
        Dim myMinorPen As New Pen(ColorScheme.GanttColors(APGanttColors.MinorGrid))
        Dim myMajorPen As New Pen(ColorScheme.GanttColors(APGanttColors.MajorGrid))
        Dim myTextBrush As New SolidBrush(ColorScheme.GanttColors(APGanttColors.EntityText))
        Dim myLabelEnd As Single = Single.MinValue
        Dim myDate As Date = myGanttEnvironment.GridStartDate.AddSeconds(myIndex * myStep)
        Do While myDate <= myGanttEnd
            Dim myX As Integer = GetXPositionForSeconds(CLng(myDate.Subtract(myGanttStart).TotalSeconds))
            Dim myMajor As Boolean = (myDate.TimeOfDay = TimeSpan.Zero)
            g.DrawLine(CType(IIf(myMajor, myMajorPen, myMinorPen), Pen), myX, myTop, myX, myBottom)
            myVisibleGridLines.Add(New APGridLine(New Point(myX, myTop), New Point(myX, myBottom), myDate, myMajor))
            Dim myLabel As String = myDate.ToString("d", APConstants.APDateFormat) & vbCrLf & myDate.ToString("t", APConstants.APDateFormat)
            Dim mySize As SizeF = g.MeasureString(myLabel, APConstants.DEFAULT_FONT)
            Dim myLabelX As Single = Math.Max(0, Math.Min(myX - mySize.Width / 2, picGantt.ClientSize.Width - mySize.Width))
            If myLabelX > myLabelEnd Then
                g.DrawString(myLabel, APConstants.DEFAULT_FONT, myTextBrush, myLabelX, myBottom + 2)
                myLabelEnd = myLabelX + mySize.Width
            End If
            myIndex += 1
            myDate = myGanttEnvironment.GridStartDate.AddSeconds(myIndex * myStep)
        Loop
        myMinorPen.Dispose()
        myMajorPen.Dispose()
        myTextBrush.Dispose()
    End Sub

    ''' <summary>
    ''' The user grid lines that fall in the view, drawn over the bars.
    ''' </summary>
    Private Sub DrawFixedGridLines(ByVal g As Graphics)
        Dim myPen As New Pen(ColorScheme.GanttColors(APGanttColors.UserGrid))
        For Each myDate As Date In myGanttEnvironment.UserGridLines
            If myDate >= myGanttStart AndAlso myDate <= myGanttEnd Then
                Dim myX As Integer = GetXPositionForSeconds(CLng(myDate.Subtract(myGanttStart).TotalSeconds))
                g.DrawLine(myPen, myX, myGanttEnvironment.GanttMargins(GrphItem.TOP), myX, picGantt.Height - myGanttEnvironment.GanttMargins(GrphItem.BOTTOM))
            End If
        Next
        myPen.Dispose()
    End Sub

    ''' <summary>
    ''' Start and due markers are a record high and half as wide: the start marker points right,
    ''' the due marker points left.
    ''' </summary>
    Private Sub GenerateStartAndDueImages()
        Dim myHeight As Integer = Math.Max(myGanttEnvironment.GanttRecordHeight, 2)
        Dim myWidth As Integer = myHeight \ 2
        If Not IsNothing(myStartImage) Then myStartImage.Dispose()
        If Not IsNothing(myDueImage) Then myDueImage.Dispose()
        myStartImage = New Bitmap(myWidth, myHeight)
        myDueImage = New Bitmap(myWidth, myHeight)
        Dim myBrush As New SolidBrush(ColorScheme.GanttColors(APGanttColors.StartDueMarkers))
        Dim g As Graphics = Graphics.FromImage(myStartImage)
        g.FillPolygon(myBrush, New Point() {New Point(0, 0), New Point(myWidth, myHeight \ 2), New Point(0, myHeight)})
        g.Dispose()
        g = Graphics.FromImage(myDueImage)
        g.FillPolygon(myBrush, New Point() {New Point(myWidth, 0), New Point(0, myHeight \ 2), New Point(myWidth, myHeight)})
        g.Dispose()
        myBrush.Dispose()
    End Sub

End Class
