Namespace Dalrinor.ZalvaNexAP.Graphs.UI
Partial Class APGraphListView
    Inherits System.Windows.Forms.ListView

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If (Not (components Is Nothing)) Then
                components.Dispose()
            End If
        End If
        If Not IsNothing(itsGraphs) Then
            WatchCollection(itsGraphs, False)
        End If

        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Private WithEvents ilGraphTypes As System.Windows.Forms.ImageList
    Private WithEvents itsDefaultContextMenu As System.Windows.Forms.ContextMenu
    Private WithEvents itsViewMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsViewListMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsViewDetailsMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsArrangeByNameMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsArrangeByDescriptionMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsSeperator1Menu As System.Windows.Forms.MenuItem
    Private WithEvents itsArrangeIconsMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsMenuImageProvider As Dalrinor.ZalvaNexAP.UI.MenuImageProvider
    Private WithEvents itsListViewColumnSortProvider As Dalrinor.ZalvaNexAP.UI.ListViewColumnSortProvider

    ' Required by the Control Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(APGraphListView))
        Me.ilGraphTypes = New System.Windows.Forms.ImageList(Me.components)
        Me.itsViewMenu = New System.Windows.Forms.MenuItem
        Me.itsViewListMenu = New System.Windows.Forms.MenuItem
        Me.itsViewDetailsMenu = New System.Windows.Forms.MenuItem
        Me.itsSeperator1Menu = New System.Windows.Forms.MenuItem
        Me.itsArrangeIconsMenu = New System.Windows.Forms.MenuItem
        Me.itsArrangeByNameMenu = New System.Windows.Forms.MenuItem
        Me.itsArrangeByDescriptionMenu = New System.Windows.Forms.MenuItem
        Me.itsMenuImageProvider = New Dalrinor.ZalvaNexAP.UI.MenuImageProvider(Me.components)
        Me.itsDefaultContextMenu = New System.Windows.Forms.ContextMenu
        Me.itsListViewColumnSortProvider = New Dalrinor.ZalvaNexAP.UI.ListViewColumnSortProvider(Me.components)
        '
        'ilGraphTypes
        '
        Me.ilGraphTypes.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilGraphTypes.ImageStream = CType(resources.GetObject("ilGraphTypes.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilGraphTypes.TransparentColor = System.Drawing.Color.Transparent
        '
        'itsViewMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsViewMenu, -1)
        Me.itsViewMenu.Index = 0
        Me.itsViewMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itsViewListMenu, Me.itsViewDetailsMenu})
        Me.itsViewMenu.MergeOrder = 0
        Me.itsViewMenu.OwnerDraw = True
        Me.itsViewMenu.Text = "&View"
        '
        'itsViewListMenu
        '
        Me.itsViewDetailsMenu.Checked = True
        Me.itsMenuImageProvider.SetImageIndex(Me.itsViewListMenu, -1)
        Me.itsViewListMenu.Index = 0
        Me.itsViewListMenu.OwnerDraw = True
        Me.itsViewListMenu.RadioCheck = True
        Me.itsViewListMenu.Text = "&List"
        '
        'itsViewDetailsMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsViewDetailsMenu, -1)
        Me.itsViewDetailsMenu.Index = 1
        Me.itsViewDetailsMenu.OwnerDraw = True
        Me.itsViewDetailsMenu.RadioCheck = True
        Me.itsViewDetailsMenu.Text = "&Details"
        '
        'itsSeperator1Menu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsSeperator1Menu, -1)
        Me.itsSeperator1Menu.Index = 1
        Me.itsSeperator1Menu.MergeOrder = 1
        Me.itsSeperator1Menu.OwnerDraw = True
        Me.itsSeperator1Menu.Text = "-"
        '
        'itsArrangeIconsMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsArrangeIconsMenu, -1)
        Me.itsArrangeIconsMenu.Index = 2
        Me.itsArrangeIconsMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itsArrangeByNameMenu, Me.itsArrangeByDescriptionMenu})
        Me.itsArrangeIconsMenu.MergeOrder = 2
        Me.itsArrangeIconsMenu.OwnerDraw = True
        Me.itsArrangeIconsMenu.Text = "Arrange &Icons"
        '
        'itsArrangeByNameMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsArrangeByNameMenu, -1)
        Me.itsArrangeByNameMenu.Index = 0
        Me.itsArrangeByNameMenu.OwnerDraw = True
        Me.itsArrangeByNameMenu.Text = "by &Name"
        '
        'itsArrangeByDescriptionMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsArrangeByDescriptionMenu, -1)
        Me.itsArrangeByDescriptionMenu.Index = 1
        Me.itsArrangeByDescriptionMenu.OwnerDraw = True
        Me.itsArrangeByDescriptionMenu.Text = "by &Description"
        '
        'itsMenuImageProvider
        '
        Me.itsMenuImageProvider.ImageList = Me.ilGraphTypes
        '
        'itsDefaultContextMenu
        '
        Me.itsDefaultContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itsViewMenu, Me.itsSeperator1Menu, Me.itsArrangeIconsMenu})
        '
        'itsListViewColumnSortProvider
        '
        Me.itsListViewColumnSortProvider.SetAllowSortingByColumn(Me, True)
        '
        'APGraphListView
        '
        Me.ContextMenu = Me.itsDefaultContextMenu
        Me.HideSelection = False
        Me.MultiSelect = False
        Me.SmallImageList = Me.ilGraphTypes
        Me.Scrollable = True
        Me.Size = New System.Drawing.Size(208, 384)

    End Sub

End Class
End Namespace
