' Edits the colors of one color scheme at a time in a dialog: choosing a scheme in cboColorScheme
' builds a working APColorScheme from it, and the Gantt buttons and mode panel are redrawn from
' that working object. Each general Gantt color has one button tied to a GanttColors slot. A mode
' is shown either as three gradient strips with four end-point buttons, when its ColorTable is
' empty, or as pages of up to twenty alphabetically sorted entry buttons. Apply, OK and the Save
' menu items pass the working scheme to the main form, and any scheme IDs not written at once are
' queued and handed to a save thread when the form closes. Two flags guard the scheme combo so
' that selections made by code neither reload the scheme nor prompt about unsaved changes.
Option Explicit On

Public Class APColorSchemeEditor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Working scheme being edited. It is rebuilt with New APColorScheme(...) on every scheme
    ''' selection and after each re-initialising apply. ResetMiscColors and ResetModeColors treat
    ''' the entry with the same ID in myMainForm.AllColorSchemes as the reference to revert to.
    ''' </summary>
    Private m_EditedColorScheme As APColorScheme = Nothing
    ''' <summary>
    ''' Mode colors for the mode selected in cboMode. It is Nothing when no mode is selected, and
    ''' SetModeView then blanks the panel.
    ''' </summary>
    Private myModeColors As APGanttModeColors
    Private myColorDialog As New ColorDialog
    ''' <summary>
    ''' The twenty cmdColor buttons in order, cmdColor1 at index 0. Discrete paging fills them by
    ''' position, and the continuous view uses indexes 0, 1, 10 and 11.
    ''' </summary>
    Private myButtonList As ArrayList
    ''' <summary>
    ''' Gradient bitmaps for the three continuous labels. They are kept here so that
    ''' SetContinuousLabelColor can dispose each one when it replaces it.
    ''' </summary>
    Private myImage(2) As Bitmap
    ''' <summary>
    ''' Position in the sorted entry list of the first entry shown on the discrete page. It moves in
    ''' steps of DiscreteIndexIncrement and is clamped at 0.
    ''' </summary>
    Private myDiscreteIndex As Integer
    Private Const DiscreteDisplayCount As Integer = 20
    Private Const DiscreteIndexIncrement As Integer = 10
    ''' <summary>
    ''' Page position saved by Apply, Save and Save As. The next selection of a mode restores it
    ''' once and then sets it back to 0, so other mode changes start at the first page.
    ''' </summary>
    Private mySavedDiscreteIndex As Integer
    Private myColorSchemeChangedFlag As Boolean
    Private myMainForm As APGanttMain
    ''' <summary>
    ''' IDs of schemes applied without an immediate write. Each ID appears only once, and the
    ''' Closing handler passes the list to the main form's save thread.
    ''' </summary>
    Private m_ColorSchemesToWrite As New ArrayList
    ''' <summary>
    ''' While True, cboColorScheme_SelectedIndexChanged skips reloading the scheme and skips the
    ''' unsaved-changes prompt. Code sets it around its own changes to the selection.
    ''' </summary>
    Private myIgnoreSelectionChangeFlag As Boolean = False
    ''' <summary>
    ''' True only while AddColorScheme reselects an existing scheme. A pending apply then skips
    ''' myMainForm.UpdateColorScheme.
    ''' </summary>
    Private myReplacingColorSchemeFlag As Boolean = False

    Public Sub New(ByVal theMainForm As APGanttMain, ByVal theCS As APColorScheme)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.mySavedDiscreteIndex = 0

        'Add any initialization after the InitializeComponent() call

        Me.myMainForm = theMainForm
        ' Order matters: the position of each button in this list is the slot it gets in
        ' SetModeViewToDiscrete and InitializeContinuousButtons.
        Me.myButtonList = New ArrayList
        Me.myButtonList.Add(cmdColor1)
        Me.myButtonList.Add(cmdColor2)
        Me.myButtonList.Add(cmdColor3)
        Me.myButtonList.Add(cmdColor4)
        Me.myButtonList.Add(cmdColor5)
        Me.myButtonList.Add(cmdColor6)
        Me.myButtonList.Add(cmdColor7)
        Me.myButtonList.Add(cmdColor8)
        Me.myButtonList.Add(cmdColor9)
        Me.myButtonList.Add(cmdColor10)
        Me.myButtonList.Add(cmdColor11)
        Me.myButtonList.Add(cmdColor12)
        Me.myButtonList.Add(cmdColor13)
        Me.myButtonList.Add(cmdColor14)
        Me.myButtonList.Add(cmdColor15)
        Me.myButtonList.Add(cmdColor16)
        Me.myButtonList.Add(cmdColor17)
        Me.myButtonList.Add(cmdColor18)
        Me.myButtonList.Add(cmdColor19)
        Me.myButtonList.Add(cmdColor20)

        ' Going through the property also disables Apply until an edit is made.
        Me.ColorSchemeChanged = False

        'initialize the cboColorSchemes drop down box
        Dim thisCS As APColorScheme
        For Each thisCS In Me.myMainForm.AllColorSchemes.Values
            Me.cboColorScheme.Items.Add(thisCS)
        Next
        ' select the current color scheme
        Me.cboColorScheme.SelectedIndex = Me.cboColorScheme.Items.IndexOf(theCS)

        AddHandler ZalvaNexAP.Applications.Gantt.ColorScheme.OnColorSchemeIndexChanged, AddressOf OnColorSchemeIndexChanged_Handler

    End Sub

#Region " Private APColorSchemeEditor Properties "
    ''' <summary>
    ''' Besides holding the dirty flag, the setter enables or disables the Apply button, so Apply is
    ''' available exactly when there are unapplied edits.
    ''' </summary>
    Private Property ColorSchemeChanged() As Boolean
        Get
            Return Me.myColorSchemeChangedFlag
        End Get
        Set(ByVal Value As Boolean)
            Me.myColorSchemeChangedFlag = Value
            Me.cmdApply.Enabled = Value
        End Set
    End Property

    Private Property ReplacingColorScheme() As Boolean
        Get
            Return Me.myReplacingColorSchemeFlag
        End Get
        Set(ByVal value As Boolean)
            Me.myReplacingColorSchemeFlag = value
        End Set
    End Property

#End Region

#Region " Private APColorSchemeEditor Event Handlers "

    ''' <summary>
    ''' Shared handler for the ten general color buttons. Each button name maps to one GanttColors
    ''' slot, 0 through 9. Cancelling the dialog leaves both the button and the scheme unchanged.
    ''' </summary>
    Private Sub cmdGanttColors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGanttBack.Click, cmdPanelBack.Click, cmdNameText.Click, cmdMinor.Click, cmdMajor.Click, cmdUser.Click, cmdSnap.Click, cmdDynamic.Click, cmdSepBar.Click, cmdMarkers.Click
        If Me.myColorDialog.ShowDialog = DialogResult.OK Then
            Dim theButton As Button
            Dim theName As String

            theButton = CType(sender, Button)
            Me.SetButtonBackColor(theButton, Me.myColorDialog.Color)
            theName = theButton.Name
            Select Case theName
                Case "cmdGanttBack"
                    Me.m_EditedColorScheme.GanttColors(0) = Me.myColorDialog.Color
                Case "cmdPanelBack"
                    Me.m_EditedColorScheme.GanttColors(1) = Me.myColorDialog.Color
                Case "cmdNameText"
                    Me.m_EditedColorScheme.GanttColors(2) = Me.myColorDialog.Color
                Case "cmdMinor"
                    Me.m_EditedColorScheme.GanttColors(3) = Me.myColorDialog.Color
                Case "cmdMajor"
                    Me.m_EditedColorScheme.GanttColors(4) = Me.myColorDialog.Color
                Case "cmdUser"
                    Me.m_EditedColorScheme.GanttColors(5) = Me.myColorDialog.Color
                Case "cmdSnap"
                    Me.m_EditedColorScheme.GanttColors(6) = Me.myColorDialog.Color
                Case "cmdDynamic"
                    Me.m_EditedColorScheme.GanttColors(7) = Me.myColorDialog.Color
                Case "cmdSepBar"
                    Me.m_EditedColorScheme.GanttColors(8) = Me.myColorDialog.Color
                Case "cmdMarkers"
                    Me.m_EditedColorScheme.GanttColors(9) = Me.myColorDialog.Color
            End Select


            Me.ColorSchemeChanged = True
        End If
    End Sub

    Private Sub cboColorScheme_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboColorScheme.SelectedIndexChanged
        ' Removing the selected scheme (RemoveColorScheme) leaves no selection for a moment.
        If Not Me.myIgnoreSelectionChangeFlag AndAlso Not IsNothing(Me.cboColorScheme.SelectedItem) Then
            If Not IsNothing(Me.m_EditedColorScheme) Then
                If Me.ColorSchemeChanged Then
                    If MsgBox(ZalvaNexAP.Applications.Common.APMessages.UnsavedChanges(Me.m_EditedColorScheme.Name), MsgBoxStyle.YesNo, "SimGanttViewer") = MsgBoxResult.Yes Then
                        Me.ApplyColorSchemeChanges(False, Me.ReplacingColorScheme)
                    End If
                End If
            End If

            Me.m_EditedColorScheme = New APColorScheme(CType(Me.cboColorScheme.SelectedItem, APColorScheme))
            Me.UpdateWindowForColorScheme()

        End If

        ' This runs even when the reload was skipped, so the Close menu item always follows the
        ' current selection, including having none.
        EnableDisableCloseColorSchemeControls()

    End Sub

    Private Sub cboMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMode.SelectedIndexChanged
        If Me.cboMode.SelectedIndex = -1 Then
            myModeColors = Nothing
        Else
            ' Restores the page saved by an apply and then clears the saved value, so only the
            ' reselection that follows an apply keeps its page.
            myModeColors = Me.m_EditedColorScheme.GetGanttModeColors(cboMode.Text)
            myDiscreteIndex = mySavedDiscreteIndex
            mySavedDiscreteIndex = 0
        End If

        SetDeleteModeEntriesEnabled()
        Me.SetModeView()
    End Sub

    Private Sub mnuDeleteEntry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteEntry.Click
        Dim theButton As Button

        ' The entry context menu is attached only to discrete buttons (see
        ' InitializeDiscreteButton), so the source control is an entry button whose text is the
        ' ColorTable key.
        theButton = DirectCast(DirectCast(sender, MenuItem).GetContextMenu.SourceControl, Button)
        Me.m_EditedColorScheme.DeleteModeEntry(myModeColors.Name, theButton.Text)
        Me.ColorSchemeChanged = True

        ' Reselecting the same mode rebuilds the page without the deleted entry.
        Me.ResetModeComboBox()

    End Sub

    ''' <summary>
    ''' Shared handler for the twenty mode buttons. A non-empty ColorTable means the button text is
    ''' an entry key. Otherwise the text is one of the four continuous labels, and any text not
    ''' matched earlier, in practice "Maximum", sets MaxColor.
    ''' </summary>
    Private Sub cmdColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdColor1.Click, cmdColor2.Click, cmdColor3.Click, cmdColor4.Click, cmdColor5.Click, cmdColor6.Click, cmdColor7.Click, cmdColor8.Click, cmdColor9.Click, cmdColor10.Click, cmdColor11.Click, cmdColor12.Click, cmdColor13.Click, cmdColor14.Click, cmdColor15.Click, cmdColor16.Click, cmdColor17.Click, cmdColor18.Click, cmdColor19.Click, cmdColor20.Click
        If Me.myColorDialog.ShowDialog = DialogResult.OK Then
            Dim theColor As Color
            Dim theButton As Button

            theColor = Me.myColorDialog.Color
            theButton = CType(sender, Button)
            Me.SetButtonBackColor(theButton, theColor)
            Me.ColorSchemeChanged = True
            If myModeColors.ColorTable.Keys.Count > 0 Then
                CType(myModeColors.ColorTable(theButton.Text), ZalvaNexAP.Applications.Gantt.APDiscreteColor).Color = theColor
            Else
                Select Case theButton.Text
                    Case "Minimum"
                        myModeColors.MinColor = theColor
                    Case "Low"
                        myModeColors.LowColor = theColor
                    Case "High"
                        myModeColors.HighColor = theColor
                    Case Else
                        myModeColors.MaxColor = theColor
                End Select

                ' The gradients are redrawn because each strip blends two of the four end-point
                ' colors.
                Me.SetContinuousLabelColor()
            End If
        End If
    End Sub

    Private Sub cmdRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRight.Click
        ' No upper bound is applied here. SetModeViewToDiscrete disables Right once the last page
        ' is shown, so this handler cannot step past the end.
        Me.myDiscreteIndex = Me.myDiscreteIndex + DiscreteIndexIncrement
        Me.SetModeViewToDiscrete()
        ' Right is disabled on the last page, so focus moves to Left instead of staying on a
        ' disabled button.
        If Me.cmdRight.Enabled = False Then
            Me.cmdLeft.Focus()
        End If
    End Sub

    Private Sub cmdLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLeft.Click
        Me.myDiscreteIndex = Me.myDiscreteIndex - DiscreteIndexIncrement
        ' Stepping back from the first page would give a negative start. For example, 0 - 10 = -10
        ' is clamped to 0.
        If Me.myDiscreteIndex < 0 Then
            Me.myDiscreteIndex = 0
        End If
        Me.SetModeViewToDiscrete()
        If Me.cmdLeft.Enabled = False Then
            Me.cmdRight.Focus()
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' The result is set before Close so that it reaches the caller. The apply queues the write
        ' by ID, and the Closing handler then starts the save.
        Me.DialogResult = DialogResult.OK
        If Me.ColorSchemeChanged Then
            Me.ApplyColorSchemeChanges(False, False)
        End If
        Me.Close()
    End Sub

    Private Sub cmdApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        ' The page is saved before the apply, because UpdateWindowForColorScheme reselects the
        ' mode and would otherwise reset the view to the first page.
        Me.mySavedDiscreteIndex = Me.myDiscreteIndex
        Me.ApplyColorSchemeChanges(True, False)
    End Sub

    Private Sub APColorSchemeEditor_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Launch a thread to save any changed color schemes to disk.
        ' Though it may seem sufficient to call this at the end of cmdOK_Click() and mnuExit_Click(),
        ' because this event handler gets called regardless of Cancel / OK / Exit, this being called
        ' allows several such dialog iterations to cause the color scheme editor to write fewer files. 
        ' Indeed, if multiple such dialogs get opened simultaneously, this covers the otherwise orphaned
        ' save files.
        '
        If m_ColorSchemesToWrite.Count > 0 Then
            ' Every queued ID from all applies made during this dialog's life is written in one
            ' batch here. Cancel and the close box reach this handler as well.
            myMainForm.StartThread_SaveColorSchemes(m_ColorSchemesToWrite)
        End If

        ' Runs on every close, whether or not anything was saved.
        Me.myMainForm.ResetColorSchemeEditorToNothing()
    End Sub

    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        Me.mySavedDiscreteIndex = Me.myDiscreteIndex
        Me.ApplyColorSchemeChanges(True, True)
    End Sub

    Private Sub mnuSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAs.Click
        Me.mySavedDiscreteIndex = Me.myDiscreteIndex
        ' The third argument makes the main form ask for a file name. If the name changes,
        ' ApplyColorSchemeChanges adds the scheme to the combo and selects it.
        Me.ApplyColorSchemeChanges(True, True, True)
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        Me.myMainForm.OpenColorScheme()
    End Sub

    Private Sub mnuDelMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelMode.Click
        ShowModeDeleteDialog(True)
    End Sub

    Private Sub mnuDelModeEntries_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelModeEntries.Click
        ShowModeDeleteDialog(False)
    End Sub

    Private Sub mnuNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNew.Click
        Me.myMainForm.NewColorScheme()
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.myMainForm.CloseColorScheme(CType(Me.cboColorScheme.SelectedItem, APColorScheme))
    End Sub

    Private Sub cmdResetGantt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResetGantt.Click
        Me.ResetMiscColors()
    End Sub

    Private Sub cmdResetMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResetMode.Click
        Me.ResetModeColors()
    End Sub

