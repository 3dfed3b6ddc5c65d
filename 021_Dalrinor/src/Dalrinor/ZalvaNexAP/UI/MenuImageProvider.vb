Imports System.ComponentModel

Namespace Dalrinor.ZalvaNexAP.UI

    ''' <summary>
    ''' Draws the menu items it is given, each with its image from an image list (an index of 0 or
    ''' more) left of its text. The forms' designers mark these items as drawn by their owner.
    ''' </summary>
    Public Class MenuImageProvider
        Inherits Component
        Implements IExtenderProvider

        ''' <summary>
        ''' This image list is shared by every item; each item's index selects one image from it.
        ''' </summary>
        Private itsImageList As ImageList
        ''' <summary>
        ''' Maps each MenuItem to the index it was given. Items not in the table report -1.
        ''' </summary>
        Private itsImageIndexes As New Hashtable

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Adding itself to the container lets the container dispose this component along with the
        ''' form.
        ''' </summary>
        Public Sub New(ByVal container As IContainer)
            MyClass.New()
            container.Add(Me)
        End Sub

        Public Property ImageList() As ImageList
            Get
                Return itsImageList
            End Get
            Set(ByVal value As ImageList)
                itsImageList = value
            End Set
        End Property

        Public Function CanExtend(ByVal extendee As Object) As Boolean Implements IExtenderProvider.CanExtend
            ' The designer offers the extender properties only on MenuItem objects.
            Return TypeOf extendee Is MenuItem
        End Function

        ''' <summary>
        ''' OnDrawItem treats -1, or any index past the end of the image list, as having no image.
        ''' </summary>
        Public Function GetImageIndex(ByVal item As MenuItem) As Integer
            If itsImageIndexes.ContainsKey(item) Then Return CInt(itsImageIndexes(item))
            Return -1
        End Function

        ''' <summary>
        ''' Giving an item an index, even a negative one, makes this class measure and draw it.
        ''' Removing the handlers before adding them keeps each one attached once when the index is
        ''' set again.
        ''' </summary>
        Public Sub SetImageIndex(ByVal item As MenuItem, ByVal index As Integer)
            itsImageIndexes(item) = index
            RemoveHandler item.MeasureItem, AddressOf OnMeasureItem
            RemoveHandler item.DrawItem, AddressOf OnDrawItem
            AddHandler item.MeasureItem, AddressOf OnMeasureItem
            AddHandler item.DrawItem, AddressOf OnDrawItem
        End Sub

        ''' <summary>
        ''' The designers set it to False: only the items given an image index are drawn here.
        ''' </summary>
        Public Sub SetForceMenuOwnerDrawEvents(ByVal control As Control, ByVal value As Boolean)
        End Sub

        ''' <summary>
        ''' The text, and after a tab the shortcut when the item shows one.
        ''' </summary>
        Private Shared Function ItemText(ByVal item As MenuItem) As String
            If item.ShowShortcut AndAlso item.Shortcut <> Shortcut.None Then
                ' The shortcut is turned into text by the Keys type converter. The tab before it
                ' is aligned by the tab stop set in OnDrawItem.
                Return item.Text & ControlChars.Tab & TypeDescriptor.GetConverter(GetType(Keys)).ConvertToString(CType(item.Shortcut, Keys))
            End If
            Return item.Text
        End Function

        Private Sub OnMeasureItem(ByVal sender As Object, ByVal e As MeasureItemEventArgs)
            Dim item As MenuItem = CType(sender, MenuItem)
            ' Ampersands are dropped because they are drawn as underlines, not characters. The tab
            ' is widened to six spaces to reserve a gap before the shortcut.
            Dim size As SizeF = e.Graphics.MeasureString(ItemText(item).Replace("&", "").Replace(ControlChars.Tab, "      "), SystemInformation.MenuFont)
            If item.Text = "-" Then
                ' A "-" item is a separator, drawn as a thin row.
                e.ItemHeight = 5
                e.ItemWidth = 10
            ElseIf TypeOf item.Parent Is MainMenu Then
                ' Top-level menu bar items have no image column, so they get only a 4 px margin at
                ' the standard menu height.
                e.ItemWidth = CInt(size.Width) + 4
                e.ItemHeight = SystemInformation.MenuHeight
            Else
                ' The extra 40 px covers the 24 px image column plus a margin. The height is at
                ' least 20, so text 13 px high gives Max(17, 20) = 20.
                e.ItemWidth = CInt(size.Width) + 40
                e.ItemHeight = Math.Max(CInt(size.Height) + 4, 20)
            End If
        End Sub

        Private Sub OnDrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
            Dim item As MenuItem = CType(sender, MenuItem)
            Dim selected As Boolean = (e.State And DrawItemState.Selected) = DrawItemState.Selected
            e.Graphics.FillRectangle(If(selected, SystemBrushes.Highlight, SystemBrushes.Menu), e.Bounds)
            If item.Text = "-" Then
                e.Graphics.DrawLine(SystemPens.GrayText, e.Bounds.Left + 2, e.Bounds.Top + 2, e.Bounds.Right - 2, e.Bounds.Top + 2)
                Return
            End If
            Dim textLeft As Integer = e.Bounds.Left + 2
            If Not TypeOf item.Parent Is MainMenu Then
                ' Only drop-down items get the 24 px column for an image or check mark. Top-level
                ' text starts 2 px in.
                textLeft = e.Bounds.Left + 24
                Dim index As Integer = GetImageIndex(item)
                If Not IsNothing(itsImageList) AndAlso index >= 0 AndAlso index < itsImageList.Images.Count Then
                    ' The image is centred vertically: with a 20 px row and a 16 px image it is
                    ' drawn 2 px below the top. A valid image takes the place of the check mark.
                    itsImageList.Draw(e.Graphics, e.Bounds.Left + 2, e.Bounds.Top + (e.Bounds.Height - itsImageList.ImageSize.Height) \ 2, index)
                ElseIf item.Checked Then
                    e.Graphics.DrawString(ChrW(&H2713), SystemInformation.MenuFont, SystemBrushes.MenuText, e.Bounds.Left + 4, e.Bounds.Top + 2)
                End If
            End If
            ' The gray of a disabled item takes precedence over the selection colour.
            Dim brush As Brush = If(Not item.Enabled, SystemBrushes.GrayText, If(selected, SystemBrushes.HighlightText, SystemBrushes.MenuText))
            Dim format As New StringFormat
            format.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show
            format.LineAlignment = StringAlignment.Center
            ' The tab stop places the shortcut 80 px before the right edge, but at least 40 px
            ' after the text start. With Left 0 and Right 200, textLeft is 24 and the stop is
            ' Max(40, 96) = 96, putting the shortcut at x = 120.
            format.SetTabStops(0, New Single() {Math.Max(40, e.Bounds.Right - textLeft - 80)})
            e.Graphics.DrawString(ItemText(item), SystemInformation.MenuFont, brush, _
                New RectangleF(textLeft, e.Bounds.Top, e.Bounds.Right - textLeft, e.Bounds.Height), format)
        End Sub

    End Class

End Namespace
