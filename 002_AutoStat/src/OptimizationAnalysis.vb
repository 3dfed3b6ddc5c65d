Imports System
Imports System.IO
Imports System.Xml
Imports System.Collections
Imports System.Collections.Generic

Imports ChartFX.WinForms
Imports ChartFX.WinForms.Data

''' <summary>
''' Evolution strategy over m_Variables. m_Population holds the parents at indices 0 to
''' NumParentsInGen - 1, the current generation's children after them, and then any refinement
''' entries for earlier solutions. m_Best receives every scored solution and supplies the
''' outputs and the refinement candidates. All randomness goes through m_Rnd so that a saved
''' analysis can resume its sequence.
''' </summary>
Public Class OptimizationAnalysis

    Inherits Analysis

    Protected m_MaxRepsPerSolution As Integer = 5
    Protected m_NumParentsInGen As Integer = 3
    Protected m_TerminateGenCnt As Integer = 50
    Protected m_TerminatePercent As Integer = 5
    Protected m_MaxGenerations As Integer = 100

    Protected m_HistoryMgr As New HistoryMgr

    Private m_BestFitness(199) As Double
    Private m_ThisGenBestFitness(199) As Double
    Private m_ParentsAveFitness(199) As Double
    Private m_ChildAveFitness(199) As Double
    Private m_SkipCreatePopulation As Boolean = False
    Private m_RandSampleCnt As Long = 0

    Protected m_OptResponse As OptimizationResponse = Nothing
    Protected m_OptResponseName As String = String.Empty

    Public Sub New()
        MyBase.New(String.Empty, ASConst.Defaults.AnalysisReplications(AnalysisContainer.AnalysisType.OPTIMIZATION))
        m_OutputTypes = 3641
        Initiate()
    End Sub

    Public Sub New(ByVal name As String)
        MyBase.New(name, ASConst.Defaults.AnalysisReplications(AnalysisContainer.AnalysisType.OPTIMIZATION))
        m_OutputTypes = 3641
        Initiate()
    End Sub

    ''' <summary>
    ''' Read the object from an XmlNode.  Think of this function as using the constructor  as if it were a virtual function.
    ''' </summary>
    Public Overrides Function ReadXML(ByVal theNode As XmlNode) As Boolean
        Try
            ' Read the base values first...not sure we really need to do this since we do all of the analysis 
            ' type specific stuff from here, but just in case...
            ' READ DEFAULT VALUES FOR RUN CONDITIONS...
            If Not ASEnvironment.XML.ReadPropertiesFromXML(Me, theNode) Then
                Return False
            End If

            Dim baseNode As XmlNode = theNode.SelectSingleNode("ConstFactorData")
            Dim childNodes As XmlNodeList
            Dim itemNode As XmlNode
            Dim dataInstance As IFactorEditorData
            If Not IsNothing(baseNode) Then
                For Each itemNode In baseNode.ChildNodes
                    dataInstance = Nothing
                    ' An element named after the FactorEditorData type is read as one; any
                    ' other name is read as ComboFactorEditorData.
                    If (itemNode.Name = GetType(FactorEditorData).ToString) Then
                        dataInstance = New FactorEditorData
                    Else
                        dataInstance = New ComboFactorEditorData
                    End If
                    dataInstance.ReadXML(itemNode)
                    AddConstFactorData(dataInstance)
                Next
            End If

            baseNode = theNode.SelectSingleNode("VaryFactorData")
            If Not IsNothing(baseNode) Then
                For Each itemNode In baseNode.ChildNodes
                    dataInstance = Nothing
                    If (itemNode.Name = GetType(FactorEditorData).ToString) Then
                        dataInstance = New FactorEditorData
                    Else
                        dataInstance = New ComboFactorEditorData
                    End If
                    dataInstance.ReadXML(itemNode)
                    AddVaryFactorData(dataInstance)
                Next
            End If

            baseNode = theNode.SelectSingleNode("BestFitness")
            If Not IsNothing(baseNode) Then
                m_BestFitness = ASEnvironment.XML.ReadDoubleArrayFromXML(baseNode, m_BestFitness)
            End If
            baseNode = theNode.SelectSingleNode("BestInGeneration")
            If Not IsNothing(baseNode) Then
                m_ThisGenBestFitness = ASEnvironment.XML.ReadDoubleArrayFromXML(baseNode, m_ThisGenBestFitness)
            End If
            baseNode = theNode.SelectSingleNode("ParentsAVGFitness")
            If Not IsNothing(baseNode) Then
                m_ParentsAveFitness = ASEnvironment.XML.ReadDoubleArrayFromXML(baseNode, m_ParentsAveFitness)
            End If
            baseNode = theNode.SelectSingleNode("ChildsAVGFitness")
            If Not IsNothing(baseNode) Then
                m_ChildAveFitness = ASEnvironment.XML.ReadDoubleArrayFromXML(baseNode, m_ChildAveFitness)
            End If

            baseNode = theNode.SelectSingleNode("StratParms")
            If Not IsNothing(baseNode) Then
                StratParams = ASEnvironment.XML.ReadDoubleArrayFromXML(baseNode, StratParams)
            End If

            ' Variables are appended to m_Variables, so reading into an object that already
            ' has variables keeps both sets.
            childNodes = theNode.SelectNodes(GetType(OptVariable).ToString)
            For Each itemNode In childNodes
                Dim var As New OptVariable
                If var.ReadXML(itemNode) Then
                    m_Variables.Add(var)
                Else
                    Return False
                End If
            Next

            baseNode = theNode.SelectSingleNode(GetType(Population).ToString)
            If Not IsNothing(baseNode) Then
                If Not m_Population.ReadXML(baseNode) Then
                    Return False
                End If
            End If

            baseNode = theNode.SelectSingleNode(GetType(BestPopulation).ToString)
            If Not IsNothing(baseNode) Then
                If Not m_Best.ReadXML(baseNode) Then
                    Return False
                End If
            End If

            ' This must come after the properties are read, because RandSampleCnt is one of
            ' them. It rebuilds m_Rnd at the saved position in its sequence.
            MakeRandom(True)

            ' Now for version backward compatibility:
            ConvertGUIDataToLegacyDataTypes()

            ' If the named response is not found, an error is raised but ReadXML still returns
            ' True.
            Response = TryCast(ResponseContainer.Get(OptResponseName), OptimizationResponse)
            If IsNothing(Response) Then
                ASConst.Messages.RaiseOnError(ASConst.Messages.OPTRESP_NOT_FOUND(Name), ASConst.MsgType.eERROR)
            End If

            CoreInitialized = True
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Write the object to an XmlTextWriter
    ''' </summary>
    ''' <remarks>Note that the OutFile XmlTextWriter element is formatted to automatically indent.  So, you don't have to worry about how the
    ''' XML looks, *if* you use the WriteStartElement() and WriteEndElement() formats.  If you have to use WriteRaw(), then you have to explicitly handle whitespace 
    ''' within your string. The only time you *have* to use WriteRaw() is when you are inserting a string that already has tags defined for it.  In other words,
    ''' when you are re-inserting XML.</remarks>
    Public Overrides Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
        Try
            If Not ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, False) Then
                Return False
            End If

            If (m_ConstFactorData.Values.Count > 0) Then
                OutFile.WriteStartElement("ConstFactorData")
                For Each item As IFactorEditorData In m_ConstFactorData.Values
                    item.WriteXML(OutFile)
                Next
                OutFile.WriteEndElement()
            End If

            If m_VaryFactorData.Values.Count > 0 Then
                OutFile.WriteStartElement("VaryFactorData")
                For Each dataInstance As IFactorEditorData In m_VaryFactorData.Values
                    dataInstance.WriteXML(OutFile)
                Next
                OutFile.WriteEndElement()
            End If

            ' These element names must match the ones ReadXML selects. Reading finds them by
            ' name, so their order does not matter.
            ASEnvironment.XML.WriteDoubleArrayToXML(m_BestFitness, "BestFitness", OutFile)
            ASEnvironment.XML.WriteDoubleArrayToXML(m_ThisGenBestFitness, "BestInGeneration", OutFile)
            ASEnvironment.XML.WriteDoubleArrayToXML(m_ParentsAveFitness, "ParentsAVGFitness", OutFile)
            ASEnvironment.XML.WriteDoubleArrayToXML(m_ChildAveFitness, "ChildsAVGFitness", OutFile)
            ASEnvironment.XML.WriteDoubleArrayToXML(StratParams, "StratParms", OutFile)
            For Each var As OptVariable In m_Variables
                var.WriteXML(OutFile)
            Next

            m_Population.WriteXML(OutFile)

            m_Best.WriteXML(OutFile)

            ' Closes the analysis element. The element is not opened in this method, so it
            ' must already be open, either from the caller or from WritePropertiesToXML.
            OutFile.WriteEndElement()
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' The delegate that event handlers need to follow.
    ''' </summary>
    Public Delegate Sub OnProgressChangedDelegate()

    ''' <summary>
    ''' Subscribe to this event to get notices of when the analysis has progressed.
    ''' </summary>
    Public Event OnProgressChanged As OnProgressChangedDelegate

    Public Overrides Sub InitializeLegacyCoreObjects()

    End Sub

    Public Overrides Sub UpdateLegacyCoreObjectsBeforeConvert()
        MyBase.UpdateLegacyCoreObjectsBeforeConvert()
    End Sub

    ''' <summary>
    ''' This forces an update to the legacy core object looking for information that should have been entered in the new GUI.
    ''' This would happen if a model generated in the legacy editor was saved to XML and opened in the new editor. In that circumstance, 
    ''' it is assumed that all information will be entered by the user through the new editor.
    ''' </summary>
    Public Overrides Sub UpdateLegacyCoreObjectsAfterConvert()
        Dim vars As List(Of OptVariable) = GetOptVariableValues()
        If vars IsNot Nothing Then SetVariables(vars)
    End Sub

    Public ReadOnly Property HistoryMgr() As HistoryMgr
        Get
            Return m_HistoryMgr
        End Get
    End Property

    Public ReadOnly Property NumXPoints() As Integer
        Get
            ' One point per finished generation plus the starting point. It is never fewer
            ' than 2, even while NumGenerations is still -1.
            Return Math.Max(1 + NumGenerations, 2)
        End Get
    End Property

    ''' <summary>
    ''' Return the value stored for the given point
    ''' </summary>
    ''' <param name="thePoint">The point that the user wants the values for, indexed from zero</param>
    ''' <param name="theSeries">The integer describing the series that the user wants the value for</param>
    ''' <returns>The Y value in the series for the point index</returns>
    Public Function GetYValue(ByVal thePoint As Integer, ByVal theSeries As ProgressGraphFrm.OptSeries) As Double
        Dim y As Double = Double.NaN

        Select Case theSeries
            Case ProgressGraphFrm.OptSeries.BEST_FITNESS
                If (thePoint < m_BestFitness.Length) Then
                    y = m_BestFitness(thePoint)
                End If
            Case ProgressGraphFrm.OptSeries.BEST_IN_GEN
                If (thePoint < m_ThisGenBestFitness.Length) Then
                    y = m_ThisGenBestFitness(thePoint)
                End If
            Case ProgressGraphFrm.OptSeries.CHILD_AVG
                If (thePoint < m_ChildAveFitness.Length) Then
                    y = m_ChildAveFitness(thePoint)
                End If
            Case ProgressGraphFrm.OptSeries.PARENT_AVG
                If (thePoint < m_ParentsAveFitness.Length) Then
                    y = m_ParentsAveFitness(thePoint)
                End If
        End Select

        ' Single.MaxValue marks a slot that has no value yet. Widening it to Double is exact,
        ' so the comparison matches and the point comes back as NaN.
        If y = Single.MaxValue Then
            y = Double.NaN
        End If
        Return y
    End Function

    Public Overrides ReadOnly Property SamplesList() As System.Collections.Generic.IList(Of Samples)
        Get
            Return EmptySamplesList.AsReadOnly
        End Get
    End Property

    Public Overrides ReadOnly Property [SamplesCount]() As Integer
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' remove any runs from this analysis that aren't in the population
    ''' </summary>
    Public Overrides Sub SynchronizeUsedRunsWithDoneRuns()
        'Restart if we need to restart.
        CheckIfRestartNeeded()

        ' The used runs are made to match the fit runs of the solutions in m_Best. Extras are
        ' removed first, then runs for which Me(r) is False are added. Listeners are told only
        ' if something changed.
        Dim popRunsList As New List(Of Run)
        Dim runsListsChanged As Boolean = False

        For Each samp As Samples In m_Best.GetSamples
            popRunsList.AddRange(samp.FitRuns.Runs)
        Next

        Dim runsToRemove As New List(Of Run)
        For Each r As Run In Me.UsedRuns
            If Not popRunsList.Contains(r) Then
                runsToRemove.Add(r)
            End If
        Next
        runsListsChanged = runsToRemove.Count > 0

        For Each r As Run In runsToRemove
            RemoveUsedRun(r)
        Next
        runsToRemove.Clear()

        For Each r As Run In popRunsList
            If Not Me(r) Then runsToRemove.Add(r)
        Next
        runsListsChanged = (runsListsChanged OrElse runsToRemove.Count > 0)

        For Each r As Run In runsToRemove
            AddUsedRun(r, False)
        Next

        If (runsListsChanged) Then
            AnalysisContainer.RaiseAnalysisRunsNeededChangedEvent(Me)
        End If

    End Sub

    Public Property MaxRepsPerSolution() As Integer
        Get
            Return m_MaxRepsPerSolution
        End Get
        Set(ByVal value As Integer)
            m_MaxRepsPerSolution = value
        End Set
    End Property

    ''' <summary>
    ''' Field initializers run in declaration order, so m_NumParentsInGen is already 3 here and
    ''' NumChildren starts at 3 * 7 = 21. The NumParentsInGen setter keeps it at
    ''' ParentChildRatio times the parent count.
    ''' </summary>
    Private NumChildren As Integer = NumParentsInGen * ParentChildRatio

    Public Property NumParentsInGen() As Integer
        Get
            Return m_NumParentsInGen
        End Get
        Set(ByVal value As Integer)
            ' NumChildren is updated even when the value is unchanged, but the population is
            ' rebuilt only on a real change. CreateInitialPopulation returns at once until
            ' CoreInitialized is set, and ReadXML sets that only after everything is read.
            NumChildren = value * ParentChildRatio
            If m_NumParentsInGen <> value Then
                m_NumParentsInGen = value
                CreateInitialPopulation()
            End If
        End Set
    End Property

    Public Property TerminateGenCnt() As Integer
        Get
            Return m_TerminateGenCnt
        End Get
        Set(ByVal value As Integer)
            m_TerminateGenCnt = value
        End Set
    End Property

    Public Property TerminatePercent() As Integer
        Get
            Return m_TerminatePercent
        End Get
        Set(ByVal value As Integer)
            m_TerminatePercent = value
        End Set
    End Property

    Public Property MaxGenerations() As Integer
        Get
            Return m_MaxGenerations
        End Get
        Set(ByVal value As Integer)
            m_MaxGenerations = value
        End Set
    End Property

    ''' <summary>
    ''' Not written to XML. Only OptResponseName is saved, and ReadXML looks the response up by
    ''' that name.
    ''' </summary>
    <SkipXMLReadWrite()> _
    Public Property Response() As OptimizationResponse
        Get
            Return m_OptResponse
        End Get
        Set(ByVal value As OptimizationResponse)
            m_OptResponse = value
            If Not IsNothing(m_OptResponse) Then
                m_OptResponseName = m_OptResponse.Name
            Else
                m_OptResponseName = String.Empty
            End If
        End Set
    End Property

    Public Property OptResponseName() As String
        Get
            ' The attached response's name takes precedence, so a renamed response is saved
            ' under its new name. The stored name is used only while no response is attached.
            If Not IsNothing(m_OptResponse) Then
                Return m_OptResponse.Name
            End If
            Return m_OptResponseName
        End Get
        Set(ByVal value As String)
            ' Do this so that if we are reading in from XML the response may not have been read yet, but we have the name.
            m_OptResponseName = value
        End Set
    End Property

    <SkipXMLReadWrite()> _
    Public Overrides Property SamplePolicy() As SampleMethod
        Get
            ' With custom run control, a replication-deletion policy is built on first read
            ' from the warm-up and snapshot settings. Otherwise the result can be Nothing, and
            ' callers then fall back to the model's SampleMethod.
            If HasCustomRunControl AndAlso IsNothing(m_SamplePolicy) Then
                Me.SamplePolicy = New SampleMethod(New Time(WarmupTime, WarmupUnits), New Time(SnapLength, SnapUnits), SampleMethod.Type.ReplicationDeletion)
            End If
            Return m_SamplePolicy
        End Get
        Set(ByVal value As SampleMethod)
            ' Setting an equal policy, or Nothing over Nothing, leaves the field as it is.
            If IsNothing(value) AndAlso IsNothing(m_SamplePolicy) Then Return
            If Not IsNothing(value) AndAlso Not IsNothing(m_SamplePolicy) AndAlso m_SamplePolicy.Equals(value) Then Return
            m_SamplePolicy = value
        End Set
    End Property

    ''' <summary>
    ''' Clear all references this class might have.
    ''' Note: Typically only used when an object is being replaced by another object that is a copy.
    ''' </summary>
    Public Overrides Sub ClearAllRefs()
        ' After this call m_Population, m_Best and m_Rnd are Nothing, so the object cannot
        ' breed, score or resume.
        ClearAllBaseRefs()
        m_OptResponse = Nothing

        For Each var As OptVariable In m_Variables
            If Not IsNothing(var) Then
                var.ClearAllRefs()
            End If
        Next
        m_Variables.Clear()

        If Not IsNothing(m_Population) Then
            m_Population.ClearAllRefs()
            m_Population = Nothing
        End If
        If Not IsNothing(m_Rnd) Then
            m_Rnd = Nothing
        End If
        If Not IsNothing(m_Best) Then
            m_Best.ClearAllRefs()
            m_Best = Nothing
        End If
    End Sub

    Public Property RandSampleCnt() As Long
        Get
            Return m_RandSampleCnt
        End Get
        Set(ByVal value As Long)
            m_RandSampleCnt = value
        End Set
    End Property

    Public Function GetOptVariableValues() As List(Of OptVariable)
        Dim ranges As List(Of FactorValueRange) = VaryFactorValueRangePairs
        Dim vars As New List(Of OptVariable)
        Dim var As OptVariable
        If ranges.Count > 0 Then
            For Each range As FactorValueRange In ranges
                var = Nothing
                If range.HaveList Then
                    var = New OptVariable(range.Factor, range.Values)
                Else
                    var = New OptVariable(range.Factor, range.StartFactor, range.EndFactor)
                End If
                If var IsNot Nothing Then
                    vars.Add(var)
                End If
            Next
            Return vars
        End If
        ' With no ranges the result is Nothing, not an empty list.
        Return Nothing
    End Function

    Public Sub DebugPrint()
        m_OptResponse.DebugPrint()
        For Each var As OptVariable In m_Variables
            var.DebugPrint()
        Next
        m_Best.DebugPrint()
        m_Population.DebugPrint()
    End Sub

    ' We have two sets of parameters used for optimization.  We have the factor ranges and the one-dimensional multiplier.
    ' The factor range determines how the parameters may change from the current value.  So if the current parameter is
    '  10, a lower and upper bound of 0, 10000, and a multiplier value of .5, then we a 50% chance at being in the range
    '  5000-10000.
    Private StratParams() As Double = {Double.NaN}

    ' For the self-adaptive model, this is the main population of points.
    Private m_Population As New Population
    ' The number of generations completed so far
    Private m_NumGenerations As Integer = -1

    Protected m_Variables As New List(Of OptVariable)

    ' A random number generator to pick which points to combine, and how to combine them.
    Private m_Rnd As Random = Nothing

    ' The first step size multipler.
    Private y1 As Double = 0.0
    ' The second step size multipler.
    Private y2 As Double = 0.0

    ''' <summary>
    ''' The number of generations a best-list solution must age before refinement considers it.
    ''' The second pass uses twice this.
    ''' </summary>
    Private Shared MinimumAge As Integer = 3

    ' When we are done the highest replication runs, we switch to fewer replication
    '  runs to decide which of the better solutions we want to further test.
    ' If MaxRefinementSolutions < 0, a dynamic number is used.
    ' If MaxRefinementSolutions = 0, never set up refinement runs.
    Private Shared MaxRefinementSolutions As Integer = 0
    Private Shared ParentChildRatio As Integer = 7
    Private Shared ParamScalar As Double = 0.3
    Private Shared ParentString As String = "Parent"
    Private Shared ChildString As String = "Child"

    Public Overrides Sub FactorValuesChanged()
        CreateInitialPopulation()
    End Sub

    <SkipXMLReadWrite()> _
    Public Overrides Property NumberOfSamples() As Integer
        Get
            Return Replications
        End Get
        Set(ByVal value As Integer)
            Replications = value
        End Set
    End Property

    Public Overrides Function UpdateValueRangesForAnalysis() As Boolean
        If VaryFactorValueRangePairs.Count > 0 Then
            Return True
        End If
        Return False
    End Function


    ' This is a little confusing.  Due to the way the optimization is done, we have both an array of
    ' factor ranges, and an array of stratisity paramaters.  There's a bit of a disconnect between them in that
    ' the number of strat parameters is dependent on the number of ranges, so we use accessors to maintain them.

    Public Property StratParm1() As Double
        Get
            Return y1
        End Get
        Set(ByVal value As Double)
            y1 = value
        End Set
    End Property

    Public Property StratParm2() As Double
        Get
            Return y2
        End Get
        Set(ByVal value As Double)
            y2 = value
        End Set
    End Property

    Public Sub AddVariable(ByVal v As OptVariable)
        ' Keeps m_Variables sorted, but does not recompute y1 and y2 or rebuild the
        ' population.
        m_Variables.Add(v)
        m_Variables.Sort()
    End Sub

    Public Sub SetVariables(ByVal v As List(Of OptVariable))
        ' The population is rebuilt only on a real change, because CreateInitialPopulation
        ' also clears the history and the best list.
        If VariablesAreDifferent(v) Then
            m_Variables.Clear()
            m_Variables.AddRange(v)
            m_Variables.Sort()
            SetYParams()
            CreateInitialPopulation()
        End If
    End Sub

    Public Function VariablesAreDifferent(ByVal v As List(Of OptVariable)) As Boolean
        ' Sorts the caller's list in place. Both lists must be sorted for this index-by-index
        ' comparison to detect a different set.
        v.Sort()
        If v.Count <> m_Variables.Count Then Return True
        For Index As Integer = 0 To (m_Variables.Count - 1)
            If Not v(Index).Equals(m_Variables(Index)) Then
                Return True
            End If
        Next Index
        Return False
    End Function

    Public Function GetNumVariables() As Integer
        Return m_Variables.Count
    End Function

    Public Function GetVariables() As IList(Of OptVariable)
        Return m_Variables
    End Function

    Public Function GetVariable(ByVal i As Integer) As OptVariable
        If i >= 0 AndAlso i < m_Variables.Count Then
            Return m_Variables(i)
        End If
        Return Nothing
    End Function


    Public Function GetMaxCycles() As Integer
        Return MaxGenerations
    End Function

    ' Canonic optimization
    Public Function UsesObject(ByVal obj As Object) As Boolean
        For Index As Integer = 0 To (m_Variables.Count - 1)
            If m_Variables(Index).UsesObject(obj) Then
                Return True
            End If
        Next
        If Response IsNot Nothing AndAlso Response.UsesObject(obj) Then
            Return True
        End If
        Return False
    End Function

    ' To be called after reading a file.  No info kept yet.
    Public Sub Valid()

    End Sub

    Public Sub Initiate()
        ' Single.MaxValue marks generations 0 and 1 as having no value yet, and best fitness
        ' starts at 0.
        m_ParentsAveFitness(0) = Single.MaxValue
        m_ChildAveFitness(0) = Single.MaxValue
        m_ThisGenBestFitness(0) = Single.MaxValue
        m_ParentsAveFitness(1) = Single.MaxValue
        m_ChildAveFitness(1) = Single.MaxValue
        m_ThisGenBestFitness(1) = Single.MaxValue
        m_BestFitness(0) = 0
        m_BestFitness(1) = 0
    End Sub

    ' Accessors
    Public Property NumGenerations() As Integer
        Get
            Return m_NumGenerations
        End Get
        Set(ByVal value As Integer)
            m_NumGenerations = value
        End Set
    End Property

    Protected Overrides Sub UseCRNChanged()
        ' Remove the children
        Dim parents As New List(Of Solution)
        For Index As Integer = 0 To (Math.Min(NumParentsInGen, m_Population.Size) - 1)
            parents.Add(m_Population.GetSolution(Index))
        Next
        m_Population.RemoveAllSolutions()
        For Each sol As Solution In parents
            m_Population.AddSolution(sol)
        Next
        ' Create some child again from those currently in the population
        ' Note that when AddSolution() is called, the Needed numbers of runs is set here. So, vecNumRuns is already set for the updated number of children. 
        ' SetupRuns() will set the neededRuns assuming that the number of children hasn't been updated yet.
        CreateChildren()
    End Sub

    Public Function GetPopulation() As Population
        Return m_Population
    End Function

    Protected Sub ConstantValuesChanged()
        ' The choice of method hasn't changed, but stuff in it has.  So we recreate the initial population.
        CreateInitialPopulation()
    End Sub


    Public Overrides Function IsReadyToRun() As Boolean
        ' We're ready to run if we have at least a maxCycles, maxParams specified and
        '  some vars
        If MaxGenerations < 1 OrElse Replications < 1 OrElse m_Variables.Count <= 0 OrElse Response Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function


    ''' <summary>
    ''' Return the output that the user wants.
    ''' </summary>
    Public Overrides Function GetOutput(ByVal theType As System.Type) As Object
        ' Summary statistics, runs used and the best list are all served by m_Best.
        Select Case theType.ToString
            Case GetType(Population).ToString
                Return m_Population
            Case GetType(SummaryStatsOutput).ToString
                Return m_Best
            Case GetType(BestPopulation).ToString
                Return m_Best
            Case GetType(RunsUsedOutput).ToString
                Return m_Best
            Case Else
                ASEnvironment.Msg("Unknown output type """ + theType.ToString + """ requested for Optimization Analysis", MsgBoxStyle.Critical, "Possible Internal Error")
                Return Nothing
        End Select
    End Function

    Public Function GetAuxName() As String
        Return ("{0} Strategy Param")
    End Function

    Public Shared Function NumChildrenFromNumParents(ByVal numParents As Integer) As Integer
        Return ParentChildRatio * numParents
    End Function

    ''' <summary>
    ''' Returns -1 when the count is not fixed and GetNeededRuns must be called, and 0 once the
    ''' search has stopped.
    ''' </summary>
    Public Overrides Function NumberOfRunsNeeded(ByVal doneruns As RunList, ByVal setup_runs As RunList) As Integer
        'Check if our population is bigger than the number of parents.. if it isn't then someone has replaced us with an older version of ourselves
        If m_Population.Size > NumParentsInGen Then
            ' If there are children but none of them has a positive needed-sample count, the
            ' population is taken as stale imported state and rebuilt.
            Dim foundlessthanneededsamples As Boolean = False
            For eachchild As Integer = NumParentsInGen To NumParentsInGen + NumChildren - 1
                If m_Population.GetNumSamplesNeeded(eachchild) > 0 Then
                    foundlessthanneededsamples = True
                    Exit For
                End If
            Next
            If Not foundlessthanneededsamples Then
                m_HistoryMgr.AddHistory("Reseting after importing old optimization")
                'we should reset then
                CreateInitialPopulation()
            End If
        End If

        CheckIfRestartNeeded()

        ' If we've been run before, CheckIfRestartNeeded will restart. If it doesn't, and we're told to terminate, then we're done
        If Not StillRunning() Then
            Return 0
        Else
            ' Return -1 so we'll go into CreateNeededRuns.
            Return -1
        End If
    End Function

    Public Overrides Function HasFixedRequiredRuns() As Boolean
        Return False
    End Function

    Public Overrides Function GetTimeRequired() As Double
        Return Analysis.GetTimeRequired(SamplePolicy, NumChildren)
    End Function

    ''' <summary>
    ''' One step of the generation cycle. While any child or refinement entry lacks samples,
    ''' only their missing runs are requested. Once all of them are in, the children are
    ''' promoted, a new set is bred and its runs are requested. FirstRun is taken fresh on each
    ''' call and is the base for run ids under CRN.
    ''' </summary>
    Public Overrides Function GetNeededRuns(ByRef neededRuns As RunList, ByVal doneruns As RunList, ByVal setupruns As RunList) As Integer
        Dim setup_runs As RunList = New RunList
        Dim NewVectorOfNumber As List(Of Integer) = New List(Of Integer)
        Dim numberOfRuns As Integer = 0
        CheckIfRestartNeeded()
        FirstRun = Run.IDManager.NextRngID()

        ' We get here if we have enough runs saved up and are ready to run a generation

        ' Create a population if we don't have one
        If m_Population.Size = 0 Then
            CreateInitialPopulation()
        End If

        If setupruns Is Nothing Then
            ' setupruns is ByVal, so a list created here is not seen by the caller, while a
            ' list the caller passes is extended in place.
            setupruns = New RunList()
        End If

        ' If we have a population, then we are somewhere in the middle of running, and may or may not
        '  have all our runs available yet.  Set up children, then run the child runs.
        If m_Population.Size > NumParentsInGen Then
            ' Check if all the children are completed.  If not, quietly return 0.  -1 means create a child.
            If Not AllChildRunsFinished() Then
                numberOfRuns = CreateChildRuns(neededRuns, doneruns, setup_runs, NewVectorOfNumber)
                If CRN = 2 Then setup_runs.AdjustCRN()
                setupruns.AddRange(setup_runs)
                If (numberOfRuns = 0 AndAlso Me.StillRunning AndAlso setupruns.Count = 0) Then
                End If
                Return numberOfRuns
            Else
                PromoteChildrenToParents()
                ' And see if we should stop
                If Not StillRunning() Then Return 0

            End If
        End If

        ' Get here if no children, parents, and didn't return 0 because we shouldn't stop.
        ' CASE where fewer parents then replications requires building a different number of children based on the amount of time that the replications are taking.
        'THIS Is an aternative choice to trimming the number that are run to the amount that is after the confidence interval testing.
        CreateChildren()
        numberOfRuns = CreateChildRuns(neededRuns, doneruns, setup_runs, NewVectorOfNumber)

        If (numberOfRuns > 0) Then
            If CRN = 2 Then setup_runs.AdjustCRN()
            setupruns.AddRange(setup_runs)
        ElseIf (Me.StillRunning AndAlso setupruns.Count = 0) Then
            ' Nothing needed running, for example because every new entry already had enough
            ' values. The next call therefore finds all runs finished and promotes. Each round
            ' adds a generation, so MaxGenerations bounds the recursion.
            Return Me.GetNeededRuns(neededRuns, doneruns, setupruns)
        End If

        Return numberOfRuns
    End Function

    ''' <summary>
    ''' Restarts when generations have run but no solution in m_Best has fit runs left, which
    ''' also covers an empty m_Best. It also restarts when the population has no solution
    ''' stores.
    ''' </summary>
    Private Sub CheckIfRestartNeeded()
        'IF you delete all of the runs that we need, then we will restart optimization.
        If NumGenerations > 0 Then
            'check if best has any runs remaining in it.
            For Each samp As Samples In m_Best.GetSamples
                If samp.FitRuns.Count > 0 Then Return ' If there's a sample with fit runs left, we're ok.
            Next
            'we found nothing... so we need to restart.
            m_HistoryMgr.AddHistory("All runs for the best solutions have been deleted.")
            m_HistoryMgr.AddHistory("Restarting.")
            CreateInitialPopulation()
        End If
        If m_Population.AllSolutionStores.Count = 0 AndAlso NumParentsInGen + NumChildren - 1 > 0 Then
            'Reseet if we have imported an old optimization
            'or ended up with a blank.  I'm not sure why we have blanks, but we still restart like this
            CreateInitialPopulation()
        End If
    End Sub

    Public Function StillRunning() As Boolean
        ' Are we done cycling?
        If NumGenerations >= MaxGenerations Then
            m_HistoryMgr.AddHistory("Terminating.")
            Return False
        ' Is the last cycle's best performance no better than the best from m_TerminateCycleCnt
        '  cycles ago?
        ElseIf NumGenerations > TerminateGenCnt Then
            ' Compares the best of generation NumGenerations - TerminateGenCnt - 1 with the
            ' best of generation NumGenerations - 1, both multiplied by -Response.Direction.
            ' With TerminateGenCnt = 50 at NumGenerations = 52, generations 1 and 51 are
            ' compared. A change from 80 to 84 gives 100 * 4 / 84, about 4.8 percent, which is
            ' below the default 5, so the search stops.
            Dim dir, sub1, sub2, subImprov, subPctImprov As Double
            Dim subStartInd As Integer = NumGenerations - TerminateGenCnt - 1
            Dim subEndInd As Integer = NumGenerations - 1
            dir = -1.0 * Response.Direction
            sub1 = m_ThisGenBestFitness(subStartInd) * dir
            sub2 = m_ThisGenBestFitness(subEndInd) * dir
            subImprov = sub2 - sub1
            subPctImprov = 100.0 * subImprov / sub2

            If subPctImprov < TerminatePercent Then
                m_HistoryMgr.AddHistory("Terminating.")
                m_HistoryMgr.AddHistory("Best from generation " & subStartInd & " is " & (sub1 * dir))
                m_HistoryMgr.AddHistory("Best from generation " & subEndInd & " is " & (sub2 * dir))
                m_HistoryMgr.AddHistory("Improvement " & subEndInd & " is " & subImprov)
                m_HistoryMgr.AddHistory("Pct improvement " & subPctImprov)
                Return False
            End If
        End If
        ' If all the parameters have converged less than .001%, quit
        Dim converged As Boolean = False
        Dim i, j As Integer
        Dim solu As Solution
        Dim s As Double

        ' converged becomes True as soon as some parent's radius is still above 0.00001 of its
        ' variable's range, that is 0.001 percent. The search stops here only if no radius is.
        ' For a range of 0 to 10000, a radius of 0.1 is exactly that fraction and counts as
        ' settled.
        For i = 0 To (NumParentsInGen - 1) : If converged Then Exit For
            solu = m_Population.GetSolution(i)
            For j = 0 To (m_Variables.Count - 1) : If converged Then Exit For
                s = solu.GetAux(j)
                If (s / (Math.Abs(m_Variables(j).HighValue - m_Variables(j).LowValue)) > 0.00001) Then
                    converged = True
                End If
            Next
        Next

        If Not converged Then
            m_HistoryMgr.AddHistory("Terminating.  All factors have converged.")
            Return False
        End If

        Return True
    End Function


    Public Overrides Function GetExtraRuns(ByRef neededRuns As RunList) As Integer
        ' Raises the limit by one so that StillRunning allows one more generation, then
        ' restores it. GetNeededRuns gets Nothing for the done and setup lists.
        MaxGenerations = MaxGenerations + 1
        Dim extra_runs As New RunList
        Dim n_runs As Integer = GetNeededRuns(extra_runs, Nothing, Nothing)
        If CRN = 2 Then extra_runs.AdjustCRN()
        neededRuns.AddRange(extra_runs)

        MaxGenerations = MaxGenerations - 1
        Return n_runs
    End Function

    ' We've combined points, mutated and got a new population.  So we now know what we need to run next.
    Private Sub CreateChildren()
        Dim val, j As Integer
        Dim pt As Solution
        Dim ind_pairs As FactorValuePairList
        Dim samps As Samples
        m_HistoryVec.Clear()
        'Make sure that method.. when we are running optimization using batch means is fine
        Dim defaultMethodToUse As SampleMethod = SamplePolicy

        If IsNothing(defaultMethodToUse) Then defaultMethodToUse = ASModel.Model.Properties.SampleMethod

        For newPopMember As Integer = 0 To (NumChildren - 1)
            pt = Nothing
            Dim count As Integer = 0

            ' If we don't have a population yet, stay in this loop to create the
            '  original population.  Add enough solutions to fill the population.
            Do
                pt = CreateChild()
                'check for uniqueness
                For j = 0 To newPopMember - 1
                    Dim child As Solution = m_Population.GetSolution(NumParentsInGen + j)
                    If pt.SameValues(child) Then
                        'whoops.. we created a duplicate.. retry= by jumping hack to where everyone is nice.
                        Exit For
                    End If
                Next
                ' A For that runs to the end leaves j at newPopMember, and that includes
                ' newPopMember = 0, where the body is skipped. An Exit For on a duplicate
                ' leaves j lower. After 20 failed tries the duplicate is kept.
                If j = newPopMember Then
                    'no duplicate found
                    Exit Do
                End If
                count += 1
                If count > 19 Then
                    Exit Do
                End If
            Loop
            m_Population.AddSolution(pt)

            'Add the samples to the population as well
            'Note there are two even if 1 is specified initially
            ind_pairs = pt.GetFactorVals
            ' Samples are looked up by factor values, so a child at a point seen before may
            ' already carry values, which val counts below.
            samps = SamplesManager.Instance.GetSamples(defaultMethodToUse, ind_pairs)
            m_Population.SetSamples(samps, (newPopMember + NumParentsInGen))

            val = samps.NumValsForResponse(Response)
            ' The needed count rounds val up to the next multiple of Replications strictly
            ' above it, capped at MaxRepsPerSolution. With Replications = 3 and a cap of 10:
            ' val = 0 asks for 3, val = 4 asks for 6, and val = 8 asks for 10 because 8 + 3
            ' reaches the cap. Replications must be at least 1 for the Mod.
            If val >= MaxRepsPerSolution Then
                m_Population.SetNumSamplesNeeded(MaxRepsPerSolution, newPopMember + NumParentsInGen)
            Else
                If (val + Replications >= MaxRepsPerSolution) Then
                    m_Population.SetNumSamplesNeeded(MaxRepsPerSolution, newPopMember + NumParentsInGen)
                Else
                    m_Population.SetNumSamplesNeeded(Replications - (val Mod Replications) + val, newPopMember + NumParentsInGen)
                End If
            End If
            m_HistoryVec.Add("New child " & pt.GetFactorVals.ToString)
        Next

        m_HistoryMgr.AddHistory(m_HistoryVec)
        m_HistoryVec.Clear()
        SetupRefinementRuns()
    End Sub

    Private Function CreateChild() As Solution
        ' StratParams is scratch space with one radius per variable. It starts as a single NaN
        ' and is resized here whenever the variable count differs.
        If m_Variables.Count > 0 AndAlso StratParams.Length <> m_Variables.Count Then
            ReDim StratParams(m_Variables.Count - 1)
        End If

        Dim r1, r2 As Integer
        Dim pt As Solution
        Dim pt1, pt2 As Solution
        ' One count for each m_Rnd.Next call below, so that RandSampleCnt stays equal to the
        ' number of draws taken.
        RandSampleCnt += 2

        ' Both parents are drawn uniformly, with replacement, from the first NumParentsInGen
        ' entries, so the two picks can be the same parent.
        r1 = Math.Abs(m_Rnd.Next Mod NumParentsInGen)
        r2 = Math.Abs(m_Rnd.Next Mod NumParentsInGen)

        pt1 = m_Population.GetSolution(r1)
        pt2 = m_Population.GetSolution(r2)

        pt = New Solution(Me)
        pt.Type = ChildString
        ' First combine the parallel values
        For i As Integer = 0 To (m_Variables.Count - 1)
            RandSampleCnt += 1
            If m_Rnd.NextDouble < 0.5 Then
                pt.SetValue(m_Variables(i), pt1.GetValue(i), 0.0)
            Else
                pt.SetValue(m_Variables(i), pt2.GetValue(i), 0.0)
            End If
        Next

        ' Now combine the multipliers
        For i As Integer = 0 To (m_Variables.Count - 1)
            ' Radii are averaged from both parents, while each value above is taken whole from
            ' one parent or the other with equal odds.
            StratParams(i) = (pt1.GetAux(i) + pt2.GetAux(i)) * 0.5
        Next

        ' Now randomly create our eventual parent off from r1, the highest scoring one.
        ' There are two random adjustment parameters.  The first one affects the
        '  entire vector, the second scales the individual values of the vector.

        ' Get a random adjustment to the vector
        Dim scale_vect As Double = NextGaussian()
        ' y1 and y2 start at 0.0. While they are zero the radius multiplier is Exp(0) = 1, so
        ' they are computed here if SetYParams has not set them.
        If (y1 <= 0) OrElse (y2 <= 0) Then SetYParams()

        Dim scale_indiv As Double
        For i As Integer = 0 To (m_Variables.Count - 1)
            scale_indiv = NextGaussian()
            ' Self-adaptive radius. Each variable's radius is multiplied by Exp(y1 * N + y2 *
            ' Ni), where N is drawn once per child and Ni once per variable, so radii shrink
            ' or grow together as well as one by one. With y1 = 0.354, y2 = 0.5, N = 1 and Ni
            ' = -1 the factor is Exp(-0.146), about 0.86.
            StratParams(i) *= Math.Exp(y1 * scale_vect + y2 * scale_indiv)
            Dim var As OptVariable = m_Variables(i)
            Dim diff As Double = Math.Abs(var.HighValue - var.LowValue)
            ' A radius wider than High - Low is capped at that width, so a single mutation
            ' step is never scaled beyond the whole range.
            If StratParams(i) > diff Then
                StratParams(i) = diff
            End If
            'Prevent the radius from getting so close to zero that it will never change.
            StratParams(i) = StatUtil.TrimToSigFigs(StratParams(i), 4)
            pt.SetAux(i, StratParams(i))
        Next

        ' Now we have the new parameters, adjust the values themselves
        For i As Integer = 0 To m_Variables.Count - 1
            Dim val As Double = Double.NaN
            Dim count As Integer = 0

            ' A normal step scaled by the radius is redrawn while InRange rejects the result,
            ' so the mutated value stays within the variable's bounds.
            Do
                scale_vect = NextGaussian()
                val = pt.GetValue(i) + scale_vect * StratParams(i)
                If count > 1000 Then
                    count += 1
                    m_HistoryVec.Add("Couldn't find legal value after 1000 iterations.  Setting to unmutated value.  prev value " & pt.GetValue(i).ToString & " strat " & StratParams(i).ToString & " var " & m_Variables(i).ToString)
                    val = pt.GetValue(i)
                    Exit Do
                End If
            Loop While Not m_Variables(i).InRange(val)

            ' Rounding comes after the range check, so RoundToLegal is given an in-range
            ' value.
            pt.SetValue(i, m_Variables(i).RoundToLegal(val))
        Next

        Return pt
    End Function

    Private Function NextGaussian() As Double
        Dim first As Double = 1
        Dim v1, v2, s As Double

        ' Polar method. A point is drawn in [-1, 1) x [-1, 1) and redrawn unless it lies
        ' inside the unit circle and is not the origin, where Log(s) / s is undefined. For v1
        ' = 0.3 and v2 = 0.4, s = 0.25 and Sqrt(-2 * Ln(0.25) / 0.25) is about 3.33, so the
        ' result is about 0.4 * 3.33 = 1.33, one standard normal sample.
        Do
            ' Two draws per attempt, and rejected attempts are counted too.
            RandSampleCnt += 2
            v1 = (-1 + (2 * m_Rnd.NextDouble))
            v2 = (-1 + (2 * m_Rnd.NextDouble))
            s = (v1 * v1) + (v2 * v2)
        Loop While s > 1 OrElse s = 0

        ' Only v2 is used; the second normal value the pair could give is dropped.
        Return first * v2 * Math.Sqrt(((-2 * Math.Log(s)) / s))
    End Function


    Private m_HistoryVec As New List(Of String)

    Private m_Best As New BestPopulation(Me, 30)

    ' We've run the children in the current population, and we're ready to replace the parents
    '  with the highest scoring children.
    Private Sub PromoteChildrenToParents()
        ' Comma selection. The next parents are the best distinct children. Old parents fill
        ' in only if there are too few distinct children, and as a last resort the worst child
        ' is repeated and an internal error is logged. The fitness series are written for
        ' generation NumGenerations before the counter advances.
        Dim i As Integer
        Dim bestScore, prevBestScore, totScore, totChildScore As Double
        prevBestScore = 0
        totScore = 0
        totChildScore = 0
        Dim childCnt As Double = 0

        Dim soluVect As New List(Of Solution)
        Dim sortVec As List(Of Solution)

        m_HistoryMgr.AddHistory("Generation " & NumGenerations.ToString & " children results.")

        For i = 0 To (NumChildren - 1)
            Dim sol As Solution
            Dim score As Double
            sol = m_Population.GetSolution(NumParentsInGen + i)
            ' Scores the Samples of this slot, which CreateChildRuns may have shared with an
            ' equal child.
            score = Response.Evaluate(m_Population.GetSamples(NumParentsInGen + i))
            If Not Double.IsNaN(score) Then
                childCnt += 1
                totChildScore += score
            Else
                ' A child with no usable score is given +Infinity and is left out of the child
                ' average.
                score = Double.PositiveInfinity
            End If
            sol.Score = score
            m_Best.AddSolution(sol)
            soluVect.Add(sol)
            m_HistoryMgr.AddHistory(i & " score " & sol.Score)
        Next

        ' Refinement entries are rescored so that m_Best reflects their new samples, but they
        ' do not compete for parent places.
        For i = NumParentsInGen + NumChildren To m_Population.Size - 1
            Dim sol As Solution
            Dim score As Double
            sol = m_Population.GetSolution(i)
            score = Response.Evaluate(m_Population.GetSamples(i))
            If Double.IsNaN(score) Then score = Double.PositiveInfinity
            sol.Score = score
            m_Best.AddSolution(sol)
            m_HistoryMgr.AddHistory(i & " score " & sol.Score)
        Next

        Sort.SortSolutions(soluVect)

        ' bestScore is read after the sort, which must put the best child first.
        bestScore = soluVect(0).Score
        sortVec = New List(Of Solution)

        ' The old parents are copied out before RemoveAllSolutions so that they can still fill
        ' the next generation.
        For i = 0 To NumParentsInGen - 1
            sortVec.Add(m_Population.GetSolution(i))
        Next

        m_Population.RemoveAllSolutions()
        Dim sortedSoluInd As Integer = 0
        Dim parentInd As Integer = 0

        While m_Population.Size < NumParentsInGen
            If sortedSoluInd < soluVect.Count Then
                Dim sol As Solution = soluVect(sortedSoluInd)
                sortedSoluInd += 1
                If Not m_Population.HaveSolution(sol) Then
                    m_Population.AddSolution(sol)
                End If
            ElseIf parentInd < sortVec.Count Then
                Dim sol As Solution = sortVec(parentInd)
                parentInd += 1
                If Not m_Population.HaveSolution(sol) Then
                    m_Population.AddSolution(sol)
                End If
            Else
                m_Population.AddSolution(soluVect(soluVect.Count - 1))
                m_HistoryMgr.AddHistory("Internal Error: Not enough different solutions when constructing new generation.")
            End If
        End While

        ' Now redefine which are parents and which are children
        For i = 0 To NumParentsInGen - 1
            Dim sol As Solution
            sol = m_Population.GetSolution(i)
            sol.Type = ParentString
            totScore += sol.Score
            m_HistoryMgr.AddHistory("New parent " & sol.GetFactorVals().ToString)
        Next

        ' Create new space for the fitness arrays if we need it
        If (NumGenerations + 10) >= m_BestFitness.Length Then
            ReallocFitnessArrays()
        End If

        ' Record the info from this run
        prevBestScore = bestScore
        totScore = Response.ToUserScore(totScore)
        totChildScore = Response.ToUserScore(totChildScore)
        bestScore = Response.ToUserScore(bestScore)

        ' A generation with no valid child score stores Single.MaxValue, meaning no value.
        If (childCnt > 0) Then
            m_ChildAveFitness(NumGenerations) = totChildScore / childCnt
        Else
            m_ChildAveFitness(NumGenerations) = Single.MaxValue
        End If
        m_ThisGenBestFitness(NumGenerations) = bestScore
        m_BestFitness(NumGenerations) = Response.ToUserScore(m_Best.GetBestScore)

        ' Last, for now, space for the next generation
        m_ParentsAveFitness(NumGenerations + 1) = totScore / NumParentsInGen
        m_BestFitness(NumGenerations + 1) = Single.MaxValue
        m_ChildAveFitness(NumGenerations + 1) = Single.MaxValue
        m_ThisGenBestFitness(NumGenerations + 1) = Single.MaxValue

        ' The counter is advanced before the event, so listeners see the new generation count.
        NumGenerations = NumGenerations + 1
        RaiseEvent OnProgressChanged()
    End Sub

    Private Sub SetupRefinementRuns()
        ' If MaxRefinementSolutions = 0, never setup refinement runs.
        If MaxRefinementSolutions = 0 Then
            Return
        End If

        Dim c, curNumRep As Integer
        ' CInt rounds halves to even, so a Size of 30 gives 15 and a Size of 5 gives 2.
        Dim midBestIndex As Integer = CInt(m_Best.Size / 2)

        c = 0
        If MaxRefinementSolutions < 0 Then
            ' MaxRefinementSolutions is Shared, so this value replaces the dynamic setting for
            ' every instance from now on.
            MaxRefinementSolutions = NumParentsInGen
        End If

        ' Refinement takes older solutions from the better half of m_Best and asks for one
        ' more block of Replications samples. The levels run Replications, 2 * Replications
        ' and so on up to MaxRepsPerSolution. The first pass takes entries at least MinimumAge
        ' generations old, the second at least twice that. Both stop once
        ' MaxRefinementSolutions entries are set up.
        For curNumRep = Replications To MaxRepsPerSolution Step Replications
            c += SetupRefinementRuns(0, midBestIndex, MinimumAge, curNumRep, MaxRefinementSolutions - c)
            If c >= MaxRefinementSolutions Then
                Return
            End If
        Next curNumRep

        For curNumRep = Replications To MaxRepsPerSolution Step Replications
            c += SetupRefinementRuns(0, midBestIndex, 2 * MinimumAge, curNumRep, MaxRefinementSolutions - c)
            If c >= MaxRefinementSolutions Then
                Return
            End If
        Next curNumRep
    End Sub

    Private Function SetupRefinementRuns(ByVal begIndex As Integer, ByVal endIndex As Integer, ByVal minAge As Integer, ByVal curNumRep As Integer, ByVal maxToSetup As Integer) As Integer
        Dim c As Integer = 0
        For index As Integer = begIndex To endIndex - 1
            If index >= m_Best.Size Then
                Exit For
            End If
            If NumGenerations - m_Best.GetGenerationNumber(index) < minAge Then
                Continue For
            End If

            Dim samp As Samples = m_Best.GetSamples(index)
            Dim val As Integer = samp.NumValsForResponse(Response)
            ' Only entries whose sample count lies in (curNumRep - Replications, curNumRep]
            ' belong to this level. With Replications = 2, an entry with 3 samples belongs to
            ' level 4 and is asked for Min(MaxRepsPerSolution, 6).
            If val > curNumRep Then Continue For
            If val <= curNumRep - Replications Then Continue For

            ' The entry is appended after the children, so its Samples and needed count go to
            ' the new last index.
            Dim newInd As Integer = m_Population.Size

            'When we eliminate true duplicates, it's OK to add duplicate solutions back into the population.
            m_Population.AddSolution(m_Best.GetSolution(index))
            m_Population.SetSamples(samp, newInd)
            m_Population.SetNumSamplesNeeded(System.Math.Min(MaxRepsPerSolution, curNumRep + Replications), newInd)

            m_HistoryMgr.AddHistory("Setting up refinement runs for number " & index & ": " & m_Best.GetSolution(newInd).GetFactorVals.ToString)
            m_HistoryMgr.AddHistory("  Currently have " & val & ", want " & m_Population.GetNumSamplesNeeded(newInd))

            c += 1
            If c >= maxToSetup Then
                Exit For
            End If
        Next index
        Return c
    End Function

    ''' <summary>
    ''' Creates runs for every non-parent entry that is short of its needed samples. The return
    ''' value counts Run objects, and for a batch method that is one per entry, not one per
    ''' sample.
    ''' </summary>
    Private Function CreateChildRuns(ByVal needed_runs As RunList, ByVal doneruns As RunList, ByVal setupruns As RunList, ByVal vec As List(Of Integer)) As Integer
        Dim r, i, j, pop_ind, n_vals, n_to_create As Integer
        Dim samps As Samples
        Dim newrun As Run
        Dim setRun As Boolean
        Dim rc As RunControl = Nothing
        Dim defaultMethodToUse As SampleMethod = SamplePolicy

        If IsNothing(defaultMethodToUse) Then defaultMethodToUse = ASModel.Model.Properties.SampleMethod

        ' A method that can take many samples gets one run control for Replications samples,
        ' so each entry needs one run. Otherwise every sample is a separate run.
        If defaultMethodToUse.CanDoManySamples Then
            rc = defaultMethodToUse.GetRunControl(Replications)
        Else
            rc = defaultMethodToUse.GetRunControl
        End If

        Dim samps_mrg As SamplesManager = SamplesManager.Instance
        Dim ind_list As New List(Of FactorValuePairList)
        Dim fvp As FactorValuePairList
        'make a list of fvps that aren't already in the list
        For i = NumParentsInGen To m_Population.Size - 1
            ind_list.Add(m_Population.GetSolution(i).GetFactorVals)
        Next i

        r = 0
        ' Entries with equal values share the first entry's Samples, so runs made for one
        ' count toward both.
        For i = NumParentsInGen To m_Population.Size - 1
            For j = NumParentsInGen To i - 1
                Dim sol1 As Solution
                Dim sol2 As Solution

                sol1 = m_Population.GetSolution(j)
                sol2 = m_Population.GetSolution(i)

                If sol1.ValuesEqual(sol2) Then
                    m_Population.SetSamples(m_Population.GetSamples(j), i)
                    Exit For
                End If
            Next j
        Next i

        Dim allSampsSameRuns As New List(Of RunList)
        For i = 0 To ind_list.Count - 1
            fvp = ConstFactorValuePairs.Clone()
            fvp.AddFactorValuePair(ind_list(i).Item(0))
            If Not m_Population.GetSamples(i) Is Nothing Then
                allSampsSameRuns.Add(m_Population.GetSamples(i).FitRuns)
            End If
        Next

        'Try to use this list to sort the runlists
        ClearRunListOrder()
        SortRunList(allSampsSameRuns)

        Dim FirstUsableIDtoCheck As Integer = 0
        For pop_ind = NumParentsInGen To m_Population.Size - 1
            samps = m_Population.GetSamples(pop_ind)
            n_vals = samps.NumValsForResponse(Response)
            n_to_create = m_Population.GetNumSamplesNeeded(pop_ind) - n_vals

            If n_to_create <= 0 Then Continue For

            ' Case WITH_num_samples_needed SAMPLEMETHODs: Try not to do more than Replications for each solution.
            If n_to_create > Replications Then
                ' At most Replications new samples per entry per call, and the needed count is
                ' lowered to match. For example, needed 5 with 1 value and Replications 2
                ' becomes needed 3, with 2 runs created.
                n_to_create = Replications
                m_Population.SetNumSamplesNeeded(n_to_create + n_vals, pop_ind)
            End If

            If defaultMethodToUse.CanDoManySamples Then
                Dim batchRun As Run = ASModel.Model.CreateRun(ind_list(pop_ind - NumParentsInGen), rc, Run.IDManager.NextRngID)
                needed_runs.Add(batchRun)
                r += 1
                m_HistoryMgr.AddHistory("Setting up run for " & ind_list(pop_ind - NumParentsInGen).ToString & " for " & n_to_create & " samples.")
            Else

                Dim FirstUsableRunInLists As Integer = 0
                ' Under common random numbers (CRN = 2), RunListOrder keeps run ids in the
                ' order they were first used. When it is empty, the first entry takes
                ' FirstRun, FirstRun + 1 and so on, and records them. Later entries reuse the
                ' recorded ids in order, skipping ids already in setupruns, so matching
                ' samples of different solutions share random streams. New ids are appended
                ' when the list runs out.
                Dim startSearch As Boolean = True
                If RunListOrder IsNot Nothing AndAlso RunListOrder.Count <= 0 Then
                    startSearch = True
                Else
                    startSearch = False
                End If
                For samp_ind As Integer = 0 To n_to_create - 1
                    Dim id As Integer = 0
                    If CRN = 2 Then
                        ' Figure out the RunID we want to use (always use the ones not yet done)
                        'FirstRun = All possible runs, + Number Setup To run... so this is the first NEW run ID which we will give to the sim.
                        If startSearch Then
                            id = FirstRun + FirstUsableIDtoCheck
                            FirstUsableIDtoCheck += 1
                            RunListOrder.Add(id)
                        Else
                            setRun = False
                            For Ind As Integer = FirstUsableRunInLists To RunListOrder.Count - 1
                                setRun = True
                                For k As Integer = 0 To setupruns.Count - 1
                                    If RunListOrder(Ind) = setupruns.Item(k).RngId Then
                                        setRun = False
                                        Exit For
                                    End If
                                Next
                                If setRun Then
                                    id = RunListOrder(Ind)
                                    FirstUsableRunInLists = Ind + 1
                                    Exit For
                                End If
                            Next
                            If Not setRun Then
                                id = FirstRun + FirstUsableIDtoCheck
                                FirstUsableIDtoCheck += 1
                                RunListOrder.Add(id)
                                FirstUsableRunInLists = RunListOrder.Count
                            End If
                        End If
                    Else
                        ' Just find the first master seed we don't have
                        id = Run.IDManager.NextRngID
                    End If
                    newrun = ASModel.Model.CreateRun(ind_list(pop_ind - NumParentsInGen), rc, id)

                    needed_runs.Add(newrun)
                    r += 1
                Next
            End If
        Next

        Return r
    End Function

    ''' <summary>
    ''' True when every entry after the parents, refinement entries included, has at least its
    ''' needed number of values. It is also True when there are no such entries. Entries that
    ''' lack Samples are given them here.
    ''' </summary>
    Private Function AllChildRunsFinished() As Boolean
        Dim notFin As Boolean = False
        Dim pop_ind, n_vals, n_needed As Integer
        Dim samps As Samples
        Dim defaultMethodToUse As SampleMethod = SamplePolicy

        If IsNothing(defaultMethodToUse) Then defaultMethodToUse = ASModel.Model.Properties.SampleMethod

        For pop_ind = NumParentsInGen To m_Population.Size - 1
            samps = m_Population.GetSamples(pop_ind)
            If IsNothing(samps) Then
                samps = SamplesManager.Instance.GetSamples(defaultMethodToUse, m_Population.GetSolution(pop_ind).GetFactorVals)
                m_Population.SetSamples(samps, pop_ind)
            End If

            n_vals = samps.NumValsForResponse(Response)
            n_needed = m_Population.GetNumSamplesNeeded(pop_ind)

            If n_vals < n_needed Then
                notFin = True
            End If
        Next

        Return Not notFin
    End Function

    Protected Sub ObjFunctionChanged()
        'No need to check for f or g convergence. Whatever they
        ' change is definetly going to change the current population
        CreateInitialPopulation()
    End Sub

    ''' <summary>
    ''' Restarts the whole search. The history, the best list, the generation counter and the
    ''' first fitness slots are reset, and the generator is reseeded with its count set to zero.
    ''' Then NumParentsInGen + NumChildren random solutions are created, 24 with the defaults.
    ''' Only the children get a needed-sample count, so only they are run in the first
    ''' generation; the first parents serve as fallbacks at the first promotion.
    ''' </summary>
    Private Sub CreateInitialPopulation()
        If Not CoreInitialized Then
            Return
        End If

        ' Call for a new generation to be created
        m_HistoryMgr.Clear()
        m_Best.RemoveAll()
        NumGenerations = 0
        m_BestFitness(0) = 0
        m_BestFitness(1) = 0
        m_BestFitness(2) = 0

        m_ThisGenBestFitness(0) = 0
        m_ThisGenBestFitness(1) = 0
        m_ThisGenBestFitness(2) = 0

        m_ParentsAveFitness(0) = Single.MaxValue
        m_ParentsAveFitness(1) = 0
        m_ParentsAveFitness(2) = 0

        m_ChildAveFitness(0) = 0
        m_ChildAveFitness(1) = 0
        m_ChildAveFitness(2) = 0

        MakeRandom(False)
        m_Population.RemoveAllSolutions()
        SetYParams()

        'Create a member of the population.  Keep creating until you get one that is unique.
        Dim defaultMethodToUse As SampleMethod = SamplePolicy
        If IsNothing(defaultMethodToUse) Then defaultMethodToUse = ASModel.Model.Properties.SampleMethod
        For newPopMember As Integer = 0 To (NumParentsInGen + NumChildren - 1)
            Dim pt As Solution = Nothing
            Dim count As Integer = 0
            'If we don't have a population yet, stay in this loop to create the original population.
            Dim i As Integer
            Do
                pt = CreateInitialSolution()
                'check for uniqueness
                For i = NumParentsInGen To newPopMember - 1
                    Dim child As Solution = m_Population.GetSolution(i)
                    If pt.ValuesEqual(child) Then
                        'whoops.. we created a duplicate.. retry= by jumping hack to where everyone is nice.
                        Exit For
                    End If
                Next
                If i = newPopMember Then
                    'no duplicate found
                    Exit Do
                End If
                count += 1
                If count > 19 Then
                    Exit Do
                End If
            Loop
            If newPopMember < NumParentsInGen Then
                pt.Type = ParentString
            Else
                pt.Type = ChildString
            End If

            m_Population.AddSolution(pt)

            'Add the samples to the population as well
            'Note there are two even if 1 is specified initially
            Dim samps As Samples = SamplesManager.Instance.GetSamples(defaultMethodToUse, pt.GetFactorVals)
            m_Population.SetSamples(samps, newPopMember)
            If newPopMember >= NumParentsInGen Then
                m_Population.SetNumSamplesNeeded(Replications, newPopMember)
            End If

            If newPopMember >= NumParentsInGen Then
                m_HistoryMgr.AddHistory("Initial solution " & pt.GetFactorVals.ToString)
            End If
        Next

        SynchronizeUsedRunsWithDoneRuns()
    End Sub

    Private Sub SetYParams()
        ' Originally, y1 = 1/sqrt(2*numvars), y2 = 1/sqrt(2*sqrt(numvars))
        y1 = 1.0 / Math.Sqrt(2.0 * m_Variables.Count)
        y2 = 1.0 / Math.Sqrt(2.0 * Math.Sqrt(m_Variables.Count))
    End Sub

    ' We have variables i=1..numvars.  Each has a name, high and low value, and an
    '   optimized value.  Return a vector of found values.
    Private Function CreateInitialSolution() As Solution
        Dim pt As Solution = New Solution(Me)
        Dim comp, rand As Double
        Dim var As OptVariable
        For i As Integer = 0 To (m_Variables.Count - 1)
            var = m_Variables(i)
            RandSampleCnt += 1
            ' Uniform in [LowValue, HighValue) before rounding, with a starting radius of 0.3
            ' of the range; for 0 to 10000 that radius is 3000.
            rand = ((var.HighValue - var.LowValue) * m_Rnd.NextDouble()) + var.LowValue
            comp = ParamScalar * (var.HighValue - var.LowValue)
            pt.SetValue(var, var.RoundToLegal(rand), comp)
            pt.Score = Double.NaN
        Next

        Return pt
    End Function

    ''' <summary>
    ''' Reseeds from the hash of Name. With AdvanceRand the generator is then stepped
    ''' RandSampleCnt times, so a restored analysis continues its sequence instead of starting
    ''' over. This works because each Next or NextDouble call consumes one internal sample.
    ''' Every new draw from m_Rnd must also be added to RandSampleCnt, or a reload resumes at a
    ''' different point. Without AdvanceRand the count starts again at zero.
    ''' </summary>
    Private Sub MakeRandom(ByVal AdvanceRand As Boolean)
        m_Rnd = New Random(Name.GetHashCode)
        If AdvanceRand Then
            For i As Long = 1 To (RandSampleCnt)
                m_Rnd.Next()
            Next
        Else
            RandSampleCnt = 0
        End If
    End Sub

    Private Sub ReallocFitnessArrays()
        ' Dim t(n) gives n + 1 elements, so each array grows by 101, for example from 200 to
        ' 301. All four copies use m_BestFitness.Length, so the four arrays must keep the same
        ' length.
        Dim t1(m_BestFitness.Length + 100) As Double
        Dim t2(m_BestFitness.Length + 100) As Double
        Dim t3(m_BestFitness.Length + 100) As Double
        Dim t4(m_BestFitness.Length + 100) As Double

        ' Why copy them twice when we can reference
        '  What the hell - coded it before I thought about that
        Array.Copy(m_BestFitness, 0, t1, 0, m_BestFitness.Length)
        Array.Copy(m_ThisGenBestFitness, 0, t2, 0, m_BestFitness.Length)
        Array.Copy(m_ParentsAveFitness, 0, t3, 0, m_BestFitness.Length)
        Array.Copy(m_ChildAveFitness, 0, t4, 0, m_BestFitness.Length)

        m_BestFitness = t1
        m_ThisGenBestFitness = t2
        m_ParentsAveFitness = t3
        m_ChildAveFitness = t4
    End Sub

    Public Shared Function GetTypeName() As String
        Return "Optimization"
    End Function

    Public Shared Function GetDescription() As String
        Return "Optimize the model using an Evolution Strategies Optimizer."
    End Function

End Class
