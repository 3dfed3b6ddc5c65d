Imports System.Xml
''' <summary>
''' SummaryStatsOutput also declares GetAnalysis and ClearAllRefs. A class that implements both
''' interfaces can name both in one Implements clause and back each pair with a single method.
''' </summary>
Public Interface AnalysisOutput
    Sub AnalysisNameChanged()
    Function GetAnalysis() As Analysis
    Sub ClearAllRefs()
End Interface

''' <summary>
''' Statistics are reached by number through GetStats, with GetNumStats as the count. Descriptions
''' form a grid of GetNumDescHeaderRows header rows by GetNumDescCols columns.
''' </summary>
Public Interface SummaryStatsOutput
    Function GetNumStats() As Integer
    Function GetStats(ByVal i As Integer, ByVal resp As Response) As SummaryStatistics
    Function GetAnalysis() As Analysis
    Function GetNumDescCols() As Integer
    Function GetNumDescHeaderRows() As Integer
    Function GetDescription(ByVal statNum As Integer, ByVal col As Integer) As String
    Function GetDescriptionHeader(ByVal row As Integer, ByVal col As Integer) As String
    Function GetLabel() As String
    Sub ClearAllRefs()
End Interface

''' <summary>
''' Adds only GetXValue, so an implementer must still supply every member of SummaryStatsOutput.
''' </summary>
Public Interface OneDimSummaryStatsOutput
    Inherits SummaryStatsOutput

    Function GetXValue(ByVal i As Integer) As Double
End Interface

''' <summary>
''' Inherits AnalysisOutput, not SummaryStatsOutput, so it has no GetNumStats. Statistics are
''' reached through an index array passed to GetStats.
''' </summary>
Public Interface MultiDimSummaryStatsOutput
    Inherits AnalysisOutput

    Function GetNumAxes() As Integer
    Function GetAxisName(ByVal axis As Integer) As String
    Function GetAxisType(ByVal i As Integer) As Integer
    ''' <summary>
    ''' Shares its name with SummaryStatsOutput.GetStats but takes Integer() instead of Integer. A
    ''' class that implements both interfaces therefore has two GetStats overloads, not one shared
    ''' method.
    ''' </summary>
    Function GetStats(ByVal index As Integer(), ByVal resp As Response) As SummaryStatistics
    Function GetNumPointsOnAxis(ByVal axis As Integer) As Integer
    Function GetCoordinate(ByVal axis As Integer, ByVal point As Integer) As Double
    Function GetName(ByVal axis As Integer, ByVal point As Integer) As String
    Function UpdateArgToIndex(ByVal arg As Integer) As Integer()
End Interface

Public Interface IFactorEditor
    Function ValidateAndUpdateCurrentData(ByVal theFactor As Factor) As Boolean
    Function VerifyEditorTypesMatch() As Boolean
    Property IsActiveEditor() As Boolean
    ''' <summary>
    ''' Has the same FactorEditorData.EditorType type that IFactorEditorData.GetEditorType returns,
    ''' so an editor's kind can be compared with the kind held by its data.
    ''' </summary>
    ReadOnly Property Type() As FactorEditorData.EditorType
    Property CheckBoxDescription() As String
End Interface

Public Interface IFactorEditorData
    Property Factor() As Factor
    Function HasFactor(ByVal theFactor As Factor) As Boolean
    ''' <summary>
    ''' Each theFactor parameter is Optional with a default of Nothing. Callers may leave it out,
    ''' and the implementation then receives Nothing.
    ''' </summary>
    Function GetEditorData(Optional ByVal theFactor As Factor = Nothing) As EditorData
    Function GetEditorDataList(Optional ByVal theFactor As Factor = Nothing) As List(Of EditorData)
    Function GetEditorType(Optional ByVal theFactor As Factor = Nothing) As FactorEditorData.EditorType

    ''' <summary>
    ''' ReadXML takes an already parsed XmlNode, while WriteXML writes to an XmlTextWriter stream.
    ''' Output from WriteXML must be loaded into an XmlDocument before it can be read back, and both
    ''' methods report their outcome as a Boolean.
    ''' </summary>
    Function ReadXML(ByVal aNode As XmlNode) As Boolean
    Function WriteXML(ByVal OutFile As XmlTextWriter) As Boolean

    Sub DebugPrint()
End Interface
