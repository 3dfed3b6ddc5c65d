Imports ZalvaNexAP.Applications.Common
Imports ZalvaNexAP.Applications.Gantt
Imports ZalvaNexAP.Applications.Gantt.Controls

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing


Partial Public Class APGanttView
    Inherits System.Windows.Forms.Form

    'Class Members

#Region "Gantt Methods"


#Region "Drawing Methods"

    'Draws the Lock line on the entity image
    Private Sub DrawLockedLine(ByVal g As Graphics)
        'Gather the information for the lock line
        Dim _psize As Single = GanttEnvironment.GanttRecordDistance / 2.0
        Dim _yPos As Single = myLockLinePosition
        'Create the Pen to use for the Lock Line
        If _psize < 1.0F Then _psize = 1.0F
        If _psize > 5.0F Then _psize = 5.0F
        Dim aPen As New Pen(ColorScheme.GanttColors(2), _psize)
        'Draw the lock line from the startPoint to the endPoint
        Dim startPoint As New PointF(5 - myEntityNameOffset, _yPos)
        Dim endPoint As New PointF(picEntity.Width - GanttEnvironment.GanttMargins(2), _yPos)
        g.DrawLine(aPen, startPoint, endPoint)

        'If all of the entity records available for display are locked then draw the triangle
        If myEntityLists.LockCount >= DisplayCount Then
            UpdateStatusBar("Warning: All viewable entities are locked.  Scrolling will not be available.")
            If myEntityLists.LockCount > DisplayCount Then
                Dim triOffset As Integer = 10
                ' The 10 pixel triangle is centred on the line and starts 5 pixels below it.
                startPoint.X += ((endPoint.X - startPoint.X) / 2) - (triOffset / 2)
                startPoint.Y += 5
                endPoint.X = startPoint.X + triOffset
                endPoint.Y = startPoint.Y
                Dim midPoint As New PointF(startPoint.X + (triOffset / 2), startPoint.Y + triOffset)
                Dim aBrush As New SolidBrush(ColorScheme.GanttColors(2))
                Dim pArray() As PointF = {startPoint, endPoint, midPoint, startPoint}
                g.FillPolygon(aBrush, pArray, FillMode.Winding)
                aBrush.Dispose()
            End If
        Else
            UpdateStatusBar("")
        End If

        'Clear resources
        aPen.Dispose()
    End Sub

    'Draw the visible start/due markers
    Private Sub DrawStartDueMarkers(ByRef G As Graphics)
        'Draw the visible start markers and the visible due markers
        For Each elt As Object In myVisibleStartMarkers
            ' This replays only the positions recorded by the per-entity overload. Those lists
            ' must be filled first.
            Dim ob As Point = elt
            G.DrawImage(myStartImage, ob)
        Next

        For Each elt As Object In myVisibleDueMarkers
            Dim ob As Point = elt
            G.DrawImage(myDueImage, ob)
        Next
    End Sub

    'Draw the start/due values for this entity at the specified Y position.
    Private Sub DrawStartDueMarkers(ByVal theEnt As APEntity, ByRef G As Graphics, ByVal _Y As Integer)
        'Draw the start image if the Start is greater or equal to zero, and the relative start (to the Sim Start) is greater than zero
        If theEnt.Start >= 0 Then
            ' The position is the offset of the entity's simulation start from the view start plus
            ' the entity's Start. The marker is skipped when that falls before the view.
            Dim addSeconds As Long = theEnt.GanttContainer.SimStart.Subtract(myGanttStart).TotalSeconds + theEnt.Start
            If addSeconds >= 0 Then
                Dim _X As Integer = GetXPositionForSeconds(addSeconds)
                G.DrawImage(myStartImage, _X, _Y)
                ' Drawn positions are recorded so the parameterless overload can repaint the
                ' markers without recalculating them.
                myVisibleStartMarkers.Add(New Point(_X, _Y))
            End If
        End If

        'Draw the due image if the Due is greater than the Start (doesnt wrap), and the relative due (to the Sim Start) is greater than zero
        If theEnt.Due > theEnt.Start Then
            Dim addSeconds As Long = theEnt.GanttContainer.SimStart.Subtract(myGanttStart).TotalSeconds + theEnt.Due
            If myGanttStart.AddSeconds(addSeconds) <= myGanttEnd Then
                Dim _X As Integer = GetXPositionForSeconds(addSeconds)
                ' The due marker is drawn to the left of the due point, so its right edge lands on
                ' the due time.
                G.DrawImage(myDueImage, _X - myDueImage.Width, _Y)
                myVisibleDueMarkers.Add(New Point(_X - myDueImage.Width, _Y))
            End If
        End If

    End Sub

    'Draw the gantt background
    Private Sub DrawGanttBackGround(ByRef g As Graphics)
        With GanttEnvironment
            'Draw the inserted rectangle
            Using bgBrush As New SolidBrush(ColorScheme.GanttColors(0))
                g.FillRectangle(bgBrush, New Rectangle(.GanttMargins(2), .GanttMargins(0), picGantt.Width - (.GanttMargins(2) + .GanttMargins(3)), picGantt.Height - (.GanttMargins(0) + .GanttMargins(1))))
            End Using

            DrawGridLines(g, picGantt.Width - (.GanttMargins(2) + .GanttMargins(3)))
        End With
    End Sub

    'Build a rectangle for the node at the specified position ranges
    Private Function BuildRectForNode(ByRef theNode As APGanttNode, ByVal Y As Double, ByRef stopLoop As Boolean) As Boolean
        'Return false if the node is nothing
        If IsNothing(theNode) Then Return False

        'Return false if the Node end is less than the Gantt Start...the node is not in view... and set the StopLoop flag
        If theNode.SimStart.AddSeconds(theNode.EndSeconds) < myGanttStart Then Return False
        ' Only a node that starts after the view end sets stopLoop. A node that ended before the
        ' view start returns False without setting it.
        If theNode.SimStart.AddSeconds(theNode.StartSeconds) > myGanttEnd Then
            stopLoop = True
            Return False
        End If

        'Return false if the node is for a different mode
        If Not theNode.HasEntryForMode(myCurrentMode) Then Return False

        'Determine the Seconds the node is outside of the view
        Dim startWrapSeconds As Long = 0
        Dim endWrapSeconds As Long = 0
        If theNode.SimStart.AddSeconds(theNode.StartSeconds) < myGanttStart Then startWrapSeconds = myGanttStart.Subtract(theNode.SimStart.AddSeconds(theNode.StartSeconds)).TotalSeconds
        If theNode.SimStart.AddSeconds(theNode.EndSeconds) > myGanttEnd Then endWrapSeconds = theNode.SimStart.AddSeconds(theNode.EndSeconds).Subtract(myGanttEnd).TotalSeconds

        'Set the initial X point to the margin width
        Dim _X As Integer = myGanttEnvironment.GanttMargins(2)

        'Adjust the X point if there is no start wrap
        If startWrapSeconds = 0 Then
            Dim addSeconds As Long = theNode.SimStart.Subtract(myGanttStart).TotalSeconds + theNode.StartSeconds
            If addSeconds > 0 Then
                Dim add As Double = addSeconds / mySecondsPerPixel
                ' The fractional pixel is dropped. For example, 150 seconds at 60 seconds per
                ' pixel gives 2.5, so X moves 2 pixels.
                _X += add - (add Mod 1)
            End If
        End If

        'Set the width to the width of the gantt panel minues the X position if there is a end wrap
        Dim _W As Long
        If endWrapSeconds > 0 Then
            ' A node running past the view end is stretched to the right margin instead of being
            ' sized from its duration.
            _W = picGantt.Width - (_X + myGanttEnvironment.GanttMargins(3) + 1) 'Add 1 to even out the display
        Else 'else cacluate the width based on the time it takes to run
            Dim theWidth As Double = theNode.EndSeconds - theNode.StartSeconds
            theWidth -= (startWrapSeconds + endWrapSeconds)
            theWidth = theWidth / mySecondsPerPixel
            ' The width is the truncated pixel count plus one. For example, a 300 second node at
            ' 60 seconds per pixel is 6 pixels wide.
            _W = (theWidth - (theWidth Mod 1)) + 1
        End If

        'Adjust the width if its less than 1
        If _W < 1 Then _W = 1

        'Create the rectangle and add it to the visible list
        myVisibleRectangles.Add(New APGanttRectangle(theNode, New Rectangle(_X, Y, _W, myGanttEnvironment.GanttRecordHeight)))
        Return True
    End Function

    'Generate the image to be used with the Print/PrintPreview
    Private Function GenerateImageForOutput() As Bitmap
        ' The entity names are placed left of the chart. The height comes from the Gantt image
        ' alone. The caller owns and disposes the returned bitmap.
        Dim theImage As New Bitmap(myEntityImage.Width + myGanttImage.Width, myGanttImage.Height)

        Dim aFrom As Graphics = Graphics.FromImage(theImage)
        aFrom.DrawImage(myEntityImage, New Point(0, 0))
        aFrom.DrawImage(myGanttImage, New Point(myEntityImage.Width, 0))
        aFrom.Dispose()

        Return theImage
    End Function

