' Paints a flat toolbar itself: the constructor turns on user painting, and OnPaint draws every
' button that meets the clip area with gradient fills, separator lines, hot or pushed highlights,
' drop-down arrows, text and images before calling the base. The mbtnDropDown field is shared
' state. OnButtonDropDown, or OnButtonClick when DropDownAsOne is on, sets it to the button whose
' menu is opening. The next OnPaint draws an outline around that button and clears the field.
' Appearance, Divider and BorderStyle are shadowed as read-only and hidden from the property
' browser.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D

Namespace Dalrinor.ZalvaNexAP.UI

Public Class FlatToolBar

    Inherits ToolBar

    Private mbtnDropDown As ToolBarButton

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' The mouse position and left-button state are read at paint time, so hot and pressed
        ' looks follow wherever the mouse is when the repaint happens.
        Dim oPoint As Point = PointToClient(MousePosition)
        Dim oRectangle As Rectangle = e.ClipRectangle
        Dim g As Graphics = e.Graphics
        Dim blnLeft As Boolean = MouseButtons = Windows.Forms.MouseButtons.Left
        Dim oBlend As New Blend()

        ' Both ends of the blend share one factor, which gives a flat mix of the two brush
        ' colours. A factor of 0.2 means 80% Control and 20% Window. The same Blend is reused and
        ' its factors are overwritten for each state.
        oBlend.Positions = New Single() {0.0!, 1.0!}
        oBlend.Factors = New Single(1) {}

        For Each oButton As ToolBarButton In Buttons
            Dim oButtonRectangle As Rectangle = oButton.Rectangle

            ' Buttons outside the invalidated area are skipped entirely.
            If oRectangle.IntersectsWith(oButtonRectangle) Then
                oBlend.Factors(0) = 0.2!
                oBlend.Factors(1) = 0.2!

                Dim oBrush As New LinearGradientBrush(oButtonRectangle, SystemColors.Control, SystemColors.Window, LinearGradientMode.Horizontal)

                oBrush.Blend = oBlend
                g.FillRectangle(oBrush, oButtonRectangle)
                oBrush.Dispose()

                If oButton.Style = ToolBarButtonStyle.Separator Then
                    ' The separator line sits at the middle column; for example, a width of 8
                    ' gives X + 3.
                    Dim X As Integer = oButtonRectangle.X + (oButtonRectangle.Width - 1) \ 2

                    g.DrawLine(SystemPens.ControlDark, X, oButtonRectangle.Y + 1, X, oButtonRectangle.Bottom - 3)
                Else
                    Dim blnHasDropDown As Boolean = (oButton.Style = ToolBarButtonStyle.DropDownButton And DropDownArrows)
                    Dim blnToggleDown As Boolean = (oButton.Style = ToolBarButtonStyle.ToggleButton And oButton.Pushed)
                    Dim blnHot As Boolean = (oButton.Enabled And oButtonRectangle.Contains(oPoint))
                    Dim iCenter As Integer
                    Dim iMiddle As Integer

                    ' Shrinking the rectangle by one pixel at the top and bottom keeps highlights
                    ' and outlines inside the toolbar band.
                    oButtonRectangle.Y = oButtonRectangle.Y + 1
                    oButtonRectangle.Height = oButtonRectangle.Height - 2

                    Dim oDropDownRectangle As Rectangle

                    If blnHasDropDown Then
                        ' The drop-down part is the rightmost 15 pixels. Without an arrow it is
                        ' Rectangle.Empty, whose width of 0 leaves the text and image width below
                        ' unchanged.
                        oDropDownRectangle = New Rectangle(oButtonRectangle.Right - 15, oButtonRectangle.Y, 15, oButtonRectangle.Height)
                    Else
                        oDropDownRectangle = Rectangle.Empty
                    End If

                    ' For the button whose menu was just opened, this draws its left, top and
                    ' right edges. Clearing the field means the outline appears on one paint only.
                    If Object.ReferenceEquals(mbtnDropDown, oButton) Then
                        iCenter = oButtonRectangle.Right - 1
                        g.DrawLines(SystemPens.ControlDark, New Point() {oButtonRectangle.Location, New Point(oButtonRectangle.X, oButtonRectangle.Bottom), oButtonRectangle.Location, New Point(iCenter, oButtonRectangle.Y), New Point(iCenter, oButtonRectangle.Bottom)})

                        mbtnDropDown = Nothing
                    ElseIf blnHot Or blnToggleDown Then
                        If blnLeft Then
                            oBlend.Factors(0) = 0.6!
                            oBlend.Factors(1) = 0.6!
                        Else
                            oBlend.Factors(0) = 0.7!
                            oBlend.Factors(1) = 0.7!
                        End If

                        oBrush = New LinearGradientBrush(oButtonRectangle, SystemColors.Highlight, SystemColors.Window, LinearGradientMode.Horizontal)
                        oBrush.Blend = oBlend
                        g.FillRectangle(oBrush, oButtonRectangle)
                        oBrush.Dispose()
                        g.DrawRectangle(SystemPens.Highlight, oButtonRectangle.X, oButtonRectangle.Y, oButtonRectangle.Width - 1, oButtonRectangle.Height - 1)

                        ' With the left button held, the arrow area gets its own boxed fill;
                        ' otherwise only a divider line is drawn at its left edge.
                        If blnHasDropDown Then
                            If blnLeft Then
                                oBlend.Factors(0) = 0.7!
                                oBlend.Factors(1) = 0.7!
                                oBrush = New LinearGradientBrush(oDropDownRectangle, SystemColors.Highlight, SystemColors.Window, LinearGradientMode.Horizontal)
                                oBrush.Blend = oBlend
                                g.FillRectangle(oBrush, oDropDownRectangle)
                                oBrush.Dispose()
                                g.DrawRectangle(SystemPens.Highlight, oDropDownRectangle.X, oDropDownRectangle.Y, oDropDownRectangle.Width - 1, oDropDownRectangle.Height - 1)
                            Else
                                g.DrawLines(SystemPens.Highlight, New Point() {oDropDownRectangle.Location, New Point(oDropDownRectangle.X, oDropDownRectangle.Bottom - 1)})
                            End If
                        End If
                    End If

                    If blnHasDropDown Then
                        Dim aDropDownArrow As Point()

                        ' Here iCenter holds the left offset of the arrow, not a centre.
                        iCenter = oDropDownRectangle.X + 2
                        ' Example: a 20-pixel-high area gives a row 8 below its top. The triangle
                        ' then spans X+4 to X+12 and is 4 pixels tall.
                        iMiddle = oDropDownRectangle.Y + (oDropDownRectangle.Height - 4) \ 2

                        aDropDownArrow = New Point() {New Point(iCenter + 2, iMiddle), New Point(iCenter + 10, iMiddle), New Point(iCenter + 6, iMiddle + 4)}

                        ' The arrow is drawn in a lighter colour for disabled buttons.
                        If oButton.Enabled Then
                            g.FillPolygon(SystemBrushes.ControlDarkDark, aDropDownArrow)
                        Else
                            g.FillPolygon(SystemBrushes.ControlDark, aDropDownArrow)
                        End If
                    End If

                    ' Text and image are centred in the width left after removing the arrow area.
                    Dim iButtonWidth As Integer = oButtonRectangle.Width - oDropDownRectangle.Width
                    Dim oSize As SizeF

                    If oButton.Text <> String.Empty Then
                        oSize = g.MeasureString(oButton.Text, Me.Font)

                        If TextAlign = ToolBarTextAlign.Right Then
                            ' Right-aligned text sits after the image. For example, a width of 60,
                            ' an image width of 16 and text 30 wide give X + 16 + (60 - 16 - 30) \
                            ' 2 + 2 = X + 25.
                            iCenter = oButtonRectangle.X + ImageSize.Width + (iButtonWidth - ImageSize.Width - Convert.ToInt32(oSize.Width)) \ 2 + 2
                            iMiddle = oButtonRectangle.Y + (oButtonRectangle.Height - Convert.ToInt32(oSize.Height)) \ 2
                        Else
                            iCenter = oButtonRectangle.X + (iButtonWidth - Convert.ToInt32(oSize.Width)) \ 2
                            ' Text below the image is centred across the width and within the
                            ' height left under the image.
                            iMiddle = oButtonRectangle.Y + ImageSize.Height + (oButtonRectangle.Height - ImageSize.Height - Convert.ToInt32(oSize.Height)) \ 2 + 2
                        End If

                        If oButton.Enabled Then
                            g.DrawString(oButton.Text, Me.Font, SystemBrushes.ControlText, iCenter, iMiddle)
                        Else
                            g.DrawString(oButton.Text, Me.Font, SystemBrushes.ControlDark, iCenter, iMiddle)
                        End If
                    Else
                        ' An empty size makes the image placement below ignore text width.
                        oSize = SizeF.Empty
                    End If

                    ' An image is drawn only when the button's index is inside the ImageList.
                    If oButton.ImageIndex <> -1 AndAlso ImageList IsNot Nothing AndAlso oButton.ImageIndex < ImageList.Images.Count Then
                        If TextAlign = ToolBarTextAlign.Right Then
                            ' With text on the right, the image and text are centred together.
                            ' Using the numbers above, X + (60 - 16 - 30) \ 2 + 1 = X + 8, so the
                            ' image ends just before the text at X + 25.
                            iCenter = oButtonRectangle.X + (iButtonWidth - ImageSize.Width - Convert.ToInt32(oSize.Width)) \ 2 + 1
                        Else
                            iCenter = oButtonRectangle.X + (iButtonWidth - ImageSize.Width) \ 2 + 1
                        End If

                        iMiddle = oButtonRectangle.Y + 2

                        Dim oImage As Bitmap = ImageList.Images(oButton.ImageIndex)

                        If oButton.Enabled = False Then
                            ' A disabled toggle button that is pushed gets its grey image moved
                            ' one pixel up and to the left.
                            If blnToggleDown Then
                                iCenter = iCenter - 1
                                iMiddle = iMiddle - 1
                            End If

                            ControlPaint.DrawImageDisabled(g, oImage, iCenter, iMiddle, Color.Transparent)
                        Else
                            ' AndAlso binds tighter than OrElse, so this reads as hot, or toggled
                            ' down while the left button is up. A grey copy is drawn first, and
                            ' the real image one pixel up and left, which gives a raised shadow.
                            If blnHot OrElse blnToggleDown AndAlso Not blnLeft Then
                                ControlPaint.DrawImageDisabled(g, oImage, iCenter, iMiddle, Color.Transparent)
                                iCenter = iCenter - 1
                                iMiddle = iMiddle - 1
                            End If

                            g.DrawImage(oImage, iCenter, iMiddle)
                        End If
                    End If
                End If
            End If
        Next

        ' The base runs after the custom drawing, so anything it or Paint handlers draw lands on
        ' top.
        MyBase.OnPaint(e)
    End Sub

    ''' <summary>
    ''' The base runs first; after that, the button is marked only if the mouse lies in the band
    ''' starting 15 pixels from its right edge and trimmed one pixel at the top and bottom, like the
    ''' arrow area in OnPaint.
    ''' </summary>
    Protected Overrides Sub OnButtonDropDown(ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)
        Dim oButtonRectangle As Rectangle

        MyBase.OnButtonDropDown(e)

        oButtonRectangle = e.Button.Rectangle

        Dim oDropDownRectangle As New Rectangle(oButtonRectangle.Right - 15, oButtonRectangle.Y + 1, oButtonRectangle.Width, oButtonRectangle.Height - 2)

        With oDropDownRectangle
            If .Contains(PointToClient(MousePosition)) Then
                mbtnDropDown = e.Button
            End If
        End With
    End Sub

    ''' <summary>
    ''' Backing field for DropDownAsOne; it is False by default, which matches the DefaultValue
    ''' attribute.
    ''' </summary>
    Private mblnDropDownAsOne As Boolean

    <System.ComponentModel.Category("Behavior"), System.ComponentModel.DefaultValue(False), System.ComponentModel.Description("Controls whether a drop-down button has its drop-down menu displayed even if it is clicked in an area other than its drop-down arrow area.")> _
    Public Property DropDownAsOne() As Boolean
    Get
        Return mblnDropDownAsOne
    End Get
    Set(ByVal Value As Boolean)
        mblnDropDownAsOne = Value
    End Set
    End Property

    Protected Overrides Sub OnButtonClick(ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)
        MyBase.OnButtonClick(e)

        With e.Button
            ' A click anywhere on a drop-down button opens its menu only when DropDownAsOne is set
            ' and a menu is attached. The cast requires that menu to be a ContextMenu.
            If mblnDropDownAsOne AndAlso .Style = ToolBarButtonStyle.DropDownButton AndAlso Not .DropDownMenu Is Nothing Then
                mbtnDropDown = e.Button
                ' The menu opens at the button's bottom-left corner, and the marked button gets
                ' its outline on the next paint.
                CType(.DropDownMenu, ContextMenu).Show(Me, New Point(.Rectangle.X, .Rectangle.Bottom))
            End If
        End With
    End Sub

    Public Sub New()
        ' UserPaint makes OnPaint do all the drawing, AllPaintingInWmPaint skips a separate
        ' background erase, and DoubleBuffer draws off-screen, together avoiding flicker.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.DoubleBuffer, True)
        MyBase.Appearance = ToolBarAppearance.Flat
        MyBase.Divider = False
    End Sub

    ''' <summary>
    ''' Hidden, read-only shadows keep the flat look fixed for callers using this type; a reference
    ''' typed as ToolBar still reaches the base setters.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Overloads ReadOnly Property Appearance() As ToolBarAppearance
    Get
        Return MyBase.Appearance
    End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Overloads ReadOnly Property Divider() As Boolean
    Get
        Return MyBase.Divider
    End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Overloads ReadOnly Property BorderStyle() As System.Windows.Forms.BorderStyle
    Get
        Return MyBase.BorderStyle
    End Get
    End Property

End Class

End Namespace
