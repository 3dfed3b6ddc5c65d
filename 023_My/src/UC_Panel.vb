''' <summary>
''' A drawing panel that renders a template's boxes, a floor and a path into an offscreen bitmap and
''' copies it onto PictureBox1, while letting the user zoom, pan, resize the first entry of m_path.a
''' by dragging its edges, and drag a selection frame. The combo box cb_views picks one of three
''' projections ("top", "right", "front"), which decides which pair of l, w and h maps to screen x
''' and y; the scroll bar values act as the screen position of the origin. Mouse-down records an
''' anchor, mouse-move acts according to bZoom, bKeycontrol and the cursor chosen while hovering,
''' and mouse-up erases the last reversible frame and either clears the ListView selection or calls
''' find_elements. m_gfx and m_backBuffer are rebuilt on resize and must exist before any painting,
''' because OnPaintBackground and draw_floor draw into m_gfx. Size edits run calc_draw_box over all
''' template entries before Refresh.
''' </summary>
Public Class UC_Panel
    Private m_bcolor As System.Drawing.Color
    Private rectBanding = New Rectangle(0, 0, 0, 0)
    Private m_backBuffer As Bitmap
    Private m_brush As SolidBrush
    Private m_color As Color
    ''' <summary>
    ''' Selection frame in PictureBox1 client coordinates, anchored at the mouse-down point; its
    ''' width and height go negative when dragged up or left, and find_elements normalises that.
    ''' </summary>
    Public m_banding As Rectangle
    Public m_gfx As Graphics
    ''' <summary>
    ''' Anchor of the current drag; while hovering it follows the mouse, so a drag measures from the
    ''' last position seen.
    ''' </summary>
    Public m_mousednx As Integer
    Public m_mousedny As Integer
    ''' <summary>
    ''' Previous end point of the drag, used to redraw (and so erase) the last reversible frame
    ''' before drawing the new one.
    ''' </summary>
    Public m_pmousednx As Integer
    Public m_pmousedny As Integer
    Private m_fpen As Pen
    Public m_bDrawwire As Boolean
    Public m_backcolor As Color

    ''' <summary>
    ''' Zoom state captured at mouse-down: scroll values, offset of the click from the origin, and
    ''' the zoom factor at the start.
    ''' </summary>
    Private m_zoom_hs As Integer
    Private m_zoom_vs As Integer
    Private m_zoom_xdt As Integer
    Private m_zoom_ydt As Integer
    Private m_zoom_sc As Double
    ''' <summary>
    ''' Pixels per model unit: a coordinate c is drawn at scroll value + c * m_zoomfactor, so at 15
    ''' a size of 4 spans 60 pixels.
    ''' </summary>
    Public m_zoomfactor As Double = 15
    Public m_arraylist As New ArrayList
    Public m_template As elem
    Public m_path As path

    Public Sub New(ByVal _view As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        bcolor = Color.AntiqueWhite
        m_brush = New SolidBrush(My.Settings.dtrBackColor)
        m_template = New elem
        m_path = New path
        ' An empty view name falls back to the top projection.
        If _view = "" Then
            cb_views.SelectedItem = "top"
        Else
            ' WLH and combo handlers ignore changes to unfocused controls, so these settings alone
            ' do not run change_views or edit sizes.
            cb_views.SelectedItem = _view
        End If
        Button1.BackColor = My.Settings.dtrBackColor
        m_backcolor = My.Settings.dtrBackColor
    End Sub

    Sub UC_Panel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Anchoring to all four sides makes the panel stretch with its parent, which reaches the
        ' resize handler that rebuilds the back buffer.
        Me.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom
        Me.color = defs.defform.viewcolor
        Me.BorderStyle = BorderStyle.Fixed3D
    End Sub

    ''' <summary>
    ''' Colour passed to every DrawReversibleFrame call for the selection frame.
    ''' </summary>
    Property color As Color
        Get
            Return m_color
        End Get
        Set(ByVal value As Color)
            m_color = value
        End Set
    End Property

    Private Sub Panel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            m_mousednx = e.X
            m_mousedny = e.Y
            m_pmousednx = e.X
            m_pmousedny = e.Y
            m_zoom_hs = HScrollBar1.Value
            ' Offset of the click from the horizontal origin; with the click at x 200 and scroll
            ' value 50 this is 150.
            m_zoom_xdt = m_mousednx - HScrollBar1.Value
            m_zoom_vs = VScrollBar1.Value
            m_zoom_ydt = m_mousedny - VScrollBar1.Value
            m_zoom_sc = m_zoomfactor
            m_mousednx = e.X
            m_mousedny = e.Y
        End If
    End Sub

    Private Sub Panel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            If bZoom Then

                ' The delta is measured from the mouse-down point, which zoom mode never moves,
                ' and is added to the current factor on each event: moves to +5 then +10 take 15
                ' to 20 and then to 30. Only rightward drags change the zoom.
                Dim newzoomfactor As Integer = m_zoomfactor + (e.X - m_mousednx)
                If e.X - m_mousednx > 0 Then
                    If newzoomfactor > 0 Then


                        ' Scales the negative scroll limit by the same ratio so the box can still
                        ' be scrolled fully off: -60 at zoom 15 becomes -80 at 20.
                        HScrollBar1.Minimum *= newzoomfactor / m_zoomfactor
                        VScrollBar1.Minimum *= newzoomfactor / m_zoomfactor

                        m_zoomfactor = newzoomfactor

                        ' Shifts the captured scroll value 3 pixels per event so the clicked point
                        ' drifts toward the middle of the panel.
                        If m_zoom_hs + m_zoom_xdt < Width / 2 Then
                            m_zoom_hs += 3
                        ElseIf m_zoom_hs + m_zoom_xdt > Width / 2 Then
                            m_zoom_hs -= 3
                        End If

                        ' Reuses newzoomfactor as the new scroll value that keeps the clicked
                        ' point in place: with offset 150, scroll 50 and the zoom doubled, 150 -
                        ' (300 - 50) = -100. The range is widened first because a Value outside
                        ' Minimum..Maximum throws.
                        newzoomfactor = m_zoom_xdt - (m_zoom_xdt * (m_zoomfactor / m_zoom_sc) - m_zoom_hs)
                        If newzoomfactor < HScrollBar1.Minimum Then
                            HScrollBar1.Minimum = newzoomfactor
                        ElseIf newzoomfactor > HScrollBar1.Maximum Then
                            HScrollBar1.Maximum = newzoomfactor
                        End If
                        HScrollBar1.Value = newzoomfactor

                        ' Same centring and anchoring for the vertical bar.
                        If m_zoom_vs + m_zoom_ydt < Height / 2 Then
                            m_zoom_vs += 3
                        ElseIf m_zoom_vs + m_zoom_ydt > Height / 2 Then
                            m_zoom_vs -= 3
                        End If

                        newzoomfactor = m_zoom_ydt - (m_zoom_ydt * (m_zoomfactor / m_zoom_sc) - m_zoom_vs)
                        If newzoomfactor < VScrollBar1.Minimum Then
                            VScrollBar1.Minimum = newzoomfactor
                        ElseIf newzoomfactor > VScrollBar1.Maximum Then
                            VScrollBar1.Maximum = newzoomfactor
                        End If
                        VScrollBar1.Value = newzoomfactor

                    End If
                End If
                Me.Refresh()
            ElseIf bKeycontrol Then ' draw banding rectangle
                m_banding.X = m_mousednx
                m_banding.Y = m_mousedny
                m_banding.Width = m_pmousednx - m_mousednx
                m_banding.Height = m_pmousedny - m_mousedny
                ControlPaint.DrawReversibleFrame(PictureBox1.RectangleToScreen(m_banding), color, FrameStyle.Dashed)
                m_banding.X = m_mousednx
                m_banding.Y = m_mousedny
                m_banding.Width = e.X - m_mousednx
                m_banding.Height = e.Y - m_mousedny
                ControlPaint.DrawReversibleFrame(PictureBox1.RectangleToScreen(m_banding), color, FrameStyle.Dashed)
                m_pmousednx = e.X
                m_pmousedny = e.Y
            Else
                ' Neither zooming nor Control-dragging: the hover cursor decides whether this drag
                ' selects, resizes or pans.
                Dim ention_pansize As Double, ention_viewsize As Double
                Select Case cb_views.SelectedItem.ToString
                    Case "top"
                        ention_pansize = m_path.a(0).l
                        ention_viewsize = m_path.a(0).w
                    Case "right"
                        ention_pansize = m_path.a(0).l
                        ention_viewsize = m_path.a(0).h
                    Case "front"
                        ention_pansize = m_path.a(0).w
                        ention_viewsize = m_path.a(0).h
                End Select

                Select Case Me.Cursor
                    ' A drag with the default cursor only draws the selection frame and returns
                    ' before any size is changed.
                    Case Cursors.Default
                        m_banding.X = m_mousednx
                        m_banding.Y = m_mousedny
                        m_banding.Width = m_pmousednx - m_mousednx
                        m_banding.Height = m_pmousedny - m_mousedny
                        ControlPaint.DrawReversibleFrame(PictureBox1.RectangleToScreen(m_banding), color, FrameStyle.Dashed)
                        m_banding.X = m_mousednx
                        m_banding.Y = m_mousedny
                        m_banding.Width = e.X - m_mousednx
                        m_banding.Height = e.Y - m_mousedny
                        ControlPaint.DrawReversibleFrame(PictureBox1.RectangleToScreen(m_banding), color, FrameStyle.Dashed)
                        m_pmousednx = e.X
                        m_pmousedny = e.Y
                        Return

                    Case Cursors.PanSE
                        ' m_pmousednx lags m_mousednx, being copied from it below before it is
                        ' updated; the pixel movement is turned into model units and halved, so 10
                        ' pixels right at zoom 15 adds about 0.33.
                        ention_pansize -= ((m_pmousednx - e.X) / m_zoomfactor * 0.5)
                        ention_viewsize -= ((m_pmousedny - e.Y) / m_zoomfactor * 0.5)
                    Case Cursors.PanEast
                        ention_pansize -= ((m_pmousednx - e.X) / m_zoomfactor * 0.5)
                    Case Cursors.PanSouth
                        ention_viewsize -= ((m_pmousedny - e.Y) / m_zoomfactor * 0.5)
                    Case Cursors.SizeAll
                        ' Pans by the movement since the last event, and only when the new value
                        ' stays strictly inside the bar's range.
                        Dim newh = HScrollBar1.Value + (e.X - m_mousednx)
                        If newh > HScrollBar1.Minimum And newh < HScrollBar1.Maximum Then
                            HScrollBar1.Value += e.X - m_mousednx
                        End If
                        newh = VScrollBar1.Value + (e.Y - m_mousedny)
                        If newh > VScrollBar1.Minimum And newh < VScrollBar1.Maximum Then
                            VScrollBar1.Value += e.Y - m_mousedny
                        End If

                End Select


                ' A drag that would make either size negative is dropped entirely, leaving the
                ' anchors unchanged.
                If ention_pansize < 0 Or ention_viewsize < 0 Then
                    Return
                End If

                ' Writes the sizes back and mirrors them in the text boxes: TextBox1 shows w,
                ' TextBox2 l and TextBox3 h.
                Select Case cb_views.SelectedItem.ToString
                    Case "top"
                        m_path.a(0).l = ention_pansize
                        m_path.a(0).w = ention_viewsize
                        TextBox1.Text = Math.Round(ention_viewsize, 2)
                        TextBox2.Text = Math.Round(ention_pansize, 2)

                    Case "right"
                        m_path.a(0).l = ention_pansize
                        m_path.a(0).h = ention_viewsize
                        TextBox2.Text = Math.Round(ention_pansize, 2)
                        TextBox3.Text = Math.Round(ention_viewsize, 2)

                    Case "front"
                        m_path.a(0).w = ention_pansize
                        m_path.a(0).h = ention_viewsize
                        TextBox1.Text = Math.Round(ention_pansize, 2)
                        TextBox3.Text = Math.Round(ention_viewsize, 2)

                End Select
                m_pmousednx = m_mousednx
                m_pmousedny = m_mousedny
                ' Box geometry depends on these sizes, so every entry is recomputed before the
                ' repaint.
                If m_template IsNot Nothing Then
                    For i = 0 To m_template.count - 1
                        calc_draw_box(i)
                    Next
                End If
                Me.Refresh()
                m_mousednx = e.X
                m_mousedny = e.Y
            End If
        Else
            ' No button held: hover only updates the cursor, and Control or Shift freezes it.
            If bKeycontrol Or bKeyshift Then
            Else
                Dim ention_pansize As Double, ention_viewsize As Double
                Select Case cb_views.SelectedItem.ToString
                    Case "top"
                        ention_pansize = m_path.a(0).l
                        ention_viewsize = m_path.a(0).w
                    Case "right"
                        ention_pansize = m_path.a(0).l
                        ention_viewsize = m_path.a(0).h
                    Case "front"
                        ention_pansize = m_path.a(0).w
                        ention_viewsize = m_path.a(0).h
                End Select

                ' Hit-test against the drawn box plus a 10-pixel strip on its right and bottom.
                ' With scroll 50, l = 4 and zoom 15 the right edge is at 110, so x from 111 to 119
                ' inside the box's height gives PanEast and the corner gives PanSE.
                If e.X > HScrollBar1.Value And e.X < (HScrollBar1.Value + ention_pansize * m_zoomfactor) + 10 Then
                    If e.Y > VScrollBar1.Value And e.Y < (VScrollBar1.Value + ention_viewsize * m_zoomfactor) + 10 Then
                        If e.X > HScrollBar1.Value + ention_pansize * m_zoomfactor Then
                            If e.Y > VScrollBar1.Value + ention_viewsize * m_zoomfactor Then
                                Me.Cursor = Cursors.PanSE
                            Else
                                Me.Cursor = Cursors.PanEast
                            End If
                        Else
                            If e.Y > VScrollBar1.Value + ention_viewsize * m_zoomfactor Then
                                Me.Cursor = Cursors.PanSouth
                            Else
                                Me.Cursor = Cursors.Default
                            End If
                        End If
                    Else
                        Me.Cursor = Cursors.Default
                    End If
                Else
                    Me.Cursor = Cursors.Default
                End If
                ' Tracking the pointer while hovering makes the next drag's first delta start
                ' here.
                m_mousednx = e.X
                m_mousedny = e.Y
            End If

        End If
    End Sub


    Private Sub Panel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Dim selectrectangle As Rectangle
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' Drawing the last frame once more erases it from the screen.
            If bZoom = False And (Me.Cursor = Cursors.Default Or bKeycontrol) Then
                selectrectangle.X = m_mousednx
                selectrectangle.Y = m_mousedny
                selectrectangle.Width = m_pmousednx - m_mousednx
                selectrectangle.Height = m_pmousedny - m_mousedny
                ControlPaint.DrawReversibleFrame(PictureBox1.RectangleToScreen(selectrectangle), color, FrameStyle.Dashed)
            End If
            If Me.Cursor = Cursors.Default Then
                ' A click with no drag clears the list selection and passes -1 to
                ' show_hide_numeric.
                If selectrectangle.Width = 0 Or selectrectangle.Height = 0 Then
                    frm_main.ListView1.SelectedItems.Clear()
                    mycontrol.show_hide_numeric(-1)
                Else
                    ' find_elements tests against m_banding, as last set by mouse-move.
                    find_elements()
                End If
            End If

        End If
    End Sub


    ''' <summary>
    ''' Draws the floor for the side views at the bottom of the path box; the top view draws
    ''' nothing.
    ''' </summary>
    Sub draw_floor()
        If defs.defform.drawfloor = False Then Exit Sub
        Dim floorbrush As Brush
        Dim floorp(3) As Point
        floorbrush = New SolidBrush(My.Settings.dtrFloorColor)
        Dim rect1 As Rectangle
        Dim roofy As Integer
        Select Case cb_views.SelectedItem.ToString
            Case "top"
            Case "right"
                rect1.X = HScrollBar1.Value
                rect1.Y = VScrollBar1.Value
                rect1.Width = m_path.a(0).l * m_zoomfactor
                rect1.Height = m_path.a(0).h * m_zoomfactor
                ' Floor level is the box's top plus its drawn height: with scroll 20, h = 3 and
                ' zoom 15 this is 65.
                roofy = rect1.Height + VScrollBar1.Value
                ' The solid floor is filled from that level down by the panel height, reaching
                ' below the visible area.
                If defs.defform.solidfloor Then
                    floorp(0).X = 0
                    floorp(0).Y = roofy
                    floorp(1).X = Width
                    floorp(1).Y = roofy
                    floorp(2).X = Width
                    floorp(2).Y = Height + roofy
                    floorp(3).X = 0
                    floorp(3).Y = Height + roofy
                    m_gfx.FillPolygon(floorbrush, floorp)
                Else
                    ' The previous pen is disposed before being replaced on each paint.
                    If m_fpen IsNot Nothing Then m_fpen.Dispose()
                    m_fpen = New Pen(Color.Black)
                    m_gfx.DrawLine(m_fpen, 0, roofy, Width, roofy)
                End If
            Case "front"
                rect1.X = HScrollBar1.Value
                rect1.Y = VScrollBar1.Value
                rect1.Width = m_path.a(0).w * m_zoomfactor
                rect1.Height = m_path.a(0).h * m_zoomfactor
                roofy = rect1.Height + VScrollBar1.Value
                If defs.defform.solidfloor Then
                    floorp(0).X = 0
                    floorp(0).Y = roofy
                    floorp(1).X = Width
                    floorp(1).Y = roofy
                    floorp(2).X = Width
                    floorp(2).Y = Height + roofy
                    floorp(3).X = 0
                    floorp(3).Y = Height + roofy
                    m_gfx.FillPolygon(floorbrush, floorp)
                Else
                    If m_fpen IsNot Nothing Then m_fpen.Dispose()
                    m_fpen = New Pen(Color.Black)
                    m_gfx.DrawLine(m_fpen, 0, roofy, Width, roofy)
                End If

        End Select
        floorbrush.Dispose()
    End Sub
    ''' <summary>
    ''' Marks ListView items as selected according to the selection frame, assuming list item i
    ''' matches template entry i. Each entry is first deselected; for a visible entry each square is
    ''' projected like the drawing, with index 0 giving the offset and index 1 the span. A frame
    ''' dragged leftward (negative width) selects only squares it fully contains, while a frame
    ''' dragged rightward selects any square it overlaps. The first matching square selects the
    ''' entry and stops checking its other squares.
    ''' </summary>
    Sub find_elements()
        Dim overlap, frameRect, squareRect As Rectangle

        For i As Integer = 0 To m_template.count - 1
            frm_main.ListView1.Items.Item(i).Selected = False
            If m_template.bbox(i).m_invisible = False Then
                Dim j As Integer
                Dim squ As elem.square
                For j = 0 To m_template.bbox(i).squares.Length - 1
                    squ = m_template.bbox(i).squares(j)
                    Select Case cb_views.SelectedItem.ToString
                        Case "top"
                            squareRect.X = HScrollBar1.Value + squ.l(0) * m_zoomfactor
                            squareRect.Y = VScrollBar1.Value + squ.w(0) * m_zoomfactor
                            squareRect.Width = (squ.l(1) * m_zoomfactor)
                            squareRect.Height = (squ.w(1) * m_zoomfactor)

                        Case "right"
                            squareRect.X = HScrollBar1.Value + squ.l(0) * m_zoomfactor
                            squareRect.Y = VScrollBar1.Value + squ.h(0) * m_zoomfactor
                            squareRect.Width = (squ.l(1) * m_zoomfactor)
                            squareRect.Height = (squ.h(1) * m_zoomfactor)

                        Case "front"
                            squareRect.X = HScrollBar1.Value + squ.w(0) * m_zoomfactor
                            squareRect.Y = VScrollBar1.Value + squ.h(0) * m_zoomfactor
                            squareRect.Width = (squ.w(1) * m_zoomfactor)
                            squareRect.Height = (squ.h(1) * m_zoomfactor)
                    End Select


                    ' A flat square gets a 1-pixel extent so it can still intersect or fit inside
                    ' the frame.
                    If squareRect.Height = 0 Then
                        squareRect.Height = 1
                    End If
                    If squareRect.Width = 0 Then
                        squareRect.Width = 1
                    End If


                    ' Leftward drag: the frame is normalised to positive size and must contain the
                    ' whole square.
                    If m_banding.Width < 0 Then
                        frameRect.X = m_banding.X + m_banding.Width
                        frameRect.Width = -(m_banding.Width)
                        If m_banding.Height < 0 Then
                            frameRect.Y = m_banding.Y + m_banding.Height
                            frameRect.Height = -(m_banding.Height)
                        Else
                            frameRect.Y = m_banding.Y
                            frameRect.Height = m_banding.Height
                        End If
                        If (frameRect.Contains(squareRect)) Then
                            frm_main.ListView1.Focus()
                            frm_main.ListView1.Items.Item(i).Selected = True
                            frm_main.ListView1.EnsureVisible(i)
                            Exit For
                        End If
                    Else
                        ' Rightward drag: only a negative height needs normalising.
                        frameRect = m_banding
                        If m_banding.Height < 0 Then
                            frameRect.Y = m_banding.Y + m_banding.Height
                            frameRect.Height = -(m_banding.Height)
                        End If
                        ' With Control held, a frame lying wholly inside a square skips the rest
                        ' of that entry's squares without selecting it.
                        If squareRect.Contains(frameRect) Then
                            If bKeycontrol Then
                                Exit For
                            End If
                        End If
                        overlap = Rectangle.Intersect(frameRect, squareRect)
                        ' Rectangle.Intersect gives an empty rectangle when there is no overlap,
                        ' so any non-zero area counts as touching.
                        If Not overlap.Width = 0 And Not overlap.Height = 0 Then
                            frm_main.ListView1.Focus()
                            frm_main.ListView1.Items.Item(i).Selected = True
                            frm_main.ListView1.EnsureVisible(i)
                            Exit For
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    Property bcolor() As Object
        Set(ByVal Value As Object)
            m_bcolor = Value
        End Set
        Get
            bcolor = m_bcolor
        End Get
    End Property
    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize
        ' The back buffer follows the size of the whole panel, and a zero-size Bitmap would throw,
        ' so a collapsed panel is skipped.
        If Not Width = 0 And Not Height = 0 Then
            HScrollBar1.Maximum = Width
            VScrollBar1.Maximum = Height
            ' The old graphics and bitmap are released before new ones are built at the new size.
            If m_gfx IsNot Nothing Then m_gfx.Dispose()
            If m_backBuffer IsNot Nothing Then m_backBuffer.Dispose()
            m_backBuffer = New Bitmap(Width, Height)
            m_gfx = Graphics.FromImage(m_backBuffer) ' create graphics from image 
            Refresh()
        End If
    End Sub

    ''' <summary>
    ''' OnPaintBackground below draws only into the back buffer, so the panel's own surface is
    ''' cleared here.
    ''' </summary>
    Private Sub UC_Panel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint ' Paint the control area to base
        e.Graphics.Clear(Color.FromKnownColor(KnownColor.Control))
    End Sub
    ''' <summary>
    ''' Builds the frame in the back buffer in this order: fit if the main form asks for it, then
    ''' floor, boxes in z-order, path, and finally one unscaled copy to the screen. The buffer is
    ''' filled by OnPaintBackground rather than cleared here.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        If frm_main.bFitnew Then
            fitinwindow()
            frm_main.bFitnew = False
        End If
        draw_floor()
        If m_template.zorder IsNot Nothing Then
            For Each i As Integer In m_template.zorder
                ' Only visible entries whose m_which_cell is 0 are drawn.
                If m_template.bbox(i).m_invisible = False And m_template.bbox(i).m_which_cell = 0 Then ' not set invisible
                    m_template.bbox(i).draw(i)
                End If
            Next
        End If
        draw_path()
        e.Graphics.DrawImageUnscaled(m_backBuffer, 0, 0)

    End Sub
    ''' <summary>
    ''' Fills the back buffer instead of the screen with the chosen background, and m_gfx must
    ''' already exist. The base method is not called.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs) ' Paint the control by drawing a rectangle on the graphic object
        Dim backBrush = New SolidBrush(m_backcolor)
        m_gfx.FillRectangle(backBrush, pevent.ClipRectangle)
        backBrush.Dispose()
    End Sub
    Private Sub ScrollBars_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll, VScrollBar1.Scroll
        Me.Refresh()
    End Sub
    Private Sub FitinWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        fitinwindow()
    End Sub
    ''' <summary>
    ''' Applies a size typed into one of the three boxes, chosen by its Tag: "0" w, "1" l, "2" h.
    ''' Val reads the leading number and yields 0 for text that is not numeric. Only the focused box
    ''' is acted on, so text set by code is not applied back.
    ''' </summary>
    Private Sub WLH_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged, TextBox2.TextChanged, TextBox3.TextChanged
        If sender.focused = False Then Exit Sub
        If m_path IsNot Nothing Then

            Select Case sender.tag.ToString
                Case ("0")
                    m_path.a(0).w = Val(sender.text)
                    ' The box can be scrolled until its far edge reaches the top or left. w=4 at
                    ' zoom 15 gives -60. Each bar follows the size drawn along it, as in
                    ' fitinwindow: top l and w, right l and h, front w and h.
                    If cb_views.SelectedItem.ToString = "front" Then
                        HScrollBar1.Minimum = m_path.a(0).w * m_zoomfactor * -1
                    ElseIf cb_views.SelectedItem.ToString = "top" Then
                        VScrollBar1.Minimum = m_path.a(0).w * m_zoomfactor * -1
                    End If
                Case ("1")
                    m_path.a(0).l = Val(sender.text)
                    ' l is drawn horizontally in both top and right views.
                    If cb_views.SelectedItem.ToString <> "front" Then
                        HScrollBar1.Minimum = m_path.a(0).l * m_zoomfactor * -1
                    End If
                Case ("2")
                    m_path.a(0).h = Val(sender.text)
                    If cb_views.SelectedItem.ToString <> "top" Then
                        VScrollBar1.Minimum = m_path.a(0).h * m_zoomfactor * -1
                    End If
            End Select


            If m_template IsNot Nothing Then
                For i = 0 To m_template.count - 1
                    calc_draw_box(i)
                Next
            End If


            Refresh()

        End If
    End Sub
    ''' <summary>
    ''' Rebuilds box geometry for the newly chosen projection, then fits the view and reorders the
    ''' boxes, but only once a path and a z-order exist.
    ''' </summary>
    Sub change_views()


        If Not m_path Is Nothing And Not m_template.zorder Is Nothing Then

            For i = 0 To m_template.count - 1
                calc_draw_box(i)
            Next

            fitinwindow()
            order_box()
        End If
        Refresh()
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_views.SelectedIndexChanged
        If sender.focused = False Then Exit Sub
        ' Only a choice made by the user switches views, and focus then goes back to the drawing.
        change_views()
        PictureBox1.Focus()
    End Sub
    ''' <summary>
    ''' The chosen colour only affects this panel's background from the next paint and is not
    ''' written back to My.Settings.
    ''' </summary>
    Private Sub PanelColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim cdialog = New ColorDialog
        If cdialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Button1.BackColor = cdialog.Color
            m_backcolor = cdialog.Color
            Refresh()

        End If

    End Sub
End Class
