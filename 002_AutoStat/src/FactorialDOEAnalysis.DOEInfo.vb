' Builds and holds one two-level factorial design. CreateDesign lists every ±1 combination of the
' base columns, then fills each generated column as the product of the base columns listed for it.
' ToString prints that generator table. FactorialDOEAnalysis.CreateSamples reads the rows of
' m_Design, where -1 picks a factor's start value and 1 its end value. Instances come from a
' shared list, so a design built once is reused by every analysis that looks up the same factor
' count and resolution.
Partial Public Class FactorialDOEAnalysis
    Inherits Analysis
    Public Class DOEInfo
        ''' <summary>
        ''' These are 1-based numbers of generated columns, and CreateDesign stops at the first
        ''' zero. ColNumber(0) - 1 is taken as the number of base columns, so generated columns must
        ''' come after all base columns.
        ''' </summary>
        Public ColNumber(19) As Integer
        Public NumColMults(19) As Integer
        Public ColMults(19, 19) As Integer
        ''' <summary>
        ''' NumFactors, Resolution and NumRuns stay at -1 until filled in; CreateDesign sets
        ''' NumRuns.
        ''' </summary>
        Public NumFactors As Integer = -1
        Public Resolution As Integer = -1
        Public NumRuns As Integer = -1
        Public NumCols As Integer = 0
        Public m_Design(,) As Double = Nothing

        Public Sub CreateDesign()
            Dim stack As Integer
            If NumCols > 0 Then
                ' Example: with 5 factors and ColNumber(0) = 5 there are 4 base columns, giving
                ' 2^4 = 16 runs instead of 32.
                stack = ColNumber(0) - 1
            Else
                stack = NumFactors
            End If
            NumRuns = CInt(Math.Pow(2, stack))

            ReDim m_Design(NumRuns - 1, NumFactors - 1)
            Dim ml As New MultiLoop(stack)
            Dim loopCount As Integer
            For loopCount = 0 To stack - 1
                ml.LoopBegEnd(loopCount, 0, 1)
            Next loopCount
            ' done setting up the loops
            Dim runCount As Integer = 0
            Dim temp() As Integer, cIndex As Integer, numcIndex As Integer
            ml.Reset()
            Do While Not ml.Finished
                temp = ml.CurIndex
                For loopCount = 0 To stack - 1
                    ' Convert the [0,1] range into [-1,1] 
                    m_Design(runCount, loopCount) = 2 * temp(loopCount) - 1
                Next loopCount
                runCount = runCount + 1
                ml.Increment()
            Loop

            cIndex = 0
            Do While ColNumber(cIndex) <> 0
                For runCount = 0 To NumRuns - 1
                    ' Seeding the column with 1 makes the following products equal the product of
                    ' the listed columns, e.g. column 5 = col1·col2·col3·col4.
                    m_Design(runCount, ColNumber(cIndex) - 1) = 1
                Next runCount

                For numcIndex = 0 To NumColMults(cIndex) - 1
                    For runCount = 0 To NumRuns - 1
                        m_Design(runCount, ColNumber(cIndex) - 1) = _
                            (m_Design(runCount, ColNumber(cIndex) - 1) * _
                             m_Design(runCount, ColMults(cIndex, numcIndex) - 1))
                    Next runCount
                Next numcIndex
                cIndex = cIndex + 1
            Loop

            ' Check for uninitialized design (error)
            For runCount = 0 To NumRuns - 1
                For loopCount = 0 To NumFactors - 1
                    ' A zero here means some factor column was neither a base column nor a
                    ' generated one.
                    If m_Design(runCount, loopCount) = 0 Then
                        ASConst.Messages.RaiseOnError("Design not initalized " + CStr(runCount) + " " + _
                                                 CStr(loopCount), ASConst.MsgType.eERROR)
                    End If
                Next loopCount ' factor
            Next runCount
        End Sub

        Public Overrides Function ToString() As String
            Dim sb As New System.Text.StringBuilder
            sb.Append(NumFactors & "   " & Resolution & vbCrLf)
            Dim i As Integer
            For i = 0 To NumCols - 1
                sb.Append(ColNumber(i) & " =")
                Dim j As Integer
                For j = 0 To NumColMults(i) - 1
                    sb.Append(" " & ColMults(i, j))
                Next
                sb.AppendLine()
            Next
            Return sb.ToString
        End Function
    End Class
End Class
