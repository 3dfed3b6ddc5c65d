' Helpers for a Gantt viewer window. They build a legend bitmap for the current mode, keep the
' visible date window inside the simulation range, and load entity node lists with their
' containers. They also measure and extend the set of selected nodes and size the entity name
' column. Shared form state ties them together: myGCList, myEntityLists, mySelectedGanttNodes, the
' start and end fields, and TrackBar1. A full-init call to setCurrentEntityLists fills myGCList
' and widens the simulation range, which the date checks and the legend then read.
#Region "Imports"
Imports System
Imports System.Windows.Forms
Imports System.Math
Imports ZalvaNexAP.Applications.Common
Imports ZalvaNexAP.Applications.Common.APConstants
Imports ZalvaNexAP.Applications.Gantt
#End Region

Partial Public Class APGanttView
    Inherits System.Windows.Forms.Form

    Private Delegate Sub CallPrivateSubDelegate()
    ''' <summary>
    ''' SetViewMenuItemsEnabled below has this signature, a single Boolean.
    ''' </summary>
    Private Delegate Sub SetModeEnabledDelegate(ByVal EnabledFlag As Boolean)
    Private Delegate Sub SetPictureBoxImageDelegate(ByRef newImage As Bitmap,
                                                    ByRef forGantt As Boolean)
    Private Delegate Sub UpdateStatusBarDelegate(ByVal theText As String)

#Region "Private Methods"

    ''' <summary>
    ''' Rebuilds myLegendImage for the current mode. If any container's mode is discrete, it draws a
    ''' grid of color swatches with their names. Otherwise it draws three gradient bands plus a
    ''' table of each container's Min, Low, High and Max values. g1 is used only to measure text
    ''' before the bitmap exists.
    ''' </summary>
    Private Sub GenerateLegendForOutput(ByVal DocSize As Size,
                                        ByVal g1 As Graphics)
        ' The old legend bitmap is released here because both branches below assign a new one.
        If Not IsNothing(myLegendImage) Then myLegendImage.Dispose()
        Dim aStr As String
        Dim aGC As APGanttContainer
        Dim aMode As APGanttMode
        ' Counts every container that has the current mode, discrete or not; the continuous branch
        ' uses it for its row count.
        Dim numContinuousItems As Int32 = 0
        Dim gmc As APGanttModeColors = myColorScheme.GetGanttModeColors(myCurrentMode)
        Dim colorList As New ArrayList
        For Each aGC In myGCList
            aMode = aGC.GetMode(myCurrentMode)
            If Not IsNothing(aMode) Then
                numContinuousItems += 1
                If aMode.IsDiscrete Then
                    ' ModeEntries values are color names; the list is de-duplicated across
                    ' containers so each swatch appears once.
                    For Each aStr In aMode.ModeEntries.Values
                        If Not colorList.Contains(aStr) Then colorList.Add(aStr)
                    Next
                End If
            End If
        Next
        ' Alphabetical order fixes the swatch order regardless of container order.
        colorList.Sort()
        If colorList.Count > 0 Then
            Dim numSpacePixels As Int32 = 10
            ' Each legend cell is at least 50 by 18 before growing to the widest and tallest name.
            Dim maxSize As SizeF = New SizeF(50, 18)
            For Each aStr In colorList
                Dim aSize As SizeF = g1.MeasureString(aStr, DEFAULT_FONT)
                If aSize.Width > maxSize.Width Then
                    maxSize.Width = aSize.Width
                End If
                If aSize.Height > maxSize.Height Then
                    maxSize.Height = aSize.Height
                End If
            Next
            Dim cSize As Size = New Size(CInt(maxSize.Width + 4),
                                         CInt(maxSize.Height + 4))
            ' A cell is two heights tall (swatch, then its label) plus spacing. Example: height
            ' 200 and cell height 22 give (200-2+10)\(44+10) = 3 rows; width 500 and cell width 80
            ' give 508\90 = 5 columns.
            Dim VertLegendCount As Int32 = (DocSize.Height - 2 + numSpacePixels) \ ((cSize.Height * 2) + numSpacePixels)
            Dim HorzLegendCount As Int32 = (DocSize.Width - 2 + numSpacePixels) \ (cSize.Width + numSpacePixels)
            ' When the colors do not fit the document size, both counts grow together, so the
            ' legend may exceed DocSize. Since colorList is not empty, the loop also leaves
            ' HorzLegendCount at least 1 before the divisions below.
            Do While colorList.Count > (VertLegendCount * HorzLegendCount)
                VertLegendCount += 1
                HorzLegendCount += 1
            Loop
            ' Ceiling division, for example 7 colors at 3 per row give 2 plus 1, so 3 rows.
            Dim rowCount As Int32 = colorList.Count \ HorzLegendCount
            If colorList.Count Mod HorzLegendCount > 0 Then rowCount += 1
            ' Width is the cells and the gaps between them, with no trailing gap, plus 2 for a
            ' one-pixel margin on each side; the height follows the same rule.
            Dim legendWidth As Int32 = HorzLegendCount * (cSize.Width + numSpacePixels) - numSpacePixels + 2
            Dim legendHeight As Int32 = rowCount * ((cSize.Height * 2) + numSpacePixels) - numSpacePixels + 2
            myLegendImage = New Bitmap(legendWidth, legendHeight)
            Dim g As Graphics = Graphics.FromImage(myLegendImage)
            Dim currPoint As Point = New Point(0, 0)
            Dim cr As Rectangle = New Rectangle(currPoint, cSize)
            Dim rowNum As Int32 = 1
            Dim colNum As Int32 = 0
            Dim i As Int32
            ' Cells are filled row by row; colNum wraps to 1 and rowNum advances once a row holds
            ' HorzLegendCount cells.
            For i = 0 To colorList.Count - 1
                colNum += 1
                If colNum > HorzLegendCount Then
                    rowNum += 1
                    colNum = 1
                End If
                currPoint.X = 1 + ((colNum - 1) * (cSize.Width + numSpacePixels))
                currPoint.Y = 1 + ((rowNum - 1) * ((cSize.Height * 2) + numSpacePixels))
                cr.Location = currPoint
                ' ColorTable is keyed by the color name string, and its value is cast to
                ' APDiscreteColor for the fill.
                Dim aBrush As SolidBrush = New SolidBrush(CType(gmc.ColorTable(colorList(i)), APDiscreteColor).Color)
                g.FillRectangle(aBrush, cr)
                aBrush.Dispose()
                g.DrawRectangle(Pens.Black, cr)
                ' The name is drawn under the swatch, shifted 2 pixels down and right.
                currPoint.Y = currPoint.Y + cSize.Height + 2
                currPoint.X = currPoint.X + 2
                g.DrawString(CStr(colorList(i)), DEFAULT_FONT, Brushes.Black, currPoint.X, currPoint.Y)
            Next
            g.Dispose()
        Else
            ' Also reached when no container has the current mode; numContinuousItems is then 0,
            ' and only the header and gradients are drawn.
            Dim currYLevel As Int32 = 1
            Dim textSize As SizeF = g1.MeasureString("Low", DEFAULT_FONT)
            Dim legendWidth As Int32 = DocSize.Width
            ' The height covers the header text, the 30-pixel gradient with its gaps, one row per
            ' container and 30 pixels more at the bottom.
            Dim legendHeight As Int32 = CInt(1 + textSize.Height + 30 + ((textSize.Height + 5) * numContinuousItems) + 30)
            myLegendImage = New Bitmap(legendWidth, legendHeight)
            Dim g As Graphics = Graphics.FromImage(myLegendImage)
            ' Three equal gradient boxes share the width less 10 pixels.
            Dim colorBoxWidth As Int32 = CInt(((myLegendImage.Width - 10) / 3))
            Dim colorBoxHeight As Int32 = 30
            g.DrawString("Minimum", DEFAULT_FONT, Brushes.Black, 1, currYLevel)
            ' "Low" is centered on the boundary of the first and second boxes, using its width
            ' measured above; "High" is centered on the next boundary.
            g.DrawString("Low", DEFAULT_FONT, Brushes.Black, 1 + colorBoxWidth - (textSize.Width / 2), currYLevel)
            textSize = g.MeasureString("High", DEFAULT_FONT)
            g.DrawString("High", DEFAULT_FONT, Brushes.Black, 1 + (colorBoxWidth * 2) - (textSize.Width / 2), currYLevel)
            textSize = g.MeasureString("Maximum", DEFAULT_FONT)
            ' "Maximum" is right-aligned to the end of the third box.
            g.DrawString("Maximum", DEFAULT_FONT, Brushes.Black, 1 + (colorBoxWidth * 3) - textSize.Width, currYLevel)
            ' textSize now holds the size of "Maximum", so that height spaces the rows below.
            currYLevel = CInt(1 + textSize.Height + 5)
            Dim cr As Rectangle = New Rectangle(1, currYLevel, colorBoxWidth, colorBoxHeight)
            ' The bands run Min to Low, Low to High, then High to Max, left to right.
            Dim lgb As System.Drawing.Drawing2D.LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(cr,
                                                                                    gmc.MinColor,
                                                                                    gmc.LowColor,
                                                                                    System.Drawing.Drawing2D.LinearGradientMode.Horizontal)
            g.FillRectangle(lgb, cr)
            g.DrawRectangle(Pens.Black, cr)
            lgb.Dispose()
            cr = New Rectangle(1 + colorBoxWidth, currYLevel, colorBoxWidth, colorBoxHeight)
            lgb = New System.Drawing.Drawing2D.LinearGradientBrush(cr,
                                                                   gmc.LowColor,
                                                                   gmc.HighColor,
                                                                   System.Drawing.Drawing2D.LinearGradientMode.Horizontal)
            g.FillRectangle(lgb, cr)
            g.DrawRectangle(Pens.Black, cr)
            lgb.Dispose()
            cr = New Rectangle(1 + (colorBoxWidth * 2), currYLevel, colorBoxWidth, colorBoxHeight)
            lgb = New System.Drawing.Drawing2D.LinearGradientBrush(cr,
                                                                    gmc.HighColor,
                                                                    gmc.MaxColor,
                                                                    System.Drawing.Drawing2D.LinearGradientMode.Horizontal)
            g.FillRectangle(lgb, cr)
            g.DrawRectangle(Pens.Black, cr)
            lgb.Dispose()
            currYLevel += (colorBoxHeight + 10)
            Dim nameWidth As Int32 = 0
            ' A "Run" column labelled by container index appears only when more than one container
            ' has the mode.
            If numContinuousItems > 1 Then
                textSize = g.MeasureString("Run____", DEFAULT_FONT)
                nameWidth = CInt(textSize.Width)
            End If
            ' textSize here is "Run____" when the run column exists, else "Maximum"; the remaining
            ' width is split into four value columns.
            Dim labelSpace As Int32 = CInt((legendWidth - textSize.Width) / 4)
            If nameWidth > 0 Then g.DrawString("Run", DEFAULT_FONT, Brushes.Black, 1, currYLevel)
            g.DrawString("Minimum", DEFAULT_FONT, Brushes.Black, nameWidth + 1, currYLevel)
            g.DrawString("Low", DEFAULT_FONT, Brushes.Black, nameWidth + 1 + labelSpace, currYLevel)
            g.DrawString("High", DEFAULT_FONT, Brushes.Black, nameWidth + 1 + (labelSpace * 2), currYLevel)
            g.DrawString("Maximum", DEFAULT_FONT, Brushes.Black, nameWidth + 1 + (labelSpace * 3), currYLevel)
            For Each aGC In myGCList
                aMode = aGC.GetMode(myCurrentMode)
                If Not IsNothing(aMode) Then
                    currYLevel = CInt(currYLevel + (textSize.Height + 5))
                    If nameWidth > 0 Then
                        g.DrawString("(" & aGC.Index.ToString & ")", DEFAULT_FONT, Brushes.Black, 1, currYLevel)
                    End If
                    g.DrawString(aMode.Min.ToString, DEFAULT_FONT, Brushes.Black, nameWidth + 1, currYLevel)
                    g.DrawString(aMode.Low.ToString, DEFAULT_FONT, Brushes.Black, nameWidth + 1 + labelSpace, currYLevel)
                    g.DrawString(aMode.High.ToString, DEFAULT_FONT, Brushes.Black, nameWidth + 1 + (labelSpace * 2), currYLevel)
                    g.DrawString(aMode.Max.ToString, DEFAULT_FONT, Brushes.Black, nameWidth + 1 + (labelSpace * 3), currYLevel)
                End If
            Next
            g.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Only drops this form's reference to the legend window; nothing here closes or disposes it.
    ''' </summary>
    Public Sub ResetColorLegendToNothing()
        myColorLegend = Nothing
    End Sub

    Public Sub ResetDetailsFormToNothing()
        myDetailsForm = Nothing
    End Sub

    ''' <summary>
    ''' Clears the remembered Shift, Control and Alt state; HiLiteRelatedEntities calls it when
    ''' done.
    ''' </summary>
    Private Sub ResetKeyDownFlags()
        myShiftKey = False
        myControlKey = False
        myAltKey = False
    End Sub

    Private Sub SetViewMenuItemsEnabled(ByVal EnabledFlag As Boolean)
        mnuGridLine1.Enabled = EnabledFlag
        mnuScale1.Enabled = EnabledFlag
        mnuDetails1.Enabled = EnabledFlag
        mnuGanttRelated1.Enabled = EnabledFlag
        mnuHiLiteRelated1.Enabled = EnabledFlag
    End Sub

    ''' <summary>
    ''' Applies the same three rules in the same order as ValidGanttStartAndEnd and returns the
    ''' first one broken, or an empty string when all hold; the two must be changed together.
    ''' </summary>
    Private Function SelectedDateErrorMessage() As String
        If myGanttStart >= myGanttEnd Then
            Return "Gantt start must be less than gantt end."
        ElseIf myGanttStart < myGanttSimStart Then
            Return "Gantt Start must be equal to or greater than the mimimum start date."
        ElseIf myGanttEnd > myGanttSimEnd Then
            Return "Gantt End must be equal to or less than maximum end date."
        End If
        Return String.Empty
    End Function

    Private Function ValidGanttStartAndEnd() As Boolean
        If myGanttStart >= myGanttEnd OrElse
            myGanttStart < myGanttSimStart OrElse
            myGanttEnd > myGanttSimEnd Then Return False
        Return True
    End Function

    ''' <summary>
    ''' With fromScroll the window keeps its width and is slid back inside the simulation range;
    ''' otherwise each end is clamped on its own, which can shrink the window. Example: range 0 to
    ''' 100 s with window 90 to 110 s (width 20) becomes 80 to 100.
    ''' </summary>
    Private Sub ValidateGanttStartAndEnd(ByVal fromScroll As Boolean)
        If fromScroll Then
            Dim ts As Int64
            Dim tw As Int64 = CLng(myGanttEnd.Subtract(myGanttStart).TotalSeconds)
            ' The width is held at a minimum of one second.
            If tw < 1 Then tw = 1
            ts = CLng(myGanttStart.Subtract(myGanttSimStart).TotalSeconds)
            If ts < 0 Then
                myGanttStart = myGanttSimStart
                myGanttEnd = myGanttStart.AddSeconds(tw)
            End If
            ts = CLng(myGanttSimEnd.Subtract(myGanttEnd).TotalSeconds)
            If ts < 0 Then
                myGanttEnd = myGanttSimEnd
                myGanttStart = myGanttEnd.AddSeconds(tw * -1)
            End If
            ' A final clamp covers a window wider than the whole range, which the slide alone
            ' cannot fit.
            If myGanttStart < myGanttSimStart Then myGanttStart = myGanttSimStart
            If myGanttEnd > myGanttSimEnd Then myGanttEnd = myGanttSimEnd
        Else
            If myGanttStart < myGanttSimStart Then myGanttStart = myGanttSimStart
            If myGanttEnd > myGanttSimEnd Then myGanttEnd = myGanttSimEnd
            ' A window under one second is widened to exactly one second, and the trackbar is
            ' moved to its maximum.
            If myGanttEnd.Subtract(myGanttStart).TotalSeconds < 1 Then
                myGanttEnd = myGanttStart.AddSeconds(1)
                TrackBar1.Value = TrackBar1.Maximum
                myTrackPrevValue = TrackBar1.Value
            End If
        End If
        ' The flag is held False while both pickers are written and set back to True after.
        UpdateRequiredForDateChange = False
        dtpGanttStart.Value = myGanttStart
        dtpGanttEnd.Value = myGanttEnd
        UpdateRequiredForDateChange = True
        ' At the minimum position with a window narrower than the full range, or at the maximum
        ' with a window over one second, the trackbar moves to 20; myTrackPrevValue follows it.
        If TrackBar1.Value = TrackBar1.Minimum Then
            If myGanttStart <> myGanttSimStart OrElse
                myGanttEnd <> myGanttSimEnd Then
                TrackBar1.Value = 20
                myTrackPrevValue = TrackBar1.Value
            End If
        ElseIf TrackBar1.Value = TrackBar1.Maximum Then
            If myGanttEnd.Subtract(myGanttStart).TotalSeconds > 1 Then
                TrackBar1.Value = 20
                myTrackPrevValue = TrackBar1.Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds myEntityLists from the entities' node lists. With FullInit it also adds each new
    ''' container to myGCList and widens the simulation range. It then sets the title from the view
    ''' ID and view names and enables the HiLo menu when any container has a continuous mode. The
    ''' range only grows and myGCList is never cleared here.
    ''' </summary>
    Private Sub setCurrentEntityLists(ByVal theEntityList As ArrayList,
                                      Optional ByVal FullInit As Boolean = False)
        myEntityLists.Clear()
        Dim aEntity As APEntity
        Dim aGC As APGanttContainer
        For Each aEntity In theEntityList
            aGC = aEntity.GanttContainer
            myEntityLists.AddUnlockedGanttNodeList(aGC.GetNodeList(aEntity))
            If FullInit AndAlso Not myGCList.Contains(aGC) Then
                myGCList.Add(aGC)
            End If
        Next
        If FullInit Then
            Dim tStr As String = "[" & myMainForm.GanttViewID.ToString & "] "
            Dim hasContinuous As Boolean = False
            For Each aGC In myGCList
                If aGC.SimStart < myGanttSimStart Then myGanttSimStart = aGC.SimStart
                If aGC.SimEnd > myGanttSimEnd Then myGanttSimEnd = aGC.SimEnd
                tStr &= aGC.GanttViewName() & " "
                If aGC.HasAContinuousMode Then hasContinuous = True
            Next
            Me.Text = tStr
            mnuHiLo.Enabled = hasContinuous
        End If
        ' May close the form when no lists remain.
        CheckEntityListCount()
    End Sub

    ''' <summary>
    ''' Returns the earliest start and latest end of the selected nodes, in seconds from
    ''' myGanttSimStart. Node seconds are relative to their own container's SimStart, so tStart
    ''' rebases them: a container starting 60 s later with a node at 10 to 40 gives 70 to 100. With
    ''' no selection the results stay at the full range length and 0.
    ''' </summary>
    Private Sub GetStartEndForSelectedNodes(ByRef StartSeconds As Int64,
                                            ByRef EndSeconds As Int64)
        StartSeconds = CLng(myGanttSimEnd.Subtract(myGanttSimStart).TotalSeconds)
        Dim theNode As APGanttNode
        Dim tStart As Int64
        EndSeconds = 0
        For Each theNode In mySelectedGanttNodes
            tStart = CLng(theNode.SimStart.Subtract(myGanttSimStart).TotalSeconds)
            If theNode.StartSeconds + tStart < StartSeconds Then
                StartSeconds = theNode.StartSeconds + tStart
            End If
            If theNode.EndSeconds + tStart > EndSeconds Then
                EndSeconds = theNode.EndSeconds + tStart
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds to the selection the nodes of displayed entities that are related to a selected node
    ''' and cross it in time. Self references and IDs of 0 or below are skipped.
    ''' </summary>
    Private Sub HiLiteRelatedEntities()
        Dim aList As ArrayList = New ArrayList
        Dim rElist As ArrayList = New ArrayList
        Dim theEntity As APEntity
        Dim theList As APGanttNodeList
        For Each theList In myEntityLists.CombinedLists
            aList.Add(theList.Entity)
        Next
        Dim theNode As APGanttNode
        Dim tempNode As APGanttNode
        Dim tempList As APGanttNodeList
        Dim aNode As APGanttNode
        Dim relId As Int64
        Dim addNode As Boolean
        Dim foundRelated As Boolean = False
        For Each theNode In mySelectedGanttNodes
            tempNode = theNode
            If tempNode.ID > 0 Then
                foundRelated = True
                For Each relId In tempNode.RelatedEntities
                    If relId > 0 AndAlso
                        tempNode.ID <> relId Then
                        theEntity = tempNode.GanttContainer.GetEntity(relId)
                        If aList.Contains(theEntity) Then
                            tempList = tempNode.GanttContainer.GetNodeList(theEntity)
                            addNode = False
                            For Each aNode In tempList
                                ' NodesCross sets addNode through its third argument; once it is
                                ' True the scan of that node list stops.
                                If APNode.NodesCross(theNode, aNode, addNode) Then
                                    ' Nodes already selected, or already queued from another
                                    ' selected node, are not added twice.
                                    If Not aNode.NodeSelected(Me) AndAlso
                                        Not rElist.Contains(aNode) Then
                                        rElist.Add(aNode)
                                    End If
                                End If
                                If addNode Then Exit For
                            Next
                        End If
                    End If
                Next
            End If
            tempNode = Nothing
        Next
        If rElist.Count > 0 Then
            For Each aNode In rElist
                aNode.NodeSelect(Me)
                mySelectedGanttNodes.Add(aNode)
            Next
        ElseIf Not foundRelated Then
            MsgBox(APMessages.NoRelatedEntities, MsgBoxStyle.Information, "Applied SimGanttViewer")
        End If
        ResetKeyDownFlags()
    End Sub

    ''' <summary>
    ''' The start and due images are rebuilt first, and both change flags are raised before the two
    ''' redraws.
    ''' </summary>
    Private Sub UpdateForColorSchemeChange()
        GenerateStartAndDueImages()
        GanttColorChanged = True
        EntityColorChanged = True
        DrawGanttImage()
        DrawEntityImage()
    End Sub

    ''' <summary>
    ''' Sizes the entity column to the longest list name in Tahoma at the gantt font height plus 10
    ''' pixels. The width is capped at 20% of both picture boxes. Example: widths 150 and 850 give a
    ''' cap of 200, and a longest name of 120 gives 130. Measuring stops once the cap is passed, and
    ''' with no measurable names the current width is kept.
    ''' </summary>
    Private Function SetInitialEntityWidth() As Int32
        Dim doWidth As Int32 = picEntity.Width
        Dim maxpix As Int32 = CInt((picEntity.Width + picGantt.Width) * 0.2)
        Dim newWidth As Int32 = 0
        Dim aSize As SizeF
        Dim g As Graphics = picEntity.CreateGraphics
        Dim f1 As New Font("Tahoma", myGanttEnvironment.GanttFontHeight)
        For Each tList As APGanttNodeList In myEntityLists.UnlockedEntityLists
            aSize = g.MeasureString(tList.Name, f1)
            If aSize.Width > newWidth Then
                newWidth = CInt(aSize.Width)
                If newWidth > maxpix Then Exit For
            End If
        Next
        g.Dispose()
        f1.Dispose()
        If newWidth > 0 Then
            newWidth += 10
            doWidth = CInt(IIf(newWidth < maxpix, newWidth, maxpix))
        End If
        Return doWidth
    End Function

    ''' <summary>
    ''' An empty list offers to close the window. Otherwise, when the draw index would show past the
    ''' last list, it steps back by one, only one position per call.
    ''' </summary>
    Private Sub CheckEntityListCount()
        If myEntityLists.Count = 0 Then
            If MsgBox("There are no items to display." & vbNewLine &
                      "Do you want to close the Gantt Window?",
                      MsgBoxStyle.YesNo, "Applied SimGanttViewer") =
                          MsgBoxResult.Yes Then
                Me.Close()
            End If
        ElseIf myEntityDrawIndex > 0 AndAlso
                myEntityDrawIndex + DisplayCount > myEntityLists.Count Then
            myEntityDrawIndex -= 1
        End If
    End Sub

    ''' <summary>
    ''' Dividing by mySecondsPerPixel and subtracting the fraction truncates toward zero rather than
    ''' letting CInt round. The left margin is then added, so 125 s at 10 s per pixel lands 12
    ''' pixels past GanttMargins(2).
    ''' </summary>
    Private Function GetXPositionForSeconds(ByVal theSeconds As Int64) As Int32
        Dim tDouble As Double = theSeconds / mySecondsPerPixel
        Return CInt(tDouble - (tDouble Mod 1) + GanttEnvironment.GanttMargins(2))
    End Function

    ''' <summary>
    ''' Removing and re-adding the scheme moves it to the end of the combo list. The selection is
    ''' then set to the form's ColorScheme, not necessarily theCS.
    ''' </summary>
    Private Sub OnColorSchemeIndexChanged_Handler(ByVal theCS As ColorScheme)
        Dim cScheme As APColorScheme = CType(theCS, APColorScheme)
        cboColorScheme.BeginUpdate()
        cboColorScheme.Items.Remove(theCS)
        cboColorScheme.Items.Add(theCS)
        cboColorScheme.SelectedItem = ColorScheme
        cboColorScheme.EndUpdate()
    End Sub

#End Region

End Class
