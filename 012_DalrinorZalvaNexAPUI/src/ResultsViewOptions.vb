' These classes hold layout settings for the results view and the graph editor. Import copies the
' current layout out of a live editor, and Export pushes stored values back into it. Each graph
' list's settings live in a nested GraphListOptions, one for the editable list and one for the
' read-only list. The outer class's view properties just pass through to these nested objects. The
' XmlIgnore attributes mark the pass-through properties, so with XML serialization each view value
' appears once, inside its list options.
Imports Dalrinor.ZalvaNexAP.Collections
Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.Graphs
Imports Dalrinor.ZalvaNexAP.Graphs.IO
Imports Dalrinor.ZalvaNexAP.Graphs.UI

''' <summary>
''' Stores view mode, path and run pane width with defaults; no method here applies them to a
''' control.
''' </summary>
Public Class ResultsViewOptions
#Region " Constructors "
#End Region '/////////////////////////////////////////////////////////////////////////////////////

#Region " Private Members "
  ''' <summary>
  ''' The defaults are a details view, an empty path and a 170-pixel run pane, used until a setter
  ''' changes them.
  ''' </summary>
  Private itsView As View = View.Details
  Private itsViewPath As String = String.Empty
  Private itsRunViewWidth As Integer = 170
#End Region '////////////////////////////////////////////////////////////////////////////////////

#Region " Properties "
  Public Property View As View
    Get
Return itsView
    End Get
    Set ( ByVal Value As View )
      itsView = Value
    End Set
  End Property

  Public Property ViewPath As String
    Get
Return itsViewPath
    End Get
    Set ( ByVal Value As String )
      itsViewPath = Value
    End Set
  End Property

  Public Property RunViewWidth As Integer
    Get
      Return itsRunViewWidth
    End Get
    Set ( ByVal Value As Integer )
      itsRunViewWidth = Value
    End Set
  End Property
#End Region '////////////////////////////////////////////////////////////////////////////////////

#Region " Methods "
#End Region '/////////////////////////////////////////////////////////////////////////////////////

End Class

