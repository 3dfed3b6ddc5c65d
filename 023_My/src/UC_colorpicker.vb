''' <summary>
''' A user control of sixteen swatch buttons that sets either the color or the transparency of every
''' shape selected in frm_main.ListView1, with the rb_color and rb_opacity radio buttons choosing
''' which of the two a click writes. set_button_color paints the swatches: a fixed palette in color
''' mode, or the first selected shape's color at sixteen alpha levels in opacity mode.
''' Color_Opacity_Click writes the clicked button's Tag value into casted.m_template.bbox at each
''' selected list index, and ColorOpacity_Toggle_Click repaints and marks the buttons that match the
''' current selection. A marked button has FlatStyle.Standard and the rest have Flat, so FlatStyle
''' serves as the selection marker. The list view's selected indices are used directly as bbox
''' indices, so the list rows must stay in bbox order.
''' </summary>
Public Class UC_colorpicker

    Public r As Short
    Public g As Short
    Public b As Short
    ''' <summary>
    ''' When True, a swatch click also rebuilds the main list view and repaints the first control on
    ''' the current tab page; it is set once, from the constructor.
    ''' </summary>
    Public change_listview As Boolean

    Public Sub New(ByVal bUseTransparency As Boolean, ByVal bChangeListview As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        change_listview = bChangeListview
        ' Every method here walks c_cbuttons to reset, grey or enable all swatches, so each of the
        ' sixteen buttons must be added exactly once; the handlers address buttons by name, so the
        ' order here is not relied on.
        c_cbuttons.Add(Button1)
        c_cbuttons.Add(Button2)
        c_cbuttons.Add(Button3)
        c_cbuttons.Add(Button4)
        c_cbuttons.Add(Button5)
        c_cbuttons.Add(Button6)
        c_cbuttons.Add(Button7)
        c_cbuttons.Add(Button8)
        c_cbuttons.Add(Button9)
        c_cbuttons.Add(Button10)
        c_cbuttons.Add(Button11)
        c_cbuttons.Add(Button12)
        c_cbuttons.Add(Button13)
        c_cbuttons.Add(Button14)
        c_cbuttons.Add(Button15)
        c_cbuttons.Add(Button16)

        ' Only the opacity radio button depends on bUseTransparency; disable(False, …) later
        ' enables it whatever was passed here.
        If bUseTransparency Then
            Me.rb_opacity.Enabled = True
        Else
            Me.rb_opacity.Enabled = False
        End If

    End Sub

    'Disables or enables all of the color buttons
    Public Sub disable(ByVal bDisable As Boolean, ByVal _sel As Integer)

        ' Disabling greys every swatch and overwrites the painted palette; the colors come back
        ' only through set_button_color when the control is re-enabled.
        If bDisable Then 'disable the toolbox controls

            For Each btn As Button In c_cbuttons
                btn.BackColor = Color.Gray

                btn.Enabled = False
                btn.FlatStyle = Windows.Forms.FlatStyle.Flat
            Next

            Me.rb_color.Enabled = False
            Me.rb_opacity.Enabled = False

        Else 'Enable the tool box controls

            ' With no selection (-1) the method returns before anything is re-enabled, so the
            ' swatches and radio buttons stay grey and disabled.
            If _sel = -1 Then Exit Sub

            ' Repaint before enabling so the swatches show the shape at index _sel in the current
            ' radio mode instead of the grey left by disabling.
            set_button_color(_sel)

            For Each btn As Button In c_cbuttons
                btn.Enabled = True
            Next

            Me.rb_color.Enabled = True
            Me.rb_opacity.Enabled = True
            frm_main.btn_Shadow.Enabled = True

        End If

    End Sub

    'The purpose of this function is to change the color of a shape or opacity of a shape
    Private Sub Color_Opacity_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    Button1.Click, Button2.Click, Button3.Click, Button4.Click, _
    Button5.Click, Button6.Click, Button7.Click, Button8.Click, _
    Button9.Click, Button10.Click, Button11.Click, Button12.Click, _
    Button13.Click, Button14.Click, Button15.Click, Button16.Click

        Dim i As Integer
        Dim s(1) As String

        ' The Tag must have the form name,number; a Tag of "Red,11" would split into s(0) = "Red"
        ' and s(1) = "11", and the opacity branch fails if there is no integer after the comma.
        s = Split(CStr(sender.tag), ",")
        ' The color name is stored in whichcolor even when opacity mode is active.
        whichcolor = s(0)

        ' Clear the marker from every swatch, then mark only the clicked one.
        For Each btn As Button In c_cbuttons
            btn.FlatStyle = Windows.Forms.FlatStyle.Flat
        Next

        sender.FlatStyle = FlatStyle.Standard

        ' Each selected list index is written to the bbox entry with the same index; with nothing
        ' selected the loop does nothing, but the marker still moves.
        For Each i In frm_main.ListView1.SelectedIndices


            If rb_color.Checked Then
                casted.m_template.bbox(i).m_color = s(0)
            Else
                ' Opacity mode stores only the number and leaves the shape's color name unchanged.
                casted.m_template.bbox(i).m_transparency = CInt(s(1))

            End If
        Next

        ' Rebuild the list view to show the new values and refresh the first control of the
        ' visible tab so that the shapes redraw.
        If change_listview Then
            frm_main.update_listview()
            frm_main.TabControl1.TabPages(frm_main.TabControl1.SelectedIndex).Controls(0).Refresh()
        End If
    End Sub

    Private Sub ColorOpacity_Toggle_Click(ByVal sender As Object, ByVal e As EventArgs) Handles rb_color.Click, rb_opacity.Click

        Dim selected As ListView.SelectedIndexCollection = frm_main.ListView1.SelectedIndices

        'nothing to do when no shape is selected
        If selected.Count = 0 Then Exit Sub

        Dim i As Integer
        Dim j As Integer

        For Each btn As Button In c_cbuttons
            btn.FlatStyle = Windows.Forms.FlatStyle.Flat
        Next

        ' The palette follows the first selected shape; this matters only in opacity mode, where
        ' the swatches are shaded from that shape's color.
        set_button_color(selected(0))

        'select the color or opacity value of this shape
        Dim mode As String = sender.Tag.ToString()
        ' The radio button's Tag, "color" or "opacity", picks which property of the selection is
        ' marked; any other Tag leaves every swatch flat.
        If mode = "color" Then
            ' Each selected shape marks its own swatch, so a mixed selection shows several marked
            ' buttons, and a name not listed here marks none.
            For Each i In selected
                Select Case casted.m_template.bbox(i).m_color.ToString()
                    Case "Black" : Button1.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case "DkGray" : Button2.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case "LtGray" : Button3.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case "White" : Button4.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case "Red" : Button5.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case "Orange" : Button6.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case "Yellow" : Button7.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case "LtYellow" : Button8.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case "Green" : Button9.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case "LtGreen" : Button10.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case "LtBlue" : Button11.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case "Cyan" : Button12.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case "Blue" : Button13.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case "Purple" : Button14.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case "Magenta" : Button15.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case "Brown" : Button16.FlatStyle = Windows.Forms.FlatStyle.Standard
                End Select
            Next

        ElseIf mode = "opacity" Then
            For Each j In selected
                ' Transparency t marks button 16 − t, matching the alpha ramp in set_button_color:
                ' t = 5 marks Button11, painted at alpha 160, and t = 0 marks Button16 at alpha
                ' 255.
                Select Case casted.m_template.bbox(j).m_transparency
                    Case 15 : Button1.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case 14 : Button2.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case 13 : Button3.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case 12 : Button4.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case 11 : Button5.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case 10 : Button6.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case 9 : Button7.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case 8 : Button8.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case 7 : Button9.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case 6 : Button10.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case 5 : Button11.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case 4 : Button12.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case 3 : Button13.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case 2 : Button14.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case 1 : Button15.FlatStyle = Windows.Forms.FlatStyle.Standard
                    Case 0 : Button16.FlatStyle = Windows.Forms.FlatStyle.Standard
                End Select
            Next
        End If

    End Sub

    'The purpose of this function is to set the colors of the buttons
    Public Sub set_button_color(ByVal _sel As Integer)

        Dim c As Color

        ' Color mode paints a fixed opaque palette whose button order matches the name cases in
        ' ColorOpacity_Toggle_Click, from Button1 black to Button16 brown.
        If Me.rb_color.Checked Then
            Button1.BackColor = Color.FromArgb(255, 0, 0, 0)
            Button2.BackColor = Color.FromArgb(255, 128, 128, 128)
            Button3.BackColor = Color.FromArgb(255, 190, 190, 190)
            Button4.BackColor = Color.FromArgb(255, 255, 255, 255)
            Button5.BackColor = Color.FromArgb(255, 255, 0, 0)
            Button6.BackColor = Color.FromArgb(255, 255, 128, 0)
            Button7.BackColor = Color.FromArgb(255, 255, 255, 0)
            Button8.BackColor = Color.FromArgb(255, 255, 255, 128)
            Button9.BackColor = Color.FromArgb(255, 0, 255, 0)
            Button10.BackColor = Color.FromArgb(255, 128, 255, 128)
            Button11.BackColor = Color.FromArgb(255, 128, 255, 255)
            Button12.BackColor = Color.FromArgb(255, 0, 255, 255)
            Button13.BackColor = Color.FromArgb(255, 0, 0, 255)
            Button14.BackColor = Color.FromArgb(255, 128, 0, 128)
            Button15.BackColor = Color.FromArgb(255, 255, 0, 255)
            Button16.BackColor = Color.FromArgb(255, 128, 64, 0)
        Else
            ' Without a selection, c keeps its default value, whose R, G and B are 0, so the ramp
            ' is drawn in black; with a selection, _sel must be a valid bbox index.
            If frm_main.ListView1.SelectedItems.Count > 0 Then c = get_color(255, casted.m_template.bbox(_sel).m_color)
            ' Alpha falls from 255 on Button16 to 224 and then in steps of 16 down to 0 on
            ' Button1, so each button previews one transparency step of the shape's color.
            Button16.BackColor = Color.FromArgb(255, c.R, c.G, c.B)
            Button15.BackColor = Color.FromArgb(224, c.R, c.G, c.B)
            Button14.BackColor = Color.FromArgb(208, c.R, c.G, c.B)
            Button13.BackColor = Color.FromArgb(192, c.R, c.G, c.B)
            Button12.BackColor = Color.FromArgb(176, c.R, c.G, c.B)
            Button11.BackColor = Color.FromArgb(160, c.R, c.G, c.B)
            Button10.BackColor = Color.FromArgb(144, c.R, c.G, c.B)
            Button9.BackColor = Color.FromArgb(128, c.R, c.G, c.B)
            Button8.BackColor = Color.FromArgb(112, c.R, c.G, c.B)
            Button7.BackColor = Color.FromArgb(96, c.R, c.G, c.B)
            Button6.BackColor = Color.FromArgb(80, c.R, c.G, c.B)
            Button5.BackColor = Color.FromArgb(64, c.R, c.G, c.B)
            Button4.BackColor = Color.FromArgb(48, c.R, c.G, c.B)
            Button3.BackColor = Color.FromArgb(32, c.R, c.G, c.B)
            Button2.BackColor = Color.FromArgb(16, c.R, c.G, c.B)
            Button1.BackColor = Color.FromArgb(0, c.R, c.G, c.B)
        End If

    End Sub

End Class
