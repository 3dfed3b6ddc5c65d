' Draws a scaled-down map of the comparison table held by an ACFileCompare form, with small
' coloured rectangles for each cell's File1 and File2 sides, and lets a click on it scroll that
' form. RefreshOverview works out the scale from the canvas size and the table size. It then
' gathers the cells worth drawing, keyed by pixel position, and hands them to DrawOverview, which
' paints a bitmap that becomes the canvas image. The frame showing the visible part of the table
' is drawn on every Paint, so ViewAreaChanged only needs to invalidate. Drawing and click mapping
' share the scale fields set by RefreshOverview, so both depend on a refresh having run with a
' usable table. Global option and colour scheme events trigger redraws until RemoveEventHandlers
' detaches them.
Option Explicit On
Option Strict On

#Region "Imports statements"

Imports ZalvaNexAP.Applications.Compare
Imports ZalvaNexAP.Applications.Compare.Controls
Imports ZalvaNexAP.Applications.Common


#End Region ' Imports statements

''' <summary>
''' Two layouts are used: combined, where each table column's File1 and File2 rectangles sit next to
''' each other, and side-by-side, where all File1 columns form a left half and the File2 columns
''' form a right half after a one-pixel divider.
''' </summary>
Public Class ACOverview
    Inherits System.Windows.Forms.Form

#Region "My variables"

#Region "Class constants"

    ' Neither of these numbers should ever change, but here they are just in case
    Private Const ROWS_PER_ROW As Integer = 3
    ''' <summary>
    ''' These are the pixel height and width of a preview cell when several table rows or columns
    ''' share one; a table that would get fewer pixels than these per row or column switches to that
    ''' grouping.
    ''' </summary>
    Private Const COLS_PER_COL As Integer = 5

#End Region ' Class constants

#Region "Module constants"

    ''' <summary>
    ''' Shared so that each overview window opens where the last one was closed; Point.Empty means
    ''' no position has been saved yet.
    ''' </summary>
    Private Shared MyLastLocation As Point = Point.Empty

#End Region ' Module constants

    ''' <summary>
    ''' Holds the four scale values set by RefreshOverview, in the order rows per preview row,
    ''' pixels per row, columns per preview column, pixels per column.
    ''' </summary>
    Private MyRatios() As Integer

    ' Indices for MyRatios
    Private Property RowsPerPreviewRow() As Integer
        Get
            Return MyRatios(0)
        End Get
        Set(ByVal Value As Integer)
            MyRatios(0) = Value
        End Set
    End Property
    Private Property PixelsPerRow() As Integer
        Get
            Return MyRatios(1)
        End Get
        Set(ByVal Value As Integer)
            MyRatios(1) = Value
        End Set
    End Property
    Private Property ColsPerPreviewCol() As Integer
        Get
            Return MyRatios(2)
        End Get
        Set(ByVal Value As Integer)
            MyRatios(2) = Value
        End Set
    End Property
    Private Property PixelsPerCol() As Integer
        Get
            Return MyRatios(3)
        End Get
        Set(ByVal Value As Integer)
            MyRatios(3) = Value
        End Set
    End Property

    ' Used to fill in the rectangles on the preview
    Private ReadOnly Property RectHeight() As Integer
        Get
            ' When grouping, each preview row is a fixed three pixels; otherwise each table row
            ' gets its own strip PixelsPerRow pixels tall.
            If UsingRowsPer Then
                Return ROWS_PER_ROW
            End If
            Return PixelsPerRow
        End Get
    End Property
    Private ReadOnly Property RectWidth() As Integer
        Get
            If UsingColsPer Then
                Return COLS_PER_COL
            End If
            Return PixelsPerCol
        End Get
    End Property

    ''' <summary>
    ''' PixelsPerRow of three or more means theRow2 is at least three times the row count, so the
    ''' table has no more rows than MyMaxPreviewRows and RowsPerPreviewRow is 1; code that
    ''' multiplies by it therefore works in both modes.
    ''' </summary>
    Private ReadOnly Property UsingRowsPer() As Boolean
        Get
            Return PixelsPerRow < ROWS_PER_ROW
        End Get
    End Property
    ''' <summary>
    ''' PixelsPerCol is measured per half-column, since every table column appears once per file; at
    ''' five or more pixels ColsPerPreviewCol is 1 by the same reasoning as for rows.
    ''' </summary>
    Private ReadOnly Property UsingColsPer() As Boolean
        Get
            Return PixelsPerCol < COLS_PER_COL
        End Get
    End Property

    ''' <summary>
    ''' Supplies the table, the visible rows, the scroll flags and the layout mode read here; it is
    ''' Nothing until UpdateDialog is called.
    ''' </summary>
    Private MyFileCompare As ACFileCompare   ' form that we derive our properties from

    ''' <summary>
    ''' Pixel x where the first preview column starts: half the unused width, plus one for the
    ''' canvas border.
    ''' </summary>
    Private MyLeftBuffer As Integer

    ''' <summary>
    ''' How many 3-pixel rows and 5-pixel columns fit on the canvas; they set the grouping factors.
    ''' </summary>
    Private MyMaxPreviewRows As Integer
    Private MyMaxPreviewCols As Integer

    ''' <summary>
    ''' CalculateScrollLocation overwrites it with a table column and row before it is passed to
    ''' ScrollToPoint.
    ''' </summary>
    Private MyMouseDownPt As Point      ' the coordinates of the last MouseDown event

    ''' <summary>
    ''' Set in Load so that resize events raised while the form is being built do not trigger a
    ''' redraw.
    ''' </summary>
    Private MyInitializedFlag As Boolean

    ''' <summary>
    ''' Width in pixels of the File1 half in side-by-side layout; File2 rectangles start this far
    ''' plus one pixel to the right. It is only updated while combined mode is off.
    ''' </summary>
    Private MySideXSideRightStart As Integer

    Private MyColorScheme As ACColorScheme

