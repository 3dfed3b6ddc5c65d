' Adds designer properties to toolbars and their buttons so that clicking a button runs a chosen
' menu item's click. itsButtonMappings maps each button to its menu item, and itsToolBars lists
' the toolbars whose ButtonClick event this component handles. Mapping a button for the first time
' also registers its parent toolbar. A click on a watched toolbar looks up the button and calls
' PerformClick on its menu item, if there is one. Dispose detaches the handler from every watched
' toolbar.
Option Strict On
Option Explicit On 

Namespace Dalrinor.ZalvaNexAP.UI

''' <remarks>
''' Make the ToolBar buttons indirect the MenuItems.
''' </remarks>
< _
System.ComponentModel.ProvideProperty("MenuFunction", GetType(System.Windows.Forms.ToolBarButton)), _
System.ComponentModel.ProvideProperty("ExtendToolBar", GetType(System.Windows.Forms.ToolBar)) _
> _
Public Class ToolBarFunctionProvider
    Inherits System.ComponentModel.Component
    Implements System.ComponentModel.IExtenderProvider

#Region " Standard Designer Code "

    'Required by the Windows.Forms Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()
    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If (components IsNot Nothing) Then
                components.Dispose()
            End If

            ' Detaching here stops watched toolbars from calling into this component after it is
            ' disposed.
            For Each t As ToolBar In itsToolBars
                Watch(t, False)
            Next
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region " Data Members "

    Private itsToolBars As ArrayList = New ArrayList()
    Private itsButtonMappings As Hashtable = New Hashtable()

#End Region

#Region " Properties "

    <System.ComponentModel.Description("The menu item that should be invoked by this button.")> _
    Public Function GetMenuFunction(ByVal button As System.Windows.Forms.ToolBarButton) As System.Windows.Forms.MenuItem
        ' An unmapped button yields Nothing from the Hashtable, and CType passes that through.
        Return CType(itsButtonMappings.Item(button), MenuItem)
    End Function

    Public Sub SetMenuFunction( _
                                ByVal button As System.Windows.Forms.ToolBarButton, _
                                ByVal menu As System.Windows.Forms.MenuItem _
                                )

        ' Registration happens only on a button's first mapping. If the button has no parent
        ' toolbar at that moment, later calls for the same button will not register the toolbar
        ' either, and it stays unwatched until ExtendToolBar is set.
        If Not itsButtonMappings.ContainsKey(button) Then
            Dim tBar As ToolBar = button.Parent
            If Not IsNothing(tBar) Then
                SetExtendToolBar(tBar, True)
            End If
        End If

        ' Passing Nothing keeps the key with a Nothing value, so clicks on that button then do
        ' nothing.
        itsButtonMappings.Item(button) = menu

    End Sub

    <System.ComponentModel.Description("Whether or not this toolbar should be extended.")> _
    Public Function GetExtendToolBar(ByVal tBar As System.Windows.Forms.ToolBar) As Boolean
        Return itsToolBars.Contains(tBar)
    End Function

    Public Sub SetExtendToolBar(ByVal tBar As System.Windows.Forms.ToolBar, ByVal extend As Boolean)

        Dim isExtended As Boolean = GetExtendToolBar(tBar)

        ' Acts only when the state changes, so this path never attaches the handler twice to one
        ' toolbar, which would run the menu item twice per click.
        If isExtended <> extend Then
            If isExtended = True Then
                Me.Watch(tBar, False)
                itsToolBars.Remove(tBar)
            Else
                Me.Watch(tBar)
                itsToolBars.Add(tBar)
            End If
        End If

    End Sub

#End Region

#Region " IExtenderProvider Implementation "

    ''' <summary>
    ''' Matches the two ProvideProperty attributes: buttons get MenuFunction and toolbars get
    ''' ExtendToolBar.
    ''' </summary>
    Public Function CanExtend(ByVal extendee As Object) As Boolean Implements System.ComponentModel.IExtenderProvider.CanExtend
        Return (TypeOf extendee Is ToolBarButton) OrElse (TypeOf extendee Is ToolBar)
    End Function

#End Region

#Region " Helper Functions "

    Private Sub Watch( _
                       ByVal bar As ToolBar, _
                       Optional ByVal monitor As Boolean = True _
                       )
        If monitor Then
            AddHandler bar.ButtonClick, AddressOf OnToolBarButtonClick
        Else
            RemoveHandler bar.ButtonClick, AddressOf OnToolBarButtonClick
        End If
    End Sub

    ''' <summary>
    ''' Every button on a watched toolbar arrives here. Buttons without a menu item are ignored.
    ''' </summary>
    Private Sub OnToolBarButtonClick(ByVal sender As Object, ByVal e As ToolBarButtonClickEventArgs)
        Dim menu As MenuItem = GetMenuFunction(e.Button)
        If Not IsNothing(menu) Then
            menu.PerformClick()
        End If
    End Sub


#End Region

End Class
End Namespace
