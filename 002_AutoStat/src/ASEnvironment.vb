Option Strict Off

Imports System.Xml
Imports System.Reflection
Imports System.Globalization

''' <summary>
''' AutoStat's environment: install folder, version, messages, XML helpers shared by the model
''' classes, and helpers for the lists and grids of the forms.
''' </summary>
Public NotInheritable Class ASEnvironment

  ''' <summary>
  ''' The epoch that CurrentMilliSeconds and CurrentSeconds subtract from the current UTC time,
  ''' which gives Unix-style timestamps.
  ''' </summary>
  Public Shared ReadOnly Jan1970 As New DateTime(1970, 1, 1)
  Public Shared ReadOnly EnUSCI As New CultureInfo("en-US")
  ''' <summary>
  ''' When this is passed as the minimum to XMLMeetsMinimumRequirements, any file version that
  ''' parses meets it.
  ''' </summary>
  Public Shared ReadOnly MinXMLModelVersion As String = "0.0.0.0"
  Public Shared ReadOnly MinXMLRunVersion As String = "0.0.0.0"

  ''' <summary>Stored in astat.model.xml (ASRepOpt): show reports of the selected run.</summary>
  Public Shared AMViewReport As Boolean = False

  Public Delegate Sub ReportViewerSelectionChangedDelegate()
  Public Shared Event OnAutoModReportViewerSelectionChanged As ReportViewerSelectionChangedDelegate

  ''' <summary>The install folder named by the ASI environment variable, or empty.</summary>
  Public Shared ReadOnly Property ASIEnvVar As String
    Get
      Dim asi As String = Environment.GetEnvironmentVariable("ASI")
      ' An unset variable comes back as an empty string rather than Nothing, so callers can
      ' compare or combine paths without a null check.
      If IsNothing(asi) Then Return String.Empty
      Return asi
    End Get
  End Property

  ''' <summary>Set when the licence granted is a student licence; limits entities and runs.</summary>
  Public Shared IsStudent As Boolean = False

  Public Shared ReadOnly Property Version As Version
    Get
      ' The assembly version that IsSameVersion and AutoStatVersion split into parts.
      Return GetType(ASEnvironment).Assembly.GetName().Version
    End Get
  End Property

  Public NotInheritable Class AutoStatVersion
    Public Shared ReadOnly Property Version As String
      Get
        Dim v As Version = ASEnvironment.Version
        Return String.Format("{0}.{1}", v.Major, v.Minor)
      End Get
    End Property
    Public Shared ReadOnly Property Build As String
      Get
        Dim v As Version = ASEnvironment.Version
        Return String.Format("{0}.{1}", v.Build, v.Revision)
      End Get
    End Property
  End Class

  Public Shared Function CurrentMilliSeconds() As Long
    ' The number of milliseconds since 1 January 1970 UTC. The Kind of Jan1970 does not matter,
    ' because DateTime subtraction compares ticks only.
    Return CLng((DateTime.UtcNow - Jan1970).TotalMilliseconds)
  End Function

  Public Shared Function CurrentSeconds() As Integer
    Return CInt((DateTime.UtcNow - Jan1970).TotalSeconds)
  End Function

  ''' <summary>
  ''' Units.FromString decides the case. Text it maps to no listed unit falls to Case Else, so the
  ''' value is taken as already in seconds; for example, 2.5 with hours gives 9000.
  ''' </summary>
  Public Shared Function ConvertToSeconds(ByVal theValue As Double, ByVal theUnits As String) As Double
    Select Case Units.FromString(theUnits)
      Case Units.MINUTES : Return theValue * 60
      Case Units.HOURS : Return theValue * 3600
      Case Units.DAYS : Return theValue * 86400
      Case Else : Return theValue
    End Select
  End Function

  ''' <summary>Major and minor parts must agree; build and revision may differ.</summary>
  Public Shared Function IsSameVersion(ByVal v1 As Version, ByVal v2 As Version) As Boolean
    ' A missing version never matches, even when both are Nothing.
    If IsNothing(v1) OrElse IsNothing(v2) Then Return False
    Return v1.Major = v2.Major AndAlso v1.Minor = v2.Minor
  End Function

  Public Shared Function XMLMeetsMinimumRequirements(ByVal theVersion As String, ByVal theMinimum As String) As Boolean
    Dim v As Version = Nothing, m As Version = Nothing
    ' Either string failing Version.TryParse, for instance one with a single part or one holding
    ' letters, makes the file fail the requirement.
    If Not Version.TryParse(theVersion, v) OrElse Not Version.TryParse(theMinimum, m) Then Return False
    Return v >= m
  End Function

  ''' <summary>Files written under another culture are read with a warning.</summary>
  Public Shared Sub CompareCultureInfo(ByVal theCulture As String)
    ' An empty culture name in the file raises no warning; only a name that differs from the
    ' current culture does. The warning goes through the message channel as eWARNING and does not
    ' stop reading.
    If theCulture <> String.Empty AndAlso theCulture <> CultureInfo.CurrentCulture.Name Then
      ASConst.Messages.RaiseOnError(String.Format("The file was written with culture {0}; the current culture is {1}.", _
          theCulture, CultureInfo.CurrentCulture.Name), ASConst.MsgType.eWARNING)
    End If
  End Sub

  ''' <summary>Shows a message box, or logs the message when a script runs.</summary>
  Public Shared Function Msg(ByVal theMessage As String, Optional ByVal theStyle As Integer = MsgBoxStyle.OkOnly, _
                      Optional ByVal theTitle As String = "AutoStat") As MsgBoxResult
    ' While a script runs, no dialog is shown. The message is logged and Ok is returned whatever
    ' style was asked for, so a caller testing for Yes or No sees Ok instead.
    If ScriptManager.ScriptingActive Then
      ScriptManager.Instance.LogIt(theTitle & ": " & theMessage)
      Return MsgBoxResult.Ok
    End If
    Return MsgBox(theMessage, CType(theStyle, MsgBoxStyle), theTitle)
  End Function

  Public Shared Function GetClassName(ByVal theObject As Object, Optional ByVal FullName As Boolean = True) As String
    Dim name As String
    ' A string argument is taken to be the type name itself rather than an object whose type is
    ' wanted.
    If TypeOf theObject Is String Then name = CStr(theObject) Else name = theObject.GetType.ToString
    If FullName Then Return name
    ' The short form is the text after the last dot; a name with no dot is returned whole, because
    ' LastIndexOf gives -1 and the substring starts at 0.
    Return name.Substring(name.LastIndexOf("."c) + 1)
  End Function

  ''' <summary>Spreadsheet style column names: A to Z, then AA, AB ...</summary>
  Public Shared Function GetColumnName(ByVal theIndex As Integer) As String
    Dim name As String = String.Empty
    ' The index is zero-based, so it is shifted to a one-based count before the base-26 digits are
    ' peeled off.
    Dim i As Integer = theIndex + 1
    Do While i > 0
      ' This is bijective base 26, with digits 1 to 26 mapped to A to Z. Index 27 gives i=28: r=1
      ' prepends B and i becomes 1; then r=0 prepends A, giving "AB".
      Dim r As Integer = (i - 1) Mod 26
      name = ChrW(AscW("A"c) + r) & name
      i = (i - 1) \ 26
    Loop
    Return name
  End Function

  ''' <summary>The type for a data file cell's data type name (Integer, Real or String).</summary>
  Public Shared Function GetASType(ByVal theCellDataType As String) As ASType
    ' The names are matched case-sensitively, and any name other than Integer or Real, including a
    ' lower-case one, gives a StringType. A new type object is made on each call.
    Select Case theCellDataType
      Case "Integer" : Return New IntegerType
      Case "Real" : Return New DoubleType
      Case Else : Return New StringType
    End Select
  End Function

  Public Shared Function GetSaveAsFileName(ByVal theFilter As String, ByVal theFilterIndex As Integer) As String
    Using dlg As New SaveFileDialog
      dlg.Filter = theFilter
      dlg.FilterIndex = theFilterIndex
      ' Returning inside the Using block still disposes the dialog; a cancelled dialog falls
      ' through to the empty string.
      If dlg.ShowDialog() = DialogResult.OK Then Return dlg.FileName
    End Using
    Return String.Empty
  End Function

  Public Shared Function GetSystemIcon(ByVal theType As ASConst.MsgType) As Drawing.Image
    Select Case theType
      Case ASConst.MsgType.eERROR : Return Drawing.SystemIcons.Error.ToBitmap
      Case ASConst.MsgType.eWARNING : Return Drawing.SystemIcons.Warning.ToBitmap
      Case Else : Return Drawing.SystemIcons.Information.ToBitmap
    End Select
  End Function

  Public Shared Function GetSmallSystemIcon(ByVal theType As ASConst.MsgType) As Drawing.Image
    ' The system icon's bitmap is scaled into a new 16 by 16 bitmap for use in lists and grids.
    Return New Drawing.Bitmap(GetSystemIcon(theType), 16, 16)
  End Function

  ''' <summary>The indexes of the rows holding a selected cell, ascending, each once.</summary>
  Public Shared Function SelectedRowIndexes(ByVal theGrid As DataGridView) As List(Of Integer)
    Dim l As New List(Of Integer)
    ' A row with several selected cells appears once in the result, and the list is sorted because
    ' SelectedCells has no set order.
    For Each c As DataGridViewCell In theGrid.SelectedCells
      If Not l.Contains(c.RowIndex) Then l.Add(c.RowIndex)
    Next
    l.Sort()
    Return l
  End Function

  ''' <summary>The required runs of one analysis, or of the checked analyses of a list.</summary>
  Public Shared Function FormatRequiredRunsMessage(ByVal theSource As Object) As String
    Dim runs As Integer = 0
    ' A source of any other type, or a list with no checked analyses, leaves runs at 0 and yields
    ' "0 runs are required.".
    If TypeOf theSource Is Analysis Then
      runs = CType(theSource, Analysis).NumberOfRunsNeeded()
    ElseIf TypeOf theSource Is ListView Then
      For Each item As ListViewItem In CType(theSource, ListView).CheckedItems
        ' Checked items whose Tag is not an Analysis add nothing.
        If TypeOf item.Tag Is Analysis Then runs += CType(item.Tag, Analysis).NumberOfRunsNeeded()
      Next
    End If
    If runs = 1 Then Return "1 run is required."
    Return String.Format("{0} runs are required.", runs)
  End Function

