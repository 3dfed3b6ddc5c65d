' Shows a color legend window for the mode currently selected in an APGanttView. The mode is
' discrete or continuous. A discrete mode is drawn as a grid of reusable labels, one per
' color-table key, each filled with that key's color. A continuous mode is drawn as three gradient
' bars (Min→Low, Low→High, High→Max) plus Min/Low/High/Max value boxes for each container's mode.
' UpdateLegendColors chooses which layout to build by asking every Gantt container for the mode.
' After that, the left/right buttons and the update methods share myIndex as the paging offset
' into either myKeyList or myContinuousModes. Closing the form calls back into the owning view.
Imports ZalvaNexAP.Applications.Gantt
Imports ZalvaNexAP.Applications.Common
Imports System.Windows.Forms
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D

Public Class APColorLegend
    Inherits Form

#Region "DECLARATIONS"

    ''' <summary>
    ''' Per-instance window size, applied to the form in the Load handler.
    ''' </summary>
    Private mySize As Size
    ''' <summary>
    ''' The discrete grid's layout metrics. Being Shared, one set of values serves every legend
    ''' instance.
    ''' </summary>
    Private Shared DiscreteLabelSize As Size
    Private Shared DiscreteStartLocation As Point
    Private Shared SpacingBetweenColumns As Integer
    Private Shared SpacingBetweenRows As Integer
    Private Shared MaxRows As Integer
    Private Shared MaxCols As Integer
    Private Shared AddButtonHeight As Integer


    Private Shared CmdLeftDiscreteLocation As Point
    Private Shared CmdRightDiscreteLocation As Point
    Private Shared LblViewingDiscreteLocation As Point
    Private Shared ContinuousPanelStdSize As Size
    Private Shared ContinuousAddHeight As Integer
    Private Shared TextBoxSize As Size
    Private Shared SmallLabelSize As Size
    Private Shared ContinuousLabelSize As Size
    Private Shared ModeLabelSize As Size
    Private Shared ModeLabelLocation As Point
    Private Shared MinLabelLocation As Point
    Private Shared LowLabelLocation As Point
    Private Shared HighLabelLocation As Point
    Private Shared MaxLabelLocation As Point
    Private Shared ContinuousLabel1Location As Point
    Private Shared ContinuousLabel2Location As Point
    Private Shared ContinuousLabel3Location As Point
    Private Shared CmdLeftContinuousLocation As Point
    Private Shared CmdRightContinuousLocation As Point
    Private Shared LblViewingContinuousLocation As Point

    ''' <summary>
    ''' Fixed pixel positions of the continuous value row: labels at Y 88 and text boxes at Y 104,
    ''' with columns 104 pixels apart (8, 112, 216, 320).
    ''' </summary>
    Private Const Label_Y As Integer = 88
    Private Const Text_Y As Integer = 104
    Private Const Min_X As Integer = 8
    Private Const Low_X As Integer = 112
    Private Const High_X As Integer = 216
    Private Const Max_X As Integer = 320
    Private Shared AdditionalY As Integer

    ''' <summary>
    ''' Three bitmaps that hold the rendered gradients. The label at the same index uses each one as
    ''' its background image.
    ''' </summary>
    Private myImage() As Bitmap
    Private myGanttView As APGanttView
    Private myModeName As String
    ''' <summary>
    ''' ID of the color scheme that was last drawn. UpdateLegendColors compares it with the view's
    ''' current scheme to decide whether a redraw is needed.
    ''' </summary>
    Private m_ColorSchemeID As Long
    Private myIsDiscreteFlag As Boolean
    ''' <summary>
    ''' Modes named myModeName, collected from the containers in the view's container order. Each
    ''' page shows up to three of them.
    ''' </summary>
    Private myContinuousModes As ArrayList
    Private myContinuousColorLabels() As Label
    ''' <summary>
    ''' Paging offset of the first visible item. In discrete mode it indexes myKeyList and moves by
    ''' myRows (one grid column). In continuous mode it indexes myContinuousModes and moves by 3.
    ''' </summary>
    Private myIndex As Integer
    Private WindowOverPanel As Size
    ''' <summary>
    ''' Pool of myRows*myCols labels that is reused on every page. myKeyList supplies the text and
    ''' color keys in display order.
    ''' </summary>
    Private myDiscreteLabelList As ArrayList
    Private myKeyList As ArrayList
    Private myAtTheMaxFlag As Boolean
    Private myRows As Integer
    Private myCols As Integer
    Private lblViewingCount As Label

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Applies the size computed during setup, because the designer size would otherwise stand.
    ''' </summary>
    Private Sub APColorLegend_Load(ByVal sender As Object, ByVal e As EventArgs)
        Me.Size = Me.mySize
    End Sub

    ''' <summary>
    ''' Notifies the owning view before the form goes away.
    ''' </summary>
    Private Sub APColorLegend_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        myGanttView.ResetColorLegendToNothing()
    End Sub

    ''' <summary>
    ''' Moves forward one grid column (discrete) or one page of three modes (continuous). There is
    ''' no upper clamp here; the update methods disable cmdRight once the last item is visible.
    ''' </summary>
    Private Sub cmdRight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRight.Click

        If Me.myIsDiscreteFlag Then
            myIndex = myIndex + Me.myRows
            UpdateDiscreteColors()
        Else
            myIndex = myIndex + 3
            UpdateMinLowHighMaxDisplay()
        End If

        ' When the button has just disabled itself, focus moves to the opposite button so keyboard
        ' focus does not stay on a disabled control.
        If Not cmdRight.Enabled Then
            Me.cmdLeft.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Mirror of cmdRight_Click, with the offset clamped at zero. For example, myRows 5 and myIndex
    ''' 3 gives -2, which becomes 0.
    ''' </summary>
    Private Sub cmdLeft_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdLeft.Click

        If Me.myIsDiscreteFlag Then
            myIndex = myIndex - Me.myRows

            If myIndex < 0 Then myIndex = 0
            UpdateDiscreteColors()
        Else
            myIndex = myIndex - 3

            If myIndex < 0 Then myIndex = 0
            UpdateMinLowHighMaxDisplay()
        End If

        If Not cmdLeft.Enabled Then
            Me.cmdRight.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Escape closes the legend, which runs the Closing handler.
    ''' </summary>
    Private Sub APColorLegend_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