#End Region

#Region " Private APColorSchemeEditor Methods "

    Private Sub SetModeViewToContinuous()
        lblViewingCount.Text = ""
        InitializeContinuousButtons()
        Me.SetContinuousLabelColor()

        Me.grpViewing.Text = "Continuous - " + cboMode.Text
        Me.cmdLeft.Visible = False
        Me.cmdRight.Visible = False
        Me.cmdResetMode.Enabled = True
    End Sub

    Private Sub InitializeContinuousButtons()
        Dim theButton As Button

        For i As Integer = 0 To Me.myButtonList.Count - 1
            DirectCast(Me.myButtonList(i), Button).Visible = False
        Next

        ' Indexes 0, 1, 10 and 11 in myButtonList, which are cmdColor1, cmdColor2, cmdColor11 and
        ' cmdColor12. The three arrays are parallel: the button at each position gets the color
        ' and label at the same position.
        Dim ButtonSequence() As Integer = {0, 1, DiscreteIndexIncrement, DiscreteIndexIncrement + 1}
        Dim Colors() As Color = {Me.myModeColors.MinColor, Me.myModeColors.HighColor, Me.myModeColors.LowColor, Me.myModeColors.MaxColor}
        Dim Labels() As String = {"Minimum", "High", "Low", "Maximum"}

        For i As Integer = 0 To 3
            theButton = CType(myButtonList(ButtonSequence(i)), Button)
            Me.SetButtonBackColor(theButton, Colors(i))
            theButton.Text = Labels(i)
            theButton.Visible = True
            ' Continuous buttons carry no context menu, so entry deletion is offered only on
            ' discrete buttons.
            theButton.ContextMenu = Nothing
        Next
    End Sub

    Public Sub SetContinuousLabelColor()

        ' The label lets go of the old bitmap before it is disposed, so a disposed image is never
        ' left attached to a label.
        Me.lblContinuous0.BackgroundImage = Nothing
        If Not IsNothing(Me.myImage(0)) Then
            Me.myImage(0).Dispose()
        End If

        'Initialize Left quarter (0) 
        Me.myImage(0) = New Bitmap(Me.lblContinuous0.ClientRectangle.Width, Me.lblContinuous0.ClientRectangle.Height)
        Dim tempGraphics As Graphics = Graphics.FromImage(Me.myImage(0))
        'fill the image with a gradient brush
        Dim brush As New Drawing2D.LinearGradientBrush(Me.lblContinuous0.ClientRectangle, _
                       Me.myModeColors.MinColor, _
                       Me.myModeColors.LowColor, _
                       Drawing2D.LinearGradientMode.Horizontal)
        tempGraphics.FillRectangle(brush, Me.lblContinuous0.ClientRectangle)
        Me.lblContinuous0.BackgroundImage = Me.myImage(0)
        Me.lblContinuous0.Visible = True
        'clean up the temporary objects
        tempGraphics.Dispose()
        brush.Dispose()

        'Initialize Middle quarter (1)
        Me.LblContinuous1.BackgroundImage = Nothing
        If Not IsNothing(Me.myImage(1)) Then
            Me.myImage(1).Dispose()
        End If
        Me.myImage(1) = New Bitmap(Me.LblContinuous1.ClientRectangle.Width, Me.LblContinuous1.ClientRectangle.Height)
        tempGraphics = Graphics.FromImage(Me.myImage(1))
        'fill the image with a gradient brush
        brush = New Drawing2D.LinearGradientBrush(Me.LblContinuous1.ClientRectangle, _
                       Me.myModeColors.LowColor, _
                       Me.myModeColors.HighColor, _
                       Drawing2D.LinearGradientMode.Horizontal)
        tempGraphics.FillRectangle(brush, Me.LblContinuous1.ClientRectangle)
        Me.LblContinuous1.BackgroundImage = Me.myImage(1)
        Me.LblContinuous1.Visible = True
        'clean up the temporary objects
        tempGraphics.Dispose()
        brush.Dispose()

        'Initialize Right quarter (2) 
        Me.lblContinuous2.BackgroundImage = Nothing
        If Not IsNothing(Me.myImage(2)) Then
            Me.myImage(2).Dispose()
        End If
        Me.myImage(2) = New Bitmap(Me.lblContinuous2.ClientRectangle.Width, Me.lblContinuous2.ClientRectangle.Height)
        tempGraphics = Graphics.FromImage(Me.myImage(2))
        'fill the image with a gradient brush
        brush = New Drawing2D.LinearGradientBrush(Me.lblContinuous2.ClientRectangle, _
                       Me.myModeColors.HighColor, _
                       Me.myModeColors.MaxColor, _
                       Drawing2D.LinearGradientMode.Horizontal)
        tempGraphics.FillRectangle(brush, Me.lblContinuous2.ClientRectangle)
        Me.lblContinuous2.BackgroundImage = Me.myImage(2)
        Me.lblContinuous2.Visible = True
        'clean up the temporary objects
        tempGraphics.Dispose()
        brush.Dispose()

    End Sub

    Private Sub SetModeViewToDiscrete()

        Dim theColorTable As Hashtable
        Dim theKey As String
        Dim theModeColors As APGanttModeColors
        Dim kwArray As New ArrayList
        Dim i As Integer
        Dim count As Integer = 0

        ' Get the color table sorted alphabetically
        theModeColors = Me.m_EditedColorScheme.GetGanttModeColors(Me.cboMode.Text)
        theColorTable = theModeColors.ColorTable
        For Each theKey In theColorTable.Keys
            kwArray.Add(theKey)
        Next
        kwArray.Sort()

        cmdLeft.Visible = True
        cmdRight.Visible = True
        lblContinuous0.Visible = False
        LblContinuous1.Visible = False
        lblContinuous2.Visible = False
        Me.grpViewing.Text = "Discrete - " + cboMode.Text

        ' Worked example with 35 entries: start 0 gives 35 > 20, so the page shows 1 - 20 of 35.
        ' Start 10 gives 35 > 30, so it shows 11 - 30. Start 20 gives 35 > 40, which is false, so
        ' the Else branch shows 21 - 35 and disables Right. With exactly 20 entries at start 0,
        ' the Else branch shows all of them.
        If kwArray.Count > Me.myDiscreteIndex + DiscreteDisplayCount Then
            ' Display 20 Mode Entries
            For i = Me.myDiscreteIndex To Me.myDiscreteIndex + DiscreteDisplayCount - 1
                InitializeDiscreteButton(CType(Me.myButtonList(count), Button), CType(kwArray.Item(i), String), CType(theColorTable(kwArray.Item(i)), ZalvaNexAP.Applications.Gantt.APDiscreteColor).Color)
                count = count + 1
            Next
            Me.cmdRight.Enabled = True
            Me.lblViewingCount.Text = (Me.myDiscreteIndex + 1).ToString + " - " + (Me.myDiscreteIndex + DiscreteDisplayCount).ToString + " of " + (kwArray.Count).ToString
        Else
            ' Display the last X Mode Entries.
            For i = Me.myDiscreteIndex To kwArray.Count - 1
                InitializeDiscreteButton(CType(Me.myButtonList(count), Button), CType(kwArray.Item(i), String), CType(theColorTable(kwArray.Item(i)), ZalvaNexAP.Applications.Gantt.APDiscreteColor).Color)
                count = count + 1
            Next
            Me.lblViewingCount.Text = (Me.myDiscreteIndex + 1).ToString + " - " + (kwArray.Count).ToString + " of " + kwArray.Count.ToString
            ' This hides the slots after the last entry shown. With 35 entries at start 20, 15
            ' buttons are filled and slots 15 to 19 are hidden.
            For i = (kwArray.Count - Me.myDiscreteIndex) To 19
                CType(myButtonList.Item(i), Button).Visible = False
            Next
            Me.cmdRight.Enabled = False
        End If

        If Me.myDiscreteIndex > 0 Then
            Me.cmdLeft.Enabled = True
        Else
            Me.cmdLeft.Enabled = False
        End If

        Me.cmdResetMode.Enabled = True
    End Sub

    Private Sub InitializeDiscreteButton(ByVal theButton As Button, ByVal theText As String, ByVal theColor As Color)
        Me.SetButtonBackColor(theButton, theColor)
        theButton.Text = theText
        theButton.Visible = True
        ' Attaching the entry menu is what allows mnuDeleteEntry_Click to find the entry by the
        ' button's text.
        theButton.ContextMenu = Me.mnuCmdMenu
    End Sub

    Private Sub UpdateWindowForColorScheme()
        Dim theKey As String
        Dim theModeName As String

        ' A freshly loaded working scheme has no edits, so Apply is disabled.
        Me.ColorSchemeChanged = False
        txtFilename.Text = Me.m_EditedColorScheme.FileName

        ' Initialize the cmbMode drop down box
        theModeName = CStr(Me.cboMode.SelectedItem)
        Me.cboMode.Items.Clear()
        For Each theKey In Me.m_EditedColorScheme.AllGanttModeColors.Keys
            Me.cboMode.Items.Add(theKey)
        Next
        ' This fetches the mode colors for the combo's current text, which keeps the Delete Mode
        ' Entries item consistent until the selection below replaces myModeColors through
        ' cboMode_SelectedIndexChanged.
        Me.myModeColors = Me.m_EditedColorScheme.GetGanttModeColors(Me.cboMode.Text)
        SetDeleteModeEntriesEnabled()

        ' Besides redrawing the buttons, this copies the GanttColors of the reference scheme into
        ' the working scheme.
        Me.ResetMiscColors()

        'Seeding the CustomColors array in myColorDialog with the form's backcolor will 
        '  make the custom color displayed in the dialog be the form's backcolor
        Dim customColors(0) As Integer
        ' RGB packs red into the low byte, which is the layout that ColorDialog.CustomColors uses.
        customColors(0) = RGB(Me.BackColor.R, Me.BackColor.G, Me.BackColor.B)
        Me.myColorDialog.CustomColors = customColors

        ' Selection order: the previous mode if it still exists, then "State", then the first
        ' mode. With no modes at all, the handler is called directly so the panel is blanked.
        If theModeName <> "" AndAlso Me.cboMode.Items.Contains(theModeName) Then
            Me.cboMode.SelectedIndex = Me.cboMode.Items.IndexOf(theModeName)
        Else
            If Me.cboMode.Items.Contains("State") Then
                Me.cboMode.SelectedIndex = Me.cboMode.Items.IndexOf("State")
            Else
                If Me.cboMode.Items.Count > 0 Then
                    Me.cboMode.SelectedIndex = 0
                Else
                    Me.cboMode_SelectedIndexChanged(Me.cboMode, New EventArgs())
                End If
            End If
        End If
    End Sub

    Private Sub SetDeleteModeEntriesEnabled()
        If IsNothing(myModeColors) Then
            Me.mnuDelModeEntries.Enabled = False
        Else
            ' Entries can only be deleted from a discrete mode.
            Me.mnuDelModeEntries.Enabled = Me.myModeColors.IsDiscrete
        End If
    End Sub

    Private Sub ResetMiscColors()
        Dim theRef As APColorScheme
        Dim i As Integer

        ' The reference is the scheme in myMainForm.AllColorSchemes with the same ID, so a reset
        ' returns to the last applied colors rather than to the colors on disk.
        theRef = CType(Me.myMainForm.AllColorSchemes(Me.m_EditedColorScheme.ID), APColorScheme)
        ' Slots 0 through 10 are copied, while only 0 through 9 have buttons below.
        For i = 0 To 10
            Me.m_EditedColorScheme.GanttColors(i) = theRef.GanttColors(i)
        Next
        Me.SetButtonBackColor(cmdGanttBack, Me.m_EditedColorScheme.GanttColors(0))
        Me.SetButtonBackColor(cmdPanelBack, Me.m_EditedColorScheme.GanttColors(1))
        Me.SetButtonBackColor(cmdNameText, Me.m_EditedColorScheme.GanttColors(2))
        Me.SetButtonBackColor(cmdMinor, Me.m_EditedColorScheme.GanttColors(3))
        Me.SetButtonBackColor(cmdMajor, Me.m_EditedColorScheme.GanttColors(4))
        Me.SetButtonBackColor(cmdUser, Me.m_EditedColorScheme.GanttColors(5))
        Me.SetButtonBackColor(cmdSnap, Me.m_EditedColorScheme.GanttColors(6))
        Me.SetButtonBackColor(cmdDynamic, Me.m_EditedColorScheme.GanttColors(7))
        Me.SetButtonBackColor(cmdSepBar, Me.m_EditedColorScheme.GanttColors(8))
        Me.SetButtonBackColor(cmdMarkers, Me.m_EditedColorScheme.GanttColors(9))
    End Sub

    Private Sub ResetModeColors()
        Dim theRef As APColorScheme

        theRef = CType(Me.myMainForm.AllColorSchemes(Me.m_EditedColorScheme.ID), APColorScheme)
        ' The current mode in the working scheme is replaced by a new APGanttModeColors built from
        ' the reference scheme's mode of the same name. myModeColors is then fetched again so that
        ' it refers to the replacement.
        Me.m_EditedColorScheme.AddGanttModeColors(New APGanttModeColors(theRef.GetGanttModeColors(Me.cboMode.Text)))
        Me.myModeColors = Me.m_EditedColorScheme.GetGanttModeColors(Me.cboMode.Text)
        SetDeleteModeEntriesEnabled()
        Me.SetModeView()
    End Sub

    Private Sub SetButtonBackColor(ByVal theButton As Button, ByVal theColor As Color)
        ' The swatch is drawn on a bitmap the size of the button's client area. The button's own
        ' BackColor is the border, and the chosen color is inset 3 px with a black outline. For
        ' example, a 75x23 button gets a 69x17 rectangle at (3,3).
        Dim bm As New Bitmap(theButton.ClientRectangle.Width, theButton.ClientRectangle.Height)
        Dim bmGraphics As Graphics = Graphics.FromImage(bm)
        bmGraphics.Clear(theButton.BackColor)

        Dim tempBrush As New SolidBrush(theColor)
        bmGraphics.FillRectangle(tempBrush, 3, 3, bm.Width - 6, bm.Height - 6)
        bmGraphics.DrawRectangle(Pens.Black, 3, 3, bm.Width - 6, bm.Height - 6)

        ' The previous swatch is detached and then disposed, so that repeated recoloring does not
        ' pile up bitmaps.
        If Not IsNothing(theButton.BackgroundImage) Then
            Dim tempImage As Bitmap = CType(theButton.BackgroundImage, Bitmap)
            theButton.BackgroundImage = Nothing
            tempImage.Dispose()
        End If

        ' The channel sum ranges from 0 to 765, and sums below 382 get white text. For example,
        ' (200, 100, 50) sums to 350, which gives white text. (200, 150, 100) sums to 450, which
        ' gives black text.
        If CInt(theColor.R) + CInt(theColor.G) + CInt(theColor.B) < 382 Then
            'This line makes perfect sense.  It's just that during initialization, if 
            'theButton.ForeColor is set in the Designer code, the compiler chokes
            'and gives a misleadingly worded error message, "Value of type 'system.drawing.font' can't be
            'converted to 'system.drawing.color'"
            theButton.ForeColor = Color.White
        Else
            theButton.ForeColor = Color.Black
        End If

        theButton.BackgroundImage = bm
        bmGraphics.Dispose()
        tempBrush.Dispose()
    End Sub

    Private Sub SetModeView()
        If IsNothing(Me.myModeColors) Then
            SetModeViewToNothing()
            Exit Sub
        End If

        ' The view is chosen by the mode's data: entries in ColorTable mean discrete paging, and
        ' an empty table means the four-point continuous gradient.
        If Me.myModeColors.ColorTable.Keys.Count > 0 Then
            SetModeViewToDiscrete()
        Else
            SetModeViewToContinuous()
        End If
    End Sub

    Private Sub SetModeViewToNothing()
        lblViewingCount.Text = ""
        For i As Integer = 0 To Me.myButtonList.Count - 1
            DirectCast(Me.myButtonList(i), Button).Visible = False
        Next

        Me.grpViewing.Text = ""
        Me.cmdLeft.Visible = False
        Me.cmdRight.Visible = False
        Me.lblContinuous0.Visible = False
        Me.LblContinuous1.Visible = False
        Me.lblContinuous2.Visible = False
        Me.cmdResetMode.Enabled = False
    End Sub

    ''' <summary>
    ''' reInitForSameScheme rebuilds the working scheme and refreshes the window after saving.
    ''' writeToFileNow saves through the main form immediately; otherwise the ID is queued for the
    ''' Closing handler. askForFileName is passed on to SaveColorScheme.
    ''' </summary>
    Public Sub ApplyColorSchemeChanges(ByVal reInitForSameScheme As Boolean, ByVal writeToFileNow As Boolean, Optional ByVal askForFileName As Boolean = False)
        ' The file name is captured before saving so that a rename done by SaveColorScheme, for
        ' example through Save As, can be detected below.
        Dim oldFileName As String = Me.m_EditedColorScheme.FileName

        If writeToFileNow Then
            Me.myMainForm.SaveColorScheme(Me.m_EditedColorScheme, askForFileName)
        Else
            'Add the EditedColorScheme to the list of colorSchemes to write.
            If Not m_ColorSchemesToWrite.Contains(m_EditedColorScheme.ID) Then
                m_ColorSchemesToWrite.Add(m_EditedColorScheme.ID)
            End If
        End If

        ' Skipped while AddColorScheme is reselecting an existing scheme.
        If Not Me.ReplacingColorScheme Then
            Me.myMainForm.UpdateColorScheme(Me.m_EditedColorScheme)
        End If

        If reInitForSameScheme Then
            If Me.m_EditedColorScheme.FileName <> oldFileName Then
                ' The ignore flag keeps the selection change below from prompting, or from
                ' reloading the scheme in the middle of an apply.
                Me.myIgnoreSelectionChangeFlag = True
                If Not Me.cboColorScheme.Items.Contains(Me.m_EditedColorScheme) Then
                    Me.cboColorScheme.Items.Add(Me.m_EditedColorScheme)
                Else
                    MsgBox("<DBG> Already on list , how could that be...debug")
                End If
                Me.cboColorScheme.SelectedItem = Me.m_EditedColorScheme
                Me.myIgnoreSelectionChangeFlag = False
            End If

            ' After applying, editing continues on a fresh working scheme built from the one just
            ' applied. UpdateWindowForColorScheme also clears the changed flag.
            Me.m_EditedColorScheme = New APColorScheme(Me.m_EditedColorScheme)
            Me.UpdateWindowForColorScheme()
        End If
    End Sub

    Public Sub AddColorScheme(ByVal theColorScheme As APColorScheme)
        Dim newIndex As Integer

        If Me.cboColorScheme.Items.Contains(theColorScheme) Then
            ' Set before reselecting, so that an unsaved-changes apply triggered by the
            ' reselection skips UpdateColorScheme.
            Me.ReplacingColorScheme = True
            ' if we're replacing the selected color scheme
            ' clear the selection so it gets reselected
            If Me.cboColorScheme.SelectedIndex = Me.cboColorScheme.Items.IndexOf(theColorScheme) Then
                ' Setting SelectedIndex to the value it already has raises no
                ' SelectedIndexChanged. Clearing it first, without the handler reacting, makes the
                ' next line raise the event and reload the scheme.
                Me.myIgnoreSelectionChangeFlag = True
                Me.cboColorScheme.SelectedIndex = -1
                Me.myIgnoreSelectionChangeFlag = False
            End If
            Me.cboColorScheme.SelectedIndex = Me.cboColorScheme.Items.IndexOf(theColorScheme)
        Else
            newIndex = Me.cboColorScheme.Items.Add(theColorScheme)
            Me.cboColorScheme.SelectedIndex = newIndex
        End If

        Me.ReplacingColorScheme = False
    End Sub

    Public Sub RemoveColorScheme(ByVal theColorScheme As APColorScheme)
        ' Removing the selected item leaves no selection, which the combo handler ignores. Index 0
        ' is then selected so that another scheme is loaded.
        If Me.cboColorScheme.SelectedItem Is theColorScheme Then
            Me.cboColorScheme.Items.Remove(theColorScheme)
            Me.cboColorScheme.SelectedIndex = 0
        Else
            Me.cboColorScheme.Items.Remove(theColorScheme)
        End If

    End Sub

    Public Sub VerifyColorSchemeModeEntries()
        Dim k As String

        ' Reload the color scheme
        Me.m_EditedColorScheme.UpdateModeEntries(CType(Me.myMainForm.AllColorSchemes(Me.m_EditedColorScheme.ID), APColorScheme))

        ' Add any new modes
        For Each k In m_EditedColorScheme.AllGanttModeColors.Keys
            ' Mode names are only added here, never removed. Modes missing from the combo are
            ' appended, and the current selection is left as it is.
            If Not cboMode.Items.Contains(k) Then
                cboMode.Items.Add(k)
            End If
        Next
    End Sub

    Private Sub ShowModeDeleteDialog(ByVal IsDeletingMode As Boolean)
        Dim theColorTable As Hashtable
        Dim kwArray As New ArrayList
        Dim theKey As String
        Dim theDialog As APColorSchemeDelete
        Dim theTitle As String
        Dim theGroup As String

        ' True lists the scheme's mode names for deletion. False lists the entry keys of the
        ' current mode.
        If IsDeletingMode Then
            theColorTable = m_EditedColorScheme.AllGanttModeColors
            theTitle = "Delete Color Scheme Modes"
            theGroup = m_EditedColorScheme.Name + " Modes"
        Else
            theColorTable = Me.myModeColors.ColorTable
            theTitle = "Delete Mode Entries"
            theGroup = Me.myModeColors.Name + " Entries"
        End If

        For Each theKey In theColorTable.Keys
            kwArray.Add(theKey)
        Next

        theDialog = New APColorSchemeDelete(kwArray, theTitle, theGroup)

        ' Show the dialog and update the color scheme with any deleted modes.
        If theDialog.ShowDialog() = DialogResult.OK Then

            ' Apply is enabled only when something was actually deleted. The mode combo is rebuilt
            ' on OK in either case.
            If theDialog.DeleteList.Count <> 0 Then
                If IsDeletingMode Then
                    Me.m_EditedColorScheme.DeleteModes(theDialog.DeleteList)
                Else
                    Me.m_EditedColorScheme.DeleteModeEntries(Me.myModeColors.Name, theDialog.DeleteList)
                End If

                Me.ColorSchemeChanged = True ' Enables Apply button
            End If

            ResetModeComboBox()
        End If

        ' The dialog is disposed on every path, including Cancel.
        theDialog.Dispose()

    End Sub

    ''' <summary>
    ''' Rebuilds the mode list from the working scheme and reselects a mode, using the same order of
    ''' preference as UpdateWindowForColorScheme. This also redraws the mode panel through
    ''' cboMode_SelectedIndexChanged.
    ''' </summary>
    Private Sub ResetModeComboBox()
        Dim theKey As String
        Dim theModeName As String

        theModeName = CStr(Me.cboMode.SelectedItem)
        Me.cboMode.Items.Clear()
        For Each theKey In Me.m_EditedColorScheme.AllGanttModeColors.Keys
            Me.cboMode.Items.Add(theKey)
        Next
        If theModeName <> "" AndAlso Me.cboMode.Items.Contains(theModeName) Then
            Me.cboMode.SelectedIndex = Me.cboMode.Items.IndexOf(theModeName)
        Else
            If Me.cboMode.Items.Contains("State") Then
                Me.cboMode.SelectedIndex = Me.cboMode.Items.IndexOf("State")
            Else
                If Me.cboMode.Items.Count > 0 Then
                    Me.cboMode.SelectedIndex = 0
                Else
                    Me.cboMode_SelectedIndexChanged(Me.cboMode, New EventArgs())
                End If
            End If
        End If
    End Sub

    Private Sub EnableDisableCloseColorSchemeControls()
        Dim EnableControls As Boolean = False

        If Not IsNothing(cboColorScheme.SelectedItem) Then
            Dim CSEditing As APColorScheme = CType(Me.cboColorScheme.SelectedItem, APColorScheme)

            ' Can't close the last Global Color Scheme.  It Must exist.
            If Not CSEditing.IsGlobalColorScheme OrElse (myMainForm.GlobalColorSchemeCount > 1) Then
                EnableControls = True
            End If
        End If

        mnuClose.Enabled = EnableControls
    End Sub


    Private Sub OnColorSchemeIndexChanged_Handler(ByVal theCS As ZalvaNexAP.Applications.Gantt.ColorScheme)
        ' OnColorSchemeIndexChanged() event is given when a user designator changes the
        ' same colorscheme instance's gantt mode.
        '
        Dim lastIgnoreSelectionChangeFlagState As Boolean
        Dim ToBeDeselected As APColorScheme
        Dim ToBeSelected As APColorScheme

        ' The earlier flag value is restored at the end rather than set to False, so a caller that
        ' had already set the flag keeps it set.
        lastIgnoreSelectionChangeFlagState = myIgnoreSelectionChangeFlag
        myIgnoreSelectionChangeFlag = True
        ToBeDeselected = CType(cboColorScheme.SelectedItem, APColorScheme)
        ToBeSelected = CType(CObj(theCS), APColorScheme)

        ' The scheme is removed and added again inside BeginUpdate/EndUpdate, which can disturb
        ' the selection. The scheme selected before is put back while the ignore flag stops the
        ' combo handler from reloading or prompting.
        cboColorScheme.BeginUpdate()
        cboColorScheme.Items.Remove(theCS)
        cboColorScheme.Items.Add(theCS)
        cboColorScheme.SelectedItem = ToBeDeselected
        cboColorScheme.EndUpdate()
        myIgnoreSelectionChangeFlag = lastIgnoreSelectionChangeFlagState
    End Sub

#End Region

End Class
