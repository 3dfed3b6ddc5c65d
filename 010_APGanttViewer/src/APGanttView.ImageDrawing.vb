Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Imports System.Drawing.Font
Imports ZalvaNexAP.Applications.Common.APConstants
Imports ZalvaNexAP.Applications.Gantt

Partial Public Class APGanttView
    Inherits System.Windows.Forms.Form

    'Special delegate for setting the form thread.  Needed for cross threading access to form elements like the
    '   picturebox.image property
    Private Sub SetPictureBoxImage(ByRef newImage As Bitmap, ByRef forGantt As Boolean)
        'Does the calling thread have permissions to access this control
        If InvokeRequired Then
            ' BeginInvoke queues the call on the UI thread and returns at once, so the worker
            ' thread does not wait for the swap.
            Me.BeginInvoke(New SetPictureBoxImageDelegate(AddressOf SetPictureBoxImage), New Object() {newImage, forGantt})
        Else
            If forGantt Then
                Me.picGantt.BackgroundImage = newImage
                ' The new image is assigned before the old one is disposed, so the picture box
                ' never paints a disposed bitmap. From this call on, the form owns the bitmap and
                ' disposes it on the next swap, so callers must not dispose it themselves.
                If Not IsNothing(myGanttImage) Then myGanttImage.Dispose()
                myGanttImage = newImage
            Else
                Me.picEntity.BackgroundImage = newImage
                If Not IsNothing(myEntityImage) Then myEntityImage.Dispose()
                myEntityImage = newImage
            End If

        End If
    End Sub


    'Special delegate for getting the form thread.  Needed for cross threading access to form elements like the
    '   listbox .items
    Private Sub SetModeEnabled(ByVal EnabledFlag As Boolean)

        'Does the calling thread have permissions to access this control
        If cboMode.InvokeRequired Then

            ' Static locals in an instance method are kept per instance, so the delegate is built
            ' once and reused on every cross-thread call.
            Static modeDelegate As New SetModeEnabledDelegate(AddressOf SetModeEnabled)
            'Call BeginInvoke to pass the address of the delegate function to be called 
            Me.BeginInvoke(modeDelegate, _
                           New Object() {EnabledFlag})

        Else
            Me.cboMode.Enabled = EnabledFlag
            Me.cboColorScheme.Enabled = EnabledFlag
        End If
    End Sub

    'Special delegate for updating status bar.  Needed for cross threading access to form elements like the
    '   statusbar .text property
    Private Sub UpdateStatusBar(ByVal thetext As String)

        'Does the calling thread have permissions to access this control
        If statusGanttView.InvokeRequired Then

            Static statusDelegate As New UpdateStatusBarDelegate(AddressOf UpdateStatusBar)
            'Call BeginInvoke to pass the address of the delegate function to be called 
            statusGanttView.BeginInvoke(statusDelegate, _
                           New Object() {thetext})

        Else
            SBPanel1.Text = thetext
        End If
    End Sub

    ''' <summary>
    ''' This runs on a worker thread. The combo boxes are re-enabled only after both images have
    ''' been queued, so mode and colour cannot change mid-draw.
    ''' </summary>
    Private Sub DrawGanttImageThread()
        DrawGanttImage()
        DrawEntityImage()
        UpdateStatusBar("")
        SetModeEnabled(True)
    End Sub

    Private Sub DrawGanttImage()
        'Check that the dates we want to draw between are valid
        If Not ValidGanttStartAndEnd() Then
            ' The change flags are not cleared on this path, so a later call with valid dates
            ' still does a full redraw.
            DrawInErrorImage()
            Exit Sub
        Else
            ' The mode name "State" switches to colouring by node state instead of by a mode's
            ' entries.
            If myCurrentMode = "State" Then
                DrawGanttImageForStates()
            Else
                DrawGanttImageForMode()
            End If
        End If
        
    End Sub

    ''' <summary>
    ''' Draws the regular Gantt image.  Sort of like the original DrawGanttImage
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DrawGanttImageForMode()
        'Create a new bitmap with the same size as the gantt picture box
        'Declare a Graphics handle

        'we only want to do this if the view changed, the colors changed, or the grid changed
        If Not GanttViewChanged AndAlso Not GanttColorChanged AndAlso Not GanttGridChanged Then Exit Sub
        ' Bitmap rejects a zero or negative size. Exiting here also leaves the change flags set,
        ' so the next call retries the redraw.
        If Me.picGantt.Width < 1 Then Exit Sub
        If Me.picGantt.Height < 1 Then Exit Sub
        ' The drawable width excludes GanttMargins(2) and (3) plus 2 pixels. For example, width
        ' 800 with margins 40 and 10 gives 748.
        myDrawWidth = Me.picGantt.Width - (GanttEnvironment.GanttMargins(2) + GanttEnvironment.GanttMargins(3) + 2)
        Dim theimage As New Bitmap(Me.picGantt.Width, Me.picGantt.Height)
        Dim theGraphics As Graphics, theContainer As APGanttContainer

        Dim theMode As APGanttMode, theRect As Rectangle


        Dim thePen As New Pen(ColorScheme.GanttColors(8))

        Dim myrect As APGanttRectangle


        Dim newcolor As Color
        Dim currentBrush As LinearGradientBrush = Nothing
        Dim rowindex As Integer
        Dim displaylist As ArrayList, myentitylist As APGanttNodeList
        Dim stopLoop As Boolean, rowoffset As Integer
        Dim rectangleheight As Integer, rectangledistance As Integer
        Dim mynode As APGanttNode, leftmargin As Integer
        Dim maxhitflag As Boolean
        Dim pen2 As Pen
        Dim MinRectLengthForBar As Integer
        Dim endcolor As Color
        Dim currentColorTable As Hashtable = Nothing
        Dim drawSeparators As Boolean = myGanttEnvironment.SeparatorBars
        MinRectLengthForBar = myGanttEnvironment.MinRectLengthForBar

        If Me.GanttViewChanged Then
            'if the gantt view changed, then W need to redraw everything

            theGraphics = Graphics.FromImage(theimage)

            theGraphics.Clear(ColorScheme.GanttColors(1))

            'We need to redraw everything -- go through all the nodes and redraw the rectangles
            myGanttWidth = Me.myGanttEnd.Subtract(myGanttStart).TotalSeconds
            ' For example, a one-day span of 86400 seconds over 748 pixels gives about 115.5
            ' seconds per pixel.
            mySecondsPerPixel = myGanttWidth / myDrawWidth

            DrawGanttBackGround(theGraphics)
            rowindex = 0
            maxhitflag = False
            rectangleheight = myGanttEnvironment.GanttRecordHeight
            rectangledistance = myGanttEnvironment.GanttRecordDistance
            leftmargin = myGanttEnvironment.GanttMargins(0)

            displaylist = myEntityLists.DisplayLists(myEntityDrawIndex, DisplayCount)
            myVisibleRectangles.Clear()
            myVisibleStartMarkers.Clear()
            myVisibleDueMarkers.Clear()


            stopLoop = False

            Me.TotalBuild = 0

            For Each myentitylist In displaylist
                ' The flag is reset per row so that stopping early on one entity does not cut
                ' short the next.
                stopLoop = False
                theContainer = myentitylist.Entity.GanttContainer
                theMode = theContainer.GetMode(Me.myCurrentMode)

                ' Each row is stepped by bar height plus gap, below GanttMargins(0) plus 3. For
                ' example, height 12, gap 4 and margin 20 put row 2 at 2*16+20+3 = 55.
                rowoffset = rowindex * (rectangleheight + rectangledistance) + leftmargin + 3
                rowindex += 1
                If Not IsNothing(theMode) Then


                    If theMode.IsDiscrete Then
                        ' The colour table is only needed for discrete modes; continuous modes
                        ' compute each colour from the node's value instead.
                        currentColorTable = myColorScheme.GetGanttModeColors(theMode.Name).ColorTable
                    End If



                    For Each mynode In myentitylist
                        'For each node we will build a bounding rectangle based on the start and end dates for that node

                        If Me.BuildRectForNode(mynode, rowoffset, stopLoop) Then


                            ' This relies on BuildRectForNode appending the node's rectangle to
                            ' myVisibleRectangles whenever it returns True, so the last item is
                            ' this node's bar.
                            theRect = CType(myVisibleRectangles.Item(myVisibleRectangles.Count - 1), APGanttRectangle).Rect


                            If Not mynode.NodeSelected(Me) Then
                                If theMode.IsDiscrete Then
                                    ' The node's ModeEntry value for this mode is turned into a
                                    ' Long index into ModeEntries, and that entry as a string is
                                    ' the key into the discrete colour table.
                                    theGraphics.FillRectangle(CType(currentColorTable(CStr(theMode.ModeEntries(CLng(mynode.ModeEntry(theMode.Name))))), APDiscreteColor).Brush, theRect)
                                Else
                                    Using contBrush As New SolidBrush(APColorScheme.CreateContinuousColor(theMode, myColorScheme.GetGanttModeColors(theMode.Name), mynode.ModeEntry(theMode.Name)))
                                        theGraphics.FillRectangle(contBrush, theRect)
                                    End Using
                                End If
                            Else
                                If theMode.IsDiscrete Then
                                    newcolor = (CType(currentColorTable(CStr(theMode.ModeEntries(CLng(mynode.ModeEntry(theMode.Name))))), APDiscreteColor)).Color
                                Else
                                    newcolor = APColorScheme.CreateContinuousColor(theMode, myColorScheme.GetGanttModeColors(theMode.Name), mynode.ModeEntry(theMode.Name))
                                End If
                                ' R+G+B ranges from 0 to 765. Colours summing under 650 get a
                                ' white-to-colour gradient and brighter ones get colour-to-black,
                                ' so a selected bar always stands out. For example, (200,200,200)
                                ' sums to 600 and gets the white start, while (230,230,230) sums
                                ' to 690 and fades to black.
                                If CInt(newcolor.R) + newcolor.G + newcolor.B < 650 Then
                                    endcolor = Color.White
                                    newcolor = newcolor
                                Else
                                    endcolor = newcolor
                                    newcolor = Color.Black
                                End If
                                currentBrush = New LinearGradientBrush(theRect, endcolor, newcolor, LinearGradientMode.Vertical)
                                currentBrush.WrapMode = WrapMode.TileFlipX
                                theGraphics.FillRectangle(currentBrush, theRect)
                                currentBrush.Dispose()

                            End If
                            ' The separator is drawn only on the left edge of bars wider than
                            ' MinRectLengthForBar, so narrow bars are not covered by the line.
                            If drawSeparators AndAlso theRect.Width > MinRectLengthForBar Then theGraphics.DrawLine(thePen, theRect.X, theRect.Y, theRect.X, theRect.Y + theRect.Height - 1)


                        ElseIf stopLoop Then
                            'if stopLoop is set we are past the gantt, but not to the end of the list so break out and go to next record
                            Exit For
                        End If
                    Next
                    'Draw the Start and due markers for this node
                    If myGanttEnvironment.ShowStartDueMarkers Then
                        ' Entities with a negative Due get no start or due markers.
                        If myentitylist.Entity.Due >= 0 Then
                            DrawStartDueMarkers(myentitylist.Entity, theGraphics, rowoffset)
                        End If
                    End If

                End If

            Next
            If myEntityLists.Count > Me.DisplayCount Then
                maxhitflag = True

            End If


            InitVGanttScroll()

        Else
            'this means the grid changed,a or the color changed, otherwise
            'we would not have gotten here
            'we just need to redraw the existing ones

            theGraphics = Graphics.FromImage(theimage)
            theGraphics.Clear(ColorScheme.GanttColors(1))
            DrawGanttBackGround(theGraphics)


            ' On a grid or colour change, the cached rectangles are redrawn without recomputing
            ' positions, so the layout from the last full redraw is kept. The mode and colour
            ' table are seeded from the first rectangle; if the list is empty, the loop below does
            ' not run.
            If myVisibleRectangles.Count > 0 Then
                myrect = CType(myVisibleRectangles.Item(0), APGanttRectangle)
                theContainer = myrect.GanttNode.GanttContainer
                theMode = theContainer.GetMode(Me.myCurrentMode)
                If theMode.IsDiscrete Then currentColorTable = myColorScheme.GetGanttModeColors(theMode.Name).ColorTable
            End If

            For Each myrect In myVisibleRectangles
                mynode = myrect.GanttNode
                ' The mode and colour table are looked up again only when the container changes,
                ' which saves repeated lookups when consecutive rectangles share a container.
                If mynode.GanttContainer IsNot theContainer Then
                    theContainer = myrect.GanttNode.GanttContainer
                    theMode = theContainer.GetMode(Me.myCurrentMode)
                    If theMode.IsDiscrete Then currentColorTable = myColorScheme.GetGanttModeColors(theMode.Name).ColorTable
                End If
                theRect = myrect.Rect
                If Not myrect.GanttNode.NodeSelected(Me) Then
                    If theMode.IsDiscrete Then
                        theGraphics.FillRectangle(CType(currentColorTable(CStr(theMode.ModeEntries(CLng(mynode.ModeEntry(theMode.Name))))), APDiscreteColor).Brush, theRect)
                    Else
                        Using contBrush As New SolidBrush(APColorScheme.CreateContinuousColor(theMode, myColorScheme.GetGanttModeColors(theMode.Name), mynode.ModeEntry(theMode.Name)))
                            theGraphics.FillRectangle(contBrush, theRect)
                        End Using
                    End If
                Else
                    If theMode.IsDiscrete Then
                        newcolor = (CType(currentColorTable(CStr(theMode.ModeEntries(CLng(mynode.ModeEntry(theMode.Name))))), APDiscreteColor)).Color
                    Else
                        newcolor = APColorScheme.CreateContinuousColor(theMode, myColorScheme.GetGanttModeColors(theMode.Name), mynode.ModeEntry(theMode.Name))
                    End If
                    If CInt(newcolor.R) + newcolor.G + newcolor.B < 650 Then
                        endcolor = Color.White
                        newcolor = newcolor
                    Else
                        endcolor = newcolor
                        newcolor = Color.Black
                    End If
                    currentBrush = New LinearGradientBrush(theRect, endcolor, newcolor, LinearGradientMode.Vertical)
                    currentBrush.WrapMode = WrapMode.TileFlipX
                    theGraphics.FillRectangle(currentBrush, theRect)
                    currentBrush.Dispose()

                End If
                If drawSeparators AndAlso theRect.Width > MinRectLengthForBar Then theGraphics.DrawLine(thePen, theRect.X, theRect.Y, theRect.X, theRect.Y + theRect.Height - 1)
            Next
            ' This overload takes no row offset and redraws the markers kept from the last full
            ' redraw.
            If myGanttEnvironment.ShowStartDueMarkers Then DrawStartDueMarkers(theGraphics)
            If Not IsNothing(currentBrush) Then currentBrush.Dispose()
        End If
        ' Grid lines are drawn after the bars so they stay visible on top.
        DrawFixedGridLines(theGraphics)

        With GanttEnvironment
            ' The axis lines in GanttColors(4) go last so neither the bars nor the grid cover
            ' them.
            pen2 = New Pen(ColorScheme.GanttColors(4))
            theGraphics.DrawLine(pen2, .GanttMargins(2), .GanttMargins(0), .GanttMargins(2), Me.picGantt.Height - .GanttMargins(1))

            ' The baseline sits GanttMargins(1) above the bottom and runs from GanttMargins(2) to
            ' the width minus GanttMargins(3) minus 1.
            theGraphics.DrawLine(pen2, .GanttMargins(2), Me.picGantt.Height - .GanttMargins(1), Me.picGantt.Width - .GanttMargins(3) - 1, Me.picGantt.Height - .GanttMargins(1))
        End With
        
        theGraphics.Dispose()

        pen2.Dispose()
        thePen.Dispose()
        ' The image is handed over before the flags are cleared; an earlier exit leaves them set.
        SetPictureBoxImage(theimage, True)

        Me.GanttGridChanged = False
        Me.GanttViewChanged = False
        Me.GanttColorChanged = False

    End Sub
    ''' <summary>
    ''' draws a not very useful image with an error message
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DrawInErrorImage()
        Dim theimage As New Bitmap(Me.picGantt.Width, Me.picGantt.Height)
        Dim theGraphics As Graphics

        'create a graphics object from the image
        theGraphics = Graphics.FromImage(theimage)

        'clear it to white
        theGraphics.Clear(Color.White)

        Dim errorBrush As New SolidBrush(Color.Red)
        theGraphics.DrawString("The Selected Gantt Dates are Not Valid.", DEFAULT_FONT, errorBrush, 10, 10)
        theGraphics.DrawString(SelectedDateErrorMessage(), DEFAULT_FONT, errorBrush, 10, 24)
        theGraphics.Dispose()
        errorBrush.Dispose()

        SetPictureBoxImage(theimage, True)

    End Sub

    ''' <summary>
    ''' draws a different image based on the state being in different modes.  In this case we expect that all
    ''' the entries in a node should be the same
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DrawGanttImageForStates()
        'Create a new bitmap with the same size as the gantt picture box
        'Declare a Graphics handle

        'we only want to do this if the view changed, the colors changed, or the grid changed
        If Not GanttViewChanged AndAlso Not GanttColorChanged AndAlso Not GanttGridChanged Then Exit Sub
        If Me.picGantt.Width < 1 Then Exit Sub
        If Me.picGantt.Height < 1 Then Exit Sub

        myDrawWidth = picGantt.Width - (GanttEnvironment.GanttMargins(2) + GanttEnvironment.GanttMargins(3) + 2)

        Dim theimage As New Bitmap(Me.picGantt.Width, Me.picGantt.Height)
        Dim theGraphics As Graphics


        Dim theRect As Rectangle


        Dim thePen As New Pen(ColorScheme.GanttColors(8))


        Dim myrect As APGanttRectangle
        Dim newcolor As Color
        Dim currentBrush As LinearGradientBrush = Nothing
        Dim rowindex As Integer, stateBrush As SolidBrush
        Dim displaylist As ArrayList, myentitylist As APGanttNodeList
        Dim stopLoop As Boolean, rowoffset As Integer
        Dim rectangleheight As Integer, rectangledistance As Integer
        Dim mynode As APGanttNode, leftmargin As Integer
        Dim maxhitflag As Boolean
        Dim pen2 As Pen
        Dim MinRectLengthForBar As Integer
        Dim endcolor As Color
        Dim currentcolortable As Hashtable
        Dim DrawSeparatorBars As Boolean = myGanttEnvironment.SeparatorBars
        MinRectLengthForBar = myGanttEnvironment.MinRectLengthForBar

        currentcolortable = myColorScheme.StateColorTable

        If Me.GanttViewChanged Then
            'if the gantt view changed, then W need to redraw everything

            theGraphics = Graphics.FromImage(theimage)

            theGraphics.Clear(ColorScheme.GanttColors(1))

            'We need to redraw everything -- go through all the nodes and redraw the rectangles
            myGanttWidth = Me.myGanttEnd.Subtract(myGanttStart).TotalSeconds
            mySecondsPerPixel = myGanttWidth / myDrawWidth
            DrawGanttBackGround(theGraphics)
            rowindex = 0
            maxhitflag = False
            rectangleheight = myGanttEnvironment.GanttRecordHeight
            rectangledistance = myGanttEnvironment.GanttRecordDistance
            leftmargin = myGanttEnvironment.GanttMargins(0)

            displaylist = myEntityLists.DisplayLists(myEntityDrawIndex, Me.DisplayCount)
            myVisibleRectangles.Clear()
            myVisibleStartMarkers.Clear()
            myVisibleDueMarkers.Clear()


            stopLoop = False

            Me.TotalBuild = 0
            ' Without any selection, the per-node NodeSelected check is skipped entirely.
            If Me.mySelectedGanttNodes.Count = 0 Then

                For Each myentitylist In displaylist
                    stopLoop = False

                    rowoffset = rowindex * (rectangleheight + rectangledistance) + leftmargin + 3
                    rowindex += 1

                    For Each mynode In myentitylist
                        'For each node we will build a bounding rectangle based on the start and end dates for that node

                        If Me.BuildRectForNode(mynode, rowoffset, stopLoop) Then


                            theRect = CType(myVisibleRectangles.Item(myVisibleRectangles.Count - 1), APGanttRectangle).Rect

                            ' Bars are coloured by the node's myState key in the state colour
                            ' table, which supports a single colour per node.
                            stateBrush = CType(currentcolortable(mynode.myState), APDiscreteColor).Brush
                            theGraphics.FillRectangle(stateBrush, theRect)

                            If DrawSeparatorBars AndAlso theRect.Width > MinRectLengthForBar Then theGraphics.DrawLine(thePen, theRect.X, theRect.Y, theRect.X, theRect.Y + theRect.Height - 1)


                        ElseIf stopLoop Then
                            'if stopLoop is set we are past the gantt, but not to the end of the list so break out and go to next record
                            Exit For
                        End If
                    Next
                    'Draw the Start and due markers for this node
                    If myGanttEnvironment.ShowStartDueMarkers Then
                        If myentitylist.Entity.Due >= 0 Then
                            DrawStartDueMarkers(myentitylist.Entity, theGraphics, rowoffset)
                        End If
                    End If

                Next

            Else
                'we need to draw selected nodes
                For Each myentitylist In displaylist
                    stopLoop = False

                    rowoffset = rowindex * (rectangleheight + rectangledistance) + leftmargin + 3
                    rowindex += 1

                    For Each mynode In myentitylist
                        'For each node we will build a bounding rectangle based on the start and end dates for that node

                        If Me.BuildRectForNode(mynode, rowoffset, stopLoop) Then

                            myrect = CType(myVisibleRectangles.Item(myVisibleRectangles.Count - 1), APGanttRectangle)
                            theRect = myrect.Rect

                            If Not myrect.GanttNode.NodeSelected(Me) Then
                                stateBrush = CType(currentcolortable(mynode.myState), APDiscreteColor).Brush

                                theGraphics.FillRectangle(stateBrush, theRect)

                            Else
                                'if the node is selected we need to draw it differently
                                newcolor = (CType(currentcolortable(mynode.myState), APDiscreteColor)).Color

                                'set the end color to either black or white
                                If CInt(newcolor.R) + newcolor.G + newcolor.B < 650 Then
                                    endcolor = Color.White
                                    newcolor = newcolor
                                Else
                                    endcolor = newcolor
                                    newcolor = Color.Black
                                End If


                                currentBrush = New LinearGradientBrush(theRect, endcolor, newcolor, LinearGradientMode.Vertical)
                                currentBrush.WrapMode = WrapMode.TileFlipX
                                theGraphics.FillRectangle(currentBrush, theRect)
                                currentBrush.Dispose()

                            End If
                            If DrawSeparatorBars AndAlso theRect.Width > MinRectLengthForBar Then theGraphics.DrawLine(thePen, theRect.X, theRect.Y, theRect.X, theRect.Y + theRect.Height - 1)


                        ElseIf stopLoop Then
                            'if stopLoop is set we are past the gantt, but not to the end of the list so break out and go to next record
                            Exit For
                        End If
                    Next
                    'Draw the Start and due markers for this node
                    If myGanttEnvironment.ShowStartDueMarkers Then
                        If myentitylist.Entity.Due >= 0 Then
                            DrawStartDueMarkers(myentitylist.Entity, theGraphics, rowoffset)
                        End If
                    End If

                Next
            End If


            If myEntityLists.Count > Me.DisplayCount Then
                maxhitflag = True

            End If

            DrawFixedGridLines(theGraphics)

            InitVGanttScroll()

        Else
            'this means the grid changed,a or the color changed, otherwise
            'we would not have gotten here
            'we just need to redraw the existing ones

            theGraphics = Graphics.FromImage(theimage)
            theGraphics.Clear(ColorScheme.GanttColors(1))
            DrawGanttBackGround(theGraphics)

            ' This mirrors the full-redraw split: the NodeSelected check is only made when
            ' something is selected.
            If Me.mySelectedGanttNodes.Count = 0 Then
                For Each myrect In myVisibleRectangles
                    stateBrush = CType(currentcolortable(myrect.GanttNode.myState), APDiscreteColor).Brush
                    theRect = myrect.Rect
                    theGraphics.FillRectangle(stateBrush, theRect)
                    If DrawSeparatorBars AndAlso theRect.Width > MinRectLengthForBar Then theGraphics.DrawLine(thePen, theRect.X, theRect.Y, theRect.X, theRect.Y + theRect.Height - 1)
                Next
                If myGanttEnvironment.ShowStartDueMarkers Then DrawStartDueMarkers(theGraphics)
            Else
                For Each myrect In myVisibleRectangles
                    theRect = myrect.Rect
                    If Not myrect.GanttNode.NodeSelected(Me) Then
                        stateBrush = CType(currentcolortable(myrect.GanttNode.myState), APDiscreteColor).Brush
                        theGraphics.FillRectangle(stateBrush, theRect)
                    Else
                        'if the node is selected we need to draw it differently
                        newcolor = (CType(currentcolortable(myrect.GanttNode.myState), APDiscreteColor)).Color

                        'set the end color to either black or white
                        If CInt(newcolor.R) + newcolor.G + newcolor.B < 650 Then
                            endcolor = Color.White
                            newcolor = newcolor
                        Else
                            endcolor = newcolor
                            newcolor = Color.Black
                        End If


                        theRect = myrect.Rect
                        currentBrush = New LinearGradientBrush(theRect, endcolor, newcolor, LinearGradientMode.Vertical)
                        currentBrush.WrapMode = WrapMode.TileFlipX
                        theGraphics.FillRectangle(currentBrush, theRect)
                        currentBrush.Dispose()

                    End If
                    If DrawSeparatorBars AndAlso theRect.Width > MinRectLengthForBar Then theGraphics.DrawLine(thePen, theRect.X, theRect.Y, theRect.X, theRect.Y + theRect.Height - 1)
                Next
                If myGanttEnvironment.ShowStartDueMarkers Then DrawStartDueMarkers(theGraphics)
            End If

            DrawFixedGridLines(theGraphics)

            If Not IsNothing(currentBrush) Then currentBrush.Dispose()
        End If

        With GanttEnvironment
            pen2 = New Pen(ColorScheme.GanttColors(4))
            theGraphics.DrawLine(pen2, .GanttMargins(2), .GanttMargins(0), .GanttMargins(2), Me.picGantt.Height - .GanttMargins(1))

            theGraphics.DrawLine(pen2, .GanttMargins(2), Me.picGantt.Height - .GanttMargins(1), Me.picGantt.Width - .GanttMargins(3) - 1, Me.picGantt.Height - .GanttMargins(1))
        End With
    

        theGraphics.Dispose()

        pen2.Dispose()
        thePen.Dispose()
        SetPictureBoxImage(theimage, True)

        Me.GanttGridChanged = False
        Me.GanttViewChanged = False
        Me.GanttColorChanged = False

    End Sub

    Private Sub DrawEntityImage()
        ' The entity names are redrawn only when the entity view or its colours changed.
        If Not Me.EntityViewChanged AndAlso Not Me.EntityColorChanged Then Exit Sub

        Dim theGraphics As Graphics

        ' Bitmap rejects a zero size, and the flags stay set for a later retry.
        If Me.picEntity.Width = 0 Then Exit Sub
        If Me.picEntity.Height = 0 Then Exit Sub

        ' The width is reset so that it reflects only the names drawn this time, which drives the
        ' horizontal scroll below.
        myMaxStringWidth = 0
        Dim theimage As New Bitmap(Me.picEntity.Width, Me.picEntity.Height)
        'create a graphics object from the image
        theGraphics = Graphics.FromImage(theimage)

        'clear it to the background color
        theGraphics.Clear(ColorScheme.GanttColors(1))

        If Me.EntityViewChanged OrElse Me.EntityColorChanged Then
            'If the EntityView Changed then we have to create the image again
            'If only the EntityColor changed then we need to redraw at least most of the image

            'need to get the start point, go through the records and get the entity name
            Dim rowindex As Integer
            Dim rowoffset As Integer, rectangleheight As Integer, rectangledistance As Integer
            Dim displaylist As ArrayList, myentitylist As APGanttNodeList
            Dim theFontSize As SizeF
            Dim leftmargin As Integer, theFont As Font
            Dim lockflag As Boolean
            Dim theSolidBrush As SolidBrush
            Dim theLayoutRect As RectangleF
            rowindex = 0
            theFont = New Font("Tahoma", myGanttEnvironment.GanttFontHeight)
            rectangleheight = myGanttEnvironment.GanttRecordHeight
            rectangledistance = myGanttEnvironment.GanttRecordDistance
            leftmargin = myGanttEnvironment.GanttMargins(0)
            ' With no locked rows, lockflag starts True and the lock-line tracking in the loop is
            ' skipped.
            lockflag = (myEntityLists.LockCount = 0)
            myEntityNameRectangles.Clear()
            myDrawWidth = Me.picEntity.Width - (GanttEnvironment.GanttMargins(2) + GanttEnvironment.GanttMargins(3) + 2)

            displaylist = myEntityLists.DisplayLists(myEntityDrawIndex, Me.DisplayCount)
            ' The position is -1 when nothing is locked. Otherwise it starts just below the
            ' picture until a displayed row sets it, so it stays off-image if no rows are
            ' displayed.
            myLockLinePosition = CType(IIf(myEntityLists.LockCount = 0, -1, Me.picEntity.Height + 1), Single)

            theSolidBrush = New SolidBrush(ColorScheme.GanttColors(2))

            For Each myentitylist In displaylist
                rowoffset = rowindex * (rectangleheight + rectangledistance) + leftmargin + 3
                rowindex += 1

                'find out what the max size of the entity names are (screen pixels)
                theFontSize = theGraphics.MeasureString(myentitylist.Name, theFont)
                If theFontSize.Width > myMaxStringWidth Then myMaxStringWidth = theFontSize.Width
                ' Only names too wide for the box, including 5 pixels of padding, follow the
                ' horizontal scroll. For example, an offset of 30 draws them at x = -25, while
                ' shorter names stay at x = 5.
                If theFontSize.Width + 5 > Me.picEntity.Width Then
                    theGraphics.DrawString(myentitylist.Name, theFont, theSolidBrush, CSng(5 - myEntityNameOffset), rowoffset)
                    theLayoutRect = New RectangleF(CSng(5 - myEntityNameOffset), rowoffset, theFontSize.Width, theFontSize.Height)
                Else
                    theGraphics.DrawString(myentitylist.Name, theFont, theSolidBrush, 5, rowoffset)
                    theLayoutRect = New RectangleF(5, rowoffset, theFontSize.Width, theFontSize.Height)
                End If

                ' Hashtable.Add throws on a duplicate key. Rows differ in Y, so the keys stay
                ' unique within one draw.
                myEntityNameRectangles.Add(theLayoutRect, myentitylist.Name)
                If Not lockflag Then
                    ' The line tracks the bottom of each row plus 1 until the LockCount-th
                    ' displayed row. For example, a row at 23 with height 13 puts it at 37.
                    myLockLinePosition = theLayoutRect.Location.Y + theLayoutRect.Height + 1
                    If rowindex = myEntityLists.LockCount Then
                        lockflag = True
                        DrawLockedLine(theGraphics)

                    End If
                End If
            Next

            ' The line is drawn again at the last tracked position. If fewer than LockCount rows
            ' were displayed, it falls under the last displayed row.
            If myEntityLists.LockCount > 0 Then DrawLockedLine(theGraphics)

            theGraphics.Dispose()
            theSolidBrush.Dispose()
            theFont.Dispose()
            Me.SetPictureBoxImage(theimage, False)

            ' The horizontal scroll is initialised only when it is not already visible, so an
            ' existing scroll position is kept while names still overflow.
            If myMaxStringWidth + 5 > Me.picEntity.Width Then
                If Not Me.HScrollEntity.Visible Then InitHEntityScroll()
            Else
                HScrollEntity.Visible = False
            End If

        End If
        ' Both flags are cleared together, so a colour-only change and a view change are handled
        ' by the same single redraw.
        EntityViewChanged = False
        Me.EntityColorChanged = False

    End Sub

End Class
