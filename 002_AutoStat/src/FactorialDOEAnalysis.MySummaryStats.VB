Option Strict Off
#Region "Factorial DOE Summary Stats"
Partial Class FactorialDOEAnalysis
    Inherits Analysis


    Public Class MySummaryStats : Inherits DOESummaryStats
        Private m_MainHash() As Hashtable
        Private m_InterHash(,) As Hashtable
        Private m_Analysis As FactorialDOEAnalysis

        ' avoid unanticipated callback actions from handles being in the Analysis object
        Public Sub ClearAllRefs()
            ' undo event registration
            ' we must do this first thing before removing handles, etc from other modules that could alter their states
            RemoveHandler RunContainer.OnSamplesManagerRunsChanged, AddressOf OnSamplesManagerRunsChanged_Handler
            ' we need to kill all of the hash objects, they may hold pointers to SummaryStatistics
            ' that had a pointer to the Samples object
            Dim hash As Hashtable
            Dim i, n As Integer
            For i = 0 To m_MainHash.Length - 1
                hash = m_MainHash(i)
                If Not IsNothing(hash) Then
                    hash.Clear()
                    m_MainHash(i) = Nothing
                End If
            Next
            Dim myhash As Hashtable
            For i = 0 To m_InterHash.GetUpperBound(0)
                For n = 0 To m_InterHash.GetUpperBound(1)
                    myhash = m_InterHash(i, n)
                    If Not IsNothing(myhash) Then
                        myhash.Clear()
                        m_InterHash(i, n) = Nothing
                    End If
                Next
            Next
            If Not IsNothing(m_Analysis) Then
                m_Analysis = Nothing
            End If
        End Sub

        Public Sub New(ByVal ThisAnalysis As FactorialDOEAnalysis)
            MyBase.New()
            AddHandler RunContainer.OnSamplesManagerRunsChanged, AddressOf OnSamplesManagerRunsChanged_Handler

            m_Analysis = ThisAnalysis

            InitSamples(Nothing)
        End Sub

        Public Overrides Function GetAnalysis() As Analysis
            Return m_Analysis
        End Function

        Public Overrides Function GetMainStats(ByVal FactorNum As Integer, ByVal resp As Response) As SummaryStatistics
            If Not m_MainHash(FactorNum).ContainsKey(resp) Then
                AddResp(resp)
            End If
            Return CType(m_MainHash(FactorNum)(resp), SummaryStatistics)
        End Function

        Public Overrides Function GetInteractionStats(ByVal FactorNum1 As Integer, ByVal FactorNum2 As Integer, ByVal resp As Response) As SummaryStatistics
            If FactorNum1 <= FactorNum2 Then ' swap
                Dim swap As Integer = FactorNum1
                FactorNum1 = FactorNum2
                FactorNum2 = swap
            End If
            If Not m_InterHash(FactorNum1, FactorNum2).ContainsKey(resp) Then
                AddResp(resp)
            End If
            Return CType(m_InterHash(FactorNum1, FactorNum2)(resp), SummaryStatistics)
        End Function

        Public Sub InitSamples(ByVal oldrawsamples As List(Of Samples))

            Dim factorCount As Integer
            If Not m_Analysis.GetFactors Is Nothing Then
                factorCount = m_Analysis.GetFactors.Count
            Else
                factorCount = 0
            End If
            ResetCaches()

            ' the samples caches are synchronized, and only end up with partial
            ' results at the time this code is run, so the AddResp code
            ' triggers the needed samples instead
            If Not oldrawsamples Is Nothing Then
                Dim respCount As Integer
                For respCount = 0 To oldrawsamples.Count - 1
                Next
            End If
        End Sub

        Private Sub OnSamplesManagerRunsChanged_Handler(ByVal theAddedFlag As Boolean)
            InitSamples(Nothing)
        End Sub

        Private Sub ResetCaches()

            Dim factorCount As Integer
            If Not m_Analysis.m_Factors Is Nothing Then
                factorCount = m_Analysis.m_Factors.Count
            Else
                factorCount = 0
            End If

            ReDim m_MainHash(factorCount)
            ReDim m_InterHash(factorCount, factorCount)

            Dim f1Count As Integer
            Dim f2Count As Integer
            For f1Count = 0 To factorCount
                m_MainHash(f1Count) = New Hashtable
                For f2Count = 0 To f1Count
                    m_InterHash(f1Count, f2Count) = New Hashtable
                Next f2Count
            Next f1Count

        End Sub

        Private Sub AddResp(ByVal resp As Response)
            SyncLock m_Analysis.SamplesMutex
                If m_Analysis.m_SamplesList Is Nothing Then
                    Return
                End If
                Dim runNumber As Integer
                Dim minNumRuns As Integer = 10000
                Dim numVals As Integer
                Dim theResult As SummaryStatistics
                Dim newVals As List(Of Double)
                Dim sigFigs As Integer = 2
                Dim info As FactorialDOEAnalysis.DOEInfo
                Dim factorCount As Integer
                Dim factor2Count As Integer

                Dim c3 As Integer
                Dim count As Integer

                Dim totalrawvals As New Dictionary(Of Integer, List(Of Double))

                For count = 0 To m_Analysis.m_SamplesList.Count - 1
                    totalrawvals.Add(count, m_Analysis.m_SamplesList(count)(resp))

                    ' set numVals to the minimum number of samples
                    If totalrawvals(count).Count < minNumRuns Then
                        minNumRuns = totalrawvals(count).Count
                    End If

                    For c3 = 0 To totalrawvals(count).Count - 1
                        sigFigs = Math.Max(sigFigs, StatUtil.GetNumSigFigs(totalrawvals(count)(c3)) + 2)
                    Next
                Next
                numVals = minNumRuns

                info = m_Analysis.m_doeInfo

                ' Main effects
                For factorCount = 0 To m_Analysis.GetFactors().Count - 1
                    theResult = Nothing
                    newVals = Nothing
                    newVals = New List(Of Double)

                    For count = 0 To m_Analysis.m_SamplesList.Count - 1
                        For runNumber = 0 To numVals - 1
                            If count = 0 AndAlso newVals.Count = runNumber Then
                                newVals.Add(info.m_Design(count, factorCount) * totalrawvals(count)(runNumber))
                            Else
                                newVals(runNumber) = newVals(runNumber) + info.m_Design(count, factorCount) * totalrawvals(count)(runNumber)
                            End If
                        Next runNumber
                    Next count

                    For runNumber = 0 To numVals - 1
                        newVals(runNumber) = CDbl(newVals(runNumber) / (info.NumRuns / 2))
                    Next runNumber

                    For runNumber = 0 To numVals - 1
                        newVals(runNumber) = StatUtil.TrimToSigFigs(newVals(runNumber), sigFigs)
                    Next runNumber

                    theResult = New SummaryStatistics
                    theResult.Samples = newVals
                    m_MainHash(factorCount).Add(resp, theResult)
                Next factorCount


                ' Interactions
                If ResolutionGivesInteractions(info.Resolution) Then
                    For factorCount = 0 To m_Analysis.GetFactors().Count - 1
                        For factor2Count = 0 To factorCount
                            theResult = Nothing
                            newVals = Nothing

                            newVals = New List(Of Double)

                            For count = 0 To m_Analysis.m_SamplesList.Count - 1
                                For runNumber = 0 To numVals - 1
                                    If count = 0 AndAlso newVals.Count = runNumber Then
                                        newVals.Add(info.m_Design(count, factorCount) * _
                                                    info.m_Design(count, factor2Count) * _
                                                    totalrawvals(count)(runNumber))
                                    Else
                                        newVals(runNumber) = newVals(runNumber) + info.m_Design(count, factorCount) * _
                                                            info.m_Design(count, factor2Count) * totalrawvals(count)(runNumber)
                                    End If
                                Next runNumber
                            Next count

                            For runNumber = 0 To numVals - 1
                                newVals(runNumber) = CDbl(newVals(runNumber) / (info.NumRuns / 2))
                            Next runNumber

                            For runNumber = 0 To numVals - 1
                                newVals(runNumber) = StatUtil.TrimToSigFigs(newVals(runNumber), sigFigs)
                            Next runNumber

                            theResult = New SummaryStatistics
                            theResult.Samples = newVals
                            m_InterHash(factorCount, factor2Count).Add(resp, theResult)
                        Next
                    Next
                End If
            End SyncLock
        End Sub
    End Class
End Class
#End Region
