' Holds one pair of left and right values for a single table cell and decides, as it is built,
' whether both can be compared as numbers. A pair counts as numeric when both are plain numbers,
' or when both are colon-separated day:hour:minute:second times converted to seconds. Each numeric
' cell passes its pair to the owning ACTableColumn, which widens its running minimum, maximum and
' largest per-cell gap. CalculateNumericDifference divides by those column ranges, so it belongs
' after every cell of the column has been constructed. Difference and per-side presence flags are
' set from outside and choose the brushes used to paint each side.
Namespace ZalvaNexAP.Applications.Compare

    Public Class ACTableCell

#Region "Protected data"
        ''' <summary>
        ''' Slot 0 holds the left value and slot 1 the right; Text and ACTableColumn's header
        ''' properties read and write these slots.
        ''' </summary>
        Protected myData(1) As String
        Protected myDiffFlag As Boolean
        ''' <summary>
        ''' Both sides start False, so a cell paints with the not-exists colors until InFile sets
        ''' them.
        ''' </summary>
        Protected myInFileFlag() As Boolean = {False, False}
        Protected myIsNumericFlag As Boolean = False
        Protected myNumericType As ACNumericType = ACNumericType.UNDEFINED
        ''' <summary>
        ''' One percentage per range type, filled by CalculateNumericDifference and left at zero for
        ''' non-numeric cells.
        ''' </summary>
        Protected myPercentDifference() As Double = {0, 0}
#End Region

#Region "Construction/Destruction"
        Public Sub New(ByVal LData As String, ByVal RData As String, ByRef theColumn As ACTableColumn)
            MyBase.New()
            myData(0) = LData
            myData(1) = RData
            ' Detection runs inside the constructor, so the column's min and max are updated as
            ' each cell is built.
            CheckForNumericData(theColumn)
        End Sub
#End Region

#Region "Column Cell Max Value Difference Information"

        Private Sub CheckForNumericData(ByRef theColumn As ACTableColumn)
            Dim LArray() As String
            Dim RArray() As String

            ' ACTableColumn passes Nothing for itself, so header cells skip numeric detection
            ' entirely.
            If IsNothing(theColumn) Then Exit Sub

            If Information.IsNumeric(myData(0)) AndAlso Information.IsNumeric(myData(1)) Then
                myIsNumericFlag = True
                myNumericType = ACNumericType.Numeric
                ' Both strings have already passed IsNumeric and are converted to Double for the
                ' call.
                theColumn.SetMinMaxValues(myData(0), myData(1))
            ElseIf myData(0).IndexOf(":"c) >= 0 Then
                ' Reached when the left value contains a colon; only the left is checked, so a
                ' right value without one splits into a single part and fails the length test
                ' below.
                LArray = myData(0).Split(":"c)
                RArray = myData(1).Split(":"c)

                ' Three parts mean hours:minutes:seconds and four add days in front, so "1:02:03"
                ' against "0:59:00:10" passes.
                If (LArray.Length = 3 OrElse LArray.Length = 4) AndAlso _
                   (RArray.Length = 3 OrElse RArray.Length = 4) AndAlso _
                   IsAllNumeric(LArray) AndAlso IsAllNumeric(RArray) Then
                    myIsNumericFlag = True
                    myNumericType = ACNumericType.CycleTime
                    theColumn.SetMinMaxValues(ConvertDHMSToSeconds(LArray), ConvertDHMSToSeconds(RArray))
                End If
            End If
        End Sub

        Private Function IsAllNumeric(ByVal theValues() As String) As Boolean
            Dim ALine As String

            For Each ALine In theValues
                If Not Information.IsNumeric(ALine) Then
                    Return False
                End If
            Next
            Return True
        End Function

        Private Function ConvertDHMSToSeconds(ByVal theValues() As String) As Double
            Dim Index As Integer
            Dim DHMS As Double
            Dim AValue As Double

            DHMS = 0
            AValue = 0

            ' Walks backwards so each part's weight depends on its distance from the end:
            ' "1:02:03:04" gives 4 + 3*60 + 2*3600 + 1*86400 = 93784 seconds, while "02:03:04"
            ' gives 7384.
            For Index = theValues.Length - 1 To 0 Step -1
                ' Each part string is converted to Double; parts before the fourth from the end
                ' would add nothing.
                AValue = theValues(Index)

                If Index = theValues.Length - 1 Then
                    DHMS += AValue
                ElseIf Index = theValues.Length - 2 Then
                    DHMS += (AValue * 60)
                ElseIf Index = theValues.Length - 3 Then
                    DHMS += (AValue * 3600)
                ElseIf Index = theValues.Length - 4 Then
                    DHMS += (AValue * 86400)
                End If
            Next

            Return DHMS
        End Function

        Public ReadOnly Property IsNumeric() As Boolean
            Get
                Return myIsNumericFlag
            End Get
        End Property

        Public Sub CalculateNumericDifference(ByRef theColumn As ACTableColumn)
            Dim LValue As Double
            Dim RValue As Double
            Dim NumericRange As NumericRangeType

            If Not Me.IsNumeric Then Exit Sub

            LValue = 0
            RValue = 0
            Select Case myNumericType
                Case ACNumericType.Numeric
                    LValue = CDbl(myData(0))
                    RValue = CDbl(myData(1))
                ' Only the original strings are stored, so times are split and converted again
                ' here.
                Case ACNumericType.CycleTime
                    Dim LArray() As String
                    Dim RArray() As String
                    LArray = myData(0).Split(":"c)
                    RArray = myData(1).Split(":"c)
                    LValue = ConvertDHMSToSeconds(LArray)
                    RValue = ConvertDHMSToSeconds(RArray)
            End Select

            For NumericRange = NumericRangeType.Normal To NumericRangeType.PerCell
                ' A zero range (all values in the column equal, or none recorded) yields 0 instead
                ' of a division by zero.
                If theColumn.Range(NumericRange) = 0 Then
                    myPercentDifference(NumericRange) = 0
                Else
                    ' Scales left minus right to a percentage of the column range, rounded to
                    ' three decimals, then flips the sign so it reads right minus left. For
                    ' example, L=10, R=15 and range 20 give CInt(-25000)/1000 = -25, stored as 25;
                    ' the magnitude stays within 100 when this cell fed the same column.
                    myPercentDifference(NumericRange) = CInt(((LValue - RValue) / theColumn.Range(NumericRange)) * 100000.0) / 1000.0
                    myPercentDifference(NumericRange) *= -1
                End If
            Next
        End Sub

        Public Function PercentDifference(ByVal Which As NumericRangeType) As Double
            Return myPercentDifference(Which)
        End Function

        Public Function AbsolutePercentDifference(ByVal Which As NumericRangeType) As Double
            Return Math.Abs(myPercentDifference(Which))
        End Function