#End Region

#Region "Pupulate Legend"

    ''' <summary>
    ''' Builds the paging label and buttons only on the first call, while cmdLeft is still Nothing.
    ''' Every call re-adds them to pnlControl and moves them to the discrete or continuous
    ''' positions. The buttons start disabled and the counter starts hidden; the update methods
    ''' reveal them only when the items do not fit on one page.
    ''' </summary>
    Private Sub CreateRightAndLeftButtons(ByVal ForDiscreteView As Boolean)
        If IsNothing(cmdLeft) Then
            lblViewingCount = New Label()
            lblViewingCount.Font = APConstants.DEFAULT_FONT
            lblViewingCount.TextAlign = ContentAlignment.MiddleRight
            lblViewingCount.Size = New Size(120, 16)
            lblViewingCount.Visible = False

            cmdLeft = New Button()
            cmdLeft.Font = APConstants.DEFAULT_FONT
            cmdLeft.Enabled = False
            cmdLeft.Name = "cmdLeft"
            cmdLeft.Size = New Size(18, 16)
            cmdLeft.Text = "<"

            cmdRight = New Button()
            cmdRight.Font = APConstants.DEFAULT_FONT
            cmdRight.Enabled = False
            cmdRight.Name = "cmdRight"
            cmdRight.Size = New Size(18, 16)
            cmdRight.Text = ">"
        End If

        pnlControl.Controls.Add(lblViewingCount)
        pnlControl.Controls.Add(cmdLeft)
        pnlControl.Controls.Add(cmdRight)

        If ForDiscreteView Then
            cmdLeft.Location = CmdLeftDiscreteLocation
            cmdRight.Location = CmdRightDiscreteLocation
            lblViewingCount.Location = LblViewingDiscreteLocation
        Else
            cmdLeft.Location = CmdLeftContinuousLocation
            cmdRight.Location = CmdRightContinuousLocation
            lblViewingCount.Location = LblViewingContinuousLocation
        End If
    End Sub

    ''' <summary>
    ''' If the view's mode changed, forces a full rebuild. Otherwise only continuous legends are
    ''' refreshed, since their Min/Low/High/Max values can change while discrete keys stay the same.
    ''' </summary>
    Public Sub UpdateLegendValues()
        If myGanttView.cboMode.Text <> myModeName Then
            UpdateLegendColors(True)
        Else
            If (Not myIsDiscreteFlag) Then
                UpdateMinLowHighMaxDisplay()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the layout when the mode name differs from the one last shown. If the name is the
    ''' same, it only recolors when the scheme ID changed or ForceUpdate is set.
    ''' </summary>
    Public Sub UpdateLegendColors(Optional ByVal ForceUpdate As Boolean = False)
        If myGanttView.cboMode.Text <> myModeName Then
            myModeName = myGanttView.cboMode.Text
            m_ColorSchemeID = myGanttView.ColorScheme.ID
            myContinuousModes.Clear()
            myIsDiscreteFlag = False

            ' Containers without the mode are skipped. The first discrete mode found stops the
            ' scan. Continuous modes accumulate, so an empty list results when no container has
            ' the mode and the continuous layout is still chosen.
            For Each sub_GanttContainer As APGanttContainer In myGanttView.GanttContainerList
                Dim sub_GanttMode As APGanttMode = sub_GanttContainer.GetMode(myModeName)

                If Not IsNothing(sub_GanttMode) Then
                    myIsDiscreteFlag = sub_GanttMode.IsDiscrete

                    If myIsDiscreteFlag Then
                        Exit For
                    Else
                        myContinuousModes.Add(sub_GanttMode)
                    End If
                End If
            Next

            If myIsDiscreteFlag Then
                MakeMeDiscrete()
            Else
                MakeMeContinuous()
            End If
        ElseIf m_ColorSchemeID <> myGanttView.ColorScheme.ID OrElse ForceUpdate Then
            If myIsDiscreteFlag Then
                UpdateDiscreteColors()
            Else
                UpdateContinuousColors()
            End If
        End If
    End Sub

