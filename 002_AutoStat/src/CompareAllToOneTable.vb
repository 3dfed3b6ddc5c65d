' Builds a grid comparing every scenario of an analysis with one chosen reference scenario, plus a
' selector grid listing each scenario's average per response. OnColumnSelected turns a column
' index into the reference scenario, and until one is chosen the main table reports no rows.
' Display and ReDisplay bind or refresh the output, mark the row map stale and reset the selection
' to none. The main grid rebuilds its row-to-response map lazily in UpdateResponseRow. GetValueAt
' decodes each row into a label, description block or statistic, and each data column into a
' scenario, skipping the reference one.
Imports AutoStat.Utilities
Public Class CompareAllToOneTable
    Private m_Output As SummaryStatsOutput = Nothing
    Private m_Analysis As Analysis
    ''' <summary>
    ''' Public, so callers set it directly; at 0 or below only average rows are built.
    ''' </summary>
    Public m_Confid As Double = 0.9
    ''' <summary>
    ''' -1 means no reference scenario; otherwise it is an index into the output's statistics.
    ''' </summary>
    Private m_Selected As Integer = -1 ' scenario to table against
    Private m_CiType As ConfidenceLevelType = ConfidenceLevelType.GetInstance(True)

#Region "Grid stuff"
    Public Sub New()
    End Sub

    Public Function GetDisplayedObject() As Object
        Return m_Analysis
    End Function

    Public Sub Display(ByVal aAnalysis As Analysis)
        m_Analysis = aAnalysis
        m_Output = aAnalysis.GetSummaryStatsOutput
        If IsNothing(m_Output) Then Exit Sub
        m_NeedResponseRowUpdate = True
        ' Column 0 maps to -1, so a fresh display starts with no reference scenario and an empty
        ' main table.
        OnColumnSelected(0)
        If ResponseContainer.AllResponses.Count = 0 Then
            ASEnvironment.Msg("There are no responses defined, so this output cannot display anything." & vbCrLf & _
               "A response can be defined by selecting the New Response button.", _
            MsgBoxStyle.Information, "Notice")
        End If
    End Sub
    Public Sub ReDisplay()
        m_NeedResponseRowUpdate = True
        OnColumnSelected(0)
    End Sub