#Region "Lists and grids"
  Private Shared Function ItemKey(ByVal theObject As Object) As String
    ' The key is the text shown for an entry; adding, removing and refreshing all compare entries
    ' by this text.
    If TypeOf theObject Is String Then Return CStr(theObject)
    Return theObject.ToString
  End Function

  ''' <summary>Adds an object to a list view (text and tag), combo box or list box.</summary>
  Public Shared Sub AddObjectToControl(ByVal theControl As Control, ByVal theObject As Object)
    If TypeOf theControl Is ListView Then
      Dim lvi As New ListViewItem(ItemKey(theObject))
      ' The list view item keeps the text as its Name as well, so it can be looked up by key. The
      ' object itself goes in the Tag, where RefreshObjectInControl finds it by reference.
      lvi.Name = ItemKey(theObject)
      lvi.Tag = theObject
      ' A control that is not a list view, combo box or list box is left unchanged.
      CType(theControl, ListView).Items.Add(lvi)
    ElseIf TypeOf theControl Is ComboBox Then
      CType(theControl, ComboBox).Items.Add(theObject)
    ElseIf TypeOf theControl Is ListBox Then
      CType(theControl, ListBox).Items.Add(theObject)
    End If
  End Sub

  ''' <summary>Removes the entry whose text is the object's name (or the given string).</summary>
  Public Shared Sub RemoveObjectFromControl(ByVal theControl As Control, ByVal theObject As Object)
    ' Removal matches on the current text, not on the object reference. An object renamed since it
    ' was added must be refreshed first, or its old name passed as a string, for its entry to be
    ' found.
    Dim key As String = ItemKey(theObject)
    If TypeOf theControl Is ListView Then
      Dim lv As ListView = CType(theControl, ListView)
      ' The loop walks backwards so each RemoveAt shifts only entries already checked. Every entry
      ' with the key is removed, not just the first.
      For i As Integer = lv.Items.Count - 1 To 0 Step -1
        If lv.Items(i).Text = key Then lv.Items.RemoveAt(i)
      Next
    Else
      Dim items As IList = Nothing
      If TypeOf theControl Is ComboBox Then items = CType(theControl, ComboBox).Items
      If TypeOf theControl Is ListBox Then items = CType(theControl, ListBox).Items
      If IsNothing(items) Then Exit Sub
      For i As Integer = items.Count - 1 To 0 Step -1
        If ItemKey(items(i)) = key Then items.RemoveAt(i)
      Next
    End If
  End Sub

  ''' <summary>
  ''' Each object is removed by its own text, so duplicates of one name all go on the first match.
  ''' </summary>
  Public Shared Sub RemoveObjectsFromControl(ByVal theControl As Control, ByVal theObjects As IEnumerable)
    For Each o As Object In theObjects
      RemoveObjectFromControl(theControl, o)
    Next
  End Sub

  ''' <summary>Shows an object's current name where the control holds it.</summary>
  Public Shared Sub RefreshObjectInControl(ByVal theControl As Control, ByVal theObject As Object)
    If TypeOf theControl Is ListView Then
      For Each lvi As ListViewItem In CType(theControl, ListView).Items
        ' Unlike removal, refreshing matches by reference, so only the entries holding this very
        ' object get its new name.
        If lvi.Tag Is theObject Then
          lvi.Text = ItemKey(theObject)
          lvi.Name = lvi.Text
        End If
      Next
    Else
      Dim items As IList = Nothing
      If TypeOf theControl Is ComboBox Then items = CType(theControl, ComboBox).Items
      If TypeOf theControl Is ListBox Then items = CType(theControl, ListBox).Items
      If IsNothing(items) Then Exit Sub
      For i As Integer = 0 To items.Count - 1
        ' Assigning the same reference back to its slot makes the combo box or list box re-read
        ' the object's text and redraw it under its new name.
        If items(i) Is theObject Then items(i) = theObject
      Next
    End If
  End Sub

  Public Shared Sub AddAllResponsesToControl(ByVal theControl As Control)
    ' The responses are added in the order ResponseContainer.AllResponses gives them.
    For Each r As Response In ResponseContainer.AllResponses
      AddObjectToControl(theControl, r)
    Next
  End Sub

  ''' <summary>The rows of a grid, list view or tree view as tab-separated lines.</summary>
  Private Shared Function ControlToText(ByVal theControl As Control, ByVal AllRows As Boolean, ByVal theHeader As String) As String
    Dim sb As New System.Text.StringBuilder
    If TypeOf theControl Is DataGridView Then
      Dim dgv As DataGridView = CType(theControl, DataGridView)
      Dim cols As New List(Of String)
      ' When a header title is given, an extra first column carries the grid's row header values,
      ' under that title.
      If Not IsNothing(theHeader) Then cols.Add(theHeader)
      For Each c As DataGridViewColumn In dgv.Columns
        If c.Visible Then cols.Add(c.HeaderText)
      Next
      ' The header line is written even when no row is chosen, so a grid always yields at least
      ' one line.
      sb.AppendLine(String.Join(vbTab, cols.ToArray))
      For Each r As DataGridViewRow In dgv.Rows
        ' The blank row a grid shows for adding entries is not data and is left out.
        If r.IsNewRow Then Continue For
        If Not AllRows AndAlso Not RowHasSelection(r) Then Continue For
        Dim vals As New List(Of String)
        If Not IsNothing(theHeader) Then vals.Add(CStr(If(r.HeaderCell.Value, String.Empty)))
        For Each c As DataGridViewColumn In dgv.Columns
          ' FormattedValue is the text as displayed, so numbers come out as the grid formats them,
          ' and empty cells become empty fields.
          If c.Visible Then vals.Add(CStr(If(r.Cells(c.Index).FormattedValue, String.Empty)))
        Next
        sb.AppendLine(String.Join(vbTab, vals.ToArray))
      Next
    ElseIf TypeOf theControl Is ListView Then
      Dim lv As ListView = CType(theControl, ListView)
      Dim cols As New List(Of String)
      For Each c As ColumnHeader In lv.Columns
        cols.Add(c.Text)
      Next
      ' A list view with no columns gets no header line, only its item lines.
      If cols.Count > 0 Then sb.AppendLine(String.Join(vbTab, cols.ToArray))
      For Each item As ListViewItem In lv.Items
        If Not AllRows AndAlso Not item.Selected Then Continue For
        Dim vals As New List(Of String)
        ' The sub-items begin with the item's own text, so the first field is the item text.
        For Each si As ListViewItem.ListViewSubItem In item.SubItems
          vals.Add(si.Text)
        Next
        sb.AppendLine(String.Join(vbTab, vals.ToArray))
      Next
    ElseIf TypeOf theControl Is TreeView Then
      For Each n As TreeNode In CType(theControl, TreeView).Nodes
        ' A tree view ignores AllRows and writes every node, expanded or not.
        AppendNode(sb, n, 0)
      Next
    End If
    Return sb.ToString
  End Function

  Private Shared Function RowHasSelection(ByVal theRow As DataGridViewRow) As Boolean
    ' A grid row counts as chosen when the whole row is selected or when any one of its cells is.
    If theRow.Selected Then Return True
    For Each c As DataGridViewCell In theRow.Cells
      If c.Selected Then Return True
    Next
    Return False
  End Function

  Private Shared Sub AppendNode(ByVal sb As System.Text.StringBuilder, ByVal theNode As TreeNode, ByVal theLevel As Integer)
    ' Each node is written before its children and indented by one tab per level of depth, so a
    ' child of a root node starts with a single tab.
    sb.AppendLine(New String(ControlChars.Tab, theLevel) & theNode.Text)
    For Each n As TreeNode In theNode.Nodes
      AppendNode(sb, n, theLevel + 1)
    Next
  End Sub

  ''' <summary>Copies the selected rows (or all rows) as tab-separated text.</summary>
  Public Shared Sub CopyDataToClipboard(ByVal theControl As Control, ByVal AllRows As Boolean, ByVal theHeader As String)
    Dim text As String = ControlToText(theControl, AllRows, theHeader)
    ' Clipboard.SetText rejects an empty string, and that is what an unsupported control, an empty
    ' tree, or an empty list view with no columns yields.
    If text <> String.Empty Then Clipboard.SetText(text)
  End Sub

  Public NotInheritable Class DataFileWriter
    ''' <summary>Writes every row of the control to a tab-separated text file.</summary>
    Public Shared Sub WriteDataFile(ByVal theControl As Control, ByVal theFileName As String)
      ' Every row is written without a row header column. Any existing file is overwritten, and an
      ' unsupported control gives an empty file.
      IO.File.WriteAllText(theFileName, ControlToText(theControl, True, Nothing))
    End Sub
  End Class
#End Region

#Region "Dialogs"
  Public Shared Sub NewResponse()
    ' A new response is begun from the response list form.
    DisplayListFrm.Display(DisplayListFrm.DisplayListType.Response)
  End Sub

  Public Shared Sub ShowCreateNewFactorDialog(ByVal theFactorType As String)
    ' A factor type name matching none of the cases opens nothing.
    Select Case theFactorType
      Case ASConst.FactorTypes.AutoModFactor : AutoModFactorFrm.Display()
      Case ASConst.FactorTypes.CombinationFactor : CombinationFactorFrm.Display()
      Case ASConst.FactorTypes.DataFileCellFactor : DataFileCellFactorFrm.Display()
      Case ASConst.FactorTypes.EntireDataFileFactor : EntireDataFileFactorFrm.Display()
    End Select
  End Sub

  Public Shared Sub ShowCreateNewResponseDialog(ByVal theResponseType As String)
    Select Case theResponseType
      Case ASConst.ResponseTypes.AutoModResponse : AutoModResponseFrm.Display()
      Case ASConst.ResponseTypes.CombinationResponse : CombinationResponseFrm.Display()
      Case ASConst.ResponseTypes.UserResponse : UserResponseFrm.Display()
    End Select
  End Sub

  ''' <summary>Opens the edit dialog of an existing factor, by its kind.</summary>
  Public Shared Sub ShowCreateNewFactorDialog(ByVal theFactor As Factor)
    ' The checks run in order, so an object matching more than one kind opens the dialog of the
    ' first check it passes. A factor of any other kind opens nothing.
    If TypeOf theFactor Is AMFactor Then
      AutoModFactorFrm.Display(CType(theFactor, AMFactor))
    ElseIf TypeOf theFactor Is CombinationFactor Then
      CombinationFactorFrm.Display(CType(theFactor, CombinationFactor))
    ElseIf TypeOf theFactor Is DataFileCellFactor Then
      DataFileCellFactorFrm.Display(CType(theFactor, DataFileCellFactor))
    ElseIf TypeOf theFactor Is DataFileFactor Then
      EntireDataFileFactorFrm.Display(CType(theFactor, DataFileFactor))
    End If
  End Sub

  ''' <summary>Opens the edit dialog of an existing response, by its kind.</summary>
  Public Shared Sub ShowCreateNewResponseDialog(ByVal theResponse As Response)
    ' The checks run in order, as for factors, and a response of any other kind opens nothing.
    If TypeOf theResponse Is AMResponse Then
      AutoModResponseFrm.Display(CType(theResponse, AMResponse))
    ElseIf TypeOf theResponse Is CombinationResponse Then
      CombinationResponseFrm.Display(CType(theResponse, CombinationResponse))
    ElseIf TypeOf theResponse Is UserResponse Then
      UserResponseFrm.Display(CType(theResponse, UserResponse))
    End If
  End Sub

  ''' <summary>Opens the output named in ASConst.OutputTypes for an analysis.</summary>
  Public Shared Sub ShowOutputDialog(ByVal theOutput As String, ByVal theAnalysis As Analysis)
    Try
      ' Each case number is the position of the output's name in ASConst.OutputTypes.Names, so
      ' reordering that array changes which form opens. A name not in it gives -1 and opens
      ' nothing.
      Select Case Array.IndexOf(ASConst.OutputTypes.Names, theOutput)
        ' The progress graph and history outputs cast the analysis to OptimizationAnalysis, and
        ' the multiple factor graph casts it to MultFactorAnalysis. Any other analysis throws here
        ' and ends up in the message below.
        Case 0 : ProgressGraphFrm.Display(CType(theAnalysis, OptimizationAnalysis))
        Case 1 : MultipleFactorGraphFrm.Display(CType(theAnalysis, MultFactorAnalysis))
        Case 2 : WarmupGraphFrm.Display(theAnalysis)
        Case 3 : SummaryStatisticsFrm.Display(theAnalysis)
        Case 4 : ConfidenceIntervalsFrm.Display(ConfidenceIntervalsFrm.FormType.ConfidenceIntervals, theAnalysis)
        Case 5 : BarGraphFrm.Display(theAnalysis)
        Case 6 : CompareAllToOneFrm.Display(theAnalysis)
        Case 7 : ConfidenceIntervalsFrm.Display(ConfidenceIntervalsFrm.FormType.CompareAllToAll, theAnalysis)
        Case 8 : LineGraphFrm.Display(theAnalysis)
        Case 9 : RunResultsFrm.Display(theAnalysis)
        Case 10 : ScenarioResultsFrm.Display(theAnalysis)
        Case 11 : HistoryFrm.Display(CType(theAnalysis, OptimizationAnalysis))
        Case 12 : OutliersGraphFrm.Display()
      End Select
    Catch ex As Exception
      ' A form that fails to open, whether from a cast or from the form itself, is reported with
      ' the exception text instead of being passed to the caller.
      Msg(ASConst.Messages.CantDisplayOutputForm(theOutput) & vbNewLine & ex.Message, MsgBoxStyle.Critical, "AutoStat")
    End Try
  End Sub

  Public Shared Sub DisableChartCommands(ByVal theChart As ChartFX.WinForms.Chart)
    ' Only dropping onto the chart is turned off here.
    theChart.AllowDrop = False
  End Sub
