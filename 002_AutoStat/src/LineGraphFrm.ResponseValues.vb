' Precomputes, for one response in one analysis, the average of each summary statistic and its
' confidence half-widths at four levels, so the form can redraw without recomputing.
' InitializeAllValues fills the lists once, in statistic order. GetAllValues and GetCIOffsetValues
' only hand them out, the former substituting 1.0E+108 for NaN averages.
Partial Public Class LineGraphFrm
    Private Class SeriesValues
        Private m_AvgRunVals As List(Of Double) = Nothing
        ''' <summary>
        ''' Four lists of half-widths, one per confidence level; they stay Nothing when the response
        ''' can't do confidence intervals, so GetCIOffsetValues then returns Nothing.
        ''' </summary>
        Private m_CIOffset(3) As List(Of Double)

        Sub New(ByVal theResponse As Response, ByVal theAnalysis As Analysis)
            Call InitializeAllValues(theResponse, theAnalysis)
        End Sub

        ''' <summary>
        ''' A statistic with no result for this response still gets an entry, 1.0E+108 as its
        ''' average and 0.0 offsets, so every list keeps one entry per statistic.
        ''' </summary>
        Public Sub InitializeAllValues(ByVal theResponse As Response, ByVal theAnalysis As Analysis)
            Dim lNumIntervals As Integer
            Dim lStats As SummaryStatistics
            Dim lvals As Double

            Dim lDoConfig As Boolean = theResponse.CanDoConfidenceIntervals

            m_AvgRunVals = New List(Of Double)
            If lDoConfig Then
                For lCI As Integer = 0 To 3
                    m_CIOffset(lCI) = New List(Of Double)
                Next
            End If

            'Get all the calculated values
            Dim lSSOutput As SummaryStatsOutput = theAnalysis.GetSummaryStatsOutput

            ' Iterate over all summary statistics in summary stats output object
            lNumIntervals = lSSOutput.GetNumStats()
            If (lNumIntervals <= 0) Then
                Exit Sub
            End If
            For ss As Integer = 0 To lNumIntervals - 1
                lStats = lSSOutput.GetStats(ss, theResponse)
                If Not IsNothing(lStats) Then
                    lvals = lStats.Average
                    If lDoConfig Then
                        For i As Integer = 0 To 3
                            ' Slot i holds half-widths for the level parsed from AllIntervals(i +
                            ' 1) in en-US format. GetCIOffsetValues assumes slots 0 to 3 are 0.8,
                            ' 0.9, 0.95 and 0.99, so that list's order and those strings must
                            ' agree.
                            m_CIOffset(i).Add(lStats.GetHalfWidth(Double.Parse(ASConst.ConfidenceIntervals.AllIntervals(i + 1), ASEnvironment.EnUSCI.NumberFormat)))
                        Next
                    End If
                Else
                    lvals = 1.0E+108
                    If lDoConfig Then
                        For i As Integer = 0 To 3
                            m_CIOffset(i).Add(0.0)
                        Next
                    End If
                End If
                m_AvgRunVals.Add(lvals)
            Next ' loop over each interval
        End Sub

        Public Function GetAllValues(ByVal theBarCount As Integer) As List(Of Double)
            Dim lList As New List(Of Double)
            ' A count mismatch, e.g. 3 stored averages against 5 expected points, reports an error
            ' and returns 5 placeholders so the chart still gets a list of the expected length.
            If m_AvgRunVals.Count <> theBarCount Then
                ASConst.Messages.RaiseOnError("Error: In ""LineGraphFrm.ResponseValues.GetAllValues"" There are '" + m_AvgRunVals.Count.ToString + "' and '" + theBarCount.ToString + "' were expected.", ASConst.MsgType.eERROR)
                For x As Integer = 0 To theBarCount - 1
                    lList.Add(1.0E+108)
                Next
            Else
                For Each lValue As Double In m_AvgRunVals
                    If Double.IsNaN(lValue) Then
                        lList.Add(1.0E+108)
                    Else
                        lList.Add(lValue)
                    End If
                Next
            End If

            Return lList
        End Function

        ''' <summary>
        ''' Matches the level text exactly; "None" or any other string gives Nothing.
        ''' </summary>
        Public Function GetCIOffsetValues(ByVal theCI As String) As List(Of Double)
            Select Case theCI
                Case "0.8"
                    Return m_CIOffset(0)
                Case "0.9"
                    Return m_CIOffset(1)
                Case "0.95"
                    Return m_CIOffset(2)
                Case "0.99"
                    Return m_CIOffset(3)
            End Select

            Return Nothing
        End Function
    End Class
End Class