#End Region

#Region "Scrollbar Methods"

    'Initialize the Vertical Gantt Scroll Bar
    Private Sub InitVGanttScroll()
        If InvokeRequired Then
            ' The call is posted back to the UI thread. The Static delegate is created once and
            ' reused on every cross-thread call.
            Static initDelegate As New CallPrivateSubDelegate(AddressOf InitVGanttScroll)
            BeginInvoke(initDelegate, New Object() {})
        Else
            'Set theMax value
            Dim theMax As Integer = myEntityLists.Count - DisplayCount
            With VScrollGantt
                'Hide if the entire list fits on the screen
                If theMax < 1 Then
                    .Visible = False
                    Return
                End If
                'Set new maximum 
                theMax += (.LargeChange - 1)
                If Not .Visible Then .Visible = True
                ' The Value and Maximum assignments are ordered so Value is always set while
                ' Maximum is the larger of the old and new limits, because a ScrollBar throws when
                ' Value exceeds Maximum.
                If theMax > .Maximum Then
                    .Maximum = theMax
                    .Value = myEntityDrawIndex
                Else
                    .Value = myEntityDrawIndex
                    .Maximum = theMax
                End If
            End With
        End If
    End Sub

    'Initialize the Horizontal Entity scrollBar
    Private Sub InitHEntityScroll()
        If InvokeRequired Then
            Static initDelegate As New CallPrivateSubDelegate(AddressOf InitHEntityScroll)
            BeginInvoke(initDelegate, New Object() {})
        Else
            ' The 10 pixels are padding past the longest name. For example, width 300 in a 200
            ' pixel box gives 110, and with LargeChange 10 the Maximum is 119.
            Dim theMax As Integer = myMaxStringWidth + 10 - picEntity.Width
            If theMax < 1 Then
                HScrollEntity.Visible = False
                Return
            End If
            HScrollEntity.Maximum = theMax + HScrollEntity.LargeChange - 1
            ' The bar starts at Minimum, and the name offset takes the same value.
            HScrollEntity.Value = HScrollEntity.Minimum
            HScrollEntity.Visible = True
            myEntityNameOffset = HScrollEntity.Value
            EntityViewChanged = True
            DrawEntityImage()
        End If
    End Sub


    'Initialize the gantt scrollbar
    Private Sub InitHGanttScroll()
        'Exit if the dates are invalid or they are equal
        If Not ValidGanttStartAndEnd() OrElse (myGanttSimStart = myGanttStart AndAlso myGanttSimEnd = myGanttEnd) Then
            HScrollGantt.Visible = False
        Else
            'Set the number of seconds based on the length of the current view
            myScrollSeconds = myGanttEnd.Subtract(myGanttStart).TotalSeconds / 10
            If myScrollSeconds < 1 Then myScrollSeconds = 1
            'Set the value and max
            HScrollGantt.Maximum = (myGanttSimEnd.Subtract(myGanttSimStart).TotalSeconds / myScrollSeconds) - 1
            HScrollGantt.Value = (myGanttStart.Subtract(myGanttSimStart).TotalSeconds / myScrollSeconds)
            HScrollGantt.Visible = True
        End If
    End Sub