#End Region ' My variables

#Region "Read/write properties and methods"

    ''' <summary>
    ''' Returns False rather than throwing if reading the table fails. It also guarantees nonzero
    ''' row and column counts, which the divisions in RefreshOverview rely on.
    ''' </summary>
    Private ReadOnly Property OKToUseCompareTable() As Boolean
        Get
            Try
                If IsNothing(MyFileCompare) OrElse _
                    IsNothing(MyFileCompare.CompareTable) OrElse _
                    MyFileCompare.CompareTable.Rows.Count <= 0 OrElse _
                    MyFileCompare.CompareTable.Columns.Count <= 0 Then
                    Return False
                Else
                    Return True
                End If
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Everything drawn comes from this form, so this has to be called again whenever its table
    ''' changes.
    ''' </summary>
    Public Sub UpdateDialog(ByRef theFileCompare As ACFileCompare)
        ' Yes, we can use byref since we don't change the value of thefileCompare
        MyFileCompare = theFileCompare
        RefreshOverview()
    End Sub

    Private Sub ACPreviewPane_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SizeChanged
        If MyInitializedFlag Then
            RefreshOverview()
        End If
    End Sub

    Public Property ColorScheme() As ACColorScheme
        Get
            Return MyColorScheme
        End Get
        Set(ByVal Value As ACColorScheme)
            ' Redraws only when a different scheme instance is assigned; assigning the same one
            ' does nothing.
            If Value IsNot MyColorScheme Then
                MyColorScheme = Value
                RefreshOverview()
            End If
        End Set
    End Property

#End Region ' Read/write properties and methods

#Region "Shared methods and properties"

#End Region ' Shared methods and properties

#Region "Shared class methods and properties"

#End Region ' Shared class methods and properties

#Region "Class constructors"

    Public Sub New(ByVal theColorScheme As ACColorScheme)
        InitializeComponent()
        ' Zeroed so the scale properties can be read before the first refresh.
        MyRatios = New Integer() {0, 0, 0, 0}
        MyColorScheme = theColorScheme
        ' These handlers are attached to events reached through a global object and a type, not
        ' through this form, so they stay attached after the form closes until RemoveEventHandlers
        ' runs.
        AddHandler ACEnvironment.GlobalOptions.APOptionsChanged, AddressOf GlobalOptionsChanged_Handler
        AddHandler ACColorScheme.ColorSchemeChanged, AddressOf ColorSchemeChanged_Handler
        AddHandler ACColorScheme.ColorSchemeClosing, AddressOf ColorSchemeClosing_Handler
    End Sub

#End Region ' Class constructors

