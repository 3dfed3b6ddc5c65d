' Keeps one shared registry of every analysis in the model, keyed by name, alongside a typed list
' for each of the seven analysis kinds; no instances are ever created. Analyses enter through Add,
' either from the form or from the two XML readers, and leave through Delete or ResetContainer,
' which keep the dictionary and typed lists in step. ReadXML loads every kind except optimization,
' and ReadOptimizationXML loads optimization analyses separately; WriteXML saves them all under
' one container element. The shared constructor subscribes to model-close, run and model-property
' events so each analysis's run-control settings and used runs follow the model. Listeners learn
' of creation, deletion, renaming and changes through the shared events raised here.
Imports System.Xml
Imports AutoStat.ASConst
Public NotInheritable Class AnalysisContainer
    ''' <summary>
    ''' The delegates define the signatures of the shared events below; the rename delegate also
    ''' passes the old name because the analysis already carries the new one.
    ''' </summary>
    Public Delegate Sub OnAnalysisChangedDelegate(ByVal theAnalysis As Analysis)
    Public Delegate Sub OnAnalysisCreatedDelegate(ByVal theNewAnalysis As Analysis)
    Public Delegate Sub OnAnalysisDeletedDelegate(ByVal theOldAnalysis As Analysis)
    Public Delegate Sub OnAnalysisNameChangedDelegate(ByVal theAnalysis As Analysis, ByVal theOrginalName As String)
    Public Delegate Sub OnReadAnalysesFinishedDelegate()

    'called when an analysis will be created in the form.
    Public Shared Event OnAnalysisCreated As OnAnalysisCreatedDelegate
    'called when we are done re-reading the caba file and analyses are populated
    Public Shared Event OnReadAnalysesFinished As OnReadAnalysesFinishedDelegate
    Public Shared Event OnAnalysisDeleted As OnAnalysisDeletedDelegate
    Public Shared Event OnAnalysisNameChanged As OnAnalysisNameChangedDelegate
    ''' <summary>
    ''' RaiseAnalysisChangedEvent raises this event and then OnAnalysisRunsNeededChanged.
    ''' RaiseAnalysisRunsNeededChangedEvent raises only the latter.
    ''' </summary>
    Public Shared Event OnAnalysisChanged As OnAnalysisChangedDelegate
    Public Shared Event OnAnalysisRunsNeededChanged As OnAnalysisChangedDelegate

    ' Maps Analysis Name -> Analysis Object
    Private Shared m_AllAnalyses As New Dictionary(Of String, Analysis)

    ''' <summary>
    ''' Typed lists parallel m_AllAnalyses: Add puts each analysis into at most one of them, chosen
    ''' by its type. An analysis of any other Analysis subclass lives only in the dictionary.
    ''' </summary>
    Private Shared m_FactorialDOE As New List(Of FactorialDOEAnalysis)
    Private Shared m_Optimization As New List(Of OptimizationAnalysis)
    Private Shared m_Sensitivity As New List(Of SensitivityAnalysis)
    Private Shared m_SingleScenario As New List(Of SingleScenarioAnalysis)
    Private Shared m_VaryMultipleFactors As New List(Of MultFactorAnalysis)
    Private Shared m_VaryOneFactor As New List(Of SingleFactorAnalysis)
    Private Shared m_Warmup As New List(Of WarmupAnalysis)

    ''' <summary>
    ''' Base names used by DefaultAnalysisName, which appends a number when the base name is taken.
    ''' </summary>
    Shared ReadOnly WarmupAnalysis_Name As String = "Warmup Determination"

    Shared ReadOnly FactorialDOEAnalysis_Name As String = "Factorial DOE"
    Shared ReadOnly OptimizationAnalysis_Name As String = "Optimization"
    Shared ReadOnly SensitivityAnalysis_Name As String = "Sensitivity"
    Shared ReadOnly SingleScenarioAnalysis_Name As String = "Single Scenario"
    Shared ReadOnly MultFactorAnalysis_Name As String = "Vary Multiple Factors"
    Shared ReadOnly SingleFactorAnalysis_Name As String = "Vary Single Factor"


    ''' <summary>
    ''' Holds the optimization analysis whose XML is being parsed in ReadOptimizationXML. It is set
    ''' before that analysis's ReadXML call and reset to Nothing only after the loop finishes.
    ''' </summary>
    Public Shared XMLOptAnalysis As OptimizationAnalysis = Nothing

    ''' <summary>
    ''' A private constructor prevents instances, since every member is shared.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' The shared constructor runs before the first use of any shared member. Until the class is
    ''' first touched, none of these handlers is attached.
    ''' </summary>
    Shared Sub New()
        AddHandler ASModel.OnModelClosed, AddressOf ResetContainer
        AddHandler RunContainer.OnRunCompletedGUI, AddressOf OnRunCompletedGUI_Handler
        AddHandler RunContainer.OnRunsDeletedGUI, AddressOf OnRunsDeletedGUI_Handler
        AddHandler ModelProperties.OnModelPropertiesChanged, AddressOf OnModelPropertiesChanged_Handler
        AddHandler ModelProperties.OnDefaultWarmupChanged, AddressOf OnDefaultWarmupChanged_Handler
    End Sub


    ''' <summary>
    ''' GetAnalysisType maps classes to these values, and DefaultAnalysisName maps them to base
    ''' names. UNDEFINED stands for any type not listed.
    ''' </summary>
    Enum AnalysisType

        UNDEFINED = 0

        FACTORIAL_DOE = 1
        MULTI_FACTOR = 2
        OPTIMIZATION = 3
        SENSITIVITY = 4
        SINGLE_FACTOR = 5
        SINGLE_SCENARIO = 6
        WARMUP = 7


    End Enum

    ''' <summary>
    ''' Re-keys the dictionary, so the analysis's Name must already hold the new name. If the new
    ''' name is already a key, Dictionary.Add throws after the old key has been removed. The typed
    ''' lists hold references, so they need no update.
    ''' </summary>
    Public Shared Sub RaiseAnalysisNameChangedEvent(ByVal theAnalysis As Analysis, ByVal theOrginalName As String)
        m_AllAnalyses.Remove(theOrginalName)
        m_AllAnalyses.Add(theAnalysis.Name, theAnalysis)
        RaiseEvent OnAnalysisNameChanged(theAnalysis, theOrginalName)
    End Sub

    ''' <summary>
    ''' Listeners of OnAnalysisChanged run before listeners of OnAnalysisRunsNeededChanged.
    ''' </summary>
    Public Shared Sub RaiseAnalysisChangedEvent(ByVal theAnalysis As Analysis)
        RaiseEvent OnAnalysisChanged(theAnalysis)
        RaiseEvent OnAnalysisRunsNeededChanged(theAnalysis)
    End Sub


    Public Shared Sub RaiseAnalysisRunsNeededChangedEvent(ByVal theAnalysis As Analysis)
        RaiseEvent OnAnalysisRunsNeededChanged(theAnalysis)
    End Sub

    ''' <summary>
    ''' Finds the container element named by this class's full type name, then reads each
    ''' non-optimization kind in its own pass. With no container element nothing is read and the
    ''' result is True. With more than one, the thrown exception is caught below, so the user sees a
    ''' message and the result is False. Analyses whose ReadXML returns False are skipped. Add is
    ''' called with SkipEvent True, so OnAnalysisCreated is not raised, and a name that is already
    ''' present is silently dropped.
    ''' </summary>
    Public Shared Function ReadXML(ByVal InFile As XmlDocument) As Boolean
        Try
            Dim analysisContainerNodes As XmlNodeList = InFile.DocumentElement.SelectNodes(GetType(AnalysisContainer).ToString)
            If (analysisContainerNodes.Count = 1) Then
                Dim theContainerNode As XmlNode = analysisContainerNodes.Item(0)
                Dim theAnalysis As Analysis
                Dim theAnalysisNodes As XmlNodeList
                'reading in Warmup Analyses
                theAnalysisNodes = theContainerNode.SelectNodes(GetType(WarmupAnalysis).ToString)
                For Each analysisNode As XmlNode In theAnalysisNodes
                    theAnalysis = New WarmupAnalysis()
                    If theAnalysis.ReadXML(analysisNode) Then
                        Add(theAnalysis, True)
                    End If
                Next
                'reading in factorial can happen seperately, so it is here.
                theAnalysisNodes = theContainerNode.SelectNodes(GetType(FactorialDOEAnalysis).ToString)
                For Each analysisNode As XmlNode In theAnalysisNodes
                    theAnalysis = New FactorialDOEAnalysis()
                    If theAnalysis.ReadXML(analysisNode) Then
                        Add(theAnalysis, True)
                    End If
                Next

                theAnalysisNodes = theContainerNode.SelectNodes(GetType(SensitivityAnalysis).ToString)
                For Each analysisNode As XmlNode In theAnalysisNodes
                    theAnalysis = New SensitivityAnalysis()
                    If theAnalysis.ReadXML(analysisNode) Then
                        Add(theAnalysis, True)
                    End If
                Next
                theAnalysisNodes = theContainerNode.SelectNodes(GetType(SingleScenarioAnalysis).ToString)
                For Each analysisNode As XmlNode In theAnalysisNodes
                    theAnalysis = New SingleScenarioAnalysis()
                    If theAnalysis.ReadXML(analysisNode) Then
                        Add(theAnalysis, True)
                    End If
                Next
                theAnalysisNodes = theContainerNode.SelectNodes(GetType(MultFactorAnalysis).ToString)
                For Each analysisNode As XmlNode In theAnalysisNodes
                    theAnalysis = New MultFactorAnalysis()
                    If theAnalysis.ReadXML(analysisNode) Then
                        Add(theAnalysis, True)
                    End If
                Next
                theAnalysisNodes = theContainerNode.SelectNodes(GetType(SingleFactorAnalysis).ToString)
                For Each analysisNode As XmlNode In theAnalysisNodes
                    theAnalysis = New SingleFactorAnalysis()
                    If theAnalysis.ReadXML(analysisNode) Then
                        Add(theAnalysis, True)
                    End If
                Next
            ElseIf analysisContainerNodes.Count > 1 Then
                ' Caught by the handler below, which turns it into a message and a False result.
                Throw New System.NotSupportedException(ASConst.Messages.INVALID_FORMAT(IO.Path.GetFileName(InFile.BaseURI)))
            End If
        Catch ex As System.Exception
            ' Analyses added before the failure stay in the container; nothing is rolled back.
            ASEnvironment.Msg(ex.Message, MsgBoxStyle.Critical, "AutoStat")
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Loads only optimization analyses, from the same container element ReadXML uses. Exceptions
    ''' are swallowed with no message and give a False result. OnReadAnalysesFinished is raised
    ''' whether reading succeeded, failed or found no container.
    ''' </summary>
    Public Shared Function ReadOptimizationXML(ByVal InFile As XmlDocument) As Boolean
        Dim RT As Boolean = True
        Try
            Dim theAnalysisContainerNodes As XmlNodeList = InFile.DocumentElement.SelectNodes(GetType(AnalysisContainer).ToString)
            If theAnalysisContainerNodes.Count = 1 Then
                Dim containerNode As XmlNode = theAnalysisContainerNodes.Item(0)
                'somewhere to store the optimization analysis from XML
                Dim theAnalysis As OptimizationAnalysis
                Dim theAnalysisNodes As XmlNodeList
                'read in Optimization Analyses and add them to the analysis container
                theAnalysisNodes = containerNode.SelectNodes(GetType(OptimizationAnalysis).ToString)
                For Each analysisNode As XmlNode In theAnalysisNodes
                    theAnalysis = New OptimizationAnalysis()
                    ' Published before ReadXML so the instance is reachable through XMLOptAnalysis
                    ' while it is being parsed.
                    XMLOptAnalysis = theAnalysis
                    If theAnalysis.ReadXML(analysisNode) Then

                        ' To update the NoOfRuns info which is otherwise updated while trying to view or execute the Analysis.

                        theAnalysis.NumberOfRunsNeeded()

                        'The Runs in the RunContainer have already
                        'had their response values added to theEvaluation
                        'so if the user selects a new analysis as "Used Runs"
                        'in the analysis form we need to be able to Add 
                        '/Remove runs correctly
                        Add(theAnalysis, True)
                    End If
                Next

                'no longer need to store this instance because it is now
                'in the analysis container.
                XMLOptAnalysis = Nothing

            End If

        Catch ex As System.Exception
            ' Unlike ReadXML, no message is shown here.
            RT = False
        End Try

        ' Once the NoOfRuns info is updated we need to update the Runs Needed. 
        RaiseEvent OnReadAnalysesFinished()
        ' By this point OnReadAnalysesFinished has been raised, even when RT is False.
        Return RT
    End Function
    ''' <summary>
    ''' Asks each optimization analysis to print its own debug output.
    ''' </summary>
    Public Shared Sub DebugPrint_AllOptimizationAnalyses()
        For Each theOptAnalysis As OptimizationAnalysis In m_Optimization
            theOptAnalysis.DebugPrint()
        Next
    End Sub

    ''' <summary>
    ''' Writes every analysis, optimization ones included, as children of one container element, in
    ''' dictionary enumeration order. Both readers look for their children under this element. The
    ''' result is always True; exceptions from the writer propagate to the caller.
    ''' </summary>
    Public Shared Function WriteXML(ByVal OutFile As XmlTextWriter) As Boolean
        OutFile.WriteStartElement(GetType(AnalysisContainer).ToString)
        For Each theAnalysis As Analysis In m_AllAnalyses.Values
            theAnalysis.WriteXML(OutFile)
        Next
        OutFile.WriteEndElement()
        Return True
    End Function

    ''' <summary>
    ''' Returns the first optimization analysis, in list order, whose Response name matches, or
    ''' Nothing when none matches.
    ''' </summary>
    Public Shared Function GetAnalysisForOptimizationResponse(ByVal theResponseName As String) As OptimizationAnalysis
        For Each theHashEntry As OptimizationAnalysis In m_Optimization
            If theHashEntry.Response.Name = theResponseName Then
                Return theHashEntry
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Gets the analysis type of the given analysis class
    ''' </summary>
    Shared Function GetAnalysisType(ByVal theType As Type) As AnalysisType

        ' The checks use Is on exact Type objects, so a subclass of any of these classes yields
        ' UNDEFINED.
        If theType Is GetType(FactorialDOEAnalysis) Then
            Return AnalysisType.FACTORIAL_DOE
        End If
        If theType Is GetType(OptimizationAnalysis) Then
            Return AnalysisType.OPTIMIZATION
        End If
        If theType Is GetType(SensitivityAnalysis) Then
            Return AnalysisType.SENSITIVITY
        End If
        If theType Is GetType(SingleScenarioAnalysis) Then
            Return AnalysisType.SINGLE_SCENARIO
        End If
        If theType Is GetType(MultFactorAnalysis) Then
            Return AnalysisType.MULTI_FACTOR
        End If
        If theType Is GetType(SingleFactorAnalysis) Then
            Return AnalysisType.SINGLE_FACTOR
        End If
        If theType Is GetType(WarmupAnalysis) Then
            Return AnalysisType.WARMUP
        End If
        Return AnalysisType.UNDEFINED
    End Function

    ''' <summary>
    ''' Returns a live view of the dictionary values, not a copy. Adding, deleting or renaming while
    ''' a caller enumerates it makes the enumeration throw InvalidOperationException.
    ''' </summary>
    Public Shared ReadOnly Property AllAnalyses() As Dictionary(Of String, Analysis).ValueCollection
        Get
            Return m_AllAnalyses.Values
        End Get
    End Property


    ''' <summary>
    ''' Returns the list of optimization analyses.
    ''' Here you can iterate over this list using a for loop
    ''' ie: for each optAnalysis  In OptimizationAnalyses
    ''' </summary>
    Public Shared ReadOnly Property OptimizationAnalyses() As List(Of AutoStat.OptimizationAnalysis)
        Get
            ' Returns the internal list itself. Changes made through it bypass m_AllAnalyses and
            ' the events.
            Return m_Optimization
        End Get
    End Property

    ''' <summary>
    ''' Returns a default string for an analysis of
    ''' the given type.  If the analysis already exists,
    ''' then it tacks on a number to the end of the default
    ''' name (such as Optimization N) where N is the first
    ''' number that gives an unused name.
    ''' </summary>
    Public Shared Function DefaultAnalysisName(ByVal theType As AnalysisType) As String

        ' For example, if "Optimization" and "Optimization 1" exist, the loop tries
        ' "Optimization", then "Optimization 1", then returns "Optimization 2". Numbering starts
        ' at 1, so the second analysis of a kind becomes "Name 1". UNDEFINED leaves the string
        ' empty, and the empty string is returned without the uniqueness check.
        Dim theDefault As String = String.Empty
        Select Case theType
            Case AnalysisType.MULTI_FACTOR
                theDefault = MultFactorAnalysis_Name
            Case AnalysisType.FACTORIAL_DOE
                theDefault = FactorialDOEAnalysis_Name
            Case AnalysisType.OPTIMIZATION
                theDefault = OptimizationAnalysis_Name
            Case AnalysisType.SENSITIVITY
                theDefault = SensitivityAnalysis_Name
            Case AnalysisType.SINGLE_FACTOR
                theDefault = SingleFactorAnalysis_Name
            Case AnalysisType.SINGLE_SCENARIO
                theDefault = SingleScenarioAnalysis_Name
            Case AnalysisType.WARMUP
                theDefault = WarmupAnalysis_Name
        End Select

        'if theDefault was never set to something, then return the empty string
        If theDefault <> String.Empty Then
            Dim theNumber As Integer = 0
            Dim theOrginal As String = theDefault
            While AnalysisExists(theDefault)
                theNumber += 1
                theDefault = theOrginal + " " + theNumber.ToString
            End While
            Return theDefault
        End If
        Return theDefault
    End Function

    ''' <summary>
    ''' Names must be unique. A duplicate returns False and changes nothing, including the typed
    ''' lists and events. On success the analysis goes into the dictionary and then into the first
    ''' matching typed list.
    ''' </summary>
    Public Shared Function Add(ByVal theAnalysis As Analysis, Optional ByVal SkipEvent As Boolean = False) As Boolean
        If Not m_AllAnalyses.ContainsKey(theAnalysis.Name) Then
            m_AllAnalyses.Add(theAnalysis.Name, theAnalysis)
            If TypeOf theAnalysis Is FactorialDOEAnalysis Then
                m_FactorialDOE.Add(theAnalysis)
            ElseIf TypeOf theAnalysis Is OptimizationAnalysis Then
                m_Optimization.Add(theAnalysis)
            ElseIf TypeOf theAnalysis Is SensitivityAnalysis Then
                m_Sensitivity.Add(theAnalysis)
            ElseIf TypeOf theAnalysis Is SingleScenarioAnalysis Then
                m_SingleScenario.Add(theAnalysis)
            ElseIf TypeOf theAnalysis Is MultFactorAnalysis Then
                m_VaryMultipleFactors.Add(theAnalysis)
            ElseIf TypeOf theAnalysis Is SingleFactorAnalysis Then
                m_VaryOneFactor.Add(theAnalysis)
            ElseIf TypeOf theAnalysis Is WarmupAnalysis Then
                m_Warmup.Add(theAnalysis)
            End If
            ' The XML readers pass SkipEvent True, so only additions that do not come from a file
            ' notify OnAnalysisCreated listeners.
            If SkipEvent = False Then
                RaiseEvent OnAnalysisCreated(theAnalysis)
            End If
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' The dictionary entry is found and removed by name, while the typed list removal is by
    ''' reference. OnAnalysisDeleted fires only when the name was present, and the result tells the
    ''' caller which case occurred.
    ''' </summary>
    Public Shared Function Delete(ByVal theAnalysis As Analysis) As Boolean
        If m_AllAnalyses.ContainsKey(theAnalysis.Name) Then
            m_AllAnalyses.Remove(theAnalysis.Name)
            If TypeOf theAnalysis Is FactorialDOEAnalysis Then
                m_FactorialDOE.Remove(theAnalysis)
            ElseIf TypeOf theAnalysis Is OptimizationAnalysis Then
                m_Optimization.Remove(theAnalysis)
            ElseIf TypeOf theAnalysis Is SensitivityAnalysis Then
                m_Sensitivity.Remove(theAnalysis)
            ElseIf TypeOf theAnalysis Is SingleScenarioAnalysis Then
                m_SingleScenario.Remove(theAnalysis)
            ElseIf TypeOf theAnalysis Is MultFactorAnalysis Then
                m_VaryMultipleFactors.Remove(theAnalysis)
            ElseIf TypeOf theAnalysis Is SingleFactorAnalysis Then
                m_VaryOneFactor.Remove(theAnalysis)
            ElseIf TypeOf theAnalysis Is WarmupAnalysis Then
                m_Warmup.Remove(theAnalysis)
            End If
            RaiseEvent OnAnalysisDeleted(theAnalysis)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Used by DefaultAnalysisName and available to callers for checking a name before Add or a
    ''' rename.
    ''' </summary>
    Public Shared Function AnalysisExists(ByVal theName As String) As Boolean
        Return m_AllAnalyses.ContainsKey(theName)
    End Function

    ''' <summary>
    ''' Returns all dependencies of the analysis
    ''' </summary>
    Public Shared Function Dependencies(ByVal theAnalysis As Analysis, Optional ByVal IncludeAnalysis As Boolean = True) As List(Of Object)

        ' The list starts with the analysis itself when IncludeAnalysis is True. Only optimization
        ' analyses add anything more, their Response when set. With IncludeAnalysis False, any
        ' other kind returns an empty list.
        Dim deps As New List(Of Object)

        If IncludeAnalysis Then
            deps.Add(theAnalysis)
        End If

        If TypeOf theAnalysis Is OptimizationAnalysis Then
            Dim theOptAnalysis As OptimizationAnalysis = CType(theAnalysis, OptimizationAnalysis)
            If Not IsNothing(theOptAnalysis.Response) Then
                deps.Add(theOptAnalysis.Response)
            End If
        End If

        Return deps
    End Function

    ''' <summary>
    '''  Handler for RunContainer.OnRunCompletedGUI event
    ''' </summary>
    Private Shared Sub OnRunCompletedGUI_Handler(ByVal theRun As Run)
        ' The run argument is ignored; every analysis is resynchronized.
        SynchronizeAllAnalysesUsedRunsWithDoneRuns()
    End Sub

    ''' <summary>
    '''  Handler for RunContainer.OnRunsDeletedGUI event
    ''' </summary>
    Private Shared Sub OnRunsDeletedGUI_Handler(ByVal theRuns As System.Collections.Generic.List(Of Run))
        ' The deleted runs are ignored; a full resync covers them.
        SynchronizeAllAnalysesUsedRunsWithDoneRuns()
    End Sub


    ''' <summary>
    ''' When a done run is added or removed from the RunContainer this method
    ''' goes through all the analyses to ensure that the UsedRuns lists are 
    ''' in sync with the done runs
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub SynchronizeAllAnalysesUsedRunsWithDoneRuns()
        ' Each analysis reconciles its own used-run list; the container only iterates.
        For Each theAnalysis As Analysis In m_AllAnalyses.Values
            theAnalysis.SynchronizeUsedRunsWithDoneRuns()
        Next
    End Sub

    ''' <summary>
    ''' Reacts to a model-properties change by comparing the old properties with the current model
    ''' ones. If Random changed, every non-optimization analysis has its run order cleared and is
    ''' announced as changed. Otherwise, and always for optimization analyses, warmup analyses are
    ''' skipped. Analyses with custom run control are left alone. The rest copy the model's warmup
    ''' and sample settings and are announced only when something that matters changed.
    ''' </summary>
    Private Shared Sub OnModelPropertiesChanged_Handler(ByVal theOldProperties As IModelProperties)

        Dim runControlChanged As Boolean = theOldProperties.Random <> ASModel.Model.Properties.Random

        For Each theAnalysis As Analysis In m_AllAnalyses.Values

            If runControlChanged AndAlso Not (TypeOf theAnalysis Is OptimizationAnalysis) Then
                'random changed on us. We need to clear the runs (those not done or running), and
                'then fire off an onAnalysisChanged
                theAnalysis.ClearRunListOrder()
                RaiseAnalysisChangedEvent(theAnalysis)
                theAnalysis.SynchronizeUsedRunsWithDoneRuns()
            Else
                If TypeOf theAnalysis Is WarmupAnalysis Then
                    Continue For
                End If
                Dim sampleTimeChanged As Boolean = False
                Dim warmUpTimeChanged As Boolean = False
                Dim warmupChanged As Boolean = theOldProperties.Warmup <> ASModel.Model.Properties.Warmup
                'retain default? set warmup time to new value.
                If Not theAnalysis.HasCustomRunControl Then
                    If Not theAnalysis.WarmupTime = ASModel.Model.Properties.WarmupTime Then
                        theAnalysis.WarmupTime = ASModel.Model.Properties.WarmupTime
                        warmUpTimeChanged = True
                    End If
                    If (theAnalysis.WarmupUnits <> ASModel.Model.Properties.WarmupTimeUnits) Then
                        theAnalysis.WarmupUnits = ASModel.Model.Properties.WarmupTimeUnits
                        warmUpTimeChanged = True
                    End If
                    If theAnalysis.SnapLength <> ASModel.Model.Properties.SampleTime Then
                        theAnalysis.SnapLength = ASModel.Model.Properties.SampleTime
                        sampleTimeChanged = True
                    End If
                    If theAnalysis.SnapUnits <> ASModel.Model.Properties.SampleTimeUnits Then
                        theAnalysis.SnapUnits = ASModel.Model.Properties.SampleTimeUnits
                        sampleTimeChanged = True
                    End If
                    ' The change is skipped only when sample time is unchanged, the warmup on/off
                    ' flag is unchanged, and the warmup time did not change while warmup is on.
                    ' Example: warmup is off and the warmup time goes from 10 to 20. The new value
                    ' is copied, but no event fires, because it has no effect while warmup is off.
                    If sampleTimeChanged = False Then
                        If Not warmupChanged Then
                            If Not (warmUpTimeChanged = True AndAlso ASModel.Model.Properties.Warmup) Then
                                Continue For
                            End If
                        End If
                    End If
                    RaiseAnalysisChangedEvent(theAnalysis)
                    theAnalysis.SynchronizeUsedRunsWithDoneRuns()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies the model's warmup time and units into every non-warmup analysis that follows the
    ''' defaults. Events and a resync happen only when warmup is enabled in the model; otherwise the
    ''' values are updated silently.
    ''' </summary>
    Private Shared Sub OnDefaultWarmupChanged_Handler()
        For Each theAnalysis As Analysis In m_AllAnalyses.Values
            If Not (TypeOf theAnalysis Is WarmupAnalysis) AndAlso Not theAnalysis.HasCustomRunControl Then
                If theAnalysis.WarmupTime <> ASModel.Model.Properties.WarmupTime OrElse theAnalysis.WarmupUnits <> ASModel.Model.Properties.WarmupTimeUnits Then
                    theAnalysis.WarmupTime = ASModel.Model.Properties.WarmupTime
                    theAnalysis.WarmupUnits = ASModel.Model.Properties.WarmupTimeUnits
                    If ASModel.Model.Properties.Warmup Then
                        RaiseAnalysisChangedEvent(theAnalysis)
                        theAnalysis.SynchronizeUsedRunsWithDoneRuns()
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs when the model closes. ClearAllRefs is called on each analysis before the collections
    ''' are emptied, because after Clear the instances can no longer be reached from here. No
    ''' deletion events are raised.
    ''' </summary>
    Private Shared Sub ResetContainer()
        For Each theAnalysis As Analysis In AllAnalyses
            theAnalysis.ClearAllRefs()
        Next
        m_AllAnalyses.Clear()
        m_FactorialDOE.Clear()
        m_Optimization.Clear()
        m_Sensitivity.Clear()
        m_SingleScenario.Clear()
        m_VaryMultipleFactors.Clear()
        m_VaryOneFactor.Clear()
        m_Warmup.Clear()
    End Sub
End Class
