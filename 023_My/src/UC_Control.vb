''' <summary>
''' Edits the boxes selected in frm_main.ListView1 through seven rows, each a label from lcoll
''' paired with three spinners from ncoll, plus eight check boxes and a color picker.
''' show_hide_numeric lays the rows out for one box's style and loads its values. A spinner change
''' then writes its value into the field named by its row's label on every selected box, copies it
''' to the row's other spinners and redraws. Clicking an underlined label switches which field a row
''' edits, or switches a size between the path default and a free value, and the check boxes set
''' flags, sides and end caps. The bSkip1/bSkip2 flags make the spinner handler return while they
''' are set, and Load must fill both collections before any other handler runs.
''' </summary>
Public Class UC_Control
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Holds the 21 spinners in order from row 1 column 1 to row 7 column 3, each keyed by its
    ''' control name. Handlers reach them by key and helpers by 1-based position; row r starts at
    ''' position r * 3 - 2, so row 3 starts at 7.
    ''' </summary>
    Public ncoll As New Collection
    ''' <summary>
    ''' Holds the seven row labels by 1-based position only, so lcoll(k) labels the row whose
    ''' spinners start at ncoll position k * 3 - 2.
    ''' </summary>
    Public lcoll As New Collection
    ''' <summary>
    ''' Created with the control but only placed on it in Load; show_hide_numeric marks one of its
    ''' buttons as the box's current color or transparency.
    ''' </summary>
    Public mycolorpicker As New UC_colorpicker(True, True)
    Public r As Short
    Public g As Short
    Public b As Short
#Region " Windows Form Designer generated code "


    ''' <summary>
    ''' InitializeComponent creates the designer controls; the collections stay empty until Load
    ''' runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

    ''' <summary>
    ''' The insertion order below fixes the position arithmetic used in nupdown and
    ''' ChangeToAdd_Click, so spinners and labels must be added in row order.
    ''' </summary>
    Private Sub UserControl1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ncoll.Add(N1_1, "N1_1")
        ncoll.Add(N1_2, "N1_2")
        ncoll.Add(N1_3, "N1_3")
        ncoll.Add(N2_1, "N2_1")
        ncoll.Add(N2_2, "N2_2")
        ncoll.Add(N2_3, "N2_3")
        ncoll.Add(N3_1, "N3_1")
        ncoll.Add(N3_2, "N3_2")
        ncoll.Add(N3_3, "N3_3")
        ncoll.Add(N4_1, "N4_1")
        ncoll.Add(N4_2, "N4_2")
        ncoll.Add(N4_3, "N4_3")
        ncoll.Add(N5_1, "N5_1")
        ncoll.Add(N5_2, "N5_2")
        ncoll.Add(N5_3, "N5_3")
        ncoll.Add(N6_1, "N6_1")
        ncoll.Add(N6_2, "N6_2")
        ncoll.Add(N6_3, "N6_3")
        ncoll.Add(N7_1, "N7_1")
        ncoll.Add(N7_2, "N7_2")
        ncoll.Add(N7_3, "N7_3")

        ' Labels are added without keys, so they are reached only by position 1 to 7.
        lcoll.Add(Label1)
        lcoll.Add(Label2)
        lcoll.Add(Label3)
        lcoll.Add(Label4)
        lcoll.Add(Label5)
        lcoll.Add(Label6)
        lcoll.Add(Label7)

        ' The picker is put inside this control at 5, 20.
        Me.Controls.Add(mycolorpicker)
        mycolorpicker.Left = 5
        mycolorpicker.Top = 20

    End Sub

    ''' <summary>
    ''' Handles every spinner: writes the new value into the model field named by the row's label
    ''' for each selected box, syncs the row's other two spinners and redraws.
    ''' </summary>
    Private Sub ALL_N_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles N1_1.ValueChanged, N1_3.ValueChanged, N1_2.ValueChanged, N2_1.ValueChanged, N2_3.ValueChanged, N2_2.ValueChanged, N4_1.ValueChanged, N4_3.ValueChanged, N4_2.ValueChanged, N5_1.ValueChanged, N5_3.ValueChanged, N5_2.ValueChanged, N3_1.ValueChanged, N3_3.ValueChanged, N3_2.ValueChanged, N7_1.ValueChanged, N7_3.ValueChanged, N7_2.ValueChanged, N6_1.ValueChanged, N6_3.ValueChanged, N6_2.ValueChanged
        Dim i As Integer
        Dim v As Double

        ' Setting bSkip2 makes the sync step below, which sets the row's spinners, re-enter this
        ' handler and return at once instead of writing the model again.
        If bSkip1 = True Or bSkip2 = True Then Exit Sub
        bSkip2 = True

        ' The spinners show the model's values unscaled, so the value goes to the model as it is.
        v = sender.value

        Dim textbox1 As New NumericUpDown
        Dim textbox2 As New NumericUpDown
        Dim textbox3 As New NumericUpDown
        Dim index As ListView.SelectedIndexCollection
        Dim l As Label = Nothing

        ' Picks the row by the sender's name. textbox1 to textbox3 together cover all three
        ' spinners of that row (for a middle or last spinner the first one is held twice), and l
        ' is the row's label. Example: N4_2 gives N4_1, N4_1, N4_3 and lcoll(4).
        Select Case sender.name.ToString
            Case "N1_1"
                textbox1 = ncoll("N1_1")
                textbox2 = ncoll("N1_2")
                textbox3 = ncoll("N1_3")
                l = lcoll(1)

            Case "N1_2"
                textbox1 = ncoll("N1_1")
                textbox2 = ncoll("N1_1")
                textbox3 = ncoll("N1_3")
                l = lcoll(1)

            Case "N1_3"
                textbox1 = ncoll("N1_1")
                textbox2 = ncoll("N1_1")
                textbox3 = ncoll("N1_2")
                l = lcoll(1)

            Case "N2_1"
                textbox1 = ncoll("N2_1")
                textbox2 = ncoll("N2_2")
                textbox3 = ncoll("N2_3")
                l = lcoll(2)

            Case "N2_2"
                textbox1 = ncoll("N2_1")
                textbox2 = ncoll("N2_1")
                textbox3 = ncoll("N2_3")
                l = lcoll(2)

            Case "N2_3"
                textbox1 = ncoll("N2_1")
                textbox2 = ncoll("N2_1")
                textbox3 = ncoll("N2_2")
                l = lcoll(2)

            Case "N3_1"
                textbox1 = ncoll("N3_1")
                textbox2 = ncoll("N3_2")
                textbox3 = ncoll("N3_3")
                l = lcoll(3)

            Case "N3_2"
                textbox1 = ncoll("N3_1")
                textbox2 = ncoll("N3_1")
                textbox3 = ncoll("N3_3")
                l = lcoll(3)

            Case "N3_3"
                textbox1 = ncoll("N3_1")
                textbox2 = ncoll("N3_1")
                textbox3 = ncoll("N3_2")
                l = lcoll(3)

            Case "N4_1"
                textbox1 = ncoll("N4_1")
                textbox2 = ncoll("N4_2")
                textbox3 = ncoll("N4_3")
                l = lcoll(4)

            Case "N4_2"
                textbox1 = ncoll("N4_1")
                textbox2 = ncoll("N4_1")
                textbox3 = ncoll("N4_3")
                l = lcoll(4)

            Case "N4_3"
                textbox1 = ncoll("N4_1")
                textbox2 = ncoll("N4_1")
                textbox3 = ncoll("N4_2")
                l = lcoll(4)

            Case "N5_1"
                textbox1 = ncoll("N5_1")
                textbox2 = ncoll("N5_2")
                textbox3 = ncoll("N5_3")
                l = lcoll(5)

            Case "N5_2"
                textbox1 = ncoll("N5_1")
                textbox2 = ncoll("N5_1")
                textbox3 = ncoll("N5_3")
                l = lcoll(5)

            Case "N5_3"
                textbox1 = ncoll("N5_1")
                textbox2 = ncoll("N5_1")
                textbox3 = ncoll("N5_2")
                l = lcoll(5)

            Case "N6_1"
                textbox1 = ncoll("N6_1")
                textbox2 = ncoll("N6_2")
                textbox3 = ncoll("N6_3")
                l = lcoll(6)

            Case "N6_2"
                textbox1 = ncoll("N6_1")
                textbox2 = ncoll("N6_1")
                textbox3 = ncoll("N6_3")
                l = lcoll(6)

            Case "N6_3"
                textbox1 = ncoll("N6_1")
                textbox2 = ncoll("N6_1")
                textbox3 = ncoll("N6_2")
                l = lcoll(6)

            Case "N7_1"
                textbox1 = ncoll("N7_1")
                textbox2 = ncoll("N7_2")
                textbox3 = ncoll("N7_3")
                l = lcoll(7)

            Case "N7_2"
                textbox1 = ncoll("N7_1")
                textbox2 = ncoll("N7_1")
                textbox3 = ncoll("N7_3")
                l = lcoll(7)

            Case "N7_3"
                textbox1 = ncoll("N7_1")
                textbox2 = ncoll("N7_1")
                textbox3 = ncoll("N7_2")
                l = lcoll(7)

            Case "N8_1"
                textbox1 = ncoll("N8_1")
                textbox2 = ncoll("N8_2")
                textbox3 = ncoll("N8_3")
                l = lcoll(8)

            Case "N8_2"
                textbox1 = ncoll("N8_1")
                textbox2 = ncoll("N8_1")
                textbox3 = ncoll("N8_3")
                l = lcoll(8)

            Case "N8_3"
                textbox1 = ncoll("N8_1")
                textbox2 = ncoll("N8_1")
                textbox3 = ncoll("N8_2")
                l = lcoll(8)

        End Select

        ' Every selected box gets the same value; with nothing selected the loop is skipped and
        ' only the list view, order and refresh steps run.
        index = frm_main.ListView1.SelectedIndices
        For Each i In index

            ' The label text, not the row number, chooses the field, because show_hide_numeric and
            ' ChangeToAdd_Click relabel rows per style and per click. A label such as DefWidth or
            ' an empty one matches no case, so no field is written and the spinners are only
            ' synced.
            Select Case l.Text

                ' For Width and Height v is read back from the box after the write, so the
                ' spinners show what the box holds after the assignment.
                Case "Width"
                    casted.m_template.bbox(i).m_width = v
                    v = casted.m_template.bbox(i).m_width
                Case "Height"
                    casted.m_template.bbox(i).m_height = v
                    v = casted.m_template.bbox(i).m_height
                ' Several labels share one field: CurbingW and LegW write m_w_leg_curb, CurbingH
                ' and RollerH write m_h_roller_curb, RollerL and LegL write m_l_leg_roller.
                Case "CurbingW"
                    casted.m_template.bbox(i).m_w_leg_curb = v
                Case "CurbingH"
                    casted.m_template.bbox(i).m_h_roller_curb = v
                Case "RollerH"
                    casted.m_template.bbox(i).m_h_roller_curb = v
                Case "RollerL"
                    casted.m_template.bbox(i).m_l_leg_roller = v
                Case "LegW"
                    casted.m_template.bbox(i).m_w_leg_curb = v
                Case "LegL"
                    casted.m_template.bbox(i).m_l_leg_roller = v
                Case "Interval"
                    casted.m_template.bbox(i).m_interval = v
                Case "OffsetW"
                    casted.m_template.bbox(i).m_offsetw = v
                Case "OffsetL"
                    casted.m_template.bbox(i).m_offsetl = v
                Case "OffsetH"
                    casted.m_template.bbox(i).m_offseth = v
                Case "MoveW"
                    casted.m_template.bbox(i).m_movew = v
                Case "MoveL"
                    casted.m_template.bbox(i).m_movel = v
                Case "MoveH"
                    casted.m_template.bbox(i).m_moveh = v
                Case "Floor"
                    casted.m_template.bbox(i).m_floor_z_value = v

            End Select

            ' Copies v to all three spinners of the row; bSkip2 is still set here, so their
            ' ValueChanged events return without touching the model.
            textbox1.value = v
            textbox2.value = v
            textbox3.value = v

            ' Recomputes this box's drawing after its field changed.
            calc_draw_box(i)

        Next

        ' not sure if we need this
        frm_main.update_listview()

        ' From here on spinner changes are written to the model again; the flag is cleared before
        ' order_box and the refresh run.
        bSkip2 = False

        order_box()

        ' Repaints the first control on the selected tab page so the redrawn boxes show.
        frm_main.TabControl1.TabPages(frm_main.TabControl1.SelectedIndex).Controls(0).Refresh()
    End Sub


    ''' <summary>
    ''' Clicking an underlined label changes what its row edits: Width and Height switch between a
    ''' free value and the default, and the other labels step through a set of related fields.
    ''' Values are read from the last selected box, while the loose flags and the redraw apply to
    ''' every selected box.
    ''' </summary>
    Private Sub ChangeToAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click, Label2.Click, Label3.Click, Label4.Click, Label5.Click, Label6.Click, Label7.Click
        Dim i As Integer
        Dim value As Double
        Dim s As String
        Dim num As Integer

        s = sender.name
        ' Takes the row number from the label name's last character and turns it into the position
        ' of the row's first spinner: Label5 gives 5, then 5 * 3 - 2 = 13, which is N5_1. Only one
        ' digit is read, which covers Label1 to Label7.
        num = Val(s.Substring(s.Length - 1, 1))
        num = num * 3 - 2

        Dim index As ListView.SelectedIndexCollection
        index = frm_main.ListView1.SelectedIndices

        If index.Count = 0 Then Exit Sub
        ' The last selected box is the reference for every read below. The For Each loops reuse i,
        ' and after a loop i holds the last enumerated index, which is this same box, so later
        ' reads of bbox(i) still point at it.
        i = index(index.Count - 1)

        Select Case sender.text.ToString

            ' Switches to the default width: each selected box is marked not loose, the row shows
            ' the value from casted.TextBox1 and is locked. The label changes before the value, so
            ' if the value changes, ALL_N_ValueChanged sees DefWidth, matches no field and only
            ' syncs the row.
            Case "Width"
                sender.text = "DefWidth"
                For Each i In index
                    casted.m_template.bbox(i).m_wloose = False
                Next
                ncoll(num).value = casted.TextBox1.Text
                ncoll(num).enabled = False
                ncoll(num + 1).enabled = False
                ncoll(num + 2).enabled = False
            ' Back to a free width: the reference box's width is copied into every selected box,
            ' which is then marked loose.
            Case "DefWidth"
                sender.text = "Width"
                value = casted.m_template.bbox(i).m_width
                For Each i In index
                    casted.m_template.bbox(i).m_wloose = True
                    casted.m_template.bbox(i).m_width = value
                Next
                ' The label already reads Width, so if this changes the spinner,
                ' ALL_N_ValueChanged writes the same width to every selected box again.
                ncoll(num).value = value
                ncoll(num).enabled = True
                ncoll(num + 1).enabled = True
                ncoll(num + 2).enabled = True
            ' The default height depends on the reference box's style: the defs entry for solid,
            ' curbing or roller, casted.TextBox3 for leg; any other style leaves the spinner value
            ' as it was.
            Case "Height"
                sender.text = "DefHeight"
                For Each i In index
                    casted.m_template.bbox(i).m_hloose = False
                Next
                Select Case casted.m_template.bbox(i).m_style
                    Case "solid", "solid_shadow"
                        ncoll(num).value = defs.defsolid.h
                    Case "curbing", "curbing_shadow"
                        ncoll(num).value = defs.defcurb.h
                    Case "roller", "roller_shadow"
                        ncoll(num).value = defs.defroller.h
                    Case "leg", "leg_shadow"
                        ncoll(num).value = casted.TextBox3.Text
                End Select
                ncoll(num).enabled = False
                ncoll(num + 1).enabled = False
                ncoll(num + 2).enabled = False

            ' The free height starts from m_height for solid and leg styles and from
            ' m_h_roller_curb for the rest, and is then written into m_height of every selected
            ' box.
            Case "DefHeight"
                sender.text = "Height"
                Select Case casted.m_template.bbox(i).m_style
                    Case "solid", "leg", "solid_shadow", "leg_shadow"
                        value = casted.m_template.bbox(i).m_height
                    Case Else
                        value = casted.m_template.bbox(i).m_h_roller_curb
                End Select

                For Each i In index
                    casted.m_template.bbox(i).m_hloose = True
                    casted.m_template.bbox(i).m_height = value
                Next
                ncoll(num).value = value
                ncoll(num).enabled = True
                ncoll(num + 1).enabled = True
                ncoll(num + 2).enabled = True
                ' num doesn't change here so the correct value is set
            Case "OffsetW"
                ' These cases step a row to the next field and load the reference box's value for
                ' it. If that changes the spinner, ALL_N_ValueChanged runs under the new label and
                ' writes the value to that field of every selected box, unless a skip flag is set.
                sender.text = "OffsetL"
                ncoll(num).value = casted.m_template.bbox(i).m_offsetl
            Case "OffsetL"
                ' Only the exact style "leg" goes on to OffsetH; every other style, leg_shadow
                ' included, returns to OffsetW, so most boxes cycle W, L and legs cycle W, L, H.
                If casted.m_template.bbox(i).m_style <> "leg" Then
                    sender.text = "OffsetW"
                    ncoll(num).value = casted.m_template.bbox(i).m_offsetw

                Else
                    sender.text = "OffsetH"
                    ncoll(num).value = casted.m_template.bbox(i).m_offseth
                End If
            Case "OffsetH"
                sender.text = "OffsetW"
                ncoll(num).value = casted.m_template.bbox(i).m_offsetw
            ' Move cycles W, L, H and back to W for every style.
            Case "MoveW"
                sender.text = "MoveL"
                ncoll(num).value = casted.m_template.bbox(i).m_movel
            Case "MoveL"
                sender.text = "MoveH"
                ncoll(num).value = casted.m_template.bbox(i).m_moveh
            Case "MoveH"
                sender.text = "MoveW"
                ncoll(num).value = casted.m_template.bbox(i).m_movew
            ' Leg, roller and curbing labels swap between two fields, the same shared fields that
            ' ALL_N_ValueChanged writes.
            Case "LegW"
                sender.text = "LegL"
                ncoll(num).value = casted.m_template.bbox(i).m_l_leg_roller
            Case "LegL"
                sender.text = "LegW"
                ncoll(num).value = casted.m_template.bbox(i).m_w_leg_curb
            Case "RollerL"
                sender.text = "RollerH"
                ncoll(num).value = casted.m_template.bbox(i).m_h_roller_curb
            Case "RollerH"
                sender.text = "RollerL"
                ncoll(num).value = casted.m_template.bbox(i).m_l_leg_roller
            Case "CurbingW"
                sender.text = "CurbingH"
                ncoll(num).value = casted.m_template.bbox(i).m_h_roller_curb
            Case "CurbingH"
                sender.text = "CurbingW"
                ncoll(num).value = casted.m_template.bbox(i).m_w_leg_curb
        End Select

        ' Redraws every selected box; this handler calls neither order_box nor update_listview.
        For Each i In index
            calc_draw_box(i)
        Next

        frm_main.TabControl1.TabPages(frm_main.TabControl1.SelectedIndex).Controls(0).Refresh()
    End Sub

    ''' <summary>
    ''' Writes one check box's state into every selected box, with the box's Tag choosing the field,
    ''' then redraws each box, reorders and updates the list view.
    ''' </summary>
    Private Sub CheckBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.Click, CheckBox2.Click, CheckBox3.Click, CheckBox4.Click, CheckBox5.Click, CheckBox6.Click, CheckBox7.Click, CheckBox8.Click
        ' had to add these controls and put them in the click event so that we don't have the handle the checked changed event that is generated from the updating of the settings at show_hide_numeric.  That was what caused all the trouble in the first place
        Dim i As Integer
        Dim index As ListView.SelectedIndexCollection
        index = frm_main.ListView1.SelectedIndices

        For Each i In index
            Select Case sender.tag.ToString

                ' The visible check box is stored inverted, as m_invisible.
                Case "visible"
                    If sender.checked = True Then
                        casted.m_template.bbox(i).m_invisible = False
                    Else
                        casted.m_template.bbox(i).m_invisible = True
                    End If
                Case "twodimension"
                    If sender.checked = True Then
                        casted.m_template.bbox(i).m_twodimension = True
                    Else
                        casted.m_template.bbox(i).m_twodimension = False
                    End If
                Case "grounded"
                    If sender.checked = True Then
                        casted.m_template.bbox(i).m_grounded = True
                    Else
                        casted.m_template.bbox(i).m_grounded = False
                    End If
                Case "break"
                    If sender.checked = True Then
                        casted.m_template.bbox(i).m_break = True
                    Else
                        casted.m_template.bbox(i).m_break = False
                    End If
                ' CheckBox2 (left) and CheckBox3 (right) together make m_sides. Unchecking left
                ' while right is unchecked checks left again and keeps "left", so a click cannot
                ' leave both unchecked; unchecked left with right checked gives "right", and
                ' checked left gives "both" or "left" by the state of right. Setting Checked from
                ' code raises no Click, so this does not re-enter the handler.
                Case "left"
                    If sender.checked = False Then
                        If Not CheckBox3.Checked Then
                            CheckBox2.Checked = True
                            casted.m_template.bbox(i).m_sides = "left"
                        Else
                            casted.m_template.bbox(i).m_sides = "right"
                        End If
                    Else
                        If CheckBox3.Checked Then
                            casted.m_template.bbox(i).m_sides = "both"
                        Else
                            casted.m_template.bbox(i).m_sides = "left"
                        End If
                    End If

                ' Mirror of the left case with the two boxes swapped: unchecking right while left
                ' is unchecked checks right again and keeps "right".
                Case "right"
                    If sender.checked = False Then
                        If Not CheckBox2.Checked Then
                            CheckBox3.Checked = True
                            casted.m_template.bbox(i).m_sides = "right"
                        Else
                            casted.m_template.bbox(i).m_sides = "left"
                        End If
                    Else
                        If CheckBox2.Checked Then
                            casted.m_template.bbox(i).m_sides = "both"
                        Else
                            casted.m_template.bbox(i).m_sides = "right"
                        End If
                    End If
                ' CheckBox4 (start) and CheckBox5 (end) make m_endcaps; unlike the sides both may
                ' be off, giving "none", while start only gives "start", end only "end" and both
                ' "both".
                Case "start"
                    If sender.checked = False Then
                        If Not CheckBox5.Checked Then
                            casted.m_template.bbox(i).m_endcaps = "none"
                        Else
                            casted.m_template.bbox(i).m_endcaps = "end"
                        End If
                    Else
                        If CheckBox5.Checked Then
                            casted.m_template.bbox(i).m_endcaps = "both"
                        Else
                            casted.m_template.bbox(i).m_endcaps = "start"
                        End If
                    End If
                Case "end"
                    If sender.checked = False Then
                        If Not CheckBox4.Checked Then
                            casted.m_template.bbox(i).m_endcaps = "none"
                        Else
                            casted.m_template.bbox(i).m_endcaps = "start"
                        End If
                    Else
                        If CheckBox4.Checked Then
                            casted.m_template.bbox(i).m_endcaps = "both"
                        Else
                            casted.m_template.bbox(i).m_endcaps = "end"
                        End If
                    End If
            End Select
            calc_draw_box(i)
        Next
        ' Runs once after every selected box has been updated.
        order_box()

        frm_main.update_listview()

        frm_main.TabControl1.TabPages(frm_main.TabControl1.SelectedIndex).Controls(0).Refresh()
    End Sub

    ''' <summary>
    ''' Gives label i the underlined blue look of a clickable label and sets its text;
    ''' show_hide_numeric calls it after nupdown for the width and height rows.
    ''' </summary>
    Private Sub labelfont(ByVal i As Integer, ByVal s As String)
        lcoll(i).Font = New Font("arial", 8, FontStyle.Underline)
        lcoll(i).ForeColor = Color.Blue
        lcoll(i).Text = s

    End Sub

    ''' <summary>
    ''' Sets up one row: label look, text and visibility, then minimum, value and enabled state
    ''' alike on all three spinners. underline is passed True for labels whose text
    ''' ChangeToAdd_Click switches; the Interval and Floor rows pass False and have no case there.
    ''' </summary>
    Private Sub nupdown(ByVal index As Integer, ByVal labeltext As String, ByVal underline As Boolean, ByVal value As Double, ByVal Enabled As Boolean, ByVal _minimum As Double)
        If underline Then
            lcoll(index).Font = New Font("arial", 8, FontStyle.Underline)
            lcoll(index).ForeColor = Color.Blue
        Else
            lcoll(index).Font = New Font("arial", 8, FontStyle.Regular)
            lcoll(index).ForeColor = Color.Black
        End If
        lcoll(index).text = labeltext
        lcoll(index).visible = True

        ' Turns the row number into the first spinner's position: row 2 gives 4, covering N2_1 to
        ' N2_3.
        index = index * 3 - 2
        ' Minimum is set before Value because NumericUpDown throws on a value below its minimum; a
        ' MoveW of -20 needs the -1000 minimum in place first. Each Value set can raise
        ' ValueChanged, which writes to the model unless bSkip1 or bSkip2 is set.
        ncoll(index).minimum = _minimum
        ncoll(index + 1).minimum = _minimum
        ncoll(index + 2).minimum = _minimum
        ncoll(index).value = value
        ncoll(index + 1).value = value
        ncoll(index + 2).value = value

        ' All three spinners of a row are always enabled or disabled together.
        If Not Enabled Then
            ncoll(index).enabled = False
            ncoll(index + 1).enabled = False
            ncoll(index + 2).enabled = False
        Else
            ncoll(index).enabled = True
            ncoll(index + 1).enabled = True
            ncoll(index + 2).enabled = True
        End If

        ncoll(index).visible = True
        ncoll(index + 1).visible = True
        ncoll(index + 2).visible = True

    End Sub

    ''' <summary>
    ''' Loads the panel for box i, or clears it when i is -1. Otherwise check box states, texts and
    ''' label looks are reset first, then the box's style decides each row's label, value, minimum
    ''' and enabled state, and which check boxes are enabled.
    ''' </summary>
    Public Sub show_hide_numeric(ByVal i As Integer)
        Dim index As Integer
        Dim lbl As Label
        Dim btn As Button
        Dim c As String

        ' No box: the loop uses lcoll only to count rows 1 to 7, and each row becomes empty, zero
        ' and disabled while bSkip2 is set, so the spinner handler returns at once.
        If i = -1 Then
            index = 1
            bSkip2 = True
            For Each lbl In lcoll
                nupdown(index, "", False, 0, False, -1000)
                index += 1
            Next
            bSkip2 = False
            CheckBox1.Visible = True
            CheckBox2.Visible = True
            CheckBox3.Visible = True
            CheckBox4.Visible = True
            CheckBox5.Visible = True
            CheckBox6.Visible = True
            CheckBox7.Visible = True
            CheckBox8.Visible = True

            CheckBox1.Enabled = False
            CheckBox2.Enabled = False
            CheckBox3.Enabled = False
            CheckBox4.Enabled = False
            CheckBox5.Enabled = False
            CheckBox6.Enabled = False
            CheckBox7.Enabled = False
            CheckBox8.Enabled = False


            mycolorpicker.disable(True, -1)
            Exit Sub
        End If


        ' A box is shown: every check box is visible, only CheckBox1 is enabled at first, and the
        ' style branches below enable the others they use.
        CheckBox1.Visible = True
        CheckBox2.Visible = True
        CheckBox3.Visible = True
        CheckBox4.Visible = True
        CheckBox5.Visible = True
        CheckBox6.Visible = True
        CheckBox7.Visible = True
        CheckBox8.Visible = True

        CheckBox1.Enabled = True
        CheckBox2.Enabled = False
        CheckBox3.Enabled = False
        CheckBox4.Enabled = False
        CheckBox5.Enabled = False
        CheckBox6.Enabled = False
        CheckBox7.Enabled = False
        CheckBox8.Enabled = False


        ' CheckBox1 shows the inverse of m_invisible; the others start unchecked and the style
        ' branches set those they use.
        If casted.m_template.bbox(i).m_invisible Then
            CheckBox1.Checked = False
        Else
            CheckBox1.Checked = True
        End If
        CheckBox2.Checked = False
        CheckBox3.Checked = False
        CheckBox4.Checked = False
        CheckBox5.Checked = False
        CheckBox6.Checked = False
        CheckBox7.Checked = False
        CheckBox8.Checked = False

        CheckBox2.Text = "Left"
        CheckBox3.Text = "Right"
        CheckBox4.Text = "Start"
        CheckBox5.Text = "End"

        ' Labels go back to the plain look; nupdown and labelfont restyle the ones a style makes
        ' clickable.
        For Each lbl In lcoll
            lbl.Font = New Font("arial", 8, FontStyle.Regular)
            lbl.ForeColor = Color.Black
        Next

        ' Every color button is flattened, then the one matching the box is raised to Standard to
        ' mark it. In color mode the match is by the color's name; a name with no case leaves all
        ' buttons flat.
        For Each btn In c_cbuttons
            btn.FlatStyle = FlatStyle.Flat
        Next
        If mycolorpicker.rb_color.Checked Then
            c = casted.m_template.bbox(i).m_color.ToString
            Select Case c
                Case "Black"
                    mycolorpicker.Button1.FlatStyle = FlatStyle.Standard
                Case "DkGray"
                    mycolorpicker.Button2.FlatStyle = FlatStyle.Standard
                Case "LtGray"
                    mycolorpicker.Button3.FlatStyle = FlatStyle.Standard
                Case "White"
                    mycolorpicker.Button4.FlatStyle = FlatStyle.Standard
                Case "Red"
                    mycolorpicker.Button5.FlatStyle = FlatStyle.Standard
                Case "Orange"
                    mycolorpicker.Button6.FlatStyle = FlatStyle.Standard
                Case "Yellow"
                    mycolorpicker.Button7.FlatStyle = FlatStyle.Standard
                Case "LtYellow"
                    mycolorpicker.Button8.FlatStyle = FlatStyle.Standard
                Case "Green"
                    mycolorpicker.Button9.FlatStyle = FlatStyle.Standard
                Case "LtGreen"
                    mycolorpicker.Button10.FlatStyle = FlatStyle.Standard
                Case "LtBlue"
                    mycolorpicker.Button11.FlatStyle = FlatStyle.Standard
                Case "Cyan"
                    mycolorpicker.Button12.FlatStyle = FlatStyle.Standard
                Case "Blue"
                    mycolorpicker.Button13.FlatStyle = FlatStyle.Standard
                Case "Purple"
                    mycolorpicker.Button14.FlatStyle = FlatStyle.Standard
                Case "Magenta"
                    mycolorpicker.Button15.FlatStyle = FlatStyle.Standard
                Case "Brown"
                    mycolorpicker.Button16.FlatStyle = FlatStyle.Standard
            End Select
        Else
            ' In transparency mode the button number is 16 minus the transparency: 15 marks
            ' Button1, 12 marks Button4, 0 marks Button16; a value outside 0 to 15 marks none.
            Select Case casted.m_template.bbox(i).m_transparency
                Case 15
                    mycolorpicker.Button1.FlatStyle = FlatStyle.Standard
                Case 14
                    mycolorpicker.Button2.FlatStyle = FlatStyle.Standard
                Case 13
                    mycolorpicker.Button3.FlatStyle = FlatStyle.Standard
                Case 12
                    mycolorpicker.Button4.FlatStyle = FlatStyle.Standard
                Case 11
                    mycolorpicker.Button5.FlatStyle = FlatStyle.Standard
                Case 10
                    mycolorpicker.Button6.FlatStyle = FlatStyle.Standard
                Case 9
                    mycolorpicker.Button7.FlatStyle = FlatStyle.Standard
                Case 8
                    mycolorpicker.Button8.FlatStyle = FlatStyle.Standard
                Case 7
                    mycolorpicker.Button9.FlatStyle = FlatStyle.Standard
                Case 6
                    mycolorpicker.Button10.FlatStyle = FlatStyle.Standard
                Case 5
                    mycolorpicker.Button11.FlatStyle = FlatStyle.Standard
                Case 4
                    mycolorpicker.Button12.FlatStyle = FlatStyle.Standard
                Case 3
                    mycolorpicker.Button13.FlatStyle = FlatStyle.Standard
                Case 2
                    mycolorpicker.Button14.FlatStyle = FlatStyle.Standard
                Case 1
                    mycolorpicker.Button15.FlatStyle = FlatStyle.Standard
                Case 0
                    mycolorpicker.Button16.FlatStyle = FlatStyle.Standard
            End Select

        End If
        ' Rows by style: solid uses width, height, OffsetW, MoveW and Floor; curbing puts CurbingW
        ' in row 2; roller uses RollerL and Interval and shifts the rest down a row; leg uses
        ' width, height, LegW and Interval and fills all seven. Unused rows are blanked and
        ' disabled, and offset, move and floor rows allow values down to -1000, the others down to
        ' 0.
        c = casted.m_template.bbox(i).m_style.ToString
        Select Case c
            Case "solid", "solid_shadow"

                ' A non-loose width shows the w of casted.m_path.a(0) and stays locked; a loose
                ' one shows the box's own m_width and can be edited. The label text set here is
                ' what ChangeToAdd_Click later switches.
                If casted.m_template.bbox(i).m_wloose = False Then
                    nupdown(1, "DefWidth", True, casted.m_path.a(0).w, False, 0)
                    labelfont(1, "DefWidth")
                Else
                    nupdown(1, "Width", True, casted.m_template.bbox(i).m_width, True, 0)
                    labelfont(1, "Width")
                End If
                If casted.m_template.bbox(i).m_hloose = False Then
                    nupdown(2, "DefHeight", True, casted.m_path.a(0).h, False, 0)
                    labelfont(2, "DefHeight")
                Else
                    nupdown(2, "Height", True, casted.m_template.bbox(i).m_height, True, 0)
                    labelfont(2, "Height")
                End If

                ' Cycling rows always restart on the first field of their cycle, OffsetW and
                ' MoveW, whatever the label showed before.
                nupdown(3, "OffsetW", True, casted.m_template.bbox(i).m_offsetw, True, -1000)
                nupdown(4, "MoveW", True, casted.m_template.bbox(i).m_movew, True, -1000)
                nupdown(5, "Floor", False, casted.m_template.bbox(i).m_floor_z_value, True, -1000)
                nupdown(6, "", False, 0, False, 0)
                nupdown(7, "", False, 0, False, 0)

                CheckBox6.Enabled = True
                CheckBox7.Enabled = True
                If casted.m_template.bbox(i).m_twodimension Then
                    CheckBox6.Checked = True
                Else
                    CheckBox6.Checked = False
                End If
                If casted.m_template.bbox(i).m_grounded Then
                    CheckBox7.Checked = True
                Else
                    CheckBox7.Checked = False
                End If

            ' A style other than solid, curbing, roller or leg (or their shadow forms) matches no
            ' case, so the rows keep their earlier contents and only CheckBox1 is enabled.
            Case "curbing", "curbing_shadow"
                If casted.m_template.bbox(i).m_wloose = False Then
                    nupdown(1, "DefWidth", True, casted.m_path.a(0).w, False, 0)
                    labelfont(1, "DefWidth")
                Else
                    nupdown(1, "Width", True, casted.m_template.bbox(i).m_width, True, 0)
                    labelfont(1, "Width")
                End If
                nupdown(2, "CurbingW", True, casted.m_template.bbox(i).m_w_leg_curb, True, 0)
                nupdown(3, "OffsetW", True, casted.m_template.bbox(i).m_offsetw, True, -1000)
                nupdown(4, "MoveW", True, casted.m_template.bbox(i).m_movew, True, -1000)
                nupdown(5, "Floor", False, casted.m_template.bbox(i).m_floor_z_value, True, -1000)
                nupdown(6, "", False, 0, False, 0)
                nupdown(7, "", False, 0, False, 0)

                ' Curbing is the only style here that enables all check boxes: sides, end caps and
                ' break.
                CheckBox2.Enabled = True
                CheckBox3.Enabled = True
                CheckBox4.Enabled = True
                CheckBox5.Enabled = True
                CheckBox6.Enabled = True
                CheckBox7.Enabled = True
                CheckBox8.Enabled = True

                CheckBox2.Text = "Left curb"
                CheckBox3.Text = "Right curb"
                CheckBox4.Text = "Start curb"
                CheckBox5.Text = "End curb"

                ' An m_sides value other than both, left or right leaves both side boxes
                ' unchecked.
                Select Case casted.m_template.bbox(i).m_sides.ToString
                    Case "both"
                        CheckBox2.Checked = True
                        CheckBox3.Checked = True
                    Case "left"
                        CheckBox2.Checked = True
                    Case "right"
                        CheckBox3.Checked = True
                End Select

                If casted.m_template.bbox(i).m_endcaps = "start" Or casted.m_template.bbox(i).m_endcaps = "both" Then
                    CheckBox4.Checked = True
                Else
                    CheckBox4.Checked = False
                End If
                If casted.m_template.bbox(i).m_endcaps = "end" Or casted.m_template.bbox(i).m_endcaps = "both" Then
                    CheckBox5.Checked = True
                Else
                    CheckBox5.Checked = False
                End If

                If casted.m_template.bbox(i).m_twodimension Then
                    CheckBox6.Checked = True
                Else
                    CheckBox6.Checked = False
                End If

                If casted.m_template.bbox(i).m_grounded Then
                    CheckBox7.Checked = True
                Else
                    CheckBox7.Checked = False
                End If

                If casted.m_template.bbox(i).m_break Then
                    CheckBox8.Checked = True
                Else
                    CheckBox8.Checked = False
                End If
            ' Roller enables only CheckBox6 and CheckBox7, which show m_twodimension and
            ' m_grounded; sides and end caps stay off.
            Case "roller", "roller_shadow"
                If casted.m_template.bbox(i).m_wloose = False Then
                    nupdown(1, "DefWidth", True, casted.m_path.a(0).w, False, 0)
                    labelfont(1, "DefWidth")
                Else
                    nupdown(1, "Width", True, casted.m_template.bbox(i).m_width, True, 0)
                    labelfont(1, "Width")
                End If

                ' The roller row starts on RollerL, the first of the two fields its label swaps
                ' between.
                nupdown(2, "RollerL", True, casted.m_template.bbox(i).m_l_leg_roller, True, 0)
                nupdown(3, "Interval", False, casted.m_template.bbox(i).m_interval, True, 0)
                nupdown(4, "OffsetW", True, casted.m_template.bbox(i).m_offsetw, True, -1000)
                nupdown(5, "MoveW", True, casted.m_template.bbox(i).m_movew, True, -1000)
                nupdown(6, "Floor", False, casted.m_template.bbox(i).m_floor_z_value, True, -1000)
                nupdown(7, "", False, 0, False, 0)

                CheckBox6.Enabled = True
                CheckBox7.Enabled = True
                If casted.m_template.bbox(i).m_twodimension Then
                    CheckBox6.Checked = True
                Else
                    CheckBox6.Checked = False
                End If
                If casted.m_template.bbox(i).m_grounded Then
                    CheckBox7.Checked = True
                Else
                    CheckBox7.Checked = False
                End If
            ' Legs use the side boxes, relabelled for legs, plus CheckBox6 and CheckBox7, but not
            ' the end caps or break.
            Case "leg", "leg_shadow"
                If casted.m_template.bbox(i).m_wloose = False Then
                    nupdown(1, "DefWidth", True, casted.m_path.a(0).w, False, 0)
                    labelfont(1, "DefWidth")
                Else
                    nupdown(1, "Width", True, casted.m_template.bbox(i).m_width, True, 0)
                    labelfont(1, "Width")
                End If
                If casted.m_template.bbox(i).m_hloose = False Then
                    nupdown(2, "DefHeight", True, casted.m_path.a(0).h, False, 0)
                    labelfont(2, "DefHeight")
                Else
                    nupdown(2, "Height", True, casted.m_template.bbox(i).m_height, True, 0)
                    labelfont(2, "Height")
                End If

                ' The leg row starts on LegW, the first of the two fields its label swaps between.
                nupdown(3, "LegW", True, casted.m_template.bbox(i).m_w_leg_curb, True, 0)
                nupdown(4, "Interval", False, casted.m_template.bbox(i).m_interval, True, 0)
                nupdown(5, "OffsetW", True, casted.m_template.bbox(i).m_offsetw, True, -1000)
                nupdown(6, "MoveW", True, casted.m_template.bbox(i).m_movew, True, -1000)
                nupdown(7, "Floor", False, casted.m_template.bbox(i).m_floor_z_value, True, -1000)

                CheckBox2.Enabled = True
                CheckBox3.Enabled = True
                CheckBox6.Enabled = True
                CheckBox7.Enabled = True

                CheckBox2.Text = "Left leg"
                CheckBox3.Text = "Right leg"
                If casted.m_template.bbox(i).m_twodimension Then
                    CheckBox6.Checked = True
                Else
                    CheckBox6.Checked = False
                End If
                If casted.m_template.bbox(i).m_grounded Then
                    CheckBox7.Checked = True
                Else
                    CheckBox7.Checked = False
                End If
                Select Case casted.m_template.bbox(i).m_sides.ToString
                    Case "both"
                        CheckBox2.Checked = True
                        CheckBox3.Checked = True
                    Case "left"
                        CheckBox2.Checked = True
                    Case "right"
                        CheckBox3.Checked = True
                End Select

        End Select

    End Sub

End Class
