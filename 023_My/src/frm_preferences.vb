' Edits the shared defs settings object, which describes how conveyor parts and the path types are
' drawn, and saves it to dtrace.def with BinaryFormatter. Load reads that file or falls back to
' new Defaults. It then registers the numeric controls in ncoll and shows path slot 0, keeping
' bSkip True so the filling writes nothing back. Afterwards edits are written straight into defs:
' each measurement has two or three mirrored NumericUpDown rows that All_ValueChanged keeps equal,
' and the combo box picks which def_cpp slot the path fields edit. Floor, background and path
' colors also go to My.Settings.
Option Explicit On
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.Serialization
Public Class frm_preferences

#Region " Declarations and Initializations "
    ''' <summary>
    ''' Keyed by each control's own name, so All_ValueChanged can find a control's sibling rows from
    ''' the string it reads off sender.name. Collection keys must be unique, so adding the same key
    ''' twice throws; Load fills it once per form instance.
    ''' </summary>
    Public ncoll As New Collection  'collection of numeric updown objects as direct variables fail
    Public lcoll As New Collection
    ''' <summary>
    ''' Nothing in this class sets it True again after Load clears it. Later fills from the combo
    ''' box, Shown or Restore Defaults therefore do run All_ValueChanged.
    ''' </summary>
    Public bSkip As Boolean = True 'to not process valuechanged events during formload

    ''' <summary>
    ''' Index into defs.def_cpp for the path type shown: 0 Conveyor, 1 Path Mover, 2 ASRS, 3 Power
    ''' and Free, 4 Bridge Crane. Outline_Click and NumericUpDown1_ValueChanged write through it, so
    ''' it must follow the combo box; ComboBox1_SelectedIndexChanged and frm_preferences_Shown keep
    ''' it in step.
    ''' </summary>
    Private m_index As Integer


#End Region 'End Declarations


#Region " Form Event Handlers "
    ''' <summary>
    ''' The order matters. defs must be loaded before the controls are set from it, and ncoll must
    ''' be complete before bSkip is cleared, because All_ValueChanged looks siblings up in it. bSkip
    ''' is cleared only after fill_values has put every value on screen.
    ''' </summary>
    Private Sub Preferences_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Selecting Conveyor here can raise SelectedIndexChanged, which sets m_index to 0; the
        ' controls are filled again from the loaded defs at the end of Load.
        ComboBox1.SelectedItem = "Conveyor"


        Dim fs As FileStream
        ' A missing file is not an error: the built-in Defaults are used without a message. A file
        ' that BinaryFormatter rejects with ArgumentException or SerializationException shows a
        ' warning and also falls back to new Defaults; other exception types are not caught here.
        If File.Exists("dtrace.def") Then
            fs = New FileStream("dtrace.def", FileMode.Open)
            Dim b As New BinaryFormatter
            Try
                ' The stream is closed on each handled path: after success here, and in each catch
                ' before the message box.
                defs = CType(b.Deserialize(fs), Defaults)
                fs.Close()
            Catch ex As ArgumentException
                fs.Close()
                MsgBox("Couldn't read 'dtrace.def'. file!", MsgBoxStyle.Exclamation)
                defs = New Defaults()
            Catch ex As SerializationException
                fs.Close()
                MsgBox("Couldn't read 'dtrace.def'.. file!", MsgBoxStyle.Exclamation)
                defs = New Defaults()
            End Try
        Else
            defs = New Defaults
        End If

        ' These checkbox assignments raise CheckedChanged when the value differs, and those
        ' handlers do not check bSkip. They write the same value back to defs, and for
        ' chk_drawfloor they enable or disable the solid-floor box and floor color button to
        ' match.
        chk_retainwindow.Checked = defs.defform.savewh
        chk_drawfloor.Checked = defs.defform.drawfloor
        chk_makefloorsolid.Checked = defs.defform.solidfloor
        chk_loadlastfile.Checked = defs.defform.loadlastfile

        btn_color_conveyor.BackColor = get_color(255, defs.defsolid.color)
        btn_color_curbing.BackColor = get_color(255, defs.defcurb.color)
        btn_color_legs.BackColor = get_color(255, defs.defleg.color)
        btn_color_rollers.BackColor = get_color(255, defs.defroller.color)
        ' Button6 shows slot 0's path color here; fill_values later repaints it with the color of
        ' whichever slot is selected.
        Button6.BackColor = get_color(255, defs.def_cpp(0).color)
        ' The floor button's color comes from My.Settings rather than defs, which is where
        ' Colors_Click stores the floor choice; fill_values does not repaint it.
        Button9.BackColor = My.Settings.dtrFloorColor

        ' Each control is added under its own name. All_ValueChanged looks controls up by these
        ' same string keys, and a key missing from the collection makes that lookup throw.
        ncoll.Add(SH_1, "SH_1")
        ncoll.Add(SH_2, "SH_2")
        ncoll.Add(SH_3, "SH_3")

        ncoll.Add(CW_1, "CW_1")
        ncoll.Add(CW_2, "CW_2")
        ncoll.Add(CW_3, "CW_3")
        ncoll.Add(CH_1, "CH_1")
        ncoll.Add(CH_2, "CH_2")
        ncoll.Add(CH_3, "CH_3")

        ncoll.Add(LW_1, "LW_1")
        ncoll.Add(LW_2, "LW_2")
        ncoll.Add(LW_3, "LW_3")
        ncoll.Add(LL_1, "LL_1")
        ncoll.Add(LL_2, "LL_2")
        ncoll.Add(LL_3, "LL_3")
        ncoll.Add(LI_1, "LI_1")
        ncoll.Add(LI_2, "LI_2")
        ncoll.Add(LI_3, "LI_3")

        ncoll.Add(RL_1, "RL_1")
        ncoll.Add(RL_2, "RL_2")
        ncoll.Add(RL_3, "RL_3")
        ncoll.Add(RH_1, "RH_1")
        ncoll.Add(RH_2, "RH_2")
        ncoll.Add(RH_3, "RH_3")
        ncoll.Add(RI_1, "RI_1")
        ncoll.Add(RI_2, "RI_2")
        ncoll.Add(RI_3, "RI_3")

        ncoll.Add(PathW_1, "PathW_1")
        ncoll.Add(PathW_2, "PathW_2")
        ncoll.Add(PathW_3, "PathW_3")
        ncoll.Add(PathL_1, "PathL_1")
        ncoll.Add(PathL_2, "PathL_2")
        ncoll.Add(PathL_3, "PathL_3")
        ncoll.Add(PathH_1, "PathH_1")
        ncoll.Add(PathH_2, "PathH_2")
        ncoll.Add(PathH_3, "PathH_3")

        ncoll.Add(Shad_1, "Shad_1")
        ncoll.Add(Shad_2, "Shad_2")
        ncoll.Add(Shad_3, "Shad_3")

        ' Arrow has only two rows, so its handler cases set only nud and leave nud1 as an
        ' unattached control.
        ncoll.Add(Arrow_1, "Arrow_1")
        ncoll.Add(Arrow_2, "Arrow_2")

        'userselections
        fill_values(0) '0 = conveyor

        ' From here on, value changes, including those fill_values makes later, are written into
        ' defs.
        bSkip = False 'now process the events

    End Sub
