Option Strict On
Option Explicit On

Imports System.Xml

''' <summary>
''' The Warmup Analysis.
''' </summary>
Public Class WarmupAnalysis
    Inherits Analysis

    ''' <summary>
    ''' Default snapshot count. IsReadyToRun requires at least 1.
    ''' </summary>
    Private m_NumSnaps As Integer = 40

    Public Sub New()
        MyBase.New()
        Me.m_OutputTypes = 1540 'CShort((1 << 2) + (1 << 9) + (1 << 10))
        ' The warmup output is created up front, and NumberOfRunsNeeded reads it through
        ' GetWarmupOutput.
        m_RunsUsedOutput = New WarmupOutput(Me)
    End Sub

    ''' <summary>
    ''' Constructor; calls the constructor for Analysis
    ''' </summary>
    ''' <param name="name">Analysis name</param>
    Public Sub New(ByVal name As String)
        MyBase.New(name, ASConst.Defaults.AnalysisReplications(AnalysisContainer.AnalysisType.UNDEFINED))
        Me.m_OutputTypes = 1540
        m_RunsUsedOutput = New WarmupOutput(Me)

    End Sub


    ''' <summary>
    ''' Constructor; calls the constructor for Analysis
    ''' </summary>
    Public Sub New(ByVal theSnapCnt As Integer, ByVal theSnapLen As Double, ByVal theSnapUnits As String)
        ' The snapshot settings are assigned before ConvertGUIDataToLegacyDataTypes so the
        ' conversion sees them.
        MyBase.New(AnalysisContainer.DefaultAnalysisName(AnalysisContainer.AnalysisType.WARMUP), ASConst.Defaults.AnalysisReplications(AnalysisContainer.AnalysisType.UNDEFINED))
        Me.m_OutputTypes = 1540
        Me.NumSnaps = theSnapCnt
        Me.SnapLength = theSnapLen
        Me.SnapUnits = theSnapUnits
        m_RunsUsedOutput = New WarmupOutput(Me)
        ConvertGUIDataToLegacyDataTypes()

    End Sub

    Public Overrides Sub ClearAllRefs()
        ClearAllBaseRefs()
    End Sub

    Public Overrides Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean

        Try
            If Not ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode) Then Return False

            Dim nd As XmlNode
            nd = aNode.SelectSingleNode("ConstFactorData")
            If Not IsNothing(nd) Then
                For Each aCFDNode As XmlNode In nd.ChildNodes
                    Dim aConstFactorData As IFactorEditorData = Nothing
                    If (aCFDNode.Name = GetType(FactorEditorData).ToString()) Then
                        aConstFactorData = New FactorEditorData()
                    Else
                        aConstFactorData = New ComboFactorEditorData()
                    End If
                    aConstFactorData.ReadXML(aCFDNode)
                    AddConstFactorData(aConstFactorData)
                Next
            End If

            ConvertGUIDataToLegacyDataTypes()

            ' Make sure the warmup output object now exists - this calls a function that will add the decision simulator sample method
            ' if one should exist
            GetWarmupOutput.XML_SetDefaultSampleMethod()

        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try

        Return True
    End Function

    ' Writes this analysis to an XML file.  See ASBinaryReader's class header for explanation on why the XmlTextWriter is passed rather than an XmlWriter
    Public Overrides Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean

        Try
            If Not ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, False) Then Return False

            ' write the constfactorvaluepairs
            If (m_ConstFactorData.Values.Count > 0) Then
                OutFile.WriteStartElement("ConstFactorData")
                For Each aCFD As IFactorEditorData In m_ConstFactorData.Values
                    aCFD.WriteXML(OutFile)
                Next
                OutFile.WriteEndElement()
            End If

            ' write the end of the Analysis element
            OutFile.WriteEndElement()

        Catch e As Exception
            ASConst.Messages.RaiseOnError_Exception(e, False, ASConst.MsgType.eERROR)
            Return False
        End Try

        Return True
    End Function


    Public Overrides Sub InitializeLegacyCoreObjects()
        Call MyBase.InitializeLegacyCoreObjects()
    End Sub

    Public Overrides Sub UpdateLegacyCoreObjectsBeforeConvert()
    End Sub

    Public Overrides Sub UpdateLegacyCoreObjectsAfterConvert()
    End Sub

    Public Overrides ReadOnly Property SamplesList As System.Collections.Generic.IList(Of Samples)
        Get
            Return EmptySamplesList.AsReadOnly ' must be a shared object
        End Get
    End Property


    Public Overrides ReadOnly Property SamplesCount As Integer
        Get
            ' Always 0, matching the empty SamplesList.
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Nothing to reconcile, because this analysis keeps no samples.
    ''' </summary>
    Public Overrides Sub SynchronizeUsedRunsWithDoneRuns()

    End Sub

    Public ReadOnly Property GetWarmupOutput() As WarmupOutput
        Get
            ' Gives Nothing if m_RunsUsedOutput holds a RunsUsedOutput that is not a WarmupOutput.
            Return TryCast(GetOutput(GetType(WarmupOutput)), WarmupOutput)
        End Get
    End Property
    Public Property NumSnaps() As Integer
        Get
            Return m_NumSnaps
        End Get
        Set(ByVal value As Integer)
            m_NumSnaps = value
        End Set
    End Property

    ''' <summary>
    ''' Return the currently stored sample policy.  Warmup analysis doesn't have a sampling policy
    ''' </summary>
    <SkipXMLReadWrite()>
    Public Overrides Property SamplePolicy() As SampleMethod
        Get
            Return m_SamplePolicy
        End Get
        Set(ByVal value As SampleMethod)
            m_SamplePolicy = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the number of "replications"
    ''' </summary>
    <SkipXMLReadWrite()>
    Public Overrides Property NumberOfSamples() As Integer
        Get
            Return Replications
        End Get
        Set(ByVal value As Integer)
            Replications = value
        End Set
    End Property

    Public Overrides Function UpdateValueRangesForAnalysis() As Boolean
        Return True
    End Function

    Public Overrides Function IsReadyToRun() As Boolean
        ' Writing the test as Not (> 0) also rejects a NaN snapshot length.
        If Replications < 1 OrElse NumSnaps < 1 OrElse Not (SnapLength > 0) Then Return False
        Return True
    End Function

    Public Shared Function GetTypeName() As String
        Return "Warmup"
    End Function

    Public Shared Function GetDescription() As String
        Return "This analysis is used to estimate a model's warmup time."
    End Function

    Protected Overrides Sub UseCRNChanged()

    End Sub

    Public Overrides Sub FactorValuesChanged()
    End Sub

    Public Function GetRunControl() As RunControl
        ' Gives Nothing unless both the snapshot count and the snapshot length are positive.
        ' Callers pass the result on unchanged.
        If Me.NumSnaps > 0 AndAlso Me.SnapLength > 0 Then
            Return New RunControl(Me.NumSnaps, New Time(Me.SnapLength, Me.SnapUnits))
        End If
        Return Nothing
    End Function

    Public Overrides Function NumberOfRunsNeeded(ByVal doneruns As RunList, ByVal setup_runs As RunList) As Integer

        ' Both arguments are ignored. The result is the replications minus the runs already
        ' recorded by the warmup output, floored at 0. For example, 5 replications with 3 done
        ' gives 2, and with 7 done gives 0.
        Dim thisVal As Integer = Me.Replications - Me.GetWarmupOutput.GetNumRuns
        If thisVal >= 0 Then Return thisVal
        Return 0

    End Function

    ''' <summary>
    ''' GetNeededRuns
    ''' </summary>
    ''' <param name="neededRuns">List that will hold the runs</param>
    ''' <returns>The number of runs added to the run list.</returns>
    ''' <remarks>Add the correct number of runs to the runlist</remarks>
    Public Overrides Function GetNeededRuns(ByRef neededRuns As RunList, ByVal doneruns As RunList, ByVal setupruns As RunList) As Integer

        Dim aNumNeeded As Integer = Me.NumberOfRunsNeeded(doneruns, setupruns)
        Dim aRunControl As RunControl = Me.GetRunControl

        ' FirstRun is read before the loop and given to the first run; each later run takes its own NextRngID.
        FirstRun = Run.IDManager.NextRngID
        ' With 0 needed, nothing is added.
        For i As Integer = 0 To aNumNeeded - 1
            neededRuns.Add(ASModel.Model.CreateRun(ConstFactorValuePairs, aRunControl, If(i = 0, FirstRun, Run.IDManager.NextRngID)))
        Next

        Return aNumNeeded

    End Function


    Public Overrides Function HasFixedRequiredRuns() As Boolean
        Return True
    End Function

    Public Overrides Function GetTimeRequired() As Double
        Return Analysis.GetTimeRequired(Me.GetRunControl, Me.NumberOfRunsNeeded)
    End Function

    Public Overrides Function GetExtraRuns(ByRef neededRuns As RunList) As Integer
        Dim aRunControl As RunControl = Me.GetRunControl
        ' Always adds exactly one run, even when the replications are already met or the run
        ' control is Nothing.
        neededRuns.Add(ASModel.Model.CreateRun(ConstFactorValuePairs, aRunControl, Run.IDManager.NextRngID))
        Return 1
    End Function

    ''' <summary>
    '''     GetOutput() acts as a front to our caller for all
    '''         output strategy questions.
    ''' </summary>
    ''' <param name="theType">Type asking for.</param>
    ''' <returns>A reference to the instance.</returns>
    Public Overrides Function GetOutput(ByVal theType As System.Type) As Object

        Select Case theType.ToString
            ' Both type names return the same object.
            Case GetType(WarmupOutput).ToString, GetType(RunsUsedOutput).ToString
                If IsNothing(m_RunsUsedOutput) Then
                    m_RunsUsedOutput = New WarmupOutput(Me)
                End If
                Return m_RunsUsedOutput
            Case Else
                ASEnvironment.Msg("Unknown output type """ & theType.ToString & """ requested for Warmup Analysis", _
                                  MsgBoxStyle.Critical, "Possible Internal Error")
                Return Nothing
        End Select
    End Function

    Public Function UsesObject(ByVal obj As Object) As Boolean

        If Me.ConstFactorValuePairs.UsesObject(obj) Then
            Return True
        End If
        Return False

    End Function

    Shared Sub Tests()

    End Sub

End Class