#Region "Non-Shared methods and properties"

    Private Sub RefreshOverview()
        ' A canvas this small is left as it is. This also keeps MyMaxPreviewRows at least 2 and
        ' MyMaxPreviewCols at least 1, so the divisions below never divide by zero.
        If picCanvas.Width < 10 Then Exit Sub
        If picCanvas.Height < 10 Then Exit Sub
        If OKToUseCompareTable Then
            Dim theRow, theCol As Integer
            Dim thePosition() As Integer
            Dim Key As String
            Dim theCellPosition As Integer

            Dim theRow1, theRow2, theColCount As Integer  ' Used to figure out how much of a cell to use
            Dim theDrawnTable As ACTableCell, theCurrentTable As ACTableCell
            Dim thetable As ACTable
            Dim thetablecoderow As ACTableRow
            Dim theTableCells As Hashtable
            ' Holds the table's lock for the whole measure-and-draw pass, including DrawOverview,
            ' so other code locking the same table cannot change it mid-pass.
            SyncLock MyFileCompare.CompareTable
                thetable = MyFileCompare.CompareTable
                ' Do the calculations to find out what to draw
                theRow2 = (picCanvas.Height - 2)         ' get the trailing row of pixels taken care of separately
                theColCount = (picCanvas.Width - 2)
                ' Side-by-side needs one extra pixel for the divider line between the halves.
                If Not MyFileCompare.CombinedActive Then
                    theColCount = theColCount - 1
                End If
                MyMaxPreviewRows = CInt(System.Math.Floor(theRow2 / ROWS_PER_ROW)) ' Round down
                MyMaxPreviewCols = CInt(System.Math.Floor(theColCount / COLS_PER_COL))
                ' Find out how many rows of the compare table per row of the preview
                RowsPerPreviewRow = CInt(System.Math.Ceiling(thetable.Rows.Count / MyMaxPreviewRows))
                ' Find out how many pixels we can use for a row
                PixelsPerRow = CInt(System.Math.Floor(theRow2 / thetable.Rows.Count))
                ' Find out how many cols of the compare table per col of a preview
                ColsPerPreviewCol = CInt(System.Math.Ceiling((thetable.Columns.Count * 2) / MyMaxPreviewCols))
                ' Find out how many pixels we can use for a column
                PixelsPerCol = CInt(System.Math.Floor(theColCount / (thetable.Columns.Count * 2)))
                ' Center the whole thing
                If UsingColsPer Then
                    ' The drawn width is the number of preview columns times RectWidth, and half
                    ' of what is left over goes on the left. For example, theColCount 200 with 3
                    ' table columns gives 6 half-columns of 33 pixels, 198 in all, so the buffer
                    ' is 1 before the border pixel is added.
                    MyLeftBuffer = CInt((theColCount - System.Math.Ceiling((thetable.Columns.Count * 2) / ColsPerPreviewCol) * RectWidth) / 2)
                Else
                    MyLeftBuffer = CInt((theColCount - (thetable.Columns.Count * 2 * RectWidth)) / 2)
                End If
                If MyLeftBuffer < 0 Then
                    MyLeftBuffer = 0
                End If
                MyLeftBuffer += 1    ' Compensation for 1-pixel 3D box
                If Not MyFileCompare.CombinedActive Then
                    If UsingColsPer Then
                        ' Half of the same drawn width, which is the width of the File1 half; 10
                        ' table columns at 10 pixels each give 100.
                        MySideXSideRightStart = CInt(System.Math.Ceiling((thetable.Columns.Count * 2) / ColsPerPreviewCol) * RectWidth / 2)
                    Else
                        MySideXSideRightStart = CInt(thetable.Columns.Count * 2 * RectWidth / 2)
                    End If
                End If
                ReDim thePosition(1)
                ' Don't redraw every pixel if we don't need to.
                ' And make sure we end up with what we need to draw
                theTableCells = New Hashtable
                ' Collapses the table into one entry per preview block, because with grouping many
                ' cells land on the same pixel position.
                For theRow = 0 To thetable.Rows.Count - 1
                    thetablecoderow = DirectCast(thetable.Rows(theRow), ACTableRow)
                    For theCol = 0 To thetable.Columns.Count - 1
                        theDrawnTable = thetablecoderow.Cell(theCol)
                        ' No need to redraw this square unless it's needed
                        If theDrawnTable.IsNumeric AndAlso ACEnvironment.GlobalOptions.UseNumericThresholds Then ' it's OK to redraw
                        ElseIf theDrawnTable.Different Then ' OK to draw
                        ElseIf Not theDrawnTable.InFile(Side.File1) Then ' OK to draw
                        ElseIf theDrawnTable.InFile(Side.File2) Then
                            ' Reached only for a cell that is not a thresholded numeric, not
                            ' Different and present in both files; the empty branches above let
                            ' every other cell fall through to drawing.
                            Continue For
                        End If
                        thePosition(0) = CalculateXPosition(theCol, Side.File1)
                        thePosition(1) = CalculateXPosition(theCol, Side.File2)
                        theCellPosition = CalculateYPosition(theRow)
                        ' If we already have a coded box, then we want to use the most-different box.
                        Key = thePosition(0).ToString & "|" & thePosition(1) & "|" & theCellPosition.ToString
                        ' The key holds the File1 x, File2 x and y pixel positions, which
                        ' DrawOverview splits back apart, so cells sharing a block share a key.
                        theCurrentTable = DirectCast(theTableCells(Key), ACTableCell)
                        ' The first cell of a block is stored. A later one replaces it if it is
                        ' numeric with a larger absolute percent difference, or is Different where
                        ' the stored one is not, or is present in both files where the stored one
                        ' is missing from either. Otherwise the stored cell stays.
                        If IsNothing(theCurrentTable) Then
                                theTableCells.Add(Key, theDrawnTable)
                        ElseIf (theDrawnTable.IsNumeric AndAlso theDrawnTable.AbsolutePercentDifference(thetable.NumericRangeType) > theCurrentTable.AbsolutePercentDifference(thetable.NumericRangeType)) Then
                                theTableCells.Item(Key) = theDrawnTable
                        ElseIf (theDrawnTable.Different AndAlso Not theCurrentTable.Different) Then ' take different over same
                                theTableCells.Item(Key) = theDrawnTable
                        ElseIf theDrawnTable.InFile(Side.File1) AndAlso theDrawnTable.InFile(Side.File2) Then
                                ' only take extra added/deleted over missing.
                                If Not theCurrentTable.InFile(Side.File1) OrElse Not theCurrentTable.InFile(Side.File2) Then
                                    theTableCells.Item(Key) = theDrawnTable
                                End If
                            End If
                    Next theCol
                Next theRow
                ' Drawn inside the lock because DrawOverview reads the table again.
                DrawOverview(theTableCells)
                thetable = Nothing
            End SyncLock
        Else
            ' Still called with no table so the canvas is cleared and the scale label emptied.
            DrawOverview(Nothing)
        End If
        ' Forces a Paint so the viewing-area frame is drawn over the new image.
        picCanvas.Invalidate()
    End Sub

    Private Sub DrawOverview(ByRef theTableCells As Hashtable)
        ' Paints into an off-screen bitmap the size of the canvas, which then replaces the canvas
        ' image; the viewing frame is added later by Paint.
        Dim retB As New Bitmap(picCanvas.Width, picCanvas.Height)
        Dim g As Graphics = Graphics.FromImage(retB)

        ' Erase everything
        g.Clear(picCanvas.BackColor)

        Dim theRow, theCol As Integer
        Dim PreviewHeight As Integer
        Dim theRect As Rectangle
        Dim thePosition() As Integer
        Dim theTableCell As ACTableCell
        Dim theBrush As SolidBrush
        Dim Separators() As Char, thePositions() As String
        Dim isNumeric As Boolean
        Dim Key As String

        If OKToUseCompareTable Then
            ' Draw all the background rectangles
            If UsingRowsPer Then
                ' The background covers whole preview blocks; 250 rows at 3 per preview row gives
                ' 84 blocks and 252 pixels.
                PreviewHeight = CInt(System.Math.Ceiling(MyFileCompare.CompareTable.Rows.Count / RowsPerPreviewRow) * RectHeight)
            Else
                PreviewHeight = CInt(RectHeight * MyFileCompare.CompareTable.Rows.Count)
            End If
            ' Each column first gets a full-height strip in the blank-line colours, so areas with
            ' no coded cells show as blank background.
            For theCol = 0 To MyFileCompare.CompareTable.Columns.Count - 1
                theRect = New Rectangle(CalculateXPosition(theCol, Side.File1), 0, RectWidth, PreviewHeight)
                g.FillRectangle(MyColorScheme.GetBrush(ACColorScheme.BrushIndex.DummyBlankLine), theRect)
                theRect = New Rectangle(CalculateXPosition(theCol, Side.File2), 0, RectWidth, PreviewHeight)
                g.FillRectangle(MyColorScheme.GetBrush(ACColorScheme.BrushIndex.BlankLine), theRect)
            Next theCol
            ' The divider sits at the end of the File1 half, in the pixel that CalculateXPosition
            ' leaves free between the halves.
            If Not MyFileCompare.CombinedActive Then
                g.DrawLine(MyColorScheme.GetPen(ACColorScheme.PenIndex.LineSelectedView), _
                           MyLeftBuffer + MySideXSideRightStart, _
                           0, _
                           MyLeftBuffer + MySideXSideRightStart, _
                           PreviewHeight)
            End If
            ' Hold off on the selected codes until all other calculations are done.
            ' Draw the codes
            If Not IsNothing(theTableCells) AndAlso theTableCells.Keys.Count > 0 Then
                Separators = New Char() {CChar("|")}
                ReDim thePosition(2)
                ' Positions come back from the key as File1 x, File2 x and y, in the order
                ' RefreshOverview joined them.
                For Each Key In theTableCells.Keys
                    thePositions = Key.Split(Separators)
                    theTableCell = DirectCast(theTableCells.Item(Key), ACTableCell)
                    ' My numeric stuff should be safe because I already took care of it earlier
                    For theCol = 0 To 2
                        thePosition(theCol) = CInt(thePositions(theCol))
                    Next theCol
                    ' With thresholds on, a numeric cell is coloured by its percent difference and
                    ' uses the same brush for both sides; otherwise each side takes the cell's own
                    ' brush.
                    isNumeric = (theTableCell.IsNumeric AndAlso ACEnvironment.GlobalOptions.UseNumericThresholds)
                    If isNumeric Then
                        theBrush = New SolidBrush(MyColorScheme.GetThresholdColor(theTableCell.PercentDifference(MyFileCompare.CompareTable.NumericRangeType)))
                    Else
                        theBrush = CType(theTableCell.BackColorBrush(MyColorScheme, Side.File1), SolidBrush)
                    End If
                    theRect = New Rectangle(thePosition(0), thePosition(2), RectWidth, RectHeight)
                    g.FillRectangle(theBrush, theRect)
                    If Not isNumeric Then
                        theBrush = CType(theTableCell.BackColorBrush(MyColorScheme, Side.File2), SolidBrush)
                    End If
                    theRect = New Rectangle(thePosition(1), thePosition(2), RectWidth, RectHeight)
                    g.FillRectangle(theBrush, theRect)
                    ' Only the brush created here is disposed; brushes from BackColorBrush are
                    ' not.
                    If isNumeric Then
                        theBrush.Dispose()
                    End If
                Next Key
            End If

            ' The label reports the grouping factors, both 1 when every table row and column has
            ' its own pixels.
            lblScale.Text = APMessages.OverviewScale(RowsPerPreviewRow, ColsPerPreviewCol)
        Else
            lblScale.Text = String.Empty
        End If

        ACEnvironment.ReplaceImage(picCanvas, retB)

        g.Dispose()
    End Sub

    Private Sub picCanvas_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles picCanvas.Paint
        ' Runs on every repaint, so the frame follows scrolling with only an invalidate.
        DrawViewingArea(e.Graphics)
    End Sub

    Private Sub DrawViewingArea(ByRef g As Graphics)
        If OKToUseCompareTable Then
            Dim theOtherColumns As Integer, LeftXPosition As Integer, YPosition As Integer
            Dim theWidth As Integer, theHeight As Integer
            Dim theLeftColPosition As Integer, theRightColPosition As Integer
            ' The first and last visible table rows are mapped to preview rows; the last is capped
            ' at the table's final row when the view runs past the end.
            Dim theTopRowPosition As Integer = OverviewRow(MyFileCompare.StartRow)
            Dim bottomRowPosition As Integer = OverviewRow(CInt(IIf(MyFileCompare.StartRow + _
                                MyFileCompare.DisplayCount > MyFileCompare.CompareTable.Rows.Count, _
                            MyFileCompare.CompareTable.Rows.Count - 1, _
                            MyFileCompare.StartRow + MyFileCompare.DisplayCount - 1)))

            Dim theFileCount As Integer = MyFileCompare.RemainingColumns(Side.File1)
            Dim theFileCount2 As Integer = MyFileCompare.RemainingColumns(Side.File2)
            ' Columns counted by neither RemainingColumns call; together with theFileCount they
            ' fix the rightmost column of the frame.
            theOtherColumns = MyFileCompare.CompareTable.Columns.Count - (theFileCount + theFileCount2)  ' non-file specific columns
            theRightColPosition = theFileCount + theOtherColumns - 1
            Dim viewColor As Pen = MyColorScheme.GetPen(ACColorScheme.PenIndex.LineSelectedView)
            Dim c As Integer = 1 'Compensates for column added in for width of ins/del flags
            Dim col As Integer = 0
            ' With a normalized compare on several keys, a locked key column and theFileCount
            ' above zero, the key frame spans columns 0 to keys minus 1, and the main frame starts
            ' keys columns after theFileCount.
            If MyFileCompare.CompareTable.NormalizedCompare _
            AndAlso MyFileCompare.CompareTable.FileSchema.AllKeys.Count > 1 _
            AndAlso ACEnvironment.GlobalOptions.LockedKeyColumn _
            AndAlso theFileCount > 0 Then col = MyFileCompare.CompareTable.FileSchema.AllKeys.Count - 1 : c = col + 1
            YPosition = theTopRowPosition * RectHeight
            ' The height covers all visible preview rows, from the first to the last inclusive,
            ' plus one pixel.
            theHeight = (1 + bottomRowPosition - theTopRowPosition) * RectHeight + 1
            If MyFileCompare.CombinedActive Then
                ' A locked key column gets its own frame, from just left of the first rectangle to
                ' the end of the last key column's File2 rectangle.
                If ACEnvironment.GlobalOptions.LockedKeyColumn AndAlso theFileCount > 0 Then
                    theLeftColPosition = MyLeftBuffer - 1
                    theWidth = CalculateXPosition(col, Side.File2) + RectWidth - theLeftColPosition
                    g.DrawRectangle(viewColor, theLeftColPosition, YPosition, theWidth, theHeight)
                Else
                    c = 0 'No key in column 0 offset by 1, so no compensation needed at all
                End If
                ' Don't do the lower right corner.
                theLeftColPosition = CalculateXPosition(theFileCount + c, Side.File1) - 1
                theWidth = CalculateXPosition(theRightColPosition, Side.File2) + RectWidth - theLeftColPosition
                g.DrawRectangle(viewColor, theLeftColPosition, YPosition, theWidth, theHeight)
            Else
                ' Each frame is drawn twice, the second moved by MySideXSideRightStart plus one so
                ' it lands on the File2 half exactly where CalculateXPosition places File2
                ' rectangles.
                If ACEnvironment.GlobalOptions.LockedKeyColumn AndAlso theFileCount > 0 Then
                    theLeftColPosition = MyLeftBuffer - 1
                    theWidth = CalculateXPosition(col, Side.File1) + RectWidth - theLeftColPosition
                    g.DrawRectangle(viewColor, theLeftColPosition, YPosition, theWidth, theHeight)
                    theLeftColPosition += MySideXSideRightStart + 1
                    g.DrawRectangle(viewColor, theLeftColPosition, YPosition, theWidth, theHeight)
                Else
                    c = 0 'No key in column 0 offset by 1, so no compensation needed at all
                End If
                'Draw left-side window
                theLeftColPosition = CalculateXPosition(theFileCount + c, Side.File1) - 1
                theWidth = CalculateXPosition(theRightColPosition, Side.File1) + RectWidth - theLeftColPosition
                g.DrawRectangle(viewColor, theLeftColPosition, YPosition, theWidth, theHeight)
                'Draw right-side window
                theLeftColPosition += MySideXSideRightStart + 1
                g.DrawRectangle(viewColor, theLeftColPosition, YPosition, theWidth, theHeight)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each row starts one pixel down for the border; with grouping at 3 per preview row, rows 30
    ''' to 32 all map to y 31.
    ''' </summary>
    Private Function CalculateYPosition(ByVal Row As Integer) As Integer
        If UsingRowsPer Then
            Return CInt(1 + System.Math.Floor(Row / RowsPerPreviewRow) * ROWS_PER_ROW)
        Else
            Return 1 + (Row * PixelsPerRow)
        End If
    End Function

    ''' <summary>
    ''' Combined layout gives each column two adjacent rectangles, so File1 steps by twice RectWidth
    ''' and File2 sits one RectWidth further. Side-by-side steps by one RectWidth and shifts File2
    ''' past the divider. For example, combined with RectWidth 10 and buffer 1, column 3 gives File1
    ''' at 61 and File2 at 71.
    ''' </summary>
    Private Function CalculateXPosition(ByVal Col As Integer, ByVal Which As Side) As Integer
        Dim myCol As Integer = 0
        If Which = Side.File1 Then
            ' File A (0)
            If MyFileCompare.CombinedActive Then
                If UsingColsPer Then
                    myCol = CInt(System.Math.Floor(Col / ColsPerPreviewCol) * RectWidth * 2 + MyLeftBuffer)
                Else
                    myCol = Col * RectWidth * 2 + MyLeftBuffer
                End If
            Else
                If UsingColsPer Then
                    myCol = CInt(System.Math.Floor(Col / ColsPerPreviewCol) * RectWidth + MyLeftBuffer)
                Else
                    myCol = Col * RectWidth + MyLeftBuffer
                End If
            End If
        Else ' File B (1)
            myCol = CalculateXPosition(Col, Side.File1)
            If MyFileCompare.CombinedActive Then
                myCol += RectWidth
            Else
                myCol += MySideXSideRightStart + 1
            End If
        End If
        Return myCol
    End Function

    ''' <summary>
    ''' Only records the point; the Click that follows does the work.
    ''' </summary>
    Private Sub picCanvas_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picCanvas.MouseDown
        MyMouseDownPt.X = e.X
        MyMouseDownPt.Y = e.Y
    End Sub

    Private Sub picCanvas_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picCanvas.Click
        ' CalculateScrollLocation rewrites MyMouseDownPt into table coordinates before it is
        ' handed on.
        If CalculateScrollLocation() Then
            MyFileCompare.ScrollToPoint(MyMouseDownPt)
        End If
    End Sub

    Private Function CalculateScrollLocation() As Boolean
        ' Returns False when there is no usable table or the compare form uses neither scroll bar.
        If (Not OKToUseCompareTable) OrElse (Not (MyFileCompare.UsingHScroll OrElse MyFileCompare.UsingVScroll)) Then Return False
        Dim FileRow, FileCol, EndRow, EndCol, theRow, theCol As Integer
        Dim theTableCell As ACTableCell, theTableCellRow As ACTableRow
        Dim hasSelection As Boolean = False

        ' The pixel becomes a block of table cells; y 31 with RectHeight 3 and 3 rows per preview
        ' row gives rows 30 to 32. The clamps then keep both ends inside the table with the start
        ' no later than the end.
        FileRow = OverviewRow() * RowsPerPreviewRow
        EndRow = FileRow + RowsPerPreviewRow - 1
        FileCol = CompareTableCol(OverviewCol())
        EndCol = FileCol + ColsPerPreviewCol - 1
        If FileRow > MyFileCompare.CompareTable.Rows.Count - 1 Then
            FileRow = MyFileCompare.CompareTable.Rows.Count - 1
        End If
        If EndRow > MyFileCompare.CompareTable.Rows.Count - 1 Then
            EndRow = MyFileCompare.CompareTable.Rows.Count - 1
        End If
        If FileRow < 0 Then FileRow = 0
        If EndRow < 0 Then EndRow = 0
        If FileRow > EndRow Then FileRow = EndRow
        If FileCol > MyFileCompare.CompareTable.Columns.Count - 1 Then
            FileCol = MyFileCompare.CompareTable.Columns.Count - 1
        End If
        If EndCol > MyFileCompare.CompareTable.Columns.Count - 1 Then
            EndCol = MyFileCompare.CompareTable.Columns.Count - 1
        End If
        If FileCol < 0 Then FileCol = 0
        If EndCol < 0 Then EndCol = 0
        If EndCol < FileCol Then FileCol = EndCol
        Dim theSelectedCell As ACTableCell = Nothing
        SyncLock MyFileCompare.CompareTable
            With MyFileCompare.CompareTable
                For theRow = FileRow To EndRow
                    theTableCellRow = DirectCast(.Rows(theRow), ACTableRow)
                    For theCol = FileCol To EndCol
                        theTableCell = theTableCellRow.Cell(theCol)
                        ' Identical cells present in both files are ignored. The first remaining
                        ' cell is taken, and a later numeric cell replaces it only with a larger
                        ' absolute percent difference.
                        If Not theTableCell.Different AndAlso theTableCell.InFile(Side.File1) AndAlso theTableCell.InFile(Side.File2) Then Continue For
                        If IsNothing(theSelectedCell) OrElse (theTableCell.IsNumeric AndAlso theTableCell.AbsolutePercentDifference(.NumericRangeType) > theSelectedCell.AbsolutePercentDifference(.NumericRangeType)) Then
                            theSelectedCell = theTableCell
                            MyMouseDownPt.X = theCol : MyMouseDownPt.Y = theRow : hasSelection = True
                        End If
                    Next theCol
                Next theRow
            End With
        End SyncLock
        ' With nothing different in the block, the point falls back to the block's middle; after
        ' the clamps both values are non-negative, so this case also succeeds.
        If Not hasSelection Then
            MyMouseDownPt.X = CInt((FileCol + EndCol) / 2)
            MyMouseDownPt.Y = CInt((FileRow + EndRow) / 2)
            hasSelection = (MyMouseDownPt.X >= 0 AndAlso MyMouseDownPt.Y >= 0)
        End If
        ' The chosen column is shifted by the locked key columns before it is returned.
        If hasSelection Then MyMouseDownPt.X = AdjustedCompareTableCol(MyMouseDownPt.X)
        Return hasSelection
    End Function

    Private Function OverviewRow() As Integer
        ' Maps the pressed pixel to a preview row index in whole RectHeight steps.
        Return CInt(System.Math.Floor(MyMouseDownPt.Y / RectHeight))
    End Function

    Private Function OverviewRow(ByVal CompareTableRow As Integer) As Integer
        ' Converts a table row to a preview row; without grouping the two are equal.
        If UsingRowsPer Then Return CInt(System.Math.Floor(CompareTableRow / RowsPerPreviewRow))
        Return CompareTableRow
    End Function

    Private Function OverviewCol() As Integer
        ' Counts RectWidth steps from MyLeftBuffer; in combined layout each table column covers
        ' two such steps.
        Return CInt(System.Math.Floor((MyMouseDownPt.X - MyLeftBuffer) / RectWidth))
    End Function

    Private Function AdjustedCompareTableCol(ByVal theCol As Integer) As Integer
        AdjustedCompareTableCol = theCol
        ' With a locked key column, a normalized compare subtracts the key count from columns at
        ' or past it, and any other compare subtracts one from column 1 and up. Lower columns are
        ' returned unchanged.
        If ACEnvironment.GlobalOptions.LockedKeyColumn Then
            If MyFileCompare.CompareTable.NormalizedCompare Then
                If AdjustedCompareTableCol >= MyFileCompare.CompareTable.FileSchema.AllKeys.Count Then
                    AdjustedCompareTableCol = AdjustedCompareTableCol - MyFileCompare.CompareTable.FileSchema.AllKeys.Count
                End If
            ElseIf AdjustedCompareTableCol >= 1 Then
                AdjustedCompareTableCol -= 1
            End If
        End If
    End Function

    Private Function CompareTableCol(ByVal thePreviewCol As Integer) As Integer
        Dim theCol As Integer
        ' Combined layout halves the preview index because File1 and File2 alternate. In
        ' side-by-side, an index past the File1 half is moved back by the half's width in columns;
        ' with 10 columns, RectWidth 10 and MySideXSideRightStart 100, preview column 13 becomes
        ' table column 3.
        If MyFileCompare.CombinedActive Then
            theCol = CInt(System.Math.Floor(thePreviewCol / 2) * ColsPerPreviewCol)
        Else
            If thePreviewCol * ColsPerPreviewCol >= MyFileCompare.CompareTable.Columns.Count Then
                thePreviewCol = CInt(thePreviewCol - MySideXSideRightStart / RectWidth)
            End If
            theCol = thePreviewCol * ColsPerPreviewCol
        End If
        Return theCol
    End Function

    Public Sub RemoveEventHandlers()
        ' Undoes the constructor's subscriptions; until this runs the handlers below keep being
        ' called for this form.
        RemoveHandler ACEnvironment.GlobalOptions.APOptionsChanged, AddressOf GlobalOptionsChanged_Handler
        RemoveHandler ACColorScheme.ColorSchemeChanged, AddressOf ColorSchemeChanged_Handler
        RemoveHandler ACColorScheme.ColorSchemeClosing, AddressOf ColorSchemeClosing_Handler
    End Sub

    Public Sub GlobalOptionsChanged_Handler(ByVal FontChanged As Boolean, ByVal FileViewChanged As Boolean)
        RefreshOverview()
    End Sub

    Public Sub ColorSchemeChanged_Handler(ByVal theCS As ACColorScheme, ByVal FileColorChanged As Boolean, ByVal NumColorChanged As Boolean, ByVal DirColorChanged As Boolean)
        ' Changes to other schemes are ignored.
        If theCS Is MyColorScheme Then RefreshOverview()
    End Sub

    Public Sub ColorSchemeClosing_Handler(ByVal theClosingCS As ACColorScheme, ByVal theReplacementCS As ACColorScheme)
        ' Switching through the property redraws with the replacement scheme.
        If MyColorScheme Is theClosingCS Then ColorScheme = theReplacementCS
    End Sub

#End Region ' Non-Shared methods and properties

#Region "Class events"

    Private Sub ACOverview_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Restores the position saved by the last closed overview, if any.
        If Not MyLastLocation.IsEmpty Then DesktopLocation = MyLastLocation
        MyInitializedFlag = True
    End Sub

    Public Sub ViewAreaChanged()
        ' The bitmap is still valid; only the frame drawn in Paint changes.
        picCanvas.Invalidate()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Close()
    End Sub

    Private Sub ACOverview_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Only the position of a window in normal state is kept.
        If WindowState = FormWindowState.Normal Then
            MyLastLocation = DesktopLocation
        End If
    End Sub

#End Region 'class events
End Class