#End Region

    'Handles the Horizontal Gantt scroll
    Private Sub HScrollGantt_Scroll(ByVal sender As System.Object, ByVal e As ScrollEventArgs) Handles HScrollGantt.Scroll
        If e.NewValue = HScrollGantt.Value Then Exit Sub
        Dim addSeconds As Long
        ' Scrolling to either end snaps the view to the simulation start or end and keeps the
        ' current view length.
        If e.NewValue = 0 Then
            addSeconds = myGanttEnd.Subtract(myGanttStart).TotalSeconds
            myGanttStart = myGanttSimStart
            myGanttEnd = myGanttStart.AddSeconds(addSeconds)
        ElseIf e.NewValue = HScrollGantt.Maximum - HScrollGantt.LargeChange + 1 Then
            addSeconds = myGanttEnd.Subtract(myGanttStart).TotalSeconds * -1
            myGanttEnd = myGanttSimEnd
            myGanttStart = myGanttEnd.AddSeconds(addSeconds)
        Else
            addSeconds = (e.NewValue - HScrollGantt.Value) * myScrollSeconds
            'Check to see if the due is beyond the end 
            If myGanttEnd.AddSeconds(addSeconds) > myGanttSimEnd Then
                addSeconds = myGanttSimEnd.Subtract(myGanttEnd).TotalSeconds
            End If
            myGanttStart = myGanttStart.AddSeconds(addSeconds)
            myGanttEnd = myGanttEnd.AddSeconds(addSeconds)
        End If
        ValidateGanttStartAndEnd(True)
        GanttViewChanged = True
        DrawGanttImage()
    End Sub

    'Handles the Vertical Gantt scroll
    Private Sub VScrollGantt_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollGantt.Scroll
        If e.NewValue = VScrollGantt.Value Then Return
        ' The scroll value is used directly as the index of the first entity drawn.
        myEntityDrawIndex = e.NewValue
        GanttViewChanged = True
        EntityViewChanged = True
        DrawEntityImage()
        DrawGanttImage()
    End Sub

    'Handles the Horizontal Entity scroll
    Private Sub HScrollEntity_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollEntity.Scroll
        If e.NewValue = HScrollEntity.Value Then Exit Sub
        myEntityNameOffset = e.NewValue
        EntityViewChanged = True
        DrawEntityImage()
    End Sub

