' Builds a continuous report graph from a server data stream. The constructor reads a header with
' a unit code, a name, a template name, a refresh rate in seconds and the statistic names. Each
' call to AddData then reads one time-stamped record holding a typed value per statistic and turns
' it into samples. Flushes are paced by the refresh rate. The Flush override grows the chart's run
' length when the newest sample time goes past it.
Imports Dalrinor.ZalvaNexAP.Collections
Imports Dalrinor.ZalvaNexAP.Graphs

Public Class APRuntimeGraph
    Inherits APContinuousReportGraph

    ''' <summary>
    ''' These are the type codes read as a byte before each value in AddData. Only the DOUBLE,
    ''' INTEGER, STRING and the two XY codes are decoded into values.
    ''' </summary>
    Private Enum DataType As Integer
        [INTEGER] = 0
        [DOUBLE] = 1
        FLOAT = 2
        [LONG] = 3
        [SHORT] = 4
        [BOOLEAN] = 5
        [STRING] = 6
        XYINTEGER = 7
        XYDOUBLE = 8
    End Enum

    Private itsTemplate As String = String.Empty
    Private itsRefreshRate As Double = 1.0
    Private itsNextUpdate As Date

    Public Sub New()
        autoFlush = False
        itsNextUpdate = Date.Now.AddSeconds(itsRefreshRate)
    End Sub

    ''' <summary>
    ''' Fields must be read in exactly this order to stay aligned with the stream. The first count
    ''' read is replaced by the count read just before the list of names.
    ''' </summary>
    Public Sub New(ByRef servDataIn As APBinaryReader)
        Dim i As Integer
        Dim numberOfStats As Integer
        Dim measureSystem As Integer
        autoFlush = False
        ' With no reader, the template stays empty and itsNextUpdate keeps its default minimum
        ' date, so the first AddData flushes at once.
        If IsNothing(servDataIn) Then Return
        measureSystem = servDataIn.ReadInt
        numberOfStats = servDataIn.ReadInt
        Name = servDataIn.readASIString
        itsTemplate = servDataIn.readASIString
        itsRefreshRate = servDataIn.readASIDouble
        itsNextUpdate = Date.Now.AddSeconds(itsRefreshRate)
        numberOfStats = servDataIn.ReadInt
        For i = 0 To numberOfStats - 1
            CreateEntityStatistic(servDataIn.readASIString)
        Next
    End Sub

    Public Overloads Sub ApplyTemplate(ByVal graphs As APGraphCollection)
        ApplyTemplate(CType(graphs(itsTemplate), APContinuousReportGraphDef))
    End Sub

    Public Sub AddData(ByVal servDataIn As APBinaryReader)
        ' Static locals persist between calls on this instance. lastEvent holds the previous
        ' record's time, so a record with the same time updates the existing samples instead of
        ' adding new ones.
        Static lastEvent As Double = -1
        Static lastTime As Double = -1
        Dim value As Double
        Dim valueType As Integer
        Dim newData As Boolean
        Dim i As Integer
        Dim sample As APGraph.Sample

        lastTime = servDataIn.readASIDouble()
        For i = 0 To Statistics.Count - 1
            newData = False
            valueType = servDataIn.ReadByte()
            Select Case valueType
                Case DataType.DOUBLE, DataType.XYDOUBLE
                    value = servDataIn.readASIDouble()
                Case DataType.INTEGER, DataType.XYINTEGER
                    value = servDataIn.ReadInt
                Case DataType.STRING
                    ' CDbl parses with the current culture and throws if the text is not numeric.
                    value = CDbl(servDataIn.readASIString)
                ' Any other type code sets the flag, and no sample is made for that statistic. No
                ' value bytes are consumed for it either.
                Case Else
                    newData = True
            End Select
            If Not newData Then
                sample = NewSample()
                sample.ClockTime = lastTime
                sample.EntityStatistic = Statistics.Item(i)
                sample.Value = value

                If lastEvent <> lastTime Then
                    Samples.Add(sample)
                Else
                    Samples.Update(sample)
                End If
            End If
        Next
        lastEvent = lastTime

        ' The next deadline advances from the old deadline, not from now. With a rate of 1 second
        ' and a deadline 3.5 seconds in the past, each following call flushes until the deadline
        ' catches up.
        If Date.Compare(Date.Now, itsNextUpdate) >= 0 Then
            Flush()
            itsNextUpdate = itsNextUpdate.AddSeconds(itsRefreshRate)
        End If
    End Sub

    ''' <summary>
    ''' When the latest sample time is past RunLength, only RunLength is raised and the base flush
    ''' is skipped for this call.
    ''' </summary>
    Public Overrides Sub Flush()
        Dim newRunLen As Boolean = False
        If SampleTimes.Count > 0 Then
            Dim latestTime As Double = SampleTimes(SampleTimes.Count - 1)
            If latestTime > ChartData.RunLength Then
                ChartData.RunLength = latestTime
                newRunLen = True
            End If
        End If
        If Not newRunLen Then MyBase.Flush()
    End Sub
End Class
