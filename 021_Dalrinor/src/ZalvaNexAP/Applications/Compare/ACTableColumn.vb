' Describes one compared column, whose left and right header text reuse the inherited cell value
' slots. Alongside the headers it tracks per-side pixel widths, the field index each side's file
' uses for the column, and the header height measured with the header font. Numeric cells call
' SetMinMaxValues as they are constructed, accumulating the column's overall value span and its
' largest single-cell gap. Range reports those figures back to each cell's percentage calculation.
' Header brushes pick left-only, right-only, single or per-side header colors from the inherited
' difference and presence flags.
Namespace ZalvaNexAP.Applications.Compare

    Partial Public Class ACTableColumn
        Inherits ACTableCell
#Region "Private data"
        ''' <summary>
        ''' Per-side arrays; InitializeColumnSize fills slot 0 from the left header and slot 1 from
        ''' the right.
        ''' </summary>
        Private MyColWidth() As Integer
        Private MyTextWidth() As Integer
        Private MyFileColIndex() As Integer
        Private MyColHeight As Integer
#End Region

        ''' <summary>
        ''' Both headers start as the column's name; a side stays out of the file (-1) until its
        ''' field index is set.
        ''' </summary>
        Public Sub New(ByVal theName As String)
            ' Passing Nothing as the column makes the base constructor skip numeric detection, so
            ' a new column is non-numeric until its first SetMinMaxValues call.
            MyBase.New(theName, theName, Nothing)
            MyColWidth = New Integer() {0, 0}
            MyTextWidth = New Integer() {0, 0}
            MyFileColIndex = New Integer() {-1, -1}
        End Sub