#Region "Zoom Methods"

    'Zoom the Gantt Panel in or out by Percent
    Private Sub ZoomGanttPanelByPercent(ByVal thePercent As Double)
        ' Zooming out does nothing when the view already covers the whole simulation.
        If thePercent < 0 AndAlso myGanttStart = myGanttSimStart AndAlso myGanttEnd = myGanttSimEnd Then Return

        If thePercent > 0 Then
            Dim checkSeconds As Double = myGanttEnd.Subtract(myGanttStart).TotalSeconds
            ' Zooming in is refused below 2 seconds of view, and the track bar is pinned to its
            ' maximum so its position matches the zoom limit.
            If checkSeconds < 2 Then
                TrackBar1.Value = TrackBar1.Maximum
                myTrackPrevValue = TrackBar1.Value
                Exit Sub
            End If
        End If

        'Set the prevend time based on the percent change
        Dim PrevEndTime As Double = myGanttEnd.Subtract(myGanttStart).TotalSeconds
        ' A positive percent moves the end earlier (zoom in) and a negative one moves it later
        ' (zoom out). For example, a 3600 second view at 0.1 gives -360, so the end moves 360
        ' seconds earlier.
        Dim tempPercent As Double = -1 * PrevEndTime * thePercent
        Dim addSeconds As Long = tempPercent
        ' A fractional result is pushed one more second in the zoom direction after the Long
        ' conversion. For example, 0.1 of 25 seconds is -2.5, which converts to -2 and is adjusted
        ' to -3.
        If tempPercent Mod 1 <> 0 Then
            If thePercent < 0 Then
                addSeconds = addSeconds + 1
            Else
                addSeconds = addSeconds - 1
            End If
        End If
        myGanttEnd = myGanttEnd.AddSeconds(addSeconds)
        Dim addBack As Double = myGanttSimEnd.Subtract(myGanttEnd).TotalSeconds
        ' If zooming out pushed the end past the simulation end, the end is pinned there and the
        ' start moves earlier by the overflow, so the view length is kept.
        If addBack < 0 Then
            myGanttEnd = myGanttSimEnd
            myGanttStart = myGanttStart.AddSeconds(addBack)
        End If
        ValidateGanttStartAndEnd(False)
        InitHGanttScroll()
        GanttViewChanged = True
        DrawGanttImage()
    End Sub

    'Zoom the Gantt Panel by Selected Dates
    Private Sub ZoomGanttPanelByDate(ByVal newGanttStart As Date, ByVal newGanttEnd As Date, ByVal ManualEntry As Boolean)
        myGanttStart = newGanttStart
        myGanttEnd = newGanttEnd
        ' Manually entered dates skip validation and are used exactly as given.
        If Not ManualEntry Then ValidateGanttStartAndEnd(False)
        InitHGanttScroll()
        GanttViewChanged = True
        DrawGanttImage()
    End Sub