#End Region

#Region "Sorters"
  ''' <summary>Analyses in a list view, by name.</summary>
  Public Class ListViewItemAnalysisSorter
    Implements IComparer
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
      ' Names are compared in the current culture, ignoring case.
      Return String.Compare(CType(x, ListViewItem).Text, CType(y, ListViewItem).Text, StringComparison.CurrentCultureIgnoreCase)
    End Function
  End Class

  ''' <summary>Runs in a list view, by run Id.</summary>
  Public Class ListViewItemRunSorter
    Implements IComparer
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
      Dim r1 As Run = TryCast(CType(x, ListViewItem).Tag, Run), r2 As Run = TryCast(CType(y, ListViewItem).Tag, Run)
      ' When either item lacks a Run in its Tag, the items are ordered by their text instead, with
      ' a case-sensitive culture comparison.
      If IsNothing(r1) OrElse IsNothing(r2) Then Return String.Compare(CType(x, ListViewItem).Text, CType(y, ListViewItem).Text)
      ' Run Ids are compared by value, so run 10 sorts after run 9, which a text comparison would
      ' not do.
      Return r1.Id.CompareTo(r2.Id)
    End Function
  End Class

  ''' <summary>Analyses (root nodes) by name; their output nodes keep their order.</summary>
  Public Class ASAnalysisTreeNodeSorter
    Implements IComparer
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
      Dim n1 As TreeNode = CType(x, TreeNode), n2 As TreeNode = CType(y, TreeNode)
      ' A tree view sorter compares siblings only, so when n1 has no parent n2 is a root too.
      ' Roots are ordered by name, ignoring case.
      If IsNothing(n1.Parent) Then Return String.Compare(n1.Text, n2.Text, StringComparison.CurrentCultureIgnoreCase)
      ' Child nodes compare by their current index, which keeps each analysis's outputs in the
      ' order they were added.
      Return n1.Index.CompareTo(n2.Index)
    End Function
  End Class

  ''' <summary>Root nodes by their sort tag, run nodes by run Id, others keep their order.</summary>
  Public Class ASRunTreeNodeSorter
    Implements IComparer
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
      Dim n1 As TreeNode = CType(x, TreeNode), n2 As TreeNode = CType(y, TreeNode)
      ' Root nodes are ordered by their SortTag text, with a case-sensitive culture comparison,
      ' rather than by the text they show.
      If TypeOf n1.Tag Is ASRunRootNodeInfo AndAlso TypeOf n2.Tag Is ASRunRootNodeInfo Then
        Return String.Compare(CType(n1.Tag, ASRunRootNodeInfo).SortTag, CType(n2.Tag, ASRunRootNodeInfo).SortTag)
      End If
      If TypeOf n1.Tag Is Run AndAlso TypeOf n2.Tag Is Run Then
        Return CType(n1.Tag, Run).Id.CompareTo(CType(n2.Tag, Run).Id)
      End If
      ' Pairs that are neither both roots nor both runs keep their current order.
      Return n1.Index.CompareTo(n2.Index)
    End Function
  End Class
