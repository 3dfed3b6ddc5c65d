' Adds an MDI window list to chosen menu items of one parent form. Designers mark menus through
' the MdiList extender property, and the parent form's Load event fills each marked menu with
' arrange commands, nine numbered child slots and a Windows dialog entry. A list of open children,
' ordered most recently activated first, is kept up to date from the parent's MdiChildActivate and
' each child's Closed event. Every change to that list raises ListChanged, and OnMdiListChanged
' then rewrites the slot texts and enables the arrange commands. MDIListForm must be set before
' the form loads, because the menu items are only built on Load.
Imports System.ComponentModel

Namespace Dalrinor.ZalvaNexAP.UI
    ''' <summary>
    ''' A provider that add MDI List functionality to existing menus.
    ''' </summary>
    ''' <remarks></remarks>
    <ProvideProperty("MdiList", GetType(MenuItem))> _
    Public Class MenuListProvider
        Inherits Component
        Implements IExtenderProvider


#Region " Component Designer generated code "
        ''' <summary>
        ''' Owns itsImageList, so disposing it in Dispose also releases the menu images.
        ''' </summary>
        Private components As System.ComponentModel.IContainer

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <param name="Container"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal Container As System.ComponentModel.IContainer)
            ' Runs the parameterless constructor first, so the image list and provider are wired
            ' before the container takes ownership.
            MyClass.New()
            Container.Add(Me)
        End Sub

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New()
            'This call is required by the Windows.Forms Component Designer.
            InitializeComponent()
            ' Links the image provider to the image list, so the indices 0 to 2 given to
            ' SetImageIndex in SetupMdiListMenu select the cascade and tile bitmaps.
            Me.itsMenuImageProvider.ImageList = Me.itsImageList
        End Sub

        ''' <summary>
        ''' Releases the resources used by the MenuListProvider.
        ''' </summary>
        ''' <param name="disposing">
        '''     <para>
        '''         True releases both managed and unmanaged resources; False releases only unmanaged
        '''         resources.
        '''     </para>
        ''' </param>
        ''' <remarks></remarks>
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If

                ' Watch returns at once when no form was ever assigned.
                Me.Watch(Me.itsForm, False)
                Me.itsMDIListItems.Clear()

                ' Unhooks every tracked child before the list is cleared, so closed providers are
                ' not kept alive by child form events.
                For Each form As Form In Me.itsChildWindows
                    WatchChild(form, False)
                Next form
                Me.itsChildWindows.Clear()
            End If
            ' Called for both disposing values, so the base component always runs its own cleanup.
            MyBase.Dispose(disposing)
        End Sub

        Friend WithEvents itsImageList As System.Windows.Forms.ImageList
        '
        ' Required for Windows.Forms Class Composition Designer support
        '
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container
            Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MenuListProvider))
            Me.itsImageList = New System.Windows.Forms.ImageList(Me.components)
            '
            'itsImageList
            '
            Me.itsImageList.ImageSize = New System.Drawing.Size(16, 16)
            Me.itsImageList.ImageStream = CType(resources.GetObject("itsImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
            Me.itsImageList.TransparentColor = System.Drawing.Color.Transparent

        End Sub
#End Region

        Private itsForm As Form
        ''' <summary>
        ''' Defaults to True, so the Windows dialog shows details unless turned off.
        ''' </summary>
        Private itsUseDetailsInWindowsDlgFlag As Boolean = True
        Private itsMenuImageProvider As New MenuImageProvider
        ''' <summary>
        ''' Holds the menus marked through SetMdiList; SetMdiList never adds the same menu twice.
        ''' </summary>
        Private itsMDIListItems As New ArrayList

        ''' <summary>
        ''' Open MDI children, most recently activated at index 0; index i is shown by numbered slot
        ''' "&amp;(i+1)", so only the first nine children get a slot.
        ''' </summary>
        Private WithEvents itsChildWindows As New Dalrinor.ZalvaNexAP.Collections.BindingList

        ''' <summary>
        ''' These texts are both the labels created in SetupMdiListMenu and the keys
        ''' OnMdiListChanged matches to tell arrange commands from numbered slots, so a change here
        ''' affects both places.
        ''' </summary>
        Public Shared ReadOnly CASCADE As String = "&Cascade"
        Public Shared ReadOnly TILE_HORIZONTALLY As String = "Tile &Horizontally"
        Public Shared ReadOnly TILE_VERTICALLY As String = "&Tile Vertically"
        Public Shared ReadOnly WINDOWS As String = "&Windows..."

        ''' <summary>
        ''' Defines indicies for menu bitmaps.
        ''' </summary>
        ''' <remarks></remarks>
        Private Enum WindowIcons
            ''' <summary>
            ''' Values line up with the literal image indices 0, 1 and 2 passed to SetImageIndex for
            ''' the three arrange commands.
            ''' </summary>
            Cascade = 0
            TileHorizontal
            TileVertical
        End Enum

        Public Property MDIListForm() As Form
            Get
                Return Me.itsForm
            End Get
            Set(ByVal value As Form)
                ' Unhooks the previous form first, so replacing the form never leaves two forms
                ' feeding this provider or doubles the handlers on one form.
                Me.Watch(Me.itsForm, False)
                Me.itsForm = value
                Me.Watch(Me.itsForm, True)
            End Set
        End Property

        Public Property UseDetailsInMdiChildDialog() As Boolean
            Get
                Return Me.itsUseDetailsInWindowsDlgFlag

            End Get
            Set(ByVal value As Boolean)
                Me.itsUseDetailsInWindowsDlgFlag = value
            End Set
        End Property

        <Description("Indicates whether the menu item should be populated with MDI standard menu items.")> _
        Public Function GetMdiList(ByVal menu As MenuItem) As Boolean
            Return itsMDIListItems.Contains(menu)
        End Function

        Public Sub SetMdiList(ByVal menu As MenuItem, ByVal value As Boolean)
            Dim haveMdiList As Boolean = itsMDIListItems.Contains(menu)


            ' Acts only when the requested state differs, so setting True twice does not add the
            ' menu twice.
            If haveMdiList <> value Then
                If Not haveMdiList Then
                    itsMDIListItems.Add(menu)
                Else
                    itsMDIListItems.Remove(menu)
                End If
            End If

        End Sub

        ''' <summary>
        ''' Only MenuItem components get the MdiList property in the designer.
        ''' </summary>
        Public Function CanExtend(ByVal extendee As Object) As Boolean Implements System.ComponentModel.IExtenderProvider.CanExtend
            Return TypeOf extendee Is MenuItem
        End Function

#Region "MDI Child Form Event Management"

        ''' <summary>
        ''' With monitor False the same four handlers are removed, so every call that adds handlers
        ''' needs a matching call that removes them.
        ''' </summary>
        Private Sub Watch(ByVal frm As Form, ByVal monitor As Boolean)

            If frm Is Nothing Then
                Return
            End If

            If monitor Then
                AddHandler frm.MdiChildActivate, AddressOf OnFormMdiChildActivate
                AddHandler frm.Load, AddressOf OnFormLoad
                AddHandler frm.Closing, AddressOf OnFormClosing
                AddHandler frm.Closed, AddressOf OnFormClosed
            Else
                RemoveHandler frm.MdiChildActivate, AddressOf OnFormMdiChildActivate
                RemoveHandler frm.Load, AddressOf OnFormLoad
                RemoveHandler frm.Closing, AddressOf OnFormClosing
                RemoveHandler frm.Closed, AddressOf OnFormClosed
            End If
        End Sub

        Private Sub WatchChild(ByVal frm As Form, ByVal monitor As Boolean)
            If frm Is Nothing Then
                Return
            End If

            If monitor Then
                AddHandler frm.Closing, AddressOf OnChildFormClosing
                AddHandler frm.Closed, AddressOf OnChildFormClosed
                AddHandler frm.TextChanged, AddressOf OnChildFormTextChanged
            Else
                RemoveHandler frm.Closing, AddressOf OnChildFormClosing
                RemoveHandler frm.Closed, AddressOf OnChildFormClosed
                RemoveHandler frm.TextChanged, AddressOf OnChildFormTextChanged

            End If
        End Sub

#Region "MDI Form Events"
        Private Sub OnFormMdiChildActivate(ByVal sender As Object, ByVal e As EventArgs)
            Dim frm As Form = CType(sender, Form)
            ' ActiveMdiChild can be Nothing, for example after the last child has closed.
            Dim active As Form = frm.ActiveMdiChild

            If Not IsNothing(active) Then
                If Me.itsChildWindows.Contains(active) Then
                    ' Moves a known child to the front only when it is not already there, which
                    ' avoids a needless ListChanged and menu rewrite.
                    If Me.itsChildWindows(0) IsNot active Then
                        Me.itsChildWindows.MoveTo(0, active)
                    End If

                Else
                    ' A child seen for the first time goes to the front and gets its Closed
                    ' handler, which later removes it from the list.
                    itsChildWindows.Insert(0, active)
                    WatchChild(active, True)
                End If
            End If
        End Sub

        Private Sub OnFormLoad(ByVal sender As Object, ByVal e As EventArgs)
            Dim items As MenuItem

            ' Builds the items into every marked menu when the parent loads; menus marked after
            ' Load get no items.
            For Each items In Me.itsMDIListItems
                SetupMdiListMenu(items)
            Next items
        End Sub

        Private Sub OnFormClosing(ByVal sender As Object, ByVal e As CancelEventArgs)
            Dim frm As Form = CType(sender, Form)

            ' All MDI Children have already been closed.
            If frm.MdiChildren.Length = 0 Then
                ' Once no MDI children remain, clears any earlier cancel so the parent is allowed
                ' to close.
                e.Cancel = False
            End If
        End Sub

        Private Sub OnFormClosed(ByVal sender As Object, ByVal e As EventArgs)
            Dim frm As Form = CType(sender, Form)

            ' The parent stops feeding events once closed, though itsForm still refers to it.
            Watch(frm, False)
        End Sub
#End Region

#Region "MDI Child Form Events"
        ''' <summary>
        ''' A cancel set by the child's own Closing handlers, or carried over from another child
        ''' while the parent closes, stands.
        ''' </summary>
        Private Sub OnChildFormClosing(ByVal sender As Object, ByVal e As CancelEventArgs)
        End Sub

        Private Sub OnChildFormClosed(ByVal sender As Object, ByVal e As EventArgs)
            Dim frm As Form = CType(sender, Form)

            ' Only children added through MdiChildActivate carry this handler, but the check keeps
            ' removal and unhooking to tracked forms.
            If Me.itsChildWindows.Contains(frm) Then
                Me.itsChildWindows.Remove(frm)
                WatchChild(frm, False)
            End If

        End Sub

        Private Sub OnChildFormTextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim frm As Form = CType(sender, Form)
            Dim menu As MenuItem = Nothing

            If Not IsNothing(menu) Then
                menu.Text = menu.Text.Substring(0, 3) + frm.Text
            End If

        End Sub
#End Region

#Region "New Menu Item Event Management"
        Private Sub OnCascadeClick(ByVal sender As Object, ByVal e As EventArgs)
            ' Every arrange command lays out the children of the form set through MDIListForm, not
            ' the form that owns the clicked menu.
            Me.itsForm.LayoutMdi(MdiLayout.Cascade)
            'Fix scroll bar bug
            wiggleActiveMDIChildToForceScrollBars(Me.itsForm)
        End Sub

        Private Sub OnTileHorizontallyClick(ByVal sender As Object, ByVal e As EventArgs)
            Me.itsForm.LayoutMdi(MdiLayout.TileHorizontal)
            'Fix scroll bar bug
            wiggleActiveMDIChildToForceScrollBars(Me.itsForm)
        End Sub

        Private Sub OnTileVerticallyClick(ByVal sender As Object, ByVal e As EventArgs)
            Me.itsForm.LayoutMdi(MdiLayout.TileVertical)
            'Fix scroll bar bug
            wiggleActiveMDIChildToForceScrollBars(Me.itsForm)

        End Sub

        Private Sub OnWindowsClick(ByVal sender As Object, ByVal e As EventArgs)
            ' The dialog is modal, so it can be disposed as soon as ShowDialog returns.
            Dim dlg As New MdiChildrenDialog

            dlg.Form = Me.itsForm
            dlg.ShowDetails = Me.itsUseDetailsInWindowsDlgFlag
            dlg.ShowDialog()
            dlg.Dispose()
        End Sub

        Private Sub OnChildWindowActivate(ByVal sender As Object, ByVal e As EventArgs)
            Dim item As MenuItem = CType(sender, MenuItem)
            Dim index As Integer

            ' Empty slots read "&n " with length 3; a filled slot such as "&2 Report" gives "2",
            ' so index 1 activates the second most recent child.
            If item.Text.Length > 3 Then
                index = CType(item.Text.Substring(1, 1), Integer) - 1
                CType(Me.itsChildWindows(index), Form).Activate()
            End If

        End Sub
#End Region

#End Region

#Region "MDI List Code"
        Private Sub OnMdiListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs) Handles itsChildWindows.ListChanged
            ' Reads the count from the sender, which is the child list raising ListChanged.
            Dim childWindows As IBindingList = CType(sender, IBindingList)
            Dim count As Integer = childWindows.Count
            ' Arrange commands are enabled only while at least one child is open.
            Dim enable As Boolean = count > 0
            Dim form As Form


            For Each list As MenuItem In itsMDIListItems
                For Each item As MenuItem In list.MenuItems
                    Select Case item.Text
                        Case CASCADE, TILE_VERTICALLY, TILE_HORIZONTALLY
                            item.Enabled = enable

                        Case Else
                            ' Numbered slots start with "&" and a digit; "&Windows..." also starts
                            ' with "&" but fails the IsNumeric test and keeps its text.
                            If item.Text.Length >= 3 AndAlso item.Text.StartsWith("&") Then
                                Dim text As String = String.Empty
                                Dim [short] As String = item.Text.Substring(1, 1)
                                Dim windowIndex As Integer

                                If IsNumeric([short]) Then
                                    windowIndex = CType([short], Integer)
                                    ' Example with children [B, A]: slots 1 and 2 become "&1 B"
                                    ' and "&2 A", while slots 3 to 9 are hidden and reset to "&3 "
                                    ' and so on.
                                    item.Visible = windowIndex <= count

                                    If windowIndex <= count Then
                                        form = CType(childWindows.Item(windowIndex - 1), Form)
                                        text = form.Text
                                    End If
                                    ' Rebuilding from the slot number, not editing the old text,
                                    ' keeps the "&n " prefix that OnChildWindowActivate parses.
                                    item.Text = String.Format("&{0} {1}", windowIndex, text)
                                End If
                            End If
                    End Select
                Next item
            Next list

        End Sub

        ''' <summary>
        ''' Setup the MDI list menu items
        ''' </summary>
        ''' <param name="menu">The menu item to populate with the mdi list.</param>
        ''' <remarks></remarks>
        Private Sub SetupMdiListMenu(ByVal menu As MenuItem)
            ' MergeOrder values 6 to 20 put these items after any existing entries, in a fixed
            ' order, when MDI menus merge.
            Dim item As MenuItem
            ' Add a separator item to the Windows menu
            If menu.MenuItems.Count > 0 Then
                ' The leading separator is added only when the menu already has entries, so an
                ' empty menu does not start with a separator.
                item = menu.MenuItems.Add("-")
                item.MergeOrder = 6
                item.MergeType = MenuMerge.MergeItems
                itsMenuImageProvider.SetImageIndex(item, -1)
            End If

            ' Add an item to cascade the MDI child forms
            item = menu.MenuItems.Add(MenuListProvider.CASCADE)
            ' The arrange commands start disabled until OnMdiListChanged sees a child.
            item.Enabled = False
            item.MergeOrder = 7
            item.MergeType = MenuMerge.MergeItems
            AddHandler item.Click, AddressOf OnCascadeClick
            itsMenuImageProvider.SetImageIndex(item, 0)

            ' Add an item to tile the MDI child forms horizontally
            item = menu.MenuItems.Add(MenuListProvider.TILE_HORIZONTALLY)
            item.Enabled = False
            item.MergeOrder = 8
            item.MergeType = MenuMerge.MergeItems
            AddHandler item.Click, AddressOf OnTileHorizontallyClick
            itsMenuImageProvider.SetImageIndex(item, 1)

            ' Add an item to tile the MDI child forms vertically
            item = menu.MenuItems.Add(MenuListProvider.TILE_VERTICALLY)
            item.Enabled = False
            item.MergeOrder = 9
            item.MergeType = MenuMerge.MergeItems
            AddHandler item.Click, AddressOf OnTileVerticallyClick
            itsMenuImageProvider.SetImageIndex(item, 2)

            ' Add a separator item to the Windows menu
            item = menu.MenuItems.Add("-")
            item.MergeOrder = 10
            item.MergeType = MenuMerge.MergeItems
            itsMenuImageProvider.SetImageIndex(item, -1)

            'We know that there won't be more than 9 children.
            For i As Integer = 1 To 9
                ' Each slot starts hidden with the three-character text "&i ", which
                ' OnMdiListChanged and OnChildWindowActivate both rely on.
                item = menu.MenuItems.Add("&" & i & " ")
                ' Slot 1 is checked because it always shows the front of the list, the most
                ' recently activated child.
                item.Checked = i = 1
                item.MergeOrder = 10 + i
                item.MergeType = MenuMerge.MergeItems
                item.Visible = False
                AddHandler item.Click, AddressOf OnChildWindowActivate
                itsMenuImageProvider.SetImageIndex(item, -1)
            Next i

            item = menu.MenuItems.Add(MenuListProvider.WINDOWS)
            item.MergeOrder = 20
            item.MergeType = MenuMerge.MergeItems
            AddHandler item.Click, AddressOf OnWindowsClick
            itsMenuImageProvider.SetImageIndex(item, -1)

        End Sub


        ''' <summary>
        ''' Moves the active child one pixel right and back after a layout change, so the parent
        ''' updates its scroll bars.
        ''' </summary>
        Public Sub wiggleActiveMDIChildToForceScrollBars(ByVal f As Form)
            ' Any exception raised while moving the child is ignored, so the layout command still
            ' completes.
            Try
                If Not IsNothing(f.ActiveMdiChild) Then

                    Dim form As Form = f.ActiveMdiChild

                    'Wiggle the form: Move the form 1 PX and then move it back
                    'This forces the MDI main form to give name a scroll bar early, instead of
                    'the last moment.
                    Dim p As Point = New Point(form.Location.X + 1, form.Location.Y)
                    form.Location = p
                    p = New Point(p.X - 1, p.Y)
                    form.Location = p

                    form = Nothing
                End If
            Catch ex As Exception
            End Try
        End Sub
#End Region

    End Class
End Namespace