#End Region

#Region "Dialog Methods"

    'Show the APGantt Options dialog
    Private Sub ShowAPGanttOptionsDialog(Optional ByVal SelTab As String = "")
        Dim frmOptions As APGanttOptions = New APGanttOptions(GanttEnvironment, False, SelTab)
        frmOptions.Text = "Local Options " & Me.Text 'Set the caption
        If frmOptions.ShowDialog <> Windows.Forms.DialogResult.OK Then
            frmOptions.Dispose()
            Return
        End If

        'Set the previous Gantt Environment
        Dim prevEnvironment As APGanttEnvironment = myGanttEnvironment

        'Set the new gantt environment
        myGanttEnvironment = New APGanttEnvironment(frmOptions.GanttEnvironment)

        'Reset the Grid Start Date to the current Sim Start if the Grid Start is the Sim Start
        If myGanttEnvironment.GridStartIsSimStart Then
            myGanttEnvironment.GridStartDate = myGanttSimStart
        End If

        'Set the flags that define what needs to be redrawn
        If prevEnvironment.GridStartDate <> myGanttEnvironment.GridStartDate Then GanttGridChanged = True
        If prevEnvironment.MaxGridLines <> myGanttEnvironment.MaxGridLines Then GanttGridChanged = True
        If prevEnvironment.GridSpacingValue <> myGanttEnvironment.GridSpacingValue Then GanttGridChanged = True
        If prevEnvironment.GridSpacingUnits <> myGanttEnvironment.GridSpacingUnits Then GanttGridChanged = True
        If prevEnvironment.ShowSnapGridLines <> myGanttEnvironment.ShowSnapGridLines Then GanttGridChanged = True

        'Check to see if the Gantt Record Height changed
        If prevEnvironment.GanttRecordHeight <> myGanttEnvironment.GanttRecordHeight Then
            'Gather the new Start and Due images
            GenerateStartAndDueImages()
        End If
        If prevEnvironment.SeparatorBars <> myGanttEnvironment.SeparatorBars Then GanttColorChanged = True
        If prevEnvironment.MinRectLengthForBar <> myGanttEnvironment.MinRectLengthForBar Then GanttColorChanged = True
        If prevEnvironment.UseDynamicGridLine <> myGanttEnvironment.UseDynamicGridLine Then
            If Not myGanttEnvironment.UseDynamicGridLine Then UpdateStatusBar("")
        End If

        'Check the user grid lines
        If Not GanttGridChanged Then
            If prevEnvironment.UserGridLines.Count <> myGanttEnvironment.UserGridLines.Count Then
                GanttGridChanged = True
            ElseIf prevEnvironment.UserGridLines.Count > 0 Then
                Dim prevDate As Date
                Dim newDate As Date
                For i As Integer = 0 To prevEnvironment.UserGridLines.Count - 1
                    prevDate = prevEnvironment.UserGridLines(i)
                    newDate = myGanttEnvironment.UserGridLines(i)
                    If prevDate <> newDate Then
                        GanttGridChanged = True
                        Exit For
                    End If
                Next
            End If
        End If

        'Show the Start Due Markers
        If prevEnvironment.ShowStartDueMarkers <> myGanttEnvironment.ShowStartDueMarkers Then GanttViewChanged = True

        'Check to see if the display size changed and init the scroll bars if it did
        If frmOptions.DisplayChanged Then
            EntityViewChanged = True
            GanttViewChanged = True
            ' The number of visible records is recomputed from the picture height minus the top
            ' and bottom margins.
            DisplayCount = myGanttEnvironment.CalculateRecordCount(picGantt.Height, myGanttEnvironment.GanttMargins(0), myGanttEnvironment.GanttMargins(1))
        End If
        frmOptions.Dispose()

        'Check for a new redraw
        If GanttViewChanged OrElse GanttColorChanged OrElse GanttGridChanged Then
            DrawEntityImage()
            DrawGanttImage()
        End If

    End Sub

    'Show the Color Legend Dialog
    Private Sub ShowColorLegend()
        ' Only one legend window is kept. Later calls restore it if minimised and bring it
        ' forward.
        If IsNothing(myColorLegend) Then
            myColorLegend = New APColorLegend(Me)
            myColorLegend.Text = "Legend " & Me.Text
            myColorLegend.Show()
        Else
            If myColorLegend.WindowState = FormWindowState.Minimized Then myColorLegend.WindowState = FormWindowState.Normal
            myColorLegend.Activate()
        End If
    End Sub

    'Show the Details Dialog
    Private Sub ShowDetailsForm()
        'Set the details form
        If mySelectedGanttNodes.Count = 0 Then Exit Sub
        Dim firstSelectedNode As APGanttNode
        Dim haveNewDetailsForm As Boolean = False
        If IsNothing(myDetailsForm) Then
            haveNewDetailsForm = True
            myDetailsForm = New APDetailsForm(Me)
            myDetailsForm.Text = "Details " & Me.Text
        Else
            myDetailsForm.lstDetails.Items.Clear()
        End If

        firstSelectedNode = mySelectedGanttNodes(0)
        ' The details form takes its default directory from the first selected node only.
        myDetailsForm.DefaultDir = firstSelectedNode.GanttContainer.FileName
        Dim theItem As ListViewItem
        For Each GNode As APGanttNode In mySelectedGanttNodes
            With GNode
                theItem = myDetailsForm.lstDetails.Items.Add(.ToString)
                'Add the start and set the subItem bs based on its column name
                Dim theSub As New APListViewSubItem(.StartSeconds, .SimStart.AddSeconds(.StartSeconds).ToString(APConstants.APDateFormat))
                ' Each sub item keeps both seconds and date text, and the column header decides
                ' which one is shown.
                If myDetailsForm.lstDetails.Columns(1).Text = "Event Start" Then
                    theSub.Text = theSub.DateTime
                Else
                    theSub.Text = theSub.Seconds
                End If
                theItem.SubItems.Insert(1, theSub)
                'Add the end with end time and set the subItem bs based on its column name
                theSub = New APListViewSubItem(.EndSeconds, .SimStart.AddSeconds(.EndSeconds).ToString(APConstants.APDateFormat))
                If myDetailsForm.lstDetails.Columns(2).Text = "Event End" Then
                    theSub.Text = theSub.DateTime
                Else
                    theSub.Text = theSub.Seconds
                End If
                theItem.SubItems.Insert(2, theSub)
                theItem.SubItems.Add(.Time.ToString("0.000"))
                theItem.SubItems.Add(.myState)
                theItem.SubItems.Add(.UserMsg)
            End With
        Next

        'Autofit the columns
        For i As Integer = 0 To myDetailsForm.lstDetails.Columns.Count - 1
            ' A width of -2 makes the list view size each column to fit its header and content.
            myDetailsForm.lstDetails.Columns(i).Width = -2
        Next

        'Show the Details Form
        If haveNewDetailsForm Then
            myDetailsForm.Show()
        Else
            If myDetailsForm.WindowState = FormWindowState.Minimized Then myDetailsForm.WindowState = FormWindowState.Normal
            myDetailsForm.Activate()
        End If

        'Reset all of the keydown flags
        ResetKeyDownFlags()

    End Sub