#End Region

    Public Sub OnColumnSelected(ByVal selectedColumn As Integer)
        ' Example: selected column 3 gives scenario 2; column 0 or any negative column clears the
        ' selection.
        Dim newSelected As Integer = selectedColumn - 1 ' subtract 1 to get it relative to stats (since column 0 of results is scenario)
        If newSelected < 0 Then newSelected = -1
        If newSelected = m_Selected Then Exit Sub

        m_Selected = newSelected
    End Sub

    Private Function GetAveDiff(ByVal resp As Response, ByVal r1 As Integer, ByVal r2 As Integer) As Double
        ' nothing fancy, just return the difference between averages
        Dim stats1 As SummaryStatistics = m_Output.GetStats(r1, resp)
        Dim stats2 As SummaryStatistics = m_Output.GetStats(r2, resp)
        ' CRN mode 2 pairs the statistics first, matching the CI methods.
        If Me.m_Analysis.CRN = 2 Then
            SummaryStatistics.PairStats(stats1, stats2)
        End If
        Return stats1.Average - stats2.Average
    End Function

    Private Function GetCILow(ByVal resp As Response, ByVal r1 As Integer, ByVal r2 As Integer) As Double
        Dim stats1 As SummaryStatistics = m_Output.GetStats(r1, resp)
        Dim stats2 As SummaryStatistics = m_Output.GetStats(r2, resp)
        ' Fewer than two samples on either side gives NaN, shown as an empty cell.
        If stats1.NumberOfSamples <= 1 OrElse stats2.NumberOfSamples <= 1 Then
            Return Double.NaN
        End If
        Dim hwidth As Double = 0
        ' Paired-t half-width over the sample arrays for CRN mode 2, Welch's half-width otherwise;
        ' the bound is the difference minus the half-width here and plus it in GetCIHigh.
        If Me.m_Analysis.CRN = 2 Then
            SummaryStatistics.PairStats(stats1, stats2)
            hwidth = StatUtil.GetPairedTHalfWidth(m_Confid, stats1.StdDev, stats1.Samples, stats2.StdDev, stats2.Samples)
        Else
            hwidth = StatUtil.GetWelchHalfWidth(m_Confid, stats1.StdDev, stats1.NumberOfSamples, stats2.StdDev, stats2.NumberOfSamples)
        End If
        Return stats1.Average - stats2.Average - hwidth
    End Function

    Private Function GetCIHigh(ByVal resp As Response, ByVal r1 As Integer, ByVal r2 As Integer) As Double
        Dim stats1 As SummaryStatistics = m_Output.GetStats(r1, resp)
        Dim stats2 As SummaryStatistics = m_Output.GetStats(r2, resp)
        If stats1.NumberOfSamples <= 1 OrElse stats2.NumberOfSamples <= 1 Then
            Return Double.NaN
        End If
        Dim hwidth As Double = 0
        If Me.m_Analysis.CRN = 2 Then
            SummaryStatistics.PairStats(stats1, stats2)
            hwidth = StatUtil.GetPairedTHalfWidth(m_Confid, stats1.StdDev, stats1.Samples, stats2.StdDev, stats2.Samples)
        Else
            hwidth = StatUtil.GetWelchHalfWidth(m_Confid, stats1.StdDev, stats1.NumberOfSamples, stats2.StdDev, stats2.NumberOfSamples)
        End If
        Return stats1.Average - stats2.Average + hwidth
    End Function

    ''' <summary>
    ''' Count the total number of rows contained in the responses
    ''' </summary>
    Public Sub UpdateResponseRow()
        ' Header rows are one "Compare To" row, the reference scenario's description block, a
        ' blank row, the other scenarios' description block and another blank row; GetValueAt
        ' rebases the row through the same layout.
        Dim conts As Integer = 3 + Me.m_Output.GetNumDescCols * 2
        Dim curIndx As Integer = conts
        ' Counting first sizes the arrays once; a response gets three rows only when the
        ' confidence level is positive and the response supports intervals.
        For Each Resp As Response In ResponseContainer.AllResponses
            If Me.m_Confid > 0 AndAlso Resp.CanDoConfidenceIntervals Then
                curIndx += 3
            Else
                curIndx += 1
            End If
        Next
        ' Example: 2 description rows and one response with intervals give 7 + 3 = 10 rows, with
        ' the response on rows 7 to 9.
        ReDim m_ResponseForRow(curIndx - 1)
        ReDim m_StatNumForRow(curIndx - 1)
        curIndx = conts
        For Each Resp As Response In ResponseContainer.AllResponses
            If Me.m_Confid > 0 AndAlso Resp.CanDoConfidenceIntervals Then
                m_ResponseForRow(curIndx) = Resp
                m_StatNumForRow(curIndx) = 0
                curIndx += 1
                m_ResponseForRow(curIndx) = Resp
                m_StatNumForRow(curIndx) = 1
                curIndx += 1
                m_ResponseForRow(curIndx) = Resp
                m_StatNumForRow(curIndx) = 2
                curIndx += 1
            Else
                m_ResponseForRow(curIndx) = Resp
                m_StatNumForRow(curIndx) = 0
                curIndx += 1
            End If
        Next
        m_NeedResponseRowUpdate = False
    End Sub


#Region "Grid Interface"

    ''' <summary>
    ''' Set by Display and ReDisplay; GetRowCount and GetValueAt rebuild the row map when it is set.
    ''' </summary>
    Private m_NeedResponseRowUpdate As Boolean = True
    Private m_ResponseForRow() As Response = Nothing
    Private m_StatNumForRow() As Integer = Nothing