#End Region

  ''' <summary>How runs share random number streams across the scenarios of an analysis.</summary>
  Public NotInheritable Class RunGen
    ''' <summary>
    ''' The run generation modes named in the class summary above.
    ''' </summary>
    Public Const CRN_WITHIN As Integer = 1
    Public Const CRN_ACROSS As Integer = 2
  End Class

  Public NotInheritable Class TextTypedef
  End Class

  Public NotInheritable Class MathFunctions
  End Class

  ''' <summary>
  ''' The two-level fractional factorial designs: for each factor count and resolution the
  ''' generated columns (1-based) and the columns whose product gives each. Resolution 100 is the
  ''' full factorial.
  ''' </summary>
  Public NotInheritable Class DOEInfoGenerator
    ''' <summary>
    ''' Each entry is "factors;resolution;generators", with generators split by "|" and each one
    ''' written as "column=columns multiplied". For example, "5;3;4=1 2|5=1 3" is five factors at
    ''' resolution 3, with column 4 the product of columns 1 and 2, and column 5 the product of
    ''' columns 1 and 3.
    ''' </summary>
    Private Shared ReadOnly Designs As String() = { _
      "3;3;3=1 2", "4;4;4=1 2 3", "5;3;4=1 2|5=1 3", "5;5;5=1 2 3 4", _
      "6;3;4=1 2|5=1 3|6=2 3", "6;4;5=1 2 3|6=2 3 4", "6;5;6=1 2 3 4 5", _
      "7;3;4=1 2|5=1 3|6=2 3|7=1 2 3", "7;4;5=1 2 3|6=2 3 4|7=1 3 4", "7;5;7=1 2 3 4 5 6", _
      "8;4;5=2 3 4|6=1 3 4|7=1 2 3|8=1 2 4", "8;5;7=1 2 3 4|8=1 2 5 6", _
      "9;3;5=1 2 3|6=2 3 4|7=1 3 4|8=1 2 4|9=1 2 3 4", "9;4;6=2 3 4 5|7=1 3 4 5|8=1 2 4 5|9=1 2 3 5", _
      "9;5;8=1 3 4 6 7|9=2 3 5 6 7", _
      "10;3;5=1 2 3|6=2 3 4|7=1 3 4|8=1 2 4|9=1 2 3 4|10=1 2", _
      "10;4;6=1 2 3 4|7=1 2 3 5|8=1 2 4 5|9=1 3 4 5|10=2 3 4 5", "10;5;8=1 2 3 7|9=2 3 4 5|10=1 3 4 6", _
      "11;3;5=1 2 3|6=2 3 4|7=1 3 4|8=1 2 4|9=1 2 3 4|10=1 2|11=1 3", _
      "11;4;6=1 2 3|7=2 3 4|8=3 4 5|9=1 3 4|10=1 4 5|11=2 4 5", "11;5;8=1 2 3 7|9=2 3 4 5|10=1 3 4 6|11=1 2 3 4 5 6 7"}

    Public Shared ReadOnly Property Definition As List(Of FactorialDOEAnalysis.DOEInfo)
      Get
        ' A new list is built on every read, so callers may change what they get without affecting
        ' later reads.
        Dim l As New List(Of FactorialDOEAnalysis.DOEInfo)
        For n As Integer = 2 To 11
          Dim full As New FactorialDOEAnalysis.DOEInfo
          full.NumFactors = n
          full.Resolution = 100
          ' The full factorials come first, one for each factor count from 2 to 11, and each has
          ' 2^n runs, so 11 factors give 2048.
          full.NumRuns = CInt(Math.Pow(2, n))
          l.Add(full)
        Next
        For Each d As String In Designs
          Dim parts As String() = d.Split(";"c)
          Dim info As New FactorialDOEAnalysis.DOEInfo
          info.NumFactors = CInt(parts(0))
          info.Resolution = CInt(parts(1))
          Dim gens As String() = parts(2).Split("|"c)
          info.NumCols = gens.Length
          For g As Integer = 0 To gens.Length - 1
            Dim lr As String() = gens(g).Split("="c)
            ' Generator g records which column it produces, together with the columns whose
            ' product gives it.
            info.ColNumber(g) = CInt(lr(0))
            Dim mults As String() = lr(1).Split(" "c)
            info.NumColMults(g) = mults.Length
            For m As Integer = 0 To mults.Length - 1
              info.ColMults(g, m) = CInt(mults(m))
            Next
          Next
          ' The run count comes from the first generated column: columns before it are base
          ' factors, and a two-level design on k base factors has 2^k runs. For "8;5;7=1 2 3 4|8=1
          ' 2 5 6" the first generated column is 7, giving 2^6 = 64 runs.
          info.NumRuns = CInt(Math.Pow(2, info.ColNumber(0) - 1))
          l.Add(info)
        Next
        Return l
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Reads and writes the public read-write properties of the model classes as attributes of an
  ''' element named after the object's full type name. Properties marked SkipXMLReadWrite and
  ''' properties of other than simple types are left to the classes themselves. Numbers are
  ''' written in the current culture, as the model properties are; the files record it
  ''' (ASCultureInfo) and CompareCultureInfo warns when it differs on reading.
  ''' </summary>
  Public NotInheritable Class XML

    Private Shared Function IsSimple(ByVal t As Type) As Boolean
      ' Only these types become single attribute values; properties of other types are left for
      ' each class to write itself.
      Return t.IsPrimitive OrElse t.IsEnum OrElse t Is GetType(String) OrElse t Is GetType(Decimal) OrElse t Is GetType(DateTime)
    End Function

    Private Shared Function Persisted(ByVal theObject As Object) As List(Of PropertyInfo)
      Dim l As New List(Of PropertyInfo)
      For Each p As PropertyInfo In theObject.GetType.GetProperties(BindingFlags.Public Or BindingFlags.Instance)
        ' Indexed properties and ones lacking either accessor cannot round-trip as one attribute,
        ' so they are skipped.
        If Not p.CanRead OrElse Not p.CanWrite OrElse p.GetIndexParameters.Length > 0 Then Continue For
        If Not IsSimple(p.PropertyType) Then Continue For
        ' GetSetMethod and GetGetMethod without arguments return only public accessors, so a
        ' property with a non-public setter or getter is skipped.
        If p.GetSetMethod() Is Nothing OrElse p.GetGetMethod() Is Nothing Then Continue For
        ' The attribute is also looked for on inherited property declarations, because the inherit
        ' flag is True.
        If Attribute.IsDefined(p, GetType(SkipXMLReadWrite), True) Then Continue For
        l.Add(p)
      Next
      Return l
    End Function

    Public Shared Function ToXMLString(ByVal theValue As Object) As String
      If IsNothing(theValue) Then Return String.Empty
      ' Numbers and dates are written in the current culture, which FromXMLString reads back with.
      ' Enums give their names, and Booleans, which are not IFormattable, give True or False.
      If TypeOf theValue Is IFormattable Then Return CType(theValue, IFormattable).ToString(Nothing, CultureInfo.CurrentCulture)
      Return theValue.ToString
    End Function

    Public Shared Function FromXMLString(ByVal theText As String, ByVal theType As Type) As Object
      If theType Is GetType(String) Then Return theText
      ' Enum.Parse reads the name that ToXMLString wrote.
      If theType.IsEnum Then Return [Enum].Parse(theType, theText)
      If theType Is GetType(Boolean) Then Return Boolean.Parse(theText)
      ' Text that does not parse in the current culture throws. GetAttribute turns that into its
      ' default, while ReadPropertiesFromXML stops there and returns False.
      Return Convert.ChangeType(theText, theType, CultureInfo.CurrentCulture)
    End Function

    ''' <summary>Starts the object's element and writes its properties; ends it when asked.</summary>
    Public Shared Function WritePropertiesToXML(ByVal theObject As Object, ByVal OutFile As XmlWriter, ByVal CloseElement As Boolean) As Boolean
      Try
        ' The element is named after the object's full type name, so a renamed or moved class
        ' writes elements under a new name.
        OutFile.WriteStartElement(theObject.GetType.ToString)
        For Each p As PropertyInfo In Persisted(theObject)
          ' A value its getter can't give now (such as an engine's version before the engines
          ' are set up) is left out, and reading keeps the property's own value.
          Dim v As Object = Nothing
          Try
            v = p.GetValue(theObject, Nothing)
          Catch ex As TargetInvocationException
          End Try
          ' A property that gave Nothing, or whose getter threw, is written as no attribute at
          ' all.
          If Not IsNothing(v) Then OutFile.WriteAttributeString(p.Name, ToXMLString(v))
        Next
        ' With CloseElement False the element stays open so the caller can write child elements,
        ' and the caller must then end it itself.
        If CloseElement Then OutFile.WriteEndElement()
      Catch ex As Exception
        ' On failure the element may be left open in the writer; the error is reported and False
        ' is returned.
        ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
        Return False
      End Try
      Return True
    End Function

    ''' <summary>Sets each stored property from the node's attributes; missing ones stay as they are.</summary>
    Public Shared Function ReadPropertiesFromXML(ByVal theObject As Object, ByVal aNode As XmlNode) As Boolean
      Try
        ' A node with no attributes, or no node at all, gives False and leaves the object
        ' untouched.
        If IsNothing(aNode) OrElse IsNothing(aNode.Attributes) Then Return False
        For Each p As PropertyInfo In Persisted(theObject)
          Dim a As XmlAttribute = aNode.Attributes(p.Name)
          ' An attribute that fails to convert ends the loop. Properties set before it keep their
          ' new values, those after it keep their old ones, and False is returned.
          If Not IsNothing(a) Then p.SetValue(theObject, FromXMLString(a.Value, p.PropertyType), Nothing)
        Next
      Catch ex As Exception
        ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
        Return False
      End Try
      Return True
    End Function

    Public Shared Function WriteASValueToXML(ByVal theValue As ASValue, ByVal OutFile As XmlWriter) As Boolean
      ' The value is always written as its own closed element.
      Return WritePropertiesToXML(theValue, OutFile, True)
    End Function

    Public Shared Function ReadASValueFromXML(ByVal theValue As ASValue, ByVal aNode As XmlNode) As Boolean
      Return ReadPropertiesFromXML(theValue, aNode)
    End Function

    Public Shared Sub WriteDoubleArrayToXML(ByVal theValues As Double(), ByVal theName As String, ByVal OutFile As XmlWriter)
      OutFile.WriteStartElement(theName)
      If Not IsNothing(theValues) Then
        Dim parts As New List(Of String)
        For Each d As Double In theValues
          ' The "R" format gives the shortest text that parses back to the same Double, so values
          ' survive a save and a load exactly.
          parts.Add(d.ToString("R", CultureInfo.CurrentCulture))
        Next
        ' A Nothing array writes the element without a Values attribute, while an empty array
        ' writes Values as an empty string; reading tells the two apart.
        OutFile.WriteAttributeString("Values", String.Join(" ", parts.ToArray))
      End If
      OutFile.WriteEndElement()
    End Sub

    Public Shared Function ReadDoubleArrayFromXML(ByVal aNode As XmlNode, ByVal theDefault As Double()) As Double()
      Dim a As XmlAttribute = aNode.Attributes("Values")
      ' A missing attribute means Nothing was written, so the caller's default is returned.
      If IsNothing(a) Then Return theDefault
      ' An empty attribute means an empty array was written. Splitting it would give one empty
      ' part, which would fail to parse.
      If a.Value = String.Empty Then Return New Double() {}
      Dim parts As String() = a.Value.Split(" "c)
      Dim d(parts.Length - 1) As Double
      For i As Integer = 0 To parts.Length - 1
        ' A part that does not parse in the current culture throws to the caller; nothing here
        ' catches it.
        d(i) = Double.Parse(parts(i), CultureInfo.CurrentCulture)
      Next
      Return d
    End Function

    Public Shared Function GetAttribute(ByVal aNode As XmlNode, ByVal theName As String, ByVal theType As Type, ByVal theDefault As Object) As Object
      Dim a As XmlAttribute = aNode.Attributes(theName)
      ' A missing attribute, or a type that is not simple, gives the default without trying to
      ' convert.
      If IsNothing(a) OrElse Not IsSimple(theType) Then Return theDefault
      Try
        Return FromXMLString(a.Value, theType)
      Catch ex As Exception
        ' Any conversion failure also gives the default, so callers of these getters never see a
        ' parse error.
        Return theDefault
      End Try
    End Function

    Public Shared Function GetStringAttribute(ByVal aNode As XmlNode, ByVal theName As String, ByVal theDefault As String) As String
      Return CStr(GetAttribute(aNode, theName, GetType(String), theDefault))
    End Function

    Public Shared Function GetBooleanAttribute(ByVal aNode As XmlNode, ByVal theName As String, ByVal theDefault As Boolean) As Boolean
      Return CBool(GetAttribute(aNode, theName, GetType(Boolean), theDefault))
    End Function

    Public Shared Function GetIntegerAttribute(ByVal aNode As XmlNode, ByVal theName As String, ByVal theDefault As Integer) As Integer
      Return CInt(GetAttribute(aNode, theName, GetType(Integer), theDefault))
    End Function

    Public Shared Function GetLongAttribute(ByVal aNode As XmlNode, ByVal theName As String, ByVal theDefault As Long) As Long
      Return CLng(GetAttribute(aNode, theName, GetType(Long), theDefault))
    End Function

    Public Shared Function GetEnumDataEditTypeAttribute(ByVal aNode As XmlNode, ByVal theName As String, ByVal theDefault As Object) As Object
      ' The runtime type of the default decides the type the attribute is read as, so the default
      ' must be a value of the wanted enum, never Nothing.
      Return GetAttribute(aNode, theName, theDefault.GetType, theDefault)
    End Function
  End Class

End Class
