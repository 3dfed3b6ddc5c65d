' Declares part of the main form: the designer-created menus, toolbar, tab control, date pickers,
' find box, selection controls and image provider, declared WithEvents so Handles clauses in the
' rest of the class can bind to them, plus private state fields and three public events. Dispose
' releases the designer's component container and detaches this form from a color-scheme event
' reached through its type.
#Region " Imports "

Imports ZalvaNexAP.Applications.Gantt
Imports Dalrinor.ZalvaNexAp.UI
Imports System
Imports System.ComponentModel


#End Region


Partial Public Class APGanttMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' When disposing is True the call came from Dispose rather than a finalizer, so managed
    ''' members may still be touched; MyBase.Dispose runs in both cases and comes last, after this
    ''' class's own cleanup.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' The container is Nothing when the designer created no components that need it, so
            ' the check avoids a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If

            ' The event is reached through the type name, not an instance, so it outlives this
            ' form; leaving the handler attached would keep the disposed form reachable and let
            ' the handler still be invoked. This step is skipped on the finalizer path.
            RemoveHandler ZalvaNexAP.Applications.Gantt.ColorScheme.OnColorSchemeIndexChanged, AddressOf OnColorSchemeIndexChanged_Handler
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuGanttMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAPGantt As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents statusGanttMain As System.Windows.Forms.StatusBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboRuns As System.Windows.Forms.ComboBox
    Friend WithEvents tabGanttMain As System.Windows.Forms.TabControl
    Friend WithEvents btnFindNext As System.Windows.Forms.Button
    Friend WithEvents txtFind As System.Windows.Forms.TextBox
    Friend WithEvents cmdOpen As System.Windows.Forms.ToolBarButton
    Friend WithEvents imgGanttMain As System.Windows.Forms.ImageList
    Friend WithEvents cmdDraw As System.Windows.Forms.Button
    Friend WithEvents tbGanttMain As System.Windows.Forms.ToolBar
    Friend WithEvents dtpGanttEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpGanttStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents grpSelections As System.Windows.Forms.GroupBox
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstSelectedMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents lstSelMnuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImageProvider As Dalrinor.ZalvaNexAP.UI.MenuImageProvider
    Friend WithEvents cmdGrid As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdColor As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdSize As System.Windows.Forms.ToolBarButton
    Friend WithEvents grpGanttDates As System.Windows.Forms.GroupBox
    Friend WithEvents cmdAdd As System.Windows.Forms.Button

    Private m_ActiveGC As ZalvaNexAP.Applications.Gantt.APGanttContainer
    Private foundEndHeader As Boolean
    Private ReadFileThread As System.Threading.Thread
    Private mySplashScreen As Dalrinor.ZalvaNexAP.UI.SimGUISplash
    Private myColorSchemeEditor As APColorSchemeEditor


    Private MySimStart As Date
    Private MySimEnd As Date
#End Region

    ''' <summary>
    ''' Both color-scheme events use the same delegate type, so one subscriber method signature fits
    ''' either.
    ''' </summary>
    Public Event ColorSchemeChanged As ColorSchemeDelegate
    Public Event ColorSchemeClosed As ColorSchemeDelegate
    Public Event ModeHiLoChanged As ModeHiLoChangedDelegate

End Class 'APGanttMain
