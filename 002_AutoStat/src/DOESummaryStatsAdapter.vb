''' <summary>
''' Presents a factorial design analysis's effect statistics through SummaryStatsOutput as one flat
''' list. The first n entries are the n main effects, and they are followed, when the design's
''' resolution allows, by all n(n-1)/2 two-factor interactions. GetInteractionFactors turns a
''' position after the main effects into its factor pair, and GetStats and GetDescription rely on
''' it. Statistics come from the DOESummaryStats output fetched from the analysis at construction.
''' </summary>
Public Class DOESummaryStatsAdapter
	Implements SummaryStatsOutput
	Private m_Analysis As FactorialDOEAnalysis
    Private m_Stats As DOESummaryStats
    Public Sub New(ByVal _Analysis As FactorialDOEAnalysis)
        m_Analysis = _Analysis
        m_Stats = CType(_Analysis.GetOutput(GetType(DOESummaryStats)), DOESummaryStats)
    End Sub
    Public Sub ClearAllRefs() Implements SummaryStatsOutput.ClearAllRefs
        If Not IsNothing(m_Analysis) Then
            m_Analysis = Nothing
        End If
        If Not IsNothing(m_Stats) Then
            m_Stats = Nothing
        End If
    End Sub
    Public Function GetLabel() As String Implements SummaryStatsOutput.GetLabel
        Return Nothing
    End Function
    ''' <summary>
    ''' Maps a zero-based interaction index to a factor pair f1 &lt; f2 in the order (0,1), (0,2),
    ''' ..., (0,n-1), (1,2), and so on. With 4 factors, index 4 skips the 3 pairs starting at 0,
    ''' then lands on f1 = 1 with remainder 1, so f2 = 1 + 1 + 1 = 3.
    ''' </summary>
    Private Function GetInteractionFactors(ByVal interactionNum As Integer) As Integer()
        Dim facNum1, facNum2 As Integer
        Dim i As Integer
        Dim numFactors As Integer = m_Analysis.GetFactors.Count
        Dim num As Integer = interactionNum
        facNum1 = -1
        For i = 0 To numFactors - 1 - 1
            If num < numFactors - i - 1 Then
                facNum1 = i
                Exit For
            Else
                num -= (numFactors - i - 1)
            End If
        Next
        ' The remainder counts the partners after f1, so it is shifted past f1 to give f2.
        num += facNum1 + 1
        facNum2 = num

        ' An index at or beyond the number of pairs leaves f1 at -1. The error is reported, but
        ' the array is still returned.
        If facNum1 = -1 Then
            Messages.RaiseOnError("Bad factor numbers calculation.", MsgType.eERROR)
        End If

        If facNum1 >= numFactors Or facNum1 < 0 Then
            Messages.RaiseOnError("facNum1 is bad " & facNum1, MsgType.eERROR)
        End If
        If facNum2 >= numFactors Or facNum2 < 0 Then
            Messages.RaiseOnError("facNum2 is bad " & facNum2, MsgType.eERROR)
        End If

        Dim arr(1) As Integer
        arr(0) = facNum1
        arr(1) = facNum2
        Return arr
    End Function
    Public Function GetStats(ByVal i As Integer, ByVal resp As Response) As SummaryStatistics Implements SummaryStatsOutput.GetStats

        Dim numMainEffects As Integer = m_Analysis.GetFactors.Count
        If i < numMainEffects Then
            'Return true factor number
            Return m_Stats.GetMainStats(i, resp)
        End If

        'Else: the stat is an interaction.
        Dim f1, f2 As Integer
        ' The index is rebased to count from the first interaction.
        Dim arr() As Integer = GetInteractionFactors(i - numMainEffects)
        f1 = arr(0)
        f2 = arr(1)
        Return m_Stats.GetInteractionStats(f1, f2, resp)

    End Function
	Public Function GetNumStats() As Integer Implements SummaryStatsOutput.GetNumStats
        Dim numTotalEffects As Integer
        Dim numMainEffects As Integer
        Dim reso As Integer = m_Analysis.GetRealResolution()
        numMainEffects = m_Analysis.GetFactors.Count

        ' A resolution of -1 yields no statistics.
        If reso = -1 Then
            Return 0
        End If
        If FactorialDOEAnalysis.ResolutionGivesInteractions(reso) Then
            ' n(n-1) is always even, so the division is exact. For example, 4 factors give 4 + 6 =
            ' 10 statistics.
            numTotalEffects = numMainEffects + numMainEffects * (numMainEffects - 1) / 2 'Main + interactions
        Else
            numTotalEffects = numMainEffects ' Only Main Effects
        End If

        Return numTotalEffects
    End Function
	''' <summary>
	''' The third column holds an interaction's second factor and exists only when interactions are
	''' reported.
	''' </summary>
	Public Function GetNumDescCols() As Integer Implements SummaryStatsOutput.GetNumDescCols
		Dim reso As Integer = m_Analysis.GetRealResolution()
        If FactorialDOEAnalysis.ResolutionGivesInteractions(reso) Then
            Return 3
        Else
            Return 2
        End If
	End Function
	Public Function GetDescription(ByVal statNum As Integer, ByVal col As Integer) As String Implements SummaryStatsOutput.GetDescription
        Dim numMainEffects As Integer = m_Analysis.GetFactors.Count
        ' Main effects fill column 2 with an empty string so rows line up with interaction rows.
        If statNum < numMainEffects Then

            'Return true factor number
            If col = 0 Then
                Return "Main Effect"
            End If
            If col = 1 Then
                Return m_Analysis.GetFactors()(statNum).Factor.Name
            End If
            If col = 2 Then
                Return String.Empty
            End If
        Else
            'Return an interaction
            Dim f1, f2 As Integer
            Dim arr() As Integer = GetInteractionFactors(statNum - numMainEffects)
            f1 = arr(0)
            f2 = arr(1)
            If col = 0 Then
                Return "Interaction"
            End If
            If col = 1 Then
                Return m_Analysis.GetFactors()(f1).Factor.Name
            End If
            If col = 2 Then
                Return m_Analysis.GetFactors()(f2).Factor.Name
            End If
        End If
        Messages.RaiseOnError("Bad description " & statNum & " " & col, MsgType.eERROR)
        Return Nothing
    End Function
	Public Function GetNumDescHeaderRows() As Integer Implements SummaryStatsOutput.GetNumDescHeaderRows
		Return 0
	End Function
	Public Function GetDescriptionHeader(ByVal row As Integer, ByVal col As Integer) As String Implements SummaryStatsOutput.GetDescriptionHeader
        Return Nothing
    End Function
    Public Function GetAnalysis() As Analysis Implements SummaryStatsOutput.GetAnalysis
		Return m_Analysis
	End Function

End Class
