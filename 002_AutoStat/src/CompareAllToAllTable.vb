''' <summary>
''' Builds a grid of pairwise scenario comparisons from an analysis's summary statistics. Each data
''' column is one unordered pair of scenarios. Each response gets an average-difference row, plus
''' confidence-interval low and high rows when a confidence level is set and the response supports
''' intervals. Display binds the analysis and its output and marks the row map stale, and SetOptions
''' changes the confidence level and marks it stale too. GetRowCount and GetValueAt rebuild the row
''' map lazily through UpdateResponseRow. GetValueAt then decodes a row into a description block or
''' a response statistic, and a column into a scenario pair through GetScenarios.
''' </summary>
Public Class CompareAllToAllTable

#Region "ICAATableInterface"

    ''' <summary>
    ''' Set whenever the output or confidence level changes; GetRowCount and GetValueAt check it and
    ''' rebuild ResponseForRow and StatNumForRow before reading them.
    ''' </summary>
    Private NeedResponseRowUpdate As Boolean = True
    ''' <summary>
    ''' Indexed by grid row: the response shown on that row, left Nothing for the description and
    ''' blank rows at the top.
    ''' </summary>
    Private ResponseForRow() As Response = Nothing
    ''' <summary>
    ''' Parallel to ResponseForRow: 0 for the average difference, 1 for CI low, 2 for CI high.
    ''' </summary>
    Private StatNumForRow() As Integer = Nothing
    ''' <summary>
    ''' Result buffer reused by GetScenarios; each call overwrites it, so the returned pair must be
    ''' read before the next call.
    ''' </summary>
    Private GetScenariosRet(1) As Integer
    Private m_Output As SummaryStatsOutput = Nothing
    Private m_Analysis As Analysis
    Public ConfId As Double = 0.9
    Private m_CiType As ConfidenceLevelType = ConfidenceLevelType.GetInstance(True)

    Public Sub New()
        CreateItems()
    End Sub

    Public Function GetDisplayedObject() As Object
        Return m_Analysis
    End Function

    Public Sub Display(ByVal aAnalysis As Analysis)
        m_Analysis = aAnalysis
        m_Output = aAnalysis.GetSummaryStatsOutput
        If IsNothing(m_Output) Then Exit Sub
        ' With more than 30 scenarios the row map is not marked stale and no notice is shown,
        ' although m_Output has already been replaced above.
        If m_Output.GetNumStats > 30 Then Exit Sub
        Me.NeedResponseRowUpdate = True
        If ResponseContainer.AllResponses.Count = 0 Then
            ASEnvironment.Msg("There are no responses defined, so this output cannot display anything." & vbCrLf & _
               "A response can be defined by selecting the New Response button.", _
            MsgBoxStyle.Information, "Notice")
        End If
    End Sub

    Public Sub SetOptions(ByVal _Args As List(Of Double))
        ' Only one argument, the confidence level, is accepted; a list with more than one value is
        ' reported as an error.
        If _Args IsNot Nothing AndAlso _Args.Count > 1 Then
            ASConst.Messages.RaiseOnError("Only the confidence level can be set for " & GetShortDesc() & " outputs.", ASConst.MsgType.eERROR)
        End If
        Dim v As DoubleValue
        Dim dlevel As Double
        Try
            dlevel = _Args(0)
        Catch err As Exception
            ASConst.Messages.RaiseOnError(_Args(0) & " is not a Confidence level", ASConst.MsgType.eERROR)
        End Try
        ' The accepted range is 0 up to but not including 1; a level of 0 makes UpdateResponseRow
        ' drop the CI rows.
        If dlevel < 0 OrElse dlevel >= 1 Then
            ASConst.Messages.RaiseOnError("The Confidence level must be between 0 and 1", ASConst.MsgType.eERROR)
        End If
        v = New DoubleValue(m_CiType, dlevel)
        ConfId = dlevel
        ' The row count depends on ConfId, so the row map must be rebuilt.
        Me.NeedResponseRowUpdate = True
    End Sub


    Private Function GetAveDiff(ByVal m_Resp As Response, ByVal R1 As Integer, ByVal R2 As Integer) As Double
        Dim stats1 As SummaryStatistics = m_Output.GetStats(R1, m_Resp)
        Dim stats2 As SummaryStatistics = m_Output.GetStats(R2, m_Resp)
        ' With CRN mode 2 the two statistics are paired with PairStats before their averages are
        ' read, as the CI methods also do.
        If Me.m_Analysis.CRN = 2 Then
            SummaryStatistics.PairStats(stats1, stats2)
        End If
        Return stats1.Average - stats2.Average
    End Function

    Private Function GetCILow(ByVal m_Resp As Response, ByVal R1 As Integer, ByVal R2 As Integer) As Double
        Dim stats1 As SummaryStatistics = m_Output.GetStats(R1, m_Resp)
        Dim stats2 As SummaryStatistics = m_Output.GetStats(R2, m_Resp)
        ' A half-width needs at least two samples on each side, so the bound is left as NaN, which
        ' GetValueAt shows as an empty cell.
        If stats1.NumberOfSamples <= 1 OrElse stats2.NumberOfSamples <= 1 Then
            Return Double.NaN
        End If
        Dim hwidth As Double = 0
        ' CRN mode 2 uses a paired-t half-width over the sample arrays, otherwise Welch's
        ' half-width from each side's deviation and count. Example: averages 10 and 7 with
        ' half-width 1.5 give a low bound of 1.5 here and a high bound of 4.5 in GetCIHigh.
        If Me.m_Analysis.CRN = 2 Then
            SummaryStatistics.PairStats(stats1, stats2)
            hwidth = StatUtil.GetPairedTHalfWidth(ConfId, stats1.StdDev, stats1.Samples, stats2.StdDev, stats2.Samples)
        Else
            hwidth = StatUtil.GetWelchHalfWidth(ConfId, stats1.StdDev, stats1.NumberOfSamples, stats2.StdDev, stats2.NumberOfSamples)
        End If
        Return stats1.Average - stats2.Average - hwidth
    End Function

    Private Function GetCIHigh(ByVal m_Resp As Response, ByVal R1 As Integer, ByVal R2 As Integer) As Double
        Dim stats1 As SummaryStatistics = m_Output.GetStats(R1, m_Resp)
        Dim stats2 As SummaryStatistics = m_Output.GetStats(R2, m_Resp)
        If stats1.NumberOfSamples <= 1 OrElse stats2.NumberOfSamples <= 1 Then
            Return Double.NaN
        End If
        Dim hwidth As Double = 0
        If Me.m_Analysis.CRN = 2 Then
            SummaryStatistics.PairStats(stats1, stats2)
            hwidth = StatUtil.GetPairedTHalfWidth(ConfId, stats1.StdDev, stats1.Samples, stats2.StdDev, stats2.Samples)
        Else
            hwidth = StatUtil.GetWelchHalfWidth(ConfId, stats1.StdDev, stats1.NumberOfSamples, stats2.StdDev, stats2.NumberOfSamples)
        End If
        ' Upper end of the same interval as GetCILow; the two methods must stay in step.
        Return stats1.Average - stats2.Average + hwidth
    End Function

    ''' <summary>
    ''' Maps a zero-based pair index to scenarios (i, j) with i &lt; j, in the order (0,1), (0,2) …
    ''' (0,n-1), (1,2) …; scenario i owns tot-i-1 pairs. Example with tot 4 and index 4: i=0 owns 3
    ''' pairs, leaving 1; i=1 owns 2 and 1 &lt; 2, giving (1, 3).
    ''' </summary>
    Private Function GetScenarios(ByVal Row As Integer) As Integer()
        Dim tot As Integer = m_Output.GetNumStats
        Dim ret As Integer = Row
        For i As Integer = 0 To tot - 1
            If Row < tot - i - 1 Then
                GetScenariosRet(0) = i
                GetScenariosRet(1) = Row + i + 1
                Return GetScenariosRet
            Else
                Row = Row - (tot - i - 1)
            End If
        Next
        ' Reached only when the index is at least tot*(tot-1)/2, the number of pair columns.
        ASConst.Messages.RaiseOnError("Bad getScenarios() tot = " & tot & " row = " & Row, ASConst.MsgType.eERROR)
        Return Nothing
    End Function

    ''' <summary>
    ''' Count the total number of rows contained in the responses
    ''' </summary>
    Public Sub UpdateResponseRow()
        ' Top rows are two description blocks of GetNumDescCols rows, one per scenario of the
        ' pair, each followed by a blank row; GetValueAt walks the same layout, so both must
        ' change together.
        Dim conts As Integer = Me.m_Output.GetNumDescCols * 2 + 2
        Dim curIndx As Integer = conts
        ' The first pass counts rows so the arrays are sized once, and the second pass fills them.
        For Each Resp As Response In ResponseContainer.AllResponses
            If Me.ConfId > 0 AndAlso Resp.CanDoConfidenceIntervals Then
                curIndx += 3
            Else
                curIndx += 1
            End If
        Next
        ' Example: 2 description rows, response A with intervals and B without give 6 + 3 + 1 = 10
        ' rows, with A on rows 6 to 8 (statistics 0 to 2) and B on row 9.
        ReDim ResponseForRow(curIndx - 1)
        ReDim StatNumForRow(curIndx - 1)
        curIndx = conts
        For Each Resp As Response In ResponseContainer.AllResponses
            If Me.ConfId > 0 AndAlso Resp.CanDoConfidenceIntervals Then
                ResponseForRow(curIndx) = Resp
                StatNumForRow(curIndx) = 0
                curIndx += 1
                ResponseForRow(curIndx) = Resp
                StatNumForRow(curIndx) = 1
                curIndx += 1
                ResponseForRow(curIndx) = Resp
                StatNumForRow(curIndx) = 2
                curIndx += 1
            Else
                ResponseForRow(curIndx) = Resp
                StatNumForRow(curIndx) = 0
                curIndx += 1
            End If
        Next
        Me.NeedResponseRowUpdate = False
    End Sub

    Public Function GetRowCount() As Integer
        If m_Output Is Nothing Then Return 0
        If NeedResponseRowUpdate Then UpdateResponseRow()
        'For each scenario there are 3 rows? (average difference, ci low, ci high)
        Return ResponseForRow.Length
    End Function

    Public Function GetColumnCount() As Integer
        If m_Output Is Nothing Then Return 0
        ' There are at least 2 label columns (name and statistic label), then one column per
        ' unordered pair; n(n-1) is always even, so the division is exact. Example: 4 scenarios
        ' give 6 pair columns, and 1 scenario gives none.
        Dim numScen As Integer = m_Output.GetNumStats()
        'number of scenario-pairs + headers
        'can be no pairs if numscen = 1
        Return Math.Max(m_Output.GetNumDescHeaderRows(), 2) + ((numScen * (numScen - 1)) / 2)
    End Function

    Public Function GetValueAt(ByVal row As Integer, ByVal col As Integer) As Object
        If NeedResponseRowUpdate Then UpdateResponseRow()
        If row > ResponseForRow.Length Then Return ""
        ' Response and statistic are looked up by the raw row before it is rebased; resp is
        ' Nothing on the header rows and is used only once those rows are passed.
        Dim resp As Response = ResponseForRow(row)
        Dim statNum As Integer = StatNumForRow(row)
        ' Label columns show description header names in the top blocks, then the response name in
        ' column 0 and the statistic label in column 1.
        If col < Math.Max(m_Output.GetNumDescHeaderRows(), 2) Then
            If row < m_Output.GetNumDescCols Then
                If col < m_Output.GetNumDescHeaderRows Then Return m_Output.GetDescriptionHeader(col, row)
                Return "" 'skip
            End If
            row -= m_Output.GetNumDescCols
            If row = 0 Then Return "" 'blank row
            row -= 1
            If row < m_Output.GetNumDescCols Then
                If col < m_Output.GetNumDescHeaderRows Then Return m_Output.GetDescriptionHeader(col, row)
                Return "" 'skip
            End If
            row -= m_Output.GetNumDescCols
            If row = 0 Then Return "" 'blank row
            row -= 1
            'now deal with the response info
            Dim canci As Boolean = resp.CanDoConfidenceIntervals
            If col = 1 Then
                Select Case statNum
                    Case 0
                        Return "Ave. Diff." 'resp.Units
                    Case 1
                        If canci Then Return "CI Low"
                        Return "<INTERNAL ERROR>"
                    Case 2
                        If canci Then Return "CI High"
                        Return "<INTERNAL ERROR>"
                    Case Else
                        ASConst.Messages.RaiseOnError("Bad column " & col, ASConst.MsgType.eERROR)
                End Select
            ElseIf col = 0 Then
                If statNum = 0 Then Return resp.Name
                Return ""
            Else
                Return ""
            End If
        End If
        col -= Math.Max(m_Output.GetNumDescHeaderRows(), 2)
        ' In data columns, the column index less the label columns is the pair index.
        Dim scens() As Integer = GetScenarios(col)
        If row < m_Output.GetNumDescCols Then
            Return m_Output.GetDescription(scens(0), row)
        End If
        row -= m_Output.GetNumDescCols
        ' Separator between the first and second scenario descriptions in a data column.
        If row = 0 Then Return "-" 'blank row
        row -= 1
        If row < m_Output.GetNumDescCols Then
            Return m_Output.GetDescription(scens(1), row)
        End If
        row -= m_Output.GetNumDescCols
        If row = 0 Then Return "" 'blank row
        row -= 1
        Dim ret As Double
        Dim shouldCI As Boolean = resp.CanDoConfidenceIntervals
        Select Case statNum
            Case 0
                ' Differences are always the first scenario minus the second, that is, the lower
                ' index minus the higher.
                ret = GetAveDiff(resp, scens(0), scens(1))
            Case 1
                If shouldCI Then
                    ret = GetCILow(resp, scens(0), scens(1))
                Else
                    'the statistic cannot be calculated, this will be displayed as an empty string (it would be nice to display n/a)
                    ret = 1.0E+20
                End If
            Case 2
                If shouldCI Then
                    ret = GetCIHigh(resp, scens(0), scens(1))
                Else
                    ret = 1.0E+20
                End If
            Case Else
                ASConst.Messages.RaiseOnError("Bad row " & row, ASConst.MsgType.eERROR)
        End Select
        ' NaN from too few samples is displayed as an empty cell.
        If Double.IsNaN(ret) Then
            Return ""
        End If
        Return ret
    End Function

#End Region

    Private Sub CreateItems()
    End Sub

    Public Shared Function GetShortDesc() As String
        Return "Compare All to All"
    End Function
    Public Shared Function GetLongDesc() As String
        Return "Compare each scenario to every other scenario."
    End Function
    Protected Function GetHelpTag() As String
        Return "CAA_HelpTag"
    End Function

End Class
