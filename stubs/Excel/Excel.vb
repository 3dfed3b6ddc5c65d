' Stand-in for Excel and its interop library (Microsoft.Office.Interop.Excel). There is no Excel
' and no COM here: this opens the files it is given (text and CSV into cells that can be read
' back), records each macro it is asked to run, and shows the active sheet in a plain window
' while it is visible. Only the members the suite calls are here.

Public Enum XlRunAutoMacro
    xlAutoOpen = 1
End Enum

Public Enum XlWindowState
    xlMinimized = -4140
    xlNormal = -4143
End Enum

''' <summary>One macro run: its name and the arguments it was given.</summary>
Public Class MacroRun
    Public ReadOnly Macro As String
    Public ReadOnly Arguments As Object()

    Public Sub New(ByVal macro As String, ByVal arguments As Object())
        Me.Macro = macro
        Me.Arguments = arguments
    End Sub

    Public Overrides Function ToString() As String
        Return Macro & "(" & String.Join(", ", Array.ConvertAll(Arguments, Function(a) Convert.ToString(a))) & ")"
    End Function
End Class

Public Class Application
    Private ReadOnly itsWorkbooks As Workbooks
    Private ReadOnly itsMacroRuns As New List(Of MacroRun)
    Private itsVisible As Boolean
    Private itsWindowState As XlWindowState = XlWindowState.xlNormal
    Private itsWindow As Form
    Private itsGrid As DataGridView

    Public Sub New()
        itsWorkbooks = New Workbooks(Me)
    End Sub

    ''' <summary>Every macro run asked of this application, in order.</summary>
    Public ReadOnly Property MacroRuns() As IList(Of MacroRun)
        Get
            Return itsMacroRuns.AsReadOnly()
        End Get
    End Property

    Public ReadOnly Property Application() As Application
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Version() As String
        Get
            ' A fixed version here, unlike Excel, which reports the version that is installed.
            Return "15.0"
        End Get
    End Property

    Public ReadOnly Property Workbooks() As Workbooks
        Get
            Return itsWorkbooks
        End Get
    End Property

    Public ReadOnly Property ActiveWorkbook() As Workbook
        Get
            If itsWorkbooks.Count = 0 Then Return Nothing
            Return itsWorkbooks(itsWorkbooks.Count)
        End Get
    End Property

    Public Property WindowState() As XlWindowState
        Get
            Return itsWindowState
        End Get
        Set(ByVal value As XlWindowState)
            itsWindowState = value
            Refresh()
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return itsVisible
        End Get
        Set(ByVal value As Boolean)
            itsVisible = value
            Refresh()
        End Set
    End Property

    ''' <summary>Records the run of a macro; there is no macro code to execute.</summary>
    Public Function Run(ByVal Macro As Object, ByVal ParamArray args() As Object) As Object
        Dim aRun As New MacroRun(Convert.ToString(Macro), If(args, New Object() {}))
        itsMacroRuns.Add(aRun)
        Diagnostics.Trace.WriteLine("Excel stand-in: run " & aRun.ToString())
        ' This always gives Nothing, unlike Excel, which returns the value the macro itself
        ' returns.
        Return Nothing
    End Function

    Public Sub Quit()
        itsVisible = False
        itsWorkbooks.CloseAll()
        Refresh()
    End Sub

    ''' <summary>While visible, shows the cells of the active workbook's first sheet.</summary>
    Friend Sub Refresh()
        Dim book As Workbook = ActiveWorkbook
        If Not itsVisible OrElse book Is Nothing Then
            If itsWindow IsNot Nothing Then itsWindow.Hide()
            Return
        End If
        If itsWindow Is Nothing OrElse itsWindow.IsDisposed Then
            itsWindow = New Form With {.Width = 700, .Height = 450}
            itsGrid = New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}
            itsWindow.Controls.Add(itsGrid)
        End If
        itsWindow.Text = "Excel stand-in - " & book.Name
        Dim sheet As Worksheet = book.Worksheets(1)
        itsGrid.Rows.Clear()
        itsGrid.ColumnCount = Math.Max(1, sheet.ColumnCount)
        For r As Integer = 1 To sheet.RowCount
            Dim values(itsGrid.ColumnCount - 1) As Object
            For c As Integer = 1 To sheet.ColumnCount
                values(c - 1) = sheet.Cells(r, c).Value2
            Next
            itsGrid.Rows.Add(values)
        Next
        itsWindow.WindowState = If(itsWindowState = XlWindowState.xlMinimized, FormWindowState.Minimized, FormWindowState.Normal)
        itsWindow.Show()
    End Sub
