' Declares the controls and private state of a Windows Forms window for a Gantt view: menus, a
' toolbar, scroll bars, a track bar, a splitter, a status bar and context menus, plus fields for
' dates, scaling values, cached bitmaps, lists of visible items, change flags and modifier-key
' states. Dispose releases the designer's component container and unsubscribes the form from a
' shared color scheme event, then hands off to the base Form.
Imports Dalrinor.ZalvaNexAP.UI
Imports ZalvaNexAP.Applications.Gantt

Partial Public Class APGanttView
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed cleanup runs only on an explicit Dispose; from a finalizer (disposing False)
        ' only the base call runs.
        If disposing Then
            ' components can be Nothing if no designer component was added to the container.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            ' Remove event subscription. Failing to do so may lead to memory leaks.
            RemoveHandler ZalvaNexAP.Applications.Gantt.ColorScheme.OnColorSchemeIndexChanged, AddressOf OnColorSchemeIndexChanged_Handler
        End If
        ' The base call comes last so the form's own cleanup finishes before Form tears down its
        ' window handle and child controls.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents HScrollGantt As System.Windows.Forms.HScrollBar
    Friend WithEvents HScrollEntity As System.Windows.Forms.HScrollBar
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents picGanttContainer As System.Windows.Forms.Panel
    Friend WithEvents statusGanttView As System.Windows.Forms.StatusBar
    Friend WithEvents mnuGanttView As System.Windows.Forms.MainMenu
    Friend WithEvents cmdPrint As System.Windows.Forms.ToolBarButton
    Friend WithEvents imgGanttView As System.Windows.Forms.ImageList
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents VScrollGantt As System.Windows.Forms.VScrollBar
    Friend WithEvents tbGanttMain As System.Windows.Forms.ToolBar
    Friend WithEvents picEntityMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents picGanttMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuImageProvider As Dalrinor.ZalvaNexAP.UI.MenuImageProvider
    Friend WithEvents entMnuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents entMnuReorder As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrint As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLegend As System.Windows.Forms.MenuItem
    Friend WithEvents cmdGrid As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdSize As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdLegend As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuGridLin As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScale As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDetails As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLeft As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRight As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBoth As System.Windows.Forms.MenuItem
    Friend WithEvents printDialog As System.Windows.Forms.PrintDialog
#End Region


#Region " Variables "

  ''' <summary>
  ''' A Date field left unassigned holds Date.MinValue, not Nothing, so any check for "not set" must
  ''' compare against that value.
  ''' </summary>
  Dim myGanttSimStart As Date
  Dim myGanttSimEnd As Date
  Dim myGanttStart As Date
  Dim myGanttEnd As Date
  Dim myDrawWidth As Double
  Dim myGanttWidth As Double
  Dim mySecondsPerPixel As Double
  Dim myGanttStartPoint As Point
  Dim myDblClickIgnoreUpFlag As Boolean
  Dim myEntityStartPoint As PointF
  Dim myEntityStartPointRecf As RectangleF
  Dim myEntityLists As APGanttViewEntityList

  ''' <summary>
  ''' Dim at class level declares Private fields, so these are reachable only inside this partial
  ''' class.
  ''' </summary>
  Dim myLockLinePosition As Single
  Dim myTrackPrevValue As Integer
  Dim myTrackBarTick As Double
  ''' <summary>
  ''' The ArrayList fields are untyped and start as Nothing, so each must be created before items
  ''' are added or read, and callers must cast elements.
  ''' </summary>
  Dim myVisibleRectangles As ArrayList
  Dim myVisibleStartMarkers As ArrayList
  Dim myVisibleDueMarkers As ArrayList
  Dim mySelectedGanttNodes As ArrayList
  Dim myVisibleGridLines As ArrayList

  ''' <summary>
  ''' These Boolean flags start as False when the form is constructed.
  ''' </summary>
  Dim myGanttViewChangedFlag As Boolean
  Dim myGanttColorChangedFlag As Boolean
  Dim myEntityViewChangedFlag As Boolean
  Dim myEntityColorChangedFlag As Boolean
  Dim myGanttGridChangedFlag As Boolean
  Dim myScrollSeconds As Double
  Dim myMaxStringWidth As Double
  Dim myEntityDrawIndex As Integer
  Dim myDisplayCount As Integer
  Dim myEntityNameOffset As Integer
  ''' <summary>
  ''' The Hashtable starts as Nothing and accepts keys and values of any type, and lookups for a
  ''' missing key return Nothing rather than throwing.
  ''' </summary>
  Dim myEntityNameRectangles As Hashtable

  ''' <summary>
  ''' The Bitmap fields hold GDI+ resources; Dispose as shown does not release them.
  ''' </summary>
  Dim myGanttImage As Bitmap
  Dim myEntityImage As Bitmap
  Dim myColorScheme As APColorScheme
  Dim myGanttEnvironment As APGanttEnvironment
  Dim myColorLegend As APColorLegend
  Dim myDetailsForm As APDetailsForm


  Dim myUpdateRequiredForDateChangeFlag As Boolean
  ''' <summary>
  ''' The three modifier-key flags start False and keep their last assigned value until they are set
  ''' again.
  ''' </summary>
  Dim myControlKey As Boolean
  Dim myAltKey As Boolean
  Dim myShiftKey As Boolean

  Dim mySelRect As Rectangle
  ''' <summary>
  ''' The array is declared without bounds, so it is Nothing until it is assigned or given a size
  ''' with ReDim.
  ''' </summary>
  Dim myDynamicLine() As Point
  Dim myCurrentMode As String
  Dim myInitializedFlag As Boolean
  ''' <summary>
  ''' Untyped list; its element type is set by whatever code adds to it.
  ''' </summary>
  Dim myGCList As ArrayList

  Dim myLegendImage As Bitmap
  Dim myStartImage As Bitmap
  Dim myDueImage As Bitmap


  ''' <summary>
  ''' These two fields default to False and Date.MinValue until they are assigned.
  ''' </summary>
  Dim myPrintGantt As Boolean
  Dim myPrintDateTime As Date

  ''' <summary>
  ''' Holds a reference to an APGanttMain instance, which is Nothing until assigned.
  ''' </summary>
  Dim myMainForm As APGanttMain

  Dim dbgCount As Integer

  ''' <summary>
  ''' The four Date fields are paired start and end marks. TotalBuild is a Double and starts at
  ''' zero.
  ''' </summary>
  Dim StartDraw As Date
  Dim EndDraw As Date
  Dim StartBuild As Date
  Dim EndBuild As Date
  Dim TotalBuild As Double

#End Region

End Class
