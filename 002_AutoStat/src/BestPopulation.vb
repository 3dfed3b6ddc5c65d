' Keeps the best solutions an optimization analysis has found, ordered by ascending score so that
' index 0 is the best, with at most Maximum members. Three lists stay aligned by index: the
' Population holds each solution and the generation it entered, m_Samples holds its sampled runs,
' and m_SummaryStats holds a per-response statistics cache built lazily from those samples.
' AddSolution is the only method here that inserts, moves or evicts members, and it updates all
' three lists together. The SummaryStatsOutput and run-group members then read them by the same
' index. A type-level Samples event refreshes cached statistics, and ClearAllRefs detaches it.
Imports System.Xml
Imports AutoStat.ASEnvironment

Public Class BestPopulation
    Inherits RunsUsedOutput
    Implements SummaryStatsOutput
	' A population of max size (max) , the best population found so far.
	' When a solution is added, it's compared to the population in the correct place (so population is always best to worst)
	' Each solution stores it's multiple samples.
	Private m_Population As New Population
	''' <summary>
	''' Only AddSolution enforces this cap. Changing it does not trim members already held.
	''' </summary>
	Private m_Maximum As Integer
	''' <summary>
	''' Entry i belongs to the solution at population index i. Any insert or removal must touch
	''' m_Population, m_Samples and m_SummaryStats at the same index.
	''' </summary>
	Private m_Samples As New List(Of Samples) ' Samples / sol'n
	''' <summary>
	''' Each dictionary starts empty and GetStats fills it. Only their count is written to XML, so
	''' loaded entries start empty and refill on demand.
	''' </summary>
	Private m_SummaryStats As New List(Of Dictionary(Of Response, SummaryStatistics)) ' Summary Statistics for the population.  Only displayed for the best population from all analysis gens.
    Public Sub New(ByVal opt As OptimizationAnalysis, ByVal max As Integer)
        MyBase.New(opt)
        Maximum = max
        XML_SetDefaultSampleMethod()
        ' The event is reached through the Samples type, so this handler hears changes from every
        ' Samples object until ClearAllRefs removes it.
        AddHandler Samples.OnSamplesRunsChanged, AddressOf OnSamplesRunsChanged_Handler
	End Sub
    Public Sub DebugPrint()
        If Not IsNothing(m_Population) Then
            m_Population.DebugPrint()
        End If

        Dim samp As Samples
        For Each samp In m_Samples
            samp.DebugPrint()
        Next

        Dim RespSum As Dictionary(Of Response, SummaryStatistics)
        For Each RespSum In m_SummaryStats
            Dim keys As New List(Of Response)
            keys.AddRange(RespSum.Keys)
            ' Sorting the keys makes the print order independent of dictionary order.
            keys.Sort()
            Dim resp As Response
            For Each resp In keys
                Dim stats As SummaryStatistics = RespSum(resp)
                stats.DebugPrint()
            Next
        Next
    End Sub

#Region "XML Functions"
	Private Const KEY_NUM_OF_SUMMARYS = "Count"
    Public Function ReadXML(ByVal theNode As XmlNode) As Boolean
        Try
            If Not XML.ReadPropertiesFromXML(Me, theNode) Then
                Return False
            End If
            ' Only the number of statistic slots is stored, so empty caches are recreated to keep
            ' m_SummaryStats aligned with the samples read below.
            Dim numSummaryStats As Integer = XML.GetIntegerAttribute(theNode, KEY_NUM_OF_SUMMARYS, 0)
            For i As Integer = 1 To numSummaryStats
                m_SummaryStats.Add(New Dictionary(Of Response, SummaryStatistics))
            Next

            Dim childNode As XmlNode = theNode.SelectSingleNode(GetType(Population).ToString)
            ' A missing Population node is accepted and leaves the population empty.
            If Not IsNothing(childNode) Then ' Fix for VBA population appearing here
                If Not m_Population.ReadXML(childNode) Then
                    Return False
                End If
            End If

            Dim allChildren As XmlNodeList = theNode.SelectNodes(GetType(Samples).ToString)
            For Each childNode In allChildren
                ' A Samples node that cannot be parsed aborts the whole read with an error.
                Dim newSamples As Samples = Samples.ReadXML(childNode)
                If Not IsNothing(newSamples) Then
                    m_Samples.Add(newSamples)
                Else
                    Messages.RaiseOnError(Messages.InvalidXMLFormat("Optimization Analysis"), MsgType.eERROR)
                    Return False
                End If
            Next
        Catch ex As Exception
            Messages.RaiseOnError_Exception(ex, False, MsgType.eERROR)
            Return False
        End Try
        Return True
    End Function
    Public Function WriteXML(ByVal OutFile As XmlTextWriter) As Boolean
        Try
            If Not XML.WritePropertiesToXML(Me, OutFile, False) Then
                Return False
            End If
            ' Attributes must be written while the start element opened by WritePropertiesToXML is
            ' still open, so the count goes out before any child content.
            OutFile.WriteAttributeString(KEY_NUM_OF_SUMMARYS, m_SummaryStats.Count.ToString)
            If Not IsNothing(m_Population) Then
                m_Population.WriteXML(OutFile)
            End If
            Dim samp As Samples
            For Each samp In m_Samples
                Samples.WriteXML(samp, OutFile)
            Next
            ' This closes the element whose properties and attributes were written above.
            OutFile.WriteEndElement()
        Catch ex As Exception
            Messages.RaiseOnError_Exception(ex, False, MsgType.eERROR)
            Return False
        End Try
        Return True
    End Function
#End Region
    Public Property Maximum() As Integer
        Get
            Return m_Maximum
        End Get
        Set(ByVal Value As Integer)
            m_Maximum = Value
        End Set
    End Property
    Public ReadOnly Property OptAnalysis() As OptimizationAnalysis
        Get
            Return CType(m_Analysis, OptimizationAnalysis)
        End Get
    End Property
    Public ReadOnly Property Size() As Integer
        Get
            Return m_Population.Size
        End Get
    End Property
    Public Function GetSolution(ByVal i As Integer) As Solution
        Return m_Population.GetSolution(i)
    End Function
    Public Function GetGenerationNumber(ByVal i As Integer) As Integer
        Return m_Population.GetGenerationNumber(i)
    End Function
	Public Sub RemoveAll()
        m_Population.RemoveAllSolutions()
        m_Samples.Clear()
        m_SummaryStats.Clear()
	End Sub
	Public Function GetSamples() As List(Of Samples)
        Return m_Samples
	End Function
	Public Function GetSamples(ByVal i As Integer) As Samples
        Return m_Samples(i)
	End Function
    Public Sub AddSolutions(ByVal pop As Population)
        For i As Integer = 0 To pop.Size - 1
            AddSolution(pop.GetSolution(i))
        Next
	End Sub
	''' <summary>
	''' Returns the index where the solution now sits, or -1 when it is rejected because the
	''' population is full and the solution would rank last or beyond.
	''' </summary>
	Public Function AddSolution(ByVal soln As Solution) As Integer
        Dim memberNum As Integer
		Dim InsertSpotNum As Integer = -1
        ' Finds an existing member with the same factor values; if several match, the last one
        ' wins.
        For i As Integer = 0 To m_Population.Size - 1
            If m_Population.GetSolution(i).ValuesEqual(soln) Then
				InsertSpotNum = i
			End If
		Next

		Dim score As Double = soln.Score
        ' Walks up from the bottom and stops after the last member whose score is not above the
        ' new one, so ties go behind existing equal scores. For example, with scores 1, 3, 5 and a
        ' new score of 4, the walk stops at 2. If nothing is lower or equal, the loop ends with
        ' memberNum at 0, and an empty population also gives 0.
        For memberNum = m_Population.Size To 1 Step -1
            Dim compareScore As Double = m_Population.GetSolution(memberNum - 1).Score
            If score >= compareScore Then ' Insert At This Position
                Exit For
            End If
        Next
        ' The member is already present and its rank would not change, so only its score is
        ' refreshed.
        If InsertSpotNum >= 0 AndAlso memberNum = InsertSpotNum Then
            ' Just update the score if it's already in the population
            m_Population.GetSolution(InsertSpotNum).Score = soln.Score
            Return InsertSpotNum
        End If
        ' Not in the population
        If memberNum >= Maximum AndAlso InsertSpotNum < 0 Then ' Already full and not IN the population
			Return -1
		End If
		' Add Solution to population
        If IsNothing(soln.OptAnalysis) Then
            soln.OptAnalysis = OptAnalysis
        End If
        ' The analysis's own sampling policy is used when set; otherwise the model-wide default is
        ' used.
        Dim curPolicy As SampleMethod = Me.Analysis.SamplePolicy
        If IsNothing(curPolicy) Then
            curPolicy = ASModel.Model.Properties.SampleMethod
        End If

		' The existing Solution object keeps its samples, cached stats and original generation
		' number. The passed soln only supplies the new score and is not stored.
		If InsertSpotNum >= 0 Then
            ' We already have it so just replace it with the new one to get the new params and Samples
            Dim aSolution As Solution = m_Population.GetSolution(InsertSpotNum)
            Dim aSamples As Samples = m_Samples(InsertSpotNum)
            Dim summary As Dictionary(Of Response, SummaryStatistics) = m_SummaryStats(InsertSpotNum)
            Dim iGenNumber As Integer = m_Population.GetGenerationNumber(InsertSpotNum)
            m_Population.RemoveSolutionAt(InsertSpotNum)
            m_Samples.RemoveAt(InsertSpotNum)
            m_SummaryStats.RemoveAt(InsertSpotNum)

            aSolution.Score = soln.Score
            ' For example, a member at index 1 whose new rank is 3 is removed first, so the target
            ' becomes 2.
            If memberNum > InsertSpotNum Then
                ' If it's moving up, the membernum will be 1 too high since it's temporarily deleted 
                memberNum -= 1
            End If
            m_Population.InsertSolutionAt(aSolution, memberNum)
            m_Population.SetGenerationNumber(iGenNumber, memberNum)
            m_Samples.Insert(memberNum, aSamples)
            m_SummaryStats.Insert(memberNum, summary)

        ElseIf memberNum = m_Population.Size Then ' On the end
            ' The placeholder grows the list by one so SetSolutionAt has a slot. This branch runs
            ' only when the population is not full, since a full population with memberNum equal
            ' to Size was already rejected.
            m_Population.AddSolution(New Solution(OptAnalysis))
            ' Rather than make a copy, just get a new pointer to this soln
            m_Population.SetSolutionAt(soln, memberNum)
            m_Population.SetGenerationNumber(OptAnalysis.NumGenerations, memberNum) ' Set to next observation
            m_Samples.Add(SamplesManager.Instance.GetSamples(curPolicy, soln.GetFactorVals))
            m_SummaryStats.Add(New Dictionary(Of Response, SummaryStatistics)) ' Clear the Summary Stats
        ElseIf m_Population.Size = Maximum Then
            Dim index As Integer = m_Population.Size
            m_Population.RemoveSolutionAt(index - 1)
            m_Population.InsertSolutionAt(soln, memberNum)
            m_Population.SetGenerationNumber(OptAnalysis.NumGenerations, memberNum) ' Set to next observation
			m_Samples.RemoveAt(index - 1)
            m_Samples.Insert(memberNum, SamplesManager.Instance.GetSamples(curPolicy, soln.GetFactorVals))
			m_SummaryStats.RemoveAt(index - 1)
            m_SummaryStats.Insert(memberNum, New Dictionary(Of Response, SummaryStatistics)) ' Clear the Summary Stats
        Else
            '			    # insert into middle somewhere
            Dim oldsize As Integer
			oldsize = m_Population.Size
            m_Population.InsertSolutionAt(soln, memberNum)
            m_Population.SetGenerationNumber(OptAnalysis.NumGenerations, memberNum) ' Set to next observation
			m_Samples.Insert(memberNum, SamplesManager.Instance.GetSamples(curPolicy, soln.GetFactorVals))
			m_SummaryStats.Insert(memberNum, New Dictionary(Of Response, SummaryStatistics)) ' Clear the Summary Stats
        End If
        Return memberNum
    End Function
    Public Function GetNumStats() As Integer Implements SummaryStatsOutput.GetNumStats
        Return m_SummaryStats.Count
    End Function
    ''' <summary>
    ''' Builds and caches the statistics for one response on first request, from that solution's
    ''' sample values. The cache lasts until the entry is replaced or refreshed by
    ''' OnSamplesRunsChanged_Handler.
    ''' </summary>
    Public Function GetStats(ByVal i As Integer, ByVal resp As Response) As SummaryStatistics Implements SummaryStatsOutput.GetStats
        Dim NextPtsStats As Dictionary(Of Response, SummaryStatistics) = m_SummaryStats(i)
        Dim _Stats As SummaryStatistics = Nothing
        If NextPtsStats.Count > 0 AndAlso NextPtsStats.ContainsKey(resp) Then
            _Stats = NextPtsStats(resp)
        End If
        If IsNothing(_Stats) Then
            _Stats = New SummaryStatistics()
            _Stats.Samples = m_Samples(i).Values(resp)
            NextPtsStats.Add(resp, _Stats)
        End If
        Return _Stats
    End Function
	Public Function GetBestScore() As Double
        Return m_Population.GetSolution(0).Score
	End Function
	Public Function GetAnalysis() As Analysis Implements SummaryStatsOutput.GetAnalysis
		Return Me.Analysis
	End Function
	Public Function GetNumDescCols() As Integer Implements SummaryStatsOutput.GetNumDescCols
        'Add One for score and other for generation
        Return OptAnalysis.GetNumVariables() + 2
    End Function
	Public Function GetNumDescHeaderRows() As Integer Implements SummaryStatsOutput.GetNumDescHeaderRows
        Return 1
    End Function
	Public Function GetDescription(ByVal statNum As Integer, ByVal col As Integer) As String Implements SummaryStatsOutput.GetDescription
        ' Rows past the current population size render as blank.
        If statNum >= m_Population.Size Then
            Return ""
		End If
		Dim soln As Solution = m_Population.GetSolution(statNum)

        If col < OptAnalysis.GetNumVariables() Then
            Return soln.GetFactorVal(col).Value.ToUserString(100)
        End If
        If col = OptAnalysis.GetNumVariables() Then
            Return OptAnalysis.Response.ToUserScore(soln.Score)
        End If
        If col = OptAnalysis.GetNumVariables() + 1 Then
            ' Age is the number of generations since the solution entered. For example, a solution
            ' added when NumGenerations was 3 shows 4 when NumGenerations is 7.
            Return "" & (OptAnalysis.NumGenerations - m_Population.GetGenerationNumber(statNum))
        End If
        Messages.RaiseOnError("Bad col " & col.ToString, MsgType.eERROR)
        Return Nothing
    End Function
	''' <summary>
	''' There is a single header row, so row is ignored.
	''' </summary>
	Public Function GetDescriptionHeader(ByVal row As Integer, ByVal col As Integer) As String Implements SummaryStatsOutput.GetDescriptionHeader
        If col < OptAnalysis.GetNumVariables() Then
            Return OptAnalysis.GetVariable(col).Factor.Name
        End If
        If col = OptAnalysis.GetNumVariables() Then
            Return "Score"
        End If
        If col = OptAnalysis.GetNumVariables() + 1 Then
            Return "Age"
        End If
        Messages.RaiseOnError("Bad col " & col.ToString, MsgType.eERROR)
        Return Nothing
    End Function
	Public Overrides Function GetNumGroups() As Integer
        Return m_Population.Size
    End Function
	Public Overrides Function GetGroupName(ByVal i As Integer) As String
        Dim soln As Solution = m_Population.GetSolution(i)
        Return soln.GetFactorVals.ToString
	End Function
	''' <summary>
	''' Each solution is one run group, made from the fit runs of its samples.
	''' </summary>
	Public Overrides Function GetGroup(ByVal i As Integer) As RunList
        Return m_Samples(i).FitRuns
	End Function
    ''' <summary>
    ''' Only the first Samples' method is checked. The result is 1 for replication-deletion and -1
    ''' otherwise or when empty.
    ''' </summary>
    Public Overrides Function GetAllNumResults() As Integer
        If m_Samples.Count = 0 Then
            Return -1
        End If
        Dim Samps As Samples = m_Samples(0)
        Dim Meth As SampleMethod = Samps.SampleMethod
        If Meth.Method = AutoStat.SampleMethod.Type.ReplicationDeletion Then
            Return 1
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Under replication-deletion each run yields one result; otherwise the method's sample count
    ''' for that run's control applies.
    ''' </summary>
    Public Overrides Function GetNumResults(ByVal group As Integer, ByVal runNum As Integer) As Integer
        Dim samps As Samples = m_Samples(group)
        Dim method As SampleMethod = samps.SampleMethod
        If method.Method = AutoStat.SampleMethod.Type.ReplicationDeletion Then
            Return 1
        End If
        Dim theGroup As Run = samps.FitRuns(runNum)
        Return method.GetNumSamples(theGroup.RunControl)
    End Function
    Public Function GetLabel() As String Implements SummaryStatsOutput.GetLabel
        Return Nothing
    End Function
	Public Overrides Sub OnAnalysisChanged_Handler(ByVal theAnalysis As Analysis)
		' Only changes to this object's own analysis reset the sample method, and the factor-value
		' change is announced afterwards.
		If theAnalysis Is Me.Analysis Then
            XML_SetDefaultSampleMethod()
			theAnalysis.FactorValuesChanged()
		End If
	End Sub
	Public Overrides Sub XML_SetDefaultSampleMethod()
        ' The default samples run snapshots of the analysis's snap length and units; nothing is
        ' set while no analysis is attached.
        If Not IsNothing(Me.Analysis) Then
            Me.SampleMethod = New SampleMethod(New Time(Me.Analysis.SnapLength, Me.Analysis.SnapUnits), AutoStat.SampleMethod.Type.RunSnaps)
        End If
	End Sub
	Public Overrides Sub ClearAllRefs() Implements SummaryStatsOutput.ClearAllRefs
        ' The handler is detached before the lists are set to Nothing, so a later event cannot
        ' reach them. The object is unusable after this call.
        RemoveHandler Samples.OnSamplesRunsChanged, AddressOf OnSamplesRunsChanged_Handler

        ClearAllBaseRefs()
		If Not IsNothing(m_Analysis) Then
			m_Analysis = Nothing
		End If
        If Not IsNothing(m_SampleMethod) Then
            m_SampleMethod.ClearAllRefs()
            m_SampleMethod = Nothing
		End If
		If Not IsNothing(m_Population) Then
			m_Population.ClearAllRefs()
			m_Population = Nothing
		End If
		If Not IsNothing(m_Samples) Then
			Dim samp As Samples
			For Each samp In m_Samples
				samp.ClearAllRefs()
			Next
			m_Samples.Clear()
			m_Samples = Nothing
		End If
        If Not IsNothing(m_SummaryStats) Then
            Dim SummaryStat As Dictionary(Of Response, SummaryStatistics)
            For Each SummaryStat In m_SummaryStats
                Dim RespStats As SummaryStatistics
                For Each RespStats In SummaryStat.Values
                    RespStats.ClearAllDefs()
                Next
                SummaryStat.Clear()
            Next
            m_SummaryStats.Clear()
            m_SummaryStats = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Only statistics already cached for the matching solution are repointed at the new sample
    ''' values; empty caches are skipped, and the search stops at the first match.
    ''' </summary>
    Private Sub OnSamplesRunsChanged_Handler(ByVal theNewSamples As Samples)
        Try
            For i As Integer = 0 To m_Samples.Count - 1
                If m_Samples(i).Equals(theNewSamples) Then
                    ' Update any SummaryStats for this sample
                    Dim NextPtsStats As Dictionary(Of Response, SummaryStatistics) = m_SummaryStats(i)
                    If NextPtsStats.Count > 0 Then
                        Dim resp As Response
                        For Each resp In ResponseContainer.AllResponses
                            Dim _Stats As SummaryStatistics = Nothing
                            NextPtsStats.TryGetValue(resp, _Stats)
                            If Not IsNothing(_Stats) Then
                                _Stats.Samples = theNewSamples(resp)
                            End If
                        Next
                    End If
                    Return
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub


End Class
