' Runs a modal options dialog that edits Gantt view settings on a working APGanttEnvironment built
' from the caller's environment. The constructor loads every control from that working
' environment, then sets myInitCompleteFlag so that most change handlers start writing control
' values back into it. User grid lines stay as formatted strings in the list box until the form
' closes, when the Closing handler parses them back into the environment. The default model and
' color scheme directories are set through the APGanttEnvironment type itself, only from the OK
' button and only for folders that exist or are left blank.
Imports ZalvaNexAP.Applications.Common
Imports ZalvaNexAP.Applications.Gantt

Partial Public Class APGanttOptions
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' selTab picks the opening tab: "tabGrid" or "tabSize" select that tab, and an empty or
    ''' unknown value leaves the designer's default. [Global] sets the caption and whether the
    ''' directory tab is enabled.
    ''' </summary>
    Public Sub New(ByRef theGE As APGanttEnvironment, ByVal [Global] As Boolean, Optional ByVal selTab As String = "")
        MyBase.New()
        '
        'This call is required by the Windows Form Designer.
        '
        InitializeComponent()
        '
        'Add any initialization after the InitializeComponent() call
        '
        If [Global] Then
            Me.Text = "Global Gantt View Options"
        Else
            Me.Text = "Local Gantt View Options"
        End If
        '  initialize the combo boxes
        Me.cboGridUnits.Items.Add("seconds")
        Me.cboGridUnits.Items.Add("minutes")
        Me.cboGridUnits.Items.Add("hours")
        Me.cboGridUnits.Items.Add("days")
        '
        myGanttEnvironment = New APGanttEnvironment(theGE)
        Me.numRectLength.Value = myGanttEnvironment.MinRectLengthForBar
        Me.chkSepBars.Checked = myGanttEnvironment.SeparatorBars
        Me.chkMarkers.Checked = myGanttEnvironment.ShowStartDueMarkers
        Me.numHeight.Value = myGanttEnvironment.GanttRecordHeight
        Me.numDistance.Value = myGanttEnvironment.GanttRecordDistance
        Me.numMaxGridLines.Value = myGanttEnvironment.MaxGridLines
        Me.numGridValue.Value = myGanttEnvironment.GridSpacingValue
        ' The units text must match one of the four items added above, or the combo box is left
        ' with no selection.
        Me.cboGridUnits.SelectedItem = myGanttEnvironment.GridSpacingUnits
        Me.chkDynamicGrid.Checked = myGanttEnvironment.UseDynamicGridLine
        Me.chkGridStart.Checked = myGanttEnvironment.GridStartIsSimStart
        Me.chkSnapGridLines.Checked = myGanttEnvironment.ShowSnapGridLines
        Me.dtpGridStart.Value = myGanttEnvironment.GridStartDate

        ' The flag is raised only after the controls above are loaded, so the ValueChanged and
        ' CheckedChanged events those assignments fire do not write values back. The user grid
        ' controls below have no write-back handlers, so they can be filled after it.
        Me.myInitCompleteFlag = True

        Me.dtpUserGrid.Value = myGanttEnvironment.UserGridInitDate
        Dim d As DateTime
        ' Each stored date is turned into its display string with APDateFormat. The same format is
        ' used to parse it back in the Closing handler and to test for duplicates in
        ' cmdGridAdd_Click.
        For Each d In myGanttEnvironment.UserGridLines
            Me.lstUserGridLines.Items.Add(d.ToString(APConstants.APDateFormat))
        Next

        Select Case selTab
            Case "" ' none selected so use default First
            Case "tabGrid"
                Me.tabMainOptions.SelectedTab = Me.tabGrid
            Case "tabSize"
                Me.tabMainOptions.SelectedTab = Me.tabSize

        End Select
        InitTabDir([Global])

    End Sub

#End Region
    Private myDisplayChangedFlag As Boolean = False
    Private myGanttEnvironment As APGanttEnvironment
    Private myInitCompleteFlag As Boolean = False

    Public ReadOnly Property GanttEnvironment() As APGanttEnvironment
        Get
            Return myGanttEnvironment
        End Get
    End Property

    Public ReadOnly Property UserGridLines() As ListBox.ObjectCollection
        Get
            Return Me.lstUserGridLines.Items
        End Get
    End Property

    ''' <summary>
    ''' Set only by the record height and distance handler, so callers can tell when the record
    ''' layout needs redrawing.
    ''' </summary>
    Public Property DisplayChanged() As Boolean
        Get
            Return myDisplayChangedFlag
        End Get
        Set(ByVal Value As Boolean)
            myDisplayChangedFlag = Value
        End Set
    End Property

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' update properties
        Me.DialogResult = DialogResult.OK
        Dim ModelDir As String
        Dim CSDir As String

        ModelDir = Trim(Me.txtModelDir.Text)
        CSDir = Trim(Me.txtCSDir.Text)
        ' A blank entry counts as existing, so clearing a text box stores an empty default instead
        ' of raising a warning. For example, if ModelDir is "" and CSDir is a missing folder, the
        ' Else branch runs: it warns about the color scheme folder and sets the model default to
        ' "".
        Dim ModelExists As Boolean = IIf(ModelDir.Length > 0, IO.Directory.Exists(ModelDir), True)
        Dim CSExists As Boolean = IIf(CSDir.Length > 0, IO.Directory.Exists(CSDir), True)
        ' These defaults are set on the type and take effect at once. Each one is stored only when
        ' its own folder passed the check, and the dialog still closes after any warning.
        If ModelExists AndAlso CSExists Then
            APGanttEnvironment.DefaultModelDirectory = ModelDir
            APGanttEnvironment.DefaultColorSchemeDirectory = CSDir
        ElseIf (ModelExists = False AndAlso CSExists = False) Then
            MsgBox("The selected Default Model and Color Scheme directories do not exist.", _
            vbOKOnly + vbExclamation, "Fabrikam SimGanttViewer") ':message box
        ElseIf ModelExists = False Then
            MsgBox("The selected Default Model directory does not exist.", _
            vbOKOnly + vbExclamation, "Fabrikam SimGanttViewer") ':message box
            APGanttEnvironment.DefaultColorSchemeDirectory = CSDir
        Else
            MsgBox("The selected Default Color Scheme directory does not exist.", _
            vbOKOnly + vbExclamation, "Fabrikam SimGanttViewer") ':message box
            APGanttEnvironment.DefaultModelDirectory = ModelDir
        End If

        ' Closing raises the Closing handler, which commits the grid start choice and the user
        ' grid lines.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on both ValueChanged and LostFocus, so a value typed without using the spin buttons is
    ''' still picked up. Both fields are written each time, whichever control fired.
    ''' </summary>
    Private Sub NumericUpDown_ValueChangedOrLostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles numDistance.LostFocus, numDistance.ValueChanged, numHeight.LostFocus, numHeight.ValueChanged
        'If we are still initializing then do not proceed,  a TextChanged event is fired during initialization.
        If myInitCompleteFlag = False Then Exit Sub

        Me.DisplayChanged = True
        myGanttEnvironment.GanttRecordHeight = CInt(Me.numHeight.Value)
        myGanttEnvironment.GanttRecordDistance = CInt(Me.numDistance.Value)
    End Sub

    Private Sub dtpGridStart_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpGridStart.ValueChanged
        'If we are still initializing then do not proceed,  a TextChanged event is fired during initialization.
        If myInitCompleteFlag = False Then Exit Sub

        myGanttEnvironment.GridStartDate = Me.dtpGridStart.Value
    End Sub

    Private Sub numMaxGridLines_ValueChangedOrLostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles numMaxGridLines.LostFocus, numMaxGridLines.ValueChanged
        'If we are still initializing then do not proceed,  a TextChanged event is fired during initialization.
        If myInitCompleteFlag = False Then Exit Sub

        myGanttEnvironment.MaxGridLines = CInt(numMaxGridLines.Value)
    End Sub

    Private Sub numGridValue_ValueChangedOrLostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles numGridValue.LostFocus, numGridValue.ValueChanged
        'If we are still initializing then do not proceed,  a TextChanged event is fired during initialization.
        If myInitCompleteFlag = False Then Exit Sub

        myGanttEnvironment.GridSpacingValue = CDbl(Me.numGridValue.Value)
    End Sub

    Private Sub cboGridUnits_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGridUnits.SelectedIndexChanged
        'If we are still initializing then do not proceed,  a TextChanged event is fired during initialization.
        If myInitCompleteFlag = False Then Exit Sub

        myGanttEnvironment.GridSpacingUnits = CStr(Me.cboGridUnits.SelectedItem)
    End Sub

    Private Sub chkSepBars_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSepBars.CheckedChanged
        'If we are still initializing then do not proceed,  a TextChanged event is fired during initialization.
        If myInitCompleteFlag = False Then Exit Sub

        myGanttEnvironment.SeparatorBars = chkSepBars.Checked
    End Sub

    Private Sub chkMarkers_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMarkers.CheckedChanged
        'If we are still initializing then do not proceed,  a TextChanged event is fired during initialization.
        If myInitCompleteFlag = False Then Exit Sub

        myGanttEnvironment.ShowStartDueMarkers = chkMarkers.Checked
    End Sub

    Private Sub chkSnapGridLines_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSnapGridLines.CheckedChanged
        'If we are still initializing then do not proceed,  a TextChanged event is fired during initialization.
        If myInitCompleteFlag = False Then Exit Sub

        myGanttEnvironment.ShowSnapGridLines = chkSnapGridLines.Checked
    End Sub

    Private Sub numRectLength_ValueChangedOrLostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles numRectLength.LostFocus, numRectLength.ValueChanged
        'If we are still initializing then do not proceed,  a TextChanged event is fired during initialization.
        If myInitCompleteFlag = False Then Exit Sub

        myGanttEnvironment.MinRectLengthForBar = CInt(numRectLength.Value)
    End Sub


    ''' <summary>
    ''' This handler has no myInitCompleteFlag check, so it also runs while the constructor loads
    ''' the check box.
    ''' </summary>
    Private Sub chkDynamicGrid_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDynamicGrid.CheckedChanged
        GanttEnvironment.UseDynamicGridLine = chkDynamicGrid.Checked
    End Sub

    ''' <summary>
    ''' Only swaps which control shows the grid start. The checked state is written to the
    ''' environment in the Closing handler, not here.
    ''' </summary>
    Private Sub chkGridStart_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGridStart.CheckedChanged
        If chkGridStart.Checked Then
            Me.dtpGridStart.Visible = False
            Me.txtGridStart.Visible = True
        Else
            Me.dtpGridStart.Visible = True
            Me.txtGridStart.Visible = False
        End If

    End Sub

    Private Sub cmdGridAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGridAdd.Click
        ' add the user grid line if it is not there
        Dim NG As String
        Dim index As Integer

        ' Duplicates are detected by comparing formatted strings. Two times that format to the
        ' same text count as one grid line.
        NG = Me.dtpUserGrid.Value.ToString(APConstants.APDateFormat)
        index = Me.lstUserGridLines.Items.IndexOf(NG)
        If index < 0 Then
            ' Items.Add returns the new item's index, so either the existing entry or the new
            ' entry ends up selected.
            index = Me.lstUserGridLines.Items.Add(NG)
        End If
        Me.lstUserGridLines.ClearSelected()
        Me.lstUserGridLines.SelectedIndex = index

    End Sub

    Private Sub cmdGridDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGridDelete.Click
        ' delete all the selected grid lines
        Dim NG As String
        Dim theSel As ArrayList = New ArrayList

        ' The selection is copied first, because removing items while looping over SelectedItems
        ' would change that collection during the loop.
        For Each NG In Me.lstUserGridLines.SelectedItems
            theSel.Add(NG)
        Next
        For Each NG In theSel
            Me.lstUserGridLines.Items.Remove(NG)
        Next

    End Sub

    Private Sub cmdGridDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGridDeleteAll.Click
        ' delete all the grid lines
        Me.lstUserGridLines.Items.Clear()

    End Sub

    ''' <summary>
    ''' This runs on every close, including a cancel through the window's close box. The
    ''' environment's user grid lines are replaced by the list contents each time.
    ''' </summary>
    Private Sub APGanttOptions_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' update the options
        myGanttEnvironment.GridStartIsSimStart = Me.chkGridStart.Checked
        ' Clearing first makes the list box the single source of the grid lines, so deletions made
        ' in the dialog are carried over.
        myGanttEnvironment.UserGridLines.Clear()
        Dim NS As String
        Dim ND As DateTime
        For Each NS In Me.lstUserGridLines.Items
            ND = DateTime.Parse(NS, APConstants.APDateFormat)
            myGanttEnvironment.AddUserGridLine(ND)
        Next

    End Sub

    Private Sub cmdModelDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModelDir.Click
        txtModelDir.Text = SelectPath(APGanttEnvironment.DefaultModelDirectory, False)
    End Sub

    Private Sub cmdCSDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCSDir.Click
        txtCSDir.Text = SelectPath(APGanttEnvironment.DefaultColorSchemeDirectory, True)
    End Sub

    ''' <summary>
    ''' The text boxes are always filled with the current defaults. Only a global dialog lets them
    ''' be changed, because the whole tab is disabled otherwise.
    ''' </summary>
    Private Sub InitTabDir(ByVal [Global] As Boolean)
        txtModelDir.Text = APGanttEnvironment.DefaultModelDirectory
        txtCSDir.Text = APGanttEnvironment.DefaultColorSchemeDirectory
        If Not [Global] Then
            tabDir.Enabled = False
        Else
            tabDir.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Returns theOrgPath when the browser is cancelled, so the calling text box is reset to the
    ''' stored default, not left at what was typed.
    ''' </summary>
    Private Function SelectPath(ByVal theOrgPath As String, ByVal ForCS As Boolean) As String
        ' select a path
        Dim FBD As FolderBrowserDialog = New FolderBrowserDialog

        If ForCS Then
            FBD.Description = "Select Default Color Scheme Directory"
        Else
            FBD.Description = "Select Default Model Directory"
        End If
        ' Browsing is rooted at My Computer, and the stored default is shown as the starting
        ' selection.
        FBD.RootFolder = Environment.SpecialFolder.MyComputer
        FBD.SelectedPath = theOrgPath
        If FBD.ShowDialog = DialogResult.OK Then
            Return FBD.SelectedPath
        End If
        Return theOrgPath
    End Function

End Class