#End Region 'End form event handlers


#Region "Path Event Handlers"

    ''' <summary>
    ''' Dispatches on the button's Tag string, so each handled button's Tag should hold floor,
    ''' background, solid, curbing, leg, roller or path; any other tag still opens frm_colorwindow
    ''' but changes nothing. Floor and background use the standard ColorDialog and persist in
    ''' My.Settings. Part and path colors come from frm_colorwindow through whichcolor, which this
    ''' class only reads.
    ''' </summary>
    Private Sub Colors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_color_legs.Click, btn_color_rollers.Click, Button9.Click, Button6.Click, btn_color_curbing.Click, btn_color_conveyor.Click, Button10.Click

        ' Late-bound: sender must have a non-null Tag, or ToString throws.
        Dim whichitem As String = sender.tag.ToString

        If whichitem = "floor" Then
            Dim cdialog As New ColorDialog
            cdialog.AllowFullOpen = True
            cdialog.ShowHelp = True
            cdialog.Color = My.Settings.dtrFloorColor
            If cdialog.ShowDialog() = DialogResult.OK Then
                Button9.BackColor = cdialog.Color
                ' Floor color is stored in two places: defs for the saved file, and My.Settings,
                ' which is what Load shows on Button9.
                defs.defform.floorcolor = cdialog.Color
                My.Settings.dtrFloorColor = cdialog.Color
            End If
        ElseIf whichitem = "background" Then
            Dim cdialog1 As New ColorDialog
            cdialog1.AllowFullOpen = True
            cdialog1.ShowHelp = True
            cdialog1.Color = My.Settings.dtrBackColor
            If cdialog1.ShowDialog() = DialogResult.OK Then
                ' Background color goes to casted.m_backcolor and My.Settings only, so Restore
                ' Defaults and dtrace.def do not touch it.
                casted.m_backcolor = cdialog1.Color
                My.Settings.dtrBackColor = cdialog1.Color
            End If
        Else
            Dim colorwin As New frm_colorwindow
            If colorwin.ShowDialog() = DialogResult.OK Then

                Select Case sender.tag.ToString
                    Case "solid"
                        ' whichcolor is read after frm_colorwindow returns OK; this class does not
                        ' assign it.
                        btn_color_conveyor.BackColor = get_color(255, whichcolor)
                        defs.defsolid.color = whichcolor
                    Case "curbing"
                        btn_color_curbing.BackColor = get_color(255, whichcolor)
                        defs.defcurb.color = whichcolor
                    Case "leg"
                        btn_color_legs.BackColor = get_color(255, whichcolor)
                        defs.defleg.color = whichcolor
                    Case "roller"
                        btn_color_rollers.BackColor = get_color(255, whichcolor)
                        defs.defroller.color = whichcolor
                    Case "path"
                        Button6.BackColor = get_color(255, whichcolor)
                        ' The slot is taken from the combo box text rather than the current
                        ' m_index, and m_index is overwritten with it. whichindex returns 0 for
                        ' text it does not know, so such an item would edit the Conveyor slot.
                        m_index = whichindex(ComboBox1.SelectedItem.ToString)
                        defs.def_cpp(m_index).color = whichcolor

                        ' Path colors are also kept per slot in My.Settings, with the same index
                        ' mapping as elsewhere: 3 is Power and Free and 2 is ASRS. An index
                        ' outside 0 to 4 updates defs only.
                        Select Case m_index
                            Case 0
                                My.Settings.dtrConveyorColor = whichcolor
                            Case 1
                                My.Settings.dtrPathMoverColor = whichcolor
                            Case 3
                                My.Settings.dtrPowerandFreeColor = whichcolor
                            Case 2
                                My.Settings.dtrASRSColor = whichcolor
                            Case 4
                                My.Settings.dtrBridgeCraneColor = whichcolor
                            Case Else
                        End Select

                End Select
            End If
        End If


    End Sub


    ''' <summary>
    ''' Handles every mirrored measurement control. The changed value is written to the matching
    ''' field of defs (path fields into the selected def_cpp slot, part fields into defsolid,
    ''' defcurb, defleg or defroller), copied onto the sibling rows, and the picture box is redrawn.
    ''' Setting a sibling raises this handler again, but that pass only sets rows that already hold
    ''' the value, which raises no further event, so the chain ends. Example: PathW_1 set to 5 sets
    ''' PathW_2 and PathW_3 to 5; each of those passes finds the other rows at 5 and stops.
    ''' </summary>
    Private Sub All_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Shad_1.ValueChanged, Shad_2.ValueChanged, Shad_3.ValueChanged, Arrow_1.ValueChanged, Arrow_2.ValueChanged, SH_1.ValueChanged, SH_2.ValueChanged, SH_3.ValueChanged, CW_1.ValueChanged, CW_2.ValueChanged, CW_3.ValueChanged, CH_1.ValueChanged, CH_2.ValueChanged, CH_3.ValueChanged, LW_1.ValueChanged, LW_2.ValueChanged, LW_3.ValueChanged, LL_1.ValueChanged, LL_2.ValueChanged, LL_3.ValueChanged, LI_1.ValueChanged, LI_2.ValueChanged, LI_3.ValueChanged, RL_1.ValueChanged, RL_2.ValueChanged, RL_3.ValueChanged, RH_1.ValueChanged, RH_2.ValueChanged, RH_3.ValueChanged, RI_1.ValueChanged, RI_2.ValueChanged, RI_3.ValueChanged, PathW_1.ValueChanged, PathW_2.ValueChanged, PathW_3.ValueChanged, PathL_1.ValueChanged, PathL_2.ValueChanged, PathL_3.ValueChanged, PathH_1.ValueChanged, PathH_2.ValueChanged, PathH_3.ValueChanged
        ' Returns early only while bSkip is True, which in this class is only during Load.
        If bSkip Then Exit Sub

        Dim i As Integer
        ' Both start as fresh controls not on the form. A case that names only one sibling
        ' (Arrow), or a name matching no case, leaves them in place, so the two assignments at the
        ' end always have a target.
        Dim nud, nud1 As New NumericUpDown
        ' sender.value is late-bound, and the control's Decimal value becomes a Double for defs.
        Dim whichvalue As Double = CDbl(sender.value)

        ' Same text-to-index mapping as whichindex, written out again; text it does not match
        ' leaves i at 0, the Conveyor slot.
        Dim pathtype As String = ComboBox1.SelectedItem.ToString 'which path are we choosing?

        'get the index of the selected path type for indexing the structure
        If pathtype = "Conveyor" Then
            i = 0
        ElseIf pathtype = "Path Mover" Then
            i = 1
        ElseIf pathtype = "Power and Free" Then
            i = 3
        ElseIf pathtype = "ASRS" Then
            i = 2
        ElseIf pathtype = "Bridge Crane" Then
            i = 4
        End If

        ' Matched against the control's Name, which must equal its key in ncoll for the sibling
        ' lookups to succeed.
        Select Case CStr(sender.name)
            'path selections
            Case "Arrow_1"
                nud = CType(ncoll("Arrow_2"), NumericUpDown)
                defs.def_cpp(i).arrow = whichvalue
            Case "Arrow_2"
                nud = CType(ncoll("Arrow_1"), NumericUpDown)
                defs.def_cpp(i).arrow = whichvalue
            Case "Shad_1"
                nud = CType(ncoll("Shad_2"), NumericUpDown)
                nud1 = CType(ncoll("Shad_3"), NumericUpDown)
                defs.def_cpp(i).shadowdist = whichvalue
            Case "Shad_2"
                nud = CType(ncoll("Shad_1"), NumericUpDown)
                nud1 = CType(ncoll("Shad_3"), NumericUpDown)
                defs.def_cpp(i).shadowdist = whichvalue
            Case "Shad_3"
                nud = CType(ncoll("Shad_1"), NumericUpDown)
                nud1 = CType(ncoll("Shad_2"), NumericUpDown)
                defs.def_cpp(i).shadowdist = whichvalue

                'solid selections
            Case "SH_1"
                nud = CType(ncoll("SH_2"), NumericUpDown)
                nud1 = CType(ncoll("SH_3"), NumericUpDown)
                defs.defsolid.h = whichvalue
            Case "SH_2"
                nud = CType(ncoll("SH_1"), NumericUpDown)
                nud1 = CType(ncoll("SH_3"), NumericUpDown)
                defs.defsolid.h = whichvalue
            Case "SH_3"
                nud = CType(ncoll("SH_1"), NumericUpDown)
                nud1 = CType(ncoll("SH_2"), NumericUpDown)
                defs.defsolid.h = whichvalue

                'curbing selections
            Case "CW_1"
                nud = CType(ncoll("CW_2"), NumericUpDown)
                nud1 = CType(ncoll("CW_3"), NumericUpDown)
                defs.defcurb.w = whichvalue
            Case "CW_2"
                nud = CType(ncoll("CW_1"), NumericUpDown)
                nud1 = CType(ncoll("CW_3"), NumericUpDown)
                defs.defcurb.w = whichvalue
            Case "CW_3"
                nud = CType(ncoll("CW_1"), NumericUpDown)
                nud1 = CType(ncoll("CW_2"), NumericUpDown)
                defs.defcurb.w = whichvalue

            Case "CH_1"
                nud = CType(ncoll("CH_2"), NumericUpDown)
                nud1 = CType(ncoll("CH_3"), NumericUpDown)
                defs.defcurb.h = whichvalue
            Case "CH_2"
                nud = CType(ncoll("CH_1"), NumericUpDown)
                nud1 = CType(ncoll("CH_3"), NumericUpDown)
                defs.defcurb.h = whichvalue
            Case "CH_3"
                nud = CType(ncoll("CH_1"), NumericUpDown)
                nud1 = CType(ncoll("CH_2"), NumericUpDown)
                defs.defcurb.h = whichvalue

                'leg selections
            Case "LW_1"
                nud = CType(ncoll("LW_2"), NumericUpDown)
                nud1 = CType(ncoll("LW_3"), NumericUpDown)
                defs.defleg.w = whichvalue
            Case "LW_2"
                nud = CType(ncoll("LW_1"), NumericUpDown)
                nud1 = CType(ncoll("LW_3"), NumericUpDown)
                defs.defleg.w = whichvalue
            Case "LW_3"
                nud = CType(ncoll("LW_1"), NumericUpDown)
                nud1 = CType(ncoll("LW_2"), NumericUpDown)
                defs.defleg.w = whichvalue

            Case "LL_1"
                nud = CType(ncoll("LL_2"), NumericUpDown)
                nud1 = CType(ncoll("LL_3"), NumericUpDown)
                defs.defleg.l = whichvalue
            Case "LL_2"
                nud = CType(ncoll("LL_1"), NumericUpDown)
                nud1 = CType(ncoll("LL_3"), NumericUpDown)
                defs.defleg.l = whichvalue
            Case "LL_3"
                nud = CType(ncoll("LL_1"), NumericUpDown)
                nud1 = CType(ncoll("LL_2"), NumericUpDown)
                defs.defleg.l = whichvalue

            Case "LI_1"
                nud = CType(ncoll("LI_2"), NumericUpDown)
                nud1 = CType(ncoll("LI_3"), NumericUpDown)
                defs.defleg.m_interval = whichvalue
            Case "LI_2"
                nud = CType(ncoll("LI_1"), NumericUpDown)
                nud1 = CType(ncoll("LI_3"), NumericUpDown)
                defs.defleg.m_interval = whichvalue
            Case "LI_3"
                nud = CType(ncoll("LI_1"), NumericUpDown)
                nud1 = CType(ncoll("LI_2"), NumericUpDown)
                defs.defleg.m_interval = whichvalue

                'roller selections
            Case "RL_1"
                nud = CType(ncoll("RL_2"), NumericUpDown)
                nud1 = CType(ncoll("RL_3"), NumericUpDown)
                defs.defroller.l = whichvalue
            Case "RL_2"
                nud = CType(ncoll("RL_1"), NumericUpDown)
                nud1 = CType(ncoll("RL_3"), NumericUpDown)
                defs.defroller.l = whichvalue
            Case "RL_3"
                nud = CType(ncoll("RL_1"), NumericUpDown)
                nud1 = CType(ncoll("RL_2"), NumericUpDown)
                defs.defroller.l = whichvalue

            Case "RH_1"
                nud = CType(ncoll("RH_2"), NumericUpDown)
                nud1 = CType(ncoll("RH_3"), NumericUpDown)
                defs.defroller.h = whichvalue
            Case "RH_2"
                nud = CType(ncoll("RH_1"), NumericUpDown)
                nud1 = CType(ncoll("RH_3"), NumericUpDown)
                defs.defroller.h = whichvalue
            Case "RH_3"
                nud = CType(ncoll("RH_1"), NumericUpDown)
                nud1 = CType(ncoll("RH_2"), NumericUpDown)
                defs.defroller.h = whichvalue

            Case "RI_1"
                nud = CType(ncoll("RI_2"), NumericUpDown)
                nud1 = CType(ncoll("RI_3"), NumericUpDown)
                defs.defroller.m_interval = whichvalue
            Case "RI_2"
                nud = CType(ncoll("RI_1"), NumericUpDown)
                nud1 = CType(ncoll("RI_3"), NumericUpDown)
                defs.defroller.m_interval = whichvalue
            Case "RI_3"
                nud = CType(ncoll("RI_1"), NumericUpDown)
                nud1 = CType(ncoll("RI_2"), NumericUpDown)
                defs.defroller.m_interval = whichvalue

                'path selections
            Case "PathW_1" 'path width 1st row
                nud = CType(ncoll("PathW_2"), NumericUpDown)
                nud1 = CType(ncoll("PathW_3"), NumericUpDown)
                defs.def_cpp(i).w = whichvalue
            Case "PathW_2" 'path width 2nd row
                nud = CType(ncoll("PathW_1"), NumericUpDown)
                nud1 = CType(ncoll("PathW_3"), NumericUpDown)
                defs.def_cpp(i).w = whichvalue
            Case "PathW_3" 'path width 3rd row
                nud = CType(ncoll("PathW_1"), NumericUpDown)
                nud1 = CType(ncoll("PathW_2"), NumericUpDown)
                defs.def_cpp(i).w = whichvalue


            Case "PathL_1" 'path length 1st row
                nud = CType(ncoll("PathL_2"), NumericUpDown)
                nud1 = CType(ncoll("PathL_3"), NumericUpDown)
                defs.def_cpp(i).l = whichvalue
            Case "PathL_2" 'path length 2nd row
                nud = CType(ncoll("PathL_1"), NumericUpDown)
                nud1 = CType(ncoll("PathL_3"), NumericUpDown)
                defs.def_cpp(i).l = whichvalue
            Case "PathL_3" 'path length 3rd row
                nud = CType(ncoll("PathL_1"), NumericUpDown)
                nud1 = CType(ncoll("PathL_2"), NumericUpDown)
                defs.def_cpp(i).l = whichvalue

            Case "PathH_1" 'path Height 1st row
                nud = CType(ncoll("PathH_2"), NumericUpDown)
                nud1 = CType(ncoll("PathH_3"), NumericUpDown)
                defs.def_cpp(i).h = whichvalue
            Case "PathH_2" 'path Height 2nd row
                nud = CType(ncoll("PathH_1"), NumericUpDown)
                nud1 = CType(ncoll("PathH_3"), NumericUpDown)
                defs.def_cpp(i).h = whichvalue
            Case "PathH_3" 'path Height 3rd row
                nud = CType(ncoll("PathH_1"), NumericUpDown)
                nud1 = CType(ncoll("PathH_2"), NumericUpDown)
                defs.def_cpp(i).h = whichvalue

        End Select

        ' Assigning a value outside a control's Minimum and Maximum throws
        ' ArgumentOutOfRangeException, so the rows of one measurement need the same range.
        nud.Value = CType(whichvalue, Decimal)
        nud1.Value = CType(whichvalue, Decimal)
        ' casted.PictureBox1 is repainted after every accepted change.
        casted.PictureBox1.Refresh()

    End Sub


    ''' <summary>
    ''' Replaces all of defs, including every path slot and the form flags, not just the shown type;
    ''' My.Settings colors are left as they are. fill_values then shows the selected slot, and
    ''' because bSkip is False its value changes run All_ValueChanged, which writes the values back
    ''' into the new defs.
    ''' </summary>
    Private Sub Restore_Defaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        'make a new defaults structure
        defs = New Defaults
        'fill in the values to show on the screen
        fill_values(whichindex(ComboBox1.SelectedItem.ToString))
    End Sub

    ''' <summary>
    ''' Pushes defs onto the controls for path slot i, which must be a valid def_cpp index; the part
    ''' and form sections are the same for every i. Each Double is converted to Decimal, so each
    ''' stored value must lie within its control's Minimum and Maximum. When bSkip is False these
    ''' assignments raise the change handlers, which write the values back into defs.
    ''' </summary>
    Private Sub fill_values(ByVal i As Integer)

        PathW_1.Value = CType(defs.def_cpp(i).w, Decimal)
        PathW_2.Value = CType(defs.def_cpp(i).w, Decimal)
        PathW_3.Value = CType(defs.def_cpp(i).w, Decimal)

        PathL_1.Value = CType(defs.def_cpp(i).l, Decimal)
        PathL_2.Value = CType(defs.def_cpp(i).l, Decimal)
        PathL_3.Value = CType(defs.def_cpp(i).l, Decimal)

        PathH_1.Value = CType(defs.def_cpp(i).h, Decimal)
        PathH_2.Value = CType(defs.def_cpp(i).h, Decimal)
        PathH_3.Value = CType(defs.def_cpp(i).h, Decimal)

        Shad_1.Value = CType(defs.def_cpp(i).shadowdist, Decimal)
        Shad_2.Value = CType(defs.def_cpp(i).shadowdist, Decimal)
        Shad_3.Value = CType(defs.def_cpp(i).shadowdist, Decimal)

        Arrow_1.Value = CType(defs.def_cpp(i).arrow, Decimal)
        Arrow_2.Value = CType(defs.def_cpp(i).arrow, Decimal)

        ' Line thickness and the outline box have one control each, with no mirrored rows.
        NumericUpDown1.Value = CType(defs.def_cpp(i).linethickness, Decimal)

        ' Setting Checked does not raise Click, so Outline_Click does not run for this fill.
        CheckBox4.Checked = defs.def_cpp(i).outline
        Button6.BackColor = get_color(255, defs.def_cpp(i).color) 'color

        SH_1.Value = CType(defs.defsolid.h, Decimal)
        SH_2.Value = CType(defs.defsolid.h, Decimal) 'solid height
        SH_3.Value = CType(defs.defsolid.h, Decimal)
        btn_color_conveyor.BackColor = get_color(255, defs.defsolid.color) 'color

        CW_1.Value = CType(defs.defcurb.w, Decimal) 'curbing width
        CW_2.Value = CType(defs.defcurb.w, Decimal) 'curbing width
        CW_3.Value = CType(defs.defcurb.w, Decimal) 'curbing width
        CH_1.Value = CType(defs.defcurb.h, Decimal) 'curbing height
        CH_2.Value = CType(defs.defcurb.h, Decimal) 'curbing height
        CH_3.Value = CType(defs.defcurb.h, Decimal) 'curbing height
        btn_color_curbing.BackColor = get_color(255, defs.defcurb.color) 'color

        RL_1.Value = CType(defs.defroller.l, Decimal) 'roller length
        RL_2.Value = CType(defs.defroller.l, Decimal) 'roller length
        RL_3.Value = CType(defs.defroller.l, Decimal) 'roller length
        RH_1.Value = CType(defs.defroller.h, Decimal) 'roller height
        RH_2.Value = CType(defs.defroller.h, Decimal) 'roller height
        RH_3.Value = CType(defs.defroller.h, Decimal) 'roller height
        RI_1.Value = CType(defs.defroller.m_interval, Decimal) 'roller interval
        RI_2.Value = CType(defs.defroller.m_interval, Decimal) 'roller interval
        RI_3.Value = CType(defs.defroller.m_interval, Decimal) 'roller interval
        btn_color_rollers.BackColor = get_color(255, defs.defroller.color) 'color

        LW_1.Value = CType(defs.defleg.w, Decimal) 'leg width
        LW_2.Value = CType(defs.defleg.w, Decimal) 'leg width
        LW_3.Value = CType(defs.defleg.w, Decimal) 'leg width
        LL_1.Value = CType(defs.defleg.l, Decimal) 'leg length
        LL_2.Value = CType(defs.defleg.l, Decimal) 'leg length
        LL_3.Value = CType(defs.defleg.l, Decimal) 'leg length
        LI_1.Value = CType(defs.defleg.m_interval, Decimal) 'leg interval
        LI_2.Value = CType(defs.defleg.m_interval, Decimal) 'leg interval
        LI_3.Value = CType(defs.defleg.m_interval, Decimal) 'leg interval
        btn_color_legs.BackColor = get_color(255, defs.defleg.color) 'color

        ' These four flags are shown from defs, so they keep what Load read from dtrace.def.
        chk_drawfloor.Checked = defs.defform.drawfloor 'drawfloor
        chk_makefloorsolid.Checked = defs.defform.solidfloor 'solidfloor
        chk_retainwindow.Checked = defs.defform.savewh 'savewh
        chk_loadlastfile.Checked = defs.defform.loadlastfile 'loadlastfile
    End Sub

#End Region 'End path event handlers


    ''' <summary>
    ''' Runs on the user's choice and on programmatic selection from Load and Shown. An unknown item
    ''' shows an error and leaves m_index as it was, so the previous slot is filled again.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim selected As String = ComboBox1.SelectedItem.ToString
        If selected = "ASRS" Then
            m_index = 2
        ElseIf selected = "Bridge Crane" Then
            m_index = 4
        ElseIf selected = "Conveyor" Then
            m_index = 0
        ElseIf selected = "Path Mover" Then
            m_index = 1
        ElseIf selected = "Power and Free" Then
            m_index = 3
        Else
            MsgBox("Item not recognized!", MsgBoxStyle.Critical)
        End If
        fill_values(m_index)

    End Sub

    ''' <summary>
    ''' Returns the def_cpp slot for a path type name. Text that matches no case falls off the end
    ''' and returns the Integer default 0, the Conveyor slot.
    ''' </summary>
    Private Function whichindex(ByVal i As String) As Integer
        Select Case i
            Case "Conveyor"
                Return 0
            Case "ASRS"
                Return 2
            Case "Power and Free"
                Return 3
            Case "Bridge Crane"
                Return 4
            Case "Path Mover"
                Return 1
        End Select

    End Function

    ''' <summary>
    ''' Bound to Click rather than CheckedChanged, so fill_values setting Checked does not write
    ''' back; only the user's click writes, into the slot m_index names.
    ''' </summary>
    Private Sub Outline_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox4.Click
        If sender.checked = True Then
            defs.def_cpp(m_index).outline = True
        Else
            defs.def_cpp(m_index).outline = False
        End If
    End Sub

    ''' <summary>
    ''' Like the two flag handlers below it, this also runs when Load or fill_values change Checked,
    ''' writing the same value back to defs.
    ''' </summary>
    Private Sub CheckBox5_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_retainwindow.CheckedChanged
        If sender.checked = True Then
            defs.defform.savewh = True
        Else
            defs.defform.savewh = False
        End If
    End Sub


    ''' <summary>
    ''' Besides setting the flag, it enables the solid-floor box and floor color button only while
    ''' the floor is drawn. It runs whenever the box changes, including through Load or fill_values,
    ''' so their enabled state follows the shown value.
    ''' </summary>
    Private Sub DrawFloor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_drawfloor.CheckedChanged
        If sender.checked = True Then
            defs.defform.drawfloor = True
            chk_makefloorsolid.Enabled = True
            Button9.Enabled = True
        Else
            defs.defform.drawfloor = False
            chk_makefloorsolid.Enabled = False
            Button9.Enabled = False
        End If
    End Sub

    Private Sub SolidFloor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_makefloorsolid.CheckedChanged
        If sender.checked = True Then
            defs.defform.solidfloor = True
        Else
            defs.defform.solidfloor = False
        End If
    End Sub

    Private Sub CheckBox8_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_loadlastfile.CheckedChanged
        If sender.checked = True Then
            defs.defform.loadlastfile = True
        Else
            defs.defform.loadlastfile = False
        End If
    End Sub


    ''' <summary>
    ''' Writes to the slot m_index names. CInt rounds half to even, so 2.5 stores 2 and 3.5 stores
    ''' 4. There is no bSkip check, so it also runs when Load or fill_values set the control.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        'linethickness
        defs.def_cpp(m_index).linethickness = CInt(sender.value)
    End Sub

    ''' <summary>
    ''' Runs after Load, so it overrides Load's Conveyor selection with the path type checked in
    ''' frm_main's menu. The checks run in the order Conveyor, Path Mover, Bridge Crane, Power and
    ''' Free, so if several are checked the last one wins. ASRS has no check here, and if none is
    ''' checked m_index keeps its value.
    ''' </summary>
    Private Sub frm_preferences_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If frm_main.ConveyorToolStripMenuItem.Checked Then
            ComboBox1.SelectedItem = "Conveyor"
            m_index = 0
        End If

        If frm_main.PathMoverToolStripMenuItem.Checked Then
            ComboBox1.SelectedItem = "Path Mover"
            m_index = 1
        End If

        If frm_main.BridgeCraneToolStripMenuItem.Checked Then
            ComboBox1.SelectedItem = "Bridge Crane"
            m_index = 4
        End If

        If frm_main.PowerFreeToolStripMenuItem.Checked Then
            ComboBox1.SelectedItem = "Power and Free"
            m_index = 3
        End If

        ' Setting SelectedItem may already have filled the controls through SelectedIndexChanged.
        ' This call fills again for m_index, which also covers the case where nothing was checked
        ' and the selection did not change.
        fill_values(m_index)

    End Sub

    ''' <summary>
    ''' Reads a defaults file in the form save_defs writes. One that can't be read gives the built-in
    ''' defaults, with the message Load gives.
    ''' </summary>
    Friend Shared Function read_defs(ByVal _file As String) As Defaults
        ' FileMode.Open throws if the file is missing, and that happens before the Try, so the
        ' caller gets the exception. Only ArgumentException and SerializationException are turned
        ' into defaults; other exceptions propagate.
        Dim fs As New FileStream(_file, FileMode.Open)
        Dim b As New BinaryFormatter
        Try
            Return CType(b.Deserialize(fs), Defaults)
        Catch ex As Exception When TypeOf ex Is ArgumentException Or TypeOf ex Is SerializationException
            MsgBox("Couldn't read '" + _file + "' file!", MsgBoxStyle.Exclamation)
            Return New Defaults()
        Finally
            ' Finally closes the stream on the successful return as well as on the caught-error
            ' path.
            fs.Close()
        End Try
    End Function

    ''' <summary>
    ''' FileMode.Create truncates an existing file, so the whole defs object, with every path slot
    ''' and the form flags, replaces the previous content.
    ''' </summary>
    Private Sub save_defs(ByVal _file As String)
        Dim fs As New FileStream(_file, FileMode.Create)
        Dim b As New BinaryFormatter
        b.Serialize(fs, defs)
        fs.Close()
    End Sub

    ''' <summary>
    ''' "Ok, Save" keeps the preferences for the next start in dtrace.def, beside the one Load reads.
    ''' </summary>
    Private Sub btn_oksave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_oksave.Click
        ' The name is relative, so it resolves against the process's current directory, the same
        ' way Load's File.Exists check does.
        save_defs("dtrace.def")
    End Sub

End Class