End Class

Public Class ApplicationClass
    Inherits Application
End Class

Public Class Workbooks
    Implements IEnumerable

    Private ReadOnly itsApplication As Application
    Private ReadOnly itsBooks As New List(Of Workbook)

    Friend Sub New(ByVal application As Application)
        itsApplication = application
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return itsBooks.Count
        End Get
    End Property

    ''' <summary>By 1-based position or by workbook name (case ignored).</summary>
    Default Public ReadOnly Property Item(ByVal index As Object) As Workbook
        Get
            If TypeOf index Is String Then
                For Each book As Workbook In itsBooks
                    If String.Compare(book.Name, CStr(index), True) = 0 Then Return book
                Next
                Throw New ArgumentException("No open workbook is named " & CStr(index))
            End If
            Return itsBooks(Convert.ToInt32(index) - 1)
        End Get
    End Property

    ''' <summary>
    ''' Only Filename and Delimiter are used here; the other arguments, such as ReadOnly and
    ''' Password, are ignored, unlike Excel, which honours them.
    ''' </summary>
    Public Function Open(ByVal Filename As String, Optional ByVal UpdateLinks As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing, _
            Optional ByVal Format As Object = Nothing, Optional ByVal Password As Object = Nothing, Optional ByVal WriteResPassword As Object = Nothing, _
            Optional ByVal IgnoreReadOnlyRecommended As Object = Nothing, Optional ByVal Origin As Object = Nothing, Optional ByVal Delimiter As Object = Nothing) As Workbook
        Dim split As Char = Nothing
        If TypeOf Delimiter Is String AndAlso CStr(Delimiter).Length > 0 Then split = CStr(Delimiter)(0)
        Return Add(Workbook.Load(itsApplication, Filename, split))
    End Function

    Private Function Add(ByVal book As Workbook) As Workbook
        itsBooks.Add(book)
        itsApplication.Refresh()
        Return book
    End Function

    Friend Sub Remove(ByVal book As Workbook)
        itsBooks.Remove(book)
        itsApplication.Refresh()
    End Sub

    ''' <summary>Makes the book the active one, as if opened last.</summary>
    Friend Sub Activate(ByVal book As Workbook)
        itsBooks.Remove(book)
        Add(book)
    End Sub

    Friend Sub CloseAll()
        itsBooks.Clear()
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return itsBooks.GetEnumerator()
    End Function
End Class