''' <summary>
''' Layout settings for the graph editor: pane sizes plus separate list settings for the editable
''' and read-only graph lists.
''' </summary>
Public Class GraphEditorViewOptions
#Region " Constructors "
  ''' <summary>
  ''' Until saved settings are read, the editor keeps the layout its designer gives it.
  ''' </summary>
  Public Sub New()
    itsViewWidth = 160
    itsReadOnlyViewHeight = 240
    itsDetailsViewHeight = 176
    itsSize = New Size(592, 453)
    itsGraphListOptions = New GraphListOptions
    itsReadOnlyGraphListOptions = New GraphListOptions
  End Sub
#End Region '/////////////////////////////////////////////////////////////////////////////////////

#Region " Private Members "
  Private itsViewWidth As Integer
  Private itsReadOnlyViewHeight As Integer
  Private itsDetailsViewHeight As Integer
  Private itsSize As Size
  Private itsGraphListOptions As GraphListOptions
  Private itsReadOnlyGraphListOptions As GraphListOptions
#End Region '////////////////////////////////////////////////////////////////////////////////////

#Region " Properties "
  ''' <summary>
  ''' Passes through to the editable list's options, so it needs ListOptions to be non-null. It is
  ''' excluded from XML output because the same value is saved inside ListOptions.
  ''' </summary>
  <Xml.Serialization.XmlIgnore()> _
  Public Property View As View
    Get
Return itsGraphListOptions.View
    End Get
    Set ( ByVal Value As View )
      itsGraphListOptions.View = Value
    End Set
  End Property
  <Xml.Serialization.XmlIgnore()> _
  Public Property ReadOnlyView As View
    Get
Return itsReadOnlyGraphListOptions.View
    End Get
    Set ( ByVal Value As View )
      itsReadOnlyGraphListOptions.View = Value
    End Set
  End Property
  Public Property ViewWidth As Integer
    Get
      Return itsViewWidth
    End Get
    Set ( ByVal Value As Integer )
      itsViewWidth = Value
    End Set
  End Property
  Public Property ReadOnlyViewHeight As Integer
    Get
      Return itsReadOnlyViewHeight
    End Get
    Set ( ByVal Value As Integer )
      itsReadOnlyViewHeight = Value
    End Set
  End Property
  Public Property DetailsViewHeight As Integer
    Get
      Return itsDetailsViewHeight
    End Get
    Set ( ByVal Value As Integer )
      itsDetailsViewHeight = Value
    End Set
  End Property
  Public Property Size As Size
    Get
      Return itsSize
    End Get
    Set ( ByVal Value As Size )
      itsSize = Value
    End Set
  End Property
  ''' <summary>
  ''' Replacing this object also changes what View reads and writes, because View has no storage of
  ''' its own.
  ''' </summary>
  Public Property ListOptions As GraphListOptions
    Get
Return itsGraphListOptions
    End Get
    Set (ByVal value As GraphListOptions)
itsGraphListOptions = vaLUE
    End Set
  End Property
  Public Property ReadOnlyListOptions As GraphListOptions
    Get
Return itsReadOnlyGraphListOptions
    End Get
    Set (ByVal value As GraphListOptions)
itsReadOnlyGraphListOptions = vaLUE
    End Set
  End Property
#End Region '////////////////////////////////////////////////////////////////////////////////////

#Region " Methods "
  ''' <summary>
  ''' Sizes are applied before the list settings. The window size is applied only when asked, so by
  ''' default the editor keeps its current size.
  ''' </summary>
  Public Sub Export ( ByVal editor As APGraphEditor, Optional ByVal includeSize As Boolean = False )
    With editor
      .DetailsViewHeight = itsDetailsViewHeight
      .ReadOnlyViewHeight = itsReadOnlyViewHeight
      .ViewWidth = itsViewWidth
      If includeSize Then .Size = itsSize
    End With
    ' Each list gets its own settings, so the editable and read-only lists can use different view
    ' modes and column widths.
    itsGraphListOptions.Export(editor.GraphList)
    itsReadOnlyGraphListOptions.Export(editor.ReadOnlyGraphList)
  End Sub

  ''' <summary>
  ''' The mirror of Export. Without includeSize, the stored size keeps its earlier value, which
  ''' starts as 592 by 453.
  ''' </summary>
  Public Sub Import ( ByVal editor As APGraphEditor, Optional ByVal includeSize As Boolean = False )
    With editor
      itsDetailsViewHeight = .DetailsViewHeight
      itsReadOnlyViewHeight = .ReadOnlyViewHeight
      itsViewWidth = .ViewWidth
      If includeSize Then itsSize = .Size
    End With
    itsGraphListOptions.Import(editor.GraphList)
    itsReadOnlyGraphListOptions.Import(editor.ReadOnlyGraphList)
  End Sub
#End Region '/////////////////////////////////////////////////////////////////////////////////////
  ''' <summary>
  ''' Per-list settings, defaulting to small icons with a 110-pixel name column and a 200-pixel
  ''' description column.
  ''' </summary>
  Public Class GraphListOptions
#Region " Constructors "
#End Region '/////////////////////////////////////////////////////////////////////////////////////
#Region " Private Members "
    Dim itsView As View = View.SmallIcon
    Private itsNameColumnWidth As Integer = 110
    Private itsDescriptionColumnWidth As Integer = 200
#End Region '////////////////////////////////////////////////////////////////////////////////////
#Region " Properties "
    Public Property View As View
      Get
Return itsView
      End Get
      Set(ByVal value As View)
itsView = vaLUE
      End Set
    End Property
    Public Property NameColumnWidth As Integer
      Get
Return itsNameColumnWidth
      End Get
      Set ( ByVal value As Integer )
itsNameColumnWidth = vaLUE
      End Set
    End Property
    Public Property DescriptionColumnWidth As Integer
      Get
Return itsDescriptionColumnWidth
      End Get
      Set ( ByVal value As Integer )
itsDescriptionColumnWidth = vaLUE
      End Set
    End Property
#End Region '////////////////////////////////////////////////////////////////////////////////////
#Region " Methods "

    ''' <summary>
    ''' Writes all three settings to the list view; Import reads the same three back, so a round
    ''' trip keeps them unchanged.
    ''' </summary>
    Public Sub Export ( ByVal listview As APGraphListView )
      listview.View = itsView
      listview.NameWidth = itsNameColumnWidth
      listview.DescriptionWidth = itsDescriptionColumnWidth
    End Sub

    Public Sub Import ( ByVal listview As APGraphListView )
      itsView = listview.View
      itsNameColumnWidth = listview.NameWidth
      itsDescriptionColumnWidth = listview.DescriptionWidth
    End Sub
#End Region '/////////////////////////////////////////////////////////////////////////////////////


  End Class

End Class
