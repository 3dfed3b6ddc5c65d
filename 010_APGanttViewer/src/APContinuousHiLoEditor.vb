Option Strict On
Option Explicit On
Imports APGanttViewer.APColorScheme
Imports System.Enum
Imports ZalvaNexAP.Applications.Gantt
Public Class APContinuousHiLoEditor
    Inherits System.Windows.Forms.Form
    Private myMainForm As APGanttMain
    Private myIgnoreErrorFlag As Boolean = False
    Private myGC As APGanttContainer = Nothing
    Private myCS As APColorScheme = Nothing
    Private myMode As APGanttMode = Nothing
    Private myModeColors As APGanttModeColors = Nothing
    ''' <summary>
    ''' Bitmaps currently shown, kept so the next redraw can dispose them.
    ''' </summary>
    Private myImage(2) As Bitmap
    Private myMaxPixels As Integer
    ''' <summary>
    ''' One count array per range (Min-Low, Low-High, High-Max), indexed by pixel column.
    ''' </summary>
    Private myHitArray(2)() As Double
    Private myLowHits As Double
    Private myHighHits As Double
    Private myNumPerPixel(2) As Double
    Private myMaxHitCount As Double
    Private myInitializedFlag As Boolean = False
    Public Sub New(ByVal theMainForm As APGanttMain)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        myMainForm = theMainForm

        Dim i As Integer
        For i = 0 To 2
            myImage(i) = Nothing
        Next

        For Each aGC As APGanttContainer In myMainForm.AllGanttContainers.Values
            If (aGC.HasAContinuousMode) Then
                cboRun.Items.Add(aGC)
            End If
        Next

        For Each aColorScheme As APColorScheme In myMainForm.AllColorSchemes.Values
            cboColorScheme.Items.Add(aColorScheme)
        Next
        ' The scheme must be set before a run is selected, since the mode handler reads myCS.
        cboColorScheme.SelectedItem = myMainForm.SelectedColorScheme
        myCS = myMainForm.SelectedColorScheme

        ' Runs the run and mode handlers before Load. myInitializedFlag is still false, so they
        ' skip drawing and Load draws once.
        cboRun.SelectedIndex = 0
    End Sub

    Private Sub cboRun_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRun.SelectedIndexChanged
        ' Keeps the same mode name selected when switching runs, if the new run has it.
        Dim curMode As String = cboMode.Text
        ' Clearing drops the selection, so the index set below always raises
        ' cboMode_SelectedIndexChanged and myMode is reloaded from the new run.
        cboMode.Items.Clear()


        myGC = CType(cboRun.SelectedItem, APGanttContainer)
        For Each aMode As APGanttMode In myGC.Modes.Values
            If (Not aMode.IsDiscrete) Then
                cboMode.Items.Add(aMode.Name)
            End If
        Next

        If (cboMode.Items.Contains(curMode)) Then
            cboMode.SelectedIndex = cboMode.Items.IndexOf(curMode)
        Else
            cboMode.SelectedIndex = 0
        End If

        If (cmdApply.Enabled) Then
            ShowWarning("Unapplied changes discarded.")
        End If

        If (myInitializedFlag) Then
            DrawPlotImage(False)
        End If
    End Sub

    Private Sub cboMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMode.SelectedIndexChanged
        myMode = myGC.GetMode(cboMode.Text)
        myModeColors = myCS.GetGanttModeColors(cboMode.Text)
        If (cmdApply.Enabled) Then
            ShowWarning("Unapplied changes discarded.")
        Else
            ClearError()
        End If

        ' Suppresses error display while the boxes are refilled. Each assignment raises
        ' txtLowHigh_TextChanged, and a new Low checked against the old High can fail briefly.
        myIgnoreErrorFlag = True
        txtMin.Text = myMode.Min.ToString
        txtMax.Text = myMode.Max.ToString
        txtLow.Text = myMode.Low.ToString
        txtHigh.Text = myMode.High.ToString
        myIgnoreErrorFlag = False
        If (myInitializedFlag) Then
            DrawPlotImage(False)
        End If
    End Sub

    ''' <summary>
    ''' Checks against the mode's stored Min and Max, not the read-only boxes, and Low must be
    ''' strictly below High. Apply is enabled only when the entries differ from the mode's current
    ''' values. Reset also stays on while applied values differ from the originals.
    ''' </summary>
    Private Sub txtLowHigh_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLow.TextChanged, txtHigh.TextChanged
        If Not IsNumeric(txtLow.Text) Then
            ShowError("The Low value must be numeric.")
            Exit Sub
        ElseIf Not IsNumeric(txtHigh.Text) Then
            ShowError("The High value must be numeric.")
            Exit Sub
        End If

        Dim curLowValue As Double = CDbl(txtLow.Text)
        Dim curHighValue As Double = CDbl(txtHigh.Text)

        If curLowValue < myMode.Min Then
            ShowError("The Low value can't be less than the Min value.")
        ElseIf curHighValue > myMode.Max Then
            ShowError("The High value can't be greater than the Max value.")
        ElseIf curLowValue >= curHighValue Then
            ShowError("The Low value must be less than the High value.")
        Else
            ClearError()
            If ((curLowValue <> myMode.Low) OrElse _
                (curHighValue <> myMode.High)) Then
                cmdApply.Enabled = True
                cmdReset.Enabled = True
            Else
                cmdApply.Enabled = False
                If (myMode.Low <> myMode.OrginalLow) OrElse _
                    (myMode.High <> myMode.OrginalHigh) Then
                    cmdReset.Enabled = True
                Else
                    cmdReset.Enabled = False
                End If
            End If
        End If
    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        myMode.Low = CDbl(txtLow.Text)
        myMode.High = CDbl(txtHigh.Text)
        ' The redraw recalculates hits because new Low and High values move the range boundaries.
        myMainForm.UpdatedGanttModeHiLo(myGC, myMode)
        cmdApply.Enabled = False
        DrawPlotImage(False)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' A pending valid change is applied on OK rather than dropped.
        If (cmdApply.Enabled) Then
            cmdApply_Click(sender, e)
        End If

        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        myIgnoreErrorFlag = True
        ' The boxes are refilled first because cmdApply_Click reads Low and High from them.
        txtLow.Text = myMode.OrginalLow.ToString
        txtHigh.Text = myMode.OrginalHigh.ToString
        myIgnoreErrorFlag = False
        If (myMode.Low <> myMode.OrginalLow) OrElse _
            (myMode.High <> myMode.OrginalHigh) Then
            cmdApply_Click(sender, e)
        End If
        ClearError()
        cmdReset.Enabled = False
    End Sub


    Private Sub APContinuousHiLoEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DrawPlotImage(False)
        myInitializedFlag = True
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' Toggling rechecks the entries and enables Apply only when they are valid; the plot is
        ' rescaled when Apply redraws with recalculated hits.
        txtLowHigh_TextChanged(sender, e)
        If Not lblError.Visible Then
            cmdApply.Enabled = True
        End If
    End Sub

    Private Sub cboColorScheme_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboColorScheme.SelectedIndexChanged
        myCS = CType(cboColorScheme.SelectedItem, APColorScheme)
        myModeColors = myCS.GetGanttModeColors(cboMode.Text)

        If (myInitializedFlag) Then
            DrawPlotImage(True)
        End If
    End Sub

    ''' <summary>
    ''' Relies on CalculateHits having sized myHitArray. Each row lists one column index across the
    ''' three ranges.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ListBox1.Items.Clear()
        ListBox1.Items.Add("Low Hits: " & myLowHits.ToString() & vbTab & "High Hits: " & myHighHits.ToString())
        For i As Integer = 0 To myMaxPixels - 2
            Dim aStr As String = "[" & i.ToString() & "]" & vbTab
            aStr = aStr & myHitArray(0)(i).ToString() & vbTab & vbTab
            aStr = aStr & myHitArray(1)(i).ToString() & vbTab & vbTab
            aStr = aStr & myHitArray(2)(i).ToString()
            ListBox1.Items.Add(aStr)
        Next
    End Sub