#Region "Properties"
        Public Property LeftHeader() As String
            Get
                Return myData(0)
            End Get
            Set(ByVal Value As String)
                myData(0) = Value
            End Set
        End Property

        Public Property RightHeader() As String
            Get
                Return myData(1)
            End Get
            Set(ByVal Value As String)
                myData(1) = Value
            End Set
        End Property

        Public Function FileColIndex(ByVal Which As Side) As Integer
            Return MyFileColIndex(Which)
        End Function

        Public Sub FileColIndex(ByVal Which As Side, ByVal Index As Integer)
            MyFileColIndex(Which) = Index
        End Sub

        Public Sub ColWidth(ByVal W As Integer, ByVal Which As Side)
            MyColWidth(Which) = W
        End Sub

        Public Function ColWidth(ByVal Which As Side) As Integer
            Return MyColWidth(Which)
        End Function

        Public Sub TextWidth(ByVal W As Integer, ByVal Which As Side)
            MyTextWidth(Which) = W
        End Sub

        Public Function TextWidth(ByVal Which As Side) As Integer
            Return MyTextWidth(Which)
        End Function

        ''' <summary>
        ''' Normal is the spread of every value seen on both sides; any other range type returns the
        ''' largest per-cell gap. Cells (3,7) then (10,4) give Normal 10-3 = 7 and per-cell 6.
        ''' </summary>
        Public Function Range(ByVal Which As NumericRangeType) As Double
            If Which = NumericRangeType.Normal Then
                Return MyMaxValue - MyMinValue
            Else
                Return MyMaxCellRange
            End If
        End Function

        ''' <summary>
        ''' Running extremes and largest gap, all zero until the first SetMinMaxValues call.
        ''' </summary>
        Private MyMinValue As Double
        Private MyMaxValue As Double
        Private MyMaxCellRange As Double
        Public Sub SetMinMaxValues(ByVal LValue As Double, ByVal RValue As Double)
            ' A Static local in an instance method keeps one value per column object, so True here
            ' means no values have been recorded for this column yet.
            Static HasBeenSet As Boolean = True

            If HasBeenSet Then
                HasBeenSet = False
                ' The first numeric cell also marks the column itself as numeric.
                myIsNumericFlag = True
                ' The first pair seeds min, max and gap directly, so the zero defaults never take
                ' part.
                MyMaxCellRange = Math.Abs(LValue - RValue)
                If LValue < RValue Then
                    MyMinValue = LValue
                    MyMaxValue = RValue
                Else
                    MyMinValue = RValue
                    MyMaxValue = LValue
                End If
            Else
                ' Later pairs only widen the span; each value is tested against both bounds, since
                ' either side may hold the new extreme.
                If LValue < MyMinValue Then
                    MyMinValue = LValue
                End If
                If RValue < MyMinValue Then
                    MyMinValue = RValue
                End If
                If LValue > MyMaxValue Then
                    MyMaxValue = LValue
                End If
                If RValue > MyMaxValue Then
                    MyMaxValue = RValue
                End If
                ' The gap uses the absolute difference, so which side is larger does not matter.
                If Math.Abs(LValue - RValue) > MyMaxCellRange Then
                    MyMaxCellRange = Math.Abs(LValue - RValue)
                End If
            End If
        End Sub

        Public ReadOnly Property HeaderHeight() As Integer
            Get
                Return MyColHeight
            End Get
        End Property
#End Region

#Region "Public Methods"
        ''' <summary>
        ''' Each width is the measured header width rounded up plus 2 pixels, text width starts
        ''' equal to it, and the height is the taller of the two rounded-up heights plus 2.
        ''' </summary>
        Public Function InitializeColumnSize(ByVal g As Graphics) As Integer
            Dim s As SizeF

            s = g.MeasureString(Me.Text(Side.L), Me.Font())
            MyColWidth(0) = CInt(Math.Ceiling(s.Width)) + 2
            MyTextWidth(0) = MyColWidth(0)
            MyColHeight = CInt(Math.Ceiling(s.Height)) + 2

            s = g.MeasureString(Me.Text(Side.R), Me.Font())
            MyColWidth(1) = CInt(Math.Ceiling(s.Width)) + 2
            MyTextWidth(1) = MyColWidth(1)
            ' IIf evaluates both branches and returns Object, which is converted back to Integer
            ' on assignment.
            MyColHeight = IIf(MyColHeight > CInt(Math.Ceiling(s.Height)) + 2, MyColHeight, CInt(Math.Ceiling(s.Height)) + 2)

            MyTextWidth(0) = MyColWidth(0)
            MyTextWidth(1) = MyColWidth(1)

        End Function
#End Region

#Region "Appearance"
        Public Overrides Function Font() As Font
            Return ACEnvironment.GlobalOptions.HeaderFont
        End Function

        ''' <summary>
        ''' For a column marked different, a side whose file holds the column gets that side's only
        ''' color, and a side whose file lacks it gets the other side's only color. Otherwise
        ''' SingleHeader selects the shared color ahead of the per-side header color.
        ''' </summary>
        Public Function BackColorBrush(ByVal theCS As ACColorScheme, ByVal Which As Side, ByVal SingleHeader As Boolean) As Brush
            If Which = Side.L Then
                If myDiffFlag Then
                    If myInFileFlag(0) Then
                        Return theCS.GetBrush(ACColorScheme.BrushIndex.LeftOnlyHeaderBackColor)
                    Else
                        Return theCS.GetBrush(ACColorScheme.BrushIndex.RightOnlyHeaderBackColor)
                    End If
                ElseIf SingleHeader Then
                    Return theCS.GetBrush(ACColorScheme.BrushIndex.SingleHeaderBackColor)
                Else
                    Return theCS.GetBrush(ACColorScheme.BrushIndex.LeftHeaderBackColor)
                End If
            Else
                If myDiffFlag Then
                    If myInFileFlag(1) Then
                        Return theCS.GetBrush(ACColorScheme.BrushIndex.RightOnlyHeaderBackColor)
                    Else
                        Return theCS.GetBrush(ACColorScheme.BrushIndex.LeftOnlyHeaderBackColor)
                    End If
                ElseIf SingleHeader Then
                    Return theCS.GetBrush(ACColorScheme.BrushIndex.SingleHeaderBackColor)
                Else
                    Return theCS.GetBrush(ACColorScheme.BrushIndex.RightHeaderBackColor)
                End If
            End If
        End Function

        ''' <summary>
        ''' Differs from the background: a different column missing on this side gets the other
        ''' side's only color only when SingleHeader is set, and otherwise falls through to this
        ''' side's plain header color.
        ''' </summary>
        Public Function ForeColorBrush(ByVal theCS As ACColorScheme, ByVal Which As Side, ByVal SingleHeader As Boolean) As Brush
            If Which = Side.L Then
                If myDiffFlag Then
                    If myInFileFlag(0) Then
                        Return theCS.GetBrush(ACColorScheme.BrushIndex.LeftOnlyHeaderForeColor)
                    ElseIf SingleHeader Then
                        Return theCS.GetBrush(ACColorScheme.BrushIndex.RightOnlyHeaderForeColor)
                    End If
                ElseIf SingleHeader Then
                    Return theCS.GetBrush(ACColorScheme.BrushIndex.SingleHeaderForeColor)
                End If
                ' Reached for a same column without SingleHeader, and for a different column
                ' missing on the left without SingleHeader.
                Return theCS.GetBrush(ACColorScheme.BrushIndex.LeftHeaderForeColor)
            Else
                If myDiffFlag Then
                    If myInFileFlag(1) Then
                        Return theCS.GetBrush(ACColorScheme.BrushIndex.RightOnlyHeaderForeColor)
                    ElseIf SingleHeader Then
                        Return theCS.GetBrush(ACColorScheme.BrushIndex.LeftOnlyHeaderForeColor)
                    End If
                ElseIf SingleHeader Then
                    Return theCS.GetBrush(ACColorScheme.BrushIndex.SingleHeaderForeColor)
                End If
                Return theCS.GetBrush(ACColorScheme.BrushIndex.RightHeaderForeColor)
            End If
        End Function
#End Region

#Region "ToString Override"

        Public Overrides Function ToString() As String
            ' Replaces the base ToString, which throws, so a column can be listed by its left
            ' header text.
            Return Me.LeftHeader
        End Function

#End Region

    End Class

End Namespace
