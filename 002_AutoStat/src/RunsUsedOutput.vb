''' <summary>
''' Base for outputs built over an analysis's used runs. It holds the analysis and a sample method
''' and subscribes to AnalysisContainer.OnAnalysisChanged when constructed. Subclasses provide the
''' groups and result counts. ClearAllBaseRefs undoes the subscription and releases the sample
''' method, so an instance stays attached to the event until it is called.
''' </summary>
Public MustInherit Class RunsUsedOutput


#Region "Properties"
  Protected m_Analysis As Analysis = Nothing 'pointer to analysis
  Protected m_SampleMethod As SampleMethod = Nothing
  <SkipXMLReadWrite()> _
  Public Property Analysis() As Analysis
    Get
      Return m_Analysis
    End Get
    Set(ByVal value As Analysis)
      m_Analysis = value
    End Set
  End Property
  Public ReadOnly Property UsedRuns() As IList(Of Run)
    Get
      ' Reads through to the analysis, so it needs one to be set; after ClearAllBaseRefs there is
      ' none.
      Return m_Analysis.UsedRuns
    End Get
  End Property
  <SkipXMLReadWrite()> _
  Public Property SampleMethod() As SampleMethod
    Get
      Return m_SampleMethod
    End Get
    Set(ByVal value As SampleMethod)
      m_SampleMethod = value
    End Set
  End Property
  Public MustOverride Sub ClearAllRefs()
  Public MustOverride Sub OnAnalysisChanged_Handler(ByVal theAnalysis As Analysis)
#End Region

#Region "Methods"
  Public Sub New(ByVal theAnalsys As Analysis)
    m_Analysis = theAnalsys
    AddHandler AnalysisContainer.OnAnalysisChanged, AddressOf OnAnalysisChanged_Handler
  End Sub
  Public Sub ClearAllBaseRefs()
    ' Removes the same handler that the constructor added for this instance.
    RemoveHandler AnalysisContainer.OnAnalysisChanged, AddressOf OnAnalysisChanged_Handler
    If (Not IsNothing(m_Analysis)) Then
      m_Analysis = Nothing
    End If
    If (Not IsNothing(m_SampleMethod)) Then
      ' Lets the sample method release its own references before it is dropped.
      m_SampleMethod.ClearAllRefs()
      m_SampleMethod = Nothing
    End If
  End Sub

  Public MustOverride Sub XML_SetDefaultSampleMethod()
  Public MustOverride Function GetNumGroups() As Integer
  Public MustOverride Function GetGroupName(ByVal i As Integer) As String
  Public MustOverride Function GetGroup(ByVal i As Integer) As RunList
  Public MustOverride Function GetAllNumResults() As Integer
  Public MustOverride Function GetNumResults(ByVal group As Integer, ByVal run As Integer) As Integer
#End Region


End Class