#Region "Discrete Color Legend"

    Private Sub MakeMeDiscrete()
        CreateDiscreteDialog()
        UpdateDiscreteColors()
    End Sub

    ''' <summary>
    ''' Fills the label pool from myKeyList starting at myIndex. Example with a 5x3 grid and 17
    ''' keys: at index 0, keys 0–14 are shown with "1 - 15 of 17". After cmdRight (index 5), 17 is
    ''' not greater than 20, so keys 5–16 fill labels 0–11, labels 12–14 are hidden, the text reads
    ''' "6 - 17 of 17", and cmdRight is disabled.
    ''' </summary>
    Private Sub UpdateDiscreteColors()
        Dim DiscreteColorList As Hashtable
        Dim sub_GanttModeColors As APGanttModeColors

        sub_GanttModeColors = myGanttView.ColorScheme.GetGanttModeColors(myModeName)
        DiscreteColorList = sub_GanttModeColors.ColorTable

        Dim lbl As Label
        Dim i As Integer
        Dim counter As Integer = 0
        Dim theValuesExceedTheDefault As Boolean = False

        ' Paging controls appear only when the keys outnumber the grid cells.
        If myKeyList.Count > myRows * myCols Then
            theValuesExceedTheDefault = True
            Me.cmdLeft.Visible = True
            Me.cmdRight.Visible = True
            lblViewingCount.Visible = True
        End If

        ' Strictly greater means a full page can be shown and at least one key still lies beyond
        ' it, so forward paging stays enabled.
        If myKeyList.Count > myIndex + myRows * myCols Then
            For i = myIndex To myIndex + (myRows * myCols - 1)
                lbl = CType(myDiscreteLabelList(counter), Label)
                lbl.Text = CStr(myKeyList(i))
                lbl.Visible = True
                ' Each key's color comes from the scheme's color table entry for that key, cast to
                ' APDiscreteColor.
                SetLabelBackColor(lbl, CType(DiscreteColorList(myKeyList(i)), APDiscreteColor).Color)
                counter = counter + 1
            Next

            If theValuesExceedTheDefault Then
                cmdRight.Enabled = True
                lblViewingCount.Text = (myIndex + 1).ToString() + " - " + (myIndex + myRows * myCols).ToString + " of " + myKeyList.Count.ToString()
            End If
        Else
            For i = myIndex To myKeyList.Count - 1
                lbl = CType(myDiscreteLabelList(counter), Label)
                lbl.Text = CStr(myKeyList(i))
                lbl.Visible = True
                SetLabelBackColor(lbl, CType(DiscreteColorList(myKeyList(i)), APDiscreteColor).Color)

                counter = counter + 1
                If theValuesExceedTheDefault Then lblViewingCount.Text = (myIndex + 1).ToString() + " - " + myKeyList.Count.ToString + " of " + myKeyList.Count.ToString()
            Next

            If theValuesExceedTheDefault Then
                ' Hides the unused tail of the pool. The first unused slot is the number of keys
                ' remaining from myIndex.
                For i = myKeyList.Count - myIndex To myRows * myCols - 1
                    lbl = CType(myDiscreteLabelList(i), Label)
                    lbl.Visible = False
                Next
                cmdRight.Enabled = False
            End If
        End If

        If theValuesExceedTheDefault Then
            If myIndex > 0 Then
                cmdLeft.Enabled = True
            Else
                cmdLeft.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Picks a readable text color from the sum of the RGB channels. The threshold of 382 is about
    ''' half the maximum of 765. For example, (200,100,50) sums to 350, which gives white text;
    ''' (200,200,50) sums to 450, which gives black text.
    ''' </summary>
    Private Sub SetLabelBackColor(ByVal theLabel As Label, ByVal theColor As Color)
        theLabel.BackColor = theColor
        If (CInt(theColor.R) + CInt(theColor.G) + CInt(theColor.B)) < 382 Then
            theLabel.ForeColor = Color.White
        Else
            theLabel.ForeColor = Color.Black
        End If
    End Sub

#End Region

#Region "Continuous Color Legend"

    Private Sub MakeMeContinuous()
        CreateContinuousDialog()
        UpdateContinuousColors()
        UpdateMinLowHighMaxDisplay()
    End Sub

    ''' <summary>
    ''' Redraws the three gradient bars from the current scheme's Min/Low/High/Max colors, so
    ''' adjacent bars meet at a shared color. Each bitmap is sized to its label's client area.
    ''' </summary>
    Private Sub UpdateContinuousColors()
        Dim aBrush As LinearGradientBrush
        Dim i As Integer
        Dim GradientGraphic As Graphics
        Dim startColor As Color
        Dim endColor As Color

        For i = 0 To 2
            ' The label's background is cleared before the old bitmap is disposed, so the label
            ' never refers to a disposed image.
            myContinuousColorLabels(i).BackgroundImage = Nothing

            If Not IsNothing(myImage(i)) Then myImage(i).Dispose()
            myImage(i) = New Bitmap(myContinuousColorLabels(i).ClientRectangle.Width, myContinuousColorLabels(i).ClientRectangle.Height)
            GradientGraphic = Graphics.FromImage(myImage(i))

            Select Case i
                Case 0
                    startColor = myGanttView.ColorScheme.GetGanttModeColors(myModeName).MinColor
                    endColor = myGanttView.ColorScheme.GetGanttModeColors(myModeName).LowColor
                Case 1
                    startColor = myGanttView.ColorScheme.GetGanttModeColors(myModeName).LowColor
                    endColor = myGanttView.ColorScheme.GetGanttModeColors(myModeName).HighColor
                Case 2
                    startColor = myGanttView.ColorScheme.GetGanttModeColors(myModeName).HighColor
                    endColor = myGanttView.ColorScheme.GetGanttModeColors(myModeName).MaxColor
            End Select

            ' The brush and graphics are disposed each pass, but the bitmap is kept because the
            ' label displays it until the next redraw.
            aBrush = New LinearGradientBrush(myContinuousColorLabels(i).ClientRectangle, startColor, endColor, LinearGradientMode.Horizontal)
            GradientGraphic.FillRectangle(aBrush, myContinuousColorLabels(i).ClientRectangle)
            myContinuousColorLabels(i).BackgroundImage = myImage(i)
            GradientGraphic.Dispose()
            aBrush.Dispose()
        Next i
    End Sub

    ''' <summary>
    ''' Shows the value sets of up to three continuous modes, starting at myIndex. Example with 5
    ''' modes: at index 0, modes 0–2 are shown with "1 - 3 of 5". After cmdRight (index 3), modes
    ''' 3–4 fill slots 0–1, slot 2 is hidden, the text reads "4 - 5 of 5", and cmdRight is disabled.
    ''' </summary>
    Private Sub UpdateMinLowHighMaxDisplay()
        Dim i As Integer
        Dim counter As Integer = 0
        Dim theValuesExceedTheDefault As Boolean = False

        If myContinuousModes.Count > 3 Then
            theValuesExceedTheDefault = True
            Me.cmdLeft.Visible = True
            Me.cmdRight.Visible = True
            lblViewingCount.Visible = True
        End If

        If myContinuousModes.Count > myIndex + 3 Then
            For i = myIndex To myIndex + 2
                SetMinLowHighMaxValues(i, counter)
                counter = counter + 1
            Next

            If theValuesExceedTheDefault Then
                cmdRight.Enabled = True
                lblViewingCount.Text = (myIndex + 1).ToString() + " - " + (myIndex + 3).ToString + " of " + myContinuousModes.Count.ToString()
            End If
        Else
            For i = myIndex To myContinuousModes.Count - 1
                SetMinLowHighMaxValues(i, counter)
                counter = counter + 1

                If theValuesExceedTheDefault Then lblViewingCount.Text = (myIndex + 1).ToString() + " - " + myContinuousModes.Count.ToString() + " of " + myContinuousModes.Count.ToString()
            Next

            If theValuesExceedTheDefault Then
                For i = myContinuousModes.Count - myIndex To 2
                    HideMinMaxControl(i)
                Next
                cmdRight.Enabled = False
            End If
        End If

        If theValuesExceedTheDefault Then
            If myIndex > 0 Then
                cmdLeft.Enabled = True
            Else
                cmdLeft.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Linear search of pnlControl's direct children by Name. Returns Nothing when no child
    ''' matches.
    ''' </summary>
    Private Function GetControl(ByVal controlName As String) As Control
        For Each ctrl As Control In pnlControl.Controls
            If ctrl.Name = controlName Then Return ctrl
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Writes one mode's values into control slot theControlIndex, which is 0–2. Controls are found
    ''' by name, such as "txtLowValue1". When the mode's container Index is above 0, the captions
    ''' get a suffix, so Index 2 gives "Min (2)". This tells apart sets that come from different
    ''' containers.
    ''' </summary>
    Private Sub SetMinLowHighMaxValues(ByVal theModeIndex As Integer, ByVal theControlIndex As Integer)
        Dim lbl As Label
        Dim txt As TextBox
        Dim ganttMode As APGanttMode
        Dim min, low, high, max As String

        min = "Min"
        low = "Low"
        high = "High"
        max = "Max"

        ganttMode = CType(myContinuousModes(theModeIndex), APGanttMode)

        If ganttMode.GanttContainer.Index > 0 Then
            min &= " (" & ganttMode.GanttContainer.Index.ToString & ")"
            low &= " (" & ganttMode.GanttContainer.Index.ToString & ")"
            high &= " (" & ganttMode.GanttContainer.Index.ToString & ")"
            max &= " (" & ganttMode.GanttContainer.Index.ToString & ")"
        End If

        lbl = CType(GetControl("lblMinValue" & theControlIndex.ToString), Label)
        lbl.Text = min
        lbl.Visible = True

        lbl = CType(GetControl("lblLowValue" & theControlIndex.ToString), Label)
        lbl.Text = low
        lbl.Visible = True

        lbl = CType(GetControl("lblHighValue" & theControlIndex.ToString), Label)
        lbl.Text = high
        lbl.Visible = True

        lbl = CType(GetControl("lblMaxValue" & theControlIndex.ToString), Label)
        lbl.Text = max
        lbl.Visible = True

        txt = CType(GetControl("txtMinValue" & theControlIndex.ToString), TextBox)
        txt.Text = ganttMode.Min.ToString()
        txt.Visible = True

        txt = CType(GetControl("txtLowValue" & theControlIndex.ToString), TextBox)
        txt.Text = ganttMode.Low.ToString()
        txt.Visible = True

        txt = CType(GetControl("txtHighValue" & theControlIndex.ToString), TextBox)
        txt.Text = ganttMode.High.ToString()
        txt.Visible = True

        txt = CType(GetControl("txtMaxValue" & theControlIndex.ToString), TextBox)
        txt.Text = ganttMode.Max.ToString()
        txt.Visible = True
    End Sub

    ''' <summary>
    ''' Hides all eight label and text-box controls of one slot, for pages that hold fewer than
    ''' three modes.
    ''' </summary>
    Private Sub HideMinMaxControl(ByVal theControlIndex As Integer)
        Dim lbl As Label
        Dim txt As TextBox

        lbl = CType(GetControl("lblMinValue" & theControlIndex.ToString), Label)
        lbl.Visible = False

        lbl = CType(GetControl("lblLowValue" & theControlIndex.ToString), Label)
        lbl.Visible = False

        lbl = CType(GetControl("lblHighValue" & theControlIndex.ToString), Label)
        lbl.Visible = False

        lbl = CType(GetControl("lblMaxValue" & theControlIndex.ToString), Label)
        lbl.Visible = False

        txt = CType(GetControl("txtMinValue" & theControlIndex.ToString), TextBox)
        txt.Visible = False

        txt = CType(GetControl("txtLowValue" & theControlIndex.ToString), TextBox)
        txt.Visible = False

        txt = CType(GetControl("txtHighValue" & theControlIndex.ToString), TextBox)
        txt.Visible = False

        txt = CType(GetControl("txtMaxValue" & theControlIndex.ToString), TextBox)
        txt.Visible = False

    End Sub
#End Region

#End Region

End Class