#End Region

#Region "Properties"
        Public Property Different() As Boolean
            Get
                Return myDiffFlag
            End Get
            Set(ByVal Value As Boolean)
                myDiffFlag = Value
            End Set
        End Property

        Public Function InFile(ByVal Which As Side) As Boolean
            Return myInFileFlag(Which)
        End Function

        ''' <summary>
        ''' Setter overload paired with the function above; BackColorBrush checks these flags before
        ''' the difference flag.
        ''' </summary>
        Public Sub InFile(ByVal Which As Side, ByVal f As Boolean)
            myInFileFlag(Which) = f
        End Sub

        Public Function Text(ByVal Which As Side) As String
            Return myData(Which)
        End Function
#End Region

#Region "Appearance"
        Public Overridable Function Font() As Font
            Return ACEnvironment.GlobalOptions.DataFont
        End Function

        Public Overridable Function StringSize(ByVal g As Graphics, ByVal Which As Side) As SizeF
            Return g.MeasureString(Me.Text(Which), Me.Font())
        End Function

        ''' <summary>
        ''' Presence wins over difference: a side missing from its file gets that side's not-exists
        ''' color, and only present sides are colored same or different by myDiffFlag.
        ''' </summary>
        Public Function BackColorBrush(ByVal theCS As ACColorScheme, ByVal Which As Side) As Brush
            If Not myInFileFlag(Which) Then
                If Which = Side.L Then
                    Return theCS.GetBrush(ACColorScheme.BrushIndex.LeftNotExistsBackColor)
                Else
                    Return theCS.GetBrush(ACColorScheme.BrushIndex.RightNotExistsBackColor)
                End If
            Else
                If Not myDiffFlag Then
                    If Which = Side.L Then
                        Return theCS.GetBrush(ACColorScheme.BrushIndex.LeftSameBackColor)
                    Else
                        Return theCS.GetBrush(ACColorScheme.BrushIndex.RightSameBackColor)
                    End If
                Else
                    If Which = Side.L Then
                        Return theCS.GetBrush(ACColorScheme.BrushIndex.LeftDifferentBackColor)
                    Else
                        Return theCS.GetBrush(ACColorScheme.BrushIndex.RightDifferentBackColor)
                    End If
                End If
            End If
        End Function

        ''' <summary>
        ''' Unlike the background, the foreground ignores file presence and depends only on the
        ''' difference flag and the side.
        ''' </summary>
        Public Function ForeColorBrush(ByVal theCS As ACColorScheme, ByVal Which As Side) As Brush
            If myDiffFlag Then
                If Which = Side.L Then
                    Return theCS.GetBrush(ACColorScheme.BrushIndex.LeftDifferentForeColor)
                Else
                    Return theCS.GetBrush(ACColorScheme.BrushIndex.RightDifferentForeColor)
                End If
            Else
                If Which = Side.L Then
                    Return theCS.GetBrush(ACColorScheme.BrushIndex.LeftSameForeColor)
                Else
                    Return theCS.GetBrush(ACColorScheme.BrushIndex.RightSameForeColor)
                End If
            End If
        End Function
#End Region

#Region "ToString Override"

        Public Overrides Function ToString() As String
            ' A cell has no single text, so callers read a side through Text; ACTableColumn
            ' overrides this to return its left header.
            Throw New NotSupportedException("Call to ToString is invalid")
        End Function

#End Region

    End Class

End Namespace