#End Region

    'Check to see if it has a printer installed
    Private Function HasPrinterInstalled() As Boolean
        If Printing.PrinterSettings.InstalledPrinters.Count > 0 Then Return True
        MsgBox(APMessages.NoPrinterInstalled(), MsgBoxStyle.Exclamation, "Northwind SimGanttViewer")
        Return False
    End Function

    'Handle the Print Menu Item click event
    Private Sub mnuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrint.Click
        'Check for printer installed and the open document is visible
        If Not HasPrinterInstalled() Then Exit Sub
        CreatePrintDocument()

        'Display the print dialog
        printDialog.Document = theDoc
        If printDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            'Set the default page settings
            theDoc.PrinterSettings = printDialog.PrinterSettings
            theDoc.DefaultPageSettings.PrinterSettings = printDialog.PrinterSettings
            'Print the document
            theDoc.Print()
        End If
    End Sub

    'Handle the Print Preview Menu Item click event
    Private Sub mnuPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintPreview.Click
        ShowPrintPreview()
    End Sub

#Region "Printing Methods"

    'Print the Gantt Chart
    Private Sub PrintGanttChart()
        If Not HasPrinterInstalled() Then Exit Sub
        CreatePrintDocument()
        theDoc.Print()
    End Sub

    'Resets the Printing
    Private Sub CreatePrintDocument()
        ' A new document is made for every print or preview. The request time is stamped once so
        ' every page shows the same time.
        theDoc = New PrintDocument()
        theDoc.DocumentName = Me.Text
        theDoc.DefaultPageSettings.Landscape = True
        myPrintDateTime = Now
    End Sub

    'Show the Print Preview Window
    Private Sub ShowPrintPreview()
        If Not HasPrinterInstalled() Then Exit Sub

        CreatePrintDocument()
        printPreviewDialog.Document = theDoc
        printPreviewDialog.ShowDialog()
    End Sub

    'Handle the printing of pages
    Private Sub theDoc_PrintPage(ByVal sender As System.Object, ByVal e As PrintPageEventArgs) Handles theDoc.PrintPage
        'Local Variables
        Dim G As Graphics = e.Graphics
        Dim theString As String = theDoc.DocumentName
        Dim bounds As Rectangle = e.MarginBounds

        If myPrintGantt Then
            'Generate the image
            Dim theImage As Bitmap = GenerateImageForOutput()
            'Set the bounds to fit a single page
            If bounds.Width > theImage.Width Then bounds.Width = theImage.Width
            If bounds.Height > theImage.Height Then bounds.Height = theImage.Height
            G.DrawImage(theImage, bounds)
            'Append the date and time to the end of the text
            theString &= "     " & myPrintDateTime.ToString
            'Write the document name to the printer
            G.DrawString(theString, APConstants.DEFAULT_FONT, Brushes.Black, e.MarginBounds.X, e.MarginBounds.Bottom + 2)
            'Draw the Legend
            GenerateLegendForOutput(e.MarginBounds.Size, G)
            'Check to see that the leftover space can hold the legend image
            If e.MarginBounds.Height - (bounds.Height + 30) > myLegendImage.Height Then
                bounds.Y += bounds.Height + 30
                bounds.Height = myLegendImage.Height
                G.DrawImage(myLegendImage, bounds)
                e.HasMorePages = False
            Else
                e.HasMorePages = True
                ' Clearing the flag makes the next PrintPage call print the legend page.
                myPrintGantt = False
            End If
            'Clean up Object
            theImage.Dispose()
        Else
            'Set the bounds to fix a single page
            If bounds.Width > myLegendImage.Width Then bounds.Width = myLegendImage.Width
            If bounds.Height > myLegendImage.Height Then bounds.Height = myLegendImage.Height
            G.DrawImage(myLegendImage, bounds)
            theString &= " - Legend     " & myPrintDateTime.ToString(APConstants.APDateFormat)
            'Write the document name to the printer
            G.DrawString(theString, APConstants.DEFAULT_FONT, Brushes.Black, e.MarginBounds.X, e.MarginBounds.Bottom + 2)
            e.HasMorePages = False
            ' The flag is set back so the next print job starts with the chart page.
            myPrintGantt = True
        End If

    End Sub

#End Region

#End Region

End Class
