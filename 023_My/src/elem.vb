' Holds a drawing element's outlines and writes them out both as XML and as rectangles on screen.
' The outer class tracks unsaved edits and shows that state through the main form's save menu item
' and an asterisk on the selected tab. Each nested trace starts from style defaults taken from
' defs and keeps a hashtable of optional attributes. A key stays in that hashtable only while its
' value differs from the default, so xml_me can write one child element per present key after a
' COLOR element. duplicate and toshadow append copies of a trace to casted.m_template.bbox at
' index casted.m_template.count, and draw paints a trace's squares in the view chosen in
' casted.cb_views.
Imports System.Xml

<Serializable()> _
Public Class elem
    Public bbox() As trace
    Public path() As path
    Public count As Integer
    Public pcount As Integer
    Public url, name As String
    Public arcfine As Boolean
    Public zorder() As Integer

    Private m_changed As Boolean = False

    ''' <summary>
    ''' Every set pushes the flag to frm_main at once, even when the value is unchanged. It always
    ''' acts on whichever tab is currently selected, so TabControl1 must have a selected page; an
    ''' index of -1 makes TabPages throw.
    ''' </summary>
    Public Property changed() As Boolean
        Get
            Return Me.m_changed
        End Get
        Set(ByVal Value As Boolean)
            m_changed = Value
            ' A true value enables Save and marks the selected tab title with a trailing asterisk.
            If m_changed = True Then
                frm_main.SaveToolStripMenuItem.Enabled = True
                ' The EndsWith check keeps repeated sets of True from stacking asterisks, so
                ' "plan" becomes "plan*" once and stays that way.
                If Not frm_main.TabControl1.TabPages(frm_main.TabControl1.SelectedIndex).Text.EndsWith("*") Then
                    frm_main.TabControl1.TabPages.Item(frm_main.TabControl1.SelectedIndex).Text += "*"
                End If
            Else
                ' A false value disables Save and strips the marker from the selected tab title.
                frm_main.SaveToolStripMenuItem.Enabled = False
                If frm_main.TabControl1.TabPages(frm_main.TabControl1.SelectedIndex).Text.EndsWith("*") Then
                    ' TrimEnd removes every trailing asterisk, not just one, so "plan**" becomes
                    ' "plan".
                    frm_main.TabControl1.TabPages.Item(frm_main.TabControl1.SelectedIndex).Text = frm_main.TabControl1.TabPages(frm_main.TabControl1.SelectedIndex).Text.TrimEnd("*"c)
                End If
            End If
        End Set
    End Property

    <Serializable()> _
    Public Class square
        ''' <summary>
        ''' Each array has upper bound 1, so it holds two elements. draw reads index 0 as the
        ''' position along that axis and index 1 as the extent.
        ''' </summary>
        Public w(1), l(1), h(1) As Double
    End Class

    <Serializable()> _
    Public Class trace
        ''' <summary>
        ''' Keys are lowercase attribute names. A key is present only while the property that owns
        ''' it holds a non-default value, and xml_me writes one element per present key. Reading an
        ''' absent key yields Nothing, which the typed getters turn into "", False or 0.
        ''' </summary>
        Private ht_att As Hashtable
        ''' <summary>
        ''' Rectangles that draw paints; when this is Nothing, draw returns without painting
        ''' anything.
        ''' </summary>
        Public squares As square()

        Public m_name As String = ""
        Public m_style As String = ""
        ''' <summary>
        ''' m_width and m_height are plain fields, not hashtable entries. xml_me writes them only
        ''' when the wloose or hloose flag key is present.
        ''' </summary>
        Public m_width As Double
        Public m_length As Double
        Public m_height As Double
        Public m_count As Integer = 0
        ''' <summary>
        ''' Written as the COLOR element by xml_me and passed to get_color by draw. It stays "Red"
        ''' for styles that the constructor does not recognise.
        ''' </summary>
        Public m_color As String = "Red"

        ''' <summary>
        ''' Fills style-specific defaults from defs through the attribute properties, so only
        ''' non-default values become hashtable keys. For example, a curbing trace ends up with
        ''' objw, objh and sides keys but no endcaps key.
        ''' </summary>
        Public Sub New(ByVal _style As String, ByVal _jig As Integer)

            ht_att = New Hashtable

            Me.m_style = _style
            Select Case _style
                Case "solid", "solid_shadow"
                    Me.m_name = "MySolid"
                    ' Only jig 1 or 2 gives a starting width of 1. Jig 0, 3, 4 or any other value
                    ' leaves m_width at 0; the same rule repeats for every style below.
                    Select Case _jig
                        Case 0, 3, 4
                        Case 1, 2
                            m_width = 1
                    End Select
                    m_height = defs.defsolid.h
                    m_color = defs.defsolid.color
                    ' Setting hloose makes xml_me write a HEIGHT element with the value of
                    ' m_height just assigned.
                    m_hloose = True
                Case "curbing", "curbing_shadow"
                    Me.m_name = "MyCurbing"
                    Select Case _jig
                        Case 0, 3, 4
                        Case 1, 2
                            m_width = 1
                    End Select
                    m_color = defs.defcurb.color
                    m_w_leg_curb = defs.defcurb.w
                    m_h_roller_curb = defs.defcurb.h
                    ' Assigning "none" while no endcaps key exists adds nothing. Assigning "both"
                    ' to sides does store a key, so SIDES is written.
                    m_endcaps = "none"
                    m_sides = "both"
                Case "roller", "roller_shadow"
                    Me.m_name = "MyRoller"
                    Select Case _jig
                        Case 0, 3, 4
                        Case 1, 2
                            m_width = 1
                    End Select
                    m_color = defs.defroller.color

                    ' The interval setter only stores positive values. A zero or negative default
                    ' from defs leaves no interval key, and so no SPACING element.
                    Me.m_interval = defs.defroller.m_interval
                    Me.m_l_leg_roller = defs.defroller.l
                    m_h_roller_curb = defs.defroller.h
                Case "leg", "leg_shadow"
                    Me.m_name = "MyLeg"
                    Select Case _jig
                        Case 0, 3, 4
                        Case 1, 2
                            m_width = 1
                    End Select
                    m_color = defs.defleg.color
                    m_interval = defs.defleg.m_interval

                    m_w_leg_curb = defs.defleg.w
                    m_l_leg_roller = defs.defleg.l
                    m_sides = "both"
                    ' A leg takes its height from the first point of casted.m_path, so that array
                    ' must already hold at least one point.
                    m_height = casted.m_path.a(0).h

                ' Only m_style is set here, so the trace keeps an empty name, the colour "Red",
                ' zero sizes and no attribute keys.
                Case "asrs_rack"
                    'Not really a template yet

            End Select
        End Sub

        ''' <summary>
        ''' Writes only sibling elements into whatever element the caller has open; it never opens
        ''' or closes an enclosing element. COLOR always comes first, followed by one element per
        ''' hashtable key.
        ''' </summary>
        Public Sub xml_me(ByRef OutputXMLWriter As XmlTextWriter)
            OutputXMLWriter.WriteStartElement("COLOR")
            OutputXMLWriter.WriteAttributeString("value", m_color)
            OutputXMLWriter.WriteEndElement()

            Dim is_raw As Boolean
            Dim att As Object
            ' The hashtable yields DictionaryEntry items in its own bucket order. The order of the
            ' elements after COLOR therefore does not follow the order in which attributes were
            ' set.
            For Each att In ht_att
                ' Reset for each entry, because only the flag-style branches set it and the
                ' closing step below depends on it.
                is_raw = False
                ' Stored keys are lowercase and are uppercased here. The first group compares them
                ' with the member names of e_childnode, so the key "pipe_style" matches
                ' e_childnode.PIPE_STYLE.
                Select Case att.key.ToString.ToUpper
                    Case e_childnode.PIPE_STYLE.ToString
                        OutputXMLWriter.WriteStartElement("PIPE_STYLE")
                        ' The value is uppercased on output, so a stored "both" would be written
                        ' as "BOTH"; the numeric branches write the value unchanged.
                        OutputXMLWriter.WriteAttributeString("value", att.value.ToUpper)
                    Case e_childnode.RACK_DETAIL.ToString
                        OutputXMLWriter.WriteStartElement("RACK_DETAIL")
                        OutputXMLWriter.WriteAttributeString("value", att.value.ToUpper)
                    Case e_childnode.LOAD_WIDTH.ToString
                        OutputXMLWriter.WriteStartElement("LOAD_WIDTH")
                        OutputXMLWriter.WriteAttributeString("value", att.value)
                        OutputXMLWriter.WriteAttributeString("unit", "Feet")
                    Case e_childnode.LOAD_HEIGHT.ToString
                        OutputXMLWriter.WriteStartElement("LOAD_HEIGHT")
                        OutputXMLWriter.WriteAttributeString("value", att.value)
                        OutputXMLWriter.WriteAttributeString("unit", "Feet")
                    Case e_childnode.LOAD_LENGTH.ToString
                        OutputXMLWriter.WriteStartElement("LOAD_LENGTH")
                        OutputXMLWriter.WriteAttributeString("value", att.value)
                        OutputXMLWriter.WriteAttributeString("unit", "Feet")
                    Case e_childnode.SCALE.ToString
                        OutputXMLWriter.WriteStartElement("SCALE")
                        OutputXMLWriter.WriteAttributeString("value", att.value)
                    Case e_childnode.BAYS_FULL.ToString
                        OutputXMLWriter.WriteStartElement("BAYS_FULL")
                        OutputXMLWriter.WriteAttributeString("value", att.value.ToUpper)
                    Case e_childnode.PERPENDICULAR.ToString
                        ' Flag attributes are written as raw self-closing tags with no value.
                        ' is_raw then tells the closing step to emit a line break instead of
                        ' calling WriteEndElement, because no element was opened through the
                        ' writer.
                        OutputXMLWriter.WriteRaw("<PERPENDICULAR/>")
                        is_raw = True
                    Case e_childnode.ROLLER_NOB_SPACING.ToString
                        OutputXMLWriter.WriteStartElement("ROLLER_NOB_SPACING")
                        OutputXMLWriter.WriteAttributeString("value", att.value)
                        OutputXMLWriter.WriteAttributeString("unit", "Feet")
                    Case e_childnode.ROLLER_NOB_SEQ.ToString
                        OutputXMLWriter.WriteStartElement("ROLLER_NOB_SEQ")
                        OutputXMLWriter.WriteAttributeString("value", att.value)
                        OutputXMLWriter.WriteAttributeString("unit", "Feet")
                    Case e_childnode.MIN_HEIGHT.ToString
                        OutputXMLWriter.WriteStartElement("MIN_HEIGHT")
                        OutputXMLWriter.WriteAttributeString("value", att.value)
                        OutputXMLWriter.WriteAttributeString("unit", "Feet")
                    Case e_childnode.BREAK_ADD_OBJ_WIDTH.ToString
                        OutputXMLWriter.WriteStartElement("BREAK_ADD_OBJ_WIDTH")
                        OutputXMLWriter.WriteAttributeString("value", att.value)
                        OutputXMLWriter.WriteAttributeString("unit", "Feet")
                    Case e_childnode.BREAK_CHANGE_WIDTH.ToString
                        OutputXMLWriter.WriteStartElement("BREAK_CHANGE_WIDTH")
                        OutputXMLWriter.WriteAttributeString("value", att.value)
                        OutputXMLWriter.WriteAttributeString("unit", "Feet")
                    Case e_childnode.SIDES.ToString
                        OutputXMLWriter.WriteStartElement("SIDES")
                        OutputXMLWriter.WriteAttributeString("value", att.value.ToUpper)
                    ' The endcaps value selects which raw curb tags to write, and "both" writes
                    ' the start tag and then the end tag.
                    Case "ENDCAPS"
                        Select Case att.value.ToString
                            Case "none"
                                ' Continue For skips the closing step. That is required here,
                                ' since nothing was opened and calling WriteEndElement would close
                                ' the caller's element instead.
                                Continue For
                            Case "start"
                                OutputXMLWriter.WriteRaw("<START_CURB/>")
                                is_raw = True
                            Case "end"
                                OutputXMLWriter.WriteRaw("<END_CURB/>")
                                is_raw = True
                            Case "both"
                                OutputXMLWriter.WriteRaw("<START_CURB/>")
                                OutputXMLWriter.WriteRaw("<END_CURB/>")
                                is_raw = True
                            Case Else
                                ' An unrecognised endcaps value shows a blocking dialog and writes
                                ' nothing for this key; the remaining keys are still processed.
                                MsgBox("Unsupported ENDCAPS attribute '" & att.value.ToString & "'", MsgBoxStyle.Critical)
                                Continue For
                        End Select
                    ' The wloose key works only as a presence flag. The value written comes from
                    ' the m_width field, so a width of 1 produces WIDTH value="1" unit="Feet".
                    Case "WLOOSE"
                        OutputXMLWriter.WriteStartElement("WIDTH")
                        OutputXMLWriter.WriteAttributeString("value", CStr(m_width))
                        OutputXMLWriter.WriteAttributeString("unit", "Feet")
                    ' Works like WLOOSE, but writes m_height as HEIGHT; toshadow clears this flag,
                    ' so shadows carry no HEIGHT element.
                    Case "HLOOSE"
                        OutputXMLWriter.WriteStartElement("HEIGHT")
                        OutputXMLWriter.WriteAttributeString("value", CStr(m_height))
                        OutputXMLWriter.WriteAttributeString("unit", "Feet")
                    Case "INVISIBLE"
                        OutputXMLWriter.WriteRaw("<INVISIBLE/>")
                        is_raw = True
                    Case "TWODIMENSION"
                        OutputXMLWriter.WriteRaw("<TWO_DIMENSION/>")
                        is_raw = True
                    Case "GROUNDED"
                        OutputXMLWriter.WriteRaw("<FLATTEN/>")
                        is_raw = True
                    Case "BREAK"
                        OutputXMLWriter.WriteRaw("<BREAK/>")
                        is_raw = True
                    Case "OFFSETR"
                        OutputXMLWriter.WriteRaw("<OFFSET_OBJECT/>")
                        is_raw = True
                    ' The move axes are remapped on output: movew becomes y, movel becomes x and
                    ' moveh becomes z. Each present move key produces its own TRANSLATE element.
                    Case "MOVEW"
                        OutputXMLWriter.WriteStartElement("TRANSLATE")
                        OutputXMLWriter.WriteAttributeString("y", att.value)
                        OutputXMLWriter.WriteAttributeString("unit", "Feet")
                    Case "MOVEL"
                        OutputXMLWriter.WriteStartElement("TRANSLATE")
                        OutputXMLWriter.WriteAttributeString("x", att.value)
                        OutputXMLWriter.WriteAttributeString("unit", "Feet")
                    Case "MOVEH"
                        OutputXMLWriter.WriteStartElement("TRANSLATE")
                        OutputXMLWriter.WriteAttributeString("z", att.value)
                        OutputXMLWriter.WriteAttributeString("unit", "Feet")
                    ' The stored cell number is an index into g_cell_coll. The string found there
                    ' becomes the element's text content rather than an attribute.
                    Case "CELL"
                        OutputXMLWriter.WriteStartElement("CELL_FILE")
                        OutputXMLWriter.WriteAttributeString("unit", "Feet")
                        OutputXMLWriter.WriteString(g_cell_coll(att.value))
                    Case "TRANSPARENCY"
                        OutputXMLWriter.WriteStartElement("TRANSPARENCY")
                        OutputXMLWriter.WriteAttributeString("value", att.value)
                    Case "FLOOR_Z_VALUE"
                        OutputXMLWriter.WriteStartElement("FLOOR_Z_VALUE")
                        OutputXMLWriter.WriteAttributeString("value", att.value)
                        OutputXMLWriter.WriteAttributeString("unit", "Feet")
                    ' OFFSETW is renamed to CHANGE_WIDTH and OFFSETH to CHANGE_HEIGHT. OFFSETL and
                    ' the OFFSETR flag both produce an OFFSET_OBJECT element, with and without a
                    ' value.
                    Case "OFFSETW"
                        OutputXMLWriter.WriteStartElement("CHANGE_WIDTH")
                        OutputXMLWriter.WriteAttributeString("value", att.value)
                        OutputXMLWriter.WriteAttributeString("unit", "Feet")
                    Case "OFFSETL"
                        OutputXMLWriter.WriteStartElement("OFFSET_OBJECT")
                        OutputXMLWriter.WriteAttributeString("value", att.value)
                        OutputXMLWriter.WriteAttributeString("unit", "Feet")
                    Case "OFFSETH"
                        OutputXMLWriter.WriteStartElement("CHANGE_HEIGHT")
                        OutputXMLWriter.WriteAttributeString("value", att.value)
                        OutputXMLWriter.WriteAttributeString("unit", "Feet")
                    ' The interval key is written under the name SPACING.
                    Case "INTERVAL"
                        OutputXMLWriter.WriteStartElement("SPACING")
                        OutputXMLWriter.WriteAttributeString("value", att.value)
                        OutputXMLWriter.WriteAttributeString("unit", "Feet")
                    ' The objw key is shared by legs and curbing, and the element name is chosen
                    ' from m_style. Any other style shows a dialog and skips the key.
                    Case "OBJW"
                        Select Case m_style.ToString.ToUpper
                            Case "LEG", "LEG_SHADOW"
                                OutputXMLWriter.WriteStartElement("LEG_WIDTH")
                                OutputXMLWriter.WriteAttributeString("value", att.value)
                                OutputXMLWriter.WriteAttributeString("unit", "Feet")
                            Case "CURBING", "CURBING_SHADOW"
                                OutputXMLWriter.WriteStartElement("CURB_WIDTH")
                                OutputXMLWriter.WriteAttributeString("value", att.value)
                                OutputXMLWriter.WriteAttributeString("unit", "Feet")
                            Case Else
                                MsgBox("Unsupported OBJW attribute '" & m_style.ToString.ToUpper & "'", MsgBoxStyle.Critical)
                                Continue For
                        End Select
                    ' The objl key is shared by legs and rollers. For a roller the stored value is
                    ' halved and written as RADIUS, so an objl of 0.5 becomes RADIUS 0.25.
                    Case "OBJL"
                        Select Case m_style.ToString.ToUpper
                            Case "LEG", "LEG_SHADOW"
                                OutputXMLWriter.WriteStartElement("LEG_THICKNESS")
                                OutputXMLWriter.WriteAttributeString("value", att.value)
                                OutputXMLWriter.WriteAttributeString("unit", "Feet")
                            Case "ROLLER", "ROLLER_SHADOW"
                                OutputXMLWriter.WriteStartElement("RADIUS")
                                OutputXMLWriter.WriteAttributeString("value", att.value / 2.0)
                                OutputXMLWriter.WriteAttributeString("unit", "Feet")
                            Case Else
                                MsgBox("Unsupported OBJL attribute '" & m_style.ToString.ToUpper & "'", MsgBoxStyle.Critical)
                                Continue For
                        End Select
                    ' The objh key is shared by rollers, where it becomes THICKNESS, and curbing,
                    ' where it becomes CURB_HEIGHT.
                    Case "OBJH"
                        Select Case m_style.ToString.ToUpper
                            Case "ROLLER", "ROLLER_SHADOW"
                                OutputXMLWriter.WriteStartElement("THICKNESS")
                                OutputXMLWriter.WriteAttributeString("value", att.value)
                                OutputXMLWriter.WriteAttributeString("unit", "Feet")
                            Case "CURBING", "CURBING_SHADOW"
                                OutputXMLWriter.WriteStartElement("CURB_HEIGHT")
                                OutputXMLWriter.WriteAttributeString("value", att.value)
                                OutputXMLWriter.WriteAttributeString("unit", "Feet")
                            Case Else
                                MsgBox("Unsupported OBJH attribute '" & m_style.ToString.ToUpper & "'", MsgBoxStyle.Critical)
                                Continue For
                        End Select
                    ' A key with no branch here shows a dialog naming it and writes nothing. Any
                    ' attribute added to the hashtable needs its own case here to reach the
                    ' output.
                    Case Else
                        MsgBox("Unsupported attribute '" & att.key.ToString & "'", MsgBoxStyle.Critical)
                        Continue For
                End Select
                ' Closes the element that the branch above opened, or ends the line after a raw
                ' tag.
                If is_raw Then
                    OutputXMLWriter.WriteRaw(vbCrLf)
                Else
                    OutputXMLWriter.WriteEndElement()
                End If
            Next
        End Sub

        ''' <summary>
        ''' The string attributes pipe_style, bays_full and rack_detail share one rule. An empty
        ''' value removes the key and any other value stores it. Nothing also counts as empty,
        ''' because VB compares Nothing equal to "".
        ''' </summary>
        Public Property m_pipe_style() As String
            Get
                Return ht_att.Item("pipe_style")
            End Get
            Set(value As String)
                If ht_att.Contains("pipe_style") Then
                    If value = "" Then
                        ht_att.Remove("pipe_style")
                    Else
                        ht_att.Item("pipe_style") = value
                    End If
                ElseIf value <> "" Then
                    ht_att.Add("pipe_style", value)
                End If
            End Set
        End Property

        Public Property m_bays_full() As String
            Get
                Return ht_att.Item("bays_full")
            End Get
            Set(value As String)
                If ht_att.Contains("bays_full") Then
                    If value = "" Then
                        ht_att.Remove("bays_full")
                    Else
                        ht_att.Item("bays_full") = value
                    End If
                ElseIf value <> "" Then
                    ht_att.Add("bays_full", value)
                End If
            End Set
        End Property

        Public Property m_rack_detail() As String
            Get
                Return ht_att.Item("rack_detail")
            End Get
            Set(value As String)
                If ht_att.Contains("rack_detail") Then
                    If value = "" Then
                        ht_att.Remove("rack_detail")
                    Else
                        ht_att.Item("rack_detail") = value
                    End If
                ElseIf value <> "" Then
                    ht_att.Add("rack_detail", value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' The Boolean attributes share one rule: only True is stored, and False removes the key.
        ''' An absent key reads back as False because Nothing converts to False.
        ''' </summary>
        Public Property m_break() As Boolean
            Get
                Return ht_att.Item("break")
            End Get
            Set(value As Boolean)
                If ht_att.Contains("break") Then
                    If value = False Then
                        ht_att.Remove("break")
                    Else
                        ht_att.Item("break") = value
                    End If
                ElseIf value = True Then
                    ht_att.Add("break", value)
                End If
            End Set
        End Property

        Public Property m_grounded() As Boolean
            Get
                Return ht_att.Item("grounded")
            End Get
            Set(value As Boolean)
                If ht_att.Contains("grounded") Then
                    If value = False Then
                        ht_att.Remove("grounded")
                    Else
                        ht_att.Item("grounded") = value
                    End If
                ElseIf value = True Then
                    ht_att.Add("grounded", value)
                End If
            End Set
        End Property

        Public Property m_twodimension() As Boolean
            Get
                Return ht_att.Item("twodimension")
            End Get
            Set(value As Boolean)
                If ht_att.Contains("twodimension") Then
                    If value = False Then
                        ht_att.Remove("twodimension")
                    Else
                        ht_att.Item("twodimension") = value
                    End If
                ElseIf value = True Then
                    ht_att.Add("twodimension", value)
                End If
            End Set
        End Property


        Public Property m_invisible() As Boolean
            Get
                Return ht_att.Item("invisible")
            End Get
            Set(value As Boolean)
                If ht_att.Contains("invisible") Then
                    If value = False Then
                        ht_att.Remove("invisible")
                    Else
                        ht_att.Item("invisible") = value
                    End If
                ElseIf value = True Then
                    ht_att.Add("invisible", value)
                End If
            End Set
        End Property


        Public Property m_perpendicular() As Boolean
            Get
                Return ht_att.Item("perpendicular")
            End Get
            Set(value As Boolean)
                If ht_att.Contains("perpendicular") Then
                    If value = False Then
                        ht_att.Remove("perpendicular")
                    Else
                        ht_att.Item("perpendicular") = value
                    End If
                ElseIf value = True Then
                    ht_att.Add("perpendicular", value)
                End If
            End Set
        End Property


        ''' <summary>
        ''' The numeric attributes share one rule: exactly zero removes the key, and any other value
        ''' is stored, negatives included. An absent key reads back as 0.
        ''' </summary>
        Public Property m_loadw() As Double
            Get
                Return ht_att.Item("loadw")
            End Get
            Set(value As Double)
                If ht_att.Contains("loadw") Then
                    If value = 0 Then
                        ht_att.Remove("loadw")
                    Else
                        ht_att.Item("loadw") = value
                    End If
                ElseIf value <> 0 Then
                    ht_att.Add("loadw", value)
                End If
            End Set
        End Property

        Public Property m_loadl() As Double
            Get
                Return ht_att.Item("loadl")
            End Get
            Set(value As Double)
                If ht_att.Contains("loadl") Then
                    If value = 0 Then
                        ht_att.Remove("loadl")
                    Else
                        ht_att.Item("loadl") = value
                    End If
                ElseIf value <> 0 Then
                    ht_att.Add("loadl", value)
                End If
            End Set
        End Property

        Public Property m_loadh() As Double
            Get
                Return ht_att.Item("loadh")
            End Get
            Set(value As Double)
                If ht_att.Contains("loadh") Then
                    If value = 0 Then
                        ht_att.Remove("loadh")
                    Else
                        ht_att.Item("loadh") = value
                    End If
                ElseIf value <> 0 Then
                    ht_att.Add("loadh", value)
                End If
            End Set
        End Property

        Public Property m_scale() As Double
            Get
                Return ht_att.Item("scale")
            End Get
            Set(value As Double)
                If ht_att.Contains("scale") Then
                    If value = 0 Then
                        ht_att.Remove("scale")
                    Else
                        ht_att.Item("scale") = value
                    End If
                ElseIf value <> 0 Then
                    ht_att.Add("scale", value)
                End If
            End Set
        End Property

        Public Property m_break_change_width() As Double
            Get
                Return ht_att.Item("break_change_width")
            End Get
            Set(value As Double)
                If ht_att.Contains("break_change_width") Then
                    If value = 0 Then
                        ht_att.Remove("break_change_width")
                    Else
                        ht_att.Item("break_change_width") = value
                    End If
                ElseIf value <> 0 Then
                    ht_att.Add("break_change_width", value)
                End If
            End Set
        End Property

        Public Property m_break_add_obj_width() As Double
            Get
                Return ht_att.Item("break_add_obj_width")
            End Get
            Set(value As Double)
                If ht_att.Contains("break_add_obj_width") Then
                    If value = 0 Then
                        ht_att.Remove("break_add_obj_width")
                    Else
                        ht_att.Item("break_add_obj_width") = value
                    End If
                ElseIf value <> 0 Then
                    ht_att.Add("break_add_obj_width", value)
                End If
            End Set
        End Property

        Public Property m_min_height() As Double
            Get
                Return ht_att.Item("min_height")
            End Get
            Set(value As Double)
                If ht_att.Contains("min_height") Then
                    If value = 0 Then
                        ht_att.Remove("min_height")
                    Else
                        ht_att.Item("min_height") = value
                    End If
                ElseIf value <> 0 Then
                    ht_att.Add("min_height", value)
                End If
            End Set
        End Property

        Public Property m_roller_nob_seq() As Double
            Get
                Return ht_att.Item("roller_nob_seq")
            End Get
            Set(value As Double)
                If ht_att.Contains("roller_nob_seq") Then
                    If value = 0 Then
                        ht_att.Remove("roller_nob_seq")
                    Else
                        ht_att.Item("roller_nob_seq") = value
                    End If
                ElseIf value <> 0 Then
                    ht_att.Add("roller_nob_seq", value)
                End If
            End Set
        End Property

        Public Property m_roller_nob_spacing() As Double
            Get
                Return ht_att.Item("roller_nob_spacing")
            End Get
            Set(value As Double)
                If ht_att.Contains("roller_nob_spacing") Then
                    If value = 0 Then
                        ht_att.Remove("roller_nob_spacing")
                    Else
                        ht_att.Item("roller_nob_spacing") = value
                    End If
                ElseIf value <> 0 Then
                    ht_att.Add("roller_nob_spacing", value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Unlike the other numeric attributes, only positive values are stored. Zero or a negative
        ''' value leaves any existing interval unchanged, so this setter can never remove the key.
        ''' </summary>
        Public Property m_interval() As Double
            Get
                Return ht_att.Item("interval")
            End Get
            Set(value As Double)
                If value > 0 Then
                    ht_att.Item("interval") = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' draw turns this into a fill alpha of 255 - 17 * value. A value of 0 gives alpha 255,
        ''' which is fully opaque; 8 gives 119; and 15 gives 0.
        ''' </summary>
        Public Property m_transparency() As Integer
            Get
                Return ht_att.Item("transparency")
            End Get
            Set(value As Integer)
                If ht_att.Contains("transparency") Then
                    If value = 0 Then
                        ht_att.Remove("transparency")
                    Else
                        ht_att.Item("transparency") = value
                    End If
                ElseIf value <> 0 Then
                    ht_att.Add("transparency", value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' toshadow sets this from the shadow distance in defs.def_cpp, and xml_me writes it as
        ''' FLOOR_Z_VALUE in feet.
        ''' </summary>
        Public Property m_floor_z_value() As Double
            Get
                Return ht_att.Item("floor_z_value")
            End Get
            Set(value As Double)
                If ht_att.Contains("floor_z_value") Then
                    If value = 0 Then
                        ht_att.Remove("floor_z_value")
                    Else
                        ht_att.Item("floor_z_value") = value
                    End If
                ElseIf value <> 0 Then
                    ht_att.Add("floor_z_value", value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' "none" is the value that removes the key. After it is set, reading this property returns
        ''' Nothing rather than "none".
        ''' </summary>
        Public Property m_sides() As String
            Get
                Return ht_att.Item("sides")
            End Get
            Set(ByVal Value As String)
                If ht_att.Contains("sides") Then
                    If Value = "none" Then
                        ht_att.Remove("sides")
                    Else
                        ht_att.Item("sides") = Value
                    End If
                ElseIf Value <> "none" Then
                    ht_att.Add("sides", Value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Uses "none" as the removal value, like sides. The extra Nothing check stops a Nothing
        ''' value from being added as a new key.
        ''' </summary>
        Public Property m_endcaps() As String
            Get
                Return ht_att.Item("endcaps")
            End Get
            Set(value As String)
                If ht_att.Contains("endcaps") Then
                    If value = "none" Then
                        ht_att.Remove("endcaps")
                    Else
                        ht_att.Item("endcaps") = value
                    End If
                ElseIf (value <> "none") And (Not value Is Nothing) Then
                    ht_att.Add("endcaps", value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A presence flag that tells xml_me to write m_width as WIDTH. Assigning through Item adds
        ''' the key when it is absent, so this behaves the same as Add would.
        ''' </summary>
        Public Property m_wloose() As Boolean
            Get
                Return ht_att.Item("wloose")
            End Get
            Set(value As Boolean)
                If ht_att.Contains("wloose") Then
                    If value = False Then
                        ht_att.Remove("wloose")
                    Else
                        ht_att.Item("wloose") = value
                    End If
                ElseIf value = True Then
                    ht_att.Item("wloose") = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A presence flag that tells xml_me to write m_height as HEIGHT. The solid default sets
        ''' it, and toshadow clears it.
        ''' </summary>
        Public Property m_hloose() As Boolean
            Get
                Return ht_att.Item("hloose")
            End Get
            Set(value As Boolean)
                If ht_att.Contains("hloose") Then
                    If value = False Then
                        ht_att.Remove("hloose")
                    Else
                        ht_att.Item("hloose") = value
                    End If
                ElseIf value = True Then
                    ht_att.Item("hloose") = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' When set, xml_me writes an empty OFFSET_OBJECT tag; the offsetl key writes the same tag
        ''' with a value.
        ''' </summary>
        Public Property m_offsetr() As Boolean
            Get
                Return ht_att.Item("offsetr")
            End Get
            Set(value As Boolean)
                If ht_att.Contains("offsetr") Then
                    If value = False Then
                        ht_att.Remove("offsetr")
                    Else
                        ht_att.Item("offsetr") = value
                    End If
                ElseIf value = True Then
                    ht_att.Add("offsetr", value)
                End If
            End Set
        End Property

        Public Property m_offsetw() As Double
            Get
                Return ht_att.Item("offsetw")
            End Get
            Set(value As Double)
                If ht_att.Contains("offsetw") Then
                    If value = 0 Then
                        ht_att.Remove("offsetw")
                    Else
                        ht_att.Item("offsetw") = value
                    End If
                ElseIf value <> 0 Then
                    ht_att.Add("offsetw", value)
                End If
            End Set
        End Property

        Public Property m_offsetl() As Double
            Get
                Return ht_att.Item("offsetl")
            End Get
            Set(value As Double)
                If ht_att.Contains("offsetl") Then
                    If value = 0 Then
                        ht_att.Remove("offsetl")
                    Else
                        ht_att.Item("offsetl") = value
                    End If
                ElseIf value <> 0 Then
                    ht_att.Add("offsetl", value)
                End If
            End Set
        End Property

        Public Property m_offseth() As Double
            Get
                Return ht_att.Item("offseth")
            End Get
            Set(value As Double)
                If ht_att.Contains("offseth") Then
                    If value = 0 Then
                        ht_att.Remove("offseth")
                    Else
                        ht_att.Item("offseth") = value
                    End If
                ElseIf value <> 0 Then
                    ht_att.Add("offseth", value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' The width-axis move, which xml_me writes as the y attribute of TRANSLATE.
        ''' </summary>
        Public Property m_movew() As Double
            Get
                Return ht_att.Item("movew")
            End Get
            Set(value As Double)
                If ht_att.Contains("movew") Then
                    If value = 0 Then
                        ht_att.Remove("movew")
                    Else
                        ht_att.Item("movew") = value
                    End If
                ElseIf value <> 0 Then
                    ht_att.Add("movew", value)
                End If
            End Set
        End Property

        Public Property m_movel() As Double
            Get
                Return ht_att.Item("movel")
            End Get
            Set(value As Double)
                If ht_att.Contains("movel") Then
                    If value = 0 Then
                        ht_att.Remove("movel")
                    Else
                        ht_att.Item("movel") = value
                    End If
                ElseIf value <> 0 Then
                    ht_att.Add("movel", value)
                End If
            End Set
        End Property

        Public Property m_moveh() As Double
            Get
                Return ht_att.Item("moveh")
            End Get
            Set(value As Double)
                If ht_att.Contains("moveh") Then
                    If value = 0 Then
                        ht_att.Remove("moveh")
                    Else
                        ht_att.Item("moveh") = value
                    End If
                ElseIf value <> 0 Then
                    ht_att.Add("moveh", value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored under the key "objw". Zero or any negative value removes it. xml_me writes it as
        ''' LEG_WIDTH or CURB_WIDTH, depending on the style.
        ''' </summary>
        Public Property m_w_leg_curb() As Double
            Get
                Return ht_att.Item("objw")
            End Get
            Set(value As Double)
                If ht_att.Contains("objw") Then
                    If value <= 0 Then
                        ht_att.Remove("objw")
                    Else
                        ht_att.Item("objw") = value
                    End If
                ElseIf value > 0 Then
                    ht_att.Item("objw") = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored under the key "objl", and a value of zero or less removes it. xml_me writes it as
        ''' LEG_THICKNESS for legs, or as half the value under RADIUS for rollers.
        ''' </summary>
        Public Property m_l_leg_roller() As Double
            Get
                Return ht_att.Item("objl")
            End Get
            Set(value As Double)
                If ht_att.Contains("objl") Then
                    If value <= 0 Then
                        ht_att.Remove("objl")
                    Else
                        ht_att.Item("objl") = value
                    End If
                ElseIf value > 0 Then
                    ht_att.Item("objl") = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored under the key "objh", and a value of zero or less removes it. xml_me writes it as
        ''' THICKNESS for rollers or CURB_HEIGHT for curbing.
        ''' </summary>
        Public Property m_h_roller_curb() As Double
            Get
                Return ht_att.Item("objh")
            End Get
            Set(value As Double)
                If ht_att.Contains("objh") Then
                    If value <= 0 Then
                        ht_att.Remove("objh")
                    Else
                        ht_att.Item("objh") = value
                    End If
                ElseIf value > 0 Then
                    ht_att.Item("objh") = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Zero removes the key, and a positive value is added when the key is absent. A negative
        ''' value replaces an existing key but is ignored when the key is absent.
        ''' </summary>
        Public Property m_which_cell() As Integer
            Get
                Return ht_att.Item("cell")
            End Get
            Set(value As Integer)
                If ht_att.Contains("cell") Then
                    If value = 0 Then
                        ht_att.Remove("cell")
                    Else
                        ht_att.Item("cell") = value
                    End If
                ElseIf value > 0 Then
                    ht_att.Add("cell", value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Appends a copy through duplicate, then restyles that new last entry of
        ''' casted.m_template.bbox as a flat, black, semi-transparent shadow. It reads and writes
        ''' the same slot that duplicate filled, so casted.m_template.count must not change in
        ''' between.
        ''' </summary>
        Public Sub toshadow()
            Me.duplicate()
            casted.m_template.bbox(casted.m_template.count).m_name += "_shadow"
            casted.m_template.bbox(casted.m_template.count).m_color = "Black"
            ' A transparency of 8 makes draw fill the shadow with alpha 255 - 136 = 119.
            casted.m_template.bbox(casted.m_template.count).m_transparency = 8
            ' Clearing hloose drops the HEIGHT element for the shadow.
            casted.m_template.bbox(casted.m_template.count).m_hloose = False
            casted.m_template.bbox(casted.m_template.count).m_floor_z_value = defs.def_cpp(whichtemplate).shadowdist
            ' "leg" becomes "leg_shadow", and the style checks in the constructor, in duplicate
            ' and in xml_me treat that the same as "leg".
            casted.m_template.bbox(casted.m_template.count).m_style += "_shadow"
            casted.m_template.bbox(casted.m_template.count).m_grounded = True
            casted.m_template.bbox(casted.m_template.count).m_twodimension = True
            ' Setting these to 0 removes the offseth and moveh keys, so the shadow has no height
            ' offset and no z translation.
            casted.m_template.bbox(casted.m_template.count).m_offseth = 0
            casted.m_template.bbox(casted.m_template.count).m_moveh = 0
        End Sub

        ''' <summary>
        ''' ReDim Preserve sets the array's upper bound to casted.m_template.count and fills that
        ''' last slot. Neither this method nor toshadow advances count, so the caller must do so;
        ''' otherwise the next call overwrites the same slot.
        ''' </summary>
        Public Sub duplicate()
            ReDim Preserve casted.m_template.bbox(casted.m_template.count)
            ' The constructor first loads defs defaults for this style, with whichtemplate as the
            ' jig. The assignments below then overwrite those defaults.
            casted.m_template.bbox(casted.m_template.count) = New trace(m_style, whichtemplate)
            casted.m_template.bbox(casted.m_template.count).m_name = Me.m_name
            casted.m_template.bbox(casted.m_template.count).m_color = Me.m_color

            ' Copying goes through the property setters, so a zero or False value on Me removes
            ' any key the constructor had stored on the copy.
            casted.m_template.bbox(casted.m_template.count).m_movew = Me.m_movew
            casted.m_template.bbox(casted.m_template.count).m_movel = Me.m_movel
            casted.m_template.bbox(casted.m_template.count).m_moveh = Me.m_moveh
            casted.m_template.bbox(casted.m_template.count).m_width = Me.m_width
            casted.m_template.bbox(casted.m_template.count).m_wloose = Me.m_wloose
            casted.m_template.bbox(casted.m_template.count).m_hloose = Me.m_hloose
            casted.m_template.bbox(casted.m_template.count).m_floor_z_value = Me.m_floor_z_value
            casted.m_template.bbox(casted.m_template.count).m_offseth = Me.m_offseth
            casted.m_template.bbox(casted.m_template.count).m_offsetl = Me.m_offsetl
            casted.m_template.bbox(casted.m_template.count).m_offsetw = Me.m_offsetw
            casted.m_template.bbox(casted.m_template.count).m_invisible = Me.m_invisible
            casted.m_template.bbox(casted.m_template.count).m_transparency = Me.m_transparency
            casted.m_template.bbox(casted.m_template.count).m_twodimension = Me.m_twodimension
            casted.m_template.bbox(casted.m_template.count).m_grounded = Me.m_grounded
            ' The constructor never stores a cell, so leaving the copy untouched when Me has none
            ' keeps the copy with no cell key.
            If Me.m_which_cell > 0 Then
                casted.m_template.bbox(casted.m_template.count).m_which_cell = Me.m_which_cell
            End If
            ' Only the attributes listed per style are copied. The others, such as pipe_style,
            ' rack_detail, bays_full, the load sizes, scale, perpendicular, offsetr, the roller
            ' nob values, min_height and the break widths, are not carried over to the copy.
            Select Case Me.m_style.ToString
                Case "curbing", "curbing_shadow"

                    casted.m_template.bbox(casted.m_template.count).m_h_roller_curb = Me.m_h_roller_curb
                    casted.m_template.bbox(casted.m_template.count).m_w_leg_curb = Me.m_w_leg_curb
                    casted.m_template.bbox(casted.m_template.count).m_endcaps = Me.m_endcaps
                    casted.m_template.bbox(casted.m_template.count).m_sides = Me.m_sides
                    casted.m_template.bbox(casted.m_template.count).m_break = Me.m_break

                Case "solid", "solid_shadow"
                    casted.m_template.bbox(casted.m_template.count).m_height = Me.m_height
                Case "leg", "leg_shadow"
                    casted.m_template.bbox(casted.m_template.count).m_height = Me.m_height
                    casted.m_template.bbox(casted.m_template.count).m_l_leg_roller = Me.m_l_leg_roller
                    casted.m_template.bbox(casted.m_template.count).m_w_leg_curb = Me.m_w_leg_curb
                    ' The interval setter ignores 0. When Me has no interval, the copy therefore
                    ' keeps the positive default from defs.
                    casted.m_template.bbox(casted.m_template.count).m_interval = Me.m_interval
                    casted.m_template.bbox(casted.m_template.count).m_sides = Me.m_sides
                    casted.m_template.bbox(casted.m_template.count).m_break = Me.m_break
                Case "roller", "roller_shadow"
                    casted.m_template.bbox(casted.m_template.count).m_h_roller_curb = Me.m_h_roller_curb
                    casted.m_template.bbox(casted.m_template.count).m_l_leg_roller = Me.m_l_leg_roller
                    casted.m_template.bbox(casted.m_template.count).m_interval = Me.m_interval
            End Select
        End Sub

        ''' <summary>
        ''' Paints each square as one rectangle on casted.m_gfx. Model units are scaled by
        ''' casted.m_zoomfactor and shifted by the scroll bar values, and the view decides which two
        ''' axes are used.
        ''' </summary>
        Public Sub draw(ByVal j As Integer)
            If Me.squares Is Nothing Then Exit Sub

            ' A transparency of 0 gives an opaque fill. Higher values lower the alpha in steps of
            ' 17, while the wire pen always uses alpha 255.
            Dim brush_bel As Brush = New SolidBrush(get_color(255 - (m_transparency * 17), m_color))
            Dim pen_wire As New Pen(get_color(255, m_color))

            Dim i As Integer
            Dim top As Double
            Dim offs_front As Integer
            Dim width_scaled, length_scaled, height_scaled As Double
            Dim front_l, front_h As Double
            Dim front_l1, front_h1, top_scaled As Double
            Dim temp As Double
            Dim rect_space As Rectangle
            ' When the first path point has the asrs style and the view is not "right", each
            ' square is drawn twice. The second copy is offset by one aisle width.
            If casted.m_path.a(0).style = e_style.asrs And Not casted.cb_views.SelectedItem.ToString = "right" Then
                offs_front = 1
            Else
                offs_front = 0
            End If
            For Each ele As elem.square In Me.squares

                ' Index 0 of each axis is scaled to a pixel position, so at zoom 10 a w(0) of 2
                ' becomes 20.
                width_scaled = ele.w(0) * casted.m_zoomfactor 'translate.x
                length_scaled = ele.l(0) * casted.m_zoomfactor 'translate.y
                height_scaled = ele.h(0) * casted.m_zoomfactor 'translate.z
                top_scaled = ele.w(1) * casted.m_zoomfactor
                front_l1 = ele.l(1) * casted.m_zoomfactor
                front_h1 = ele.h(1) * casted.m_zoomfactor
                ' The size is negative here, so the start moves to position plus size to keep the
                ' rectangle height positive. For example, at zoom 10 with h(0)=2 and h(1)=-3, the
                ' start becomes 20-30 = -10 and the height becomes |-30| = 30.
                If front_h1 < 0 Then
                    temp = height_scaled
                    height_scaled = temp + front_h1
                    front_h1 = Math.Abs(front_h1)
                End If

                ' The loop runs from offs_front down to 0. With a value of 1 it draws the shifted
                ' copy first and then the unshifted one; with 0 it makes a single pass.
                For i = offs_front To 0 Step -1
                    Select Case casted.cb_views.SelectedItem.ToString
                        ' The top view maps length to X and width to Y, using l(1) as the
                        ' rectangle width and w(1) as its height.
                        Case "top"
                            front_l = length_scaled + casted.HScrollBar1.Value
                            top = width_scaled + casted.VScrollBar1.Value
                            ' CInt rounds to the nearest integer with ties going to the even
                            ' number, so 12.5 becomes 12 and 13.5 becomes 14.
                            rect_space.X = CInt(front_l)
                            ' The aisle copy shifts down by g_asrsaislewidth times zoom. With an
                            ' aisle width of 4 at zoom 10, that is 40 pixels.
                            rect_space.Y = CInt(top + i * g_asrsaislewidth * casted.m_zoomfactor)
                            rect_space.Width = CInt(front_l1)
                            rect_space.Height = CInt(top_scaled)
                        ' The scroll offsets are added to the scaled values in place here. This
                        ' works only because this view always makes a single pass, since
                        ' offs_front is 0 whenever the view is "right".
                        Case "right"
                            length_scaled = length_scaled + casted.HScrollBar1.Value
                            height_scaled = height_scaled + casted.VScrollBar1.Value
                            rect_space.X = CInt(length_scaled)
                            rect_space.Y = CInt(height_scaled)
                            rect_space.Width = CInt(front_l1)
                            rect_space.Height = CInt(front_h1)
                        ' The front view maps width to X and height to Y, and the aisle copy
                        ' shifts along X instead of Y.
                        Case "front"
                            top = width_scaled + casted.HScrollBar1.Value
                            front_h = height_scaled + casted.VScrollBar1.Value

                            rect_space.X = CInt(top + i * g_asrsaislewidth * casted.m_zoomfactor)
                            rect_space.Y = CInt(front_h)
                            rect_space.Width = CInt(top_scaled)
                            rect_space.Height = CInt(front_h1)
                    End Select
                    ' A height of 0 is raised to 1 so that a flat square still shows as a
                    ' one-pixel line.
                    If rect_space.Height = 0 Then rect_space.Height = 1
                    ' Squares are filled only when defs.defform.movewire is set and
                    ' casted.m_bDrawwire is not. In every other case they are drawn as outlines.
                    If defs.defform.movewire And Not casted.m_bDrawwire Then
                        casted.m_gfx.FillRectangle(brush_bel, rect_space)
                    Else
                        casted.m_gfx.DrawRectangle(pen_wire, rect_space)
                    End If

                Next
            Next
            ' The brush and pen are created anew on every call, so both are disposed here before
            ' returning.
            brush_bel.Dispose()
            pen_wire.Dispose()
        End Sub

    End Class

End Class