#Region "Error Handling"

    Private Sub ClearError()
        If Not myIgnoreErrorFlag Then
            lblError.Visible = False
            picCaution.Visible = False
            cmdOK.Enabled = True
        End If
    End Sub

    Private Sub ShowWarning(ByVal theWarning As String)
        If Not myIgnoreErrorFlag Then
            lblError.Text = theWarning
            lblError.Visible = True
            picCaution.Visible = True
            cmdApply.Enabled = False
        End If
    End Sub

    Private Sub ShowError(ByVal theError As String)
        If Not myIgnoreErrorFlag Then
            lblError.Text = theError
            lblError.Visible = True
            picCaution.Visible = True
            cmdOK.Enabled = False
            cmdApply.Enabled = False
            ' After an invalid entry, Reset remains the way back to the original values.
            cmdReset.Enabled = True
        End If
    End Sub
#End Region

#Region "Plot Drawing"
    Private Sub DrawPlotImage(ByVal ColorChangeOnly As Boolean)
        If (IsNothing(myGC)) Then
            Exit Sub
        End If
        If (IsNothing(myMode)) Then
            Exit Sub
        End If


        ' Here are three Bitmaps used to draw the three Image values for Min-Low, Low-High, High-Max
        Dim aImage(2) As Bitmap
        Dim gr(2) As Drawing.Graphics

        For i As Integer = 0 To 2
            aImage(i) = New Bitmap(picPlot1.ClientRectangle.Width, picPlot1.ClientRectangle.Height)
            gr(i) = Drawing.Graphics.FromImage(aImage(i))

            ' This will clear the image to the background color
            gr(i).Clear(myCS.GanttColors(0))
        Next


        ' A colour-only change reuses the previous hit arrays.
        If Not (ColorChangeOnly) Then
            ' Calculate the hit array for all entities.
            CalculateHits()
        End If

        ' OK, now we have the hit array filled, time to draw the graphs.
        Dim aCenterPoint As Point
        Dim anEndPoint As Point
        Dim aPen As Pen
        Dim aValue As Double
        Dim x2 As Integer
        Dim y2 As Integer

        ' Set the initial loop values
        Dim MaxY1 As Integer = picPlot1.ClientRectangle.Height
        For i As Integer = 0 To myMaxPixels - 2
            ' Here we loop 3 times since there are 3 total plots (0,1,2)
            For j As Integer = 0 To 2
                ' If the mode is CONTINUOUS then the graph plot is that of piece-wise linear
                '   functions.  The X value needs to be offset to account for the piece-wise
                '   function properties.
                Select Case j
                    ' The x offsets keep bars off the edge columns that carry the Low and High
                    ' lines. Plot 0 has Low at its right edge, plot 1 has Low at x = 0 and High at
                    ' its right edge, and plot 2 has High at x = 0.
                    Case 0
                        x2 = i
                        aValue = myMode.Min
                    Case 1
                        x2 = i + 2
                        aValue = myMode.Low
                    Case Else
                        x2 = i + 1
                        aValue = myMode.High
                End Select

                ' Empty columns stay background. A filled column is coloured by the value at its
                ' midpoint: Min 0 and width 0.5 colour column 3 as 1.75.
                If (myHitArray(j)(i) > 0) Then
                    aCenterPoint = New Point(x2, MaxY1)
                    ' The count in myMaxHitCount gets a 100-pixel bar, so 5 hits against a maximum
                    ' of 20 rise 25 pixels.
                    y2 = CInt(MaxY1 - ((myHitArray(j)(i) * 100.0) / myMaxHitCount))
                    ' Keeps every non-empty column at least one pixel tall. A normalized count of
                    ' 0.2 against 100 would otherwise round to zero height.
                    If y2 > MaxY1 - 1 Then
                        y2 = MaxY1 - 1
                    End If
                    anEndPoint = New Point(x2, y2)

                    ' Update the value based on where in the loop we are.
                    aValue += (i * myNumPerPixel(j)) + myNumPerPixel(j) / 2

                    ' Set the pen color based on the value.
                    aPen = New Pen(CreateContinuousColor(myMode, myModeColors, aValue))

                    ' Draw the line
                    gr(j).DrawLine(aPen, aCenterPoint, anEndPoint)
                    aPen.Dispose()
                End If
            Next
        Next

        ' Now take care of drawing in the Low and High line that define the mode breaks.

        ' Set value = myLow and x = 0 to picPure1.ClientRectangle.Width + 1 for first graph (low)
        ' Set value = myLow and x = 0 to picPure1.ClientRectangle.Width + 1 for second graph (low)
        ' Set value = myHigh and x = 0 to picPure1.ClientRectangle.Width + 1 for second graph (high)
        ' Set value = myHigh and x = 0 to picPure1.ClientRectangle.Width + 1 for third graph (high)

        Dim aLeft As Integer = 0
        Dim aRight As Integer = picPlot1.ClientRectangle.Width - 1

        aValue = myMode.Low
        aPen = New Pen(CreateContinuousColor(myMode, myModeColors, aValue))
        aCenterPoint = New Point(aRight, MaxY1 - 1)
        ' Exact Low hits are drawn as plot 0's right edge and plot 1's left edge, on the same
        ' scale as the bars.
        anEndPoint = New Point(aRight, CInt(MaxY1 - ((myLowHits * 100) / myMaxHitCount)))
        gr(0).DrawLine(aPen, aCenterPoint, anEndPoint)

        aCenterPoint = New Point(aLeft, MaxY1 - 1)
        anEndPoint = New Point(aLeft, CInt(MaxY1 - ((myLowHits * 100) / myMaxHitCount)))
        gr(1).DrawLine(aPen, aCenterPoint, anEndPoint)

        aPen.Dispose()
        ' High gets its own colour and is drawn as plot 1's right edge and plot 2's left edge.
        aValue = myMode.High
        aPen = New Pen(CreateContinuousColor(myMode, myModeColors, aValue))
        aCenterPoint = New Point(aRight, MaxY1 - 1)
        anEndPoint = New Point(aRight, CInt(MaxY1 - ((myHighHits * 100) / myMaxHitCount)))
        gr(1).DrawLine(aPen, aCenterPoint, anEndPoint)

        aCenterPoint = New Point(aLeft, MaxY1 - 1)
        anEndPoint = New Point(aLeft, CInt(MaxY1 - ((myHighHits * 100) / myMaxHitCount)))
        gr(2).DrawLine(aPen, aCenterPoint, anEndPoint)

        ' The boxes take the new bitmaps before the old ones are disposed below, so a box never
        ' holds a disposed image.
        picPlot1.Image = aImage(0)
        picPlot2.Image = aImage(1)
        picPlot3.Image = aImage(2)

        For i As Integer = 0 To 2
            If Not IsNothing(myImage(i)) Then
                myImage(i).Dispose()
            End If
            myImage(i) = aImage(i)

            ' Dispose of the graphics object
            gr(i).Dispose()
        Next

        ' Dipose of the Pen.  The three Bitmap's were disposed of above.
        If Not IsNothing(aPen) Then
            aPen.Dispose()
        End If

    End Sub

    Private Sub CalculateHits()
        ' First we need to scale the graph so it goes from X = 0 to 'entity.Count', 
        '   we then need to figure out what ticks profiles lie on.
        myMaxPixels = picPlot1.ClientRectangle.Width

        ReDim myHitArray(0)(myMaxPixels - 2)
        ReDim myHitArray(1)(myMaxPixels - 2)
        ReDim myHitArray(2)(myMaxPixels - 2)
        myLowHits = 0
        myHighHits = 0
        myMaxHitCount = 0

        Dim i As Integer
        Dim j As Integer
        For i = 0 To 2
            For j = 0 To myMaxPixels - 2
                myHitArray(i)(j) = 0
            Next
        Next

        ' Value width of one column. With a 150-pixel plot, Min 0 and Low 74, each column covers
        ' 74 / 148 = 0.5, so a value of 10.3 falls in column 20.
        myNumPerPixel(0) = (myMode.Low - myMode.Min) / (myMaxPixels - 2)
        ' The middle range gets one column fewer, matching the two-pixel offset it is drawn with
        ' in DrawPlotImage.
        myNumPerPixel(1) = (myMode.High - myMode.Low) / (myMaxPixels - 3)
        ' Index myMaxPixels - 2 of range 2 lies past this scale and collects values at or above
        ' Max.
        myNumPerPixel(2) = (myMode.Max - myMode.High) / (myMaxPixels - 2)

        Dim anEntity As APEntity
        Dim aNode As APGanttNode
        Dim nodeList As APGanttNodeList
        For Each anEntity In myGC.AllEntities.Values
            nodeList = myGC.GetNodeList(anEntity)
            For Each aNode In nodeList
                If (aNode.HasEntryForMode(myMode.Name)) Then
                    ' Now we hit that spot
                    HitMe(CDbl(aNode.ModeEntry(myMode.Name)))
                End If
            Next
        Next

        ' Seeds the scale with the exact Low and High counts so those edge lines also fit the plot
        ' height.
        If myLowHits > myHighHits Then
            myMaxHitCount = myLowHits
        Else
            myMaxHitCount = myHighHits
        End If

        For i = 0 To 2
            For j = 0 To myMaxPixels - 2
                ' Divides each count by its column's value width, so ranges of different widths
                ' compare as densities: 6 hits in a 0.5-wide column become 12. A collapsed range
                ' is skipped.
                If (CheckBox1.Checked AndAlso myNumPerPixel(i) > 0) Then
                    myHitArray(i)(j) /= myNumPerPixel(i)
                End If
                If myHitArray(i)(j) > myMaxHitCount Then
                    myMaxHitCount = myHitArray(i)(j)
                End If
            Next
        Next
        If myMaxHitCount = 0 Then
            myMaxHitCount = 1
        End If

    End Sub

    ' This function takes the lower-left corner of the box that just got hit.
    Private Sub HitMe(ByVal aValue As Double)
        ' First see if its an exact value matching a low or high value.
        If aValue = myMode.Low Then
            myLowHits += 1
            Exit Sub
        ElseIf aValue = myMode.High Then
            myHighHits += 1
            Exit Sub
        End If

        ' There is a slight (bug ?) in the Hi-Lo runs.  No data is stored equal to the Low or High value unless
        ' its two distinct modes (IE Normal, Peak ... there is no data at "Low" value for Peak mode
        If (myMode.Min = myMode.Low) AndAlso (aValue <= myMode.Min) Then
            ' No data gets put at Min = Low (its set to Low-Min = Two distinct modes)
            myLowHits += 1
            Exit Sub
        End If
        If (myMode.High = myMode.Max) AndAlso (aValue >= myMode.Max) Then
            ' No data gets put at Max = High (its set to High-Max = Two distinct modes)
            myHighHits += 1
            Exit Sub
        End If

        ' The early exits above keep a zero column width away from the divisions below. When Low =
        ' Min, myNumPerPixel(0) is 0, but every value at or below Min has already been counted.
        Dim aPos As Double
        ' Values outside Min..Max are clamped into the first or last column rather than dropped.
        If aValue <= myMode.Min Then
            myHitArray(0)(0) += 1
        ElseIf aValue >= myMode.Max Then
            myHitArray(2)(myMaxPixels - 2) += 1
        Else
            If aValue < myMode.Low Then
                aPos = (aValue - myMode.Min) / myNumPerPixel(0)
                ' Drops the fraction so the column is the floor of aPos. CInt alone rounds to
                ' nearest, so 20.6 would land in column 21 instead of 20.
                aPos -= aPos Mod 1
                myHitArray(0)(CInt(aPos)) += 1
            ElseIf aValue > myMode.High Then
                aPos = (aValue - myMode.High) / myNumPerPixel(2)
                aPos -= aPos Mod 1
                myHitArray(2)(CInt(aPos)) += 1
            Else
                aPos = (aValue - myMode.Low) / myNumPerPixel(1)
                aPos -= aPos Mod 1
                myHitArray(1)(CInt(aPos)) += 1
            End If
        End If

    End Sub
#End Region

End Class
