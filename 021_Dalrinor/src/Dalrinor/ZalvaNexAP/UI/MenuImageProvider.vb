Imports System.ComponentModel

Namespace Dalrinor.ZalvaNexAP.UI

    ''' <summary>
    ''' Gives menu items an image from an image list: an item with an image index of 0 or more is
    ''' drawn by its owner, the image left of its text.
    ''' </summary>
    Public Class MenuImageProvider
        Inherits Component
        Implements IExtenderProvider

        Private itsImageList As ImageList
        Private itsImageIndexes As New Hashtable
        Private itsForceOwnerDraw As New Hashtable

        Public Sub New()
            MyBase.New()
        End Sub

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
            Return TypeOf extendee Is MenuItem
        End Function

        Public Function GetImageIndex(ByVal item As MenuItem) As Integer
            If itsImageIndexes.ContainsKey(item) Then Return CInt(itsImageIndexes(item))
            Return -1
        End Function

        Public Sub SetImageIndex(ByVal item As MenuItem, ByVal index As Integer)
            itsImageIndexes(item) = index
            RemoveHandler item.MeasureItem, AddressOf OnMeasureItem
            RemoveHandler item.DrawItem, AddressOf OnDrawItem
            ' Top-level items of a main menu keep the system look.
            If index >= 0 AndAlso Not TypeOf item.Parent Is MainMenu Then
                item.OwnerDraw = True
                AddHandler item.MeasureItem, AddressOf OnMeasureItem
                AddHandler item.DrawItem, AddressOf OnDrawItem
            End If
        End Sub

        Public Sub SetForceMenuOwnerDrawEvents(ByVal control As Control, ByVal value As Boolean)
            itsForceOwnerDraw(control) = value
        End Sub

        Private Sub OnMeasureItem(ByVal sender As Object, ByVal e As MeasureItemEventArgs)
            Dim item As MenuItem = CType(sender, MenuItem)
            Dim size As SizeF = e.Graphics.MeasureString(item.Text.Replace("&", ""), SystemInformation.MenuFont)
            e.ItemWidth = CInt(size.Width) + 40
            e.ItemHeight = Math.Max(CInt(size.Height) + 4, 20)
        End Sub

        Private Sub OnDrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
            Dim item As MenuItem = CType(sender, MenuItem)
            Dim selected As Boolean = (e.State And DrawItemState.Selected) = DrawItemState.Selected
            e.Graphics.FillRectangle(If(selected, SystemBrushes.Highlight, SystemBrushes.Menu), e.Bounds)
            Dim index As Integer = GetImageIndex(item)
            If Not IsNothing(itsImageList) AndAlso index >= 0 AndAlso index < itsImageList.Images.Count Then
                itsImageList.Draw(e.Graphics, e.Bounds.Left + 2, e.Bounds.Top + (e.Bounds.Height - itsImageList.ImageSize.Height) \ 2, index)
            End If
            Dim brush As Brush = If(Not item.Enabled, SystemBrushes.GrayText, If(selected, SystemBrushes.HighlightText, SystemBrushes.MenuText))
            Dim format As New StringFormat
            format.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show
            format.LineAlignment = StringAlignment.Center
            e.Graphics.DrawString(item.Text, SystemInformation.MenuFont, brush, _
                New RectangleF(e.Bounds.Left + 24, e.Bounds.Top, e.Bounds.Width - 24, e.Bounds.Height), format)
        End Sub

    End Class

End Namespace
