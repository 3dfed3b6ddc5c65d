Partial Class APModelResultsListView

#Region " Windows Form Designer generated code "

    'APModelResultsListView overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.itsMenuImageProvider = New MenuImageProvider(Me.components)
        Me.itsViewMenu = New System.Windows.Forms.MenuItem()
        Me.itsViewLargeIconsMenu = New System.Windows.Forms.MenuItem()
        Me.itsViewSmallIconsMenu = New System.Windows.Forms.MenuItem()
        Me.itsViewListMenu = New System.Windows.Forms.MenuItem()
        Me.itsViewDetailsMenu = New System.Windows.Forms.MenuItem()
        Me.itsSeperator1Menu = New System.Windows.Forms.MenuItem()
        Me.itsArrangeIconsMenu = New System.Windows.Forms.MenuItem()
        Me.itsArrangeByNameMenu = New System.Windows.Forms.MenuItem()
        Me.itsArrangeByTypeMenu = New System.Windows.Forms.MenuItem()
        Me.itsArrangeBySizeMenu = New System.Windows.Forms.MenuItem()
        Me.itsArrangeByDateMenu = New System.Windows.Forms.MenuItem()
        Me.itsArrangeSeperatorMenu = New System.Windows.Forms.MenuItem()
        Me.itsArrangeAutoArrangeMenu = New System.Windows.Forms.MenuItem()
        Me.itsLineUpIconsMenu = New System.Windows.Forms.MenuItem()
        Me.itsRefreshMenu = New System.Windows.Forms.MenuItem()
        Me.itsOpenMenu = New System.Windows.Forms.MenuItem()
        Me.itsViewContextMenu = New System.Windows.Forms.ContextMenu()
        Me.itsItemContextMenu = New System.Windows.Forms.ContextMenu()
        Me.itsListViewColumnSortProvider = New ListViewColumnSortProvider(Me.components)
        '
        'itsViewMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsViewMenu, -1)
        Me.itsViewMenu.Index = 0
        Me.itsViewMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itsViewLargeIconsMenu, Me.itsViewSmallIconsMenu, Me.itsViewListMenu, Me.itsViewDetailsMenu})
        Me.itsViewMenu.OwnerDraw = True
        Me.itsViewMenu.Text = "&View"
        '
        'itsViewLargeIconsMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsViewLargeIconsMenu, -1)
        Me.itsViewLargeIconsMenu.Index = 0
        Me.itsViewLargeIconsMenu.OwnerDraw = True
        Me.itsViewLargeIconsMenu.RadioCheck = True
        Me.itsViewLargeIconsMenu.Text = "Lar&ge Icons"
        '
        'itsViewSmallIconsMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsViewSmallIconsMenu, -1)
        Me.itsViewSmallIconsMenu.Index = 1
        Me.itsViewSmallIconsMenu.OwnerDraw = True
        Me.itsViewSmallIconsMenu.RadioCheck = True
        Me.itsViewSmallIconsMenu.Text = "S&mall Icons"
        '
        'itsViewListMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsViewListMenu, -1)
        Me.itsViewListMenu.Index = 2
        Me.itsViewListMenu.OwnerDraw = True
        Me.itsViewListMenu.RadioCheck = True
        Me.itsViewListMenu.Text = "&List"
        '
        'itsViewDetailsMenu
        '
        Me.itsViewDetailsMenu.Checked = True
        Me.itsMenuImageProvider.SetImageIndex(Me.itsViewDetailsMenu, -1)
        Me.itsViewDetailsMenu.Index = 3
        Me.itsViewDetailsMenu.OwnerDraw = True
        Me.itsViewDetailsMenu.RadioCheck = True
        Me.itsViewDetailsMenu.Text = "&Details"
        '
        'itsSeperator1Menu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsSeperator1Menu, -1)
        Me.itsSeperator1Menu.Index = 1
        Me.itsSeperator1Menu.OwnerDraw = True
        Me.itsSeperator1Menu.Text = "-"
        '
        'itsArrangeIconsMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsArrangeIconsMenu, -1)
        Me.itsArrangeIconsMenu.Index = 2
        Me.itsArrangeIconsMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itsArrangeByNameMenu, Me.itsArrangeByTypeMenu, Me.itsArrangeBySizeMenu, Me.itsArrangeByDateMenu, Me.itsArrangeSeperatorMenu, Me.itsArrangeAutoArrangeMenu})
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
        'itsArrangeByTypeMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsArrangeByTypeMenu, -1)
        Me.itsArrangeByTypeMenu.Index = 1
        Me.itsArrangeByTypeMenu.OwnerDraw = True
        Me.itsArrangeByTypeMenu.Text = "by &Type"
        '
        'itsArrangeBySizeMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsArrangeBySizeMenu, -1)
        Me.itsArrangeBySizeMenu.Index = 2
        Me.itsArrangeBySizeMenu.OwnerDraw = True
        Me.itsArrangeBySizeMenu.Text = "by Siz&e"
        '
        'itsArrangeByDateMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsArrangeByDateMenu, -1)
        Me.itsArrangeByDateMenu.Index = 3
        Me.itsArrangeByDateMenu.OwnerDraw = True
        Me.itsArrangeByDateMenu.Text = "by &Date"
        '
        'itsArrangeSeperatorMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsArrangeSeperatorMenu, -1)
        Me.itsArrangeSeperatorMenu.Index = 4
        Me.itsArrangeSeperatorMenu.OwnerDraw = True
        Me.itsArrangeSeperatorMenu.Text = "-"
        '
        'itsArrangeAutoArrangeMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsArrangeAutoArrangeMenu, -1)
        Me.itsArrangeAutoArrangeMenu.Index = 5
        Me.itsArrangeAutoArrangeMenu.OwnerDraw = True
        Me.itsArrangeAutoArrangeMenu.Text = "&Auto Arrange"
        '
        'itsLineUpIconsMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsLineUpIconsMenu, -1)
        Me.itsLineUpIconsMenu.Index = 3
        Me.itsLineUpIconsMenu.OwnerDraw = True
        Me.itsLineUpIconsMenu.Text = "&Line Up Icons"
        '
        'itsRefreshMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsRefreshMenu, -1)
        Me.itsRefreshMenu.Index = 4
        Me.itsRefreshMenu.OwnerDraw = True
        Me.itsRefreshMenu.Text = "R&efresh"
        '
        'itsOpenMenu
        '
        Me.itsMenuImageProvider.SetImageIndex(Me.itsOpenMenu, -1)
        Me.itsOpenMenu.Index = 0
        Me.itsOpenMenu.OwnerDraw = True
        Me.itsOpenMenu.Text = "&Open"
        '
        'itsViewContextMenu
        '
        Me.itsViewContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itsViewMenu, Me.itsSeperator1Menu, Me.itsArrangeIconsMenu, Me.itsLineUpIconsMenu, Me.itsRefreshMenu})
        '
        'itsItemContextMenu
        '
        Me.itsItemContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.itsOpenMenu})
        '
        'APModelResultsListView
        '
        Me.AllowDrop = True
        Me.ContextMenu = Me.itsViewContextMenu
        Me.HideSelection = False
        Me.LabelWrap = False
        Me.itsListViewColumnSortProvider.SetAllowSortingByColumn(Me, True)
        Me.itsListViewColumnSortProvider.SetDefaultComparer(Me, New Dalrinor.ZalvaNexAP.UI.APModelResultsListView.DefaultColumnComparer())
        Me.itsListViewColumnSortProvider.GetComparerCollection(Me).Item(1) = New Dalrinor.ZalvaNexAP.UI.APModelResultsListView.FileSizeComparer()
        Me.itsListViewColumnSortProvider.GetComparerCollection(Me).Item(3) = New Dalrinor.ZalvaNexAP.UI.APModelResultsListView.DateTimeComparer()
    End Sub

#End Region

#Region " Component Definitions "
    Private WithEvents itsMenuImageProvider As MenuImageProvider
    Private WithEvents itsViewContextMenu As System.Windows.Forms.ContextMenu
    Private WithEvents itsItemContextMenu As System.Windows.Forms.ContextMenu
    Private WithEvents itsViewMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsViewLargeIconsMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsViewSmallIconsMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsViewListMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsViewDetailsMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsSeperator1Menu As System.Windows.Forms.MenuItem
    Private WithEvents itsArrangeIconsMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsArrangeByNameMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsArrangeByTypeMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsArrangeBySizeMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsArrangeByDateMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsArrangeSeperatorMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsArrangeAutoArrangeMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsLineUpIconsMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsRefreshMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsOpenMenu As System.Windows.Forms.MenuItem
    Private WithEvents itsListViewColumnSortProvider As ListViewColumnSortProvider
#End Region

End Class