#Region "Main Table"

    ''' <summary>
    ''' Gets the number of rows to display in the main table.
    '''   The main table is a grid with one row for each response
    '''   row.  Response row is defined as
    '''     - the average with no CRN (1 row) and no confidence intervals
    '''     - the average from CRN and no confidence intervals
    '''     - the average with no CRN and no confidence intervals
    '''     - the average with no CRN and no confidence intervals
    ''' </summary>
    Public Function GetRowCount() As Integer
        If m_Output Is Nothing Then Return 0
        ' With no reference scenario there is nothing to compare against.
        If m_Selected < 0 Then Return 0
        If Me.m_NeedResponseRowUpdate Then UpdateResponseRow()
        Return m_ResponseForRow.Length
    End Function

    ''' <summary>
    ''' Gets the number of columns to display in the main table
    ''' </summary>
    Public Function GetColumnCount() As Integer
        If m_Output Is Nothing Then Return 0
        ' Label columns (at least 2) come first, then one column per scenario except the
        ' reference. Example: 4 scenarios give 3 data columns.
        Return Math.Max(Me.m_Output.GetNumDescHeaderRows, 2) + Me.m_Output.GetNumStats - 1
    End Function

    ''' <summary>
    ''' Gets the element to display at a given index on the grid.
    ''' </summary>
    ''' <param name="row">The index of the row to select</param>
    ''' <param name="col">The index of the column to select</param>
    ''' <returns>The object in this row and col.</returns>
    Public Function GetValueAt(ByVal row As Integer, ByVal col As Integer) As String
        If m_Selected < 0 Then Return ""
        If Me.m_NeedResponseRowUpdate Then UpdateResponseRow()
        If row > m_ResponseForRow.Length Then Return ""
        ' Looked up by the raw row; resp is Nothing on header rows and is read only after they are
        ' passed.
        Dim resp As Response = m_ResponseForRow(row)
        Dim respRowType As Integer = m_StatNumForRow(row)

        If row = 0 Then 'label for scenario drop down in upper left corner 
            If col = 0 Then Return "Compare To"
            Return ""
        End If

        row -= 1

        If row < Me.m_Output.GetNumDescCols Then
            If col < Math.Max(Me.m_Output.GetNumDescHeaderRows, 2) Then
                If col < m_Output.GetNumDescHeaderRows Then Return m_Output.GetDescriptionHeader(col, row)
                Return ""
            End If
            col -= Math.Max(Me.m_Output.GetNumDescHeaderRows, 2)
            ' In the reference block only the first data column shows the reference scenario's
            ' description.
            If col = 0 Then Return m_Output.GetDescription(m_Selected, row)
            Return ""
        End If

        row -= m_Output.GetNumDescCols
        If row = 0 Then Return "" 'blank row
        row -= 1

        If row < m_Output.GetNumDescCols Then
            If col < Math.Max(Me.m_Output.GetNumDescHeaderRows, 2) Then
                If col < m_Output.GetNumDescHeaderRows Then Return m_Output.GetDescriptionHeader(col, row)
                Return ""
            End If
            col -= Math.Max(Me.m_Output.GetNumDescHeaderRows, 2)
            ' Data columns skip the reference scenario. Example: with reference 1 among 4
            ' scenarios, data columns 0, 1, 2 show scenarios 0, 2, 3.
            If col >= m_Selected Then col += 1
            Return m_Output.GetDescription(col, row)
        End If

        row -= m_Output.GetNumDescCols
        If row = 0 Then Return "" 'blank row
        row -= 1

        'now deal with the response info

        If col = 0 Then
            If respRowType = 0 Then Return resp.Name
            Return ""
        End If

        If col = 1 Then
            Select Case respRowType
                Case 0
                    Return "Ave. Diff." 'resp.Units
                ' CI rows are only created for responses that support intervals, so these labels
                ' need no further check.
                Case 1
                    Return "CI Low"
                Case 2
                    Return "CI High"
            End Select
        ElseIf col < Math.Max(Me.m_Output.GetNumDescHeaderRows, 2) Then
            Return ""
        End If

        col -= Math.Max(Me.m_Output.GetNumDescHeaderRows, 2)
        If col >= m_Selected Then col += 1

        Dim ret As Double

        Select Case respRowType
            Case 0
                ' Each difference is the column's scenario minus the reference scenario.
                ret = GetAveDiff(resp, col, Me.m_Selected)
            Case 1
                ret = GetCILow(resp, col, Me.m_Selected)
            Case 2
                ret = GetCIHigh(resp, col, Me.m_Selected)
        End Select

        If Double.IsNaN(ret) Then Return ""

        ' Formatted with ToString, since this grid returns strings.
        Return ret.ToString

    End Function

#End Region
    ' the old Callback to return the num of cols in the selected table
    Public Function GetHeaderColCount() As Integer
        ' At least one label column, so response names still have a column when there are no
        ' description headers.
        Return Math.Max(1, m_Output.GetNumDescHeaderRows())
    End Function
    ''' <summary>
    ''' Selector grid sizing: description rows followed by one row per response.
    ''' </summary>
    Public Function GetRowCount_Sel() As Integer
        If m_Output Is Nothing Then Return 0
        Return m_Output.GetNumDescCols() + ResponseContainer.AllResponses.Count
    End Function
    Public Function GetColumnCount_Sel() As Integer
        If m_Output Is Nothing Then Return 0
        ' One column per scenario after the label columns.
        Return GetHeaderColCount() + m_Output.GetNumStats()
    End Function
    Public Function GetValueAt_Sel(ByVal row As Integer, ByVal col As Integer) As String
        ' Label columns show header names on description rows and response names in column 0 below
        ' them.
        If (col < m_Output.GetNumDescHeaderRows()) Then
            If (row < m_Output.GetNumDescCols()) Then
                Return m_Output.GetDescriptionHeader(col, row)
            End If
            If (col = 0) Then
                row = row - Me.m_Output.GetNumDescCols()
                Return ResponseContainer.AllResponses.Item(row).Name
            End If
            Return ""
        End If

        col = col - m_Output.GetNumDescHeaderRows()

        If (row < m_Output.GetNumDescCols()) Then
            Return m_Output.GetDescription(col, row)
        End If

        row = row - m_Output.GetNumDescCols()
        Dim r As Response = ResponseContainer.AllResponses.Item(row)
        ' Plain average of the scenario for the response; NaN is shown as the no-runs message.
        Dim d As Double = m_Output.GetStats(col, r).Average
        If Double.IsNaN(d) Then Return "No runs have been made"

        Return d.ToString()
    End Function

#End Region
    Public Shared Function GetShortDesc() As String
        Return "Compare All to One"
    End Function

    Public Shared Function GetLongDesc() As String
        Return "Compare all the scenarios from the analysis to a single scenario."
    End Function

    Protected Function GetHelpTag() As String
        ' Returns the same help tag as the all-to-all table.
        Return "CAA_HelpTag"
    End Function
End Class
