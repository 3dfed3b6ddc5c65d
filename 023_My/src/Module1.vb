' Loads, draws, sorts and saves the boxes of a graphics template kept in XML .gtx files, using
' shared state held at module level. read_gtx parses a file into casted.m_template.bbox. For each
' box it calls calc_draw_box to turn the box settings and the first path segment into squares,
' then add_to_listview to add a row to the main form's list. Once all boxes are read, order_box
' sorts box indices by depth for the current view. savefile and write_gtx write the boxes back
' through the shared OutputXMLWriter, while draw_path and fitinwindow draw and scale the path
' outline. Every routine works on the module-level casted panel and the defs defaults.
Imports System.IO
Imports System.Xml

Module Module1
    ''' <summary>
    ''' Its members spell the child element names that read_gtx matches when parsing a box, and
    ''' ENDCAPS is the one member with no matching case there.
    ''' </summary>
    Public Enum e_childnode
        DETAIL
        COLOR
        INVISIBLE
        TRANSPARENCY
        CELL_FILE
        FLOOR_Z_VALUE
        LEG_THICKNESS
        LEG_WIDTH
        SPACING
        HEIGHT
        THICKNESS
        RADIUS
        TRANSLATE
        CHANGE_WIDTH
        OFFSET_OBJECT
        CURB_WIDTH
        SIDES
        CURB_HEIGHT
        CHANGE_HEIGHT
        TWO_DIMENSION
        START_CURB
        END_CURB
        ENDCAPS
        FLATTEN
        BREAK
        ROLLER_NOB_SPACING
        ROLLER_NOB_SEQ
        MIN_HEIGHT
        BREAK_ADD_OBJ_WIDTH
        BREAK_CHANGE_WIDTH
        WIDTH
        SOLID_COLOR
        PERPENDICULAR
        OFFSET_LEG
        PIPE_STYLE
        RACK_DETAIL
        LOAD_WIDTH
        LOAD_HEIGHT
        LOAD_LENGTH
        SCALE
        BAYS_FULL
    End Enum
    ''' <summary>
    ''' These are the values whichtemplate returns. draw_path uses that number as the index into
    ''' defs.def_cpp and also compares the path's own style against these values to pick the arrow
    ''' size and which edges to draw.
    ''' </summary>
    Public Enum e_style
        conveyor = 0
        pathmover = 1
        asrs = 2
        powerandfree = 3
        bridgecrane = 4
    End Enum
    Public c_cbuttons As New Collection
    Public g_asrsaislewidth As Integer = 8  '=4(aisle)+2(padding)+2(ladder/rung)

    Public whichcolor As String
    ''' <summary>
    ''' Built once when the module loads, from the application's major and minor version numbers, so
    ''' 3 and 1 give a 3.1 suffix. savefile puts it into the dialog filter and the main window
    ''' title.
    ''' </summary>
    Public appname As String = "AutoMod Template Editor " + My.Application.Info.Version.Major.ToString + "." + My.Application.Info.Version.Minor.ToString
    ''' <summary>
    ''' unit and unitwo hold the same unit="Feet" attribute text, one closing the tag as empty and
    ''' one leaving it open, and qt holds the double-quote character.
    ''' </summary>
    Dim unit As String = " unit=" + Chr(34) + "Feet" + Chr(34) + "/>"
    Dim unitwo As String = " unit=" + Chr(34) + "Feet" + Chr(34) + ">"
    Dim qt As String = Chr(34)
    Public currentfile() As String
    ''' <summary>
    ''' The control panel whose show_hide_numeric add_to_listview calls after each new row.
    ''' </summary>
    Public mycontrol As New UC_Control
    Public g_hscroll As ScrollBar
    Public g_vscroll As ScrollBar
    ''' <summary>
    ''' Shared so that savefile can clear it, call write_gtx and then test it: a writer that is
    ''' still Nothing means write_gtx returned before opening the file.
    ''' </summary>
    Public OutputXMLWriter As XmlTextWriter
    Public g_copy2 As New Collection
    ''' <summary>
    ''' Cell file texts from each loaded template build up here, each keyed by the string of its
    ''' 1-based position. A box's m_which_cell holds that position, and zero means the box has none.
    ''' </summary>
    Public g_cell_coll As New Collection
    Private sr As StreamWriter
    Public bKeyshift As Boolean
    Public bKeycontrol As Boolean
    Public g_selected As System.Windows.Forms.ListView.SelectedIndexCollection
    Public g_bandingfound As Collection
    ''' <summary>
    ''' Supplies the fallback heights defsolid, defroller and defcurb used by calc_draw_box, and the
    ''' per-style pen and outline settings def_cpp read by draw_path.
    ''' </summary>
    Public defs As Defaults
    Public c_mypanel As New Collection
    Public bSkip1 As Boolean
    Public bSkip2 As Boolean
    Public myedittools As Edittools
    ''' <summary>
    ''' The active panel. The routines here read and write its template, path, view selector, scroll
    ''' bars and graphics surface without checking it first, so it has to be set before any of them
    ''' is called.
    ''' </summary>
    Public casted As UC_Panel
    Public bZoom As Boolean
    ''' <summary>
    ''' Rebuilds the squares array of box i from the box's settings and the first path segment
    ''' casted.m_path.a(0), so it has to run again whenever either changes. Each square stores a
    ''' start corner in index 0 and a size in index 1 of its w, l and h arrays, in feet along width,
    ''' length and height. m_count is advanced once per square and is the index where the next
    ''' square is appended.
    ''' </summary>
    Public Sub calc_draw_box(ByVal i As Integer)
        ' i signifies the bbox array which best holds the information you want drawn
        ' Drawing box

        Dim cnt As Integer
        Dim tmp_middle As Double
        Dim tmp_height As Double
        Dim tmp_posx As Double
        Dim tmp_width As Double
        Dim tmp_end_x As Double
        Dim z_floor As Double


        ' Reseting the squares
        casted.m_template.bbox(i).squares = Nothing
        casted.m_template.bbox(i).m_count = 0
        '  setting current zfloor
        z_floor = casted.m_template.bbox(i).m_floor_z_value

        ' Determining which height we need to use
        ' Solid
        ' 1st Determine the height
        If casted.m_template.bbox(i).m_wloose = False Then  ' ie user has selected the width to be set to that of the path
            ' When m_wloose is False the box takes the path width, otherwise its own m_width. The
            ' offsets below subtract (tmp_width - path width) / 2 so that a wider or narrower box
            ' stays centred on the path.
            tmp_width = casted.m_path.a(0).w
        Else
            tmp_width = casted.m_template.bbox(i).m_width
        End If
        ' Every style spans the path's length, so the length end point is the path's l.
        tmp_end_x = casted.m_path.a(0).l
        Dim mystyle As String = casted.m_template.bbox(i).m_style
        ' Solid and leg boxes use m_hloose to choose between a default and their own height, while
        ' roller and curbing treat a negative m_h_roller_curb as not set. Styles with a _shadow
        ' suffix match none of these cases and leave tmp_height at zero.
        Select Case mystyle
            Case "solid"
                If casted.m_template.bbox(i).m_hloose = False Then
                    tmp_height = defs.defsolid.h
                Else
                    z_floor = 0 ' new z_floor is ZERO
                    tmp_height = casted.m_template.bbox(i).m_height
                End If
            Case "leg"
                If casted.m_template.bbox(i).m_hloose = False Then
                    tmp_height = casted.m_path.a(0).h
                Else
                    z_floor = 0 ' new z_floor is ZERO
                    tmp_height = casted.m_template.bbox(i).m_height
                End If
            Case "roller"
                If casted.m_template.bbox(i).m_h_roller_curb < 0 Then  ' ie user has selected the height to be set to that of the path
                    tmp_height = defs.defroller.h
                Else
                    z_floor = 0 ' new z_floor is ZERO
                    tmp_height = casted.m_template.bbox(i).m_height
                End If
            Case "curbing"
                If casted.m_template.bbox(i).m_h_roller_curb < 0 Then  ' ie user has selected the height to be set to that of the path
                    tmp_height = defs.defcurb.h
                Else
                    z_floor = 0 ' new z_floor is ZERO
                    tmp_height = casted.m_template.bbox(i).m_height
                End If

        End Select

        ' Grounding The Box
        If casted.m_template.bbox(i).m_grounded = True Then
            ' tmp_posx stays 0 unless the box is grounded. Then the vertical start becomes path
            ' height minus the box's floor value, so a path 3 high with floor 1 gives 2.
            tmp_posx = casted.m_path.a(0).h - casted.m_template.bbox(i).m_floor_z_value
        End If


        ' cnt is the factor applied to every square height below, so a value of 0 flattens all of
        ' them at once.
        If casted.m_template.bbox(i).m_twodimension = True Then
            cnt = 0 ' do this so that we only draw the outline
        Else
            cnt = 1
        End If

        Dim myinstring As String = casted.m_template.bbox(i).m_style.ToString
        Select Case myinstring
            Case "solid", "solid_shadow"
                ' A solid is a single square, so the array is sized to one entry rather than
                ' grown.
                ReDim casted.m_template.bbox(i).squares(0)
                casted.m_template.bbox(i).squares(0) = New elem.square
                ' Width start: movew shifts the box, half of offsetw widens it on each side, and
                ' the centring term keeps a custom width centred. With a path 2 wide, m_width 4
                ' and no move or offset, w(0) is -1 and w(1) is 4, so the box covers -1 to 3
                ' around the path centre at 1.
                casted.m_template.bbox(i).squares(0).w(0) = casted.m_template.bbox(i).m_movew - casted.m_template.bbox(i).m_offsetw / 2 - (tmp_width - casted.m_path.a(0).w) / 2
                casted.m_template.bbox(i).squares(0).l(0) = casted.m_template.bbox(i).m_movel + casted.m_template.bbox(i).m_offsetl / 1
                ' The solid's height start adds offseth and subtracts moveh from tmp_posx, while
                ' its height in h(1) grows by offseth at both ends.
                casted.m_template.bbox(i).squares(0).h(0) = tmp_posx - casted.m_template.bbox(i).m_moveh + casted.m_template.bbox(i).m_offseth / 1
                casted.m_template.bbox(i).squares(0).w(1) = tmp_width + casted.m_template.bbox(i).m_offsetw * 1
                ' Length starts at movel + offsetl and runs the path length less offsetl at both
                ' ends. With path l 10 and offsetl 1 the box is 8 long, from 1 to 9 when movel is
                ' 0.
                casted.m_template.bbox(i).squares(0).l(1) = tmp_end_x - casted.m_template.bbox(i).m_offsetl * 2
                casted.m_template.bbox(i).squares(0).h(1) = cnt * (tmp_height + casted.m_template.bbox(i).m_offseth * 2)
                casted.m_template.bbox(i).m_count += 1
            Case "curbing", "curbing_shadow"
                ' Sides are tested by exclusion: any value other than "right" draws the left curb
                ' and any value other than "left" draws the right one. So "both", or no value at
                ' all, draws two.
                If casted.m_template.bbox(i).m_sides <> "right" Then
                    ReDim Preserve casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count)
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count) = New elem.square
                    ' The left curb sits just outside the box edge: its start is the solid's w(0)
                    ' minus the curb width, and its own width is m_w_leg_curb.
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(0) = casted.m_template.bbox(i).m_movew - casted.m_template.bbox(i).m_offsetw / 2 - (tmp_width - casted.m_path.a(0).w) / 2 - casted.m_template.bbox(i).m_w_leg_curb
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(0) = casted.m_template.bbox(i).m_offsetl + casted.m_template.bbox(i).m_movel
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(0) = tmp_posx - casted.m_template.bbox(i).m_offseth - casted.m_template.bbox(i).m_moveh
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(1) = casted.m_template.bbox(i).m_w_leg_curb
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(1) = tmp_end_x - casted.m_template.bbox(i).m_offsetl * 2
                    ' Curb height comes straight from m_h_roller_curb plus one offseth, not from
                    ' tmp_height.
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(1) = cnt * (casted.m_template.bbox(i).m_h_roller_curb + casted.m_template.bbox(i).m_offseth)
                    casted.m_template.bbox(i).m_count += 1
                End If

                If casted.m_template.bbox(i).m_sides <> "left" Then
                    ReDim Preserve casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count)
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count) = New elem.square
                    ' The right curb starts at the far edge, tmp_width plus the same move and
                    ' centring terms, with half of offsetw pushing it outward.
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(0) = tmp_width + casted.m_template.bbox(i).m_movew + casted.m_template.bbox(i).m_offsetw / 2 - (tmp_width - casted.m_path.a(0).w) / 2
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(0) = casted.m_template.bbox(i).m_offsetl + casted.m_template.bbox(i).m_movel
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(0) = tmp_posx - casted.m_template.bbox(i).m_offseth - casted.m_template.bbox(i).m_moveh
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(1) = casted.m_template.bbox(i).m_w_leg_curb
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(1) = tmp_end_x - casted.m_template.bbox(i).m_offsetl * 2
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(1) = cnt * (casted.m_template.bbox(i).m_h_roller_curb + casted.m_template.bbox(i).m_offseth)
                    casted.m_template.bbox(i).m_count += 1
                End If


                ' End caps are cross pieces one curb width long. "both" draws the start and end
                ' caps, and read_gtx builds that value when a box has both START_CURB and
                ' END_CURB.
                If casted.m_template.bbox(i).m_endcaps = "both" Or casted.m_template.bbox(i).m_endcaps = "start" Then
                    ReDim Preserve casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count)
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count) = New elem.square
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(0) = casted.m_template.bbox(i).m_movew - casted.m_template.bbox(i).m_offsetw / 2 - (tmp_width - casted.m_path.a(0).w) / 2 - casted.m_template.bbox(i).m_w_leg_curb
                    ' The start cap is set back by one curb width from where the side curbs start,
                    ' so it lies just before them along the length.
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(0) = casted.m_template.bbox(i).m_offsetl + casted.m_template.bbox(i).m_movel - casted.m_template.bbox(i).m_w_leg_curb
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(0) = tmp_posx - casted.m_template.bbox(i).m_offseth - casted.m_template.bbox(i).m_moveh
                    ' Its width covers the box plus both curbs: tmp_width 2, offsetw 0 and curb
                    ' width 0.25 give 2.5.
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(1) = tmp_width + casted.m_template.bbox(i).m_offsetw + casted.m_template.bbox(i).m_w_leg_curb * 2
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(1) = casted.m_template.bbox(i).m_w_leg_curb
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(1) = cnt * (casted.m_template.bbox(i).m_h_roller_curb + casted.m_template.bbox(i).m_offseth)

                    casted.m_template.bbox(i).m_count += 1
                End If

                If casted.m_template.bbox(i).m_endcaps = "both" Or casted.m_template.bbox(i).m_endcaps = "end" Then
                    ReDim Preserve casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count)
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count) = New elem.square
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(0) = casted.m_template.bbox(i).m_movew - casted.m_template.bbox(i).m_offsetw / 2 - (tmp_width - casted.m_path.a(0).w) / 2 - casted.m_template.bbox(i).m_w_leg_curb
                    ' The end cap starts at path length minus offsetl, plus movel, which is where
                    ' the side curbs end.
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(0) = casted.m_path.a(0).l - casted.m_template.bbox(i).m_offsetl + casted.m_template.bbox(i).m_movel
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(0) = tmp_posx - casted.m_template.bbox(i).m_offseth - casted.m_template.bbox(i).m_moveh
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(1) = tmp_width + casted.m_template.bbox(i).m_offsetw + casted.m_template.bbox(i).m_w_leg_curb * 2
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(1) = casted.m_template.bbox(i).m_w_leg_curb
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(1) = cnt * (casted.m_template.bbox(i).m_h_roller_curb + casted.m_template.bbox(i).m_offseth)
                    casted.m_template.bbox(i).m_count += 1
                End If
            Case "roller", "roller_shadow"
                ' Do left hand LEG of roller. The right hand is a mirror image of the left
                ' The last roller is always mirrored on the back of left hand LEG
                ' If the number is NOT integer then draw one more roller on the first left hand leg is doubled up

                Dim tmp_offsetx As Double
                Dim tmp_end_offsetx As Double
                Dim m_remainder As Double
                Dim m_ratio As Double
                Dim m_whole As Double
                Dim ltmp_posx As Double
                Dim tmp_end_posx As Double

                ' m_offsetr is set by read_gtx when OFFSET_OBJECT or OFFSET_LEG carries a single
                ' attribute. It moves the first roller in by half a spacing on top of offsetl.
                If casted.m_template.bbox(i).m_offsetr = True Then
                    tmp_offsetx = casted.m_template.bbox(i).m_offsetl + casted.m_template.bbox(i).m_interval / 2
                Else
                    tmp_offsetx = casted.m_template.bbox(i).m_offsetl
                End If
                ' tmp_end_offsetx is the run left between the two end offsets, and m_ratio is how
                ' many spacings fit in it. m_whole rollers are placed from the start, then one at
                ' the end, and one more halfway between the last two when the ratio is fractional.
                tmp_end_offsetx = casted.m_path.a(0).l + tmp_offsetx * -2
                m_remainder = casted.m_template.bbox(i).m_interval
                m_ratio = tmp_end_offsetx / m_remainder
                m_whole = Math.Floor(m_ratio)
                ' Take path l 10, offsetl 1, spacing 2 and no m_offsetr: the run is 8 and the
                ' ratio exactly 4, so rollers start at 1, 3, 5 and 7, each less half the roller
                ' length plus movel, and the end roller sits at 9 with no middle one. With spacing
                ' 3 the ratio is 2.67, so rollers sit at 1 and 4, the end one at 9, and an extra
                ' one at 6.5.
                For tmp_middle = 0 To m_whole - 1

                    ReDim Preserve casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count)
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count) = New elem.square
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(0) = casted.m_template.bbox(i).m_movew - casted.m_template.bbox(i).m_offsetw / 2 - (tmp_width - casted.m_path.a(0).w) / 2
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(0) = tmp_offsetx + casted.m_template.bbox(i).m_interval * tmp_middle - casted.m_template.bbox(i).m_l_leg_roller / 2 + casted.m_template.bbox(i).m_movel
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(0) = tmp_posx - casted.m_template.bbox(i).m_offseth - casted.m_template.bbox(i).m_moveh
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(1) = tmp_width + casted.m_template.bbox(i).m_offsetw
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(1) = casted.m_template.bbox(i).m_l_leg_roller
                    ' Roller height is m_h_roller_curb plus one offseth, and each roller spans the
                    ' full box width tmp_width + offsetw.
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(1) = cnt * (casted.m_template.bbox(i).m_h_roller_curb + casted.m_template.bbox(i).m_offseth)
                    ' ltmp_posx keeps the start of the last roller placed in the loop, for the
                    ' middle roller below. If the loop runs zero times it stays 0.
                    ltmp_posx = casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(0)

                    casted.m_template.bbox(i).m_count += 1
                Next

                ' Do last hand LEG
                ReDim Preserve casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count)
                casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count) = New elem.square
                casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(0) = casted.m_template.bbox(i).m_movew - casted.m_template.bbox(i).m_offsetw / 2 - (tmp_width - casted.m_path.a(0).w) / 2
                ' The end roller mirrors the first: it is centred tmp_offsetx before the path end
                ' by subtracting half the roller length.
                casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(0) = casted.m_path.a(0).l - tmp_offsetx + casted.m_template.bbox(i).m_movel - casted.m_template.bbox(i).m_l_leg_roller / 2
                casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(0) = tmp_posx - casted.m_template.bbox(i).m_offseth - casted.m_template.bbox(i).m_moveh
                casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(1) = tmp_width + casted.m_template.bbox(i).m_offsetw
                casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(1) = casted.m_template.bbox(i).m_l_leg_roller
                casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(1) = cnt * (casted.m_template.bbox(i).m_h_roller_curb + casted.m_template.bbox(i).m_offseth)
                tmp_end_posx = casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(0)
                casted.m_template.bbox(i).m_count += 1

                ' Do middle hand LEG if we need to
                If m_ratio <> m_whole Then
                    ReDim Preserve casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count)
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count) = New elem.square
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(0) = casted.m_template.bbox(i).m_movew - casted.m_template.bbox(i).m_offsetw / 2 - (tmp_width - casted.m_path.a(0).w) / 2
                    ' The extra roller goes halfway between the last loop roller and the end
                    ' roller. When the ratio is fractional, that gap is wider than one spacing.
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(0) = ltmp_posx + (tmp_end_posx - ltmp_posx) / 2
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(0) = tmp_posx - casted.m_template.bbox(i).m_offseth - casted.m_template.bbox(i).m_moveh
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(1) = tmp_width + casted.m_template.bbox(i).m_offsetw
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(1) = casted.m_template.bbox(i).m_l_leg_roller
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(1) = cnt * (casted.m_template.bbox(i).m_h_roller_curb + casted.m_template.bbox(i).m_offseth)
                    casted.m_template.bbox(i).m_count += 1
                End If
            Case "leg", "leg_shadow"
                ' The first leg IS drawn and the last left leg is always mirrored
                ' If the number is NOT integer then draw one more leg on the first hand leg side
                ' The right leg is NOT drawn for pathmover template
                Dim tmp_end_offsetx As Double
                Dim m_remainder As Double
                Dim m_ratio As Double
                Dim m_whole As Double
                Dim ltmp_posx As Double
                Dim tmp_end_posx As Double

                ' Legs use the same spacing scheme as rollers but without the half-spacing shift.
                ' The run is path length less offsetl at both ends, m_whole legs go from the
                ' start, one goes at the end, and a middle one fills a fractional remainder.
                tmp_end_offsetx = casted.m_path.a(0).l + casted.m_template.bbox(i).m_offsetl * -2
                m_remainder = casted.m_template.bbox(i).m_interval
                m_ratio = tmp_end_offsetx / m_remainder
                m_whole = Math.Floor(m_ratio)

                ' The left row is built unless sides is "right", and the right row below unless it
                ' is "left". Each row repeats the full count, so a two-sided leg box has twice the
                ' squares.
                If casted.m_template.bbox(i).m_sides <> "right" Then
                    For tmp_middle = 0 To m_whole - 1

                        ReDim Preserve casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count)
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count) = New elem.square
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(0) = casted.m_template.bbox(i).m_movew - casted.m_template.bbox(i).m_offsetw / 2 - (tmp_width - casted.m_path.a(0).w) / 2 - casted.m_template.bbox(i).m_w_leg_curb
                        ' Leg k is centred at offsetl + k * spacing, then shifted by movel. With
                        ' offsetl 0.5 and spacing 4, the first two are centred at 0.5 and 4.5.
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(0) = casted.m_template.bbox(i).m_interval * tmp_middle - casted.m_template.bbox(i).m_l_leg_roller / 2 + casted.m_template.bbox(i).m_movel + casted.m_template.bbox(i).m_offsetl
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(0) = tmp_posx - casted.m_template.bbox(i).m_offseth - casted.m_template.bbox(i).m_moveh
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(1) = casted.m_template.bbox(i).m_w_leg_curb
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(1) = casted.m_template.bbox(i).m_l_leg_roller
                        ' Leg height is tmp_height less z_floor, plus offseth. With the path
                        ' height 3 and floor 1 this gives legs 2 high. With a loose height z_floor
                        ' was reset to zero, so the user's height is used whole.
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(1) = cnt * (tmp_height - z_floor + casted.m_template.bbox(i).m_offseth)
                        ltmp_posx = casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(0)

                        casted.m_template.bbox(i).m_count += 1
                    Next

                    ' Do last hand leg
                    ReDim Preserve casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count)
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count) = New elem.square
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(0) = casted.m_template.bbox(i).m_movew - casted.m_template.bbox(i).m_offsetw / 2 - (tmp_width - casted.m_path.a(0).w) / 2 - casted.m_template.bbox(i).m_w_leg_curb
                    ' The end leg is centred at path length minus offsetl, mirroring the first
                    ' leg.
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(0) = tmp_end_x - casted.m_template.bbox(i).m_l_leg_roller / 2 + casted.m_template.bbox(i).m_movel - casted.m_template.bbox(i).m_offsetl
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(0) = tmp_posx - casted.m_template.bbox(i).m_offseth - casted.m_template.bbox(i).m_moveh
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(1) = casted.m_template.bbox(i).m_w_leg_curb
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(1) = casted.m_template.bbox(i).m_l_leg_roller
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(1) = cnt * (tmp_height - z_floor + casted.m_template.bbox(i).m_offseth)
                    tmp_end_posx = casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(0)
                    casted.m_template.bbox(i).m_count += 1

                    ' Do middle hand LEG if we need to
                    If m_ratio <> m_whole Then
                        ReDim Preserve casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count)
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count) = New elem.square
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(0) = casted.m_template.bbox(i).m_movew - casted.m_template.bbox(i).m_offsetw / 2 - (tmp_width - casted.m_path.a(0).w) / 2 - casted.m_template.bbox(i).m_w_leg_curb
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(0) = ltmp_posx + (tmp_end_posx - ltmp_posx) / 2
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(0) = tmp_posx - casted.m_template.bbox(i).m_offseth - casted.m_template.bbox(i).m_moveh
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(1) = casted.m_template.bbox(i).m_w_leg_curb
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(1) = casted.m_template.bbox(i).m_l_leg_roller
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(1) = cnt * (tmp_height - z_floor + casted.m_template.bbox(i).m_offseth)
                        casted.m_template.bbox(i).m_count += 1
                    End If
                End If
                If casted.m_template.bbox(i).m_sides <> "left" Then ' MIRROR on the right hand side
                    For tmp_middle = 0 To m_whole - 1

                        ReDim Preserve casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count)
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count) = New elem.square
                        ' The right row repeats the left row's length positions. Only the width
                        ' start changes, to the far edge tmp_width plus move and half of offsetw,
                        ' and no leg width is subtracted there.
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(0) = tmp_width + casted.m_template.bbox(i).m_movew + casted.m_template.bbox(i).m_offsetw / 2 - (tmp_width - casted.m_path.a(0).w) / 2
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(0) = casted.m_template.bbox(i).m_interval * tmp_middle - casted.m_template.bbox(i).m_l_leg_roller / 2 + casted.m_template.bbox(i).m_movel + casted.m_template.bbox(i).m_offsetl
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(0) = tmp_posx - casted.m_template.bbox(i).m_offseth - casted.m_template.bbox(i).m_moveh
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(1) = casted.m_template.bbox(i).m_w_leg_curb
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(1) = casted.m_template.bbox(i).m_l_leg_roller
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(1) = cnt * (tmp_height - z_floor + casted.m_template.bbox(i).m_offseth)
                        ' ltmp_posx and tmp_end_posx are overwritten here, so the right row's
                        ' middle leg is placed from the right row's own values.
                        ltmp_posx = casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(0)

                        casted.m_template.bbox(i).m_count += 1
                    Next

                    ' Do last hand leg
                    ReDim Preserve casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count)
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count) = New elem.square
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(0) = tmp_width + casted.m_template.bbox(i).m_movew + casted.m_template.bbox(i).m_offsetw / 2 - (tmp_width - casted.m_path.a(0).w) / 2
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(0) = tmp_end_x - casted.m_template.bbox(i).m_l_leg_roller / 2 + casted.m_template.bbox(i).m_movel - casted.m_template.bbox(i).m_offsetl
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(0) = tmp_posx - casted.m_template.bbox(i).m_offseth - casted.m_template.bbox(i).m_moveh
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(1) = casted.m_template.bbox(i).m_w_leg_curb
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(1) = casted.m_template.bbox(i).m_l_leg_roller
                    casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(1) = cnt * (tmp_height - z_floor + casted.m_template.bbox(i).m_offseth)
                    tmp_end_posx = casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(0)
                    casted.m_template.bbox(i).m_count += 1

                    ' Do middle hand leg if we need to
                    If m_ratio <> m_whole Then
                        ReDim Preserve casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count)
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count) = New elem.square
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(0) = tmp_width + casted.m_template.bbox(i).m_movew + casted.m_template.bbox(i).m_offsetw / 2 - (tmp_width - casted.m_path.a(0).w) / 2
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(0) = ltmp_posx + (tmp_end_posx - ltmp_posx) / 2
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(0) = tmp_posx - casted.m_template.bbox(i).m_offseth - casted.m_template.bbox(i).m_moveh
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).w(1) = casted.m_template.bbox(i).m_w_leg_curb
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).l(1) = casted.m_template.bbox(i).m_l_leg_roller
                        casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count).h(1) = cnt * (tmp_height - z_floor + casted.m_template.bbox(i).m_offseth)
                        casted.m_template.bbox(i).m_count += 1
                    End If
                End If
            ' Any other style still gets one empty square appended, so even an unrecognised style
            ' leaves squares with one entry and m_count at 1.
            Case Else
                ReDim Preserve casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count)
                casted.m_template.bbox(i).squares(casted.m_template.bbox(i).m_count) = New elem.square
                casted.m_template.bbox(i).m_count += 1
        End Select
    End Sub

    ''' <summary>
    ''' Reads the template type from the main form's menu check marks in a fixed order, conveyor
    ''' first, and returns the first one checked. When none of the four listed items is checked it
    ''' returns bridgecrane. draw_path uses the result as an index into defs.def_cpp.
    ''' </summary>
    Public Function whichtemplate() As Integer
        If frm_main.ConveyorToolStripMenuItem.Checked = True Then
            Return e_style.conveyor
        ElseIf frm_main.PathMoverToolStripMenuItem.Checked = True Then
            Return e_style.pathmover
        ElseIf frm_main.PowerFreeToolStripMenuItem.Checked = True Then
            Return e_style.powerandfree
        ElseIf frm_main.ASRSToolStripMenuItem.Checked = True Then
            Return e_style.asrs
        Else
            Return e_style.bridgecrane
        End If
    End Function
    ''' <summary>
    ''' Draws the outline of the first path segment on casted.m_gfx for the view chosen in cb_views,
    ''' scaled by m_zoomfactor. The pen colour comes from the path and its thickness from
    ''' defs.def_cpp for the current template. Views other than top, right and front draw nothing.
    ''' </summary>
    Public Sub draw_path()
        Dim tmp As Integer
        Dim tmp_pnt1 As Point
        Dim tmp_pnt0 As Point
        Dim tmp_rect As Rectangle
        Dim m_whichtemplate As Integer = whichtemplate()

        Dim mypen As New Pen(casted.m_path.a(0).linecolor)

        mypen.Width = defs.def_cpp(m_whichtemplate).linethickness

        ' The scroll bar values serve as the screen position of the path's origin. Each drawn
        ' coordinate is that origin plus feet times m_zoomfactor.
        tmp_rect.X = casted.HScrollBar1.Value
        tmp_rect.Y = casted.VScrollBar1.Value
        Dim arrow_offset As Double
        ' getting factor due to orientation
        Select Case casted.cb_views.SelectedItem.ToString

            Case "top"
                If defs.def_cpp(m_whichtemplate).outline = True Then
                    ' A zero or negative width collapses the top view to one line along the
                    ' length, and a zero length to one line across the width. Otherwise the full
                    ' rectangle is drawn, so l 10 and w 2 at zoom 20 give a 200 by 40 pixel
                    ' rectangle.
                    If casted.m_path.a(0).w <= 0 Then
                        tmp = CInt(tmp_rect.X + casted.m_path.a(0).l * casted.m_zoomfactor)
                        casted.m_gfx.DrawLine(mypen, tmp_rect.X, tmp_rect.Y, tmp, tmp_rect.Y)
                    ElseIf casted.m_path.a(0).l <= 0 Then
                        tmp = CInt(tmp_rect.Y + casted.m_path.a(0).w * casted.m_zoomfactor)
                        casted.m_gfx.DrawLine(mypen, tmp_rect.X, tmp_rect.Y, tmp_rect.X, tmp)
                    Else
                        tmp_rect.Width = CInt(casted.m_path.a(0).l * casted.m_zoomfactor)
                        tmp_rect.Height = CInt(casted.m_path.a(0).w * casted.m_zoomfactor)
                        casted.m_gfx.DrawRectangle(mypen, tmp_rect)
                    End If
                    If defs.def_cpp(m_whichtemplate).arrow > 0 Then 'draw an arrow
                        ' The arrow is a chevron whose tip lies right of the path centre, pointing
                        ' along increasing length. Pathmover and power-and-free paths use a fixed
                        ' half-size of 0.25 feet. Other styles scale half the width by the arrow
                        ' setting, so w 2 with arrow 0.5 gives 0.5.
                        Select Case casted.m_path.a(0).style
                            Case e_style.pathmover, e_style.powerandfree
                                arrow_offset = 0.25
                            Case Else
                                arrow_offset = casted.m_path.a(0).w / 2 * defs.def_cpp(m_whichtemplate).arrow
                        End Select

                        ' The first stroke runs from (l/2 - offset, w/2 - offset) to the tip (l/2
                        ' + offset, w/2), and the second from (l/2 - offset, w/2 + offset) to the
                        ' same tip.
                        tmp_pnt0.X = CInt((casted.m_path.a(0).l / 2 - arrow_offset) * casted.m_zoomfactor + casted.HScrollBar1.Value)
                        tmp_pnt0.Y = CInt((casted.m_path.a(0).w / 2 - arrow_offset) * casted.m_zoomfactor + casted.VScrollBar1.Value)
                        tmp_pnt1.X = CInt((casted.m_path.a(0).l / 2 + arrow_offset) * casted.m_zoomfactor + casted.HScrollBar1.Value)
                        tmp_pnt1.Y = CInt(casted.m_path.a(0).w / 2 * casted.m_zoomfactor + casted.VScrollBar1.Value)
                        casted.m_gfx.DrawLine(mypen, tmp_pnt0.X, tmp_pnt0.Y, tmp_pnt1.X, tmp_pnt1.Y)
                        tmp_pnt0.X = CInt((casted.m_path.a(0).l / 2 - arrow_offset) * casted.m_zoomfactor + casted.HScrollBar1.Value)
                        tmp_pnt0.Y = CInt((casted.m_path.a(0).w / 2 + arrow_offset) * casted.m_zoomfactor + casted.VScrollBar1.Value)
                        tmp_pnt1.X = CInt((casted.m_path.a(0).l / 2 + arrow_offset) * casted.m_zoomfactor + casted.HScrollBar1.Value)
                        tmp_pnt1.Y = CInt(casted.m_path.a(0).w / 2 * casted.m_zoomfactor + casted.VScrollBar1.Value)
                        casted.m_gfx.DrawLine(mypen, tmp_pnt0.X, tmp_pnt0.Y, tmp_pnt1.X, tmp_pnt1.Y)
                    End If
                End If
            Case "right"
                ' OUTPUT MAIN PATH component rectangle
                If defs.def_cpp(m_whichtemplate).outline = True Then
                    ' The right view shows length against height, and a non-positive height or
                    ' length again reduces it to one line.
                    tmp_rect.Width = CInt(casted.m_path.a(0).l * casted.m_zoomfactor)
                    tmp_rect.Height = CInt(casted.m_path.a(0).h * casted.m_zoomfactor)
                    If casted.m_path.a(0).h <= 0 Then
                        tmp = CInt(tmp_rect.X + casted.m_path.a(0).l * casted.m_zoomfactor)
                        casted.m_gfx.DrawLine(mypen, tmp_rect.X, tmp_rect.Y, tmp, tmp_rect.Y)
                    ElseIf casted.m_path.a(0).l <= 0 Then
                        tmp = CInt(tmp_rect.Y + casted.m_path.a(0).h * casted.m_zoomfactor)
                        casted.m_gfx.DrawLine(mypen, tmp_rect.X, tmp_rect.Y, tmp_rect.X, tmp)
                    Else
                        tmp = CInt(tmp_rect.X + casted.m_path.a(0).l * casted.m_zoomfactor)
                        casted.m_gfx.DrawLine(mypen, tmp_rect.X, tmp_rect.Y, tmp, tmp_rect.Y)
                        ' With both sizes positive the top edge is drawn, and the two vertical end
                        ' lines only for conveyor, ASRS and bridge crane paths. Pathmover and
                        ' power-and-free paths show just the top line, and no bottom edge is drawn
                        ' for any style.
                        Select Case casted.m_path.a(0).style
                            Case e_style.conveyor, e_style.asrs, e_style.bridgecrane
                                casted.m_gfx.DrawLine(mypen, tmp_rect.X, tmp_rect.Y, tmp_rect.X, tmp_rect.Y + tmp_rect.Height)
                                casted.m_gfx.DrawLine(mypen, tmp_rect.X + tmp_rect.Width, tmp_rect.Y, tmp_rect.X + tmp_rect.Width, tmp_rect.Y + tmp_rect.Height)

                        End Select
                    End If
                End If
            Case "front"
                If defs.def_cpp(m_whichtemplate).outline = True Then
                    ' The front view uses width against height, drawing the top edge and both
                    ' sides without a bottom edge, whatever the path style.
                    tmp_rect.Width = CInt(casted.m_path.a(0).w * casted.m_zoomfactor)
                    tmp_rect.Height = CInt(casted.m_path.a(0).h * casted.m_zoomfactor)
                    If casted.m_path.a(0).h <= 0 Then
                        tmp = CInt(tmp_rect.X + casted.m_path.a(0).w * casted.m_zoomfactor)
                        casted.m_gfx.DrawLine(mypen, tmp_rect.X, tmp_rect.Y, tmp, tmp_rect.Y)
                    ElseIf casted.m_path.a(0).w <= 0 Then
                        tmp = CInt(tmp_rect.Y + casted.m_path.a(0).h * casted.m_zoomfactor)
                        casted.m_gfx.DrawLine(mypen, tmp_rect.X, tmp_rect.Y, tmp_rect.X, tmp)
                    Else
                        tmp = CInt(tmp_rect.X + casted.m_path.a(0).w * casted.m_zoomfactor)
                        casted.m_gfx.DrawLine(mypen, tmp_rect.X, tmp_rect.Y, tmp, tmp_rect.Y)
                        casted.m_gfx.DrawLine(mypen, tmp_rect.X, tmp_rect.Y, tmp_rect.X, tmp_rect.Y + tmp_rect.Height)
                        casted.m_gfx.DrawLine(mypen, tmp_rect.X + tmp_rect.Width, tmp_rect.Y, tmp_rect.X + tmp_rect.Width, tmp_rect.Y + tmp_rect.Height)

                    End If
                End If
        End Select

        mypen.Dispose()
    End Sub


    ''' <summary>
    ''' Asks for a destination and stores its folder in the dtrSaveDirectory setting and on the
    ''' template. It then takes the template name from the file name, writes a .gtx through
    ''' write_gtx, and updates the tab and window titles. Cancelling the dialog changes nothing.
    ''' </summary>
    Public Sub savefile()
        Dim mysave As New SaveFileDialog
        Dim m_size, tmp As String
        ' The first two filter entries both map to *.gtx and the third to *.dtr. The saved setting
        ' also serves as the next dialog's start folder.
        mysave.Filter = "Graphic Templates(*.gtx)|*.gtx" + "|" + appname + "(*.gtx)|*.gtx" + "|DTrace(*.dtr)|*.dtr"
        mysave.InitialDirectory = My.Settings.dtrSaveDirectory

        If mysave.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The folder is everything before the last path separator, and the name drops that
            ' separator and the 4-character extension. For C:\a\b.gtx, of length 10 with the
            ' backslash at 4, the folder is C:\a and the name is b.
            m_size = mysave.FileName.Length.ToString
            ' m_size and tmp are strings holding numbers, and the arithmetic on them relies on the
            ' language's implicit string-to-number conversion.
            tmp = mysave.FileName.LastIndexOf(IO.Path.DirectorySeparatorChar).ToString
            My.Settings.dtrSaveDirectory = (mysave.FileName.Remove(CInt(tmp), CInt(m_size - tmp)))
            casted.m_template.url = My.Settings.dtrSaveDirectory
            casted.m_template.name = mysave.FileName.Substring(CInt(tmp + 1), CInt(m_size - tmp - 5))
            ' Only .gtx files are written; choosing .dtr still renames the tab and title but
            ' writes nothing, so the template stays marked changed.
            If mysave.FileName.EndsWith(".gtx") Then

                ' Clearing the writer first makes the check below meaningful. write_gtx leaves it
                ' Nothing when the template has no boxes or when opening the file raised one of
                ' the two caught errors, so the changed flag is cleared and Save disabled only
                ' after the file was opened.
                OutputXMLWriter = Nothing
                ' A separator is appended because write_gtx joins folder and name without one.
                write_gtx(My.Settings.dtrSaveDirectory + "\", casted.m_template.name, False)
                If OutputXMLWriter IsNot Nothing Then
                    casted.m_template.changed = False
                    frm_main.SaveToolStripMenuItem.Enabled = False
                End If
            End If
            ' The tab gets a trailing asterisk while the template is still marked changed, for
            ' example after choosing .dtr or after a failed write.
            frm_main.TabControl1.TabPages(frm_main.TabControl1.SelectedIndex).Text = mysave.FileName.Substring(CInt(tmp + 1), CInt(m_size - tmp - 5)) + If(casted.m_template.changed, "*", "")
            frm_main.Text = appname + " - '" + mysave.FileName.Substring(CInt(tmp + 1), CInt(m_size - tmp - 5)) + "'"
        End If
    End Sub
    ''' <summary>
    ''' Writes each box of the current template to folder + name + ".gtx" as indented UTF-8 XML. The
    ''' root is GRAPHICS_TEMPLATE_LIST, holding one GRAPHICS_TEMPLATE named after the template, with
    ''' one element per box named by its upper-cased style. _filename must end with a separator.
    ''' With _isdefault True the file is named default.gtx whatever _name holds, and nothing is
    ''' written when the template has no boxes.
    ''' </summary>
    Public Sub write_gtx(ByVal _filename As String, ByVal _name As String, ByVal _isdefault As Boolean)
        ' This function writes the file
        Dim fname As String
        Dim justBox As elem.trace
        If casted.m_template.bbox Is Nothing Then Exit Sub
        If _isdefault = True Then
            fname = "default"
        Else
            fname = _name
        End If

        Try
            ' A locked file raises IOException and a forbidden folder UnauthorizedAccessException.
            ' Both show a message and return with OutputXMLWriter not reassigned, which is what
            ' savefile tests. Other exceptions are not caught here.
            OutputXMLWriter = New XmlTextWriter(_filename + fname + ".gtx", System.Text.Encoding.UTF8)
        Catch Ex As IOException
            MsgBox("Sorry, file is already opened.", MsgBoxStyle.Information)
            Exit Sub
        Catch ex2 As UnauthorizedAccessException
            MsgBox("Sorry, unable to save to file to - " + _filename, MsgBoxStyle.Information)
            Exit Sub
        End Try
        ' set formatting
        OutputXMLWriter.Formatting = Formatting.Indented

        OutputXMLWriter.WriteStartElement("GRAPHICS_TEMPLATE_LIST")
        OutputXMLWriter.WriteStartElement("GRAPHICS_TEMPLATE")
        OutputXMLWriter.WriteAttributeString("name", casted.m_template.name)
        ' Each box element carries its name attribute and a DETAIL child fixed at COARSE. xml_me
        ' then writes the box's remaining children into the still-open element before it is
        ' closed.
        For Each justBox In casted.m_template.bbox
            OutputXMLWriter.WriteStartElement(justBox.m_style.ToUpper)
            OutputXMLWriter.WriteAttributeString("name", justBox.m_name)
            OutputXMLWriter.WriteStartElement("DETAIL")
            OutputXMLWriter.WriteAttributeString("value", "COARSE")
            OutputXMLWriter.WriteEndElement()
            justBox.xml_me(OutputXMLWriter)
            OutputXMLWriter.WriteEndElement()
        Next
        ' These two closes end GRAPHICS_TEMPLATE and then the list root, and Close releases the
        ' file.
        OutputXMLWriter.WriteEndElement()
        OutputXMLWriter.WriteEndElement()
        OutputXMLWriter.Flush()
        OutputXMLWriter.Close()
    End Sub

    ''' <summary>
    ''' Loads a .gtx file into the current template. It returns False when the XML is malformed or
    ''' contains ASRS or PIPE boxes, which are checked before anything is changed. Each box element
    ''' becomes a new elem.trace, its children are mapped onto box fields converted to feet, and its
    ''' squares and list row are built straight away; order_box runs once at the end. Unknown box
    ''' names, attributes and children show a message but do not stop the load.
    ''' </summary>
    Public Function read_gtx(ByVal _file As String) As Boolean  ' returns true if no errors are found
        Dim tmp_transform As String
        Dim tmp_searchstyle, tmp_search As String
        Dim tmp_unitsearch, tmp_valuesearch, tmp_typesearch As String
        Dim mydoc As New XmlDocument
        ' With XmlResolver set to Nothing, Load does not fetch external DTDs or entities
        ' referenced by the file.
        mydoc.XmlResolver = Nothing
        Try
            mydoc.Load(_file) ' <---- read in DTRACE File
        Catch ex As XmlException
            MsgBox("Incorrectly formatted .gtx file", MsgBoxStyle.Critical)
            Return False
        End Try

        Dim myxmlnode As XmlNode = mydoc.DocumentElement ' get document element = dtrace NOW pointing to dtrace node
        ' The root is taken as the list element and its first child as the template, matching the
        ' layout write_gtx produces. From here myxmlnode is the template node whose children are
        ' the boxes.
        myxmlnode = myxmlnode.FirstChild ' graphics_template_list node
        Dim tmp_xmlnode, tmp2_xmlnode As XmlNode
        Dim tmp_xmlattribute As XmlAttribute
        ' This first pass only rejects unsupported box types. It runs before the list view is
        ' cleared or any box is added, so a rejected file leaves the current template as it was.
        For Each tmp_xmlnode In myxmlnode.ChildNodes
            Select Case tmp_xmlnode.Name.ToString
                Case "ASRS_RACK", "ASRS_LOAD"
                    MsgBox("ASRS Templates are unsupported!", MsgBoxStyle.Exclamation)
                    Return False
                Case "PIPE"
                    MsgBox("PIPE Templates are unsupported!", MsgBoxStyle.Exclamation)
                    Return False
            End Select
        Next
        frm_main.ListView1.Items.Clear()
        ' The search variables are cleared once per file, not per child node, so a child lacking a
        ' given attribute sees the value left by an earlier child.
        tmp_search = ""
        tmp_valuesearch = ""
        tmp_unitsearch = ""
        tmp_typesearch = ""
        tmp_transform = ""
        Dim mystrlen As String = _file.Length()
        Dim mystrpos As String = _file.LastIndexOf(IO.Path.DirectorySeparatorChar)
        ' The template url is everything before the last separator of the file path, split the
        ' same way as in savefile.
        casted.m_template.url = _file.Remove(CInt(mystrpos), CInt(mystrlen - mystrpos))

        ' The template name is read from the template node's first attribute, whatever that
        ' attribute is called.
        casted.m_template.name = myxmlnode.Attributes.Item(0).Value


        For Each tmp_xmlnode In myxmlnode.ChildNodes ' the list of solid, roller, cross box nodes (list of smaller boxes)
            ' ReDim Preserve grows the box array to count + 1 entries, so the new box goes after
            ' any boxes already in the template.
            ReDim Preserve casted.m_template.bbox(casted.m_template.count)

            ' The lower-cased element name becomes the box style, so SOLID_SHADOW gives
            ' solid_shadow. That is the form calc_draw_box, order_box and add_to_listview compare
            ' against.
            casted.m_template.bbox(casted.m_template.count) = New elem.trace(tmp_xmlnode.Name.ToLower, 0)
            casted.m_template.bbox(casted.m_template.count).m_name = tmp_xmlnode.Attributes.Item(0).Value
            ' Plain styles need no extra setup and each _shadow style is marked grounded. Any
            ' other name only shows a warning, and the box is still added with that style.
            Select Case tmp_xmlnode.Name.ToString
                Case "SOLID"
                Case "ROLLER"
                Case "CURBING"
                Case "LEG"
                Case "SOLID_SHADOW"
                    casted.m_template.bbox(casted.m_template.count).m_grounded = True
                Case "ROLLER_SHADOW"
                    casted.m_template.bbox(casted.m_template.count).m_grounded = True
                Case "CURBING_SHADOW"
                    casted.m_template.bbox(casted.m_template.count).m_grounded = True
                Case "LEG_SHADOW"
                    casted.m_template.bbox(casted.m_template.count).m_grounded = True
                Case Else
                    MsgBox("Node = '" + tmp_xmlnode.Name + "' is invalid!", MsgBoxStyle.Critical)
            End Select
            ' read node by node
            For Each tmp2_xmlnode In tmp_xmlnode.ChildNodes
                ' Store the attributes that go by attribute list, otherwise, organize by node name(title)
                For Each tmp_xmlattribute In tmp2_xmlnode.Attributes
                    tmp_searchstyle = tmp_xmlattribute.Name.ToLower ' name list
                    Select Case tmp_searchstyle
                        Case "type"
                            tmp_typesearch = tmp_xmlattribute.Value
                        Case "x", "y", "z"
                            tmp_transform = tmp_xmlattribute.Name
                            tmp_valuesearch = tmp_xmlattribute.Value
                        Case "value"
                            tmp_valuesearch = tmp_xmlattribute.Value
                        Case "unit"
                            tmp_unitsearch = tmp_xmlattribute.Value
                        Case Else
                            MsgBox("Attribute = '" + tmp2_xmlnode.Name + "/" + tmp_xmlattribute.Name + "' is invalid!", MsgBoxStyle.Critical)
                    End Select
                Next
                ' The child's name then decides which box field receives the collected value, with
                ' lengths converted to feet by unit_conv.
                tmp_search = tmp2_xmlnode.Name.ToUpper ' subnode list
                Select Case tmp_search
                    Case "PIPE_STYLE"
                        casted.m_template.bbox(casted.m_template.count).m_pipe_style = tmp_valuesearch
                    Case "RACK_DETAIL"
                        casted.m_template.bbox(casted.m_template.count).m_rack_detail = tmp_valuesearch.ToUpper
                    Case "LOAD_WIDTH"
                        casted.m_template.bbox(casted.m_template.count).m_loadw = unit_conv(tmp_valuesearch, tmp_unitsearch)
                    Case "LOAD_HEIGHT"
                        casted.m_template.bbox(casted.m_template.count).m_loadh = unit_conv(tmp_valuesearch, tmp_unitsearch)
                    Case "LOAD_LENGTH"
                        casted.m_template.bbox(casted.m_template.count).m_loadl = unit_conv(tmp_valuesearch, tmp_unitsearch)
                    Case "SCALE"
                        casted.m_template.bbox(casted.m_template.count).m_scale = CDbl(tmp_valuesearch)
                    Case "BAYS_FULL"
                        casted.m_template.bbox(casted.m_template.count).m_bays_full = tmp_valuesearch
                    Case "PERPENDICULAR"
                        casted.m_template.bbox(casted.m_template.count).m_perpendicular = True
                    Case "ROLLER_NOB_SPACING"
                        casted.m_template.bbox(casted.m_template.count).m_roller_nob_spacing = unit_conv(tmp_valuesearch, tmp_unitsearch)
                    Case "ROLLER_NOB_SEQ"
                        casted.m_template.bbox(casted.m_template.count).m_roller_nob_seq = unit_conv(tmp_valuesearch, tmp_unitsearch)
                    Case "MIN_HEIGHT"
                        casted.m_template.bbox(casted.m_template.count).m_min_height = unit_conv(tmp_valuesearch, tmp_unitsearch)
                    Case "BREAK_ADD_OBJ_WIDTH"
                        casted.m_template.bbox(casted.m_template.count).m_break_add_obj_width = unit_conv(tmp_valuesearch, tmp_unitsearch)
                    Case "BREAK_CHANGE_WIDTH"
                        casted.m_template.bbox(casted.m_template.count).m_break_change_width = unit_conv(tmp_valuesearch, tmp_unitsearch)
                    Case "BREAK"
                        casted.m_template.bbox(casted.m_template.count).m_break = True
                    Case "DETAIL"
                        ' Only a DETAIL value of exactly "fine" changes anything. It sets arcfine
                        ' on the whole template and selects the second entry of ComboBox2.
                        If tmp_valuesearch = "fine" Then
                            casted.m_template.arcfine = True
                            frm_main.ComboBox2.SelectedIndex = 1
                        End If
                    Case "COLOR", "SOLID_COLOR"
                        casted.m_template.bbox(casted.m_template.count).m_color = tmp_valuesearch
                    Case "INVISIBLE"
                        casted.m_template.bbox(casted.m_template.count).m_invisible = True
                    Case "TRANSPARENCY"
                        casted.m_template.bbox(casted.m_template.count).m_transparency = CInt(tmp_valuesearch)
                    Case "CELL_FILE"
                        ' The cell file's inner text is stored under a key equal to its new
                        ' 1-based position, and the box records that position. Since the
                        ' collection is not cleared here, the third cell file read since it was
                        ' last emptied gives m_which_cell 3.
                        g_cell_coll.Add(tmp2_xmlnode.InnerText, CStr(g_cell_coll.Count + 1))
                        casted.m_template.bbox(casted.m_template.count).m_which_cell = g_cell_coll.Count
                    Case "FLOOR_Z_VALUE"
                        casted.m_template.bbox(casted.m_template.count).m_floor_z_value = unit_conv(tmp_valuesearch, tmp_unitsearch)
                    Case "LEG_THICKNESS"
                        ' LEG_THICKNESS and RADIUS share m_l_leg_roller, with the radius doubled
                        ' to a diameter, so radius 0.1 feet gives 0.2. LEG_WIDTH and CURB_WIDTH
                        ' share m_w_leg_curb.
                        casted.m_template.bbox(casted.m_template.count).m_l_leg_roller = unit_conv(tmp_valuesearch, tmp_unitsearch)
                    Case "LEG_WIDTH"
                        casted.m_template.bbox(casted.m_template.count).m_w_leg_curb = unit_conv(tmp_valuesearch, tmp_unitsearch)
                    Case "SPACING"
                        casted.m_template.bbox(casted.m_template.count).m_interval = unit_conv(tmp_valuesearch, tmp_unitsearch)
                    Case "HEIGHT"
                        ' HEIGHT goes to m_height for solid and leg boxes and to m_h_roller_curb
                        ' for the rest, and either way m_hloose marks the height as set.
                        Select Case tmp_xmlnode.Name
                            Case "SOLID", "SOLID_SHADOW", "LEG", "LEG_SHADOW"
                                casted.m_template.bbox(casted.m_template.count).m_height = unit_conv(tmp_valuesearch, tmp_unitsearch)
                            Case Else
                                casted.m_template.bbox(casted.m_template.count).m_h_roller_curb = unit_conv(tmp_valuesearch, tmp_unitsearch)
                        End Select
                        casted.m_template.bbox(casted.m_template.count).m_hloose = True
                    Case "THICKNESS"
                        casted.m_template.bbox(casted.m_template.count).m_h_roller_curb = unit_conv(tmp_valuesearch, tmp_unitsearch)
                    Case "RADIUS"
                        casted.m_template.bbox(casted.m_template.count).m_l_leg_roller = unit_conv(tmp_valuesearch, tmp_unitsearch) * 2
                    Case "TRANSLATE"
                        ' tmp_transform holds the axis of the last x, y or z attribute seen.
                        ' TRANSLATE along x moves the box in length, along y in width, and along z
                        ' in height.
                        Select Case tmp_transform
                            Case "x"
                                casted.m_template.bbox(casted.m_template.count).m_movel = unit_conv(tmp_valuesearch, tmp_unitsearch)
                            Case "y"
                                casted.m_template.bbox(casted.m_template.count).m_movew = unit_conv(tmp_valuesearch, tmp_unitsearch)
                            Case "z"
                                casted.m_template.bbox(casted.m_template.count).m_moveh = unit_conv(tmp_valuesearch, tmp_unitsearch)
                        End Select
                    Case "CHANGE_WIDTH"
                        casted.m_template.bbox(casted.m_template.count).m_offsetw = unit_conv(tmp_valuesearch, tmp_unitsearch)
                    Case "OFFSET_OBJECT", "OFFSET_LEG" ' for roller and leg
                        ' if the attribute count EQUALS to 1, then it's an offset_r

                        If tmp2_xmlnode.Attributes.Count > 1 Then ' ONLY if there are more than one attribute the leg/roller will NOT be radiated
                            ' With more than one attribute, the collected value becomes offsetl
                            ' and m_offsetr is cleared. With one, offsetl is left as it was and
                            ' m_offsetr is set.
                            casted.m_template.bbox(casted.m_template.count).m_offsetl = unit_conv(tmp_valuesearch, tmp_unitsearch)
                            casted.m_template.bbox(casted.m_template.count).m_offsetr = False
                        Else
                            casted.m_template.bbox(casted.m_template.count).m_offsetr = True
                        End If
                    Case "CURB_WIDTH"
                        casted.m_template.bbox(casted.m_template.count).m_w_leg_curb = unit_conv(tmp_valuesearch, tmp_unitsearch)
                    Case "SIDES"
                        casted.m_template.bbox(casted.m_template.count).m_sides = tmp_valuesearch.ToLower
                    Case "CURB_HEIGHT"
                        casted.m_template.bbox(casted.m_template.count).m_h_roller_curb = unit_conv(tmp_valuesearch, tmp_unitsearch)
                    Case "CHANGE_HEIGHT"
                        casted.m_template.bbox(casted.m_template.count).m_offseth = unit_conv(tmp_valuesearch, tmp_unitsearch)
                    Case "TWO_DIMENSION"
                        casted.m_template.bbox(casted.m_template.count).m_twodimension = True
                    Case "START_CURB"

                        ' START_CURB and END_CURB combine: whichever comes second turns the
                        ' other's value into "both", so both caps are drawn whatever their order
                        ' in the file.
                        If casted.m_template.bbox(casted.m_template.count).m_endcaps = "end" Then
                            casted.m_template.bbox(casted.m_template.count).m_endcaps = "both"
                        Else
                            casted.m_template.bbox(casted.m_template.count).m_endcaps = "start"
                        End If
                    Case "END_CURB"
                        If casted.m_template.bbox(casted.m_template.count).m_endcaps = "start" Then
                            casted.m_template.bbox(casted.m_template.count).m_endcaps = "both"
                        Else
                            casted.m_template.bbox(casted.m_template.count).m_endcaps = "end"
                        End If
                    Case "FLATTEN"
                        ' FLATTEN sets the same grounded flag that the _shadow styles get.
                        casted.m_template.bbox(casted.m_template.count).m_grounded = True
                    Case "WIDTH"
                        casted.m_template.bbox(casted.m_template.count).m_width = unit_conv(tmp_valuesearch, tmp_unitsearch)
                        ' WIDTH also sets m_wloose, which makes calc_draw_box use this width
                        ' instead of the path's.
                        casted.m_template.bbox(casted.m_template.count).m_wloose = True
                    Case Else
                        MsgBox("ChildNode = '" + tmp_xmlnode.Name + "-->" + tmp2_xmlnode.Name + "' is invalid or not supported yet!", MsgBoxStyle.Exclamation)
                End Select
            Next

            ' Geometry and list row are built while count still indexes the new box, and count
            ' advances only afterwards. Raising it first would point both calls past the end of
            ' the array.
            calc_draw_box(casted.m_template.count)
            ' Passing False leaves the template marked unchanged after a load.
            add_to_listview(casted.m_template.count, False)
            casted.m_template.count += 1
        Next
        order_box()
        Return True
    End Function
    ''' <summary>
    ''' Fills m_template.zorder with box indices sorted by a depth key computed for the current
    ''' view, lowest key first, so zorder(0) is the index of the box with the smallest key. With no
    ''' boxes, zorder becomes Nothing.
    ''' </summary>
    Public Sub order_box()
        Dim z_floor As Double
        Dim tmp_posx As Double
        Dim tmp_offset As Double
        Dim mycnt As Integer
        Dim myarray() As Double = {}
        If casted.m_template.bbox Is Nothing Then casted.m_template.zorder = Nothing : Exit Sub
        casted.m_template.zorder = Nothing

        Dim tmp As elem.trace
        For Each tmp In casted.m_template.bbox
            ReDim Preserve casted.m_template.zorder(mycnt)
            ReDim Preserve myarray(mycnt)
            tmp_posx = 0 ' just incase no box is below it to stack, then it will start off
            tmp_offset = 0
            Select Case casted.cb_views.SelectedItem.ToString
                Case "top"

                    ' In the top view the key is the box's height above the path top: path height
                    ' plus offseth and moveh, less the path height when grounded. With path h 3,
                    ' moveh 0.5 and no offseth, a floating box scores 3.5 and a grounded one 0.5.
                    If tmp.m_grounded Then
                        tmp_posx = casted.m_path.a(0).h
                    Else
                        tmp_posx = 0
                    End If
                    z_floor = casted.m_path.a(0).h + tmp.m_offseth + tmp.m_moveh - tmp_posx
                Case "right"
                    ' In the right view the key is the box's far width edge: its width (path or
                    ' own) plus half of offsetw and movew. A one-sided left box starts from 0, and
                    ' legs and curbs add their own width. Only the exact styles leg and curbing
                    ' add it; their _shadow forms do not.
                    If tmp.m_wloose = False Then  ' ie user has selected the width to be set to that of the path
                        tmp_posx = casted.m_path.a(0).w
                    Else
                        tmp_posx = tmp.m_width
                    End If
                    If tmp.m_sides = "left" Then tmp_posx = 0
                    Dim mystyle As String = tmp.m_style.ToString
                    Select Case mystyle
                        Case "leg", "curbing"
                            tmp_posx += tmp.m_w_leg_curb
                    End Select
                    z_floor = tmp_posx + tmp.m_offsetw / 2 + tmp.m_movew
                Case "front"
                    ' Get where the x-axis reading offset for leg/curb and legs
                    Dim mystyle As String = tmp.m_style.ToString
                    ' In the front view the key is the negated length start, -(offsetl + movel),
                    ' with half the leg or roller length taken off first for those styles. A leg
                    ' with offsetl 1, movel 0 and thickness 0.2 scores -0.9. Styles other than
                    ' leg, roller and curbing use only -movel.
                    Select Case mystyle
                        Case "leg", "roller"
                            tmp_posx = tmp.m_l_leg_roller / -2
                            tmp_offset = tmp.m_offsetl
                        Case "curbing"
                            tmp_offset = tmp.m_offsetl
                    End Select
                    z_floor = tmp_posx + tmp_offset + tmp.m_movel
                    z_floor *= -1
            End Select
            myarray(mycnt) = z_floor
            casted.m_template.zorder(mycnt) = mycnt
            mycnt += 1
        Next

        ' Array.Sort reorders zorder in step with the keys. Equal keys keep no guaranteed relative
        ' order, because this sort is not stable.
        Array.Sort(myarray, casted.m_template.zorder)
    End Sub
    ''' <summary>
    ''' Sets m_zoomfactor so the path's two visible dimensions fill 80% of the picture box along its
    ''' tighter side, then centres the path through the scroll bars and refreshes the panel. Scaling
    ''' the old zoom by box size over drawn size leaves just box size divided by the path dimension.
    ''' </summary>
    Public Sub fitinwindow()
        Dim current_path As Double
        Dim reset As Double
        Dim w_draw As Double
        Dim l_path As Double
        ' Determining the zoom factor
        Dim l_aspect As Double = casted.PictureBox1.Width / casted.PictureBox1.Height
        Dim confined_path As Double
        Select Case casted.cb_views.SelectedItem.ToString

            Case "top"
                l_path = casted.m_path.a(0).l
                w_draw = casted.m_path.a(0).w
            Case "right"
                l_path = casted.m_path.a(0).l
                w_draw = casted.m_path.a(0).h
            Case "front"
                l_path = casted.m_path.a(0).w
                w_draw = casted.m_path.a(0).h
        End Select
        confined_path = l_path / w_draw
        ' Zero dimensions are replaced by 1 before the zoom and scroll ranges are computed from
        ' them.
        If l_path = 0 Then l_path = 1
        If w_draw = 0 Then w_draw = 1
        ' When the path is at least as wide, relative to its height, as the picture box, width
        ' limits the fit. With a box 800 by 400 and a path 20 long and 5 wide, the path ratio 4
        ' exceeds 2, so zoom becomes 800 / 20 * 0.8 = 32.
        If l_aspect <= confined_path Then  ' too tall
            current_path = casted.m_zoomfactor * l_path
            reset = casted.PictureBox1.Width / current_path
            casted.m_zoomfactor *= reset
            casted.m_zoomfactor *= 0.8
        Else
            current_path = casted.m_zoomfactor * w_draw
            reset = casted.PictureBox1.Height / current_path
            casted.m_zoomfactor *= reset
            casted.m_zoomfactor *= 0.8
        End If

        ' Minimums are the negative drawn size, for example -640 for 20 feet at zoom 32. Each
        ' value is then set to the midpoint between that minimum and the maximum less 50.
        casted.HScrollBar1.Minimum = CInt(l_path * casted.m_zoomfactor * -1)
        casted.VScrollBar1.Minimum = CInt(w_draw * casted.m_zoomfactor * -1)

        casted.HScrollBar1.Value = CInt((casted.HScrollBar1.Minimum + (casted.HScrollBar1.Maximum - 50)) / 2)
        casted.VScrollBar1.Value = CInt((casted.VScrollBar1.Minimum + (casted.VScrollBar1.Maximum - 50)) / 2)

        casted.Refresh()
    End Sub
    ''' <summary>
    ''' Removes box i by shifting later boxes down one place, then shrinks the array by one;
    ''' removing the only box sets bbox to Nothing. With three boxes, removing index 0 copies 1 to 0
    ''' and 2 to 1 and keeps two entries. zorder and the list view are not updated here.
    ''' </summary>
    Public Sub remove_elem(ByVal i As Integer)
        For j = i To casted.m_template.count - 2

            casted.m_template.bbox(j) = casted.m_template.bbox(j + 1)


        Next
        If casted.m_template.count >= 2 Then
            ReDim Preserve casted.m_template.bbox(casted.m_template.count - 2)
        Else
            casted.m_template.bbox = Nothing
        End If
        casted.m_template.count -= 1
    End Sub
    ''' <summary>
    ''' Converts a numeric string to feet: Inches are divided by 12, so 18 gives 1.5, and Feet pass
    ''' through unchanged. A value that is not a number makes CDbl throw. Any other unit, including
    ''' an empty one, shows a warning, and the Static flag keeps that warning to its first
    ''' occurrence for the rest of the run.
    ''' </summary>
    Public Function unit_conv(ByVal _value As String, ByVal _unit As String) As Double
        ' Convert to feet
        Static bMyexception As Boolean
        Dim value_dx As Double = 1000
        Select Case _unit
            Case "Inches"
                Return CDbl(_value) / 12
            Case "Feet"
                Return CDbl(_value)
            Case Else
                If bMyexception = False Then
                    MsgBox("File contains unsupported units! Continuing...", MsgBoxStyle.Exclamation)
                End If
                bMyexception = True
        End Select
    End Function
    ''' <summary>
    ''' Maps a colour name to an ARGB colour whose alpha is j, so (255, "Orange") gives opaque 255,
    ''' 128, 0. An alpha outside 0 to 255 shows a message and returns opaque red instead of reaching
    ''' FromArgb, which would throw.
    ''' </summary>
    Public Function get_color(ByVal j As Integer, ByVal c As String) As Drawing.Color
        ' returns desired color
        ' j=transparency
        ' c=color
        If j < 0 Or j > 255 Then
            MsgBox("Transparency value of '" + CStr(j) + "' is invalid!", MsgBoxStyle.Critical)
            Return Drawing.Color.Red
        End If
        Select Case c
            Case "Black"
                Return (Drawing.Color.FromArgb(j, 0, 0, 0))
            Case "Red"
                Return (Drawing.Color.FromArgb(j, 255, 0, 0))
            Case "Green"
                Return (Drawing.Color.FromArgb(j, 0, 255, 0))
            Case "Yellow"
                Return (Drawing.Color.FromArgb(j, 255, 255, 0))
            Case "Blue"
                Return (Drawing.Color.FromArgb(j, 0, 0, 255))
            Case "Orange"
                Return (Drawing.Color.FromArgb(j, 255, 128, 0))
            Case "Purple"
                Return (Drawing.Color.FromArgb(j, 128, 0, 128))
            Case "Magenta"
                Return (Drawing.Color.FromArgb(j, 255, 0, 255))
            Case "Cyan"
                Return (Drawing.Color.FromArgb(j, 0, 255, 255))
            Case "LtYellow"
                Return (Drawing.Color.FromArgb(j, 255, 255, 128))
            Case "LtGreen"
                Return (Drawing.Color.FromArgb(j, 128, 255, 128))
            Case "White"
                Return (Drawing.Color.FromArgb(j, 255, 255, 255))
            Case "DkGray"
                Return (Drawing.Color.FromArgb(j, 128, 128, 128))
            Case "LtGray"
                Return (Drawing.Color.FromArgb(j, 190, 190, 190))
            Case "LtBlue"
                Return (Drawing.Color.FromArgb(j, 128, 255, 255))
            Case "Brown"
                Return (Drawing.Color.FromArgb(j, 128, 64, 0))
        End Select
    End Function

    ''' <summary>
    ''' Appends one row for box i to ListView1 and fills one subitem per column, chosen by the
    ''' column's header text, so the row follows whatever columns the form defines. The Name column
    ''' creates the item and every other column addresses it as Items(i). So Name has to come first,
    ''' and the list must hold exactly i items beforehand. _change is stored as the template's
    ''' changed flag.
    ''' </summary>
    Public Sub add_to_listview(ByVal i As Integer, ByVal _change As Boolean)
        casted.m_template.changed = _change
        Dim myitem As ColumnHeader
        For Each myitem In frm_main.ListView1.Columns
            Dim mystyle As String = myitem.Text
            Select Case mystyle
                Case "Name"
                    ' The new item is also kept in casted.m_arraylist.
                    frm_main.ListView1.Items.Add(casted.m_template.bbox(i).m_name)
                    casted.m_arraylist.Add(frm_main.ListView1.Items(i))

                Case "Type"
                    frm_main.ListView1.Items(i).SubItems.Add(casted.m_template.bbox(i).m_style)
                    ' Several columns set the row colour in turn. Shadow boxes turn blue under
                    ' Type, boxes with a cell file red under CellFile, and non-shadow boxes black
                    ' under Visible, so the final colour depends on which of these columns comes
                    ' last.
                    If casted.m_template.bbox(i).m_style.Contains("shadow") Then
                        frm_main.ListView1.Items(i).ForeColor = Color.Blue
                    End If
                Case "CellFile"
                    If casted.m_template.bbox(i).m_which_cell > 0 Then
                        frm_main.ListView1.Items(i).SubItems.Add("True")
                        frm_main.ListView1.Items(i).ForeColor = get_color(255, "Red")
                    Else
                        frm_main.ListView1.Items(i).SubItems.Add("---")
                    End If
                Case "Visible"
                    If casted.m_template.bbox(i).m_invisible = True Then
                        frm_main.ListView1.Items(i).SubItems.Add("---")
                    Else
                        frm_main.ListView1.Items(i).SubItems.Add("True")
                    End If
                    If casted.m_template.bbox(i).m_style.Contains("shadow") = False Then
                        frm_main.ListView1.Items(i).ForeColor = Color.Black
                    End If
                Case "Offset[W][L][H]"
                    frm_main.ListView1.Items(i).SubItems.Add("[" + CStr(casted.m_template.bbox(i).m_offsetw) + "] [" + CStr(casted.m_template.bbox(i).m_offsetl) + "] [" + CStr(casted.m_template.bbox(i).m_offseth) + "]")
                Case "Color[Transp]"
                    ' Transparency runs on a 0 to 15 scale in alpha steps of 17. A value of 5
                    ' gives (255 - 85) / 255 = 0.67 after rounding, shown as 33%, while 0 shows 0%
                    ' and 15 shows 100%.
                    frm_main.ListView1.Items(i).SubItems.Add(casted.m_template.bbox(i).m_color + "[" + CStr(100 - Math.Round((255 - casted.m_template.bbox(i).m_transparency * 17) / 255, 2) * 100) + "%]")
                Case "Separate" ' separate w/l/h
                    Select Case casted.m_template.bbox(i).m_style.ToString
                        ' Solid and roller rows show no separate width here. For the other styles
                        ' the width is shown only when the box has its own.
                        Case "solid", "solid_shadow", "roller", "roller_shadow"
                            frm_main.ListView1.Items(i).SubItems.Add("---")
                        Case Else
                            If casted.m_template.bbox(i).m_wloose = True Then
                                frm_main.ListView1.Items(i).SubItems.Add(CStr(casted.m_template.bbox(i).m_width))

                            Else
                                frm_main.ListView1.Items(i).SubItems.Add("[Def]")
                            End If
                    End Select

                ' Sizes not set on the box stay "Def". Legs and curbs always show their width, and
                ' solids show their own height even when it is not loose.
                Case "Object[W][L][H]" ' object w/l/h
                    Dim tmp_size(2) As String
                    tmp_size(0) = "Def"
                    tmp_size(1) = "Def"
                    tmp_size(2) = "Def"
                    Select Case casted.m_template.bbox(i).m_style.ToString
                        Case "solid", "solid_shadow"
                            If casted.m_template.bbox(i).m_wloose = True Then
                                tmp_size(0) = CStr(casted.m_template.bbox(i).m_width)

                            End If
                            tmp_size(2) = CStr(casted.m_template.bbox(i).m_height)
                        Case "leg", "leg_shadow"
                            tmp_size(0) = CStr(casted.m_template.bbox(i).m_w_leg_curb)
                            tmp_size(1) = CStr(casted.m_template.bbox(i).m_l_leg_roller)
                            If casted.m_template.bbox(i).m_hloose = True Then

                                tmp_size(2) = CStr(casted.m_template.bbox(i).m_height)
                            End If
                        Case "curbing", "curbing_shadow"
                            tmp_size(0) = CStr(casted.m_template.bbox(i).m_w_leg_curb)
                            tmp_size(2) = CStr(casted.m_template.bbox(i).m_h_roller_curb)
                        Case "roller", "roller_shadow"
                            If casted.m_template.bbox(i).m_wloose = True Then
                                tmp_size(0) = CStr(casted.m_template.bbox(i).m_width)

                            End If
                            tmp_size(1) = CStr(casted.m_template.bbox(i).m_l_leg_roller)
                            tmp_size(2) = CStr(casted.m_template.bbox(i).m_h_roller_curb)
                    End Select

                    frm_main.ListView1.Items(i).SubItems.Add("[" + tmp_size(0) + "] [" + tmp_size(1) + "] [" + tmp_size(2) + "]")
                Case "Interval"
                    If casted.m_template.bbox(i).m_style.Contains("roller") Then
                        frm_main.ListView1.Items(i).SubItems.Add(CStr(casted.m_template.bbox(i).m_interval))
                    ElseIf casted.m_template.bbox(i).m_style.Contains("leg") Then
                        frm_main.ListView1.Items(i).SubItems.Add(CStr(casted.m_template.bbox(i).m_interval))
                    Else
                        frm_main.ListView1.Items(i).SubItems.Add("---")
                    End If
                Case "NoHeight"
                    If casted.m_template.bbox(i).m_twodimension Then
                        frm_main.ListView1.Items(i).SubItems.Add("True")
                    Else
                        frm_main.ListView1.Items(i).SubItems.Add("---")
                    End If
                Case "Grounded"
                    If casted.m_template.bbox(i).m_grounded Then
                        frm_main.ListView1.Items(i).SubItems.Add("True")
                    Else
                        frm_main.ListView1.Items(i).SubItems.Add("---")
                    End If
                Case "Floor"
                    frm_main.ListView1.Items(i).SubItems.Add(CStr(casted.m_template.bbox(i).m_floor_z_value))
                Case "Break"
                    If casted.m_template.bbox(i).m_break Then
                        frm_main.ListView1.Items(i).SubItems.Add("True")
                    Else
                        frm_main.ListView1.Items(i).SubItems.Add("---")
                    End If
                Case "Move[W][L][H]"
                    frm_main.ListView1.Items(i).SubItems.Add("[" + CStr(casted.m_template.bbox(i).m_movew) + "] [" + CStr(casted.m_template.bbox(i).m_movel) + "] [" + CStr(casted.m_template.bbox(i).m_moveh) + "]")
                Case "Sides"
                    If casted.m_template.bbox(i).m_style.Contains("curbing") Or casted.m_template.bbox(i).m_style.Contains("leg") Then
                        frm_main.ListView1.Items(i).SubItems.Add(casted.m_template.bbox(i).m_sides)
                    Else
                        frm_main.ListView1.Items(i).SubItems.Add("---")
                    End If
                Case "Caps"
                    If casted.m_template.bbox(i).m_style.Contains("curbing") Then
                        ' Caps shows the end-cap value only for curbing boxes where it is set and
                        ' is not "none".
                        If (casted.m_template.bbox(i).m_endcaps <> "none") And casted.m_template.bbox(i).m_endcaps IsNot Nothing Then
                            frm_main.ListView1.Items(i).SubItems.Add(casted.m_template.bbox(i).m_endcaps)
                        Else
                            frm_main.ListView1.Items(i).SubItems.Add("---")
                        End If
                    Else
                        frm_main.ListView1.Items(i).SubItems.Add("---")
                    End If


                ' Any column not named above still gets a "-" subitem, so later columns stay
                ' aligned.
                Case Else
                    frm_main.ListView1.Items(i).SubItems.Add("-")
            End Select
        Next

        ' This loop reuses the parameter i as its counter, so i no longer names the box after this
        ' point.
        For i = 0 To frm_main.ListView1.Columns.Count - 1
            frm_main.ListView1.Columns(i).Width = -2 ' Width of -2 indicates auto-size.
        Next

        ' select new listview item, remove current selected
        frm_main.ListView1.SelectedItems.Clear()
        ' bSkip1 is True only while show_hide_numeric runs for the last row, which is the row just
        ' added.
        bSkip1 = True
        mycontrol.show_hide_numeric(frm_main.ListView1.Items.Count - 1)
        bSkip1 = False
    End Sub

End Module