Public Class Workbook
    Private ReadOnly itsApplication As Application
    Private ReadOnly itsSheets As New Sheets
    Private ReadOnly itsFullName As String

    Private Sub New(ByVal application As Application, ByVal fullName As String)
        itsApplication = application
        itsFullName = fullName
        Saved = True
    End Sub

    ''' <summary>
    ''' Workbook files (.xls, .xla and the like) open as one empty sheet; any other file is read as
    ''' text, one line a row, cells split at the delimiter (given, else comma for .csv, else tab).
    ''' </summary>
    Friend Shared Function Load(ByVal application As Application, ByVal fileName As String, ByVal delimiter As Char) As Workbook
        If Not File.Exists(fileName) Then Throw New FileNotFoundException("Excel stand-in: cannot find " & fileName, fileName)
        Dim book As New Workbook(application, IO.Path.GetFullPath(fileName))
        Dim sheet As New Worksheet(IO.Path.GetFileNameWithoutExtension(fileName))
        book.itsSheets.Add(sheet)
        Dim ext As String = IO.Path.GetExtension(fileName).ToLowerInvariant()
        If Not ext.StartsWith(".xl") Then
            If delimiter = Nothing Then delimiter = If(ext = ".csv", ","c, ControlChars.Tab)
            Dim lines() As String = File.ReadAllLines(fileName)
            For r As Integer = 0 To lines.Length - 1
                Dim fields() As String = lines(r).Split(delimiter)
                For c As Integer = 0 To fields.Length - 1
                    ' Cells keep the text as strings here, unlike Excel, which turns numeric text
                    ' in a file it opens into numbers.
                    If fields(c).Length > 0 Then sheet.Cells(r + 1, c + 1).Value2 = fields(c)
                Next
            Next
        End If
        Return book
    End Function

    Public ReadOnly Property Name() As String
        Get
            Return IO.Path.GetFileName(itsFullName)
        End Get
    End Property

    Public Property Saved() As Boolean

    Public ReadOnly Property Worksheets() As Sheets
        Get
            Return itsSheets
        End Get
    End Property

    ''' <summary>Records the workbook's auto macro as a run of "Name!Auto_Open" and the like.</summary>
    Public Sub RunAutoMacros(ByVal Which As XlRunAutoMacro)
        itsApplication.Run(Name & "!" & Which.ToString().Replace("xlAuto", "Auto_"))
    End Sub

    Public Sub Activate()
        itsApplication.Workbooks.Activate(Me)
    End Sub

    ''' <summary>
    ''' SaveChanges, Filename and RouteWorkbook are ignored and nothing is written, unlike Excel,
    ''' which saves the book when SaveChanges is True.
    ''' </summary>
    Public Sub Close(Optional ByVal SaveChanges As Object = Nothing, Optional ByVal Filename As Object = Nothing, Optional ByVal RouteWorkbook As Object = Nothing)
        itsApplication.Workbooks.Remove(Me)
    End Sub
End Class

Public Class Sheets
    Implements IEnumerable

    Private ReadOnly itsSheets As New List(Of Worksheet)

    Friend Sub Add(ByVal sheet As Worksheet)
        itsSheets.Add(sheet)
    End Sub

    ''' <summary>By 1-based position or by sheet name (case ignored).</summary>
    Default Public ReadOnly Property Item(ByVal index As Object) As Worksheet
        Get
            If TypeOf index Is String Then
                ' A name that matches no sheet gives Nothing here, unlike Excel, which throws.
                Return itsSheets.Find(Function(s) String.Compare(s.Name, CStr(index), True) = 0)
            End If
            Return itsSheets(Convert.ToInt32(index) - 1)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return itsSheets.GetEnumerator()
    End Function
End Class

Public Class Worksheet
    Private ReadOnly itsValues As New Dictionary(Of Long, Object)
    Private itsRowCount, itsColumnCount As Integer

    Friend Sub New(ByVal name As String)
        Me.Name = name
        Cells = New Range(Me, 1, 1)
    End Sub

    Public Property Name() As String

    ''' <summary>All cells: index it with (row, column), both from 1.</summary>
    Public ReadOnly Property Cells() As Range

    Public ReadOnly Property RowCount() As Integer
        Get
            Return itsRowCount
        End Get
    End Property

    Public ReadOnly Property ColumnCount() As Integer
        Get
            Return itsColumnCount
        End Get
    End Property

    Friend Function GetValue(ByVal row As Integer, ByVal column As Integer) As Object
        Dim value As Object = Nothing
        itsValues.TryGetValue(CLng(row) * &H100000000L + column, value)
        Return value
    End Function

    Friend Sub SetValue(ByVal row As Integer, ByVal column As Integer, ByVal value As Object)
        itsValues(CLng(row) * &H100000000L + column) = value
        itsRowCount = Math.Max(itsRowCount, row)
        itsColumnCount = Math.Max(itsColumnCount, column)
    End Sub
End Class

''' <summary>A cell, or the sheet's cells when indexed by (row, column).</summary>
Public Class Range
    Private ReadOnly itsSheet As Worksheet
    Private ReadOnly itsRow, itsColumn As Integer

    Friend Sub New(ByVal sheet As Worksheet, ByVal row As Integer, ByVal column As Integer)
        itsSheet = sheet
        itsRow = row
        itsColumn = column
    End Sub

    Default Public ReadOnly Property Item(ByVal RowIndex As Object, ByVal ColumnIndex As Object) As Range
        Get
            Return New Range(itsSheet, itsRow + Convert.ToInt32(RowIndex) - 1, itsColumn + Convert.ToInt32(ColumnIndex) - 1)
        End Get
    End Property

    Public Property Value2() As Object
        Get
            Return itsSheet.GetValue(itsRow, itsColumn)
        End Get
        Set(ByVal value As Object)
            itsSheet.SetValue(itsRow, itsColumn, value)
        End Set
    End Property
End Class
