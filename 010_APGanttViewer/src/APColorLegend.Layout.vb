Imports ZalvaNexAP.Applications.Gantt
Imports ZalvaNexAP.Applications.Common

Partial Public Class APColorLegend
    Inherits Form

    ''' <summary>
    ''' Builds the colour legend's layout for a Gantt view. The constructor fixes every size and
    ''' position once, then CreateDiscreteDialog or CreateContinuousDialog rebuilds pnlControl from
    ''' scratch for the current mode. The discrete path gathers each distinct entry of the mode
    ''' across all the view's containers and lays hidden labels out column by column. The continuous
    ''' path lays out three gradient bands plus three slots of named value labels and text boxes.
    ''' Both paths reset myIndex, create the paging buttons, and finish by resizing the form through
    ''' SetLegendSize.
    ''' </summary>
    Public Sub New(ByVal theGanttView As APGanttView)
        InitializeComponent()
        myGanttView = theGanttView
        myContinuousModes = New ArrayList
        myDiscreteLabelList = New ArrayList
        myKeyList = New ArrayList
        ' Both arrays have three elements, indexes 0 to 2, one per gradient band.
        myImage = New Bitmap(2) {}
        myContinuousColorLabels = New Label(2) {}

        DiscreteLabelSize = New Size(100, 20)
        DiscreteStartLocation = New Point(8, 8)
        SpacingBetweenColumns = 6
        SpacingBetweenRows = 4
        MaxRows = 10
        MaxCols = 4
        AddButtonHeight = 26
        SmallLabelSize = New Size(40, 16)
        ModeLabelSize = New Size(300, 16)
        ModeLabelLocation = New Point(Min_X, 8)
        ContinuousLabelSize = New Size(136, 28)
        ContinuousLabel1Location = New Point(Min_X, 44)
        ContinuousLabel2Location = New Point(Min_X + 136, 44)
        ContinuousLabel3Location = New Point(Min_X + 272, 44)
        MinLabelLocation = New Point(Min_X, 28)
        ' Low and High are shifted 20 pixels left so their 40-pixel labels sit centred on the band
        ' boundaries at 136 and 272.
        LowLabelLocation = New Point(Min_X + 136 - 20, 28)
        HighLabelLocation = New Point(Min_X + 272 - 20, 28)
        ' Max ends at 408, the right edge of the third band (3 × 136), so its 40-pixel label is
        ' placed 40 to the left and right-aligned later.
        MaxLabelLocation = New Point(Min_X + 408 - 40, 28)
        TextBoxSize = New Size(96, 20)
        AdditionalY = 44
        ' One AdditionalY step per value slot; with three slots this is 132 pixels.
        ContinuousAddHeight = 3 * AdditionalY
        ContinuousPanelStdSize = New Size(Max_X + TextBoxSize.Width + 8, Label_Y + ContinuousAddHeight + AddButtonHeight)
        CmdLeftContinuousLocation = New Point(Min_X, Label_Y + ContinuousAddHeight)
        CmdRightContinuousLocation = New Point(Min_X + 22, Label_Y + ContinuousAddHeight)
        LblViewingContinuousLocation = New Point(ContinuousPanelStdSize.Width - 128, Label_Y + ContinuousAddHeight)

        AddHandler Me.Load, AddressOf APColorLegend_Load
        AddHandler Me.Closing, AddressOf APColorLegend_Closing
        AddHandler Me.KeyUp, AddressOf APColorLegend_KeyUp
        UpdateLegendColors(True)
    End Sub

    ''' <summary>
    ''' One coloured label per entry of the mode across the view's runs, sorted, laid out column by
    ''' column in at most MaxRows rows and MaxCols columns; more entries page with the buttons.
    ''' </summary>
    Private Sub CreateDiscreteDialog()
        ' Clearing the panel and both lists first lets this run again when the mode changes
        ' without leaving stale labels.
        pnlControl.Controls.Clear()
        myDiscreteLabelList.Clear()
        myKeyList.Clear()
        myIndex = 0
        For Each aGC As APGanttContainer In myGanttView.GanttContainerList
            Dim aMode As APGanttMode = aGC.GetMode(myModeName)
            If Not IsNothing(aMode) AndAlso aMode.IsDiscrete Then
                For Each aKey As String In aMode.ModeEntries.Values
                    ' Contains keeps each entry once even when several containers share it.
                    If Not myKeyList.Contains(aKey) Then myKeyList.Add(aKey)
                Next
            End If
        Next
        myKeyList.Sort()
        ' With 23 keys there are 10 rows and (23 + 9) \ 10 = 3 columns. With 45 keys the columns
        ' stop at MaxCols, so 40 labels are made and the rest need paging. With no keys the Max
        ' calls still give one row and one column.
        myRows = Math.Max(1, Math.Min(MaxRows, myKeyList.Count))
        myCols = Math.Max(1, Math.Min(MaxCols, (myKeyList.Count + myRows - 1) \ myRows))
        For i As Integer = 0 To myRows * myCols - 1
            Dim lbl As New Label
            lbl.Size = DiscreteLabelSize
            lbl.TextAlign = ContentAlignment.MiddleCenter
            lbl.Visible = False
            ' Labels fill column-major: with 10 rows, i = 12 goes to column 1, row 2, at (8 + 106,
            ' 8 + 2 × 24) = (114, 56).
            lbl.Location = New Point(DiscreteStartLocation.X + (i \ myRows) * (DiscreteLabelSize.Width + SpacingBetweenColumns), _
                                     DiscreteStartLocation.Y + (i Mod myRows) * (DiscreteLabelSize.Height + SpacingBetweenRows))
            pnlControl.Controls.Add(lbl)
            myDiscreteLabelList.Add(lbl)
        Next
        Dim myWidth As Integer = DiscreteStartLocation.X * 2 + myCols * (DiscreteLabelSize.Width + SpacingBetweenColumns)
        Dim myBottom As Integer = DiscreteStartLocation.Y + myRows * (DiscreteLabelSize.Height + SpacingBetweenRows)
        ' The 200-pixel floor keeps the viewing label, placed 128 pixels in from the right edge,
        ' inside the panel even for a single column.
        myWidth = Math.Max(myWidth, 200)
        CmdLeftDiscreteLocation = New Point(DiscreteStartLocation.X, myBottom)
        CmdRightDiscreteLocation = New Point(DiscreteStartLocation.X + 22, myBottom)
        LblViewingDiscreteLocation = New Point(myWidth - 128, myBottom)
        CreateRightAndLeftButtons(True)
        ' The paging buttons start hidden.
        cmdLeft.Visible = False
        cmdRight.Visible = False
        SetLegendSize(New Size(myWidth, myBottom + AddButtonHeight))
    End Sub

    ''' <summary>
    ''' Three gradient bands (Min to Low, Low to High, High to Max) and, for up to three runs at a
    ''' time, their Min, Low, High and Max values in the named slots that SetMinLowHighMaxValues fills.
    ''' </summary>
    Private Sub CreateContinuousDialog()
        pnlControl.Controls.Clear()
        myIndex = 0
        NewLegendLabel("lblMode", myModeName, ModeLabelLocation, ModeLabelSize)
        NewLegendLabel("lblMin", "Min", MinLabelLocation, SmallLabelSize)
        NewLegendLabel("lblLow", "Low", LowLabelLocation, SmallLabelSize)
        NewLegendLabel("lblHigh", "High", HighLabelLocation, SmallLabelSize)
        ' NewLegendLabel returns the new label, so its alignment can be set in the same statement.
        NewLegendLabel("lblMax", "Max", MaxLabelLocation, SmallLabelSize).TextAlign = ContentAlignment.TopRight
        Dim myBandLocations() As Point = {ContinuousLabel1Location, ContinuousLabel2Location, ContinuousLabel3Location}
        For i As Integer = 0 To 2
            myContinuousColorLabels(i) = NewLegendLabel("lblColor" & i.ToString, "", myBandLocations(i), ContinuousLabelSize)
            myContinuousColorLabels(i).BorderStyle = BorderStyle.FixedSingle
        Next
        Dim myNames() As String = {"Min", "Low", "High", "Max"}
        Dim myX() As Integer = {Min_X, Low_X, High_X, Max_X}
        For slot As Integer = 0 To 2
            For j As Integer = 0 To 3
                ' Names such as lblMinValue0 or txtHighValue2 combine the value name with the slot
                ' number, so that the values can be found by name later.
                NewLegendLabel("lbl" & myNames(j) & "Value" & slot.ToString, myNames(j), New Point(myX(j), Label_Y + slot * AdditionalY), TextBoxSize).Visible = False
                Dim txt As New TextBox
                txt.Name = "txt" & myNames(j) & "Value" & slot.ToString
                txt.ReadOnly = True
                txt.Location = New Point(myX(j), Text_Y + slot * AdditionalY)
                txt.Size = TextBoxSize
                txt.Visible = False
                pnlControl.Controls.Add(txt)
            Next
        Next
        ' False here and True in the discrete dialog choose which layout the paging buttons use.
        CreateRightAndLeftButtons(False)
        cmdLeft.Visible = False
        cmdRight.Visible = False
        lblViewingCount.Visible = False
        SetLegendSize(ContinuousPanelStdSize)
    End Sub

    Private Function NewLegendLabel(ByVal theName As String, ByVal theText As String, ByVal theLocation As Point, ByVal theSize As Size) As Label
        Dim lbl As New Label
        lbl.Name = theName
        lbl.Text = theText
        lbl.Location = theLocation
        lbl.Size = theSize
        pnlControl.Controls.Add(lbl)
        Return lbl
    End Function

    Private Sub SetLegendSize(ByVal theClientSize As Size)
        ' SizeFromClientSize adds the border and title bar to the requested client area. The
        ' result is kept in mySize as well as applied to the form.
        mySize = SizeFromClientSize(theClientSize)
        Me.Size = mySize
    End Sub

End Class
