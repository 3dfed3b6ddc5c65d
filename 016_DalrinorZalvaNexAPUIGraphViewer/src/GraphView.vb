' Hosts one chart in a form window that views and saves a graph file, acting as an IFileView for
' its host. Opening a file loads an APContinuousReportGraph, attaches it to itsChart, syncs the
' menu checks and takes a backup that Undo later restores; each save takes a new backup. The
' chart's change events keep the menu checks current. Its DirtyChanged event and the FileName
' setter keep the title as the file name, with a trailing asterisk while there are unsaved
' changes. Saves go through the GraphViewer queue when that form hosts the window, otherwise they
' run at once, and the file extension chooses the export format.
Option Strict On
Imports System.IO
Imports Dalrinor.ZalvaNexAP.Graphs
Imports Dalrinor.ZalvaNexAP.Graphs.UI

Public Class GraphView
	Inherits System.Windows.Forms.Form
	Implements IFileView

	''' <summary>
	''' Sync must follow InitializeComponent, since it reads itsChart and writes to the menu items
	''' the designer creates; it makes the checks start out matching the chart's defaults.
	''' </summary>
	Public Sub New()

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call
		Sync(Me.itsChart)

	End Sub

	''' <summary>
	''' Maps a file extension, dot included, to the export format that InternalSave uses; filled
	''' once by the shared constructor and only read afterwards.
	''' </summary>
	Private Shared itsExtensionToFileFormatMappings As New Hashtable
	Shared Sub New()
		itsExtensionToFileFormatMappings(".apg") = FileFormat.Graph
		itsExtensionToFileFormatMappings(".txt") = FileFormat.Text
		itsExtensionToFileFormatMappings(".bmp") = FileFormat.Bitmap
		itsExtensionToFileFormatMappings(".rep") = FileFormat.ContinuousReport
	End Sub

	''' <summary>
	''' Full path of the window's file, which File and Path split into name and folder. Set through
	''' FileName so that the title follows it.
	''' </summary>
	Private itsFileName As String

	Public Property Show3D() As Boolean
		Get
			Return Me.itsChart.Show3D
		End Get
		Set(ByVal Value As Boolean)
			Me.itsChart.Show3D = Value
		End Set
	End Property

	Public Property SeriesLegend() As Boolean
		Get
			Return Me.itsChart.SeriesLegend
		End Get
		Set(ByVal Value As Boolean)
			Me.itsChart.SeriesLegend = Value
		End Set
	End Property

	''' <summary>
	''' Besides setting the chart, this checks or clears the values-legend menu directly;
	''' OnLegendChanged sets the same check when the chart raises LegendChanged.
	''' </summary>
	Public Property Legend() As Boolean
		Get
			Return Me.itsChart.Legend
		End Get
		Set(ByVal Value As Boolean)
			Me.itsChart.Legend = Value
			Me.itsToolsValuesLegendMenu.Checked = Value
		End Set
	End Property

	Public Property ToolBar() As Boolean
		Get
			Return Me.itsChart.ToolBar
		End Get
		Set(ByVal Value As Boolean)
			Me.itsChart.ToolBar = Value
		End Set
	End Property

	Public Property Cluster() As Boolean
		Get
			Return Me.itsChart.Cluster
		End Get
		Set(ByVal Value As Boolean)
			Me.itsChart.Cluster = Value
		End Set
	End Property

	Public Property PointLabels() As Boolean
		Get
			Return Me.itsChart.PointLabels
		End Get
		Set(ByVal Value As Boolean)
			Me.itsChart.PointLabels = Value
		End Set
	End Property

	Public Property Smooth() As Boolean
		Get
			Return Me.itsChart.Smooth
		End Get
		Set(ByVal Value As Boolean)
			Me.itsChart.Smooth = Value
		End Set
	End Property

	Public ReadOnly Property File() As String Implements IFileView.File
		Get
			Return System.IO.Path.GetFileName(Me.itsFileName)
		End Get
	End Property

	Public ReadOnly Property Path() As String Implements IFileView.Path
		Get
			Return System.IO.Path.GetDirectoryName(Me.itsFileName)
		End Get
	End Property

	Public ReadOnly Property Dirty() As Boolean Implements IFileView.Dirty
		Get
			Return Me.itsChart.Dirty
		End Get
	End Property

	''' <summary>
	''' Assumes the chart holds an APContinuousReportGraph, as the one-argument Open attaches; CType
	''' throws InvalidCastException for any other graph type.
	''' </summary>
	Public ReadOnly Property Graph() As APContinuousReportGraph
		Get
			Return CType(Me.itsChart.Graph, APContinuousReportGraph)
		End Get
	End Property

	Private Property FileName() As String
		Get
			Return Me.itsFileName
		End Get
		Set(ByVal Value As String)
			Me.itsFileName = Value
			Me.UpdateTitle()
		End Set
	End Property

	''' <summary>
	''' Undo goes back to the state recorded by the last Backup call (on load, open or save) and
	''' does nothing when the graph reports no backup. The Finally resets the cursor even if Restore
	''' throws.
	''' </summary>
	Public Sub RestoreGraph()
		Try
			Cursor = Cursors.WaitCursor
			If Me.itsChart.Graph.HasBackup Then
				Me.itsChart.Restore()
			End If
		Catch Ex As Exception
		Finally
			Cursor = Cursors.Default
		End Try
	End Sub

	''' <summary>
	''' These three use the one-argument Export, which takes no file name, unlike the export to a
	''' file in InternalSave.
	''' </summary>
	Public Sub CopyBitmap()
		Me.itsChart.Export(FileFormat.Bitmap)
	End Sub

	Public Sub CopyMetafile()
		Me.itsChart.Export(FileFormat.Metafile)
	End Sub

	Public Sub CopyData()
		Me.itsChart.Export(FileFormat.Text)
	End Sub

	''' <summary>
	''' Copies every chart option onto its menu check so the menus agree with a newly attached
	''' graph; unlike OnShow3DChanged, it does not change whether Clustered is enabled.
	''' </summary>
	Private Sub Sync(ByVal chart As APChart)
		With chart
			Me.itsViewAntiAliasingMenu.Checked = .Smooth
			Me.itsViewClusteredMenu.Checked = .Cluster
			Me.itsViewPointLabelsMenu.Checked = .PointLabels
			Me.itsView3DMenu.Checked = .Show3D
			Me.itsToolsToolbarMenu.Checked = .ToolBar
			Me.itsToolsValuesLegendMenu.Checked = .Legend
			Me.itsToolsSeriesLegendMenu.Checked = .SeriesLegend
		End With
	End Sub

	''' <summary>
	''' For example, file run.apg with unsaved changes gives the title "run.apg*", and once Dirty
	''' clears it is "run.apg" again. Called from the FileName setter and on each DirtyChanged.
	''' </summary>
	Private Sub UpdateTitle()
		Dim Text As String = Me.File
		If Me.itsChart.Dirty Then
			Text &= "*"
		End If
		Me.Text = Text
	End Sub

	''' <summary>
	''' When a GraphViewer hosts the window, this hands InternalSave and its arguments to that
	''' form's QueueProcess with a progress message; otherwise it saves at once on this thread.
	''' </summary>
	Private Sub Save(ByVal fileName As String, ByVal saveAs As Boolean)
		If TypeOf Me.ParentForm Is GraphViewer Then
			CType(Me.ParentForm, GraphViewer).QueueProcess( _
			ResourceFactory.Format("Save.Progress", fileName), _
			New SaveFileHandler(AddressOf InternalSave), _
			New Object() {fileName, saveAs})
		Else
			Me.InternalSave(fileName, saveAs)
		End If
	End Sub

	Private Delegate Sub SaveFileHandler(ByVal fileName As String, ByVal saveAs As Boolean)
	''' <summary>
	''' The export format comes from the extension, so SaveAs to a .txt or .bmp name writes data or
	''' an image rather than a graph file.
	''' </summary>
	Private Sub InternalSave(ByVal fileName As String, ByVal saveAs As Boolean)
		Dim ext As String = System.IO.Path.GetExtension(fileName)
		Dim format As FileFormat = FindFileFormat(ext)

		Try
			GraphViewer.SetCursor(Me, Cursors.WaitCursor)

			Me.itsChart.Export(format, fileName)


			' Only a Graph-format save ties the window to the new name (on SaveAs) and clears
			' Dirty. Other formats leave the file, title and dirty state as they were, so closing
			' still prompts.
			If format = FileFormat.Graph Then
				If saveAs Then
					Me.FileName = fileName
				End If
				Me.itsChart.Dirty = False
			End If
			' Every successful export, of any format, becomes the new undo point for RestoreGraph.
			' A failure in the export skips this and goes to UnableToSaveFile.
			Me.itsChart.Graph.Backup()
		Catch Ex As Exception
			GraphViewer.UnableToSaveFile(Me, fileName, Ex)
		Finally
			GraphViewer.SetCursor(Me, Cursors.Default)
		End Try
	End Sub

	''' <summary>
	''' The graph as loaded becomes the first undo point, recorded before base OnLoad raises the
	''' Load event.
	''' </summary>
	Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
		Me.itsChart.Graph.Backup()
		MyBase.OnLoad(e)
	End Sub

	''' <summary>
	''' Yes saves to the window's own file, the one opened or last saved as a graph. Only Cancel
	''' keeps the window open, even if that save fails.
	''' </summary>
	Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
		' The base call comes first, so Closing handlers run before the save prompt; the prompt
		' appears only while the chart is dirty.
		MyBase.OnClosing(e)

		If Me.Dirty Then
			Select Case MessageBox.Show( _
			ResourceFactory.Format("Save.Prompt", Me.File), _
			ResourceFactory.GetString("Application.Title"), _
			MessageBoxButtons.YesNoCancel, _
			MessageBoxIcon.Question)

				Case DialogResult.Yes
					' Saved here and now: a save queued on the viewer would run after the window is gone.
					Me.InternalSave(Me.FileName, False)

				Case DialogResult.No

				Case DialogResult.Cancel
					e.Cancel = True

			End Select
		End If
	End Sub

	Public Sub Print() Implements IFileView.Print
		Me.itsChart.Print()
	End Sub

	Public Sub PrintDialog() Implements IFileView.PrintDialog
		Me.itsChart.PrintDialog()
	End Sub

	Public Sub PrintPreview() Implements IFileView.PrintPreview
		Me.itsChart.PrintPreview()
	End Sub

	Public Sub PageSetup() Implements IFileView.PageSetup
		Me.itsChart.PageSetup()
	End Sub

	Public Sub Save() Implements IFileView.Save
		Me.Save(Me.FileName, False)
	End Sub

	Public Sub SaveAs(ByVal fileName As String) Implements IFileView.SaveAs
		Save(fileName, True)
	End Sub

	Public Sub Open(ByVal fileName As String) Implements IFileView.Open
		' Detaches the current graph before the new file is read; if reading throws, the exception
		' propagates and the chart is left with no graph.
		If Not Me.itsChart.Graph Is Nothing Then
			Me.itsChart.Graph = Nothing
		End If
		Dim reportGraph As New APContinuousReportGraph
		reportGraph.Open(fileName)

		Me.Open(fileName, reportGraph)
	End Sub

	''' <summary>
	''' Dirty is cleared before the graph is attached so that a freshly opened file shows no
	''' asterisk. The toolbar is forced on, Sync matches the menus to the graph, and Backup fixes
	''' the undo point before FileName updates the title.
	''' </summary>
	Public Sub Open(ByVal fileName As String, ByVal graph As APGraph)
		graph.Dirty = False
		Me.itsChart.Graph = graph
		Me.itsChart.ToolBar = True
		Sync(Me.itsChart)
		Me.itsChart.Graph.Backup()
		Me.FileName = fileName
	End Sub

	Private Shared Function HasFileFormat(ByVal ext As String) As Boolean
		Return itsExtensionToFileFormatMappings.ContainsKey(ext)
	End Function

	''' <summary>
	''' Falls back to Graph for any extension not in the table. Keys match exactly as given, so
	''' ".txt" maps to Text, while a name with no listed extension is exported as a graph.
	''' </summary>
	Private Shared Function FindFileFormat(ByVal ext As String) As FileFormat
		Dim format As FileFormat = FileFormat.Graph
		If HasFileFormat(ext) Then
			format = CType(itsExtensionToFileFormatMappings(ext), FileFormat)
		End If

		Return format
	End Function

	Private Sub OnGraphChartDirtyChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsChart.DirtyChanged
		Me.UpdateTitle()
	End Sub

	''' <summary>
	''' Clustered can be chosen only in 3D, so its menu is disabled whenever Show3D turns off.
	''' </summary>
	Protected Overridable Sub OnShow3DChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsChart.Show3DChanged
		Dim Chart As APChart = CType(sender, APChart)
		Dim visible3D As Boolean = Chart.Show3D
		Me.itsView3DMenu.Checked = visible3D
		Me.itsViewClusteredMenu.Enabled = visible3D
	End Sub

	Protected Overridable Sub OnSeriesLegendChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsChart.SeriesLegendChanged
		Dim Chart As APChart = CType(sender, APChart)
		Me.itsToolsSeriesLegendMenu.Checked = Chart.SeriesLegend
	End Sub

	Protected Overridable Sub OnLegendChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsChart.LegendChanged
		Dim Chart As APChart = CType(sender, APChart)
		Me.itsToolsValuesLegendMenu.Checked = Chart.Legend
	End Sub

	Protected Overridable Sub OnToolBarChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsChart.ToolBarChanged
		Dim Chart As APChart = CType(sender, APChart)
		Me.itsToolsToolbarMenu.Checked = Chart.ToolBar
	End Sub

	Protected Overridable Sub OnClusterChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsChart.ClusterChanged
		Dim Chart As APChart = CType(sender, APChart)
		Me.itsViewClusteredMenu.Checked = Chart.Cluster
	End Sub

	Protected Overridable Sub OnPointLabelsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsChart.PointLabelsChanged
		Dim Chart As APChart = CType(sender, APChart)
		Me.itsViewPointLabelsMenu.Checked = Chart.PointLabels
	End Sub

	Protected Overridable Sub OnSmoothChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles itsChart.SmoothChanged
		Dim Chart As APChart = CType(sender, APChart)
		Me.itsViewAntiAliasingMenu.Checked = Chart.Smooth
	End Sub

	Private Sub itsEditUndoMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsEditUndoMenu.Click
		Me.RestoreGraph()
	End Sub

	Private Sub itsEditCopyBitmapMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsEditCopyBitmapMenu.Click
		Me.CopyBitmap()
	End Sub

	Private Sub itsEditCopyMetafileMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsEditCopyMetafileMenu.Click
		Me.CopyMetafile()
	End Sub

	Private Sub itsEditCopyTextMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsEditCopyTextMenu.Click
		Me.CopyData()
	End Sub

	''' <summary>
	''' Each toggle flips a chart option through its property, and the chart's change event then
	''' sets the menu check. The wait cursor covers the redraw.
	''' </summary>
	Private Sub itsView3DMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsView3DMenu.Click
		Me.Cursor = Cursors.WaitCursor
		Me.Show3D = Not Me.Show3D
		Me.Cursor = Cursors.Default
	End Sub

	Private Sub itsViewClusteredMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsViewClusteredMenu.Click
		Me.Cursor = Cursors.WaitCursor
		Me.Cluster = Not Me.Cluster
		Me.Cursor = Cursors.Default
	End Sub

	Private Sub itsViewPointLabelsMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsViewPointLabelsMenu.Click
		Me.Cursor = Cursors.WaitCursor
		Me.PointLabels = Not Me.PointLabels
		Me.Cursor = Cursors.Default
	End Sub

	Private Sub itsViewAntiAliasingMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsViewAntiAliasingMenu.Click
		Me.Cursor = Cursors.WaitCursor
		Me.Smooth = Not Me.Smooth
		Me.Cursor = Cursors.Default
	End Sub

	Private Sub itsToolsValuesLegendMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsToolsValuesLegendMenu.Click
		Me.Cursor = Cursors.WaitCursor
		Me.Legend = Not Me.Legend
		Me.Cursor = Cursors.Default
	End Sub

	Private Sub itsToolsSeriesLegendMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsToolsSeriesLegendMenu.Click
		Me.Cursor = Cursors.WaitCursor
		Me.SeriesLegend = Not Me.SeriesLegend
		Me.Cursor = Cursors.Default
	End Sub

	Private Sub itsToolsToolbarMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles itsToolsToolbarMenu.Click
		Me.Cursor = Cursors.WaitCursor
		Me.ToolBar = Not Me.ToolBar
		Me.Cursor = Cursors.Default
	End Sub

End Class
